' Manages the main form's configuration files: starting a new one from an RCU model, opening and
' saving configuration XML, loading the basic-class and condition XML it depends on, and releasing
' a file by FTP upload and database update. The open and new handlers follow one sequence: pause
' the model's error-highlight timer, offer to save unsaved edits, pick a file, load class and
' condition files into _basicClass and _condictions and hand them to _grdModel, then refresh the
' title, resource list and view and rerun the global rule check. g_Xml_FullName holds the current
' path, which saving, title updates and release all read or write. Option Compare Text makes = and
' <> between strings case-insensitive, though String.Equals and String.Replace stay ordinal.
Option Compare Text

Imports System.Text
Imports NordaVik.GridModel
Imports NordaVik.XmlSerializer
Imports NordaVik.TELROLIXModule
Imports FlexCell
Imports System.IO
Imports System.Management
Imports System.Data.SQLite
Imports MySql.Data
Imports Newtonsoft.Json

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens a configuration XML into _grdModel, then loads the basic-class and condition files
    ''' whose names the loaded model carries, so Load must run before those two filename reads.
    ''' </summary>
    Private Sub TsBtnLoad_Click(sender As Object, e As EventArgs) Handles TsBtnLoad.Click
        Me.Cursor = Cursors.WaitCursor
        ' Set only when an existing model's timer and rule check were switched off, so Finally
        ' turns them back on after any Exit Sub or exception; a model created below was never
        ' paused and is left alone.
        Dim ruleCheckStopped As Boolean = False

        Try
            Dim _output_lvl As Integer, _error_lvl As Integer
            If _grdModel IsNot Nothing Then
                _grdModel.DebugPrintTimeSpent("1 Press Load button")
                _grdModel.CreateErrHightTimer(False)
                _grdModel._gIsEnableGobleRuleCheck = False
                ruleCheckStopped = True
                '当前文件已修改
                If (_grdModel._isCellChanged) Then
                    Dim strPrompt As String
                    Dim strTitle As String

                    strTitle = "请先保存当前编辑的文件！"
                    strPrompt = "当前文件尚未保存，请保存后再打开新的文件！" + vbCrLf + vbCrLf _
                        + "Yes : 保存当前编辑中的文件，然后打开一个项目。" + vbCrLf _
                        + "No  :不保存当前编辑中的文件，然后打开一个项目。" + vbCrLf _
                        + "Cancel： 取消当前操作，继续编辑当前文件" + vbCrLf
                    ' OkCancel (1) plus AbortRetryIgnore (2) add up to 3, the YesNoCancel button
                    ' set, with Critical adding the error icon; that is why the cases below test
                    ' Yes, No and Cancel.
                    Dim tmpflag As MsgBoxResult = MsgBox(strPrompt, _
                                                         MsgBoxStyle.Critical + _
                                                         MsgBoxStyle.OkCancel + _
                                                         MsgBoxStyle.AbortRetryIgnore, strTitle)

                    ' Yes saves first and continues only if the save succeeds; No continues and
                    ' drops the edits; Cancel or closing the box returns to the current file.
                    Select Case tmpflag
                        Case MsgBoxResult.Yes
                            ' A file that already exists on disk is saved in place; an unnamed or
                            ' missing file goes through the Save As dialog, whose cancel also
                            ' counts as failure.
                            If FileExist(g_Xml_FullName) Then
                                If _grdModel.Save(g_Xml_FullName) = False Then
                                    MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再打开项目！", MsgBoxStyle.Information, "文件保存失败")
                                    Exit Sub
                                End If
                            Else
                                If SaveFileAs() = False Then
                                    MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再打开项目！", MsgBoxStyle.Information, "文件保存失败")
                                    Exit Sub
                                End If
                            End If
                        Case MsgBoxResult.No
                        Case MsgBoxResult.Cancel
                            Exit Sub
                        Case Else
                            Exit Sub
                    End Select
                End If
            Else
                ' 初始化’
                _grdModel = New DeviceEventModel(CompileSchedule)
                ' A fresh model is bound to the form's event grid and resource tree before
                ' anything is loaded into it.
                If _grdModel.Grid Is Nothing Then _grdModel.Grid = GrdEvent
                If _grdModel.TV Is Nothing Then _grdModel.TV = tv_ResourceTree
            End If

            ' 数据流程
            Using LoadXmlDiaLog As New OpenFileDialog

                ' The dialog starts in the configuration folder under the data directory and
                ' restores the process working directory afterwards.
                Dim strDesDir As String = g_DataDir_Path + g_ConfigDir_Path
                LoadXmlDiaLog.InitialDirectory = strDesDir
                LoadXmlDiaLog.RestoreDirectory = True
                LoadXmlDiaLog.Title = "打开文件"
                LoadXmlDiaLog.Filter = "配置文件(*.xml)|*.xml"
                _grdModel.DebugPrintTimeSpent("2 Start Open File")
                If LoadXmlDiaLog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    '================== get full name of project ==================================
                    g_Xml_Name = LoadXmlDiaLog.SafeFileName
                    g_Xml_FullName = LoadXmlDiaLog.FileName
                    _grdModel.DebugPrintTimeSpent("3 Start Load XML")
                    ' On a failed load the path is cleared so the title shows an unnamed file, but
                    ' loading carries on with whatever class and condition filenames the model
                    ' holds.
                    If Not _grdModel.Load(g_Xml_FullName) Then
                        g_Xml_FullName = ""
                    End If
                    _grdModel.DebugPrintTimeSpent("Start Load BasicClass")
                    '================== load class ================================================
                    Dim BasicClassFilename As String = _grdModel.BasicClassFilename
                    ' Either loader shows its own message on failure; leaving here skips the
                    ' refresh and rule check, and Finally re-enables checking.
                    If Not LoadBasicClass(BasicClassFilename) Then Exit Sub
                    '================== load condiction ===========================================
                    _grdModel.DebugPrintTimeSpent("Start Load Condiction")
                    Dim ConditionFileName As String = _grdModel.ConditionFileName
                    If Not LoadCondiction(ConditionFileName) Then Exit Sub
                    '================== assign class and condiction ===============================
                    _grdModel.BasicClasses = _basicClass
                    _grdModel.Condictions = _condictions

                    _grdModel.DebugPrintTimeSpent("Load file complete!")
                End If
            End Using
            '================ update Title bar ==============

            UpdateWindowTitle()
            ' PerformClick runs those buttons' handlers at once, rebuilding the resource list and
            ' resetting the view for the new content; this also runs when the open dialog was
            ' cancelled.
            tsb_UpdateAllResourceList.PerformClick()
            tsb_DefaultView.PerformClick()

            ' 检查

            _grdModel.StartGobleRuleCheck(_output_lvl, _error_lvl)
            ' The highlight timer and global check are switched back on only after the rule check
            ' has run over the new content.
            _grdModel.CreateErrHightTimer(True)
            _grdModel._gIsEnableGobleRuleCheck = True
            ruleCheckStopped = False
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ' Any exception during opening is reported in a box instead of escaping the click
            ' handler.
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Information, "打开文件错误")
        Finally
            Me.Cursor = Cursors.Default
            ' Covers early exits and exceptions that left the paused timer and check disabled.
            If ruleCheckStopped Then
                _grdModel.CreateErrHightTimer(True)
                _grdModel._gIsEnableGobleRuleCheck = True
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Starts a new configuration from an RCU model XML chosen under the RCUModel folder: the
    ''' model's description supplies the name and the basic-class and condition filenames, which are
    ''' loaded and stored on _grdModel before InitGrid builds the grid.
    ''' </summary>
    Private Sub TsBtnNewFile_Click(sender As Object, e As EventArgs) Handles TsBtnNewFile.Click
        Try
            '=== open xml file
            Dim RCU_Model_XmlFilename As String
            Using OpenRcuModelDiag As New OpenFileDialog
                Dim strDesDir As String

                If _grdModel IsNot Nothing Then
                    ' The highlight timer stays off while the model is being replaced and is
                    ' restarted only at the end of the full path.
                    _grdModel.CreateErrHightTimer(False)
                    '当前文件已修改
                    If (_grdModel._isCellChanged) Then
                        Dim strPrompt As String
                        Dim strTitle As String

                        strTitle = "请先保存当前编辑的文件！"
                        strPrompt = "当前文件尚未保存，请保存后再打开新的文件！" + vbCrLf + vbCrLf _
                            + "Yes : 保存当前编辑中的文件，然后新建一个项目。" + vbCrLf _
                            + "No  :不保存当前编辑中的文件，然后新建一个项目。" + vbCrLf _
                            + "Cancel： 取消当前操作，继续编辑当前文件" + vbCrLf

                        ' Same button arithmetic as the open handler: 1 + 2 gives the
                        ' Yes/No/Cancel set.
                        Dim flag As MsgBoxResult = MsgBox(strPrompt, _
                                                          MsgBoxStyle.Critical + _
                                                          MsgBoxStyle.OkCancel + _
                                                          MsgBoxStyle.AbortRetryIgnore, strTitle)

                        Select Case flag
                            Case MsgBoxResult.Yes
                                If FileExist(g_Xml_FullName) Then
                                    If _grdModel.Save(g_Xml_FullName) = False Then
                                        MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再新建项目！", MsgBoxStyle.Information, "文件保存失败")
                                        Exit Sub
                                    End If
                                Else
                                    If SaveFileAs() = False Then
                                        MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再新建项目！", MsgBoxStyle.Information, "文件保存失败")
                                        Exit Sub
                                    End If
                                End If
                            Case MsgBoxResult.No
                            Case MsgBoxResult.Cancel
                                Exit Sub
                            Case Else
                                Exit Sub
                        End Select
                    End If
                Else
                    ' 初始化’
                    _grdModel = New DeviceEventModel(CompileSchedule)
                    If _grdModel.Grid Is Nothing Then _grdModel.Grid = GrdEvent
                    If _grdModel.TV Is Nothing Then _grdModel.TV = tv_ResourceTree
                End If

                ' RCU model files live in an RCUModel subfolder of the model directory.
                strDesDir = g_DataDir_Path + g_ModelDir_Path + "RCUModel\"
                OpenRcuModelDiag.InitialDirectory = strDesDir
                OpenRcuModelDiag.Title = "请选择 RCU 模型文件！"
                OpenRcuModelDiag.Filter = "RCU模型信息(*.xml)|*.xml"

                ' Cancelling the model choice leaves the current file untouched.
                If OpenRcuModelDiag.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                RCU_Model_XmlFilename = OpenRcuModelDiag.FileName
            End Using


            ' Model and class errors are caught here so the form still clears the path and
            ' refreshes afterwards; a loader returning False leaves the whole handler instead.
            Try
                '=== Load model ===
                Dim model = LoadModelFromXml(RCU_Model_XmlFilename)
                '=== Load basic class ===
                If LoadBasicClass(model.Desc.DevBasicClassFilename) = False Then Exit Sub
                '=== Load condictions ===
                If LoadCondiction(model.Desc.DevCondictionFilename) = False Then Exit Sub

                ' The filenames are stored so a later save writes them into the XML, and a later
                ' open can find the same class and condition files.
                _grdModel._RcuModelName = model.Desc.Name
                _grdModel.BasicClassFilename = model.Desc.DevBasicClassFilename
                _grdModel.ConditionFileName = model.Desc.DevCondictionFilename
                _grdModel.BasicClasses = _basicClass
                _grdModel.Condictions = _condictions

                ' The grid is built from the model only after BasicClasses and Condictions are
                ' set.
                _grdModel.InitGrid(model)
            Catch ex As Exception
                MsgBox(String.Format("加载RCU模型错误，{0}", ex.Message))
            End Try

            ' A new configuration has no file yet, so the title shows it as unnamed and the first
            ' save goes through Save As.
            g_Xml_FullName = ""

            UpdateWindowTitle()
            tsb_UpdateAllResourceList.PerformClick()
            tsb_DefaultView.PerformClick()

            ' 检查
            Dim _output_lvl As Integer, _error_lvl As Integer
            ' A full rule check runs on the new grid before the highlight timer restarts.
            _grdModel.StartGobleRuleCheck(_output_lvl, _error_lvl)
            _grdModel.CreateErrHightTimer(True)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "新建文件错误")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the condition XML from the BaseModel folder into _condictions; a missing or invalid
    ''' file shows the error and returns False, and _condictions keeps its previous value because
    ''' the assignment never happens.
    ''' </summary>
    Private Function LoadCondiction(ByVal xmlFileName As String) As Boolean
        Try
            ' Only a filename is expected; the data and model directories are prefixed here.
            Dim strFullName = g_DataDir_Path + g_ModelDir_Path + "BaseModel\" + xmlFileName

            _condictions = DeserializeFormXml(Of ConfigActionConcitons)(strFullName)
        Catch ex As Exception
            MsgBox(String.Format("加载条件文件失败!{0}", ex.Message))
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Same pattern as LoadCondiction, filling _basicClass with the object class definitions from
    ''' the BaseModel folder.
    ''' </summary>
    Private Function LoadBasicClass(ByVal xmlFileName As String) As Boolean
        Try
            Dim strFullName = g_DataDir_Path + g_ModelDir_Path + "BaseModel\" + xmlFileName

            _basicClass = DeserializeFormXml(Of DeviceObjectClasses)(strFullName)
        Catch ex As Exception
            MsgBox(String.Format("加载基类文件失败!{0}", ex.Message))
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Shows the grid's column tip: the title line in black and the tip text in gray.
    ''' </summary>
    Private Sub EventGridTipChanged(sender As Object, e As TipChangedEventArgs)
        RtxColTip.SuspendLayout()
        RtxColTip.Clear()

        ' SelectionColor set before AppendText colours the text that is appended next, so each
        ' colour must be set before its part.
        RtxColTip.SelectionColor = Color.Black
        RtxColTip.AppendText(e.Title + vbNewLine)

        RtxColTip.SelectionColor = Color.Gray
        RtxColTip.AppendText(e.TipString)

        RtxColTip.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Appends one line of model output to the output box, with the message coloured by its type.
    ''' </summary>
    Private Sub GridModelOutputPrint(sender As Object, e As OutputPrintEventArgs)

        With RtxOutput
            .SuspendLayout()

            .SelectionColor = Color.Black
            ' The type name is left-aligned in six characters, so Info prints as "[Info  ]:" and
            ' Error as "[Error ]:", keeping messages lined up.
            .AppendText(String.Format("[{0,-6}]:", e.Type))

            ' Any other type keeps the black set for the prefix.
            Select Case e.Type
                Case OutputPrintEventArgs.Types.Info
                    .SelectionColor = Color.Green

                Case OutputPrintEventArgs.Types.Warn
                    .SelectionColor = Color.OrangeRed

                Case OutputPrintEventArgs.Types.Error
                    .SelectionColor = Color.Red
            End Select

            .AppendText(e.Text + vbNewLine)

            .ResumeLayout(False)
        End With
    End Sub

    Private Sub TsBtnAddActions_Click(sender As Object, e As EventArgs) Handles TsBtnAddActions.Click
        If _grdModel Is Nothing Then
            Return
        End If

        Try
            ' Adds one action node to the grid model; nothing happens when no model exists yet.
            _grdModel.AddActions(1)

        Catch ex As Exception
            MsgBox(String.Format("添加节点失败，{0}", ex.Message))
        End Try
    End Sub

    Private Sub TsBtnAddModel_Click(sender As Object, e As EventArgs) Handles TsBtnAddModel.Click

        If _grdModel Is Nothing Then
            Return
        End If

        Try
            ' Adds one model node, with the same guard and error handling as adding actions.
            _grdModel.AddModel(1)
        Catch ex As Exception
            MsgBox(String.Format("添加节点失败，{0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Releases the current configuration for the selected room type: confirm in the release
    ''' dialog, check the password, save locally, upload by FTP, record MD5 hashes and version in
    ''' the database, then refresh the tree and reopen the node.
    ''' </summary>
    Private Sub ReleaseConfigXmlToDB(ByVal tmpPath As String, ByVal tmpXmlName As String, ByVal cfgVer As String, ByVal newcfgVer As String,
                                     ByVal dic As List(Of Dictionary(Of String, String)))
        ' The confirmation text names the project, the room type chosen by
        ' g_CurrentTreeNodeRoomTypeItemIndex, the file and the old-to-new version.
        Dim mbstr As String = "请确认发布项目和房型：" + vbNewLine + vbNewLine + vbNewLine +
                         "项目分组  ：  " + _project.VerdorName + vbNewLine +
                         "项目编号  ：  " + _project.HotelCode + vbNewLine +
                         "项目名称  ：  " + _project.HotelName + vbNewLine +
                         "房    型  ：  " + _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Name + vbNewLine +
                         "房型ID    ：  " + CStr(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID) + vbNewLine +
                         vbNewLine +
                         "配置文件名 :  " + tmpXmlName + vbNewLine _
        + vbNewLine + "版本号 :  " + cfgVer + "==>" + newcfgVer + vbNewLine
        ' The release password is stored per room type, so each room type can have its own.
        Dim _password As String = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Passwread
        Dim _dia As New ReleaseControl_frn
        ' The dialog's list holds the valid App_Cfg entries from the firmware upload log table.
        _dia.FirmwareList = GetRoonConfigHistoryVersion("tbl_firmware_upload_logs", "`AppType` ='App_Cfg' and `IsValid`='1'", Me.DbConnString)
        _dia.Firmware_txt = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L2
        _dia.ComboBox1_txt = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L4
        _dia.tmpMsgBox = mbstr
        If _dia.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim releasePword As String = _dia.ReleasePassword_txt.Text
            Dim releaseNotes As String = _dia.ReleaseNotes_txt.Text
            Dim fromDic As Dictionary(Of String, String()) = _dia.FromDic

            ' String.Equals compares ordinally, so the password check is case-sensitive despite
            ' Option Compare Text.
            If _password.Equals(releasePword) = False Then
                MsgBox("发布密码错误") : Exit Sub
            Else
                ' The room type's L2 and L4 settings are replaced by the dialog choices before
                ' saving, so the saved file and the project agree.
                If CreateXmlPath() Then
                    _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L2 = _dia.Firmware_box.Text
                    _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L4 = _dia.ComboBox1.Text
                    ' The same relative path is used twice: under the data directory for the local
                    ' save and as-is as the FTP target.
                    Dim savePath As String = g_DataDir_Path + tmpPath + "\" + tmpXmlName
                    Dim ftpPath As String = tmpPath + "\" + tmpXmlName
                    If _grdModel.Save(savePath) Then
                        g_Xml_FullName = savePath
                    Else
                        Exit Sub
                    End If


                    ' Any FTP status other than Success stops the release before the database is
                    ' touched.
                    If TelrolixFtp.CreateObject().FtpUpload(ftpPath, savePath) = FluentFTP.FtpStatus.Success Then
                    Else
                        MsgBox("上传文件错误！") : Exit Sub
                    End If

                    ' The .dat is expected beside the XML with the same base name; ReadAllBytes
                    ' inside GetStringMd5 throws if it is missing, and nothing here catches it.
                    Dim dat_savePath As String = savePath.Replace(".xml", ".dat")
                    Dim RCU_MD5 = GetStringMd5(dat_savePath)
                    Dim dbHotelCode As String = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID
                    Dim dbCfgMD5 = GetStringMd5(savePath)

                    ' Both hashes, the new version, the notes and the dialog's data go to the
                    ' database in one call; failure ends the release without refreshing the tree.
                    If UpdateDatabase(tmpXmlName, dbCfgMD5, RCU_MD5, newcfgVer, releaseNotes, fromDic, dbHotelCode, tmpPath) Then
                        MsgBox("发布完成")
                    Else : Exit Sub
                    End If


                    ' The selected tree node is renamed to the released file, and a synthetic left
                    ' double-click then runs the node's double-click handler to reload it.
                    Dim selectedNode As TreeNode = TvwMain.SelectedNode
                    selectedNode.Text = tmpXmlName
                    UpdateWindowTitle()
                    UpdateTreeView(tmpXmlName)
                    Dim e As New TreeNodeMouseClickEventArgs(TvwMain.SelectedNode, MouseButtons.Left, 2, 0, 0)
                    TvwMain.PerformNodeMouseDoubleClick(e)

                End If

            End If
        End If
    End Sub


    ''' <summary>
    ''' Replaces a room's BLE device rows in the given table: keeps the latest BleKey for the room
    ''' or builds one from the IDs, deletes the old rows, then inserts each dictionary with the four
    ''' identifying columns added.
    ''' </summary>
    Public Sub tbl_room_ble_devlistInsert(ByVal HotelID As String, ByVal RoomTypeID As String, ByVal RoomID As String, ByVal tablename As String, li As List(Of Dictionary(Of String, String)))
        ' An empty room ID stops before any database work.
        If RoomID.Length < 1 Then
            MsgBox("未选择房号") : Exit Sub
        End If
        Dim pjHotelId As Integer = -1, pjRoomTypeId As Integer = -1, pjRoomId As Integer = -1
        Dim finaldata As List(Of Byte) = New List(Of Byte)
        ' TryParse writes 0 on failure, so a non-numeric ID enters the generated key as zero
        ' bytes.
        Integer.TryParse(HotelID.Trim(), pjHotelId)
        Integer.TryParse(RoomTypeID.Trim(), pjRoomTypeId)
        Integer.TryParse(RoomID.Trim(), pjRoomId)
        Dim sqlHotelID As String = MySqlClient.MySqlHelper.EscapeString(HotelID)
        Dim sqlRoomTypeID As String = MySqlClient.MySqlHelper.EscapeString(RoomTypeID)
        Dim sqlRoomID As String = MySqlClient.MySqlHelper.EscapeString(RoomID)
        ' The newest row, by highest ID, supplies the key to reuse; values are escaped, while the
        ' table name is inserted as given.
        Dim SelectSql As String = String.Format("SELECT BleKey FROM {0} WHERE HotelID ='{1}'and RoomTypeID='{2}' and RoomID='{3}' ORDER BY `ID` DESC LIMIT 1", tablename, sqlHotelID, sqlRoomTypeID, sqlRoomID)
        Dim DelSql As String = String.Format("DELETE FROM {0} WHERE HotelID ='{1}'and RoomTypeID='{2}' and RoomID='{3}'", tablename, sqlHotelID, sqlRoomTypeID, sqlRoomID)
        Dim BleKey As String = String.Empty
        Using executor = New DbExecutor(DbExecutor.DbTypeEnum.Mysql, Me.DbConnString)
            executor.Open()
            Dim tmpdt As DataTable
            tmpdt = executor.ExecuteDataTable(SelectSql, True)
            If IsNothing(tmpdt) OrElse tmpdt.Rows.Count = 0 OrElse tmpdt.Columns.Count = 0 Then
                ' nulData has indices 0 to 15, a 16-byte buffer.
                Dim nulData(15) As Byte
                finaldata.AddRange(BitConverter.GetBytes(pjHotelId))
                finaldata.AddRange(BitConverter.GetBytes(pjRoomTypeId))
                finaldata.AddRange(BitConverter.GetBytes(pjRoomId))
                ' Three Int32 values give 12 bytes, so 16 zero bytes are appended (28 in all);
                ' only the first 16 are copied, leaving 4 zero bytes after the IDs.
                If finaldata.Count < 16 Then
                    finaldata.AddRange(nulData)
                End If
                ' On a little-endian machine hotel 5, room type 2, room 101 yield
                ' 05-00-00-00-02-00-00-00-65-00-00-00-00-00-00-00.
                Array.Copy(finaldata.ToArray, (nulData), nulData.Length)
                BleKey = GetbyteTohex(nulData)
            Else
                ' An existing key is reused so the room keeps the same BleKey across releases.
                BleKey = tmpdt.Rows(0)(0)
            End If
            ' The delete runs only after the key is read, so the reused value survives.
            executor.ExecuteDataTable(DelSql, True)
            ' Dictionary.Add throws if a dictionary already holds one of these keys, and the
            ' caller's dictionaries are modified in place.
            For Each i As Dictionary(Of String, String) In li
                i.Add("HotelID", HotelID)
                i.Add("RoomTypeID", RoomTypeID)
                i.Add("RoomID", RoomID)
                i.Add("BleKey", BleKey)

                ' A Nothing result is taken as a failed insert and stops the loop; rows already
                ' inserted stay.
                tmpdt = executor.ExecuteDataTable(executor.CmdHelper.Insert(tablename, i), True)
                If IsNothing(tmpdt) Then Exit For
            Next
            executor.Close()
            ' The failure message appears after the connection is closed.
            If IsNothing(tmpdt) Then
                MsgBox(String.Format("上传{0}BLE设备列表失败,请重新发布", tablename))
                Exit Sub
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Joins bytes as two-digit uppercase hex separated by dashes: {0x0A, 0xFF} gives "0A-FF"; an
    ''' empty array gives an empty string.
    ''' </summary>
    Public Function GetbyteTohex(buff As Byte()) As String
        Dim strHexValue As String = String.Empty
        Dim HexValue As String = String.Empty
        For Each hexdVlue As Byte In buff
            ' Hex drops leading zeros, so single digits get a "0" prefix.
            HexValue = Hex(hexdVlue)
            If HexValue.Length = 1 Then
                HexValue = "0" + HexValue
            End If
            strHexValue = String.Format("{0}{1}-", strHexValue, HexValue)
        Next
        ' Every byte adds a trailing dash, so the last one is cut off.
        If strHexValue.Length > 0 Then : Return strHexValue.Substring(0, strHexValue.Length - 1)
        Else : Return strHexValue
        End If

    End Function
    ''' <summary>
    ''' Builds a 16-character digit string: the string's hash code without its minus sign, followed
    ''' by random digits.
    ''' </summary>
    Public Function getOrderSeq(str As String) As String
        '获取16位随机数，int32

        Dim tmpstr As String = str.GetHashCode.ToString().Replace("-", "")
        Dim randObj As New Random()
        While tmpstr.Length < 16
            ' Random.Next excludes its upper bound, so appended digits are 0 to 8; a hash already
            ' 16 or more characters long returns unchanged.
            tmpstr &= randObj.Next(0, 9)
        End While
        Return tmpstr
    End Function

    ''' <summary>
    ''' Hashes a file's bytes, not a string, and returns 32 uppercase hex characters without
    ''' separators.
    ''' </summary>
    Public Function GetStringMd5(ByVal filePath As String) As String
        Dim StrMd5 As String
        Dim fileData() As Byte = IO.File.ReadAllBytes(filePath)
        Dim hashValue() As Byte = System.Security.Cryptography.MD5.Create.ComputeHash(fileData)
        ''Convert each character present in hashValue to hexadecimal and store it in a string
        StrMd5 = BitConverter.ToString(hashValue)
        ' BitConverter writes pairs like "A1-B2"; removing the dashes leaves the plain hex form.
        StrMd5 = StrMd5.Replace("-", "")
        Return StrMd5
    End Function
    Public Function GetMACaddress() As String
        '定义本地连接(网卡)的MAC地址
        Dim theMacAddress As String = ""
        Dim theNetCardName As String = ""
        Dim objMOS As ManagementObjectSearcher
        Dim objMOC As ManagementObjectCollection
        '通过wmi查询win32_NetworkAdapterConfiguration获取该连接下的所有MAC地址
        objMOS = New ManagementObjectSearcher("select * from win32_NetworkAdapterConfiguration")
        '查询结果集赋值
        Try
            objMOC = objMOS.Get()
        Catch ex As NotImplementedException
            ' Mono has no WMI: the last adapter that is up and not loopback, in WMI's "00:1A:2B:..." form.
            Dim nic = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().LastOrDefault(Function(n) n.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up AndAlso n.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Loopback)
            Return If(nic Is Nothing, "", String.Join(":", nic.GetPhysicalAddress().GetAddressBytes().Select(Function(b) b.ToString("X2"))))
        End Try
        ' Each IP-enabled adapter overwrites the previous one, so the last in WMI order wins; none
        ' yields an empty string.
        For Each mo As ManagementObject In objMOC
            If CBool(mo("IPEnabled")) Then
                theNetCardName = mo.Properties("caption").Value.ToString
                theMacAddress = mo.Properties("MACAddress").Value.ToString()
            End If
        Next
        Return theMacAddress
    End Function
    ''' <summary>
    ''' Sets the title and file label in three cases: no path shows "未命名", an existing file adds its
    ''' name in brackets, and a path whose file is gone shows the plain title.
    ''' </summary>
    Private Sub UpdateWindowTitle()


        If String.IsNullOrEmpty(g_Xml_FullName) Then
            lab_EditingFileNale.Text = "未命名"
            Me.Text = String.Format("{0} {1} Account:{2}",
                                Application.ProductName,
                                Application.ProductVersion, Account)
            Exit Sub
        End If

        ' g_Xml_Name and g_Xml_FilePath are rebuilt from the full path whenever the file exists.
        If FileExist(g_Xml_FullName) Then
            lab_EditingFileNale.Text = g_Xml_Name
            g_Xml_Name = GetFileName(g_Xml_FullName)
            g_Xml_FilePath = GetFilePath(g_Xml_FullName)

            Me.Text = String.Format("{0} {1} Account:{2}",
                                    Application.ProductName,
                                    Application.ProductVersion, Account) + "-(" + g_Xml_Name + ")"
            Exit Sub
        End If

        Me.Text = String.Format("{0} {1} Account:{2}",
                               Application.ProductName,
                               Application.ProductVersion, Account)
    End Sub

    ''' <summary>
    ''' Shows vendor, hotel code and name, plus room type ID, name and current version, and
    ''' refreshes the config info with the current time when room types exist.
    ''' </summary>
    Private Sub UpdateHotelAndRoomtypeLab_text()
        lab_HotelGroup_And_Hotel.Text = _project.VerdorName + ":" + _project.HotelCode + "-" + _project.HotelName
        If _project.RoomType Is Nothing Then
            lab_RoomType.Text = "未选择房型"
        Else
            lab_RoomType.Text = CStr(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID) + "-" + _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Name + "(" + _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_CfgCurrVer + ")"
            UpdateConfigInfo(Now())
        End If
    End Sub


    ''' <summary>
    ''' Returns the text after the last backslash: "D:\cfg\a.xml" finds it at 7 and returns "a.xml";
    ''' with no backslash InStrRev gives 0 and the whole string comes back.
    ''' </summary>
    Function GetFileName(ByVal FilePathFileName As String) As String
        GetFileName = ""
        Dim i, j As Integer

        '获取字符串长度
        j = Len(FilePathFileName)
        '搜索最后一个路径符
        i = InStrRev(FilePathFileName, "\")
        '获取文件名
        GetFileName = Mid(FilePathFileName, i + 1, j)
    End Function

    ''' <summary>
    ''' Returns everything up to and including the last backslash: "D:\cfg\a.xml" gives "D:\cfg\";
    ''' with no backslash the length is 0 and the result is empty.
    ''' </summary>
    Function GetFilePath(ByVal FilePathFileName As String) As String
        Dim i As Integer
        On Error Resume Next    '错误时跳过
        '搜索最后一个路径符
        i = InStrRev(FilePathFileName, "\")
        '获取路径
        GetFilePath = Mid(FilePathFileName, 1, i)
    End Function

    Private Function DirExist(ByVal Str_Path As String) As Boolean
        Return IO.Directory.Exists(Str_Path)
    End Function

    Private Function FileExist(ByVal Str_File As String) As Boolean
        Return IO.File.Exists(Str_File)
    End Function

    ''' <summary>
    ''' Refreshes the tree by checking the hotel's published state for the given file name.
    ''' </summary>
    Private Sub UpdateTreeView(ByVal Selectednode As String)
        CheckHotelCodePublishedPer(Selectednode)
    End Sub

    ''' <summary>
    ''' Copies author, tool version, date, hotel and room type into _ConfigInfo and hands it to the
    ''' model; with IfCfgVerPlusPlus the file version is the current version plus one.
    ''' </summary>
    Private Function UpdateConfigInfo(ByVal date_now As Date, Optional ByVal IfCfgVerPlusPlus As Boolean = False) As Boolean

        Try
            _ConfigInfo.Author = Account
            _ConfigInfo.ConfigToolVersion = Application.ProductVersion
            _ConfigInfo.ReleaseDate = date_now
            _ConfigInfo.HotelName = _project.HotelName
            _ConfigInfo.HotelCode = _project.HotelCode
            _ConfigInfo.HotelGroupName = _project.VerdorName
            _ConfigInfo.RoomTypeName = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Name
            If IfCfgVerPlusPlus Then
                _ConfigInfo.CfgFileVersion = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_CfgCurrVer + 1
            Else
                _ConfigInfo.CfgFileVersion = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_CfgCurrVer
            End If
            _grdModel._ConfigInfo = _ConfigInfo

        Catch ex As Exception
            ' Any exception, such as no room types loaded, is read as no project or room type
            ' selected, and False is returned.
            MsgBox("未指定项目名称和房型时，无法编译！", MsgBoxStyle.Information, "未指定项目名称或房型！")
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Shows Save As for a configuration XML; returns True only when the model saves to the chosen
    ''' file, and False on cancel, failed save or any exception, which is swallowed.
    ''' </summary>
    Private Function SaveFileAs() As Boolean
        Dim strFileName As String
        Dim strFullName As String

        Try
            Using SaveXmlDiaLog = New SaveFileDialog
                strFileName = ""
                strFullName = g_DataDir_Path + g_ConfigDir_Path

                With SaveXmlDiaLog
                    .InitialDirectory = strFullName
                    .RestoreDirectory = True
                    .OverwritePrompt = True
                    .AddExtension = True
                    .DefaultExt = ".xml"
                    .Title = "保存文件"
                    .Filter = "配置文件(*.xml)|*.xml"
                End With
                '结果：选择保存后的新文件
                If SaveXmlDiaLog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    strFileName = SaveXmlDiaLog.FileName

                    ' The .dat beside the current file goes with it under the new name. An old
                    ' target .dat is deleted first because File.Copy without overwrite throws if
                    ' the target exists. An empty g_Xml_FullName makes File.Exists false, so
                    ' nothing is copied, and so does saving under the current name.
                    If IO.File.Exists(g_Xml_FullName.Replace(".xml", ".dat")) AndAlso strFileName <> g_Xml_FullName Then
                        If IO.File.Exists((strFileName.Replace(".xml", ".dat"))) Then
                            IO.File.Delete(strFileName.Replace(".xml", ".dat"))
                        End If
                        IO.File.Copy(g_Xml_FullName.Replace(".xml", ".dat"), strFileName.Replace(".xml", ".dat"))
                    End If

                    ' The current path moves to the new file only after a successful save.
                    If _grdModel.Save(strFileName) = True Then
                        g_Xml_FullName = strFileName
                        UpdateWindowTitle()
                        Return True
                    End If

                End If
            End Using

            ' Reached on cancel or failed save; the title is refreshed from the unchanged path.
            UpdateWindowTitle()
            Return False

        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Saves the current project identity and the last edited file to the user settings so they
    ''' persist across runs.
    ''' </summary>
    Private Sub SaveSettings()
        My.Settings.HotelName = _project.HotelName
        My.Settings.HotelCode = _project.HotelCode
        My.Settings.VerdorName = _project.VerdorName
        My.Settings.HotelId = _project.HotelIndex
        My.Settings.VenderIndex = _project.VerderIndex
        My.Settings.LastEditXmlFile = g_Xml_FullName
        My.Settings.Save()

    End Sub


End Class
