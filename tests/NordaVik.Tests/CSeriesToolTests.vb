''' <summary>
''' Drives the C-series configuration tool through its own controls and checks its window texts,
''' hotel switching, rights-driven controls, user switching, serial-port refusals, the About box and
''' Exit. Each test follows one pattern: it logs in with Session.Login, opens the tool through
''' OpenTool from ToolTests, acts inside Ui.Run, and closes the session. Where a click opens a
''' dialog, the Function passed to Ui.Run works that dialog and returns the DialogResult. Values are
''' copied into locals inside Ui.Run and asserted only after Session.Close, so a failed assertion
''' never leaves the main window open.
''' </summary>
Public Class CSeriesToolTests
    Inherits ToolTests

    <Fact>
    Public Sub ToolOpensInItsTabWithItsTexts()
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        Dim texts As New List(Of String)
        Ui.Run(Sub() texts.AddRange({tool.Parent.Name, tool.Text, Ui.Member(tool, "TSMSwitchHotel").Text, Ui.Member(tool, "TStMSerialPortSetting").Text}))
        Session.Close(main)
        ' The title is left out of this exact comparison because it carries the version number;
        ' the regex on the next line checks it instead.
        Assert.Equal({"tab_RCU_Communications", "切换酒店", "串口设置"}, {texts(0), texts(2), texts(3)})
        Assert.Matches("^C系列配置工具  v[\d.]+  \(User：admin \)$", texts(1))
    End Sub

    <Fact>
    Public Sub SwitchHotelFindsAndSelectsAHotelOfTheSignIn()
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        Dim groups As String() = Nothing, found As String = Nothing, state As String = Nothing
        Ui.Run(Sub() Ui.Click(tool, "TSMSwitchHotel"),
               Function(f)
                   groups = DirectCast(Ui.Member(f, "TreeView1"), TreeView).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
                   ' Clicks Button5 first when it already reads 释放, so the 释放 read after
                   ' SelectHotel comes from this selection and not from state left by an earlier
                   ' run.
                   If Ui.Member(f, "Button5").Text = "释放" Then Ui.Click(f, "Button5")
                   Ui.Member(f, "TextBox1").Text = "TestHotel"
                   Ui.Click(f, "Button2")
                   Dim g = DirectCast(Ui.Member(f, "Grid5"), FlexCell.Grid)
                   ' Row 0 of the grid is its header, so row 1 is the first search hit; column 2
                   ' holds the hotel name and column 1 its code (the next test reads them as "1001
                   ' DemoHotel").
                   found = g.Cell(1, 2).Text
                   SelectHotel(f, "TestGroup", "TestHotel")
                   state = Ui.Member(f, "Button5").Text
                   Ui.Click(f, "Button5")
                   Ui.Click(f, "Button1")
                   Return DialogResult.None
               End Function)
        Dim label = Ui.Member(tool, "LblUserNames").Text
        ' Read before the session closes; TestHotel's code 1002 must also appear in the label as
        ' "1002-TestHotel".
        Dim code = Settings("ProjectCode")
        Session.Close(main)
        Assert.Equal({"DemoGroup-(8)", "TestGroup-(1)"}, groups)
        Assert.Equal("TestHotel", found)
        Assert.Equal("释放", state)
        Assert.StartsWith("当前酒店：1002-TestHotel  | admin", label)
        Assert.Equal("1002", code)
    End Sub

    <Fact>
    Public Sub HotelRightsFromTheSignInSwitchTheToolsControls()
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        Dim seen As New List(Of Boolean), hotels As New List(Of String)
        ' TestHotel is picked first and DemoHotel second, so the six expected flags are two
        ' triples in that order.
        For Each pick In {"TestGroup/TestHotel".Split("/"c), "DemoGroup/DemoHotel".Split("/"c)}
            Ui.Run(Sub()
                       Ui.Click(tool, "Button38")
                       ' Each round adds three flags: CBoLock enabled, BtnUpdateFile enabled, and
                       ' whether TabPage15 is hosted in TabControl3.
                       seen.AddRange({Ui.Member(tool, "CBoLock").Enabled, Ui.Member(tool, "BtnUpdateFile").Enabled, Ui.Member(tool, "TabPage15").Parent Is Ui.Member(tool, "TabControl3")})
                   End Sub,
                   Function(f)
                       Dim g = DirectCast(Ui.Member(f, "Grid5"), FlexCell.Grid)
                       ' Joins "code name" for every data row after the header; the list is
                       ' recorded on each opening of the dialog to check that no hotel is
                       ' repeated.
                       hotels.Add(String.Join(",", Enumerable.Range(1, g.Rows - 1).Select(Function(r) g.Cell(r, 1).Text & " " & g.Cell(r, 2).Text)))
                       SelectHotel(f, pick(0), pick(1))
                       Ui.Click(f, "Button1")
                       Return DialogResult.None
                   End Function)
        Next
        Session.Close(main)
        ' Each hotel is listed once, on every opening; right 19 (DemoHotel only) shows the batch page.
        Assert.Equal({"1001 DemoHotel,1002 TestHotel", "1001 DemoHotel,1002 TestHotel"}, hotels)
        Assert.Equal({False, False, False, True, True, True}, seen)
    End Sub

    <Fact>
    Public Sub SwitchUserSignsInThroughBFrmLogin()
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        Dim other As FrmMain = Nothing
        Ui.Run(Sub()
                   Ui.Click(tool, "ToolStripMenuItem")
                   Dim login = Application.OpenForms.OfType(Of BFrmLogin).Single()
                   Ui.Member(login, "TxtUserName").Text = "viewer"
                   Ui.Member(login, "TxtPwd").Text = "viewer123"
                   Ui.Click(login, "BtnLogin")
                   ' Single fails unless signing in as viewer opened exactly one FrmMain besides
                   ' the first one.
                   other = Application.OpenForms.OfType(Of FrmMain).Single(Function(m) m IsNot main)
               End Sub)
        Session.Close(other)
        Session.Close(main)
        Assert.True(tool.IsDisposed)
        ' Pawss is compared as it stands; it holds the password typed into TxtPwd.
        Assert.Equal({"viewer", "viewer123"}, {other.Account, other.Pawss})
        Assert.Contains(other.AccountAuth.HotelData, Function(g) g.HotelGroupsName = "DemoGroup")
    End Sub

    ' Mono opens no pty as a serial port (its RTS/DTR ioctl fails there) and the only listed port,
    ' /dev/ttyS0, is this machine's console: the test takes the refusals, opening a socat pty.
    <Fact>
    Public Sub SerialSettingsRefuseAnEmptyPortAndReportAFailedOpen()
        ' socat links two raw ptys under /tmp; the test only needs the first path to exist so it
        ' can be typed into ComboBox8.
        Using socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=/tmp/ttyNVtool0 pty,raw,echo=0,link=/tmp/ttyNVtool1") With {.UseShellExecute = False})
            ' Waits up to 60 s for socat to create the link before the tool is opened.
            SpinWait.SpinUntil(Function() File.Exists("/tmp/ttyNVtool0"), 60000)
            Dim main = Session.Login()
            Dim tool = OpenTool(main)
            Dim seen As New List(Of String), started = False
            ' The clicks run after the answer returns, so the answer timer can close the message boxes they raise.
            Ui.Run(Sub() Ui.Click(tool, "TStMSerialPortSetting"),
                   Function(f)
                       ' The handler can be called again for the message boxes the clicks raise,
                       ' so only the first call queues the clicks.
                       If started Then Return DialogResult.None
                       started = True
                       f.BeginInvoke(Sub()
                                         ' This first click runs with ComboBox8 still empty and
                                         ' must raise 请先选择有效的串口!.
                                         Ui.Click(f, "Button19")
                                         Ui.Member(f, "ComboBox8").Text = "/tmp/ttyNVtool0"
                                         Ui.Click(f, "Button19")
                                         ' The three values are concatenated, so "False打开串口True"
                                         ' means the port is still closed, the button still reads
                                         ' 打开串口 and the port box is still enabled.
                                         seen.Add(Ui.Member(tool, "SerialPort").IsOpen & Ui.Member(f, "Button19").Text & Ui.Member(f, "ComboBox8").Enabled)
                                         f.DialogResult = DialogResult.Cancel
                                     End Sub)
                       Return DialogResult.None
                   End Function)
            Dim messages = Ui.Messages.ToList()
            Session.Close(main)
            socat.Kill()
            ' Removes both pty links that socat left behind.
            File.Delete("/tmp/ttyNVtool0") : File.Delete("/tmp/ttyNVtool1")
            Assert.Equal({"请先选择有效的串口!", "串口打开失败，原因:Inappropriate ioctl for device"}, messages)
            Assert.Equal({"False打开串口True"}, seen)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgram()
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        Dim texts As New List(Of String)
        Ui.Run(Sub() Ui.Click(tool, "ToolStripMenuItem3"),
               Function(f)
                   texts.AddRange({f.Text, Ui.Member(f, "LblInfo").Text})
                   ' Returning OK is what closes the About box.
                   Return DialogResult.OK
               End Function)
        Session.Close(main)
        Assert.Equal("关于", texts(0))
        Assert.StartsWith("NordaVik" & vbCrLf & "v", texts(1))
    End Sub

    <Fact>
    Public Sub ExitClosesTheTool()
        Dim main = Session.Login()
        Dim tool = OpenTool(main)
        Ui.Run(Sub() Ui.Click(tool, "ToolStripMenuItemExit"))
        ' Counted before the session closes; 0 means Exit removed the tool from the tab it was
        ' opened in.
        Dim left = DirectCast(Ui.Member(main, "tab_RCU_Communications"), TabPage).Controls.Count
        Session.Close(main)
        Assert.True(tool.IsDisposed)
        Assert.Equal(0, left)
    End Sub
End Class
