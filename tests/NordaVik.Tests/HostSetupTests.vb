''' <summary>
''' C-series tool jobs (search, direct mode, sweep, pick a host, write and bind, upgrade) run
''' through the tool in FrmMain's tab against RcuHost stand-ins on 127.0.26.x, the back-office
''' stand-in and the DhcpServer stand-in; and the tool's frame checks.
''' </summary>
Public Class HostSetupTests
    Inherits ToolTests

    ' A host's state file; a line the host is still writing (no "=" yet) is passed over.
    Private Shared Function State(file As String) As Dictionary(Of String, String)
        ' Splits each line at its first "=", so a value may itself contain "=". A key written
        ' twice makes ToDictionary throw. The file is read again on every call, so each call sees
        ' what the host has written since the last one.
        Return IO.File.ReadAllLines(file).Where(Function(l) l.Contains("="c)).ToDictionary(Function(l) l.Substring(0, l.IndexOf("="c)), Function(l) l.Substring(l.IndexOf("="c) + 1))
    End Function

    ''' <summary>
    ''' Joins the state's macPrefix and r.0014 into one hex string, reading the state file twice for
    ''' each byte. Its first 12 digits become six bytes, which BitConverter prints as upper-case
    ''' pairs joined by dashes. For example, "0011223344AB…" gives "00-11-22-33-44-AB", the form
    ''' that grid column 6 and the back office's MAC are compared against.
    ''' </summary>
    Private Shared Function Mac(st As String) As String
        Return BitConverter.ToString(Enumerable.Range(0, 6).Select(Function(i) Convert.ToByte((State(st)("macPrefix") & State(st)("r.0014")).Substring(i * 2, 2), 16)).ToArray())
    End Function

    ''' <summary>
    ''' Looks the control up by name and hands it to ShowPage before Ui.Click presses it by that
    ''' same name, the order Pick and Search also follow.
    ''' </summary>
    Private Shared Sub Press(tool As FrmCSeriesConfig, name As String)
        ShowPage(DirectCast(Ui.Member(tool, name), Control))
        Ui.Click(tool, name)
    End Sub

    ' Opens a drop-down list as a user does and picks the item with this text.
    Private Shared Sub Pick(box As ComboBox, item As String)
        ShowPage(box)
        ' OnDropDown is protected, so it is reached through reflection; raising it runs the box's
        ' DropDown handlers before an item is chosen. If the text is not among the items, IndexOf
        ' gives -1, and setting SelectedIndex to -1 clears the selection instead of raising an
        ' error.
        GetType(ComboBox).GetMethod("OnDropDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
        box.SelectedIndex = box.Items.IndexOf(item)
    End Sub

    ' Row of each value of a grid column.
    Private Shared Function Rows(g As FlexCell.Grid, col As Integer) As Dictionary(Of String, Integer)
        ' Row 0 is the header, so the loop starts at 1. A grid holding only the header gives an
        ' empty dictionary, and a text found on two rows maps to the later row.
        Dim d As New Dictionary(Of String, Integer)
        For r = 1 To g.Rows - 1
            d(g.Cell(r, col).Text) = r
        Next
        Return d
    End Function

    ' "搜索" until the hosts at ips are listed, then "停止"; returns the grid.
    Private Shared Function Search(tool As FrmCSeriesConfig, ParamArray ips As String()) As FlexCell.Grid
        ' Button25 both starts and stops a search; its text begins with "停止" while one is running.
        Dim grid = DirectCast(Ui.Member(tool, "GrdRCUHost"), FlexCell.Grid), button = DirectCast(Ui.Member(tool, "Button25"), Button)
        Ui.Run(Sub()
                   ShowPage(grid)
                   Ui.Click(tool, "Button25")
                   ' The condition is polled, and Rows is rebuilt from the grid on every poll.
                   ' With no ips, All over an empty array is true, so the wait ends as soon as the
                   ' search is running.
                   WaitUi(Function() button.Text.StartsWith("停止") AndAlso ips.All(AddressOf Rows(grid, 8).ContainsKey))
                   Ui.Click(tool, "Button25")
               End Sub)
        Return grid
    End Function

    ' Answers the tool's OpenFileDialog with file, as a user typing the name and clicking Open.
    Private Shared Function OpenFile(file As String) As Func(Of Form, DialogResult)
        Return Function(f)
                   ' Any other form shown meanwhile is cancelled. For the file dialog's window,
                   ' the "owner" field leads to the dialog object whose file-name box and Open
                   ' button are used.
                   If f.GetType().Name <> "DialogForm" Then Return DialogResult.Cancel
                   Dim dlg = Ui.Member(f, "owner")
                   Ui.Member(dlg, "fileNameComboBox").Text = file
                   ' BeginInvoke queues the click so it runs after this handler has returned, from
                   ' the dialog's own message loop, with the typed name already in place.
                   f.BeginInvoke(Sub() DirectCast(Ui.Member(dlg, "openSaveButton"), Button).PerformClick())
                   Return DialogResult.None
               End Function
    End Function

    ' Intel HEX of image at 0xC000, where the tool reads the file's matching block (project, room type, version, MCU).
    Private Shared Sub WriteHex(file As String, image As Byte())
        Dim lines As New List(Of String)
        For a = 0 To image.Length - 1 Step 16
            ' Each data record holds up to 16 bytes, preceded by the count, the address high and
            ' low bytes, and record type 0. The low byte is just a And &HFF because 0xC000 ends in
            ' zero. The image must stay within 0x4000 bytes, or the high byte passes 255 and CByte
            ' overflows. A 1300-byte image gives 81 full records and one record of 4 bytes.
            Dim rec = New Byte() {CByte(Math.Min(16, image.Length - a)), CByte((&HC000 + a) >> 8), CByte(a And &HFF), 0}.Concat(image.Skip(a).Take(16)).ToList()
            ' Mod binds before the minus, so this is (256 - sum Mod 256) Mod 256, which brings the
            ' record's byte total to 0 mod 256. A sum of 0x1F3 gives 256 - 0xF3 = 0x0D; a sum
            ' already at 0 mod 256 gives 0, not 256.
            rec.Add(CByte((256 - rec.Sum(Function(b) CInt(b)) Mod 256) Mod 256))
            lines.Add(":" & String.Concat(rec.Select(Function(b) b.ToString("X2"))))
        Next
        ' The end-of-file record that closes every Intel HEX file.
        lines.Add(":00000001FF")
        IO.File.WriteAllLines(file, lines)
    End Sub

    ' Picks the host, ticks it, chooses room type and room, and presses "勾选下发" (Button26).
    Private Shared Sub WriteRoom(tool As FrmCSeriesConfig, grid As FlexCell.Grid, ip As String, roomType As String, room As String)
        ' Clicking the IP cell selects the host, and clicking column 1 ticks it. Button26 acts on
        ' ticked hosts; with none ticked it only shows "请选择要配置的主机！", as the refusal test checks.
        Dim r = Rows(grid, 8)(ip)
        Ui.ClickCell(grid, r, 8)
        Ui.ClickCell(grid, r, 1)
        Pick(DirectCast(Ui.Member(tool, "ComboBox16"), ComboBox), roomType)
        Pick(DirectCast(Ui.Member(tool, "ComboBox17"), ComboBox), room)
        Press(tool, "Button26")
    End Sub

    Private Shared Function HostMacs(code As String) As Dictionary(Of String, String)
        ' Keys the hotel's hosts by room number, so two hosts on one room number make ToDictionary
        ' throw.
        Return RoomControlSystemAPI.Post(Of BackstageHostListResultBLL)("/api/GetHostList", "Code=" & code).Result.ToDictionary(Function(h) h.RoomNumber, Function(h) h.MAC)
    End Function

    Private Shared Sub BindMac(room As String, mac As String)
        ' Always binds within hotel code 1001. The tests' Finally blocks send an empty MAC for the
        ' room they bound.
        RoomControlSystemAPI.Post(Of BackstageSetHostMACBLL)("/api/SetHostMAC", $"Code=1001&RoomNumber={room}&MAC={mac}")
    End Sub

    <Fact>
    Public Sub SearchListsTheHostsAndTheTableIsTickedClearedAndItsColumnsToggled()
        Dim s1 = StartHost("127.0.26.1"), s2 = StartHost("127.0.26.2")
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        Dim grid = Search(tool, "127.0.26.1", "127.0.26.2")
        Dim host As String() = Nothing, ticks As String() = Nothing, widths As New List(Of Integer), left As Integer
        Ui.Run(Sub()
                   Dim r = Rows(grid, 8)("127.0.26.2")
                   host = {grid.Cell(r, 6).Text, grid.Cell(r, 11).Text.Trim(vbNullChar), grid.Cell(r, 19).Text, grid.Cell(r, 30).Text, grid.Cell(Rows(grid, 8)("127.0.26.1"), 6).Text}
                   Dim all = DirectCast(Ui.Member(tool, "CheckBox12"), CheckBox), port = DirectCast(Ui.Member(tool, "CBoPort"), CheckBox)
                   all.Checked = True
                   ' Ticking CheckBox12 must set column 1 of every row to the same value, so
                   ' Distinct leaves exactly one.
                   ticks = Enumerable.Range(1, grid.Rows - 1).Select(Function(i) grid.Cell(i, 1).Text).Distinct().ToArray()
                   ' The array is built once before the loop, so the box is flipped to the
                   ' opposite state and then back to where it started. Column 19's width is
                   ' therefore taken in both states whatever the starting state: 0 in one, 40 in
                   ' the other.
                   For Each v In {Not port.Checked, port.Checked}
                       port.Checked = v
                       widths.Add(grid.Column(19).Width)
                   Next
                   ' Button41 empties the list, leaving only the header row, so Rows reads 1.
                   Press(tool, "Button41")
                   left = grid.Rows
               End Sub)
        Session.Close(main)
        Assert.Equal({Mac(s2), "RCU-C12", "3341", "PELRETIA-C12", Mac(s1)}, host)
        Assert.Equal({"1"}, ticks)
        Assert.Contains(0, widths)
        Assert.Contains(40, widths)
        Assert.Equal(1, left)
    End Sub

    <Fact>
    Public Sub DirectModeLeasesAnAddressAndPollsTheHosts()
        ' A recording netsh on PATH, ahead of the stand-in, keeps its command lines.
        Dim netshLog = Path.Combine(Dir, "netsh.log"), netsh = Path.Combine(Dir, "netsh"), path0 = Environment.GetEnvironmentVariable("PATH")
        IO.File.WriteAllText(netsh, $"#!/bin/sh{vbLf}echo ""$@"" >> '{netshLog}'{vbLf}")
        ' WaitForExit makes the script executable before the tool can look it up on PATH.
        Process.Start("chmod", $"+x ""{netsh}""").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Dir & ":" & path0)
        Dim st = StartHost("127.0.26.4", "r.0030=01020200")
        ' Counts the host output lines that equal this text exactly; as a Func, each call reads
        ' the output again.
        Dim polls = Function() HostOutput("127.0.26.4").ToList().Where(Function(l) l = "RX B1 [5] 0100000000").Count()
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        Dim mode = DirectCast(Ui.Member(tool, "ComboBox31"), ComboBox), dhcp = DirectCast(Ui.Member(tool, "Dhcp_table"), FlexCell.Grid)
        Dim lease As String() = Nothing, polled As Integer, listed As Boolean
        Try
            Ui.Run(Sub()
                       ShowPage(mode)
                       ' Index 0 puts the tool in direct mode. The wait needs both a lease row in
                       ' Dhcp_table and at least two polls, so a lease with a single poll does not
                       ' end it.
                       mode.SelectedIndex = 0
                       WaitUi(Function() dhcp.Rows > 1 AndAlso polls() >= 2)
                       ' The leased address, the MAC in the lease row, and whether the search
                       ' button is still enabled in this mode.
                       lease = {dhcp.Cell(1, 2).Text, dhcp.Cell(1, 3).Text, Ui.Member(tool, "Button25").Enabled.ToString()}
                       polled = polls()
                   End Sub)
            ' Search runs outside the lambda above, once the lease is in place, and must still
            ' list the host.
            listed = Rows(Search(tool, "127.0.26.4"), 8).ContainsKey("127.0.26.4")
        Finally
            ' Leaving direct mode comes before PATH is restored, so any netsh call it makes still
            ' reaches the recording script. Both steps run even when a wait above fails.
            Ui.Run(Sub() mode.SelectedIndex = 1)
            Environment.SetEnvironmentVariable("PATH", path0)
        End Try
        Session.Close(main)
        Assert.Equal({State(st)("dhcp"), Mac(st), "True"}, lease)
        Assert.True(polled >= 2)
        Assert.True(listed)
        Assert.Equal({$"static {Settings("DirectConnectIP")} 255.255.0.0 192.168.1.1", "dhcp"}, IO.File.ReadAllLines(netshLog).Select(Function(l) l.Substring(l.IndexOf(" "c, l.IndexOf("name=")) + 1)))
    End Sub

    <Fact>
    Public Sub SweepFindsTheHostsOfTheRangeAndStops()
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        ' The sweep covers the PC's own network (GetLocalIp): a host on the PC's address is inside it, one on 127.0.26.1 outside.
        Dim own = DirectCast(Ui.Member(tool, "CboLocalIPInfo"), ComboBox).Items(0).ToString().Split("."c)
        ' Item 0 of the local-IP list is split into its four octets, and a host is started on that
        ' same address.
        StartHost(String.Join(".", own))
        StartHost("127.0.26.1")
        Dim grid = DirectCast(Ui.Member(tool, "GrdRCUHost"), FlexCell.Grid), start = DirectCast(Ui.Member(tool, "ToolStripButton6"), ToolStripButton)
        Dim running As String = Nothing, ips As String() = Nothing, widths As New List(Of Integer)
        Ui.Run(Sub()
                   ShowPage(grid)
                   ' Boxes 3 and 4 both take the third octet and boxes 1 and 2 both take the
                   ' fourth, so the range is the single address of own. Each box's width is read
                   ' after its text is set and must be 100.
                   For Each t In {("ToolStripTextBox3", own(2)), ("ToolStripTextBox4", own(2)), ("ToolStripTextBox1", own(3)), ("ToolStripTextBox2", own(3))}
                       DirectCast(Ui.Member(tool, t.Item1), ToolStripTextBox).Text = t.Item2
                       widths.Add(DirectCast(Ui.Member(tool, t.Item1), ToolStripTextBox).Bounds.Width)
                   Next
                   start.PerformClick()
                   ' Read right after the click: the button says "停止" while the sweep runs and
                   ' "启动" again when it ends, which the wait needs along with at least one listed
                   ' row.
                   running = start.Text
                   WaitUi(Function() start.Text = "启动" AndAlso grid.Rows > 1)
                   ips = Rows(grid, 8).Keys.ToArray()
               End Sub)
        Session.Close(main)
        Assert.Equal({100, 100, 100, 100}, widths)
        Assert.Equal({"停止", "启动"}, {running, start.Text})
        Assert.Equal({String.Join(".", own)}, ips)
    End Sub

    <Fact>
    Public Sub PickingAHostQueriesItsDevicesListsTheRoomsAndOpensItsTestPage()
        StartHost("127.0.26.2", "relays=100000000000000000000000")
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        PickHotel(tool, "DemoGroup", "DemoHotel")
        Dim grid = Search(tool, "127.0.26.2")
        Dim dev = DirectCast(Ui.Member(tool, "GrdDevExist"), FlexCell.Grid)
        Dim devices As String() = Nothing, page As String = Nothing, types As String() = Nothing, rooms As String() = Nothing, room As String() = Nothing
        Ui.Run(Sub()
                   Ui.ClickCell(grid, Rows(grid, 8)("127.0.26.2"), 8)
                   ' The device list fills row by row. Waiting until the last row's column 5 is
                   ' filled, and not only until rows exist, lets the query finish before anything
                   ' is read.
                   WaitUi(Function() dev.Rows > 2 AndAlso dev.Cell(dev.Rows - 1, 5).Text <> "")
                   ' The device count (rows minus the header), then the first row's address, type
                   ' and state, and the second row's state: one online, one offline.
                   devices = {CStr(dev.Rows - 1), dev.Cell(1, 1).Text, dev.Cell(1, 3).Text, dev.Cell(1, 5).Text, dev.Cell(2, 5).Text}
                   page = DirectCast(Ui.Member(tool, "TabControlTest"), TabControl).SelectedTab.Text
                   Dim type = DirectCast(Ui.Member(tool, "ComboBox16"), ComboBox), number = DirectCast(Ui.Member(tool, "ComboBox17"), ComboBox)
                   ' Picking the room type first and then the room fills the room fields read
                   ' below.
                   Pick(type, "Standard")
                   Pick(number, "8102")
                   ' The type list starts with "全部" ahead of the hotel's two room types.
                   types = type.Items.Cast(Of String).ToArray()
                   rooms = number.Items.Cast(Of String).ToArray()
                   room = {"TextBox21", "TextBox25", "Loadip_txt", "Iptype_txt", "IpPort_txt"}.Select(Function(n) CStr(Ui.Member(tool, n).Text)).ToArray()
               End Sub)
        Session.Close(main)
        Assert.Equal({"45", "127.0.26.2", "电继电器", "在线", "离线"}, devices)
        Assert.Equal("PELRETIA-C12", page)
        Assert.Equal({"全部", "Standard", "Suite"}, types)
        Assert.Equal({"8101", "8102"}, rooms)
        Assert.Equal({"2001", "3002", "127.0.0.2", "手动", "3341"}, room)
    End Sub

    <Fact>
    Public Sub WritingRoomInfoSetsTheTickedHostAndBindsItsMAC()
        Dim st = StartHost("127.0.26.2")
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        PickHotel(tool, "DemoGroup", "DemoHotel")
        Dim grid = Search(tool, "127.0.26.2")
        Dim note As String = Nothing, bound As Dictionary(Of String, String)
        Try
            Ui.Run(Sub()
                       WriteRoom(tool, grid, "127.0.26.2", "Standard", "8102")
                       ' A write ends with a message box, so waiting for one keeps RichTextBox2
                       ' from being read before the write has finished.
                       WaitUi(Function() Ui.Messages.Count > 0)
                       note = DirectCast(Ui.Member(tool, "RichTextBox2"), RichTextBox).Text
                   End Sub)
            ' Read from the back office before Finally clears 8102, so the assert sees the binding
            ' the tool made.
            bound = HostMacs("1001")
        Finally
            BindMac("8102", "")
        End Try
        Dim messages = Ui.Messages.ToList()
        Session.Close(main)
        Dim s = State(st)
        Assert.Equal({"设置成功！"}, messages)
        Assert.Equal({"E9030000", "BA0B0000", "D1070000", "38313032", "5374616E", "64617264"}, {"r.0038", "r.0044", "r.0048", "r.0100", "r.0110", "r.0114"}.Select(Function(k) s(k)))
        Assert.Equal(Mac(st), bound("8102"))
        Assert.Contains("MAC地址绑定成功", note)
    End Sub

    <Fact>
    Public Sub AMACBoundToAnotherRoomIsRefusedWithTheBindingResults()
        Dim st = StartHost("127.0.26.2")
        ' Binding the host's MAC to 8101 before the tool opens means the write to 8102 meets a MAC
        ' already in use.
        BindMac("8101", Mac(st))
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        PickHotel(tool, "DemoGroup", "DemoHotel")
        Dim grid = Search(tool, "127.0.26.2")
        ' unbind starts True, so Assert.False only passes if the handler ran and found OK_Button
        ' disabled.
        Dim result As String = Nothing, unbind As Boolean = True, bound As Dictionary(Of String, String)
        Try
            Ui.Run(Sub()
                       WriteRoom(tool, grid, "127.0.26.2", "Standard", "8102")
                   End Sub,
                   Function(f)
                       ' The binding-result dialog: its text is kept, its OK state read, and it is
                       ' dismissed with Cancel.
                       result = Ui.Member(f, "TBoBindingTxt").Text
                       unbind = Ui.Member(f, "OK_Button").Enabled
                       Ui.Click(f, "Cancel_Button")
                       Return DialogResult.None
                   End Function)
            bound = HostMacs("1001")
        Finally
            BindMac("8101", "")
        End Try
        Session.Close(main)
        Assert.Contains("失败原因：MAC已绑定 DemoHotel 房号 8101", result)
        Assert.Contains("主机在线状态：在线", result)
        Assert.False(unbind)
        ' Neither binding changed: 8101 keeps the MAC and 8102 stays empty.
        Assert.Equal({Mac(st), ""}, {bound("8101"), bound("8102")})
    End Sub

    <Fact>
    Public Sub UpgradeGetsTheFilesAndSendsFirmwareAndConfigByTftp()
        Dim st = StartHost("127.0.26.2", "mcu=C12MCU")
        ' i * 7 Mod 251 keeps every value below 251, so CByte never overflows, and the pattern
        ' repeats only every 251 bytes.
        Dim image = Enumerable.Range(0, 1300).Select(Function(i) CByte(i * 7 Mod 251)).ToArray()
        ' 6 bytes, then "V2.0" NUL-padded to 20 and "C12MCU" to 16: 42 bytes laid over the start
        ' of the image. The MCU name equals the mcu setting given to StartHost.
        Dim info = New Byte() {&HE9, 3, &HD1, 7, 0, 0}.Concat(Text.Encoding.ASCII.GetBytes("V2.0".PadRight(20, vbNullChar) & "C12MCU".PadRight(16, vbNullChar))).ToArray()
        info.CopyTo(image, 0)
        Dim hex = Path.Combine(Dir, "C12_APP_V2.hex"), dat = Path.Combine(Dir, "Standard_1.dat")
        WriteHex(hex, image)
        ' 21 ASCII bytes; the host is expected to store them followed by three zero bytes, 24 in
        ' all.
        IO.File.WriteAllBytes(dat, Text.Encoding.ASCII.GetBytes("PELRETIA_C12 config 1"))
        ' Download folder beside the executable, removed in Finally.
        Dim cstool = Path.Combine(Application.StartupPath, "CStool")
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        PickHotel(tool, "DemoGroup", "DemoHotel")
        Dim grid = Search(tool, "127.0.26.2")
        Dim r = Rows(grid, 8)("127.0.26.2")
        Dim cloud As String() = Nothing, firmware As String() = Nothing, config As String = Nothing
        Try
            Ui.Run(Sub()
                       Pick(DirectCast(Ui.Member(tool, "ComboBox16"), ComboBox), "Suite")
                       Press(tool, "Getfile_btn")
                       ' Keeps only the names whose file actually arrived in the hotel's Suite
                       ' folder under CStool.
                       cloud = DirectCast(Ui.Member(tool, "ComboBox30"), ComboBox).Items.Cast(Of String).
                           Where(Function(n) IO.File.Exists(Path.Combine(cstool, "Firmware", "1001-DemoHotel", "Suite", n))).ToArray()
                   End Sub)
            ' Each press that opens a file dialog gets its own Ui.Run with OpenFile, so the file
            ' name answers that dialog only.
            Ui.Run(Sub()
                       Ui.ClickCell(grid, r, 1)
                       Press(tool, "Button27")
                   End Sub, OpenFile(hex))
            Ui.Run(Sub()
                       ' BtnUpdateFile becomes enabled once the HEX is loaded. After the transfer,
                       ' column 2 reads "升级成功" and column 12 holds the new software name.
                       WaitUi(Function() Ui.Member(tool, "BtnUpdateFile").Enabled)
                       Press(tool, "BtnUpdateFile")
                       WaitUi(Function() grid.Cell(r, 2).Text = "升级成功")
                       firmware = {grid.Cell(r, 2).Text, grid.Cell(r, 12).Text}
                   End Sub)
            Ui.Run(Sub() Press(tool, "Button35"), OpenFile(dat))
            Ui.Run(Sub()
                       WaitUi(Function() Ui.Member(tool, "Button36").Enabled)
                       Press(tool, "Button36")
                       ' Column 2 still reads "升级成功" from the firmware step, so only the
                       ' configFile key in the host state shows that the config transfer has
                       ' ended.
                       WaitUi(Function() State(st).ContainsKey("configFile") AndAlso grid.Cell(r, 2).Text = "升级成功")
                       config = grid.Cell(r, 2).Text
                   End Sub)
        Finally
            If Directory.Exists(cstool) Then Directory.Delete(cstool, True)
        End Try
        Session.Close(main)
        Dim s = State(st), files = Path.Combine(Dir, "RcuHost-127.0.26.2-files")
        Assert.Equal({"C1F_A_L2_42_1_M.hex", "C1F_A_L4_42_1_M.hex"}, cloud)
        Assert.Equal({"升级成功", "C12_APP_V2"}, firmware)
        ' The host received the image bytes themselves under the HEX file's name, not the HEX
        ' text.
        Assert.Equal(image, IO.File.ReadAllBytes(Path.Combine(files, "C12_APP_V2.hex")))
        Assert.Equal("C12_APP_V2", s("software"))
        Assert.Equal("升级成功", config)
        Assert.Equal(IO.File.ReadAllBytes(dat).Concat({CByte(0), CByte(0), CByte(0)}), IO.File.ReadAllBytes(s("configFile")))
    End Sub

    <Fact>
    Public Sub RepliesWithABadCrcOrABadLengthAreRefused()
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        ' No host is started. With no ips, Search only starts and stops a search, so the rows
        ' checked later come from the frames sent here.
        Dim grid = Search(tool)
        ' FunctionModule is looked up by name so its private _localIP and _localPort can be read
        ' through reflection.
        Dim fm = GetType(FrmMain).Assembly.GetType("NordaVik.FunctionModule")
        Dim frame = Function(last As Byte, patch As Action(Of Byte()))
                        Dim data = New Byte(448) {}
                        Array.Copy(New Byte() {127, 0, 26, 9}, 0, data, 17, 4)
                        data(92) = last
                        ' FillSendData builds the B1 frame around data, and patch then changes
                        ' that frame in place.
                        Dim f = tool.FillSendData(&HB1, data)
                        patch(f)
                        Return f
                    End Function
        ' CRC-16 over every byte but the last two, written into those two, so a patched frame
        ' carries only the fault it was given.
        Dim fixCrc = Sub(f As Byte()) FunctionModule.GetCRC16CheckSum(f, f.Length - 2).CopyTo(f, f.Length - 2)
        Using udp As New Net.Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Parse(CStr(Ui.Member(fm, "_localIP"))), 0))
            ' Four frames: 0x92 with its last CRC byte flipped, 0x93 with byte 2 raised by one,
            ' 0x94 with bytes 2 and 3 set to 10 and 0, and 0x91 left as built. The last two
            ' patches re-sign the CRC.
            For Each f In {frame(&H92, Sub(b) b(b.Length - 1) = CByte(b(b.Length - 1) Xor &HFF)),
                           frame(&H93, Sub(b)
                                           b(2) = CByte(b(2) + 1)
                                           fixCrc(b)
                                       End Sub),
                           frame(&H94, Sub(b)
                                           b(2) = 10 : b(3) = 0
                                           fixCrc(b)
                                       End Sub),
                           frame(&H91, Sub(b)
                                       End Sub)}
                udp.Send(f, f.Length, New Net.IPEndPoint(Net.IPAddress.Parse(CStr(Ui.Member(fm, "_localIP"))), CInt(Ui.Member(fm, "_localPort"))))
                Thread.Sleep(100)
            Next
        End Using
        Dim macs As String() = Nothing
        Ui.Run(Sub()
                   WaitUi(Function() Rows(grid, 8).ContainsKey("127.0.26.9"))
                   macs = Enumerable.Range(1, grid.Rows - 1).Where(Function(r) grid.Cell(r, 8).Text = "127.0.26.9").Select(Function(r) grid.Cell(r, 6).Text).ToArray()
               End Sub)
        Session.Close(main)
        Assert.Equal({"00-00-00-00-00-91"}, macs)
    End Sub

    <Fact>
    Public Sub WriteUpgradeAndSweepAreRefusedWithoutTickedHostsFilesOrAValidRange()
        StartHost("127.0.26.2")
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        PickHotel(tool, "DemoGroup", "DemoHotel")
        Search(tool, "127.0.26.2")
        Dim messages As New List(Of String)
        ' Each press runs in its own Ui.Run and the messages it raised are appended in order: one
        ' for Button26 with no host ticked, one for each upgrade button with no file.
        For Each b In {"Button26", "BtnUpdateFile", "Button36"}
            Ui.Run(Sub() Press(tool, b))
            messages.AddRange(Ui.Messages)
        Next
        ' Each entry sets boxes 1 and 2 from its array, box 4 from its string, and box 3 to "0".
        ' The three cases are an end of 0 under the minimum 1, a box-4 value of 256 above 255, and
        ' an empty start.
        For Each range In {({"1", "0"}, "0"), ({"1", "1"}, "256"), ({"", "1"}, "0")}
            Ui.Run(Sub()
                       For Each t In {("ToolStripTextBox1", range.Item1(0)), ("ToolStripTextBox2", range.Item1(1)), ("ToolStripTextBox3", "0"), ("ToolStripTextBox4", range.Item2)}
                           DirectCast(Ui.Member(tool, t.Item1), ToolStripTextBox).Text = t.Item2
                       Next
                       DirectCast(Ui.Member(tool, "ToolStripButton6"), ToolStripButton).PerformClick()
                   End Sub)
            messages.AddRange(Ui.Messages)
        Next
        Session.Close(main)
        Assert.Equal({"请选择要配置的主机！", "请选择要升级的文件！", "请选择要升级的文件！", "请输入正确的IP地址范围 最小为1,最大为255", "请输入正确的IP网关范围 最小为0,最大为255", "请输入正确的IP地址范围 最小为1,最大为255"}, messages)
    End Sub
End Class
