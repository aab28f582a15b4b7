' Manages the task list for the signed-in account and a few toolbar actions on the same form.
' initPojermanager loads the account's rows from tbl_event_lists into FileMysqlRow, one string
' dictionary per row. RefurbishEventITable_tbl draws those rows into EventITable_tbl and records
' the status-2 rows in _EvenDic, which drives the warning icons and Button9's jump-to-next.
' Clicking a row shows its details, including RTF text and colored tag labels. Circulation_btn
' logs a reassignment to tbl_event_process_logs before updating the row, then reloads everything.
' Option Compare Text makes = and Select Case string comparisons in this file case-insensitive,
' but not String.Equals or Contains.
Option Compare Text
Imports System.Text
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "私有 类/枚举"

    ''' <summary>
    ''' Only the first row whose DateTime, reformatted to "yyyy-MM-dd HH:mm:ss", equals dateText is
    ''' logged. Exit For also keeps LogVue from receiving duplicate keys. BeforeStatus is the
    ''' in-memory CurrentStatus, so the log must be written before the status changes. An unparsable
    ''' DateTime makes DateTime.Parse throw.
    ''' </summary>
    Private Sub InsertIntoEvenLog(ByVal FileRow As List(Of Dictionary(Of String, String)), ByVal dateText As String, ByVal AfterStatus As String, ByVal ProcessType As String)
        Dim LogVue As New Dictionary(Of String, String)
        For Each kvp As Dictionary(Of String, String) In FileRow
            Dim Tdate As String = DateTime.Parse(kvp.Item("DateTime")).ToString("yyyy-MM-dd HH:mm:ss")
            If Tdate.Equals(dateText) = True Then
                LogVue.Add("EventID", kvp.Item("ID"))
                LogVue.Add("BeforeStatus", kvp.Item("CurrentStatus"))
                LogVue.Add("AfterStatus", AfterStatus)
                LogVue.Add("ProcessType", ProcessType)
                LogVue.Add("DateTime", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                LogVue.Add("Handle", Account)
                InsertIntoSqlTable("tbl_event_process_logs", LogVue)
                Exit For
            End If
        Next
    End Sub


#End Region
#Region "公用属性"

#End Region

    ''' <summary>
    ''' Builds the INSERT from the column/value dictionary through CmdHelper. A Nothing result is
    ''' treated as failure: a message is shown and False is returned. The Return inside Using still
    ''' disposes the executor.
    ''' </summary>
    Public Function InsertIntoSqlTable(tablename As String, sqlval As Dictionary(Of String, String)) As Boolean
        Dim tb2 As DataTable
        Using db As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString2)
            db.Open()
            tb2 = db.ExecuteDataTable(db.CmdHelper.Insert(tablename, sqlval), True)
            db.Close()
            If IsNothing(tb2) = True Then
                MsgBox(String.Format("发布事务失败，请查看数据表：{0}，或联系开发者。", tablename))
                Return False
            End If
            Return True
        End Using
    End Function

    Private Sub TabControl1_Selected(sender As Object, e As TabControlEventArgs) Handles TabControl1.Selected
        ' Tab index 4 reloads the department list on every visit to that tab.
        If (TabControl1.SelectedIndex = 4) Then
            Setdepartment_cbo()
        End If
        ' The RCU configuration form is created only once, on the first visit, after the login
        ' data has been passed on.
        If TabControl1.SelectedTab Is tab_RCU_Communications AndAlso CSeriesConfigobj Is Nothing Then
            SetLoginData(Account, AccountAuth)
            CSeriesConfigobj = New FrmCSeriesConfig(_pelretiaSync)
            CSeriesConfigobj.ShowForm(tab_RCU_Communications)
        End If
    End Sub
    Public Sub Userconfiginit()
        PUserName_lab.Text = Account
        PUserHolte_lab.Text = lab_HotelGroup_And_Hotel.Text
        PUserVar_lab.Text = "软件版本：" & Application.ProductVersion
    End Sub
    ''' <summary>
    ''' Order matters: rows are loaded first, the grid headers are set up next, and only then are
    ''' the rows drawn.
    ''' </summary>
    Public Sub PojerFrominit()
        initPojermanager()
        InitEventITable_tbl()
        RefurbishEventITable_tbl(FileMysqlRow)
    End Sub
    Private Sub ManageUser_cbo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ManageUser_cbo.SelectedIndexChanged
        ' Stores the chosen member's UserID, looked up by display name in ManageUser, which
        ' SetManageUser_cbo fills.
        ManageUser_cbo.Tag = ManageUser.Item(ManageUser_cbo.Text)
    End Sub
    Public Sub initPojermanager()
        Dim Querysql As String = "tbl_event_lists"
        ' Only tasks whose handler is the current account are loaded. Backslashes and single
        ' quotes are escaped because the account is placed inside the SQL literal.
        Dim weherstr As String = String.Format("`Process_Handler`='{0}'", (Account & "").Replace("\", "\\").Replace("'", "''"))
        ' Cleared before the query, so if the query fails the list stays empty instead of keeping
        ' stale rows.
        FileMysqlRow.Clear()

        Dim tb2 As DataTable
        Try
            Using db As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString2)
                db.Open()
                tb2 = db.ExecuteDataTable(db.CmdHelper.SearchAll(Querysql, weherstr), True)
                db.Close()
            End Using
            ' A Nothing table throws here and ends in the Catch below, which shows a message and
            ' leaves FileMysqlRow empty.
            For Each Row As DataRow In tb2.Rows
                Dim dic As New Dictionary(Of String, String)
                For a As Integer = 0 To tb2.Columns.Count - 1
                    ' NULL columns become "" so later dictionary reads and string comparisons
                    ' never see DBNull.
                    If IsDBNull(Row.Item(a)) = True Then
                        dic.Add(tb2.Columns(a).ColumnName, "")
                    Else
                        dic.Add(tb2.Columns.Item(a).ColumnName, Row.Item(a))
                    End If
                Next
                FileMysqlRow.Add(dic)
            Next
        Catch ex As Exception
            MsgBox("获取数据表数据错误：" & "tbl_event_lists")
        End Try
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Also triggered by Circulation_btn_Click after a reassignment, so it is the single
        ' reload-and-redraw path.
        initPojermanager()
        RefurbishEventITable_tbl(FileMysqlRow)
    End Sub
    Private Sub InitEventITable_tbl()

        EventITable_tbl.DisplayRowNumber = False
        ' One column per header text in _colsMatching. Row 0 is the header, so data rows start at
        ' index 1.
        EventITable_tbl.Cols = _colsMatching.Length
        EventITable_tbl.Rows = 1
        EventITable_tbl.Locked = True
        For a As Integer = 0 To EventITable_tbl.Cols - 1
            With EventITable_tbl.Cell(0, a)
                .Text = _colsMatching(a)
                .BackColor = Color.LightGray
                .ForeColor = Color.Blue
                .Font = New Font("Arial", 8, FontStyle.Bold)
            End With

            With EventITable_tbl.Column(a)
                ' Column 0 (ID) is 50 wide, column 3 (description) is 200, and every other column
                ' is 80.
                If (a = 0) Then
                    .Alignment = FlexCell.AlignmentEnum.CenterCenter
                    .Width = 50
                ElseIf (a = 3) Then
                    .Alignment = FlexCell.AlignmentEnum.CenterCenter
                    .Width = 200
                Else
                    .Alignment = FlexCell.AlignmentEnum.CenterCenter
                    .Width = 80
                End If
            End With

        Next
        EventITable_tbl.SelectionMode = FlexCell.SelectionModeEnum.ByRow
    End Sub
    Private Sub ClearEventITable_tbl()
        Dim oldrowcou = EventITable_tbl.Rows
        ' Always deletes row 1 because the remaining rows shift up after each delete. With 4 rows
        ' this runs 3 times and leaves only the header.
        For a As Integer = 1 To oldrowcou - 1
            EventITable_tbl.Row(1).Delete()
        Next

    End Sub
    Private Sub RefurbishEventITable_tbl(ByVal FileRow As List(Of Dictionary(Of String, String)))
        ClearEventITable_tbl()
        _EvenDic.Clear()
        ' A null list returns before the icon update, so the warning icons keep their previous
        ' state.
        If IsNothing(FileRow) = True Then Exit Sub
        For a As Integer = 0 To FileRow.Count - 1
            ' Each new row is appended, so Rows - 1 is its index in the lines below.
            EventITable_tbl.AddItem("", True)
            Dim dic As Dictionary(Of String, String) = FileRow.Item(a)

            EventITable_tbl.Cell(EventITable_tbl.Rows - 1, 0).Text = dic.Item("ID")
            EventITable_tbl.Cell(EventITable_tbl.Rows - 1, 1).Text = dic.Item("DateTime")
            EventITable_tbl.Cell(EventITable_tbl.Rows - 1, 2).Text = dic.Item("Process_TargetDateTime")
            EventITable_tbl.Cell(EventITable_tbl.Rows - 1, 3).Text = dic.Item("EventDesc")

            ' The status text is compared numerically, so "2" matches Case 2. Statuses outside 1
            ' to 5 keep the default color.
            Select Case dic.Item("CurrentStatus")
                Case 1
                    EventITable_tbl.Cell(EventITable_tbl.Rows - 1, 3).ForeColor = Color.YellowGreen
                Case 2
                    '字体设置
                    EventITable_tbl.Cell(EventITable_tbl.Rows - 1, 3).ForeColor = Color.OrangeRed
                    ' Status-2 rows are recorded in top-to-bottom order for Button9 to step
                    ' through.
                    _EvenDic.Add(EventITable_tbl.Rows - 1)
                Case 3
                    EventITable_tbl.Cell(EventITable_tbl.Rows - 1, 3).ForeColor = Color.Green
                Case 4
                    EventITable_tbl.Cell(EventITable_tbl.Rows - 1, 3).ForeColor = Color.Blue
                Case 5
                    EventITable_tbl.Cell(EventITable_tbl.Rows - 1, 3).ForeColor = Color.Green
            End Select
        Next

        ' The button and both tabs show Warning.ico exactly when at least one status-2 row exists.
        If (_EvenDic.Count < 1) Then
            Button9.ImageKey = ""
            TabPage8.ImageKey = ""
            tab_Pojermanag.ImageKey = ""
        Else
            tab_Pojermanag.ImageKey = "Warning.ico"
            Button9.ImageKey = "Warning.ico"
            TabPage8.ImageKey = "Warning.ico"
        End If
    End Sub
    ''' <summary>
    ''' Each click selects the next recorded status-2 description cell and removes it from _EvenDic.
    ''' With _EvenDic = {2, 5}, the clicks select row 2, then row 5, and the third click clears the
    ''' icons.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        If (_EvenDic.Count < 1) Then
            Button9.ImageKey = ""
            TabPage8.ImageKey = ""
            tab_Pojermanag.ImageKey = ""
            Exit Sub
        End If
        Dim n As Integer = _EvenDic.Item(0)
        _EvenDic.RemoveAt(0)
        EventITable_tbl.Range(n, 3, n, 3).SelectCells()
    End Sub
    Private Sub EventITable_tbl_Click(Sender As Object, e As EventArgs) Handles EventITable_tbl.Click

        ' Row 0 is the header and is ignored. The row's ID text in column 0 is matched against the
        ' loaded rows. The loop does not stop at the first match, so with duplicate IDs the last
        ' match is the one displayed.
        If (EventITable_tbl.ActiveCell.Row > 0) Then
            For Each kvp As Dictionary(Of String, String) In FileMysqlRow
                Dim str As String = EventITable_tbl.Cell(EventITable_tbl.ActiveCell.Row, 0).Text
                If kvp.Item("ID").Equals(str) = True Then
                    SetPojermanag_tab(kvp)
                Else
                End If
            Next
        End If
    End Sub
    Private Sub SetPojermanag_tab(ByVal dic As Dictionary(Of String, String))

        ProjectTitle_lab.Text = String.Format("标题：{0}", dic.Item("EventDesc"))
        handler_lab.Text = dic.Item("Process_Handler")
        ' _PojerStart is indexed from zero, so status 1 reads element 0.
        PojerStart_lab.Text = _PojerStart(CInt(dic.Item("CurrentStatus")) - 1)
        StartTime_lab.Text = DateTime.Parse(dic.Item("DateTime")).ToString("yyyy年MM月dd日 HH时mm分ss秒")
        StopTime_lab.Text = DateTime.Parse(dic.Item("Process_TargetDateTime")).ToString("yyyy年MM月dd日")
        UserControl11.ProjectDescription_rictxt.Clear()
        SetSqlTextColorToTabel(dic.Item("TitleLabel"))

        ' RtfText holds decimal byte values separated by "|" with a trailing separator. That is
        ' why the loop stops at Length - 2. For "65|66|" the split gives three parts: the first
        ' two fill bytes 0 and 1, and byte 2 stays zero. The bytes are decoded with the system
        ' default encoding.
        Dim Bittextbyte As String() = dic.Item("RtfText").Split("|")
        Dim bittext As Byte() = New Byte(Bittextbyte.Length - 1) {}
        ' An empty RtfText leaves the description box as cleared above.
        If String.IsNullOrEmpty(dic.Item("RtfText")) = False Then
            For a As Integer = 0 To Bittextbyte.Length - 2
                bittext(a) = Convert.ToByte(Bittextbyte(a))
            Next
            UserControl11.ProjectDescription_rictxt.Rtf = Encoding.Default.GetString(bittext)
        End If
    End Sub

    Private Sub SetSqlTextColorToTabel(ByVal sqlstr As String)
        ClearricLabelGrb_li()
        If String.IsNullOrEmpty(sqlstr) = True Then Exit Sub
        ' TitleLabel is a comma-separated list of "name_R_G_B" entries with a trailing comma. For
        ' example, "VIP_255_0_0,Late_0_128_0," creates two labels.
        Dim sqlliststr As String() = sqlstr.Split(",")
        For a As Integer = 0 To sqlliststr.Length - 2
            Dim Matchingstrarray As String() = sqlliststr(a).Split("_")
            ' A malformed entry ends the whole method, so later entries are skipped and SortLab is
            ' not run.
            If (Matchingstrarray.Length < 4) Then Exit Sub
            Try
                ' A non-numeric or out-of-range component throws, and only that entry is skipped.
                ' A name that contains "_" shifts the parts and fails the same way.
                Dim txtcolor As Color = Color.FromArgb(CInt(Matchingstrarray(1)), CInt(Matchingstrarray(2)), CInt(Matchingstrarray(3)))
                CreatorSqlLabel(Matchingstrarray(0), txtcolor)

            Catch ex As Exception

            End Try
        Next

        SortLab()
    End Sub
    Private Sub ClearricLabelGrb_li()
        ' ricLabelGrb_li holds the tag labels followed by two trailing controls. With N labels
        ' this clicks N + 1 times. Each click removes the last label and re-lays out, and the
        ' guard in dellabel_btn_Click makes the extra click do nothing.
        For a As Integer = 0 To ricLabelGrb_li.Count - 2
            dellabel_btn.PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' Formats each byte as two hex digits with a leading space. For example, {10, 255} gives " 0A
    ''' FF".
    ''' </summary>
    Public Function ByteToString(ByVal databuff As Byte()) As Object
        Dim returnvue As String = String.Empty
        For a As Integer = 0 To databuff.Length - 1
            returnvue = returnvue & String.Format(" {0}", Hex(databuff(a)).PadLeft(2, "0"))
        Next
        Return returnvue
    End Function
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If IsNothing(EventITable_tbl) = True Then Exit Sub
        Dim rule As String = mapping_txt.Text
        ' Reorders without filtering: rows whose ProjectTitle occurs in the mapping text come
        ' first, and the sort is stable. Contains is case-sensitive, and an empty title always
        ' counts as contained. FileMysqlRow itself keeps its order.
        Dim exp = (From name As Dictionary(Of String, String) In FileMysqlRow Order By rule.Contains(name.Item("ProjectTitle")) Descending Select name)
        Dim newfilrow As New List(Of Dictionary(Of String, String))
        newfilrow.AddRange(exp.ToArray)
        RefurbishEventITable_tbl(newfilrow)
    End Sub

#Region "派工单 处理人 部门 获取"
    Public Sub Setdepartment_cbo()

        Dim sqlstr As String = "SELECT * FROM `tbl_engineerning_department`"
        Dim FileRow As List(Of Dictionary(Of String, String)) = GetSqlTableRowlist(sqlstr)
        ' On a failed or empty query the current items are kept.
        If IsNothing(FileRow) = True OrElse FileRow.Count < 1 Then Exit Sub
        department_cbo.Items.Clear()
        department.Clear()
        For Each dic As Dictionary(Of String, String) In FileRow
            ' Empty names are skipped. For duplicate names only the first row's id is kept, so the
            ' combo box and the dictionary stay in step.
            If String.IsNullOrEmpty(dic.Item("DepartmentName")) = True Then
            ElseIf department.ContainsKey(dic.Item("DepartmentName")) = True Then
                Continue For
            Else
                department_cbo.Items.Add(dic.Item("DepartmentName"))
                department.Add(dic.Item("DepartmentName"), dic.Item("id"))
            End If
        Next
    End Sub
    Private Sub department_cbo_SelectedValueChanged(sender As Object, e As EventArgs) Handles department_cbo.SelectedValueChanged
        ' Stores the department id in Tag, then reloads members. The member query has no
        ' department filter, so the full member list is loaded for every department.
        department_cbo.Tag = department.Item(department_cbo.Text)
        SetManageUser_cbo()
    End Sub

    Public Sub SetManageUser_cbo()
        Dim sqlstr As String = "SELECT  * FROM  `tbl_engineerning_teammembers`"
        Dim FileRow As List(Of Dictionary(Of String, String)) = GetSqlTableRowlist(sqlstr)
        If IsNothing(FileRow) = True OrElse FileRow.Count < 1 Then Exit Sub
        ManageUser_cbo.Items.Clear()
        ManageUser.Clear()
        For Each dic As Dictionary(Of String, String) In FileRow
            ' Same de-duplication as the departments: empty names are skipped and the first UserID
            ' wins.
            If String.IsNullOrEmpty(dic.Item("UserName")) = True Then
            ElseIf ManageUser.ContainsKey(dic.Item("UserName")) = True Then
                Continue For
            Else
                ManageUser_cbo.Items.Add(dic.Item("UserName"))
                ManageUser.Add(dic.Item("UserName"), dic.Item("UserID"))
            End If
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Returns Nothing on any failure, including a Nothing table or duplicate column names, but an
    ''' empty list when there are no rows. Callers check for both. ToString turns DBNull into "".
    ''' </summary>
    Public Function GetSqlTableRowlist(ByVal sqlstr As String) As List(Of Dictionary(Of String, String))
        Dim FileRow As New List(Of Dictionary(Of String, String))
        Try
            Dim tb2 As DataTable
            Using db As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString2)
                db.Open()
                tb2 = db.ExecuteDataTable(sqlstr, True)
                db.Close()
            End Using
            For Each Row As DataRow In tb2.Rows
                Dim dic As New Dictionary(Of String, String)
                For a As Integer = 0 To tb2.Columns.Count - 1
                    dic.Add(tb2.Columns(a).ColumnName, Row.Item(a).ToString)
                Next
                FileRow.Add(dic)
            Next
        Catch ex As Exception
            MsgBox(String.Format("读取数据失败：{0}", ex.Message))
            Return Nothing
        End Try
        Return FileRow
    End Function
    Private Sub Circulation_btn_Click(sender As Object, e As EventArgs) Handles Circulation_btn.Click
        If (ComboBox1.Text.Length) < 1 Then MsgBox("任务类别为空！") : Exit Sub
        If (department_cbo.Text.Length < 1) Then MsgBox("部门为空！") : Exit Sub
        If (ManageUser_cbo.Text.Length < 1) Then MsgBox("处理人为空！") : Exit Sub
        ' The task is found by the ID in the active row's first cell. Under Option Compare Text
        ' this match is case-insensitive.
        Dim task = FileMysqlRow.Find(Function(d) d.Item("ID") = EventITable_tbl.Cell(EventITable_tbl.ActiveCell.Row, 0).Text)
        If task Is Nothing Then Exit Sub
        ' The log row is written first, while the task still holds its old CurrentStatus. The new
        ' status from ComboBox1.Tag is used as both AfterStatus and ProcessType.
        InsertIntoEvenLog({task}.ToList(), DateTime.Parse(task.Item("DateTime")).ToString("yyyy-MM-dd HH:mm:ss"), ComboBox1.Tag, ComboBox1.Tag)
        Using db As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString2)
            db.Open()
            db.CmdHelper.Params.Add("@s", ComboBox1.Tag)
            ' The department and handler are stored as display names, not as the ids kept in the
            ' combo boxes' Tag.
            db.CmdHelper.Params.Add("@d", department_cbo.Text)
            db.CmdHelper.Params.Add("@h", ManageUser_cbo.Text)
            db.CmdHelper.Params.Add("@id", task.Item("ID"))
            db.ExecuteDataTable("UPDATE `tbl_event_lists` SET `CurrentStatus`=@s,`Process_Department`=@d,`Process_Handler`=@h WHERE `ID`=@id", True)
        End Using
        ' The reload filters by the current account, so a task handed to another handler
        ' disappears from this list.
        Button10.PerformClick()
    End Sub
    Private Sub ComboBox1_SelectedValueChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedValueChanged
        If (ComboBox1.Tag = ComboBox1.SelectedIndex + 1) = 6 Then
            ComboBox1.Tag = 4
        End If
        ' This last line sets the Tag: SelectedIndex + 1. Choosing index 2 therefore writes status
        ' 3 as CurrentStatus in Circulation_btn_Click.
        ComboBox1.Tag = ComboBox1.SelectedIndex + 1
    End Sub
#Region "添加人物"
    Private Sub CreatorSqlLabel(ByVal txt As String, ByVal txtcolor As Color)
        Dim newlab As New Label
        newlab.Text = txt
        newlab.ForeColor = txtcolor
        newlab.BackColor = Color.LightGray
        newlab.AutoSize = True
        ' Inserts before the two trailing controls, so they always stay last. This needs at least
        ' two items in the list.
        ricLabelGrb_li.Insert(ricLabelGrb_li.Count - 2, newlab)
    End Sub
    Private Sub Addlabel_btn_Click(sender As Object, e As EventArgs) Handles Addlabel_btn.Click
        Dim txt As String = InputBox("请输入标签", "添加标签")
        ' InputBox returns an empty string on Cancel, which ends the method here.
        If txt.Length < 1 Then Exit Sub
        CreatorSqlLabel(txt, Color.Black)
        SortLab()
    End Sub

    ''' <summary>
    ''' Flows the tag labels left to right with a 2-pixel gap and wraps to a new row when a label
    ''' would pass the group's width. Each new row is Addlabel_btn.Height + 2 lower. For example,
    ''' with width 200 and labels 60, 60 and 90 wide, the third label would start at x = 126 and
    ''' reach 216, so it wraps to x = 2.
    ''' </summary>
    Private Sub SortLab()
        Dim StartX As Integer = 2
        Dim StartY As Integer = 2
        For a As Integer = 0 To ricLabelGrb_li.Count - 1
            Dim ctrlobj As Control = ricLabelGrb_li.Item(a)
            If (a < ricLabelGrb_li.Count - 2) Then
                ricLabel_Grb.Controls.Add(ctrlobj)

                If (ctrlobj.Width + StartX) > ricLabel_Grb.Width Then
                    StartY = StartY + 2 + Addlabel_btn.Height
                    StartX = 2
                Else
                End If
                ctrlobj.Location = New Point(StartX, StartY)
                StartX = StartX + 2 + ctrlobj.Width
            Else
                Dim cntlobj2 As Control = ricLabelGrb_li.Item(a + 1)
                ricLabel_Grb.Controls.Add(ctrlobj)
                ricLabel_Grb.Controls.Add(cntlobj2)

                If (170 + StartX) > ricLabel_Grb.Width Then
                    StartY = StartY + 2 + Addlabel_btn.Height
                    StartX = 2
                    ctrlobj.Location = New Point(StartX, StartY)
                    StartX = StartX + 2 + ctrlobj.Width
                    cntlobj2.Location = New Point(StartX, StartY)
                Else
                    ctrlobj.Location = New Point(StartX, StartY)
                    StartX = StartX + 2 + ctrlobj.Width
                    cntlobj2.Location = New Point(StartX, StartY)
                End If
                Exit For
            End If
        Next
    End Sub
#End Region


    Private Sub dellabel_btn_Click(sender As Object, e As EventArgs) Handles dellabel_btn.Click
        ' Below 3 items only the two trailing controls remain. Otherwise the last tag label, at
        ' Count - 3, is removed from both the group and the list.
        If (ricLabelGrb_li.Count < 3) Then Exit Sub
        ricLabel_Grb.Controls.Remove(ricLabelGrb_li.Item(ricLabelGrb_li.Count - 3))
        ricLabelGrb_li.RemoveAt(ricLabelGrb_li.Count - 3)
        SortLab()
    End Sub

    ''' <summary>
    ''' Shared by three menu items: the clicked item's text goes into the textbox that
    ''' ToolStripButton1 reads.
    ''' </summary>
    Private Sub ToolStripMenuItem7_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem7.Click, ToolStripMenuItem8.Click, ToolStripMenuItem9.Click
        Dim toolitem As System.Windows.Forms.ToolStripMenuItem = CType(sender, System.Windows.Forms.ToolStripMenuItem)
        ToolStripTextBox1.Text = toolitem.Text
    End Sub
    Private Sub ToolStripButton1_Click_2(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        '测试锁定代码#20-05-29
        _grdModel.SetLockingState(ToolStripTextBox1.Text.Trim())
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ' Runs UpdateConfigInfo before reading _ConfigInfo, so the message shows the values it
        ' leaves there.
        UpdateConfigInfo(Now, False)
        Dim msgtxt As String
        msgtxt = "Account = " & _grdModel._ConfigInfo.Author &
                 vbCrLf & "CfgFileVersion = " & _grdModel._ConfigInfo.CfgFileVersion &
                 vbCrLf & "ConfigToolVersion = " & _grdModel._ConfigInfo.ConfigToolVersion &
                 vbCrLf & "HotelName = " & _grdModel._ConfigInfo.HotelName &
                 vbCrLf & "RoomTypeName = " & _grdModel._ConfigInfo.RoomTypeName &
                 vbCrLf & "RCU_ModelName = " & _grdModel._RcuModelName & vbCrLf
        MsgBox(msgtxt)
    End Sub
    Private Sub CB_roomName_DropDown(sender As Object, e As EventArgs) Handles CB_roomName.DropDown
        ' The list is rebuilt on every drop-down, so it follows the current room type. It queries
        ' DbConnString, not DbConnString2.
        CB_roomName.Items.Clear()

        Dim querystr As String = String.Format("SELECT ROOM_OLD_ID, ROOM_NUMBER FROM tbl_room_basic_info WHERE REMARK ='{0}' and ROOM_TYPE_OLD_ID='{1}' ",
                                               (_project.HotelCode & "").Replace("\", "\\").Replace("'", "''"),
                                               (_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID & "").Replace("\", "\\").Replace("'", "''"))
        Using myTool As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
            myTool.Open()
            Dim roominfo As DataTable = myTool.ExecuteDataTable(querystr, True)
            If (IsNothing(roominfo) = True) Then Exit Sub
            For a As Integer = 0 To roominfo.Rows.Count - 1
                ' Items read "ROOM_OLD_ID:ROOM_NUMBER". Toopbt_Devlist_Click takes the part before
                ' ":" as the room id.
                CB_roomName.Items.Add(String.Format("{0}:{1}", roominfo.Rows(a).Item(0), roominfo.Rows(a).Item(1)))
            Next
            myTool.Close()
        End Using
    End Sub
    Private Sub Toopbt_Devlist_Click(sender As Object, e As EventArgs) Handles Toopbt_Devlist.Click
        Dim FileRow As New List(Of Dictionary(Of String, String))
        Dim bOk As Boolean
        Dim ErrWarnXX As Integer = 0, ErrWarnYY As Integer = 0
        If (_grdModel Is Nothing) Then
            MsgBox("未选择模型")
            Exit Sub
        End If
        bOk = _grdModel.StartGobleRuleCheck(ErrWarnXX, ErrWarnYY)
        ' Only ErrWarnXX blocks the export. ErrWarnYY and bOk are not checked here.
        If (ErrWarnXX > 0) Then
            MsgBox("规则检测不通过，请逐项处理后重新编译！", MsgBoxStyle.Information, "编译失败..")
            Exit Sub
        End If
        '导出devlist结点
        _grdModel._compiler.GetXMLdevList(FileRow)
        ' An empty room selection yields a single empty part, so str(0) is "" and is passed as the
        ' room id.
        Dim str() As String = CB_roomName.Text.Split(":")
        tbl_room_ble_devlistInsert(_project.HotelCode,
                               _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID,
                               str(0),
                               "tbl_room_ble_devlist",
                               FileRow)
    End Sub


End Class
