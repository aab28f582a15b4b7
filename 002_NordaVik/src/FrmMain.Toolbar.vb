' The main form's toolbar and menu handlers drive a grid model (_grdModel) that edits a hotel
' project's configuration XML. Most buttons are thin wrappers that check the model exists and
' forward to one _grdModel method, turning exceptions into message boxes. Saving, compiling and
' releasing share one chain: projectCompile refreshes config info, builds the local and FTP
' folders through CreateXmlPath, runs the rule check, compiles, then saves. Folder paths come from
' the vendor, hotel code and hotel name in _project, and the same relative path is used under
' g_DataDir_Path locally and under the FTP root remotely.
Imports NordaVik.GridModel.DeviceEventModel
Imports NordaVik.TELROLIXModule
Imports System.IO
Imports FluentFTP
Imports NordaVik.GridModel

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the persisted application settings into _project and the last edited XML file name,
    ''' returning False on any exception; fields assigned before the failing one keep their new
    ''' values.
    ''' </summary>
    Private Function LoadSettings() As Boolean
        Try
            ' Reload rereads the stored settings, so values changed in memory but not saved are
            ' discarded before they are copied.
            My.Settings.Reload()
            _project.HotelName = My.Settings.HotelName
            _project.HotelCode = My.Settings.HotelCode
            _project.VerdorName = My.Settings.VerdorName
            _project.HotelIndex = My.Settings.HotelId
            _project.VerderIndex = My.Settings.VenderIndex

            g_Last_Edit_Xml_FileName = My.Settings.LastEditXmlFile

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Builds one relative path and reuses it on both sides, e.g. vendor "VendorA", code "H01",
    ''' name "Lakeside" gives g_ConfigDir_Path &amp; "VendorA\H01-Lakeside\" plus the file name,
    ''' with g_DataDir_Path prefixed for the local copy; any exception, including FTP errors, yields
    ''' False.
    ''' </summary>
    Private Function DownloadXmlFile(ByVal strVendorName As String, ByVal strHotelCode As String, ByVal strHotelName As String, ByVal strFileName As String) As Boolean
        Try

            Dim i As Integer = 0
            Dim tmp_FTP_Xml_FilePath = g_ConfigDir_Path & strVendorName & "\" & strHotelCode & "-" & strHotelName
            Dim tmp_Local_XmlFullName = g_DataDir_Path & tmp_FTP_Xml_FilePath & "\" & strFileName
            Dim tmp_FTP_Xml_FullName = tmp_FTP_Xml_FilePath & "\" & strFileName

            Console.WriteLine("tmp_Local_XmlFullName: " & tmp_Local_XmlFullName)
            Console.WriteLine("tmp_FTP_Xml_FullName: " & tmp_FTP_Xml_FullName)

            ' Connection parameters are set on the FTP module before CreateObject, the same order
            ' CreateXmlPath uses; the host is assigned on the created object afterwards.
            Call TELROLIXModule.TelrolixFtp.InitConnectParams(FtpPort, FtpUser, FtpPwd)
            Dim objFtp = TELROLIXModule.TelrolixFtp.CreateObject
            objFtp.FtpHost = FtpHost


            ' The remote path is relative to the FTP root, and the local copy sits under
            ' g_DataDir_Path at the same relative path. An existing local file is overwritten
            ' with the remote content.
            objFtp.FtpDownload(tmp_FTP_Xml_FullName, tmp_Local_XmlFullName, FtpLocalExists.Overwrite)

            Console.WriteLine("Function:DownloadXmlFile: " & strFileName & " ,Retry = " & i)


        Catch ex As Exception
            Return False

        End Try
        Return True

    End Function

    ''' <summary>
    ''' Makes sure the project's folder exists locally and on the FTP server before a compile writes
    ''' into it, and stores the relative path in g_Xml_FullPath_BasedOnTempFolder for later use.
    ''' </summary>
    Private Function CreateXmlPath() As Boolean
        ' The base config folder is created before validation, so it exists even when the method
        ' returns False; CreateDirectory does nothing when the folder is already there.
        Directory.CreateDirectory(g_DataDir_Path & g_ConfigDir_Path)

        ' Each of hotel code, vendor name and hotel name must be non-empty, because all three form
        ' the folder name; the first empty one shows a message and returns False with no project
        ' folder created.
        If String.IsNullOrEmpty(_project.HotelCode) Then
            MsgBox("请选择有效的酒店组")
            Return False
        End If

        If String.IsNullOrEmpty(_project.VerdorName) Then
            MsgBox("请选择有效的酒店组")
            Return False
        End If

        If String.IsNullOrEmpty(_project.HotelName) Then
            MsgBox("请选择有效的酒店名称")
            Return False
        End If

        ' Same layout as DownloadXmlFile and the release handler: config dir, vendor, backslash,
        ' then code and name joined by a hyphen.
        g_Xml_FullPath_BasedOnTempFolder = g_ConfigDir_Path & _project.VerdorName & "\" & _project.HotelCode & "-" & _project.HotelName

        Directory.CreateDirectory(g_DataDir_Path & g_Xml_FullPath_BasedOnTempFolder)

        '确认或创建远程FTP文件夹
        Call TELROLIXModule.TelrolixFtp.InitConnectParams(FtpPort, FtpUser, FtpPwd)
        Dim objFtp = TELROLIXModule.TelrolixFtp.CreateObject
        objFtp.FtpHost = FtpHost

        ' A remote failure is rethrown as a new exception carrying the original message, so
        ' callers such as projectCompile see an exception, not a False result.
        Try
            objFtp.CreateDir(g_Xml_FullPath_BasedOnTempFolder, False)
        Catch ex As Exception
            Throw New Exception(String.Format("创建客户Ftp文件夹失败,{0}", ex.Message))
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Blocks closing only while the grid reports unsaved cell changes; settings are written only
    ''' when the close goes ahead.
    ''' </summary>
    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If _grdModel._isCellChanged Then
            Dim s_Msg As String =
                "当前文件尚未保存，请确认是否保存后再关闭程序！" & vbNewLine & vbNewLine &
                "Yes : 保存当前编辑中的文件，然后关闭程序。" & vbNewLine &
                "No  :不保存当前编辑中的文件，然后关闭程序。" & vbNewLine &
                "Cancel： 取消当前操作，继续编辑当前文件" & vbNewLine
            Dim s_Title As String = "当前文件尚未保存"
            ' Yes saves and closes, No closes without saving, and Cancel or any other result keeps
            ' the form open by setting e.Cancel.
            Select Case MsgBox(s_Msg, MsgBoxStyle.Critical + MsgBoxStyle.YesNoCancel, "请先保存当前编辑的文件！")
                Case MsgBoxResult.Yes
                    ' A file that already exists on disk is saved in place; an unsaved new
                    ' document goes through the Save As dialog, and either failure cancels the
                    ' close so edits are not lost.
                    If FileExist(g_Xml_FullName) = True Then
                        If Not _grdModel.Save(g_Xml_FullName) Then
                            MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再关闭程序！", MsgBoxStyle.Information, "文件保存失败")
                            e.Cancel = True
                            Exit Sub
                        End If
                    Else
                        If Not Me.SaveFileAs() Then
                            MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再关闭程序！", MsgBoxStyle.Information, "文件保存失败")
                            e.Cancel = True
                            Exit Sub
                        End If
                    End If
                Case MsgBoxResult.No
                    '不保存当前文件的所有修改继续
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    Exit Sub
                Case Else
                    e.Cancel = True
                    Exit Sub
            End Select
        End If

        ' Reached only when the close was not cancelled, including when there were no unsaved
        ' changes.
        SaveSettings()

    End Sub

    ''' <summary>
    ''' Releaseflag blocks a second release while one is running. It is cleared on entry and set
    ''' again when the release attempt ends, whether or not it succeeded. When it is False, the user sees
    ''' the same "select a node" message as when no node is selected.
    ''' </summary>
    Private Sub tsb_ReleaseToProjcet_Click(sender As Object, e As EventArgs) Handles tsb_ReleaseToProjcet.Click
        If Releaseflag = True And Not IsNothing(TvwMain.SelectedNode) Then
            Releaseflag = False
            ' Try has no Catch: an exception from parsing or compiling still leaves the handler,
            ' but only after Finally has reset the flag.
            Try
            Dim dtNow As System.DateTime = Now
            Dim time As String
            time = Format(dtNow, "yyMMddHHmmss")

            Dim tmp_FTP_path As String
            tmp_FTP_path = g_ConfigDir_Path & _project.VerdorName & "\" & _project.HotelCode & "-" & _project.HotelName

            ' The room type's current config version must be an integer string; the release uses
            ' the next number, e.g. "7" gives 7 and 8.
            Dim tmpint As Integer = Integer.Parse(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_CfgCurrVer)
            Dim tmpLastint As Integer = tmpint + 1

            ' The file name starts with the new version and ends with a yyMMddHHmmss stamp, e.g.
            ' version 8 gives "8_Config-H01-Lakeside-<room type>-<stamp>.xml", so each release
            ' writes a distinct file.
            Dim tmp_Config_FileName As String = tmpLastint & "_Config-" & _project.HotelCode & "-" & _project.HotelName & "-" & _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Name & "-" & time & ".xml"
            Dim tmp_Config_FullPath = g_DataDir_Path & tmp_FTP_path & "\" & tmp_Config_FileName

            Dim cfgVerList As New List(Of Dictionary(Of String, String))
            ' Compiles straight into the versioned file with the version increment enabled, and
            ' collects per-item version data into cfgVerList; the DB release runs only when the
            ' compile returns True, receiving both the old and the new version.
            If projectCompile(tmp_Config_FullPath, ifCfgVerPlusPlus:=True, dic:=cfgVerList) = True Then
                ReleaseConfigXmlToDB(tmp_FTP_path, tmp_Config_FileName, CStr(tmpint), CStr(tmpLastint), cfgVerList)
            End If

            Finally
                Releaseflag = True
            End Try
        Else
            MsgBox("请选择发布节点")
        End If

    End Sub

    ''' <summary>
    ''' Flips the flag and applies it to the splitter, so Panel1 is collapsed when the flag is True
    ''' and shown when it is False.
    ''' </summary>
    Private Sub tsb_SetTreeViewVisableOrNot_Click(sender As Object, e As EventArgs) Handles tsb_SetTreeViewVisableOrNot.Click

        g_IsProjectTreeView_Visible = Not g_IsProjectTreeView_Visible
        Me.SplitContainer1.Panel1Collapsed = g_IsProjectTreeView_Visible
    End Sub

    ''' <summary>
    ''' Saves in place when the current file exists, with a message only on success; otherwise falls
    ''' back to the Save As dialog.
    ''' </summary>
    Private Sub tsb_SaveFile_Click(sender As Object, e As EventArgs) Handles tsb_SaveFile.Click
        If FileExist(g_Xml_FullName) = True Then

            If Me._grdModel.Save(g_Xml_FullName) = True Then
                MsgBox(String.Format("保存成功！{0}", g_Xml_FullName))
            End If
        Else
            SaveFileAs()

        End If

    End Sub

    ''' <summary>
    ''' Opens Explorer with the current file selected; the path is wrapped in quotes so folders with
    ''' spaces still resolve, and an unsaved document only gets a message.
    ''' </summary>
    Private Sub tsb_OpenFileFolder_Click(sender As Object, e As EventArgs) Handles tsb_OpenFileFolder.Click
        If FileExist(g_Xml_FullName) = True Then
            g_Xml_FilePath = GetFilePath(g_Xml_FullName)
            ' Also refreshes g_Xml_FilePath with the folder part of the current file before
            ' opening it.
            Process.Start("explorer.exe", "/select,""" & g_Xml_FullName & """")
        Else
            MsgBox("文件尚未保存，必须保存后才能通过目录打开!", MsgBoxStyle.Information, "文件尚未保存")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Exports the grid to an .xls file chosen by the user; cancelling the dialog exports nothing.
    ''' </summary>
    Private Sub tsb_ExportToExcel_Click(sender As Object, e As EventArgs) Handles tsb_ExportToExcel.Click
        Using lo_sfdDestination As New SaveFileDialog
            Dim strInitialDirectory As String = g_DataDir_Path & g_ConfigDir_Path
            Dim strFileName As String = ""
            With lo_sfdDestination
                .InitialDirectory = strInitialDirectory
                .RestoreDirectory = True
                .OverwritePrompt = True
                .AddExtension = True
                .DefaultExt = ".xls"
                .Title = "导出到Excel文件"
                .Filter = "Excel文件(*.xls)|*.xls"
            End With
            If lo_sfdDestination.ShowDialog() = DialogResult.OK Then
                strFileName = lo_sfdDestination.FileName
                _grdModel.ExportToXls(strFileName)
            End If
        End Using
        ' The window title is refreshed whether or not an export took place.
        UpdateWindowTitle()

    End Sub

    ''' <summary>
    ''' Passes the current project to the sync form and opens it without blocking, so the main form
    ''' stays usable while it is shown.
    ''' </summary>
    Private Sub tsb_SyncConfigFiles_Click(sender As Object, e As EventArgs) Handles tsb_SyncConfigFiles.Click
        frm_ProjectSync._project = _project
        frm_ProjectSync.Show()
    End Sub

    ''' <summary>
    ''' Like the other row commands below, it does nothing without a loaded model and reports
    ''' failures in a message box instead of letting them leave the handler.
    ''' </summary>
    Private Sub tsb_InsertRows_Click(sender As Object, e As EventArgs) Handles tsb_InsertRows.Click
        If _grdModel Is Nothing Then Exit Sub

        Try
            _grdModel.InsertRows()
        Catch ex As Exception
            MsgBox(String.Format("插入行失败，{0}", ex.Message))
        End Try

    End Sub

    Private Sub tsb_DeleteRows_Click(sender As Object, e As EventArgs) Handles tsb_DeleteRows.Click
        If _grdModel Is Nothing Then Exit Sub

        Try
            _grdModel.DeleteRows()
        Catch ex As Exception
            MsgBox(String.Format("删除行失败，{0}", ex.Message))
        End Try

    End Sub

    Private Sub tsb_MoveUp_Click(sender As Object, e As EventArgs) Handles tsb_MoveUp.Click
        If _grdModel Is Nothing Then Exit Sub

        Try
            _grdModel.MoveUpRows()
        Catch ex As Exception
            MsgBox(String.Format("上移行失败，{0}", ex.Message))
        End Try

    End Sub

    Private Sub tsb_MoveDown_Click(sender As Object, e As EventArgs) Handles tsb_MoveDown.Click
        If _grdModel Is Nothing Then Exit Sub

        Try
            _grdModel.MoveDownRows()
        Catch ex As Exception
            MsgBox(String.Format("下移行失败，{0}", ex.Message))
        End Try

    End Sub

    Private Sub tsb_CellCopy_Click(sender As Object, e As EventArgs) Handles tsb_CellCopy.Click
        If _grdModel Is Nothing Then Exit Sub

        Try
            _grdModel.CopyRows()
        Catch ex As Exception
            MsgBox(String.Format("拷贝行失败，{0}", ex.Message))
        End Try

    End Sub

    Private Sub tsb_CellPaste_Click(sender As Object, e As EventArgs) Handles tsb_CellPaste.Click
        If _grdModel Is Nothing Then Exit Sub

        Try
            _grdModel.PasteRows()
        Catch ex As Exception
            MsgBox(String.Format("粘贴行失败，{0}", ex.Message))
        End Try

    End Sub

    Private Sub tsb_Redo_Click(sender As Object, e As EventArgs) Handles tsb_Redo.Click
        If _grdModel Is Nothing Then Exit Sub

        Try
            _grdModel.Redo()
        Catch ex As Exception
            MsgBox(String.Format("重做失败，{0}", ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Cut follows the same guard and error-message pattern as copy and paste.
    ''' </summary>
    Private Sub tsb_CellCut_Click(sender As Object, e As EventArgs) Handles tsb_CellCut.Click
        If _grdModel Is Nothing Then Exit Sub

        Try
            _grdModel.CutRows()
        Catch ex As Exception
            MsgBox(String.Format("剪切行失败，{0}", ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Undo and Redo are both delegated to the model, which keeps the edit history.
    ''' </summary>
    Private Sub tsb_Undo_Click(sender As Object, e As EventArgs) Handles tsb_Undo.Click
        If _grdModel Is Nothing Then Exit Sub

        Try
            _grdModel.Undo()
        Catch ex As Exception
            MsgBox(String.Format("撤销失败，{0}", ex.Message))
        End Try

    End Sub

    Private Sub tsb_RowsDisable_Click(sender As Object, e As EventArgs) Handles tsb_RowsDisable.Click
        If _grdModel Is Nothing Then Exit Sub

        Try
            _grdModel.DisableRows()
        Catch ex As Exception
            MsgBox(String.Format("禁用失败，{0}", ex.Message))
        End Try

    End Sub

    Private Sub tsb_RowsEnable_Click(sender As Object, e As EventArgs) Handles tsb_RowsEnable.Click
        If _grdModel Is Nothing Then Exit Sub

        Try
            _grdModel.EnableRows()
        Catch ex As Exception
            MsgBox(String.Format("启用失败，{0}", ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Runs the global rule check on demand; the error and warning counts are filled by the model
    ''' but not shown here.
    ''' </summary>
    Private Sub tsb_RuleCheck_Click(sender As Object, e As EventArgs) Handles tsb_RuleCheck.Click
        If _grdModel Is Nothing Then Exit Sub

        Dim errors As Integer = 0
        Dim warnings As Integer = 0

        Try
            Dim l_RuleCheck As Boolean = _grdModel.StartGobleRuleCheck(errors, warnings)
            ' Switches to the third tab (index 2), where the rule check output is shown.
            TabProject.SelectedTab = TabProject.TabPages(2)
        Catch ex As Exception
            MsgBox(String.Format("规则检查错误，{0}", ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Saves before compiling; a failed in-place save stops here, while a new document goes through
    ''' Save As first.
    ''' </summary>
    Private Sub tsb_Compile_Click(sender As Object, e As EventArgs) Handles tsb_Compile.Click
        If FileExist(g_Xml_FullName) = True Then

            If Me._grdModel.Save(g_Xml_FullName) = False Then
                MsgBox(String.Format("保存文件失败{0}", g_Xml_FullName))
                Exit Sub
            Else
                MsgBox(String.Format("保存文件成功{0}", g_Xml_FullName))
            End If
        Else
            SaveFileAs()
        End If

        ' With no savePath, projectCompile compiles into g_Xml_FullName and shows the resulting
        ' config version.
        projectCompile(IsShowCompileResult:=True)

    End Sub

    ''' <summary>
    ''' Shared by the compile button and the release handler; an empty savePath falls back to
    ''' g_Xml_FullName, and every failure shows a message and returns False instead of throwing.
    ''' </summary>
    Public Function projectCompile(Optional ByVal savePath As String = "", Optional ByVal IsShowCompileResult As Boolean = False, Optional ByVal ifCfgVerPlusPlus As Boolean = False, Optional ByVal dic As List(Of Dictionary(Of String, String)) = Nothing) As Boolean

        If String.IsNullOrEmpty(savePath) Then
            savePath = g_Xml_FullName
        End If

        RtxOutput.Clear()
        If _grdModel Is Nothing Then
            MsgBox("未选择模型")
            Return False
        End If

        Dim strCompileMsg As String = ""
        Dim Errors As Integer = 0
        Dim Warnings As Integer = 0

        Dim dtNow As System.DateTime = Now

        ' Config info is refreshed with the current time before anything is checked;
        ' ifCfgVerPlusPlus is True only for releases, so a normal compile keeps the version
        ' number.
        If UpdateConfigInfo(dtNow, ifCfgVerPlusPlus:=ifCfgVerPlusPlus) = False Then
            MsgBox("配置刷新失败")
            Return False
        End If

        Try
            ' Exceptions from the FTP folder creation end up in the Catch below and are reported
            ' as a compile failure.
            If CreateXmlPath() = False Then
                Return False
            End If

            ' Only errors block compiling; any number of warnings still lets it continue.
            Dim l_RuleCheck As Boolean = _grdModel.StartGobleRuleCheck(Errors, Warnings)
            If Errors > 0 Then
                MsgBox("规则检测不通过，请逐项处理后重新编译！", MsgBoxStyle.Information, "编译失败..")
                Return False
            End If

            ' On success the model is also saved to savePath, so a release leaves both the
            ' compiled output and the saved model in the versioned file.
            If _grdModel.Compile(strCompileMsg, savePath, dic) Then
                _grdModel.Save(savePath)
                If IsShowCompileResult = True Then
                    MsgBox("编译完成， 配置版本号：" & _grdModel._ConfigInfo.CfgFileVersion)
                End If
                Return True
            Else
                MsgBox(strCompileMsg, MsgBoxStyle.Information, "编译失败.")
                Return False
            End If
        Catch ex As Exception
            MsgBox(String.Format("编译失败，{0}", ex.Message))
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Toggles attribute-row visibility; e.g. visible True becomes False, the rows are hidden and
    ''' the button shows as checked.
    ''' </summary>
    Private Sub tsb_HideAttributesRows_Click(sender As Object, e As EventArgs) Handles tsb_HideAttributesRows.Click
        If _grdModel Is Nothing Then Exit Sub
        _grdModel._isVisible_Attributes = Not _grdModel._isVisible_Attributes        '使用相反值隐藏属性行
        _grdModel.SetRowsVisible(RowNode.RowTypeEnum.DeviceAttribute, _grdModel._isVisible_Attributes)
        tsb_HideAttributesRows.Checked = Not _grdModel._isVisible_Attributes                '状态与参数值相反
    End Sub

    ''' <summary>
    ''' Same toggle for condition rows: the button is checked while they are hidden.
    ''' </summary>
    Private Sub tsb_HideCondictions_Click(sender As Object, e As EventArgs) Handles tsb_HideCondictions.Click
        If _grdModel Is Nothing Then Exit Sub
        _grdModel._isVisible_Conditions = Not _grdModel._isVisible_Conditions
        _grdModel.SetRowsVisible(RowNode.RowTypeEnum.DeviceEventAllConditions, _grdModel._isVisible_Conditions)
        tsb_HideCondictions.Checked = Not _grdModel._isVisible_Conditions      '状态与参数值相反
    End Sub

    ''' <summary>
    ''' Bound to tsb_ShowObject despite the method name; it only asks the model to switch to its
    ''' object view.
    ''' </summary>
    Private Sub tsb_FoldAll_Click(sender As Object, e As EventArgs) Handles tsb_ShowObject.Click
        If _grdModel Is Nothing Then Exit Sub

        _grdModel.SetRowsShowObject()

    End Sub

    Private Sub tsb_DefaultView_Click(sender As Object, e As EventArgs) Handles tsb_DefaultView.Click
        If _grdModel Is Nothing Then Exit Sub

        _grdModel.SetDefaultView()

    End Sub

    Private Sub tbn_ExpandAll_Click(sender As Object, e As EventArgs) Handles tbn_ExpandAll.Click
        If _grdModel Is Nothing Then Exit Sub

        _grdModel.ExpandAllNodes()
    End Sub

    Private Sub tsb_CellNav_Prev_Click(sender As Object, e As EventArgs) Handles tsb_CellNav_Prev.Click
        If _grdModel Is Nothing Then Exit Sub

        _grdModel.CellNav_Prev()

    End Sub

    Private Sub tsb_CellNav_Next_Click(sender As Object, e As EventArgs) Handles tsb_CellNav_Next.Click
        If _grdModel Is Nothing Then Exit Sub

        _grdModel.CellNav_Next()
    End Sub
    ''' <summary>
    ''' Bound to the resource-list button: refreshes every resource list, then expands the tree so
    ''' the updated entries are visible.
    ''' </summary>
    Private Sub tsb_Serach_Click(sender As Object, e As EventArgs) Handles tsb_UpdateAllResourceList.Click

        If _grdModel Is Nothing Then Exit Sub
        _grdModel.UpdateAllResourceList()
        _grdModel.ExpandTreeView()

    End Sub

    ''' <summary>
    ''' Reloads the RCU model from a chosen XML file under the RCUModel folder; cancelling the
    ''' dialog leaves the model untouched.
    ''' </summary>
    Private Sub 更新RCU模型ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 更新RCU模型ToolStripMenuItem.Click
        Try
            Dim strSelectedFile As String
            Using lo_openFileDialog As New System.Windows.Forms.OpenFileDialog
                lo_openFileDialog.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "RCUModel\"
                lo_openFileDialog.Title = "请选择 RCU 模型文件！"
                lo_openFileDialog.Filter = "RCU模型信息(*.xml)|*.xml"

                If lo_openFileDialog.ShowDialog() = DialogResult.OK Then
                    strSelectedFile = lo_openFileDialog.FileName
                Else
                    Exit Sub
                End If
            End Using
            ' The same update method serves RCU and peripheral models; the third argument is False
            ' here and True in the peripheral handler.
            _grdModel.UpdateRCUModel(g_DataDir_Path, strSelectedFile, False)
            MsgBox("更新RCU模型完成")
        Catch ex As Exception
            MsgBox(String.Format("更新RCU模型错误：{0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Peripheral models start in the 485Model folder and are passed to UpdateRCUModel with True.
    ''' </summary>
    Private Sub 更新外设模型ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 更新外设模型ToolStripMenuItem.Click
        Try
            Dim strSelectedFile As String
            Using lo_openFileDialog As New System.Windows.Forms.OpenFileDialog
                lo_openFileDialog.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "485Model\"
                lo_openFileDialog.Title = "请选择 外设 模型文件！"
                lo_openFileDialog.Filter = "外设模型信息(*.xml)|*.xml"

                If lo_openFileDialog.ShowDialog() = DialogResult.OK Then
                    strSelectedFile = lo_openFileDialog.FileName
                Else
                    Exit Sub
                End If
            End Using
            _grdModel.UpdateRCUModel(g_DataDir_Path, strSelectedFile, True)
            MsgBox("更新外设模型完成")
        Catch ex As Exception
            MsgBox(String.Format("更新外设模型错误：{0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Base-class and condition models are both picked from the BaseModel folder but go to
    ''' different update methods.
    ''' </summary>
    Private Sub 更新基类ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 更新基类ToolStripMenuItem.Click
        Try
            Dim strSelectedFile As String
            Using lo_openFileDialog As New System.Windows.Forms.OpenFileDialog
                lo_openFileDialog.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "BaseModel\"
                lo_openFileDialog.Title = "请选择 基类 模型文件！"
                lo_openFileDialog.Filter = "基类模型信息(*.xml)|*.xml"

                If lo_openFileDialog.ShowDialog() = DialogResult.OK Then
                    strSelectedFile = lo_openFileDialog.FileName
                Else
                    Exit Sub
                End If
            End Using
            _grdModel.UpdateBaseClass(strSelectedFile)
            MsgBox("更新基类模型完成")
        Catch ex As Exception
            MsgBox(String.Format("更新基类模型错误：{0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Any exception from the condition update is shown with its message, and the grid stays open.
    ''' </summary>
    Private Sub 更新条件ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 更新条件ToolStripMenuItem.Click
        Try
            Dim strSelectedFile As String
            Using lo_openFileDialog As New System.Windows.Forms.OpenFileDialog
                lo_openFileDialog.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "BaseModel\"
                lo_openFileDialog.Title = "请选择 执行条件 模型文件！"
                lo_openFileDialog.Filter = "执行条件模型信息(*.xml)|*.xml"

                If lo_openFileDialog.ShowDialog() = DialogResult.OK Then
                    strSelectedFile = lo_openFileDialog.FileName
                Else
                    Exit Sub
                End If
            End Using
            _grdModel.UpdateCondition(strSelectedFile)
            MsgBox("更新条件模型完成")
        Catch ex As Exception
            MsgBox(String.Format("更新条件模型失败!{0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Switches the action-group display between modes 1 and 2; any other current value, such as an
    ''' unset one, becomes 1.
    ''' </summary>
    Private Sub tsb_ActionGroup_Click(sender As Object, e As EventArgs) Handles tsb_ActionGroup.Click
        If _grdModel Is Nothing Then Exit Sub
        If _showActionGroup_Mode = 1 Then
            _showActionGroup_Mode = 2
        Else
            _showActionGroup_Mode = 1
        End If
        _grdModel.SetRowsShowActionGroup(_showActionGroup_Mode)
    End Sub

    ''' <summary>
    ''' Exports the selected nodes to a file chosen in a save dialog, starting in the ExportModel
    ''' folder that the import handler also uses.
    ''' </summary>
    Private Sub 导出节点ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 导出节点ToolStripMenuItem.Click
        Try
            Dim strSelectedFile As String
            Using lo_openFileDialog As New System.Windows.Forms.SaveFileDialog
                lo_openFileDialog.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "ExportModel\"
                lo_openFileDialog.Title = "导出节点模型文件！"
                lo_openFileDialog.Filter = "节点模型文件(*.xml)|*.xml"

                If lo_openFileDialog.ShowDialog() = DialogResult.OK Then
                    strSelectedFile = lo_openFileDialog.FileName
                Else
                    Exit Sub
                End If
            End Using
            _grdModel.ExportRowNode(strSelectedFile)
            MsgBox("导出节点完成")
        Catch ex As Exception
            MsgBox(String.Format("导出节点失败!{0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Imports nodes from a file previously written by the export handler; cancelling leaves the
    ''' grid unchanged.
    ''' </summary>
    Private Sub 导入节点ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 导入节点ToolStripMenuItem.Click
        Try
            Dim strSelectedFile As String
            Using lo_openFileDialog As New System.Windows.Forms.OpenFileDialog
                lo_openFileDialog.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "ExportModel\"
                lo_openFileDialog.Title = "请选择导入节点模型文件！"
                lo_openFileDialog.Filter = "节点模型文件(*.xml)|*.xml"

                If lo_openFileDialog.ShowDialog() = DialogResult.OK Then
                    strSelectedFile = lo_openFileDialog.FileName
                Else
                    Exit Sub
                End If
            End Using
            _grdModel.ImportRowNode(strSelectedFile)
            MsgBox("导入节点完成")
        Catch ex As Exception
            MsgBox(String.Format("导入节点失败!{0}", ex.Message))
        End Try
    End Sub


    Private Sub TsBtnNewFile_LocationChanged(sender As Object, e As EventArgs) Handles TsBtnNewFile.LocationChanged

    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs)
        Dim RcuName As String = _grdModel.FindRcuName
        MsgBox(RcuName)
    End Sub


End Class
