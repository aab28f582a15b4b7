''' <summary>
''' Test helper: base of the C-series tool tests. Puts back the user settings the tool writes (hotel,
''' user) after each test, starts RcuHost stand-ins with state files in a folder of its own, and opens
''' the tool in FrmMain's tab.
''' </summary>
Public MustInherit Class ToolTests
    Implements IDisposable

    Protected Shared ReadOnly Settings As Object = Ui.Member(GetType(FrmMain).Assembly.GetType("NordaVik.My.MySettings"), "Default")
    Protected ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "tooltests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>The lines each started host printed, by its address.</summary>
    Protected ReadOnly HostOutput As New Dictionary(Of String, List(Of String))
    Private ReadOnly _hosts As New List(Of Process)
    Private ReadOnly _saved As New Dictionary(Of String, Object)

    Protected Sub New()
        Directory.CreateDirectory(Dir)
        For Each p In Settings.Properties
            _saved(p.Name) = Settings(p.Name)
        Next
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        For Each p In _hosts
            If Not p.HasExited Then p.Kill()
            p.WaitForExit()
        Next
        Directory.Delete(Dir, True)
        For Each kv In _saved
            Settings(kv.Key) = kv.Value
        Next
        Settings.Save()
    End Sub

    Private Shared ReadOnly RcuHostExe As New Lazy(Of String)(
        Function()
            Dim d = AppDomain.CurrentDomain.BaseDirectory
            Do Until Directory.Exists(Path.Combine(d, "stubs", "RcuHost"))
                d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
            Loop
            Dim proj = Path.Combine(d, "stubs", "RcuHost")
            Process.Start(New ProcessStartInfo("dotnet", $"build ""{proj}"" -nologo -v q") With {.UseShellExecute = False}).WaitForExit()
            Return Path.Combine(proj, "bin", "Debug", "net48", "RcuHost.exe")
        End Function)

    ' Starts an RcuHost stand-in on ip whose state file starts with the seed lines; returns the state file.
    Protected Function StartHost(ip As String, ParamArray seed As String()) As String
        Dim st = Path.Combine(Dir, ip & ".txt")
        IO.File.WriteAllLines(st, seed)
        Dim p = Process.Start(New ProcessStartInfo("mono", $"""{RcuHostExe.Value}"" --ip {ip} --port 3341 --tftp-port 69 --state ""{st}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        _hosts.Add(p)
        Dim lines As New List(Of String), up As New ManualResetEventSlim()
        HostOutput(ip) = lines
        AddHandler p.OutputDataReceived, Sub(s, e)
                                             SyncLock lines
                                                 lines.Add(e.Data)
                                             End SyncLock
                                             up.Set()
                                         End Sub
        p.BeginOutputReadLine()
        up.Wait(60000)
        Return st
    End Function

    ' Selects the tab "RCU 通讯" of the main window and returns the tool FrmMain embeds there.
    Protected Shared Function OpenTool(main As FrmMain) As FrmCSeriesConfig
        Ui.Run(Sub() DirectCast(Ui.Member(main, "TabControl1"), TabControl).SelectedTab = DirectCast(Ui.Member(main, "tab_RCU_Communications"), TabPage))
        Return DirectCast(main.CSeriesConfigobj, FrmCSeriesConfig)
    End Function

    ' Brings the tab pages holding the control to the front, as a user does before using it.
    Protected Shared Sub ShowPage(ctl As Control)
        Do While ctl IsNot Nothing
            If TypeOf ctl Is TabPage AndAlso TypeOf ctl.Parent Is TabControl Then DirectCast(ctl.Parent, TabControl).SelectedTab = DirectCast(ctl, TabPage)
            ctl = ctl.Parent
        Loop
    End Sub

    ' On the UI thread: lets the program run (replies, dialogs, message boxes) until cond holds or 60 s pass.
    Protected Shared Sub WaitUi(cond As Func(Of Boolean))
        Dim until = Now.AddSeconds(60)
        Do Until cond() OrElse Now > until
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ' In FrmHotelList: releases a held hotel, clicks the group's tree node, clicks the hotel's row and "选中".
    Protected Shared Sub SelectHotel(f As Form, group As String, hotel As String)
        If Ui.Member(f, "Button5").Text = "释放" Then Ui.Click(f, "Button5")
        Dim tv = DirectCast(Ui.Member(f, "TreeView1"), TreeView)
        Dim node = tv.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text.StartsWith(group & "-("))
        GetType(TreeView).GetMethod("OnNodeMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tv, {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0)})
        Dim g = DirectCast(Ui.Member(f, "Grid5"), FlexCell.Grid)
        Ui.ClickCell(g, Enumerable.Range(1, g.Rows - 1).First(Function(r) g.Cell(r, 2).Text = hotel), 2)
        Ui.Click(f, "Button5")
    End Sub

    ' The tool's "切换酒店": picks the hotel in FrmHotelList, then closes it.
    Protected Shared Sub PickHotel(tool As FrmCSeriesConfig, group As String, hotel As String)
        Ui.Run(Sub() Ui.Click(tool, "TSMSwitchHotel"),
               Function(f)
                   SelectHotel(f, group, hotel)
                   Ui.Click(f, "Button1")
                   Return DialogResult.None
               End Function)
    End Sub
End Class
