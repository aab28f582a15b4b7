''' <summary>
''' Drives the logic-table editor of the main form end to end. A table is built on the host model
''' LogicRCU and edited through its cell dialogs. It is then saved, reopened and compiled to a .dat,
''' released to FTP, the database and the cloud, and its circuits, models and energy-saving settings
''' are uploaded. The execution-condition checks are also tested on their own. xUnit builds a new
''' instance per test, so the constructor sets a Chinese culture and copies the device models beside
''' the executable, and Dispose undoes both. Tests that touch the database, FTP folders or cloud
''' restore them in Finally.
''' </summary>
Public Class LogicTableTests
    Implements IDisposable

    Private Const ModelDir As String = "/NordaVik/Data/Model/"
    Private Const FtpRoot As String = "/srv/nordavik-ftp"
    ''' <summary>
    ''' The database the release and upload tests query and reset afterwards.
    ''' </summary>
    Private Const Conn As String = "Server=127.0.0.1;Port=3306;Database=pelretia_rcu_db;Uid=nordavik;Pwd=nordavik;charset=utf8;"
    ' The logic table's switch marks are Chr(-24116) and Chr(-23592): they need a Chinese culture (ANSI code page 936).
    Private ReadOnly _culture As Globalization.CultureInfo = Thread.CurrentThread.CurrentCulture
    ''' <summary>
    ''' A new GUID per instance gives each test its own folder, which Dispose removes.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "logic-" & Guid.NewGuid().ToString("N"))
    ' "添加设备" lists the models in 设备类别 beside the executable; under test that is the test host's folder, so the shipped ones are copied there.
    Private ReadOnly _devDir As String = Path.Combine(Application.StartupPath, "设备类别")
    ''' <summary>
    ''' Read from the output folder; Dispose deletes exactly these file names from _devDir.
    ''' </summary>
    Private ReadOnly _devFiles As String() = Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "设备类别"), "*.xml")
    ''' <summary>
    ''' Shared by all tests and never cleared, so any given form object is answered at most once.
    ''' </summary>
    Private Shared ReadOnly Handled As New HashSet(Of Form)

    Public Sub New()
        ' Field initializers have already run, so _culture holds the culture in force before this
        ' change, ready for Dispose.
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("zh-CN")
        Directory.CreateDirectory(_dir)
        Directory.CreateDirectory(_devDir)
        For Each f In _devFiles
            ' Overwrites copies left behind by an earlier run.
            File.Copy(f, Path.Combine(_devDir, Path.GetFileName(f)), True)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = _culture
        Directory.Delete(_dir, True)
        For Each f In _devFiles
            File.Delete(Path.Combine(_devDir, Path.GetFileName(f)))
        Next
        ' Only the copied files are removed; the folder goes only when nothing else is left in it.
        If Not Directory.EnumerateFileSystemEntries(_devDir).Any() Then Directory.Delete(_devDir)
    End Sub

