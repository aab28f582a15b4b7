''' <summary>
''' Test helper: the steps every main-window job starts with, done through the program's own
''' forms: sign in through FrmLogin, then pick a hotel through "打开项目".
''' </summary>
Public Module Session
    Public Function Login(Optional user As String = "admin", Optional pwd As String = "admin123") As FrmMain
        Dim main As FrmMain = Nothing
        Ui.Run(Sub()
                   Dim before = Application.OpenForms.OfType(Of FrmMain).ToList()
                   Dim f As New FrmLogin()
                   f.Show()
                   DirectCast(Ui.Member(f, "TxtUserName"), TextBox).Text = user
                   DirectCast(Ui.Member(f, "TxtPwd"), TextBox).Text = pwd
                   Ui.Click(f, "BtnLogin")
                   main = Application.OpenForms.OfType(Of FrmMain).Except(before).FirstOrDefault()
                   f.Dispose()
                   ' A window's model-sync loop runs on a pool thread until the process ends; the tests open
                   ' many windows in one process, so each loop ends with its window. Mono adds a pool thread
                   ' only every half second, so loops left running would hold up the FTP and socket callbacks.
                   If main IsNot Nothing Then AddHandler main.FormClosed, Sub(o, e) DirectCast(Ui.Member(o, "_pelretiaSync"), pelretiaFtpServer).IsRuning = False
               End Sub)
        Return main
    End Function

    Public Sub PickHotel(main As FrmMain, group As String, hotel As String)
        Ui.Run(Sub() Ui.Click(main, "TsBtnChangeProject"),
               Function(f)
                   If Not TypeOf f Is FrmChangeHotel Then Return DialogResult.Cancel
                   Dim tv = DirectCast(Ui.Member(f, "tv_GroupList"), TreeView)
                   tv.SelectedNode = tv.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = group)
                   Dim g = DirectCast(Ui.Member(f, "grd_HolteList"), FlexCell.Grid)
                   Dim row = Enumerable.Range(1, g.Rows - 1).First(Function(r) g.Cell(r, 3).Text = hotel)
                   Ui.ClickCell(g, row, 3)
                   Ui.Click(f, "OK_Button")
                   Return DialogResult.None
               End Function)
    End Sub

    Public Sub Close(main As FrmMain)
        Ui.Run(Sub() main.Close(), messageResult:=DialogResult.No)
    End Sub
End Module
