''' <summary>
''' Drives the main window's task tab end to end, through the program's own controls, against the
''' database named in Conn. Each test signs in with Session, opens the tab with OpenTasks and clicks
''' controls inside Ui.Run. It reads grids, labels and combo boxes back through Ui.Member and checks
''' stored rows with Query. Any row a test writes is deleted or reset in a Finally block before the
''' main window is closed. That keeps the seeded tasks 1 and 2 in the state the other tests expect,
''' and it keeps the assertions, which run after Finally, from leaving rows behind.
''' </summary>
Public Class TaskListTests
    ''' <summary>
    ''' The program reads the same database: a row inserted here appears in its grid after a
    ''' refresh, and every cleanup runs through this string.
    ''' </summary>
    Private Const Conn As String = "Server=127.0.0.1;Port=3306;Database=engineering_db;Uid=nordavik;Pwd=nordavik;charset=utf8;"

    ''' <summary>Signs in as admin and opens the "项目管理" tab as a user does.</summary>
    Private Shared Function OpenTasks() As FrmMain
        Dim main = Session.Login()
        ' The tab is switched inside Ui.Run, so any handler of the tab change runs on the UI
        ' thread before the tests read the grid.
        Ui.Run(Sub() DirectCast(Ui.Member(main, "TabControl1"), TabControl).SelectedTab = DirectCast(Ui.Member(main, "tab_Pojermanag"), TabPage))
        Return main
    End Function

    Private Shared Function Ids(main As FrmMain) As String()
        ' Row 0 of the grid is its header, so data rows run from 1 to Rows - 1. Column 0 holds the
        ' task ID, and a grid with only its header gives an empty array.
        Dim g = DirectCast(Ui.Member(main, "EventITable_tbl"), FlexCell.Grid)
        Return Enumerable.Range(1, g.Rows - 1).Select(Function(r) g.Cell(r, 0).Text).ToArray()
    End Function

    Private Shared Function Labels(main As FrmMain) As String()
        ' Only the Label entries of the tag list count, in list order. The tag assertions depend
        ' on that order, for example {"urgent", "later"}.
        Return DirectCast(Ui.Member(main, "ricLabelGrb_li"), List(Of Control)).OfType(Of Label).Select(Function(l) l.Text).ToArray()
    End Function

    Private Shared Function Pick(owner As Object, combo As String, item As String) As ComboBox
        ' IndexOf gives -1 for an item the box lacks, so the selection is cleared instead of an
        ' error being raised; the refusal test uses "" for this.
        Dim c = DirectCast(Ui.Member(owner, combo), ComboBox)
        c.SelectedIndex = c.Items.IndexOf(item)
        Return c
    End Function

    <Fact>
    Public Sub TaskListRefreshesSearchesJumpsToTheOpenTaskAndShowsItsDetails()
        Dim main = OpenTasks()
        Dim g = DirectCast(Ui.Member(main, "EventITable_tbl"), FlexCell.Grid)
        ' The results are captured here and asserted only after Finally, so a failing check still
        ' deletes task 90 and closes the window.
        Dim found As String() = Nothing, refreshed As String() = Nothing, jumped As Integer, details As String = "", noText As String = Nothing
        Try
            Ui.Run(Sub()
                       DirectCast(Ui.Member(main, "mapping_txt"), TextBox).Text = "Door sensor"
                       ' The search for "Door sensor" matches tasks 2 and 1, in that order, as the
                       ' first assertion shows.
                       Ui.Click(main, "Button5")
                       found = Ids(main)
                       ' The row is inserted straight into the table, not through the program, so
                       ' it can appear only after the Button10 refresh reads the table again.
                       Query(Conn, "INSERT INTO tbl_event_lists (ID, CurrentStatus, DateTime, EventDesc, Process_Handler, Process_TargetDateTime) VALUES (90, 1, '2024-07-01 08:00:00', 'nv-test refresh', 'admin', '2024-07-02 08:00:00')")
                       Ui.Click(main, "Button10")
                       refreshed = Ids(main)
                       Ui.Click(main, "Button9")
                       ' Button9 moves the active cell to the open task; its row, 2, is taken
                       ' before any click can move it.
                       jumped = g.ActiveCell.Row
                       ' A click on column 3 loads the task's details. These are the title,
                       ' handler and state labels, the first line of the description and the tags,
                       ' joined with "|".
                       Ui.ClickCell(g, jumped, 3)
                       details = String.Join("|", {"ProjectTitle_lab", "handler_lab", "PojerStart_lab"}.Select(Function(n) DirectCast(Ui.Member(main, n), Label).Text)) & "|" &
                                 DirectCast(Ui.Member(Ui.Member(main, "UserControl11"), "ProjectDescription_rictxt"), RichTextBox).Lines(0) & "|" & String.Join(",", Labels(main))
                       ' Task 90 has no description.
                       Ui.ClickCell(g, 3, 3)
                       ' After the refresh the order is 1, 2, 90, so row 3 is task 90. An empty
                       ' description here shows that selecting a task replaces the text left by
                       ' the previous one.
                       noText = DirectCast(Ui.Member(main, "ProjectTitle_lab"), Label).Text & "|" & DirectCast(Ui.Member(Ui.Member(main, "UserControl11"), "ProjectDescription_rictxt"), RichTextBox).Text
                   End Sub)
        Finally
            ' Runs before the window closes and whether or not an assertion inside Ui.Run failed,
            ' so a later run never finds a second task 90.
            Query(Conn, "DELETE FROM tbl_event_lists WHERE ID = 90")
            ' The close is answered with No through Session.Close.
            Session.Close(main)
        End Try
        Assert.Equal({"2", "1"}, found)
        Assert.Equal({"1", "2", "90"}, refreshed)
        Assert.Equal(2, jumped)
        ' The title label carries the "标题：" prefix. The last field lists the task's single tag.
        Assert.Equal("标题：Replace the door sensor of room 8201|admin|处理中|Replace the door sensor of room 8201.|repair", details)
        Assert.Equal("标题：nv-test refresh|", noText)
    End Sub

    <Fact>
    Public Sub NewTaskIsStoredWithItsProcessLog()
        Dim main = OpenTasks()
        Try
            ' The handler answers every dialog. A form other than CreateProject gets Cancel, and
            ' returning None after Button1 leaves the closing of CreateProject to the dialog
            ' itself.
            Ui.Run(Sub() Ui.Click(main, "CreateProject_btn"),
                   Function(f)
                       If Not TypeOf f Is CreateProject Then Return DialogResult.Cancel
                       DirectCast(Ui.Member(f, "Title_txt"), TextBox).Text = "nv-test new task"
                       Pick(f, "Holte_cbo", "DemoGroup")
                       Pick(f, "Room_cbo", "DemoHotel")
                       ' Room ID and priority are typed through Text, so the values need not be
                       ' items of those boxes.
                       DirectCast(Ui.Member(f, "RoomID_cbo"), ComboBox).Text = "3002"
                       DirectCast(Ui.Member(f, "level_cbo"), ComboBox).Text = "1"
                       Pick(f, "layer_cbo", "开始处理")
                       Pick(f, "department_cbo", "Support")
                       Pick(f, "ManageUser_cbo", "admin")
                       Ui.Click(f, "Button1")
                       Return DialogResult.None
                   End Function)
            ' Single fails on zero rows and also on a duplicate, which is why the cleanup deletes
            ' by this description rather than by ID.
            Dim task = Query(Conn, "SELECT * FROM tbl_event_lists WHERE EventDesc = 'nv-test new task'").Rows.Cast(Of DataRow).Single()
            ' The columns are joined into one string, so a mismatch shows every stored field at
            ' once.
            Assert.Equal("1|admin|2|DemoGroup|DemoHotel|3002|Support|admin", String.Join("|", {"CurrentStatus", "Proposer", "EventType", "HotelID", "RoomTypeId", "RoomID", "Process_Department", "Process_Handler"}.Select(Function(c) task(c).ToString())))
            ' Saving the task must write exactly one process log for it; Single fails on none or
            ' on two.
            Dim log = Query(Conn, "SELECT * FROM tbl_event_process_logs WHERE EventID = " & CInt(task("ID"))).Rows.Cast(Of DataRow).Single()
            Assert.Equal("1|2|2|admin", String.Join("|", {"BeforeStatus", "AfterStatus", "ProcessType", "Handle"}.Select(Function(c) log(c).ToString())))
            ' The main grid is refreshed after the dialog closes, so it already lists the new ID.
            Assert.Contains(task("ID").ToString(), Ids(main))
        Finally
            ' The logs are deleted first, while the task row still exists for the subquery to find
            ' its ID; the other order would leave the logs behind.
            Query(Conn, "DELETE FROM tbl_event_process_logs WHERE EventID IN (SELECT ID FROM tbl_event_lists WHERE EventDesc = 'nv-test new task')")
            Query(Conn, "DELETE FROM tbl_event_lists WHERE EventDesc = 'nv-test new task'")
            Session.Close(main)
        End Try
    End Sub

    <Fact>
    Public Sub NewTaskRefusesEachEmptyRequiredField()
        Dim main = OpenTasks()
        Dim shown As New List(Of String)
        ' Fields are filled one by one in the order the form checks them; each click shows the next one missing.
        Dim fill As Action(Of Form)() = {
            Sub(f) DirectCast(Ui.Member(f, "Title_txt"), TextBox).Text = "nv-test refused",
            Sub(f)
                Pick(f, "Holte_cbo", "DemoGroup")
                ' The hotel box is cleared again after the group is picked, so the next click
                ' stops at the hotel check.
                Pick(f, "Room_cbo", "")
            End Sub,
            Sub(f) Pick(f, "Room_cbo", "DemoHotel"),
            Sub(f) DirectCast(Ui.Member(f, "RoomID_cbo"), ComboBox).Text = "3002",
            Sub(f) Pick(f, "layer_cbo", "提交事务"),
            Sub(f) DirectCast(Ui.Member(f, "level_cbo"), ComboBox).Text = "1",
            Sub(f) Pick(f, "department_cbo", "Support"),
            Sub(f) Pick(f, "ManageUser_cbo", "admin")}
        ' The dialog handler can be called more than once for the same dialog; this flag starts
        ' the fill loop only the first time.
        Dim started As Boolean
        Ui.Run(Sub() Ui.Click(main, "CreateProject_btn"),
               Function(f)
                   If Not TypeOf f Is CreateProject Then Return DialogResult.Cancel
                   If started Then Return DialogResult.None
                   started = True
                   ' Clicked from the dialog's own loop, so the message boxes it opens get answered.
                   f.BeginInvoke(Sub()
                                     ' The project and hotel come preselected from the open project: start from none.
                                     For Each c In {"Holte_cbo", "Room_cbo", "layer_cbo"}
                                         ' SelectedIndex -1 empties each box, so the first click
                                         ' reports the title and the next reports the project.
                                         DirectCast(Ui.Member(f, c), ComboBox).SelectedIndex = -1
                                     Next
                                     For Each fillNext In fill
                                         ' Each click comes before the fill of its own field.
                                         ' Click 1 finds the title empty, click 2 the project, and
                                         ' so on up to click 8, which finds the handler empty. The
                                         ' last fill is never followed by a click, so nothing is
                                         ' saved.
                                         Ui.Click(f, "Button1")
                                         ' LastOrDefault gives Nothing if a click showed no box,
                                         ' which then fails the comparison with the eight
                                         ' messages.
                                         shown.Add(Ui.Messages.LastOrDefault())
                                         fillNext(f)
                                     Next
                                     ' Setting DialogResult closes the modal dialog without a
                                     ' save.
                                     f.DialogResult = DialogResult.Cancel
                                 End Sub)
                   Return DialogResult.None
               End Function)
        Session.Close(main)
        Assert.Equal({"标题为空！！！", "项目为空！！！", "房型为空！！！", "房间ID为空！！！", "事件类型为空！！！", "优先级为空！！！", "处理部门为空！！！", "处理人为空！！！"}, shown)
        ' No row with this description may exist, which proves that none of the eight clicks
        ' stored the task.
        Assert.Empty(Query(Conn, "SELECT * FROM tbl_event_lists WHERE EventDesc = 'nv-test refused'").Rows)
    End Sub

    <Fact>
    Public Sub ForwardingATaskRecordsTheHandOverAndTagsAreAddedAndDeleted()
        Dim main = OpenTasks()
        Dim tags As New List(Of String())
        Try
            Ui.Run(Sub()
                       ' Row 1 is task 1, so the tag and forwarding steps below apply to it.
                       Ui.ClickCell(DirectCast(Ui.Member(main, "EventITable_tbl"), FlexCell.Grid), 1, 3)
                       ' The tag button opens an input dialog; the handler below types "later"
                       ' into it.
                       Ui.Click(main, "Addlabel_btn")
                       tags.Add(Labels(main))
                       Ui.Click(main, "dellabel_btn")
                       tags.Add(Labels(main))
                       Pick(main, "ComboBox1", "开始处理")
                       Pick(main, "department_cbo", "Support")
                       ' Task 1 is handed over to viewer, and after forwarding it drops out of
                       ' admin's list, as the Ids assertion shows.
                       Pick(main, "ManageUser_cbo", "viewer")
                       Ui.Click(main, "Circulation_btn")
                   End Sub,
                   Function(f)
                       ' Single requires the prompt to hold exactly one TextBox; it throws
                       ' otherwise.
                       DirectCast(f.Controls.OfType(Of TextBox).Single(), TextBox).Text = "later"
                       Return DialogResult.OK
                   End Function)
            Assert.Equal({"urgent", "later"}, tags(0))
            ' Deleting removes "later" and leaves the seeded "urgent".
            Assert.Equal({"urgent"}, tags(1))
            Dim task = Query(Conn, "SELECT * FROM tbl_event_lists WHERE ID = 1").Rows(0)
            Assert.Equal("2|Support|viewer", String.Join("|", {"CurrentStatus", "Process_Department", "Process_Handler"}.Select(Function(c) task(c).ToString())))
            Dim log = Query(Conn, "SELECT * FROM tbl_event_process_logs WHERE EventID = 1").Rows.Cast(Of DataRow).Single()
            Assert.Equal("1|2|2|admin", String.Join("|", {"BeforeStatus", "AfterStatus", "ProcessType", "Handle"}.Select(Function(c) log(c).ToString())))
            ' The forwarded task 1 no longer appears; only task 2 stays in admin's list.
            Assert.Equal({"2"}, Ids(main))
        Finally
            ' Puts task 1 back to state 1, Engineering and admin, the values the other tests
            ' expect to find, before its forwarding log is removed.
            Query(Conn, "UPDATE tbl_event_lists SET CurrentStatus = 1, Process_Department = 'Engineering', Process_Handler = 'admin' WHERE ID = 1")
            Query(Conn, "DELETE FROM tbl_event_process_logs WHERE EventID = 1")
            Session.Close(main)
        End Try
    End Sub

    <Fact>
    Public Sub RichTextToolsFormatTheTaskDescription()
        Dim main = OpenTasks()
        Dim uc = Ui.Member(main, "UserControl11")
        Dim rt = DirectCast(Ui.Member(uc, "ProjectDescription_rictxt"), RichTextBox)
        Dim result As String = ""
        Try
            Ui.Run(Sub()
                       Ui.ClickCell(DirectCast(Ui.Member(main, "EventITable_tbl"), FlexCell.Grid), 1, 3)
                       ' The first five characters are selected, and the same range is read back
                       ' at the end.
                       rt.Select(0, 5)
                       Dim size = DirectCast(Ui.Member(uc, "ToolStripComboBox1"), ToolStripComboBox)
                       ' The size is chosen while the list is dropped down, as a user's pick is.
                       ' Index 0 leads to the asserted size of 18.
                       size.ComboBox.DroppedDown = True
                       size.SelectedIndex = 0
                       size.ComboBox.DroppedDown = False
                       ' The range is selected again before the style buttons act on it.
                       rt.Select(0, 5)
                       ' The four buttons together give the FontStyle flags "Bold, Italic,
                       ' Underline, Strikeout" in the result.
                       For Each b In {"RicTxtBlod_btn", "RicrTxtItalic_btn", "RicTxtUnderline_btn", "RicTxtStrikeout_btn"}
                           Ui.Click(uc, b)
                       Next
                       Dim colour = DirectCast(Ui.Member(uc, "RicTxtSetcolor_btn"), ToolStripSplitButton)
                       colour.ShowDropDown()
                       Dim swatch = DirectCast(Ui.Member(Ui.Member(uc, "ColorCelect1"), "FlowLayoutPanel1"), Control).Controls.Cast(Of Control).First(Function(c) c.BackColor = Color.Red)
                       Dim e As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
                       ' OnMouseDown and OnMouseUp are protected, so they are invoked by
                       ' reflection. Point (5, 5) lies inside the red swatch, and the pair makes a
                       ' left click.
                       For Each m In {"OnMouseDown", "OnMouseUp"}
                           GetType(Control).GetMethod(m, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(swatch, {e})
                       Next
                       colour.HideDropDown()
                       ' The split button's own part applies the colour picked in its drop-down,
                       ' Red in the result.
                       colour.PerformButtonClick()
                       DirectCast(Ui.Member(uc, "ToolStripMenuItem2"), ToolStripMenuItem).PerformClick()
                       DirectCast(Ui.Member(uc, "ToolStripSplitButton3"), ToolStripSplitButton).PerformButtonClick()
                       rt.Select(0, 5)
                       ' FontStyle flags print as a comma list, and Color.Red's Name is "Red".
                       ' Alignment and size are read from the same five characters.
                       result = $"{rt.SelectionFont.Style}|{rt.SelectionColor.Name}|{rt.SelectionAlignment}|{rt.SelectionFont.Size}"
                   End Sub)
        Finally
            Session.Close(main)
        End Try
        Assert.Equal("Bold, Italic, Underline, Strikeout|Red|Center|18", result)
    End Sub
End Class
