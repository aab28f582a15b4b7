' Toolbar and context-menu handlers for the main form. Almost all of them forward to the shared
' grid model `_grdModel`, most after a null check, and report any exception in a message box
' instead of letting it propagate. Compiling follows a fixed order: save the XML, refresh config
' info, create the XML path, run the global rule check, compile, then save again. Publishing wraps
' that same sequence in `projectCompile` with a versioned output file and then writes the result
' to the database. State shared across handlers includes `Releaseflag`, `g_Xml_FullName`, the
' global directory paths and `_showActionGroup_Mode`.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "字段"

#End Region

    Private Sub tsb_ReleaseToProjcet_Click(sender As Object, e As EventArgs) Handles tsb_ReleaseToProjcet.Click
        ' Proceeds only when no other release holds the flag and a tree node is selected. The Else
        ' message appears whenever either condition fails, including while a release is still
        ' running.
        If Releaseflag And (Not IsNothing(TvwMain.SelectedNode)) Then
            ' Cleared here, outside the Try, and flipped back in the Finally below. A second click
            ' that arrives while this release is pumping messages therefore sees False and is
            ' turned away.
            Releaseflag = Not Releaseflag   '' 防止在短时间内同时发布
            Try
            Dim Release_dateTime As DateTime = Now
            Dim Release_CfgVerPath As String
            Dim Release_CfgVerFileName As String
            Dim Release_CfgVerFullName As String
            Dim Release_str As String
            Dim Release_RoomTypeCfgVerOld As Integer
            Dim Release_RoomTypeCfgVerNew As Integer

            ' Twelve digits, two each for year, month, day, hour, minute and second. This stamp
            ' keeps repeated releases of the same version number from sharing a file name.
            Release_str = Format(Release_dateTime, "yyMMddHHmmss")
            ' This path is relative to the data directory. It is passed unprefixed to
            ' `ReleaseConfigXmlToDB`, while the file itself is written under `g_DataDir_Path` (see
            ' below).
            Release_CfgVerPath = g_ConfigDir_Path & _project.VerdorName & "\" &
                    _project.HotelCode & "-" & _project.HotelName

            ' Integer.Parse throws on a non-numeric current version. No Catch is present, so the
            ' exception leaves this handler, but the Finally still restores `Releaseflag`.
            ' Example: current version "7" gives new version 8 and a file named
            ' "8_Config-<code>-<hotel>-<roomtype>-<12-digit stamp>.xml".
            Release_RoomTypeCfgVerOld = Integer.Parse(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_CfgCurrVer)
            Release_RoomTypeCfgVerNew = Release_RoomTypeCfgVerOld + 1
            Release_CfgVerFileName = Release_RoomTypeCfgVerNew & "_Config-" &
                    _project.HotelCode & "-" & _project.HotelName & "-" &
                    _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Name &
                    "-" & Release_str & ".xml"

            Release_CfgVerFullName = g_DataDir_Path & Release_CfgVerPath & "\" & Release_CfgVerFileName

            ' Handed through `projectCompile` to `_grdModel.Compile`, and then the same list is
            ' given to the database step.
            Dim old_cfg_masApp_data As New List(Of Dictionary(Of String, String))

            ' The release file replaces the default save path. No success dialog is shown, and
            ' True asks `UpdateConfigInfo` to increment the config version. The database step runs
            ' only when the whole compile sequence returns True.
            If projectCompile(Release_CfgVerFullName, False, True, old_cfg_masApp_data) Then
                ReleaseConfigXmlToDB(Release_CfgVerPath, Release_CfgVerFileName, Release_RoomTypeCfgVerOld, Release_RoomTypeCfgVerNew, old_cfg_masApp_data)
            End If
            Finally
                ' Runs on success, on compile failure and on an exception, so a failed release
                ' never leaves the button permanently blocked.
                Releaseflag = Not Releaseflag
            End Try
        Else
            MsgBox("请选择发布节点")
        End If
    End Sub

    Private Sub tsb_SetTreeViewVisableOrNot_Click(sender As Object, e As EventArgs)
        g_IsProjectTreeView_Visible = Not g_IsProjectTreeView_Visible
        ' The toggled flag is written straight to Panel1Collapsed, so a True value collapses the
        ' tree pane.
        SplitContainer1.Panel1Collapsed = g_IsProjectTreeView_Visible
    End Sub

    Private Sub tsb_SaveFile_Click(sender As Object, e As EventArgs) Handles tsb_SaveFile.Click
        ' A file that already exists is saved in place, and only success is announced; a failed
        ' Save gives no message. An unsaved document goes through `SaveFileAs` instead.
        If FileExist(g_Xml_FullName) Then
            If _grdModel.Save(g_Xml_FullName) Then
                MsgBox(String.Format("保存成功！{0}", g_Xml_FullName))
            End If
        Else
            SaveFileAs()
        End If
    End Sub

    Private Sub tsb_OpenFileFolder_Click(sender As Object, e As EventArgs) Handles tsb_OpenFileFolder.Click
        If FileExist(g_Xml_FullName) Then
            g_Xml_FilePath = GetFilePath(g_Xml_FullName)
            ' "/select," opens Explorer on the containing folder with the file highlighted. The
            ' quotes keep paths containing spaces intact.
            Call Shell("explorer.exe /select,""" & g_Xml_FullName & """", vbNormalFocus)
        Else
            MsgBox("文件尚未保存，必须保存后才能通过目录打开!", vbInformation, "文件尚未保存")
        End If
    End Sub

    Private Sub tsb_ExportToExcel_Click(sender As Object, e As EventArgs) Handles tsb_ExportToExcel.Click
        Using outFileSaveDialog As New SaveFileDialog()
            ' The dialog starts in the config folder under the data directory.
            Dim RoomTypePath As String = g_DataDir_Path & g_ConfigDir_Path
            Dim Save_FileFullName As String = ""
            With outFileSaveDialog
                .InitialDirectory = RoomTypePath
                .RestoreDirectory = True
                .OverwritePrompt = True
                .AddExtension = True
                .DefaultExt = ".xls"
                .Title = "导出到Excel文件"
                .Filter = "Excel文件(*.xls)|*.xls"
            End With

            If outFileSaveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Save_FileFullName = outFileSaveDialog.FileName
                ' Export happens only on OK; cancelling writes nothing.
                _grdModel.ExportToXls(Save_FileFullName)

            End If
        End Using
        ' Runs whether or not the dialog was confirmed.
        UpdateWindowTitle()
    End Sub

    Private Sub tsb_SyncConfigFiles_Click(sender As Object, e As EventArgs)
        ' Set before Show so the sync form works on the project currently loaded in this form.
        frm_ProjectSync._project = Me._project
        frm_ProjectSync.Show()
    End Sub

    Private Sub tsb_InsertRows_Click(sender As Object, e As EventArgs) Handles tsb_InsertRows.Click
        ' Like the other row-edit handlers below, this one does nothing without a model and turns
        ' any exception from the model into a message that includes the operation name.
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

    Private Sub tsb_CellCut_Click(sender As Object, e As EventArgs) Handles tsb_CellCut.Click
        If _grdModel Is Nothing Then Exit Sub
        Try
            _grdModel.CutRows()
        Catch ex As Exception
            MsgBox(String.Format("剪切行失败，{0}", ex.Message))
        End Try
    End Sub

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

    Private Sub tsb_RuleCheck_Click(sender As Object, e As EventArgs) Handles tsb_RuleCheck.Click
        If _grdModel Is Nothing Then Exit Sub
        Dim Check_Error As Integer = 0
        Dim Check_Warring As Integer = 0
        Try
            ' The error and warning counts are handed to the check, and its return value is not
            ' used here. The view then switches to the third tab page (index 2).
            Dim check = _grdModel.StartGobleRuleCheck(Check_Error, Check_Warring)
            TabProject.SelectedTab = TabProject.TabPages(2)
        Catch ex As Exception
            MsgBox(String.Format("规则检查错误，{0}", ex.Message))
        End Try
    End Sub

    Private Sub tsb_Compile_Click(sender As Object, e As EventArgs) Handles tsb_Compile.Click
        ' The document is saved before compiling so the compiler reads what is on screen. A failed
        ' save stops here; a successful one is announced.
        If FileExist(g_Xml_FullName) Then
            If Not _grdModel.Save(g_Xml_FullName) Then
                MsgBox(String.Format("保存文件失败{0}", g_Xml_FullName))
                Exit Sub
            Else
                MsgBox(String.Format("保存文件成功{0}", g_Xml_FullName))
            End If
        Else
            SaveFileAs()
        End If

        ' An empty path makes `projectCompile` write to `g_Xml_FullName`, and True shows the
        ' resulting config version.
        projectCompile("", True)
    End Sub

    ''' <summary>
    ''' Returns True only when config refresh, path creation, rule check and compile all succeed.
    ''' Each failure shows its own message, except `CreateXmlPath`, which fails silently. `savePath`
    ''' defaults to the current document, `ifCfgVerPlusPlus` is forwarded to `UpdateConfigInfo`, and
    ''' `dic` is forwarded to Compile.
    ''' </summary>
    Public Function projectCompile(Optional savePath As String = "", Optional IsShowCompileResult As Boolean = False, Optional ifCfgVerPlusPlus As Boolean = False, Optional dic As List(Of Dictionary(Of String, String)) = Nothing) As Boolean
        Dim mySavePath As String
        ' Nothing and "" both fall back to the open document's path.
        If String.IsNullOrEmpty(savePath) Then
            mySavePath = g_Xml_FullName
        Else
            mySavePath = savePath
        End If
        ' The output box is cleared before the model check, so even a call that returns False at
        ' once leaves it empty.
        RtxOutput.Clear()
        If _grdModel Is Nothing Then
            MsgBox("未选择模型")
            Return False
        End If
        Dim CompileError As String = ""
        Dim Check_Error As Integer = 0
        Dim Check_Warring As Integer = 0
        Dim CheckResult As Boolean
        Dim UpdateTime As DateTime = Now
        ' One timestamp is taken per compile and handed to the config refresh. A failure here
        ' stops before any rule check or file output.
        If Not UpdateConfigInfo(UpdateTime, ifCfgVerPlusPlus) Then
            Call MsgBox("配置刷新失败")
            Return False
        End If
        If CreateXmlPath() Then
            CheckResult = _grdModel.StartGobleRuleCheck(Check_Error, Check_Warring)
            ' Only errors block compilation; warnings are counted but never checked here.
            If Check_Error > 0 Then
                MsgBox("规则检测不通过，请逐项处理后重新编译！", vbInformation, "编译失败..")
                Return False
            End If

            ' `CompileError` is the text shown when Compile returns False.
            Dim Cresult As Boolean = _grdModel.Compile(CompileError, mySavePath, dic)
            If Cresult Then
                ' The compiled model is saved to the same path. Save's return value does not
                ' change the True result.
                _grdModel.Save(mySavePath)

                If IsShowCompileResult Then
                    MsgBox("编译完成， 配置版本号：" & _grdModel._ConfigInfo.CfgFileVersion)
                End If
                Return True
            Else
                MsgBox(CompileError, vbInformation, "编译失败.")
                Return False
            End If
        Else
            Return False
        End If

    End Function


    Private Sub tsb_HideAttributesRows_Click(sender As Object, e As EventArgs) Handles tsb_HideAttributesRows.Click
        ' Toggles the attribute rows. The button is shown Checked when those rows are hidden, the
        ' inverse of the flag.
        _grdModel._isVisible_Attributes = Not _grdModel._isVisible_Attributes
        _grdModel.SetRowsVisible(RowNode.RowTypeEnum.DeviceAttribute, _grdModel._isVisible_Attributes)
        tsb_HideAttributesRows.Checked = Not _grdModel._isVisible_Attributes
    End Sub

    Private Sub tsb_HideCondictions_Click(sender As Object, e As EventArgs) Handles tsb_HideCondictions.Click
        ' Same toggle scheme as the attribute rows, applied to the rows of all event conditions.
        _grdModel._isVisible_Conditions = Not _grdModel._isVisible_Conditions
        _grdModel.SetRowsVisible(RowNode.RowTypeEnum.DeviceEventAllConditions, _grdModel._isVisible_Conditions)
        tsb_HideCondictions.Checked = Not _grdModel._isVisible_Conditions
    End Sub

    Private Sub tsb_FoldAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_ShowObject.Click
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

    Private Sub tsb_Serach_Click(sender As Object, e As EventArgs) Handles tsb_UpdateAllResourceList.Click
        If _grdModel Is Nothing Then Exit Sub
        ' Resource lists are rebuilt first, and then the tree view is expanded to show them.
        _grdModel.UpdateAllResourceList()
        _grdModel.ExpandTreeView()
    End Sub

    Private Sub 更新RCU模型ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            Dim ModelFilePath As String
            Using openModelFile As New OpenFileDialog()
                ' Starts in the RCUModel folder. This handler and the peripheral one below both
                ' call `UpdateRCUModel`, differing only in folder and in the final False/True
                ' argument.
                openModelFile.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "RCUModel\"
                openModelFile.Title = "请选择 RCU 模型文件！"
                openModelFile.Filter = "RCU模型信息(*.xml)|*.xml"
                ' Exit Sub inside Using still disposes the dialog; cancelling changes nothing.
                If openModelFile.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                ModelFilePath = openModelFile.FileName
            End Using
            _grdModel.UpdateRCUModel(g_DataDir_Path, ModelFilePath, False)
            MsgBox("更新RCU模型完成")
        Catch ex As Exception
            MsgBox(String.Format("更新RCU模型错误：{0}", ex.Message))
        End Try
    End Sub

    Private Sub 更新外设模型ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            Dim ModelFilePath As String
            Using openModelFile As New OpenFileDialog()
                openModelFile.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "485Model\"
                openModelFile.Title = "请选择 外设 模型文件！"
                openModelFile.Filter = "外设模型信息(*.xml)|*.xml"
                If openModelFile.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                ModelFilePath = openModelFile.FileName
            End Using
            ' True here versus False in the RCU handler is the only change in the call.
            _grdModel.UpdateRCUModel(g_DataDir_Path, ModelFilePath, True)
            MsgBox("更新外设模型完成")
        Catch ex As Exception
            MsgBox(String.Format("更新外设模型错误：{0}", ex.Message))
        End Try
    End Sub

    Private Sub 更新基类ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            Dim ModelFilePath As String
            Using openModelFile As New OpenFileDialog()
                openModelFile.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "BaseModel\"
                openModelFile.Title = "请选择 基类 模型文件！"
                openModelFile.Filter = "基类模型信息(*.xml)|*.xml"
                If openModelFile.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                ModelFilePath = openModelFile.FileName
            End Using
            ' Base-class models are read from the BaseModel folder.
            _grdModel.UpdateBaseClass(ModelFilePath)
            MsgBox("更新基类模型完成")
        Catch ex As Exception
            MsgBox(String.Format("更新基类模型错误：{0}", ex.Message))
        End Try
    End Sub

    Private Sub 更新条件ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            Dim ModelFilePath As String
            Using openModelFile As New OpenFileDialog()
                ' Condition models are browsed from the same BaseModel folder as base classes, but
                ' loaded through `UpdateCondition`.
                openModelFile.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "BaseModel\"
                openModelFile.Title = "请选择 执行条件 模型文件！"
                openModelFile.Filter = "执行条件模型信息(*.xml)|*.xml"
                If openModelFile.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                ModelFilePath = openModelFile.FileName
            End Using
            _grdModel.UpdateCondition(ModelFilePath)
            MsgBox("更新条件模型完成")
        Catch ex As Exception
            MsgBox(String.Format("更新条件模型失败!{0}", ex.Message))
        End Try
    End Sub

    Private Sub tsb_ActionGroup_Click(sender As Object, e As EventArgs) Handles tsb_ActionGroup.Click
        If _grdModel Is Nothing Then Exit Sub
        ' Alternates between modes 1 and 2; any other stored value, such as 0, becomes 1 on the
        ' first click.
        If _showActionGroup_Mode = 1 Then
            _showActionGroup_Mode = 2
        Else
            _showActionGroup_Mode = 1
        End If
        _grdModel.SetRowsShowActionGroup(_showActionGroup_Mode)
    End Sub

    Private Sub 导出节点ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            Dim ModelFilePath As String
            Using outModelFile As New SaveFileDialog()
                ' Export and import below share the ExportModel folder, so an exported node file
                ' is found by default on import.
                outModelFile.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "ExportModel\"
                outModelFile.Title = "导出节点模型文件！"
                outModelFile.Filter = "节点模型文件(*.xml)|*.xml"
                If outModelFile.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                ModelFilePath = outModelFile.FileName
            End Using
            _grdModel.ExportRowNode(ModelFilePath)
            MsgBox("导出节点完成")
        Catch ex As Exception
            MsgBox(String.Format("导出节点失败!{0}", ex.Message))
        End Try
    End Sub

    Private Sub 导入节点ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            Dim ModelFilePath As String
            Using openModelFile As New OpenFileDialog()
                openModelFile.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "ExportModel\"
                openModelFile.Title = "请选择导入节点模型文件！"
                openModelFile.Filter = "节点模型文件(*.xml)|*.xml"
                If openModelFile.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                ModelFilePath = openModelFile.FileName
            End Using
            _grdModel.ImportRowNode(ModelFilePath)
            MsgBox("导入节点完成")
        Catch ex As Exception
            MsgBox(String.Format("导入节点失败!{0}", ex.Message))
        End Try
    End Sub

    Private Sub TsBtnNewFile_LocationChanged(sender As Object, e As EventArgs) Handles TsBtnNewFile.LocationChanged

    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs)
        ' Shows the model's `FindRcuName` result directly in a message box.
        Dim ff = _grdModel.FindRcuName
        MsgBox(ff)
    End Sub

    Private Sub ToolStripStatusLabel1_Click(sender As Object, e As EventArgs)
        ' The original colour is kept so the label can be restored after a 200 ms gray flash. Only
        ' after the flash is the sync counter reset to 0 and the FTP icon set to state 0.
        Dim grdColor As Color = ToolStripStatusLabel1.BackColor

        ToolStripStatusLabel1.BackColor = Color.Gray
        Dim a As Double = 200

        delay(a)


        ToolStripStatusLabel1.BackColor = grdColor
        _pelretiaSync.num = 0
        SetFtpIcon_labImage(0)
    End Sub

    ''====------------------------------------------------------------------------------
    ''====  描述：sub延时函数
    ''====  参数： interval  标识延时时间，单位ms
    ''====-------------------------------------------------------------------------------
    Public Sub delay(ByRef Interval As Double) '延时程序，单位毫秒
        ' Busy-waits against the wall clock instead of sleeping, so the UI keeps repainting.
        ' Because DoEvents runs inside the loop, other handlers, including this one, can execute
        ' re-entrantly before the delay ends. `Interval` is passed ByRef but never changed.
        Dim PreTime As DateTime = DateTime.Now
        ' One tick is 100 ns, so one millisecond is 10,000 ticks; the 200 ms flash above waits
        ' until 2,000,000 ticks have passed.
        Dim lg As Double = Interval * 10000
        ''循环直到指定的时间过去
        Do While DateTime.Now.Ticks - PreTime.Ticks < lg
            Application.DoEvents() ''在循环中添加DoEvents让系统处理其他消息以免程序看上去死掉。
        Loop
    End Sub

    Private Sub TvwMain_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs)
        ' Only right-clicks open the node menu.
        If e.Button <> MouseButtons.Right Then
            Exit Sub
        End If
        Dim slectedNode As TreeNode
        slectedNode = TvwMain.SelectedNode
        If slectedNode Is Nothing Then Exit Sub
        ' Level 2 is the third tree depth, since roots are level 0. The check uses the tree's
        ' current selection, and nodes at any other depth get no menu.
        If slectedNode.Level <> 2 Then Exit Sub
        Console.WriteLine(String.Format("Text:{0}", slectedNode.Text))

        ' Coordinates are taken relative to the tree control, so the menu appears at the click
        ' point.
        TvNodeRightMenu.Show(TvwMain, e.X, e.Y)
    End Sub

End Class