#Region "models and helpers"
    ' The conditions named by the shipped host model LogicRCU (Data\Model, synced from FTP at start-up).
    Private Shared Function Conditions() As ConfigActionConcitons
        Return NordaVik.XmlSerializer.DeserializeFormXml(Of ConfigActionConcitons)(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "Model", "BaseModel", "LogicCond.xml"))
    End Function

    ' Answers a dialog once; the steps run from its own message loop, so message boxes they open are answered as well.
    Private Shared Function Once(f As Form, steps As Action) As DialogResult
        ' HashSet.Add returns False for a form already seen, so steps run once per form.
        ' BeginInvoke queues them until after this handler returns, and every call returns None.
        If Handled.Add(f) Then f.BeginInvoke(steps)
        Return DialogResult.None
    End Function

    ' Signs in, waits for the start-up model sync, picks the hotel and room type in the tree, and starts a new logic table on the host model LogicRCU.
    Private Shared Function NewTable(group As String, hotel As String, roomType As String) As FrmMain
        Dim main = Session.Login()
        ' Polls every 200 ms for up to 60 s for the three synced model files; past the deadline it
        ' carries on without them.
        Dim until = Now.AddSeconds(60)
        Do Until {"RCUModel/LogicRCU.xml", "BaseModel/LogicBase.xml", "BaseModel/LogicCond.xml"}.All(Function(f) File.Exists(ModelDir & f)) OrElse Now > until
            Thread.Sleep(200)
        Loop
        Session.PickHotel(main, group, hotel)
        Ui.Run(Sub()
                   Dim tree = DirectCast(Ui.Member(main, "TvwMain"), TreeView)
                   ' The room type is looked up among the children of the first root node, the
                   ' hotel; First throws if that room type is not listed.
                   tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = roomType)
                   ' The file dialog this opens is answered with the LogicRCU model, which starts
                   ' the new table.
                   Ui.Click(main, "T_OpenfileXML")
               End Sub, Function(f) PickFile(f, ModelDir & "RCUModel/LogicRCU.xml"))
        Return main
    End Function

    Private Shared Function Grid(main As FrmMain) As FlexCell.Grid
        Return DirectCast(Ui.Member(main, "Table_action"), FlexCell.Grid)
    End Function

    Private Shared Function Table(main As FrmMain) As TableInteraction
        Return DirectCast(Ui.Member(main, "_TableInteraction"), TableInteraction)
    End Function

    Private Shared Function Column(g As FlexCell.Grid, r As Integer, c As Integer) As String()
        ' Texts of column c from row r to the last row. With r = 7 on a 9-row grid this gives rows
        ' 7 and 8; with r equal to Rows it gives an empty array.
        Return Enumerable.Range(r, g.Rows - r).Select(Function(i) g.Cell(i, c).Text).ToArray()
    End Function

    ' Picks an item of a cell's drop-down list the way a user does: click the cell, choose, click elsewhere.
    Private Shared Sub Choose(g As FlexCell.Grid, r As Integer, c As Integer, item As String)
        Ui.ClickCell(g, r, c)
        ' The grid's ComboBox(0) is the cell's editor. Clicking column 5 of the same row
        ' afterwards ends the edit, so the choice is written into the cell.
        g.ComboBox(0).SelectedItem = item
        Ui.ClickCell(g, r, 5)
    End Sub

    Private Shared Sub AddDevice(main As FrmMain, model As String, name As String)
        ' The dialog's Button1 sits inside its normalDevForm child, so the click is sent to that
        ' control, not to the form.
        Ui.Run(Sub() Ui.Click(main, "ToolStripButton16"),
               Function(f)
                   DirectCast(Ui.Member(f, "ComboBox1"), ComboBox).SelectedItem = model
                   DirectCast(Ui.Member(f, "TextBox1"), TextBox).Text = name
                   Ui.Click(Ui.Member(f, "normalDevForm"), "Button1")
                   Return DialogResult.None
               End Function)
    End Sub

    ' The payloads of the .dat's frames (CC C0, length, CRC, number, count, payload).
    Private Shared Function Frames(dat As String) As List(Of Byte())
        Dim b = File.ReadAllBytes(dat)
        Dim list As New List(Of Byte())
        Dim i = 0
        ' Each frame starts with CC C0 and has a 10-byte header, with its length at offset 2 and
        ' its number at offset 6, both Int16 in the machine's byte order. Frames must be numbered
        ' 1, 2, 3 and so on in order. The payload is the length minus 10, and the next frame
        ' begins that many bytes on: a 30-byte frame at 0 gives payload bytes 10 to 29 and the
        ' next header at 30.
        Do While i + 10 <= b.Length AndAlso b(i) = &HCC AndAlso b(i + 1) = &HC0
            Dim len = BitConverter.ToInt16(b, i + 2)
            Assert.Equal(BitConverter.ToInt16(b, i + 6), CShort(list.Count + 1))
            list.Add(b.Skip(i + 10).Take(len - 10).ToArray())
            i += len
        Loop
        ' The loop stops at the first bytes that are not a frame header; at most four such bytes
        ' may remain.
        Assert.True(b.Length - i <= 4)
        Return list
    End Function

    Private Shared Function Contains(data As Byte(), part As Byte()) As Boolean
        ' Tries every start position where part fits; a part one byte longer than data leaves no
        ' positions and gives False.
        Return Enumerable.Range(0, data.Length - part.Length + 1).Any(Function(i) data.Skip(i).Take(part.Length).SequenceEqual(part))
    End Function
