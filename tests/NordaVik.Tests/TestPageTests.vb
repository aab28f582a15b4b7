' Test pages, R&D page and batch cloud data of the C-series tool, run from FrmMain's tab
' "RCU 通讯" against RcuHost stand-ins started here (127.0.32.x) with state files of their own.
Public Class TestPageTests
    Inherits ToolTests

    ''' <summary>
    ''' Rooms whose MAC StartBatch bound in the cloud service; Dispose unbinds each one so the
    ''' sample data is unbound again for the next test.
    ''' </summary>
    Private ReadOnly _boundRooms As New List(Of String)

    Public Overrides Sub Dispose()
        For Each room In _boundRooms
            ' An empty MAC unbinds the room.
            BindCloudMac(room, "")
        Next
        MyBase.Dispose()
    End Sub

    ' One value of a host's state file (Nothing if absent, "" while the file is being rewritten).
    Private Shared Function HostValue(file As String, key As String) As String
        Try
            ' The key is matched together with "=", so "log.port1" cannot match a line
            ' "log.port10=…". FirstOrDefault gives Nothing when the key is absent.
            Return IO.File.ReadAllLines(file).Where(Function(l) l.StartsWith(key & "=")).Select(Function(l) l.Substring(key.Length + 1)).FirstOrDefault()
        Catch ex As IOException
            ' A read that clashes with the host rewriting its file counts as "", so polling in
            ' WaitHost goes on instead of throwing.
            Return ""
        End Try
    End Function

    Private Shared Function WaitHost(file As String, key As String, value As String) As String
        ' Polls for up to 60 seconds, then returns the last value read even on a timeout, so the
        ' assertion reports what the host really holds.
        SpinWait.SpinUntil(Function() HostValue(file, key) = value, 60000)
        Return HostValue(file, key)
    End Function

    ' Binds (with "" unbinds, as the sample data has it) a room's MAC in the cloud stand-in, as writing room info does.
    Private Sub BindCloudMac(room As String, mac As String)
        Using c As New Net.WebClient()
            c.Encoding = Text.Encoding.UTF8
            c.Headers(Net.HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
            ' The request is a form-encoded POST of code 1001, the room and the MAC to
            ' /api/SetHostMAC under the configured CloudApiUrl.
            c.UploadString(Settings("CloudApiUrl") & "/api/SetHostMAC", $"Code=1001&RoomNumber={room}&MAC={mac}")
        End Using
    End Sub

    ' A mouse click on a control that is no button (check box, or a button of the hidden batch page).
    Private Shared Sub Press(owner As Object, name As String)
        ' OnClick is protected, so it is invoked by reflection; DoEvents then runs the messages
        ' the click posted.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ui.Member(owner, name), {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ' Waits until n message boxes came and went: a box of the tool's reply thread disables the main
    ' window (and so every button) while it is open.
    Private Shared Sub Replied(main As FrmMain, n As Integer)
        ' Both conditions are needed. Enough boxes must have been recorded, and the main window
        ' must be enabled again, or the next click would land on a disabled control.
        WaitUi(Function() Ui.Messages.Count >= n AndAlso main.Enabled)
    End Sub

    ' Runs a click that opens a message box while a dialog is being answered (Ui's timer does not tick
    ' inside its own answer): a timer of its own records the box's text in Ui.Messages and closes it.
    Private Shared Sub ClickAnswering(owner As Object, name As String)
        ' Ui.Click does not return while a modal box is open, so this timer closes the box from
        ' inside that modal loop. Using stops and disposes the timer once the click returns.
        Using t As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso x.Visible).ToList()
                                       ' The box's text is read from the private field msgbox_text
                                       ' of Mono's MessageBoxForm.
                                       Ui.Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                       f.DialogResult = DialogResult.OK
                                   Next
                               End Sub
            t.Start()
            Ui.Click(owner, name)
        End Using
    End Sub

    Private Shared Function HostRow(tool As FrmCSeriesConfig, ip As String) As Integer
        Dim grid = DirectCast(Ui.Member(tool, "GrdRCUHost"), FlexCell.Grid)
        ' Column 8 holds the host's IP. FirstOrDefault gives 0 when the IP is absent, and row 0 is
        ' the header, so a result above 0 means found.
        Return Enumerable.Range(1, grid.Rows - 1).FirstOrDefault(Function(r) grid.Cell(r, 8).Text = ip)
    End Function

    ' Searches the LAN until every host answered, then clicks the first one's row and ticks the rows.
    Private Shared Sub PickHost(tool As FrmCSeriesConfig, ParamArray ips As String())
        Dim grid = DirectCast(Ui.Member(tool, "GrdRCUHost"), FlexCell.Grid)
        Ui.Run(Sub()
                   ShowPage(grid)
                   ' The search starts with this click. The same button is clicked a second time
                   ' only once every expected IP is listed.
                   Ui.Click(tool, "Button25")
                   WaitUi(Function() ips.All(Function(ip) HostRow(tool, ip) > 0))
                   Ui.Click(tool, "Button25")
                   ' Column 8 of the first IP's row makes that host the current one; the clicks on
                   ' column 1 then tick every listed host.
                   Ui.ClickCell(grid, HostRow(tool, ips(0)), 8)
                   For Each ip In ips
                       Ui.ClickCell(grid, HostRow(tool, ip), 1)
                   Next
               End Sub)
    End Sub

    ' Signs in, opens the tool and picks the host (by its IP); R&D also picks DemoHotel (right 17) and shows "研发使用".
    Private Function Start(ip As String, state As String(), Optional rd As Boolean = False) As (main As FrmMain, tool As FrmCSeriesConfig, file As String)
        ' The host is started before sign-in, so it is already answering when the search runs.
        Dim file = StartHost(ip, state)
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        ' The hotel is picked before the host search, and TabPage12 is shown only after the host
        ' is chosen.
        If rd Then PickHotel(tool, "DemoGroup", "DemoHotel")
        PickHost(tool, ip)
        If rd Then Ui.Run(Sub() ShowPage(Ui.Member(tool, "TabPage12")))
        Return (main, tool, file)
    End Function

    Private Shared Function Page(tool As FrmCSeriesConfig, name As String) As Form
        ' Each model page is a Form held in a field of the tool and made visible through ShowPage.
        Dim f = DirectCast(Ui.Member(tool, name), Form)
        Ui.Run(Sub() ShowPage(f))
        Return f
    End Function

    <Fact>
    Public Sub C12PageSwitchesRelaysOutputsAndReadsInputsOnTheHost()
        ' With inputs "101…", inputs 1 and 3 are on and 2 is off. That gives Lime, Transparent and
        ' Lime in the assertion below.
        Dim s = Start("127.0.32.1", {"central=PELRETIA-C12", "inputs=1010000000000"})
        Dim c12 = Page(s.tool, "_pelretiaC12TestForm")
        Dim seen As New List(Of String)
        Ui.Run(Sub()
                   Ui.Click(c12, "BtnRelay3")
                   Ui.Click(c12, "BtnOutput2")
                   Ui.Click(c12, "BtnInputTest")
                   Ui.Click(c12, "Button23")
                   Ui.Click(c12, "Button21")
                   ' Label48 turns "Pass" only after the host replied, so the colours are read
                   ' after that.
                   WaitUi(Function() Ui.Member(c12, "Label48").Text = "Pass")
                   seen.AddRange({Ui.Member(c12, "BtnRelay3").BackColor.Name, Ui.Member(c12, "BtnOutput2").BackColor.Name, Ui.Member(c12, "LblInput1").BackColor.Name,
                                  Ui.Member(c12, "LblInput2").BackColor.Name, Ui.Member(c12, "LblInput3").BackColor.Name, Ui.Member(c12, "Label48").Text})
               End Sub)
        ' The log text is read before the close disposes the tool.
        Dim log = Ui.Member(s.tool, "RichTextBox1").Text
        Session.Close(s.main)
        ' The relay string has 24 positions; BtnRelay3 set the third. The close comes first, so
        ' the host's file may still be rewriting, hence the wait.
        Assert.Equal("001000000000000000000000", WaitHost(s.file, "relays", "001000000000000000000000"))
        ' The outputs string has 8 positions; BtnOutput2 set the second.
        Assert.Equal("01000000", HostValue(s.file, "outputs"))
        Assert.Equal("070401", WaitHost(s.file, "out.15.1.22.7", "070401"))
        Assert.Equal({"Green", "Green", "Lime", "Transparent", "Lime", "Pass"}, seen)
        ' Both a sent frame and a reply appear in the tool's log.
        Assert.Contains("TX：AA 55 1A 00 54 33 53 41 D3", log)
        Assert.Contains("RX：AA 55", log)
    End Sub

    <Fact>
    Public Sub EachModelGetsItsOwnPageThatSwitchesTheHostsRelays()
        ' Each entry holds the model, the page field, the relay button and the input label. C9
        ' uses the C5 page.
        Dim models = {("PELRETIA-C5", "_pelretiaC5TestForm", "Button56", "Label41"), ("PELRETIA-C9", "_pelretiaC5TestForm", "Button56", "Label41"),
                      ("PELRETIA-C8", "_pelretiaC8TestForm", "BtnRelay4", "LblInput1"), ("PELRETIA-V9", "_pelretiaV9TestForm", "BtnRelay4", "LblInput1")}
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        Dim files As New List(Of String), seen As New List(Of String)
        For i = 0 To models.Length - 1
            Dim m = models(i), ip = $"127.0.32.{20 + i}"
            files.Add(StartHost(ip, {"central=" & m.Item1, "inputs=1000000000000"}))
            PickHost(tool, ip)
            Dim f = Page(tool, m.Item2)
            Ui.Run(Sub()
                       ' The page's parent caption shows the model, so the pairs in the assertion
                       ' check that each model got its own page.
                       seen.Add(f.GetType().Name & " " & f.Parent.Text)
                       Ui.Click(f, m.Item3)
                       ' On the C5 page the input test is Button22; the other pages use
                       ' BtnInputTest.
                       Ui.Click(f, If(m.Item2 = "_pelretiaC5TestForm", "Button22", "BtnInputTest"))
                       ' The hosts start with input 1 on, so its label turning Lime shows the
                       ' reply was read.
                       WaitUi(Function() Ui.Member(f, m.Item4).BackColor = Color.Lime)
                       seen.Add(Ui.Member(f, m.Item4).BackColor.Name)
                   End Sub)
        Next
        Session.Close(main)
        For Each file In files
            ' Each host ends with only the fourth relay on, whichever button the page used.
            Assert.Equal("000100000000000000000000", WaitHost(file, "relays", "000100000000000000000000"))
        Next
        Assert.Equal({"FrmTest_C5 PELRETIA-C5", "Lime", "FrmTest_C5 PELRETIA-C9", "Lime", "FrmTest_C8 PELRETIA-C8", "Lime", "FrmTest_PELRETIA_V9 PELRETIA-V9", "Lime"}, seen)
    End Sub

    <Fact>
    Public Sub C12DimmingDialogSetsTheLevelOfAChannel()
        Dim s = Start("127.0.32.2", {"central=PELRETIA-C12"})
        Dim c12 = Page(s.tool, "_pelretiaC12TestForm")
        Dim title As String = Nothing
        Ui.Run(Sub() Ui.Click(c12, "BtnDimming"),
               Function(f)
                   title = f.Text
                   ' Setting the scroll bar alone sends the level: 60 is 3C in hex, the middle
                   ' byte of the asserted "033C01". The dialog is then cancelled.
                   DirectCast(f.Controls.Find("LED_Bar3", True).Single(), HScrollBar).Value = 60
                   Return DialogResult.Cancel
               End Function)
        Session.Close(s.main)
        Assert.Equal("C12调光", title)
        Assert.Equal("033C01", WaitHost(s.file, "out.18.0.21.3", "033C01"))
    End Sub

    <Fact>
    Public Sub SetMacWritesTheLastFourBytesToTheHost()
        Dim s = Start("127.0.32.3", {"central=PELRETIA-C12"})
        Ui.Run(Sub()
                   ' ShowPage makes Button20's page visible, so the click reaches it.
                   ShowPage(Ui.Member(s.tool, "Button20"))
                   Ui.Click(s.tool, "Button20")
               End Sub,
               Function(f)
                   ' The MAC is typed with dashes. Only its last four bytes, 12 AB CD EF, reach
                   ' register r.0014 as "12ABCDEF".
                   Ui.Member(f, "TextBox5").Text = "34-D0-12-AB-CD-EF"
                   Ui.Click(f, "OK_Button")
                   Return DialogResult.None
               End Function)
        Dim mac = WaitHost(s.file, "r.0014", "12ABCDEF")
        ' The success box is shown on the UI thread, so the wait runs inside Ui.Run.
        Ui.Run(Sub() WaitUi(Function() Ui.Messages.Count > 0))
        Dim messages = Ui.Messages.ToList()
        Session.Close(s.main)
        Assert.Equal("12ABCDEF", mac)
        Assert.Equal({"设置成功！"}, messages)
    End Sub

    <Fact>
    Public Sub MacDialogRefusesEmptyShortAndNonHexAddresses()
        Dim s = Start("127.0.32.4", {"central=PELRETIA-C5"})
        Dim c5 = Page(s.tool, "_pelretiaC5TestForm")
        Ui.Run(Sub() Ui.Click(c5, "Button20"),
               Function(f)
                   ' The first address is empty, the second has only 8 hex digits, and the third
                   ' is 12 characters with X and Z. Each is refused with its own message, in this
                   ' order.
                   For Each mac In {"", "34D012AB", "34D012ABCDXZ"}
                       Ui.Member(f, "TextBox5").Text = mac
                       ' ClickAnswering is needed because the refusal box opens while this dialog
                       ' answer is running.
                       ClickAnswering(f, "OK_Button")
                   Next
                   Ui.Click(f, "Cancel_Button")
                   Return DialogResult.None
               End Function)
        Dim messages = Ui.Messages.ToList()
        ' The pause lets anything sent by mistake reach the host before r.0014 is checked to still
        ' hold its start value.
        Thread.Sleep(300)
        Session.Close(s.main)
        Assert.Equal({"请扫描MAC地址！", "MAC数据长度不匹配！", "MAC数据不合法！"}, messages)
        Assert.Equal("12002004", HostValue(s.file, "r.0014"))
    End Sub

    ' Mono opens no pty as a serial port here (see CSeriesToolTests), so the serial path is taken with the port closed.
    <Fact>
    Public Sub DebugPrintsWithTheSerialPortClosedReportTheErrorAndClearLogEmptiesTheLog()
        Dim s = Start("127.0.32.5", {"central=PELRETIA-C12"})
        Dim logs As New List(Of String)
        Ui.Run(Sub()
                   ShowPage(Ui.Member(s.tool, "Button24"))
                   ' Ticking CheckBox3 sends through the closed serial port, which gives both the
                   ' error box and the log line.
                   Press(s.tool, "CheckBox3")
                   logs.Add(Ui.Member(s.tool, "RichTextBox1").Text)
                   ' Button24 clears the log, which the empty second snapshot shows.
                   Ui.Click(s.tool, "Button24")
                   logs.Add(Ui.Member(s.tool, "RichTextBox1").Text)
               End Sub)
        Dim messages = Ui.Messages.ToList()
        Session.Close(s.main)
        Assert.Equal(1, messages.Count)
        Assert.StartsWith("串口发送错误，原因:", messages(0))
        Assert.Contains("串口发送错误，原因:", logs(0))
        Assert.Equal("", logs(1))
    End Sub

    <Fact>
    Public Sub RdSetWritesProjectAndRoomAndReadShowsThem()
        Dim s = Start("127.0.32.6", {"central=PELRETIA-C12"}, rd:=True)
        Dim seen As New List(Of String)
        Ui.Run(Sub()
                   ' The two ticks choose which of the fields below are written.
                   Press(s.tool, "CBo1")
                   Press(s.tool, "CBo3")
                   Ui.Member(s.tool, "TBoProjectCode").Text = "1001"
                   Ui.Member(s.tool, "TBoRoomTN").Text = "8101"
                   Ui.Member(s.tool, "TBoRoomTNId").Text = "3001"
                   Ui.Click(s.tool, "BtnCheckSetting")
                   Replied(s.main, 1)
                   seen.AddRange(Ui.Messages)
                   For Each box In {"TBoProjectCode", "TBoRoomTN", "TBoRoomTNId"}
                       Ui.Member(s.tool, box).Text = ""
                   Next
                   Ui.Click(s.tool, "Button23")
                   WaitUi(Function() Ui.Member(s.tool, "TBoRoomTNId").Text <> "")
                   ' The room number is read back padded with NUL characters, which are trimmed
                   ' before the comparison.
                   seen.AddRange({Ui.Member(s.tool, "TBoProjectCode").Text, Ui.Member(s.tool, "TBoRoomTN").Text.TrimEnd(ChrW(0)), Ui.Member(s.tool, "TBoRoomTNId").Text})
               End Sub)
        Session.Close(s.main)
        Assert.Equal({"设置成功！", "1001", "8101", "3001"}, seen)
        ' 1001 is 0x3E9, stored little-endian as E9030000. "8101" is stored as its ASCII bytes 38
        ' 31 30 31. 3001 is 0x0BB9, stored as B90B0000.
        Assert.Equal({"E9030000", "38313031", "B90B0000"}, {HostValue(s.file, "r.0038"), HostValue(s.file, "r.0100"), HostValue(s.file, "r.0044")})
    End Sub

    <Fact>
    Public Sub RdSetMacAndRebootReachTheHost()
        Dim s = Start("127.0.32.7", {"central=PELRETIA-C12"}, rd:=True)
        Dim label As String = Nothing
        Ui.Run(Sub() Ui.Click(s.tool, "Button21"),
               Function(f)
                   ' The MAC is typed with spaces; its last four bytes give "12345678" in r.0014.
                   Ui.Member(f, "TextBox5").Text = "34D0 1234 5678"
                   Ui.Click(f, "OK_Button")
                   Return DialogResult.None
               End Function)
        Dim mac = WaitHost(s.file, "r.0014", "12345678")
        Ui.Run(Sub()
                   ' The set's success box must come and go first; while it is open, the main
                   ' window is disabled and the reboot button cannot be clicked.
                   Replied(s.main, 1)
                   Ui.Click(s.tool, "Button34")
                   WaitUi(Function() Ui.Member(s.tool, "Label71").Text = "重启成功")
                   label = Ui.Member(s.tool, "Label71").Text
               End Sub)
        Session.Close(s.main)
        Assert.Equal("12345678", mac)
        Assert.Equal("重启成功", label)
    End Sub

    <Fact>
    Public Sub LogSettingsWriteToTheHostAndReadBackIntoTheDialog()
        ' The host starts with these log settings, so the read has known values to show.
        Dim s = Start("127.0.32.8", {"central=PELRETIA-C12", "log.on=1", "log.port1=514", "log.port2=60", "log.text=10.0.0.9"}, rd:=True)
        Dim read As String() = Nothing
        Ui.Run(Sub() Ui.Click(s.tool, "Button40"),
               Function(f)
                   ' The handler is called again while the write is pending. It keeps the dialog
                   ' open with None until the success box has been recorded, then cancels.
                   If read IsNot Nothing Then Return If(Ui.Messages.Count > 0, DialogResult.Cancel, DialogResult.None)
                   Ui.Click(f, "BtnRead")
                   WaitUi(Function() Ui.Member(f, "TextBox3").Text <> "")
                   read = {Ui.Member(f, "CheckBox1").Checked.ToString(), Ui.Member(f, "TextBox1").Text, Ui.Member(f, "TextBox2").Text, Ui.Member(f, "TextBox3").Text}
                   ' Unticking CheckBox1 makes the write store log.on = 0. Port 2 is left alone
                   ' and stays 60.
                   Press(f, "CheckBox1")
                   Ui.Member(f, "TextBox1").Text = "69"
                   Ui.Member(f, "TextBox3").Text = "log.example.com"
                   Ui.Click(f, "BtnWrite")
                   Return DialogResult.None
               End Function)
        Dim messages = Ui.Messages.ToList()
        Session.Close(s.main)
        Assert.Equal({"True", "514", "60", "10.0.0.9"}, read)
        Assert.Equal({"设置成功！"}, messages)
        Assert.Equal({"0", "69", "60", "log.example.com"}, {"log.on", "log.port1", "log.port2", "log.text"}.Select(Function(k) HostValue(s.file, k)))
    End Sub

    <Fact>
    Public Sub NetworkSetWritesAStaticAddressAndReadShowsIt()
        Dim s = Start("127.0.32.9", {"central=PELRETIA-C12"}, rd:=True)
        ' The boxes come in fours, in the same order as values: address, mask, gateway and DNS.
        Dim boxes = {"TextBox49", "TextBox48", "TextBox51", "TextBox50", "TextBox39", "TextBox38", "TextBox37", "TextBox36", "TextBox43", "TextBox42", "TextBox41", "TextBox40", "TextBox47", "TextBox46", "TextBox45", "TextBox44"}
        Dim values = {"192", "168", "5", "20", "255", "255", "255", "0", "192", "168", "5", "1", "8", "8", "4", "4"}
        Dim seen As New List(Of String)
        Ui.Run(Sub()
                   Ui.Click(s.tool, "Button5")
                   ' CheckBox32 getting ticked marks the end of the read.
                   WaitUi(Function() Ui.Member(s.tool, "CheckBox32").Checked)
                   For i = 0 To boxes.Length - 1
                       Ui.Member(s.tool, boxes(i)).Text = values(i)
                   Next
                   ' The server option is off, so its empty fields are not sent.
                   For Each b In {"TextBox60", "TextBox59", "TextBox58", "TextBox35"}
                       Ui.Member(s.tool, b).Text = ""
                   Next
                   Ui.Click(s.tool, "Button22")
                   Replied(s.main, 1)
                   seen.AddRange(Ui.Messages)
                   For Each b In boxes
                       Ui.Member(s.tool, b).Text = ""
                   Next
                   Ui.Click(s.tool, "Button5")
                   WaitUi(Function() Ui.Member(s.tool, "CheckBox32").Checked)
                   seen.AddRange(boxes.Select(Function(b) CStr(Ui.Member(s.tool, b).Text)))
                   seen.AddRange({"CheckBox31", "CheckBox32", "CheckBox33"}.Select(Function(b) CStr(Ui.Member(s.tool, b).Checked)))
               End Sub)
        Session.Close(s.main)
        Assert.Equal({"设置成功！"}.Concat(values).Concat({"False", "True", "False"}), seen)
        Assert.Equal({"C0A80514", "FFFFFF00", "C0A80501", "08080404", "02010200"}, {"r.0000", "r.0008", "r.000C", "r.0010", "r.0030"}.Select(Function(k) HostValue(s.file, k)))
    End Sub

    <Fact>
    Public Sub NetworkSetRefusesIllegalValuesAndAServerWithoutAddressMode()
        Dim s = Start("127.0.32.10", {"central=PELRETIA-C12"}, rd:=True)
        Dim serverChecked As Boolean
        Ui.Run(Sub()
                   Press(s.tool, "CheckBox33")
                   ' The server option cannot be ticked without an address mode, so it stays
                   ' unticked.
                   serverChecked = Ui.Member(s.tool, "CheckBox33").Checked
                   Press(s.tool, "CheckBox32")
                   Ui.Member(s.tool, "TextBox49").Text = "300"
                   ' With no mode chosen and an out-of-range 300, the set shows two refusals and
                   ' writes nothing.
                   Ui.Click(s.tool, "Button22")
               End Sub)
        Dim messages = Ui.Messages.ToList()
        Thread.Sleep(300)
        Session.Close(s.main)
        Assert.False(serverChecked)
        Assert.Equal({"请选择DHCP或者固定IP", "IP地址不合法：300"}, messages)
        Assert.Equal("7F00200A", HostValue(s.file, "r.0000"))
    End Sub

    <Fact>
    Public Sub ExtraRegistersSetAndReadServerNameAndTimes()
        Dim s = Start("127.0.32.11", {"central=PELRETIA-C12"}, rd:=True)
        Dim seen As New List(Of String)
        Ui.Run(Sub()
                   Ui.Member(s.tool, "TextBox64").Text = "mqtt.example.com"
                   Ui.Member(s.tool, "TextBox66").Text = "1883"
                   Ui.Click(s.tool, "Button43")
                   Replied(s.main, 1)
                   Ui.Member(s.tool, "TextBox62").Text = "30000"
                   Ui.Member(s.tool, "TextBox65").Text = "60000"
                   Ui.Click(s.tool, "Button48")
                   Replied(s.main, 2)
                   seen.AddRange(Ui.Messages)
                   For Each b In {"TextBox64", "TextBox66", "TextBox62", "TextBox65"}
                       Ui.Member(s.tool, b).Text = ""
                   Next
                   Ui.Click(s.tool, "Button42")
                   Ui.Click(s.tool, "Button47")
                   WaitUi(Function() Ui.Member(s.tool, "TextBox64").Text <> "" AndAlso Ui.Member(s.tool, "TextBox65").Text <> "")
                   seen.AddRange({"TextBox64", "TextBox66", "TextBox62", "TextBox65"}.Select(Function(b) CStr(Ui.Member(s.tool, b).Text)))
               End Sub)
        Session.Close(s.main)
        Assert.Equal({"设置成功！", "设置成功！", "mqtt.example.com", "1883", "30000", "60000"}, seen)
        ' The encodings are 1883 = 0x075B as 5B070000, the server name starting with the ASCII
        ' bytes of "mqtt", 30000 = 0x7530 as 30750000 and 60000 = 0xEA60 as 60EA0000.
        Assert.Equal({"5B070000", "10000000", "6D717474", "30750000", "60EA0000"}, {"r.001C", "r.005C", "r.0060", "r.0034", "r.00A0"}.Select(Function(k) HostValue(s.file, k)))
    End Sub

    <Fact>
    Public Sub ExtraRegistersRefuseTimesOutOfRange()
        Dim s = Start("127.0.32.12", {"central=PELRETIA-C12"}, rd:=True)
        Ui.Run(Sub()
                   Ui.Member(s.tool, "TextBox66").Text = "0"
                   ' Port 0, the non-number "abc" and 86400001 are each refused with a box. Null
                   ' below means the host never received r.001C or r.0034.
                   Ui.Click(s.tool, "Button43")
                   Ui.Member(s.tool, "TextBox62").Text = "abc"
                   Ui.Click(s.tool, "Button48")
                   Ui.Member(s.tool, "TextBox62").Text = "1"
                   Ui.Member(s.tool, "TextBox65").Text = "86400001"
                   Ui.Click(s.tool, "Button48")
               End Sub)
        Dim messages = Ui.Messages.ToList()
        Thread.Sleep(300)
        Session.Close(s.main)
        Assert.Equal({"请输入正确的离线时间", "请输入正确的离线时间", "请输入正确的定期上报时间"}, messages)
        Assert.Null(HostValue(s.file, "r.001C"))
        Assert.Null(HostValue(s.file, "r.0034"))
    End Sub

    <Fact>
    Public Sub MqttSetWritesTheTickedFieldsAndReadShowsThem()
        Dim s = Start("127.0.32.13", {"central=PELRETIA-C12"}, rd:=True)
        Dim seen As New List(Of String)
        Ui.Run(Sub()
                   Press(s.tool, "CheckBox8")
                   Press(s.tool, "CheckBox11")
                   ' CheckBox8 enables TextBox28, while TextBox31 stays disabled after CheckBox11
                   ' is pressed.
                   seen.AddRange({Ui.Member(s.tool, "TextBox28").Enabled.ToString(), Ui.Member(s.tool, "TextBox31").Enabled.ToString()})
                   Ui.Member(s.tool, "TextBox28").Text = "pk123"
                   Ui.Member(s.tool, "NumericUpDown1").Value = 300
                   Ui.Click(s.tool, "BtnSetMQTT")
                   Replied(s.main, 1)
                   seen.AddRange(Ui.Messages)
                   Ui.Member(s.tool, "TextBox28").Text = ""
                   Ui.Member(s.tool, "NumericUpDown1").Value = 1
                   Ui.Click(s.tool, "Button19")
                   WaitUi(Function() Ui.Member(s.tool, "TextBox28").Text <> "" AndAlso Ui.Member(s.tool, "NumericUpDown1").Value = 300)
                   seen.AddRange({Ui.Member(s.tool, "TextBox28").Text, Ui.Member(s.tool, "NumericUpDown1").Value.ToString()})
               End Sub)
        Session.Close(s.main)
        Assert.Equal({"True", "False", "MQTT 设置成功！", "pk123", "300"}, seen)
        ' "pk123" is stored as its ASCII bytes. 300 = 0x012C is stored as two little-endian bytes,
        ' 2C01.
        Assert.Equal({"706B313233", "2C01"}, {HostValue(s.file, "m.0000"), HostValue(s.file, "m.00F0")})
    End Sub

    <Fact>
    Public Sub CoreParametersSetAndReadAndRefuseNonNumbers()
        Dim s = Start("127.0.32.14", {"central=PELRETIA-C12"}, rd:=True)
        Dim seen As New List(Of String)
        Ui.Run(Sub()
                   Press(s.tool, "CheckBox34")
                   Press(s.tool, "CheckBox35")
                   ' "abc" gives the first refusal; the set with 12 and 34 that follows gives the
                   ' success box.
                   Ui.Member(s.tool, "ComboBox9").Text = "abc"
                   Ui.Click(s.tool, "Button31")
                   Ui.Member(s.tool, "ComboBox9").Text = "12"
                   Ui.Member(s.tool, "ComboBox8").Text = "34"
                   Ui.Click(s.tool, "Button31")
                   Replied(s.main, 2)
                   seen.AddRange(Ui.Messages)
                   Ui.Click(s.tool, "Button30")
                   WaitUi(Function() Ui.Member(s.tool, "Label56").Text = "34")
                   seen.AddRange({Ui.Member(s.tool, "Label58").Text, Ui.Member(s.tool, "Label56").Text})
               End Sub)
        Session.Close(s.main)
        Assert.Equal({"请输入正确的参数", "设置成功！", "12", "34"}, seen)
        ' 12 and 34 are stored little-endian as 0C000000 and 22000000.
        Assert.Equal({"0C000000", "22000000"}, {HostValue(s.file, "r.0054"), HostValue(s.file, "r.0058")})
    End Sub

    ' The batch page (TabPage15) is shown by right 19, which admin has on DemoHotel.
    Private Function StartBatch(first As Integer, ParamArray rooms As String()) As (main As FrmMain, tool As FrmCSeriesConfig, files As String(), ips As String())
        ' Host i gets 127.0.32.(first + i), so each batch test keeps its hosts apart from the
        ' others.
        Dim ips = rooms.Select(Function(r, i) $"127.0.32.{first + i}").ToArray()
        Dim files = ips.Select(Function(ip) StartHost(ip, {"central=PELRETIA-C12"})).ToArray()
        For i = 0 To rooms.Length - 1
            _boundRooms.Add(rooms(i))
            ' The bound MAC ends in the address's last part as two hex digits. For example 40
            ' gives 28, so the MAC is 34D012002028, as the compare test expects.
            BindCloudMac(rooms(i), "34D0120020" & CInt(ips(i).Split("."c)(3)).ToString("X2"))
        Next
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        PickHotel(tool, "DemoGroup", "DemoHotel")
        ' With no rooms no host is started, and the search is skipped.
        If ips.Length > 0 Then PickHost(tool, ips)
        Ui.Run(Sub() ShowPage(DirectCast(Ui.Member(tool, "TabPage15"), Control)))
        Return (main, tool, files, ips)
    End Function

    Private Shared Function BatchRows(tool As FrmCSeriesConfig) As List(Of String)
        Dim g = DirectCast(Ui.Member(tool, "GrdBatchData"), FlexCell.Grid)
        ' Columns 1 to 4 are joined: tick, room, MAC and address. r(0) is the tick in the tick
        ' test.
        Return Enumerable.Range(1, g.Rows - 1).Select(Function(r) String.Join("|", Enumerable.Range(1, 4).Select(Function(c) g.Cell(r, c).Text))).ToList()
    End Function

    <Fact>
    Public Sub RefreshCloudDataListsTheHotelsHostsAndRefusesAnUnknownProject()
        Dim s = StartBatch(0)
        Dim rows As List(Of String) = Nothing
        Ui.Run(Sub()
                   Press(s.tool, "Button29")
                   rows = BatchRows(s.tool)
                   Ui.Member(s.tool, "TextBox9").Text = "9999"
                   ' Project code 9999 is unknown to the cloud service, so the second refresh
                   ' shows the error box.
                   Press(s.tool, "Button29")
               End Sub)
        Dim messages = Ui.Messages.ToList()
        Session.Close(s.main)
        Assert.Equal({"8101|127.0.0.1", "8102|127.0.0.2", "8201|127.0.0.3"}, rows.Select(Function(r) r.Split("|"c)(1) & "|" & r.Split("|"c)(3)))
        Assert.Equal({"无法获取云端数据！"}, messages)
    End Sub

    <Fact>
    Public Sub CompareLinesCloudRowsUpWithTheHostsByMacAndAClickMarksTheHost()
        Dim s = StartBatch(40, "8101", "8102")
        Dim grid = DirectCast(Ui.Member(s.tool, "GrdRCUHost"), FlexCell.Grid), batch = DirectCast(Ui.Member(s.tool, "GrdBatchData"), FlexCell.Grid)
        Dim rows As List(Of String) = Nothing, marked As String = Nothing
        Ui.Run(Sub()
                   Press(s.tool, "Button29")
                   ' The compare button lines the cloud rows up with the host grid by MAC. Batch
                   ' row r - 1 then belongs to host row r, as the index arithmetic in the
                   ' assertions shows.
                   Press(s.tool, "Button32")
                   rows = BatchRows(s.tool)
                   ' The batch row is clicked at the host's row index, which colours that host's
                   ' cell LightSkyBlue.
                   Ui.ClickCell(batch, HostRow(s.tool, s.ips(1)), 2)
                   marked = grid.Cell(HostRow(s.tool, s.ips(1)), 2).BackColor.Name
               End Sub)
        Dim r0 = HostRow(s.tool, s.ips(0)), r1 = HostRow(s.tool, s.ips(1)), hosts = grid.Rows - 1
        Session.Close(s.main)
        Assert.Equal("1|8101|34D012002028|127.0.0.1", rows(r0 - 1))
        Assert.Equal("1|8102|34D012002029|127.0.0.2", rows(r1 - 1))
        ' After the compare there is one batch row per host row.
        Assert.Equal(hosts, rows.Count)
        Assert.Equal("LightSkyBlue", marked)
    End Sub

    <Fact>
    Public Sub TickAllTicksEveryCloudRowAndBatchConfigureRefusesUnequalTicks()
        Dim s = StartBatch(0)
        Dim ticks As New List(Of String)
        Ui.Run(Sub()
                   Press(s.tool, "Button29")
                   ' The first press ticks all three cloud rows, giving "111". After Button33's
                   ' refusal the second press unticks them, giving "000".
                   Press(s.tool, "CheckBox30")
                   ticks.Add(String.Join("", BatchRows(s.tool).Select(Function(r) r(0))))
                   ' No host is ticked against three ticked cloud rows, and the message reports
                   ' both counts.
                   Press(s.tool, "Button33")
                   Press(s.tool, "CheckBox30")
                   ticks.Add(String.Join("", BatchRows(s.tool).Select(Function(r) r(0))))
               End Sub)
        Dim messages = Ui.Messages.ToList()
        Session.Close(s.main)
        Assert.Equal({"111", "000"}, ticks)
        Assert.Equal({"两个表格勾选数量不匹配且至少选择一个：主机表：0 个    云端表：3 个"}, messages)
    End Sub

    <Fact>
    Public Sub BatchConfigureWritesTheCloudRoomAndAddressToTheMatchedHosts()
        ' Two hosts, three rooms in the cloud: 8101 has no host.
        Dim s = StartBatch(42, "8102", "8201")
        Ui.Run(Sub()
                   Press(s.tool, "Button29")
                   Press(s.tool, "Button32")
                   Press(s.tool, "Button33")
                   ' The wait is for the second success box, one box per matched host.
                   WaitUi(Function() Ui.Messages.Count > 1)
               End Sub)
        Dim messages = Ui.Messages.ToList()
        Session.Close(s.main)
        Assert.Equal({"设置成功！", "设置成功！"}, messages)
        Assert.Equal({"7F000002", "38313032"}, {HostValue(s.files(0), "r.0000"), HostValue(s.files(0), "r.0100")})
        Assert.Equal({"7F000003", "38323031"}, {HostValue(s.files(1), "r.0000"), HostValue(s.files(1), "r.0100")})
    End Sub

    <Fact>
    Public Sub BatchConfigureWritesASingleTickedHost()
        Dim s = StartBatch(44, "8101")
        Ui.Run(Sub()
                   Press(s.tool, "Button29")
                   Press(s.tool, "Button32")
                   Press(s.tool, "Button33")
                   WaitUi(Function() Ui.Messages.Count > 0)
               End Sub)
        Dim messages = Ui.Messages.ToList()
        Session.Close(s.main)
        Assert.Equal({"设置成功！"}, messages)
        Assert.Equal({"7F000001", "38313031"}, {HostValue(s.files(0), "r.0000"), HostValue(s.files(0), "r.0100")})
    End Sub
End Class
