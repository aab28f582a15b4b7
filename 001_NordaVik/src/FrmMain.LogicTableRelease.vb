Option Compare Text

Imports System.IO
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


#Region "登录用户"
    Public Property Pawss As String
    Public CSeriesConfigobj As Object
#End Region

    Public Function Getdevmodefirmware(ByVal sqlstr As String) As Dictionary(Of String, String)
        ' An empty query returns Nothing, but a failed query returns an empty dictionary. Callers
        ' see different results for the two cases.
        If sqlstr = "" Then
            Return Nothing
        End If
        Dim fml As New Dictionary(Of String, String)
        Dim devmodefirmware As DataTable
        ' Close runs on both the success and failure paths, and Using disposes the executor after
        ' either.
        Using db_mysql_exe As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
            Try

                db_mysql_exe.Open()
                devmodefirmware = db_mysql_exe.ExecuteDataTable(sqlstr, True)
                db_mysql_exe.Close()
            Catch ex As Exception
                db_mysql_exe.Close()
                Return fml
            End Try
        End Using
        ' Every column value of every row becomes both key and value. Repeated values are kept
        ' once, so the result is a distinct set.
        For Each dr As DataRow In devmodefirmware.Rows
            ' Every column of the row is visited, so a multi-column query mixes values from all
            ' columns into one set.
            For i As Integer = 0 To devmodefirmware.Columns.Count - 1
                If Not fml.ContainsKey(dr(i).ToString) Then
                    fml.Add(dr(i).ToString, dr(i).ToString)
                End If

            Next
        Next
        Return fml
    End Function

    ''' <summary>
    ''' 发布blv文本
    ''' </summary>
    ''' <param name="tmpPath">blv所在的文件夹</param>
    ''' <param name="tmpXmlName">blv文件名</param>
    ''' <param name="cfgVer">当前版本</param>
    ''' <param name="newcfgVer">发布后的版本</param>
    ''' <param name="dic">发布的业务类型及软件版本</param>
    Private Sub ReleaseConfigPELRETIAToDB(ByVal tmpPath As String, ByVal tmpXmlName As String, cfgVer As String, newcfgVer As String, dic As List(Of Dictionary(Of String, String)))

        ' The confirmation text lists the project and the room type selected in the tree. The
        ' dialog below displays it through tmpMsgBox.
        Dim tmpMsgBox As String
        tmpMsgBox = "请确认发布项目和房型：" + vbCrLf + vbCrLf + vbCrLf
        tmpMsgBox = tmpMsgBox + "项目分组  ：  " + _project.VerdorName + vbCrLf
        tmpMsgBox = tmpMsgBox + "项目编号  ：  " + _project.HotelCode + vbCrLf
        tmpMsgBox = tmpMsgBox + "项目名称  ：  " + _project.HotelName + vbCrLf
        tmpMsgBox = tmpMsgBox + "房    型  ：  " + _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Name + vbCrLf
        tmpMsgBox = tmpMsgBox + "房型ID    ：  " & _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID & vbCrLf
        tmpMsgBox = tmpMsgBox + vbCrLf
        tmpMsgBox = tmpMsgBox + "配置文件名 :  " + tmpXmlName + vbCrLf
        tmpMsgBox = tmpMsgBox + vbCrLf
        tmpMsgBox = tmpMsgBox + "版本号 :  " + cfgVer + "==>" + newcfgVer + vbCrLf

        Dim relPassword As String
        ' The expected password is read from the selected room type before the dialog opens.
        relPassword = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Passwread
        Dim releaseControl As New ReleaseControl_frn

        Dim sqlText As String
        ' The table supplies the query text. An empty string makes Getdevmodefirmware return
        ' Nothing.
        sqlText = _TableInteraction.Getdevmodefirmware()
        releaseControl.devmodefirmware = Getdevmodefirmware(sqlText)
        ' Only valid App_Cfg entries are listed, highest ID first.
        releaseControl.FirmwareList = GetRoonConfigHistoryVersion("tbl_firmware_upload_logs", "`AppType` ='App_Cfg' and `IsValid`='1' ORDER BY `ID` DESC", DbConnString)
        ' The room type's current L2 and L4 firmware names prefill the dialog.
        releaseControl.Firmware_txt = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L2
        releaseControl.ComboBox1_txt = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L4
        releaseControl.tmpMsgBox = tmpMsgBox
        releaseControl.ServiceNumber = _TableInteraction.GetServerCount
        ' Nothing is released unless the dialog returns OK.
        If releaseControl.ShowDialog = DialogResult.OK Then

            Dim inputpw As String
            inputpw = releaseControl.ReleasePassword_txt.Text
            Dim NewNotes As String = releaseControl.ReleaseNotes_txt.Text
            ' FromDic maps a column name such as App_Cfg_For_L2 to a string array, and
            ' UpdateDatabasePelretia reads its indexes 1 and 2.
            Dim fromDic As Dictionary(Of String, String()) = releaseControl.FromDic
            ' String.Equals compares ordinally and ignores Option Compare Text, so the release
            ' password is case-sensitive.
            If Not relPassword.Equals(inputpw) Then
                MsgBox("发布密码错误")
                Return
            End If
            ' These two calls run once the password matches and before CreateXmlPath. Their
            ' effects stay even when a later save, upload or database step fails.
            _TableInteraction.TestReportingScenario(Account, _project.HotelCode, _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID, tmpXmlName, _TableInteraction.ConfigInfo.CfgFileVersion)
            _TableInteraction.UploadConfiguredDevicesList(_project.HotelCode, _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID, DbConnString)
            ' When CreateXmlPath returns False, the Sub ends with no message.
            If CreateXmlPath() Then
                ' The chosen firmware names are written to the room type before the save and
                ' upload steps that follow.
                _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L2 = releaseControl.Firmware_box.Text
                _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L4 = releaseControl.ComboBox1.Text
                AddLog("设置固件名称")
                ' fnm is the absolute local path. ftpfnm is the path relative to the data root,
                ' and it is used as the upload target.
                Dim fnm As String = g_DataDir_Path + tmpPath + "\" + tmpXmlName
                Dim ftpfnm As String = tmpPath + "\" + tmpXmlName
                AddLog("拼接保存文件路径")
                ' The save writes to the same path that TableInteractionprojectCompile saved to,
                ' so the compiled file is written again after the firmware names change.
                If _TableInteraction.Save(fnm) Then
                    AddLog("保存文件成功")
                    g_Xml_FullName = fnm
                Else
                    MsgBox("保存文件失败！")
                    Return
                End If
                AddLog("上传文件")
                ' The upload comes before any database change, so a failed upload leaves the
                ' database untouched.
                Dim result As FluentFTP.FtpStatus = TELROLIXModule.TelrolixFtp.CreateObject.FtpUploadPelretia(ftpfnm, fnm)
                If result <> FluentFTP.FtpStatus.Success Then
                    MsgBox("上传文件错误！")
                    Return
                End If
                AddLog("上传文件成功")
                Dim datFileName As String, version As String, md5dat, md5blv As String
                ' The .dat file is expected next to the .pelretia. File.ReadAllBytes throws if it is
                ' absent.
                datFileName = fnm.Replace(".pelretia", ".dat")
                md5dat = GetStringMd5(datFileName)
                ' Despite its name, version holds the room type ID, which UpdateDatabasePelretia
                ' uses as roomTypeId.
                version = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID
                md5blv = GetStringMd5(fnm)
                AddLog("计算文件MD5")
                ' The bare file name and the relative folder are stored, not the full local path.
                Dim bl As Boolean = UpdateDatabasePelretia(tmpXmlName, md5blv, md5dat, newcfgVer, NewNotes, fromDic, version, tmpPath)
                If bl = True Then

                    Dim sqlstr As String
                    ' This is TableInteraction's method and returns SQL text. It is not this
                    ' form's tbl_room_ble_devlistInsert Sub below.
                    sqlstr = _TableInteraction.tbl_room_ble_devlistInsert(_project.HotelCode, version)
                    ' An empty string means there is nothing to insert, and the database step is
                    ' skipped.
                    If sqlstr.Length > 0 Then

                        ' This step has no Catch here. An exception after the room-type update
                        ' escapes the Sub, and ToolStripButton9 reports it as a failed release.
                        Using db_mysql_exe As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
                            db_mysql_exe.Open()
                            db_mysql_exe.ExecuteDataTable(sqlstr, True)
                            db_mysql_exe.Close()
                        End Using

                    End If
                    MsgBox("发布完成")
                Else
                    ' When the database update fails, the tree node, window title and tree view
                    ' are left unchanged.
                    Return
                End If

                ' The node is renamed first so that UpdateTreeView and the simulated double-click
                ' find the new file name.
                Dim SelectedNodes As TreeNode = TvwMain.SelectedNode
                SelectedNodes.Text = tmpXmlName

                UpdateWindowTitle()

                UpdateTreeView(tmpXmlName)


                ' This simulates a left double-click (clicks = 2, at 0,0) on the selected node,
                ' which now carries the new file name.
                Dim ev As New TreeNodeMouseClickEventArgs(TvwMain.SelectedNode, Windows.Forms.MouseButtons.Left, 2, 0, 0)
                TvwMain.PerformNodeMouseDoubleClick(ev)

            End If

        End If

    End Sub
    Private Function SaveFileAsPelretia() As Boolean
        Try
            Using sdg As New SaveFileDialog()
                Dim Sfn As String = ""
                Dim initDir As String = Me.g_DataDir_Path + Me.g_ConfigDir_Path
                With sdg
                    .InitialDirectory = initDir
                    .RestoreDirectory = True
                    .OverwritePrompt = True
                    .AddExtension = True
                    .DefaultExt = ".xml"
                    .Title = "保存文件"
                    .Filter = "配置文件(*.pelretia)|*.pelretia"
                End With

                If sdg.ShowDialog() = DialogResult.OK Then
                    Sfn = sdg.FileName
                    ' Option Compare Text makes the <> comparison case-insensitive, so a name that
                    ' differs only in case counts as the same file and no .dat is copied.
                    If System.IO.File.Exists(g_Xml_FullName.Replace(".pelretia", ".dat")) AndAlso Sfn <> g_Xml_FullName Then
                        ' File.Copy without overwrite throws if the target exists, so any existing
                        ' .dat at the new name is deleted first.
                        If System.IO.File.Exists(Sfn.Replace(".pelretia", ".dat")) Then System.IO.File.Delete(Sfn.Replace(".pelretia", ".dat"))
                        System.IO.File.Copy(g_Xml_FullName.Replace(".pelretia", ".dat"), Sfn.Replace(".pelretia", ".dat"))
                    End If
                    ' g_Xml_FullName changes only after a successful save, and the .dat copy above
                    ' is not undone if the save fails.
                    If _TableInteraction.Save(Sfn) Then
                        g_Xml_FullName = Sfn
                        UpdateWindowTitle()
                        Return True
                    End If
                End If
            End Using
            ' The title is refreshed after a cancelled dialog or a failed save as well.
            UpdateWindowTitle()
            Return False
        Catch ex As Exception
            ' Any exception, such as from the .dat copy, returns False without a message.
            Return False
        End Try


    End Function



End Class
