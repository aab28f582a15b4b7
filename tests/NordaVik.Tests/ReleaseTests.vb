Imports MySql.Data.MySqlClient

''' <summary>
''' Opening a released config, sync download and version history, project sync and model sync,
''' release to project and firmware release, against the FTP server and
''' MariaDB on this machine. Each test gets its own room type RelTest (2901) under DemoHotel.
''' </summary>
Public Class ReleaseTests
    Implements IDisposable

    ''' <summary>
    ''' Each Sql call opens its own connection to the local MariaDB with this string.
    ''' </summary>
    Private Const Conn As String = "Server=127.0.0.1;Port=3306;Database=pelretia_rcu_db;Uid=nordavik;Pwd=nordavik;charset=utf8;"
    ''' <summary>
    ''' Local folder behind the FTP server; the tests hash uploaded files here directly.
    ''' </summary>
    Private Const FtpRoot As String = "/srv/nordavik-ftp"
    ''' <summary>
    ''' Path on the server side; the application's local copies sit under /NordaVik plus this same
    ''' path.
    ''' </summary>
    Private Const ConfigDir As String = "/Data/Config/DemoGroup/1001-DemoHotel/"
    Private Const ModelDir As String = "/NordaVik/Data/Model/"
    ''' <summary>
    ''' Firmware name used only by the firmware release test, and removed from the server folder and
    ''' the log table by Dispose.
    ''' </summary>
    Private Const HexName As String = "C1_FW_L2_12_3_2901.hex"
    Private ReadOnly Temp As String = Path.Combine(Path.GetTempPath(), "ReleaseTests")

    ''' <summary>
    ''' xUnit makes a new instance for each test, so Dispose first clears leftovers of an aborted
    ''' run, then room type 2901 is inserted with release password release123, version 0 and an
    ''' empty App_Cfg_For_L2.
    ''' </summary>
    Public Sub New()
        Dispose()
        Directory.CreateDirectory(Temp)
        Sql("INSERT INTO tbl_room_type_list (ROOM_TYPE_OLD_ID, HOTEL_OLD_ID, ROOM_TYPE_NAME, PASSWORD, CFG_CURR_VER, APPTYPE, App_Cfg_For_L2, App_Cfg_For_L4) VALUES (2901, 101, 'RelTest', 'release123', 0, 'App_Cfg', '', '')")
    End Sub

    ''' <summary>
    ''' Removes whatever a test can leave behind: the room type row, its upload logs, the log for
    ''' HexName, the model row, the RelTest configs on both sides, the model folders, Temp and the
    ''' uploaded hex. File.Delete ignores a missing file, so this also works before any test has
    ''' run.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Sql("DELETE FROM tbl_room_type_list WHERE ROOM_TYPE_OLD_ID = 2901")
        Sql("DELETE FROM tbl_profile_upload_logs WHERE RoomTypeID = '2901'")
        Sql("DELETE FROM tbl_firmware_upload_logs WHERE FileName = @p0", HexName)
        Sql("DELETE FROM tbl_model_file_data WHERE XML_FileName = 'reltest.txt'")
        For Each d In {FtpRoot & ConfigDir, "/NordaVik" & ConfigDir}
            ' Only names containing -RelTest- are deleted, so other room types' configs in the
            ' shared folder stay.
            If Directory.Exists(d) Then Array.ForEach(Directory.GetFiles(d, "*-RelTest-*"), AddressOf File.Delete)
        Next
        For Each d In {FtpRoot & "/Data/Model/RelTest", ModelDir & "RelTest", Temp}
            If Directory.Exists(d) Then Directory.Delete(d, True)
        Next
        File.Delete(FtpRoot & "/Data/Firmware/" & HexName)
    End Sub

    <Fact>
    Public Sub ReleaseUploadsTheConfigRecordsItAndItOpensAgain()
        Dim main = Open()
        ' Release returns the shown messages, so the completion text is searched among them.
        Assert.Contains("发布完成", Release(main, "release123"))
        Session.Close(main)
        Dim rt = RoomType()
        Dim name = CStr(rt("CONFIG_XML"))
        ' The expected name is version 1, hotel code and name, room type, then twelve digits, with
        ' an .xml extension.
        Assert.Matches("^1_Config-1001-DemoHotel-RelTest-\d{12}\.xml$", name)
        Assert.Equal(1, CInt(rt("CFG_CURR_VER")))
        ' Both the .xml and the matching .dat must be on the server, with MD5s equal to those
        ' recorded in the room type row.
        Assert.Equal(Md5(FtpRoot & ConfigDir & name), CStr(rt("CONFIG_XML_MD5")))
        Assert.Equal(Md5(FtpRoot & ConfigDir & name.Replace(".xml", ".dat")), CStr(rt("CONFIG_BIN_MD5")))
        ' The firmware chosen in AnswerRelease must be written into App_Cfg_For_L2, which the
        ' constructor left empty.
        Assert.Equal("C1F_A_L2_42_1_M.hex", CStr(rt("App_Cfg_For_L2")))
        Dim log = Sql("SELECT * FROM tbl_profile_upload_logs WHERE RoomTypeID = '2901'").Rows.Cast(Of DataRow).Single()
        Assert.Equal(name, CStr(log("XML_FileName")))
        Assert.Equal("RCU-01", CStr(log("RCU_Model")))
        ' Directory is stored with backslashes and no trailing separator, so
        ' /Data/Config/DemoGroup/1001-DemoHotel/ becomes \Data\Config\DemoGroup\1001-DemoHotel.
        Assert.Equal(ConfigDir.TrimEnd("/"c).Replace("/", "\"), CStr(log("Directory")))
        Assert.Matches("^[0-9A-F]{2}(:[0-9A-F]{2}){5}$", CStr(log("PC_MAC")))

        ' A fresh window without the local copy fetches it over FTP and loads it ("打开文件").
        File.Delete("/NordaVik" & ConfigDir & name)
        main = Open()
        Ui.Run(Sub()
                   SelectRoomType(main)
                   ' With the local copy gone, this command must download the file and load it
                   ' into GrdEvent.
                   Ui.Click(main, "ToolStripMenuItem4")
               End Sub)
        ' Messages, the opened path and the grid text are copied before Session.Close, so the
        ' asserts work from copies.
        Dim msgs = Ui.Messages.ToList()
        Dim opened = CStr(Ui.Member(main, "g_Xml_FullName"))
        Dim text = GridText(main)
        Session.Close(main)
        Assert.Contains("文件下载成功", msgs)
        Assert.EndsWith(name, opened)
        Assert.Contains("RCU-01", text)
    End Sub

    <Fact>
    Public Sub OpeningAConfigThatDiffersFromTheCloudSyncsItFirst()
        Dim main = Open()
        Release(main, "release123")
        Session.Close(main)
        Dim name = CStr(RoomType()("CONFIG_XML"))
        ' The appended comment changes the local MD5 but keeps the file name, so opening it must
        ' trigger the difference prompt.
        File.AppendAllText("/NordaVik" & ConfigDir & name, "<!-- edited -->")
        main = Open()
        Ui.Run(Sub()
                   Dim tree = DirectCast(Ui.Member(main, "TvwMain"), TreeViewEx)
                   SelectRoomType(main)
                   ' A left double-click with a click count of 2 on the selected node opens the
                   ' config, as a user's double-click would.
                   tree.PerformNodeMouseDoubleClick(New TreeNodeMouseClickEventArgs(tree.SelectedNode, MouseButtons.Left, 2, 0, 0))
               End Sub)
        Dim msgs = Ui.Messages.ToList()
        Dim opened = CStr(Ui.Member(main, "g_Xml_FullName"))
        Session.Close(main)
        Assert.Contains("本地文件和云端文件存在差异，是否同步云端文件", msgs)
        ' The local file must again hash to the released MD5, so it has been replaced by the cloud
        ' copy.
        Assert.Equal(CStr(RoomType()("CONFIG_XML_MD5")), Md5("/NordaVik" & ConfigDir & name))
        Assert.EndsWith(name, opened)
    End Sub

    <Fact>
    Public Sub SyncDownloadAndMakingAHistoryRowTheLatest()
        Dim main = Open()
        Release(main, "release123")
        Dim first = CStr(RoomType()("CONFIG_XML"))
        ' Deleting the local copy makes ToolStripMenuItem3 fetch it again.
        File.Delete("/NordaVik" & ConfigDir & first)
        Ui.Run(Sub()
                   SelectRoomType(main)
                   Ui.Click(main, "ToolStripMenuItem3")
               End Sub)
        Assert.Contains("文件下载成功", Ui.Messages)
        Assert.True(File.Exists("/NordaVik" & ConfigDir & first))

        Dim listed As New List(Of String)
        Dim shown = 0
        Dim opened = ""
        Ui.Run(Sub()
                   SelectRoomType(main)
                   Ui.Click(main, "ToolStripMenuItem")
                   opened = CStr(Ui.Member(main, "g_Xml_FullName"))
               End Sub,
               Function(f)
                   ' The function gets each form that appears during the run; any form other than
                   ' VersionHistory goes to AnswerRelease, which answers the release dialog with
                   ' release123 and cancels anything else.
                   If Not TypeOf f Is VersionHistory Then Return AnswerRelease(f, "release123")
                   shown += 1
                   Dim grid = DirectCast(Ui.Member(f, "HVTab"), FlexCell.Grid)
                   If shown = 1 Then
                       ' "更新选中为最新" on the only release, then "打开选中文件" on it (now the older row).
                       listed.AddRange(Enumerable.Range(1, grid.Rows - 1).Select(Function(r) grid.Cell(r, 1).Text))
                       Ui.ClickCell(grid, 1, 1)
                       Ui.Click(f, "ReleaseFile")
                   ElseIf shown = 2 Then
                       ' On the second showing the list holds two rows, and row 2 is the first
                       ' release.
                       Ui.ClickCell(grid, 2, 1)
                       Ui.Click(f, "OpenFile")
                   Else
                       ' Any further showing is cancelled so the run can finish.
                       Return DialogResult.Cancel
                   End If
                   Return DialogResult.None
               End Function)
        Dim msgs = Ui.Messages.ToList()
        Session.Close(main)
        Assert.Equal({first}, listed)
        Assert.EndsWith(first, opened)
        Assert.Contains("已更新为最新", msgs)
        Dim rt = RoomType()
        Dim latest = CStr(rt("CONFIG_XML"))
        Assert.StartsWith("2_Config-1001-DemoHotel-RelTest-", latest)
        Assert.Equal(2, CInt(rt("CFG_CURR_VER")))
        ' Version 2 re-releases the first file, so its server copy must hash the same as the local
        ' first file.
        Assert.Equal(Md5("/NordaVik" & ConfigDir & first), Md5(FtpRoot & ConfigDir & latest))
        ' One log row per release: the original and the re-release.
        Assert.Equal(2, Sql("SELECT * FROM tbl_profile_upload_logs WHERE RoomTypeID = '2901'").Rows.Count)
    End Sub

    <Fact>
    Public Sub WrongReleasePasswordUploadsAndRecordsNothing()
        Dim main = Open()
        Assert.Contains("发布密码错误", Release(main, "wrong"))
        Session.Close(main)
        ' No file with -RelTest- in its name may reach the server folder.
        Assert.Empty(Directory.GetFiles(FtpRoot & ConfigDir, "*-RelTest-*"))
        Assert.Equal(0, Sql("SELECT * FROM tbl_profile_upload_logs WHERE RoomTypeID = '2901'").Rows.Count)
        Assert.Equal(0, CInt(RoomType()("CFG_CURR_VER")))
    End Sub

    <Fact>
    Public Sub ProjectSyncListsRoomTypesAndModelSyncFetchesModelFiles()
        Directory.CreateDirectory(FtpRoot & "/Data/Model/RelTest")
        ' The ticks make the content unique to this run, so a leftover local copy cannot pass the
        ' MD5 check.
        File.WriteAllText(FtpRoot & "/Data/Model/RelTest/reltest.txt", "model " & Now.Ticks)
        ' In a MySQL string literal each \\ is one backslash, so the stored Directory is
        ' \Data\Model\RelTest.
        Sql("INSERT INTO tbl_model_file_data (Directory, XML_FileName, XLM_MD5, Available) VALUES ('\\Data\\Model\\RelTest', 'reltest.txt', @p0, 1)", Md5(FtpRoot & "/Data/Model/RelTest/reltest.txt"))
        Dim local = ModelDir & "RelTest/reltest.txt"
        Dim main = Open()
        ' The sync must deliver the file after Open, with no click, within WaitFor's limit of
        ' about 60 seconds.
        Assert.True(WaitFor(Function() File.Exists(local)))
        File.Delete(local)
        ' ToolStripStatusLabel1 starts another pass, which must bring the deleted file back.
        Ui.Run(Sub() Ui.Click(main, "ToolStripStatusLabel1"))
        Assert.True(WaitFor(Function() File.Exists(local) AndAlso Md5(local) = Md5(FtpRoot & "/Data/Model/RelTest/reltest.txt")))
        ' A stale local copy is replaced, not resumed from its length.
        File.WriteAllText(local, "stale")
        Ui.Run(Sub() Ui.Click(main, "ToolStripStatusLabel1"))
        Assert.True(WaitFor(Function() File.Exists(local) AndAlso Md5(local) = Md5(FtpRoot & "/Data/Model/RelTest/reltest.txt")))

        Dim rows As New List(Of String)
        Ui.Run(Sub()
                   Ui.Click(main, "tsb_SyncConfigFiles")
                   Dim f = Application.OpenForms.OfType(Of frm_ProjectSync).Single()
                   Dim grid = DirectCast(Ui.Member(f, "grd_Project_Sync"), FlexCell.Grid)
                   ' Columns 2 and 3 are joined with /, so the RelTest row marked 云端 and a row
                   ' with an empty column 2 marked 本地 are both expected.
                   rows.AddRange(Enumerable.Range(1, grid.Rows - 1).Select(Function(r) grid.Cell(r, 2).Text & "/" & grid.Cell(r, 3).Text))
                   f.Close()
               End Sub)
        Session.Close(main)
        Assert.Contains("RelTest/云端", rows)
        Assert.Contains("/本地", rows)
        ' A pass whose database listing fails is reported as failed, not as done.
        Dim sync As New pelretiaFtpServer(ModelDir, "Server=127.0.0.1;Port=1;Uid=nordavik;Pwd=nordavik;")
        Dim states As New Concurrent.ConcurrentQueue(Of Integer)
        ' The handler runs on the worker thread, hence the ConcurrentQueue; it keeps the flags in
        ' the order they are raised.
        AddHandler sync.updateIcon, Sub(flag) states.Enqueue(flag)
        ThreadPool.QueueUserWorkItem(Sub() sync.PushBasket())
        Assert.True(WaitFor(Function() states.Count >= 2))
        sync.IsRuning = False
        ' The first two flags raised must be 0, then 1.
        Assert.Equal({0, 1}, states.Take(2))
    End Sub

    <Fact>
    Public Sub FirmwareReleaseUploadsTheHexAndRecordsIt()
        Dim hex = Path.Combine(Temp, HexName)
        File.WriteAllText(hex, ":00000001FF" & vbLf)
        Dim main = Open()
        Assert.Contains("固件上传完成！", ReleaseFirmware(main, hex, "Hex_Code"))
        Session.Close(main)
        Assert.Equal(Md5(hex), Md5(FtpRoot & "/Data/Firmware/" & HexName))
        Dim log = Sql("SELECT * FROM tbl_firmware_upload_logs WHERE FileName = @p0", HexName).Rows.Cast(Of DataRow).Single()
        Assert.Equal("Hex_Code", CStr(log("AppType")))
        Assert.Equal(Md5(hex), CStr(log("MD5Val")))
        ' FilePath keeps backslashes and a trailing one, unlike the Directory column of the
        ' profile logs.
        Assert.Equal("\Data\Firmware\", CStr(log("FilePath")))
        Dim rt = RoomType()
        ' Choosing Hex_Code with model C5 in FillFirmwareForm must write the file name and model
        ' into this room type's Hex_Code columns.
        Assert.Equal(HexName, CStr(rt("Hex_Code_For_L2")))
        Assert.Equal("C5", CStr(rt("Hex_Code_For_Model")))
    End Sub

    <Fact>
    Public Sub FirmwareWhoseNameExistsOnTheServerIsRefused()
        ' This name is already on the server (it is the firmware AnswerRelease picks), so this
        ' upload must be refused.
        Dim hex = Path.Combine(Temp, "C1F_A_L2_42_1_M.hex")
        File.WriteAllText(hex, ":00000002FE" & vbLf)
        ' Hashed before the attempt; the server file must be unchanged afterwards.
        Dim before = Md5(FtpRoot & "/Data/Firmware/C1F_A_L2_42_1_M.hex")
        Dim main = Open()
        Assert.Contains("云端已存在同名文件", ReleaseFirmware(main, hex, "App_Cfg"))
        Session.Close(main)
        Assert.Equal(before, Md5(FtpRoot & "/Data/Firmware/C1F_A_L2_42_1_M.hex"))
        ' Only the one existing log row for that name may remain; Dispose does not delete it.
        Assert.Equal(1, Sql("SELECT * FROM tbl_firmware_upload_logs WHERE FileName = 'C1F_A_L2_42_1_M.hex'").Rows.Count)
    End Sub

    ''' <summary>
    ''' Signs in and selects DemoHotel under DemoGroup, the starting point of every release test.
    ''' </summary>
    Private Shared Function Open() As FrmMain
        Dim main = Session.Login()
        Session.PickHotel(main, "DemoGroup", "DemoHotel")
        Return main
    End Function

    ''' <summary>New table from the shipped RCU model ("新建"), then "发布到项目" with the given release password.</summary>
    Private Shared Function Release(main As FrmMain, pwd As String) As List(Of String)
        ' The shipped RCU model reaches the data folder through the model sync.
        Assert.True(WaitFor(Function() File.Exists(ModelDir & "RCUModel/RCU-01.xml")))
        ' The file dialog opened by TsBtnNewFile is answered by PickFile with the RCU-01 model
        ' path.
        Ui.Run(Sub() Ui.Click(main, "TsBtnNewFile"), Function(f) PickFile(f, ModelDir & "RCUModel/RCU-01.xml"))
        Ui.Run(Sub()
                   SelectRoomType(main)
                   Ui.Click(main, "tsb_ReleaseToProjcet")
               End Sub, Function(f) AnswerRelease(f, pwd))
        ' Callers search these messages for the release outcome.
        Return Ui.Messages.ToList()
    End Function

    ''' <summary>
    ''' Fills in the release dialog (password, notes, CheckBox2 and the firmware
    ''' C1F_A_L2_42_1_M.hex) and confirms; any other form is cancelled.
    ''' </summary>
    Private Shared Function AnswerRelease(f As Form, pwd As String) As DialogResult
        If Not TypeOf f Is ReleaseControl_frn Then Return DialogResult.Cancel
        DirectCast(Ui.Member(f, "ReleasePassword_txt"), TextBox).Text = pwd
        DirectCast(Ui.Member(f, "ReleaseNotes_txt"), TextBox).Text = "ReleaseTests"
        DirectCast(Ui.Member(f, "CheckBox2"), CheckBox).Checked = True
        DirectCast(Ui.Member(f, "Firmware_box"), ComboBox).SelectedItem = "C1F_A_L2_42_1_M.hex"
        Ui.Click(f, "Confirm_btn")
        Return DialogResult.None
    End Function

    ''' <summary>"上传固件" behind its password, then FrmReleaseFirmware2 filled in as a user does.</summary>
    Private Shared Function ReleaseFirmware(main As FrmMain, hex As String, type As String) As List(Of String)
        ' Ensures FillFirmwareForm is queued only once, even if FrmReleaseFirmware2 reaches the
        ' function more than once.
        Dim started = False
        Ui.Run(Sub() Ui.Click(main, "UploadFirmware_btn"),
               Function(f)
                   ' DialogForm is matched by its type name; the file dialog gets the hex path.
                   If f.GetType().Name = "DialogForm" Then Return PickFile(f, hex)
                   If TypeOf f Is FrmReleaseFirmware2 Then
                       ' Runs after this answer returns, so the file dialog it opens gets answered too.
                       If Not started Then f.BeginInvoke(Sub() FillFirmwareForm(f, type))
                       started = True
                       Return DialogResult.None
                   End If
                   ' InputBox "请输入固件发布密码"
                   f.Controls.OfType(Of TextBox).Single().Text = "<FIRMWARE_RELEASE_PASSWORD>"
                   ' Any form that reaches this point must hold exactly one TextBox, or Single
                   ' throws.
                   f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                   Return DialogResult.None
               End Function)
        Return Ui.Messages.ToList()
    End Function

    ''' <summary>
    ''' Sets the firmware type, opens the file picker (answered with the hex by ReleaseFirmware),
    ''' adds model C5 and both check boxes for Hex_Code, notes the remark, then confirms.
    ''' </summary>
    Private Shared Sub FillFirmwareForm(f As Form, type As String)
        Commit(Ui.Member(f, "Firmware_cbo"), type)
        Ui.Click(f, "SelectFile_btn")
        If type = "Hex_Code" Then
            Commit(Ui.Member(f, "ApplicableModels_cbo"), "C5")
            DirectCast(Ui.Member(f, "hotel_chk"), CheckBox).Checked = True
            DirectCast(Ui.Member(f, "Roon_chk"), CheckBox).Checked = True
        End If
        DirectCast(Ui.Member(f, "Remark_txt"), TextBox).Text = "ReleaseTests"
        Ui.Click(f, "Ok_btn")
    End Sub

    ''' <summary>Picks an item in a drop-down the way a user does, raising SelectionChangeCommitted.</summary>
    Private Shared Sub Commit(combo As ComboBox, item As String)
        combo.SelectedItem = item
        ' Setting SelectedItem alone does not raise SelectionChangeCommitted, so the protected
        ' OnSelectionChangeCommitted is invoked by reflection.
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(combo, {EventArgs.Empty})
    End Sub

    Private Shared Sub SelectRoomType(main As FrmMain)
        Dim tree = DirectCast(Ui.Member(main, "TvwMain"), TreeView)
        ' The path is the first root node, its child named RelTest, and that child's first node;
        ' First throws if RelTest is missing.
        tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "RelTest").Nodes(0)
    End Sub

    Private Shared Function GridText(main As FrmMain) As String
        Dim grid = DirectCast(Ui.Member(main, "GrdEvent"), FlexCell.Grid)
        ' Every cell, header row and column included, is taken row by row and joined with |, so
        ' empty cells still add a separator.
        Return String.Join("|", From r In Enumerable.Range(0, grid.Rows), c In Enumerable.Range(0, grid.Cols) Select grid.Cell(r, c).Text)
    End Function

    Private Shared Function RoomType() As DataRow
        ' Rows(0) is the room type that the constructor inserted.
        Return Sql("SELECT * FROM tbl_room_type_list WHERE ROOM_TYPE_OLD_ID = 2901").Rows(0)
    End Function

    ''' <summary>
    ''' Polls up to 300 times with 200 ms sleeps, about 60 seconds, and returns as soon as done is
    ''' true.
    ''' </summary>
    Private Shared Function WaitFor(done As Func(Of Boolean)) As Boolean
        For i = 1 To 300
            If done() Then Return True
            Thread.Sleep(200)
        Next
        Return False
    End Function

    Private Shared Function Md5(file As String) As String
        Using h = Security.Cryptography.MD5.Create()
            ' The result is uppercase hex with no dashes, e.g. bytes 0A FF give 0AFF, the form
            ' compared with the MD5 columns.
            Return BitConverter.ToString(h.ComputeHash(IO.File.ReadAllBytes(file))).Replace("-", "")
        End Using
    End Function

    Private Shared Function Sql(query As String, ParamArray args() As Object) As DataTable
        Using c As New MySqlConnection(Conn), cmd As New MySqlCommand(query, c)
            For i = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, args(i))
            Next
            Dim t As New DataTable()
            Using a As New MySqlDataAdapter(cmd)
                a.Fill(t)
            End Using
            Return t
        End Using
    End Function
End Class