#End Region

    <Fact>
    Public Sub NewTableTakesScenesDevicesCopiedActionsAndDeletes()
        Dim main = NewTable("DemoGroup", "DemoHotel", "Standard")
        Dim g = Grid(main)
        Try
            ' A fresh table holds one action row, at row 7.
            Dim fresh = Column(g, 7, 5)
            Dim afterScene As String() = Nothing, afterDelete As String() = Nothing, hidden As Boolean = False, shown As Boolean = False
            Ui.Run(Sub()
                       Ui.ClickCell(g, 7, 5)
                       ' With row 7 selected, ToolStripButton14 adds a second scene row, numbered
                       ' 2 in column 3; deleting row 8 takes it out again.
                       Ui.Click(main, "ToolStripButton14")
                       afterScene = Column(g, 7, 3)
                       Ui.ClickCell(g, 8, 5)
                       Ui.Click(main, "Tablet_DeleteRow")
                       afterDelete = Column(g, 7, 5)
                   End Sub)
            AddDevice(main, "LogicPanel", "面板1")
            ' The panel's backlight column is found by its row-5 header text, searching from
            ' column 8, where the device columns begin.
            Dim backlight = Enumerable.Range(8, g.Cols - 8).First(Function(c) g.Cell(5, c).Text = "背光1")
            Ui.Run(Sub()
                       hidden = Not g.Column(backlight).Visible
                       Ui.Click(main, "ToolStripButton3")
                       shown = g.Column(backlight).Visible
                       Ui.ClickCell(g, 8, 5)
                       ' Row 8 is copied and pasted with row 7 selected. The copy appears as row
                       ' 8, named with "(复制)", and the panel's own rows move down, as pasted
                       ' shows.
                       Ui.Click(main, "ToolStripMenuItem16")
                       Ui.ClickCell(g, 7, 5)
                       Ui.Click(main, "ToolStripMenuItem17")
                   End Sub)
            Dim pasted = Column(g, 7, 5)
            Ui.Run(Sub()
                       Ui.ClickCell(g, 9, 1)
                       ' Deleting with column 1 of row 9 selected removes the whole panel: its
                       ' rows go, and no header in row 1 still names 面板1.
                       Ui.Click(main, "Tablet_DeleteRow")
                   End Sub)
            Assert.Equal({"按键1"}, fresh)
            Assert.Equal({"1", "2"}, afterScene)
            Assert.Equal({"按键1"}, afterDelete)
            Assert.True(hidden AndAlso shown)
            Assert.Equal({"按键1", "键1(复制)", "键1", "键2"}, pasted)
            Assert.Equal({"按键1", "键1(复制)"}, Column(g, 7, 5))
            ' Row-1 headers hold the device name on their first line, before a line feed.
            Assert.DoesNotContain("面板1", Enumerable.Range(8, g.Cols - 8).Select(Function(c) g.Cell(1, c).Text.Split(ChrW(10))(0)))
        Finally
            Session.Close(main)
        End Try
    End Sub

    <Fact>
    Public Sub CellEditorsWriteWhatTheyReturnIntoTheTable()
        Dim main = NewTable("DemoGroup", "DemoHotel", "Standard")
        Dim g = Grid(main)
        Try
            AddDevice(main, "LogicDoor", "门磁1")
            ' 高级 action (ActionParameter), 执行条件 (double-click col 6), 服务属性 (drop-down of col 7), 设备列表 (5,1), 取电设置 (1,1).
            Ui.Run(Sub()
                       Choose(g, 7, 8, "高级")
                       Ui.ClickCell(g, 7, 6, 2)
                       Ui.ClickCell(g, 7, 7)
                       Ui.ClickCell(g, 5, 1, 2)
                       Ui.ClickCell(g, 1, 1, 2)
                   End Sub,
                   Function(f) Once(f, Sub()
                                           ' Dialogs are told apart by type name, and Once answers
                                           ' each dialog object a single time. ServiceAttribute
                                           ' and ActionParameter get Button2 before Button1,
                                           ' DeviceListFrom only Button2, and PowerSupply is
                                           ' simply closed after its port name is typed.
                                           Select Case f.GetType().Name
                                               Case "ExecutionCondition"
                                                   DirectCast(Ui.Member(f, "Table_Grid1"), FlexCell.Grid).Cell(1, 2).Text = "1:输出"
                                                   Ui.Click(f, "Button1")
                                               Case "ServiceAttribute"
                                                   Ui.Click(f, "Button2")
                                                   DirectCast(Ui.Member(f, "Table_Grid1"), FlexCell.Grid).Cell(1, 4).Text = "2:勿扰服务"
                                                   DirectCast(Ui.Member(f, "Table_Grid1"), FlexCell.Grid).Cell(1, 2).Text = "秒"
                                                   Ui.Click(f, "Button1")
                                               Case "ActionParameter"
                                                   Ui.Click(f, "Button2")
                                                   Ui.Click(f, "Button1")
                                               Case "DeviceListFrom"
                                                   DirectCast(Ui.Member(f, "Table_Grid1"), FlexCell.Grid).Cell(1, 1).Text = "后门"
                                                   Ui.Click(f, "Button2")
                                               Case "PowerSupply"
                                                   DirectCast(Ui.Member(f, "PortTable"), FlexCell.Grid).Cell(1, 1).Text = "门口"
                                                   f.Close()
                                           End Select
                                       End Sub))
            ' G_DicRow maps column numbers to the text kept for that column in the first action
            ' row, so row(6) is the condition and row(8) the action.
            Dim row = Table(main).Dic_ActionConfiguration(0).G_DicRow
            ' The grid shows the condition, the service attribute in column 7, and a check mark
            ' for the action in column 8, while the full action lives only in the row tag.
            Assert.Equal({"1,1,1152921504606846977", "2,1,0,2,", "√"}, {g.Cell(7, 6).Text, g.Cell(7, 7).Text, g.Cell(7, 8).Text})
            Assert.Equal({"1,1,1152921504606846977", "0,2,1,开关,0*秒*1 开"}, {row(6), row(8)})
            ' A command of several lines is checked line by line: a bad unit on the second line refuses it.
            Assert.True(ActionParameter.CheckDataIsOk("RELAY", row(8) & vbLf & row(8), Table(main).BasicClasses))
            Assert.False(ActionParameter.CheckDataIsOk("RELAY", row(8) & vbLf & "0,9,1,开关,0*秒*1 开", Table(main).BasicClasses))
            Assert.Equal({"按键1", "勿扰服务"}, Column(g, 7, 5))
            Assert.StartsWith("后门" & vbLf, g.Cell(5, 1).Text)
            ' The PowerSupply edit lands in the LogicRCU model: the first child of its
            ' Virtual_Card node gets 门口 as the first of six comma-separated fields.
            Assert.Equal("门口,,,,,", Table(main).Dic_Devicemodel("LogicRCU").Nodes.Single(Function(n) n.Name = "Virtual_Card").Nodes(0).Description)
        Finally
            Session.Close(main)
        End Try
    End Sub

    <Fact>
    Public Sub SavedTableReopensAndCompilesToADatOfItsCells()
        Dim file = Path.Combine(_dir, "room.pelretia")
        Dim main = NewTable("DemoGroup", "DemoHotel", "Standard")
        Dim g = Grid(main)
        Try
            ' A switch mark in row 7's action cell gives the compiled .dat the relay frame checked
            ' further down.
            Ui.Run(Sub() Choose(g, 7, 8, Chr(-24116)))
            ' ToolStripButton15 adds a service row whose attribute becomes 入住服务; after reopening
            ' it is row 8, with device HOSTSERVICE.
            Ui.Run(Sub() Ui.Click(main, "ToolStripButton15"),
                   Function(f)
                       Ui.Click(f, "Button2")
                       DirectCast(Ui.Member(f, "Table_Grid1"), FlexCell.Grid).Cell(1, 4).Text = "1:入住服务"
                       Ui.Click(f, "Button1")
                       Return DialogResult.None
                   End Function)
            ' Saved as room.pelretia; ToolStripButton19 then exports to room.xls, which must
            ' contain the key name 按键1.
            Ui.Run(Sub() Ui.Click(main, "ToolStripButton11"), Function(f) PickFile(f, file))
            Ui.Run(Sub() Ui.Click(main, "ToolStripButton19"), Function(f) PickFile(f, Path.Combine(_dir, "room.xls")))
            ' A new table, then "打开" the saved file over it, answering "No" to saving the new one.
            Ui.Run(Sub() Ui.Click(main, "T_OpenfileXML"), Function(f) PickFile(f, ModelDir & "RCUModel/LogicRCU.xml"), DialogResult.No)
            ' Edits on a table never saved: "Yes" saves them through Save As before the file opens.
            Dim copy = Path.Combine(_dir, "copy.pelretia")
            Ui.Run(Sub() Choose(g, 7, 8, Chr(-24116)))
            ' Two dialogs come up. The Save As dialog, told apart by the SaveFileDialog behind
            ' "owner", gets copy; the open dialog gets file.
            Ui.Run(Sub() Ui.Click(main, "ToolStripButton10"), Function(f) PickFile(f, If(TypeOf Ui.Member(f, "owner") Is SaveFileDialog, copy, file)), DialogResult.Yes)
            Assert.True(IO.File.Exists(copy))
            ' Any save question is answered No this time, so file opens over the copy's table.
            Ui.Run(Sub() Ui.Click(main, "ToolStripButton10"), Function(f) PickFile(f, file), DialogResult.No)
            ' Read once the open has completed: the action mark, and the service row's device and
            ' name.
            Dim reopened = {g.Cell(7, 8).Text, g.Cell(8, 1).Text, g.Cell(8, 5).Text}
            Ui.Run(Sub() Ui.Click(main, "ToolStripButton7"))
            ' Compiling writes the .dat beside the saved file and reports its path in a single
            ' message.
            Assert.Equal("编译完成：" & file.Replace(".pelretia", ".dat"), Ui.Messages.Single())
            Assert.Equal({Chr(-24116).ToString(), "HOSTSERVICE", "入住服务"}, reopened)
            Assert.Contains("按键1", IO.File.ReadAllText(Path.Combine(_dir, "room.xls")))
            Dim dat = Frames(file.Replace(".pelretia", ".dat"))
            ' Config frame: version 1, author, ..., hotel name at 44; relay 1 of the host (type 1, address 0) switched on (1), no delay, unit 1.
            Assert.Equal(1, dat(0)(0))
            Assert.Equal("admin", Text.Encoding.ASCII.GetString(dat(0), 1, 5))
            Assert.Equal("DemoHotel", Text.Encoding.ASCII.GetString(dat(0), 44, 9))
            Assert.Contains(dat, Function(f) Contains(f, {1, 0, 1, 0, 1, 0, 0, 1}))
            ' Relay marks: √ and ○ switch on (1), Ｘ and □ off (2).
            Assert.Equal({1, 2, 1, 2}, {-24116, -23592, -24080, -24075}.Select(Function(c) CInt(New TableCompile().GetSymbolicAction("RELAY", Chr(c))(0))))
            ' A name without ".pelretia" saves too; a file with a broken row is refused with its error, not opened in part.
            Dim plain = Path.Combine(_dir, "room.cfg"), saved = False
            Ui.Run(Sub() saved = Table(main).Save(plain))
            Assert.True(saved AndAlso IO.File.Exists(plain))
            Dim saveText = IO.File.ReadAllText(file)
            ' Inserts "x" right after `DicRow="{`: IndexOf finds its start and 9 is its length, so
            ' the first row's JSON is broken.
            IO.File.WriteAllText(file, saveText.Insert(saveText.IndexOf("DicRow=""{") + 9, "x"))
            Ui.Run(Sub() Ui.Click(main, "ToolStripButton10"), Function(f) PickFile(f, file), DialogResult.No)
            ' The error names the failing row, and an empty g_Xml_FullName shows that no file was
            ' left open.
            Assert.Contains(Ui.Messages, Function(m) m.StartsWith("打开文件失败：LoadXml row 1:"))
            Assert.Equal("", CStr(Ui.Member(main, "g_Xml_FullName")))
        Finally
            Session.Close(main)
        End Try
    End Sub

    <Fact>
    Public Sub ReleaseReachesFtpDatabaseAndCloudThenFirmwareAndNotes()
        ' Taken one second early, so a report stamped within the starting second still counts.
        Dim started = Now.AddSeconds(-1)
        ' Room type 2003's current config version; the release must store version before + 1.
        Dim before = Query(Conn, "SELECT CFG_CURR_VER FROM tbl_room_type_list WHERE ROOM_TYPE_OLD_ID = 2003").Rows(0)(0)
        Dim folder = "/Data/Config/TestGroup/1002-TestHotel/"
        Dim main = NewTable("TestGroup", "TestHotel", "Single")
        Dim notes As String = Nothing
        Try
            Ui.Run(Sub() Choose(Grid(main), 7, 8, Chr(-24116)))
            ' Both buttons open the release dialog, and each is filled the same way: L2 firmware,
            ' notes and release password, then Confirm_btn.
            For Each button In {"ToolStripButton9", "ToolStripButton17"}
                Ui.Run(Sub() Ui.Click(main, button),
                       Function(f)
                           DirectCast(Ui.Member(f, "CheckBox2"), CheckBox).Checked = True
                           DirectCast(Ui.Member(f, "Firmware_box"), ComboBox).SelectedItem = "C1F_A_L2_42_1_M.hex"
                           DirectCast(Ui.Member(f, "ReleaseNotes_txt"), TextBox).Text = "logic table"
                           DirectCast(Ui.Member(f, "ReleasePassword_txt"), TextBox).Text = "release123"
                           Ui.Click(f, "Confirm_btn")
                           Return DialogResult.None
                       End Function)
            Next
            ' ToolStripButton18 reports the release notes in a single message.
            Ui.Run(Sub() Ui.Click(main, "ToolStripButton18"))
            notes = Ui.Messages.Single()
            ' The released .dat's name starts with the new version, and Single requires exactly
            ' one such file.
            Dim released = Directory.GetFiles(FtpRoot & folder, $"{before + 1}_Config-1002-TestHotel-Single-*.dat").Single()
            Dim name = Path.GetFileName(released).Replace(".dat", ".pelretia")
            Dim row = Query(Conn, "SELECT * FROM tbl_room_type_list WHERE ROOM_TYPE_OLD_ID = 2003").Rows(0)
            ' The room type row must hold the new version, the .pelretia name, the MD5 of the
            ' released .dat and the chosen L2 firmware.
            Assert.Equal({CStr(before + 1), name, main.GetStringMd5(released), "C1F_A_L2_42_1_M.hex"}, {CStr(row("CFG_CURR_VER")), CStr(row("CONFIG_XML")), CStr(row("CONFIG_BIN_MD5")), CStr(row("App_Cfg_For_L2"))})
            Assert.True(File.Exists(FtpRoot & folder & name))
            Assert.Contains(Frames(released), Function(f) Contains(f, {1, 0, 1, 0, 1, 0, 0, 1}))
            Assert.Equal("logic table", Query(Conn, $"SELECT Remark FROM tbl_profile_upload_logs WHERE RoomTypeID = 2003 AND XML_FileName = '{name}'").Rows(0)(0))
            Dim server = File.ReadAllText("/run/nordavik/server/data.json")
            ' Parsing starts at the first "{", skipping any text ahead of the JSON, and the last
            ' entry of reports is read.
            Dim report = Newtonsoft.Json.Linq.JObject.Parse(server.Substring(server.IndexOf("{"c)))("reports").Last
            Assert.True(report.Value(Of Date)("Time") >= started)
            ' The models the report lists for room type 2003, in order.
            Assert.Equal({"灯1", "灯2"}, report("Data").Where(Function(m) m("RoomType")("ID").ToString() = "2003").Select(Function(m) m("Name").ToString()).ToArray())
            Assert.StartsWith("NordaVik:", notes)
        Finally
            Session.Close(main)
            ' Resets room type 2003 to version 0 with its config and firmware fields cleared. It
            ' then removes its logs and device list and the released files from both the FTP
            ' folder and the local one, so the expected version is again 0 + 1 next time.
            Query(Conn, "UPDATE tbl_room_type_list SET CFG_CURR_VER = 0, Cfg_Type = NULL, CONFIG_XML = NULL, CONFIG_XML_MD5 = NULL, CONFIG_BIN = NULL, CONFIG_BIN_MD5 = NULL, " &
                  "ConfigUploadDateTime = NULL, DESCRIPTION = NULL, App_Cfg_For_L2 = '', App_Cfg_For_L2_MD5 = '', App_Cfg_For_L4 = '', App_Cfg_For_L4_MD5 = '' WHERE ROOM_TYPE_OLD_ID = 2003")
            Query(Conn, "DELETE FROM tbl_profile_upload_logs WHERE RoomTypeID = 2003")
            Query(Conn, "DELETE FROM tbl_configured_devlist WHERE RoomTypeID = '2003'")
            For Each f In Directory.GetFiles(FtpRoot & folder, "*_Config-1002-TestHotel-Single-*").Concat(Directory.GetFiles("/NordaVik" & folder, "*_Config-1002-TestHotel-Single-*"))
                File.Delete(f)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub CircuitsModelsAndEnergySavingReachCloudFtpAndDatabase()
        Dim cloud = "http://127.0.0.1:8090/api/"
        ' The cloud's circuits for room type 2001, kept so Finally can post them back.
        Dim saved = Newtonsoft.Json.Linq.JObject.Parse(HttpMothod.PostData(cloud & "LoadRoomTypeModalsWithPage", "roomTypeID=2001"))("rows")
        Dim model = Path.Combine(_dir, "LogicUploadTest.xml")
        ' A minimal model file; its upload must reach the FTP folder 485Model and the model table,
        ' with its MD5 and author.
        File.WriteAllText(model, "<DeviceModeInfo Name=""LogicUploadTest"" />")
        Dim main = NewTable("DemoGroup", "DemoHotel", "Standard")
        Dim modelMessages As String = Nothing, circuits As String() = Nothing
        Try
            AddDevice(main, "LogicPanel", "面板1")
            ' The model dialog is given the file, uploads it and is closed. Its messages are
            ' joined so the single expected text is checked whole.
            Ui.Run(Sub() Ui.Click(main, "ToolStripButton20"), Function(f) Once(f, Sub()
                                                                                         DirectCast(Ui.Member(f, "TxtModelFile"), TextBox).Text = model
                                                                                         Ui.Click(f, "BtnUpload")
                                                                                         f.Close()
                                                                                     End Sub))
            modelMessages = String.Join("/", Ui.Messages)
            ' 回路设置: load the table's circuits and the cloud's, add one, delete the first; then again, uploading.
            Ui.Run(Sub() Ui.Click(main, "ToolStripButton21"),
                   Function(f)
                       ' AddLoopInfo is opened from inside the circuit dialog and is answered each
                       ' time it appears, without Once.
                       If TypeOf f Is AddLoopInfo Then
                           DirectCast(Ui.Member(f, "TextBox1"), TextBox).Text = "001000009"
                           DirectCast(Ui.Member(f, "TextBox2"), TextBox).Text = "新回路"
                           Ui.Click(f, "Button1")
                           Return DialogResult.None
                       End If
                       Return Once(f, Sub()
                                          ' Column 3 is read after the add and the delete of row
                                          ' 1, and the dialog then closes without uploading.
                                          Dim g = DirectCast(Ui.Member(f, "Grid1"), FlexCell.Grid)
                                          Ui.Click(f, "ToolStripButton7")
                                          Ui.Click(f, "ToolStripButton1")
                                          Ui.Click(f, "ToolStripButton4")
                                          Ui.ClickCell(g, 1, 4)
                                          Ui.Click(f, "ToolStripButton5")
                                          circuits = Column(g, 1, 3)
                                          f.Close()
                                      End Sub)
                   End Function)
            Ui.Run(Sub() Ui.Click(main, "ToolStripButton21"),
                   Function(f)
                       If TypeOf f Is SetLoopInformation Then
                           Return Once(f, Sub()
                                              Ui.Click(f, "ToolStripButton7")
                                              Ui.Click(f, "ToolStripButton1")
                                              ' This pass loads and uploads with ToolStripButton6.
                                              ' The password prompt is a bare form with one
                                              ' TextBox and an OK button, and Yes answers the
                                              ' confirmation.
                                              Ui.Click(f, "ToolStripButton6")
                                              f.Close()
                                          End Sub)
                       End If
                       f.Controls.OfType(Of TextBox).Single().Text = "<publish-password>"
                       f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                       Return DialogResult.None
                   End Function, DialogResult.Yes)
            Assert.Equal("保存成功！", Ui.Messages.Last())
            ' 节能属性: the first circuit is switched off when the room is empty.
            Ui.Run(Sub() Ui.Click(main, "ToolStripButton22"), Function(f) Once(f, Sub()
                                                                                         DirectCast(Ui.Member(f, "Grid1"), FlexCell.Grid).Cell(1, 1).Text = "1"
                                                                                         Ui.Click(f, "ToolStripButton2")
                                                                                         f.Close()
                                                                                     End Sub))
            Assert.Equal("保存成功！", Ui.Messages.Single())
            Assert.Equal("模型更新完成", modelMessages)
            Assert.True(File.Exists(FtpRoot & "/Data/Model/485Model/LogicUploadTest.xml"))
            Assert.Equal({main.GetStringMd5(model), "admin"}, Query(Conn, "SELECT XLM_MD5, Author FROM tbl_model_file_data WHERE XML_FileName = 'LogicUploadTest.xml'").Rows(0).ItemArray.Select(Function(v) CStr(v)).ToArray())
            Assert.Contains("001000009", circuits)
            Assert.DoesNotContain("001000001", circuits)
            Dim rows = Newtonsoft.Json.Linq.JObject.Parse(HttpMothod.PostData(cloud & "LoadRoomTypeModalsWithPage", "roomTypeID=2001"))("rows")
            ' The cloud still lists the two original circuits: the first pass's add and delete
            ' never reached it.
            Assert.Equal({"001000001 灯1", "001000002 灯2"}, rows.Select(Function(m) m("modalAddress").ToString() & " " & m("name").ToString()).ToArray())
            Assert.Equal(1, Query(Conn, "SELECT * FROM tbl_loopupdata_log WHERE RoomTypeID = '2001' AND UploadUser = 'admin'").Rows.Count)
            Dim energy = Newtonsoft.Json.Linq.JObject.Parse(HttpMothod.PostData(cloud & "Partner/LoadEnergySaving", "roomTypeID=2001"))("Result")
            ' A delay of 300 and the first circuit as the only one switched off.
            Assert.Equal({"300", "001000001"}, {energy("delay").ToString(), String.Join(",", energy("offLoops"))})
        Finally
            Session.Close(main)
            ' Each kept model gets roomTypeID and a type taken from TypeName before all are posted
            ' back together.
            For Each m In saved
                m("roomTypeID") = "2001"
                m("type") = m("TypeName")
            Next
            HttpMothod.PostData2(cloud & "Partner/SaveRoomTypeModal", saved.ToString())
            Query(Conn, "DELETE FROM tbl_loopupdata_log WHERE RoomTypeID = '2001'")
            Query(Conn, "DELETE FROM tbl_model_file_data WHERE XML_FileName = 'LogicUploadTest.xml'")
            File.Delete(FtpRoot & "/Data/Model/485Model/LogicUploadTest.xml")
            File.Delete(ModelDir & "485Model/LogicUploadTest.xml")
        End Try
    End Sub

    <Fact>
    Public Sub ExecutionConditionRefusesMalformedOrUnknownConditions()
        Dim cond = Conditions()
        Dim keys = {"1 按下", "2 松开"}
        ' 2UL << 59 written in decimal, 1152921504606846976; 3UL << 59 in the last check is
        ' refused.
        Dim locked = CStr(2UL << 59)
        Assert.True(ExecutionCondition.CheckDataIsOk("1,1," & locked, cond, keys))
        ' Refused: empty text, two fields, a non-numeric second field, no conditions, no keys, key
        ' code 3 where keys offer 1 and 2, first field 5, and the other third value.
        Assert.False(ExecutionCondition.CheckDataIsOk("", cond, keys))
        Assert.False(ExecutionCondition.CheckDataIsOk("1,1", cond, keys))
        Assert.False(ExecutionCondition.CheckDataIsOk("1,x," & locked, cond, keys))
        Assert.False(ExecutionCondition.CheckDataIsOk("1,1," & locked, Nothing, keys))
        Assert.False(ExecutionCondition.CheckDataIsOk("1,1," & locked, cond, {}))
        Assert.False(ExecutionCondition.CheckDataIsOk("1,3," & locked, cond, keys))
        Assert.False(ExecutionCondition.CheckDataIsOk("5,1," & locked, cond, keys))
        Assert.False(ExecutionCondition.CheckDataIsOk("1,1," & CStr(3UL << 59), cond, keys))
        ' An empty condition is accepted only on a row that follows another scene (CallRow in its tag).
        Dim accepted As New List(Of Boolean)
        Ui.Run(Sub()
                   ' A bare 9-row, 8-column grid in which only row 8's column-6 tag carries
                   ' CallRow; of the two row tags, the second is accepted and the first refused.
                   Dim g As New FlexCell.Grid With {.Rows = 9, .Cols = 8}
                   Dim rows = {New TableRowTag(), New TableRowTag()}.ToList()
                   g.Cell(8, 6).Tag = "{""CallRow"":""1""}"
                   accepted.Add(ExecutionCondition.CheckDataIsOk("", cond, keys, rows(0), rows, g))
                   accepted.Add(ExecutionCondition.CheckDataIsOk("", cond, keys, rows(1), rows, g))
               End Sub)
        Assert.Equal({False, True}, accepted)
    End Sub

    ' Opens the 执行条件 dialog on a row as the table does (double-click of column 6), runs steps in it, and on OK writes its tag and result back.
    Private Shared Sub EditCondition(g As FlexCell.Grid, rows As List(Of TableRowTag), row As Integer, keys As String(), steps As Action(Of Form))
        ' G_celltag falls back to a new dictionary when the cell's tag deserializes to Nothing.
        Dim fc As New ExecutionCondition With {.G_grid = g, .G_ActionConfiguration = rows, .G_Row = row, .G_ConfigActionConcitons = Conditions(), .G_input = g.Cell(row, 6).Text, .G_ModeDevType = keys,
            .g_BasicClasses = NordaVik.XmlSerializer.DeserializeFormXml(Of DeviceObjectClasses)(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "Model", "BaseModel", "LogicBase.xml")),
            .G_celltag = If(Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(g.Cell(row, 6).Tag), New Dictionary(Of String, String))}
        ' Mono's ComboBox raises no TextChanged when its selection is set in code, as .NET's does, so the key type's is raised here.
        Ui.Run(Sub()
                   ' Only OK writes back, putting the tag in as JSON and the result as text; any
                   ' other result leaves the cell as it was.
                   If fc.ShowDialog() <> DialogResult.OK Then Return
                   g.Cell(row, 6).Tag = Newtonsoft.Json.JsonConvert.SerializeObject(fc.G_celltag)
                   g.Cell(row, 6).Text = fc.G_Result
               End Sub, Function(f) Once(f, Sub()
                                                GetType(Control).GetMethod("OnTextChanged", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ui.Member(f, "Cob_KeyType"), {EventArgs.Empty})
                                                steps(f)
                                            End Sub))
    End Sub

    <Fact>
    Public Sub ExecutionConditionLinksRowsToAHostSceneAndMovesOrClearsTheLink()
        ' Rows 7 to 10 of one key device, scenes 1 to 4, all with key code 1.
        Dim g As FlexCell.Grid = Nothing
        ' Each tag is a KEY row with condition 1,1,0 in column 6.
        Dim rows = Enumerable.Range(0, 4).Select(Function(i) New TableRowTag With {.G_DevNodeName = "KEY", .G_DicRow = New Dictionary(Of Integer, String) From {{6, "1,1,0"}}}).ToList()
        Ui.Run(Sub()
                   g = New FlexCell.Grid With {.Rows = 11, .Cols = 8}
                   For r = 7 To 10
                       ' Column 3 holds the scene, row minus 6, so rows 7 to 10 are scenes 1 to 4.
                       g.Cell(r, 3).Text = CStr(r - 6)
                       g.Cell(r, 5).Text = "按键" & r
                       g.Cell(r, 6).Text = "1,1,0"
                   Next
               End Sub)
        Dim keys = {"1 按下", "2 松开"}
        Dim link = Function(scene As String) New Action(Of Form)(Sub(f)
                                                                      Dim combo = DirectCast(Ui.Member(f, "ComboBox1"), ComboBox)
                                                                      ' Picks the item whose text before the first space
                                                                      ' is the scene; "" matches the empty item, which
                                                                      ' clears the link.
                                                                      combo.SelectedItem = combo.Items.Cast(Of String).First(Function(i) i.Split(" "c)(0) = scene)
                                                                      Ui.Click(f, "Button1")
                                                                  End Sub)
        ' CallRowA in a row's column-6 tag lists the rows linked to that row's scene.
        Dim callRowA = Function(r As Integer) Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(g.Cell(r, 6).Tag)("CallRowA")
        ' A card key type keeps the edited row (9) and picks the item whose code is 1, not 1365; no key type at all still opens.
        Dim offered As String() = Nothing, keyType As String = Nothing
        EditCondition(g, rows, 9, {"1365 所有卡插入", "1 客人卡插入"}, Sub(f)
                                                                        offered = DirectCast(Ui.Member(f, "ComboBox1"), ComboBox).Items.Cast(Of String).ToArray()
                                                                        keyType = DirectCast(Ui.Member(f, "Cob_KeyType"), ComboBox).Text
                                                                        f.Close()
                                                                    End Sub)
        Assert.Equal("1 客人卡插入", keyType)
        ' Row 9's own scene, 3, is not offered, and the list starts with the empty item.
        Assert.Equal({"", "1 按键7", "2 按键8", "4 按键10"}, offered)
        EditCondition(g, rows, 9, {}, Sub(f) f.Close())
        ' Rows 9 and 8 follow scene 1, then row 9 moves to scene 4 and row 8 leaves.
        EditCondition(g, rows, 9, keys, link("1"))
        EditCondition(g, rows, 8, keys, link("1"))
        ' Rows 9 and 8 join scene 1 in that order, so row 7's list reads "3,2", each row given as
        ' its row minus 6, which here equals its scene.
        Assert.Equal("3,2", callRowA(7))
        EditCondition(g, rows, 9, keys, link("4"))
        ' Moving row 9 to scene 4 drops it from row 7's list and adds it to row 10's.
        Assert.Equal({"2", "3"}, {callRowA(7), callRowA(10)})
        EditCondition(g, rows, 8, keys, link(""))
        ' Unlinking row 8 leaves row 7's list empty.
        Assert.Equal("", callRowA(7))
    End Sub

    <Fact>
    Public Sub ReleaseWithAWrongPasswordUploadsAndRecordsNothing()
        Dim main = NewTable("TestGroup", "TestHotel", "Single")
        Try
            Ui.Run(Sub() Ui.Click(main, "ToolStripButton9"),
                   Function(f)
                       DirectCast(Ui.Member(f, "CheckBox2"), CheckBox).Checked = True
                       DirectCast(Ui.Member(f, "Firmware_box"), ComboBox).SelectedItem = "C1F_A_L2_42_1_M.hex"
                       DirectCast(Ui.Member(f, "ReleaseNotes_txt"), TextBox).Text = "logic table"
                       DirectCast(Ui.Member(f, "ReleasePassword_txt"), TextBox).Text = "wrong"
                       Ui.Click(f, "Confirm_btn")
                       Return DialogResult.None
                   End Function)
            ' A wrong password stops the release at this message.
            Assert.Equal("发布密码错误", Ui.Messages.Last())
            Assert.Equal(0, Query(Conn, "SELECT * FROM tbl_configured_devlist WHERE RoomTypeID = '2003'").Rows.Count)
            ' Passes when the folder is missing or holds no released file.
            Assert.False(Directory.Exists(FtpRoot & "/Data/Config/TestGroup/1002-TestHotel/") AndAlso Directory.GetFiles(FtpRoot & "/Data/Config/TestGroup/1002-TestHotel/", "*_Config-1002-TestHotel-Single-*").Any())
            Assert.Equal(0, Query(Conn, "SELECT * FROM tbl_profile_upload_logs WHERE RoomTypeID = 2003").Rows.Count)
            ' The version stays 0.
            Assert.Equal(0, Query(Conn, "SELECT CFG_CURR_VER FROM tbl_room_type_list WHERE ROOM_TYPE_OLD_ID = 2003").Rows(0)(0))
        Finally
            Session.Close(main)
            ' Device-list rows and local config files are still removed, in case the release wrote
            ' any.
            Query(Conn, "DELETE FROM tbl_configured_devlist WHERE RoomTypeID = '2003'")
            For Each f In Directory.GetFiles("/NordaVik/Data/Config/TestGroup/1002-TestHotel/", "*_Config-1002-TestHotel-Single-*")
                File.Delete(f)
            Next
        End Try
    End Sub
End Class
