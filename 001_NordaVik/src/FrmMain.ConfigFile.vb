' Windows Forms handlers for the main form's project tree, its event grid and its config release
' step. AddtypeNode fills the tree, and GetRoomType reads the room-type list from MySQL. The
' AfterSelect handler records the selected room type in g_CurrentTreeNodeRoomTypeItemIndex, and
' ReleaseConfigXmlToDB later reads that index. The grid handlers share _grdModel and act only once
' Load or New has created it. Both handlers stop the error-highlight timer before prompting and
' restart it in Finally. They also load the base-class and condition XML into _basicClass and
' _condictions before handing them to the model.
Imports ARSoft.Tools.Net
Imports ARSoft.Tools.Net.Dns
Imports System.IO
Imports System.Runtime.InteropServices
Imports DotNetProjects.DhcpServer
Imports System.Security.Cryptography
Imports FluentFTP
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "界面相关的函数"

#End Region

#Region "搭建Tree"

    ''' <summary>
    ''' 添加一行信息
    ''' </summary>
    ''' <param name="typeNode">哪个类型下面的节点</param>
    ''' <param name="nodename">节点名称</param>
    ''' <param name="filepath">文件路径</param>
    ''' <param name="hint">有文件添加</param>
    ''' <param name="Isxml">是否xml文件，默认不是</param>
    ''' <param name="Selectednode"></param>
    ''' <remarks></remarks>
    Sub AddtypeNode(ByRef typeNode As TreeNode, ByVal nodename As String, ByVal filepath As String, ByVal hint As String,
                    ByVal Isxml As Boolean, Optional ByVal Selectednode As String = "")
        ' With no name, the hint text is added as a placeholder node. The Isxml block below then
        ' always overwrites the icon set here.
        If String.IsNullOrEmpty(nodename) Then
            typeNode.Nodes.Add(hint)
            typeNode.Nodes(typeNode.Nodes.Count - 1).ImageKey = "Others_gray.ico"
            typeNode.Nodes(typeNode.Nodes.Count - 1).SelectedImageKey = "Others_gray.ico"
        Else
            ' Each call appends exactly one node, so every later Nodes(Count - 1) refers to the
            ' node added by this call.
            typeNode.Nodes.Add(nodename)
            '给于一个默认节点的选择
            If Selectednode.Equals(nodename) Then
                ' Selectednode defaults to "", and this branch only runs for a non-empty name, so
                ' a call without Selectednode never selects anything.
                typeNode.Expand()
                TvwMain.SelectedNode = typeNode.Nodes(typeNode.Nodes.Count - 1)
            End If
        End If


        ' For XML entries, the look depends on whether filepath exists on disk. For other entries,
        ' it depends only on whether a name was given. Either way, the result is the 01087 icon
        ' with black text or the 01088 icon with light-gray text.
        If Isxml Then
            '如果此目录下的文件存在 ，赋予一个图标，并让其可以选择
            If FileExist(filepath) Then
                typeNode.Nodes(typeNode.Nodes.Count - 1).ImageKey = "01087.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).SelectedImageKey = "01087.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).ForeColor = Color.Black

            Else
                typeNode.Nodes(typeNode.Nodes.Count - 1).ImageKey = "01088.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).SelectedImageKey = "01088.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).ForeColor = Color.LightGray
            End If
        Else
            If Not String.IsNullOrEmpty(nodename) Then
                typeNode.Nodes(typeNode.Nodes.Count - 1).ImageKey = "01087.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).SelectedImageKey = "01087.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).ForeColor = Color.Black
            Else
                typeNode.Nodes(typeNode.Nodes.Count - 1).ImageKey = "01088.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).SelectedImageKey = "01088.ico"
                typeNode.Nodes(typeNode.Nodes.Count - 1).ForeColor = Color.LightGray
            End If
        End If
    End Sub
    ''' <summary>
    ''' 获取该酒店的房型列表
    ''' </summary>
    ''' <param name="strHotelId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRoomType(ByVal strHotelId As String) As List(Of RoomType)
        ' Returns a new list on every call. It is empty when no rows match or when every match is
        ' marked deleted.
        Dim RoomTypeList As New List(Of RoomType)
        Dim RoomType As RoomType
        Dim tblResult As DataTable
        Using DbEngine As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
            DbEngine.Open()
            ' The hotel id is escaped with MySqlHelper.EscapeString and placed inside quotes, and
            ' a Nothing id is sent as an empty string. The final True argument is passed through
            ' to ExecuteDataTable unchanged.
            tblResult = DbEngine.ExecuteDataTable(DbEngine.CmdHelper.SearchAll("tbl_room_type_list",
                        String.Format(" `HOTEL_OLD_ID` = '{0}'", MySqlHelper.EscapeString(If(strHotelId, "")))), True)
            DbEngine.Close()
        End Using

        For Each row As DataRow In tblResult.Rows
            RoomType = New RoomType
            RoomType.RoomTypeIdx = row("ROOM_TYPE_OLD_ID").ToString()
            RoomType.HotelID = row("HOTEL_OLD_ID").ToString()
            RoomType.RoomTypeName = row("ROOM_TYPE_NAME").ToString
            RoomType.BinFile = row("CONFIG_BIN").ToString()
            RoomType.BinFileMd5 = row("CONFIG_BIN_MD5").ToString()
            RoomType.XmlFile = row("CONFIG_XML").ToString()
            ' CfgVersion and CfgCurrVer are both filled from the same CFG_CURR_VER column.
            RoomType.CfgVersion = row("CFG_CURR_VER").ToString()
            RoomType.PassWord = row("PASSWORD").ToString()
            RoomType.CfgCurrVer = row("CFG_CURR_VER").ToString()
            RoomType.APP_Type = row("APPTYPE").ToString
            RoomType.IsDel = row("IsDel").ToString

            ' The comparison is trimmed but case-sensitive. An APPTYPE of "Hex_Code " takes the
            ' Hex_Code_For_* columns, while "hex_code" falls through to the App_Cfg_For_* columns.
            If RoomType.APP_Type.Trim.Equals("Hex_Code") = False Then
                RoomType.App_Cfg_For_L2 = row("App_Cfg_For_L2").ToString()
                RoomType.App_Cfg_For_L4 = row("App_Cfg_For_L4").ToString()
            Else
                RoomType.App_Cfg_For_L2 = row("Hex_Code_For_L2").ToString()
                RoomType.App_Cfg_For_L4 = row("Hex_Code_For_L4").ToString()
            End If

            ' Only the exact string "1" marks a row as deleted. A NULL IsDel becomes "" through
            ' DBNull.ToString, so that row is kept.
            If RoomType.IsDel.Equals("1") Then
            Else
                RoomTypeList.Add(RoomType)
            End If


        Next

        Return RoomTypeList
    End Function


    ''' <summary>
    ''' 获取当前项目的房型所在的集合编号
    ''' </summary>
    ''' <param name="argTreeNode">节点信息</param>
    ''' <param name="argRoomTypeNodeIdx">用ByRef 返回当前节点的根节点</param>
    ''' <returns></returns>
    ''' <remarks> key= Level[0],Hotel[1],RoomType[2]</remarks>
    Private Function GetNodesRoomTypeItemIdx(ByVal argTreeNode As TreeNode, ByRef argRoomTypeNodeIdx As Integer) As Boolean
        ' Walks up the parents until it reaches a level-1 node and returns that node's Index
        ' through argRoomTypeNodeIdx. For a level-3 node, the loop visits its level-2 parent and
        ' then the level-1 grandparent, and stops with the grandparent's index.
        Dim Result As Boolean

        Try
            Dim nodeLevel As Integer
            Dim currentNode As TreeNode = argTreeNode
            nodeLevel = currentNode.Level
            Console.WriteLine("tmpNodeLevel = " & nodeLevel)
            ' For levels 0 and 1 the ByRef argument is left untouched, so the caller keeps its
            ' initial value.
            If nodeLevel >= 2 Then
                Do
                    currentNode = currentNode.Parent
                    nodeLevel = currentNode.Level
                    argRoomTypeNodeIdx = currentNode.Index
                    Console.WriteLine("tmpNodeLevel = " & nodeLevel & " , node name = " & currentNode.Text)
                Loop While nodeLevel > 1
            End If
            Console.WriteLine("argRoomTypeNodeIdx = " & argRoomTypeNodeIdx)
            Result = True
        Catch ex As Exception
            Result = False
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' 设置酒店下面的节点的背景颜色
    ''' </summary>
    ''' <param name="argRoomTypeItemIdx"></param>
    ''' <remarks></remarks>
    Private Sub SetTreeNodeBackColor(ByVal argRoomTypeItemIdx As Integer)
        '将全部节点设定为白色背景
        For i As Integer = 0 To TvwMain.Nodes(0).GetNodeCount(False) - 1
            ' The loop resets all children of the first root to white and black, which also clears
            ' the light gray that AddtypeNode may have set. The index must be a valid child of
            ' TvwMain.Nodes(0), or the highlight lines throw.
            TvwMain.Nodes(0).Nodes(i).BackColor = Color.White
            TvwMain.Nodes(0).Nodes(i).ForeColor = Color.Black
        Next
        TvwMain.Nodes(0).Nodes(argRoomTypeItemIdx).BackColor = Color.CornflowerBlue
        TvwMain.Nodes(0).Nodes(argRoomTypeItemIdx).ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' 树节点的点击事件
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TvwMain_AfterSelect(sender As Object, e As TreeViewEventArgs)

        ' The index starts at 0 and stays 0 if the lookup never assigns it.
        Dim roomTypeItemIdx As Integer = 0 '当前节点的房型编号
        Dim tmpXmlName As String = ""

        Select Case e.Node.Level
            ' Selecting the root resets the shared index to 0 and returns without refreshing the
            ' label.
            Case 0
                g_CurrentTreeNodeRoomTypeItemIndex = 0
                Exit Sub
            Case 1
                ' Only a direct level-1 selection updates _project.CurrentSelectedRoomTypeIdx;
                ' deeper levels only update g_CurrentTreeNodeRoomTypeItemIndex.
                _project.CurrentSelectedRoomTypeIdx = e.Node.Index
                SetTreeNodeBackColor(e.Node.Index)
                g_CurrentTreeNodeRoomTypeItemIndex = e.Node.Index
            Case 2
                ' A level-2 node refreshes the label inside this branch and leaves early, so it
                ' never reaches the call at the end.
                If GetNodesRoomTypeItemIdx(e.Node, roomTypeItemIdx) Then
                    SetTreeNodeBackColor(roomTypeItemIdx)
                    g_CurrentTreeNodeRoomTypeItemIndex = roomTypeItemIdx
                    UpdateHotelAndRoomtypeLab_text()
                Else
                    Exit Sub
                End If
                Exit Sub
            Case 3
                ' The walk changes nothing but console output and the ByRef index, so repeating it
                ' gives the same index.
                GetNodesRoomTypeItemIdx(e.Node, roomTypeItemIdx)
                If GetNodesRoomTypeItemIdx(e.Node, roomTypeItemIdx) Then
                    SetTreeNodeBackColor(roomTypeItemIdx)
                    g_CurrentTreeNodeRoomTypeItemIndex = roomTypeItemIdx
                End If
            Case Else
                GetNodesRoomTypeItemIdx(e.Node, roomTypeItemIdx)
                If GetNodesRoomTypeItemIdx(e.Node, roomTypeItemIdx) Then
                    SetTreeNodeBackColor(roomTypeItemIdx)
                    g_CurrentTreeNodeRoomTypeItemIndex = roomTypeItemIdx
                End If
        End Select
        ' Reached by level-1 nodes and by levels 3 and deeper.
        UpdateHotelAndRoomtypeLab_text()

    End Sub

#End Region

#Region "Grid 的事件"

    ''' <summary>
    ''' Excel表格数据类型处理
    ''' </summary>
    ''' <param name="str">需要处理的数据</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DealPasteData(ByVal str As String) As List(Of List(Of String))
        ' Splits pasted spreadsheet text into rows on CRLF and into cells on tab. For example,
        ' "a<TAB>b<CRLF>c" gives [[a, b], [c]]. StringSplitOptions.None keeps empty cells, so a
        ' trailing CRLF adds a final row holding one empty string.
        Dim dataList As New List(Of List(Of String))
        Dim rowList As String()
        rowList = str.Split(New String() {vbCrLf}, StringSplitOptions.None)
        Dim rowItems As List(Of String)
        For Each item As String In rowList
            rowItems = New List(Of String)
            rowItems.AddRange(item.Split(Char.Parse(vbTab)))
            dataList.Add(rowItems)
        Next
        Return dataList
    End Function

    Private Sub TsBtnAddDev_Click(sender As Object, e As EventArgs) Handles TsBtnAddDev.Click
        ' Does nothing until Load or New has created _grdModel.
        If _grdModel Is Nothing Then Exit Sub
        Dim filename As String
        Dim tmpModel As DeviceModel
        Using dia As OpenFileDialog = New OpenFileDialog()
            dia.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "485Model\"
            dia.Title = "请选择设备模型文件！"
            dia.Filter = "设备模型信息(*.xml)|*.xml"
            If dia.ShowDialog = DialogResult.OK Then
                filename = dia.FileName
            Else
                Exit Sub
            End If
        End Using
        Try
            ' A load exception and a Nothing result are reported separately, and both leave the
            ' grid unchanged.
            tmpModel = LoadModelFromXml(filename)
        Catch ex As Exception
            MsgBox(String.Format("加载设备模型错误，{0}", ex.Message))
            Exit Sub
        End Try

        Try
            If tmpModel Is Nothing Then Throw New Exception("无效的设备模型信息")
            _grdModel.AddDeviceObject(tmpModel, 1, True)
        Catch ex As Exception
            MsgBox(String.Format("添加节点失败，{0}", ex.Message))
        End Try
    End Sub

    Private Sub TsBtnAddCondition_Click(sender As Object, e As EventArgs) Handles TsBtnAddCondition.Click
        If _grdModel Is Nothing Then Exit Sub
        Try
            _grdModel.AddEventCondition(1)
        Catch ex As Exception
            MsgBox(String.Format("添加节点失败，{0}", ex.Message))
        End Try
    End Sub

    Private Sub TsBtnAddAction_Click(sender As Object, e As EventArgs) Handles TsBtnAddAction.Click
        If _grdModel Is Nothing Then Exit Sub
        Try
            _grdModel.AddEventAction(1)
        Catch ex As Exception
            MsgBox(String.Format("添加节点失败，{0}", ex.Message))
        End Try
    End Sub

    Private Sub TsmiAppDev_Click(sender As Object, e As EventArgs)
        ' The toolbar handlers never read sender or e, so passing Nothing is enough.
        TsBtnAddDev_Click(Nothing, Nothing)
    End Sub

    Private Sub TsmiAddCondition_Click(sender As Object, e As EventArgs)
        TsBtnAddCondition_Click(Nothing, Nothing)
    End Sub

    Private Sub TsmiAddAction_Click(sender As Object, e As EventArgs)
        TsBtnAddAction_Click(Nothing, Nothing)
    End Sub

    Private Sub TsBtnSaveAs_Click(sender As Object, e As EventArgs) Handles TsBtnSaveAs.Click
        SaveFileAs()
    End Sub

    Private Sub TsBtnLoad_Click(sender As Object, e As EventArgs) Handles TsBtnLoad.Click
        ' The cursor is also reset in Finally, which covers every early Exit Sub below.
        Me.Cursor = Cursors.WaitCursor
        Dim ruleCheckStopped As Boolean = False

        Try
            Dim tickCount As Integer, ErrObjsId As Integer
            If _grdModel Is Nothing Then
                ' A first load creates the model and binds it to the grid and resource tree. There
                ' is no previous file to protect, so no save prompt is shown.
                _grdModel = New GridModel.DeviceEventModel(CompileSchedule)
                If _grdModel.Grid Is Nothing Then _grdModel.Grid = GrdEvent
                If _grdModel.TV Is Nothing Then _grdModel.TV = tv_ResourceTree
            Else
                _grdModel.DebugPrintTimeSpent("1 Press Load button")

                'XliFile 处于打开状态，值为True，代码不会初始化语法检查相关的时钟
                _grdModel.CreateErrHightTimer(False)
                'XliFile 处于打开状态，_gIsEnableGobleRuleCheck值为True，代码不会进行整个项目检查
                _grdModel._gIsEnableGobleRuleCheck = False
                ' This marks that the timer and rule check were stopped, so Finally restarts them
                ' if the method exits or throws before the normal restart.
                ruleCheckStopped = True

                '判断一个项目如果没有保存，防止数据因为没有保存丢失
                If _grdModel._isCellChanged Then
                    ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, which is YesNoCancel. That is
                    ' why the Select Case below tests Yes, No and Cancel.
                    Dim strinfo = "当前文件尚未保存，请保存后再打开新的文件！" & vbCrLf & vbCrLf _
                                  & "Yes : 保存当前编辑中的文件，然后打开一个项目。" & vbCrLf _
                                  & "No  :不保存当前编辑中的文件，然后打开一个项目。" & vbCrLf _
                                  & "Cancel： 取消当前操作，继续编辑当前文件" & vbCrLf

                    Dim strTitle As String = "当前文件尚未保存"
                    Dim File_Msgbox = MsgBox(strinfo, MsgBoxStyle.OkCancel Or _
                                             MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "请先保存当前编辑的文件！")
                    Select Case File_Msgbox
                        Case MsgBoxResult.Yes
                            '判断是保存项目还是另存为
                            If FileExist(g_Xml_FullName) Then
                                '直接保存新版本
                                If _grdModel.Save(g_Xml_FullName) = False Then
                                    MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再打开项目！", MsgBoxStyle.Information, "文件保存失败")
                                    Exit Sub
                                End If

                            Else
                                ' If the file has never been saved to an existing path, the prompt
                                ' falls back to Save As. A failed save returns to editing, and
                                ' Finally restores the rule check.
                                If SaveFileAs() = False Then
                                    MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再打开项目！", MsgBoxStyle.Information, "文件保存失败")
                                    Exit Sub
                                End If
                            End If
                        ' No continues without saving, and the unsaved edits are replaced by the
                        ' next load.
                        Case MsgBoxResult.No
                        Case MsgBoxResult.Cancel
                            Exit Sub
                        Case Else
                            Exit Sub
                    End Select
                End If

            End If

            '设置文件打开的目录
            Using dialog As OpenFileDialog = New OpenFileDialog()
                ' The dialog opens in the config folder under the data directory. RestoreDirectory
                ' puts the process working directory back afterwards.
                Dim strInitialDirectory As String = g_DataDir_Path & g_ConfigDir_Path
                dialog.InitialDirectory = strInitialDirectory
                dialog.RestoreDirectory = True
                dialog.Title = "打开文件"
                dialog.Filter = "配置文件(*.xml)|*.xml"
                _grdModel.DebugPrintTimeSpent("2 Start Open File")

                If dialog.ShowDialog = DialogResult.OK Then

                    g_Xml_Name = dialog.SafeFileName
                    g_Xml_FullName = dialog.FileName

                    _grdModel.DebugPrintTimeSpent("3 Start Load XML")

                    '如果加载错误则不赋予路径
                    If _grdModel.Load(g_Xml_FullName) = False Then
                        ' Clearing the path after a failed load makes the next save go through
                        ' Save As instead of overwriting the file that failed to load.
                        g_Xml_FullName = ""
                    End If

                    '加载基类
                    _grdModel.DebugPrintTimeSpent("Start Load BasicClass")
                    ' The base-class and condition file names come from the model that was just
                    ' loaded, so this must run after Load.
                    Dim fname_BaseClass As String = _grdModel.BasicClassFilename
                    If LoadBasicClass(fname_BaseClass) = False Then
                        ' This returns early without the rule-check restart below. Finally
                        ' restores it only when ruleCheckStopped is still set.
                        Exit Sub
                    End If

                    '加载条件
                    _grdModel.DebugPrintTimeSpent("Start Load Condiction")
                    Dim fname_Condiction As String = _grdModel.ConditionFileName
                    If LoadCondiction(fname_Condiction) = False Then
                        Exit Sub
                    End If
                    ' The model receives the shared collections only after both files loaded, so
                    ' it never gets a half-updated pair.
                    _grdModel.BasicClasses = _basicClass
                    _grdModel.Condictions = _condictions


                    _grdModel.DebugPrintTimeSpent("Load file complete!")
                End If

            End Using
            ' The title refresh, both toolbar clicks and the rule-check restart also run when the
            ' open dialog was cancelled.
            UpdateWindowTitle()
            tsb_UpdateAllResourceList.PerformClick()
            tsb_DefaultView.PerformClick()

            'XliFile  加载完成后重新刷新语法检查功能
            _grdModel.StartGobleRuleCheck(tickCount, ErrObjsId)
            ' The timer and flag are restarted and ruleCheckStopped is cleared here, so Finally
            ' does not repeat the restart.
            _grdModel.CreateErrHightTimer(True)
            _grdModel._gIsEnableGobleRuleCheck = True
            ruleCheckStopped = False
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Information, "打开文件错误")
        Finally
            If ruleCheckStopped Then
                _grdModel.CreateErrHightTimer(True)
                _grdModel._gIsEnableGobleRuleCheck = True
            End If
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub TsBtnNewFile_Click(sender As Object, e As EventArgs) Handles TsBtnNewFile.Click
        Dim timerStopped As Boolean = False

        Try
            If _grdModel IsNot Nothing Then
                'XliFile 处于打开状态，值为True，代码不会初始化语法检查相关的时钟
                _grdModel.CreateErrHightTimer(False)
                ' Unlike Load, only the timer is stopped here; _gIsEnableGobleRuleCheck is left as
                ' it is.
                timerStopped = True
                '判断一个项目如果没有保存，防止数据因为没有保存丢失
                If _grdModel._isCellChanged Then
                    ' The same Yes/No/Cancel prompt as in Load. Yes saves in place or through Save
                    ' As, and a failed save aborts the new project.
                    Dim strinfo = "当前文件尚未保存，请保存后再打开新的文件！" & vbCrLf & vbCrLf _
                                  & "Yes : 保存当前编辑中的文件，然后新建一个项目。" & vbCrLf _
                                  & "No  :不保存当前编辑中的文件，然后新建一个项目。" & vbCrLf _
                                  & "Cancel： 取消当前操作，继续编辑当前文件" & vbCrLf

                    Dim strTitle As String = "当前文件尚未保存"
                    Dim File_Msgbox = MsgBox(strinfo, MsgBoxStyle.OkCancel Or _
                                             MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "请先保存当前编辑的文件！")
                    Select Case File_Msgbox
                        Case MsgBoxResult.Yes
                            '判断是保存项目还是另存为
                            If FileExist(g_Xml_FullName) Then
                                '直接保存新版本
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

                ' With no existing model there is nothing unsaved, so the model is created and
                ' bound to the grid and tree directly.
                _grdModel = New GridModel.DeviceEventModel(CompileSchedule)
                If _grdModel.Grid Is Nothing Then _grdModel.Grid = GrdEvent
                If _grdModel.TV Is Nothing Then _grdModel.TV = tv_ResourceTree
            End If

            Dim strDiagFilename As String
            '打开一个文件
            Using diag = New OpenFileDialog
                ' The filter pattern only lists files whose names end with the suffix shown,
                ' inside the RCUModel folder.
                diag.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "RCUModel\"
                diag.Title = "请选择 RCU 模型文件！"
                diag.Filter = "RCU模型信息(*.xml)|*(高级配置版).xml"
                If diag.ShowDialog = DialogResult.OK Then
                    strDiagFilename = diag.FileName
                Else
                    Exit Sub

                End If
            End Using

            Try
                Dim ModelPack As DeviceModel = LoadModelFromXml(strDiagFilename)
                '加载基类
                If LoadBasicClass(ModelPack.Desc.DevBasicClassFilename) = False Then
                    ' Base-class and condition files are named in the RCU model description and
                    ' loaded into the shared fields before the model uses them.
                    Exit Sub
                End If

                '加载条件
                If LoadCondiction(ModelPack.Desc.DevCondictionFilename) = False Then
                    Exit Sub
                End If
                ' The file names are stored on the model, so a later save records which base-class
                ' and condition files a reopen must load.
                _grdModel._RcuModelName = ModelPack.Desc.Name
                _grdModel.BasicClassFilename = ModelPack.Desc.DevBasicClassFilename
                _grdModel.ConditionFileName = ModelPack.Desc.DevCondictionFilename
                _grdModel.BasicClasses = _basicClass
                _grdModel.Condictions = _condictions

                ' InitGrid builds the grid from the RCU model. If any step in this Try throws, a
                ' message is shown and the method carries on.
                _grdModel.InitGrid(ModelPack)
            Catch ex As Exception
                MsgBox(String.Format("加载RCU模型错误，{0}", ex.Message))

            End Try
            ' A new project has no file yet, so the first save goes through Save As.
            g_Xml_FullName = ""
            UpdateWindowTitle()
            tsb_UpdateAllResourceList.PerformClick()
            tsb_DefaultView.PerformClick()

            'XliFile 。。。。。语法检查相关操作
            Dim ErrorId As Integer
            ' Both out values of StartGobleRuleCheck are received here and never read afterwards.
            Dim tickcount As Integer
            _grdModel.StartGobleRuleCheck(tickcount, ErrorId)
            _grdModel.CreateErrHightTimer(True)
            timerStopped = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "新建文件错误")
        Finally
            ' The timer restarts only if it was stopped above and the normal restart was not
            ' reached.
            If timerStopped Then _grdModel.CreateErrHightTimer(True)
        End Try

    End Sub

    Private Function LoadCondiction(ByVal xmlFileName As String) As Boolean
        Try
            ' Condition files are always read from the BaseModel folder under the model directory.
            ' Only the file name comes from the caller.
            Dim tmpPath As String = g_DataDir_Path & g_ModelDir_Path & "BaseModel\" & xmlFileName
            ' If deserialization throws, the assignment never happens, so the previous
            ' _condictions is kept.
            _condictions = BXmlSerializer.DeserializeFormXml(Of ConfigActionConcitons)(tmpPath)
        Catch ex As Exception
            MsgBox(String.Format("加载条件文件失败!{0}", ex.Message))
            Return False
        End Try
        Return True
    End Function

    Private Function LoadBasicClass(ByVal xmlFileName As String) As Boolean
        Try
            Dim tmpPath As String = g_DataDir_Path & g_ModelDir_Path & "BaseModel\" & xmlFileName
            ' As with conditions, a failed read leaves the previous _basicClass in place and
            ' returns False after the message.
            _basicClass = BXmlSerializer.DeserializeFormXml(Of DeviceObjectClasses)(tmpPath)
        Catch ex As Exception
            MsgBox(String.Format("加载基类文件失败!{0}", ex.Message))
            Return False
        End Try
        Return True
    End Function

    Private Sub EventGridTipChanged(sender As Object, e As GridModel.TipChangedEventArgs)
        RtxColTip.SuspendLayout()
        RtxColTip.Clear()
        ' SelectionColor set before AppendText colours the appended text, so the title is black
        ' and the tip below it is gray.
        RtxColTip.SelectionColor = Color.Black
        RtxColTip.AppendText(e.Title & vbCrLf)
        RtxColTip.SelectionColor = Color.Gray
        RtxColTip.AppendText(e.TipString)
        RtxColTip.ResumeLayout(False)
    End Sub

    Private Sub GridModelOutputPrint(sender As Object, e As GridModel.OutputPrintEventArgs)
        With Me.RtxOutput
            .SuspendLayout()
            .SelectionColor = Color.Black
            ' Each entry begins with a black tag. The type name is left-aligned to six characters,
            ' so Info prints as "[Info  ]:".
            .AppendText($"[{e.Type,-6}]:")
            ' Info, Warn and Error each get their own colour for the message text. Any other type
            ' keeps the black set above.
            Select Case e.Type
                Case GridModel.OutputPrintEventArgs.Types.Info
                    .SelectionColor = Color.Green
                Case GridModel.OutputPrintEventArgs.Types.Warn
                    .SelectionColor = Color.OrangeRed
                Case GridModel.OutputPrintEventArgs.Types.Error
                    .SelectionColor = Color.Red
            End Select
            .AppendText(e.Text & vbCrLf)
            .ResumeLayout(False)
        End With

    End Sub

#End Region

#Region "软件发布"

    Private Sub TsBtnAddActions_Click(sender As Object, e As EventArgs) Handles TsBtnAddActions.Click
        If _grdModel Is Nothing Then Exit Sub
        Try
            ' The same guard and error message as the other add buttons; only the model method
            ' differs.
            _grdModel.AddActions(1)
        Catch ex As Exception
            MsgBox(String.Format("添加节点失败，{0}", ex.Message))
        End Try
    End Sub

    Private Sub TsBtnAddModel_Click(sender As Object, e As EventArgs) Handles TsBtnAddModel.Click
        If _grdModel Is Nothing Then Exit Sub
        Try
            _grdModel.AddModel(1)
        Catch ex As Exception
            MsgBox(String.Format("添加节点失败，{0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' 发布软件
    ''' </summary>
    ''' <param name="tmpPath"></param>
    ''' <param name="tmpXmlName"></param>
    ''' <param name="cfgVer"></param>
    ''' <remarks></remarks>
    Private Sub ReleaseConfigXmlToDB(ByVal tmpPath As String, ByVal tmpXmlName As String,
                                     ByVal cfgVer As String, ByVal newcfgVer As String,
                                     ByVal dic As List(Of Dictionary(Of String, String)))


        ' The release step asks for confirmation, then saves the XML locally, uploads it by FTP
        ' and records it in the database. It runs in that order and returns at the first failure,
        ' so earlier steps are not undone.
        Dim tmpPW As String
        Dim tmpIn_Pw As String
        Dim tmpNotes As String
        Dim tmpDic As Dictionary(Of String, String())
        ' Every line of the confirmation text reads from the room type at
        ' g_CurrentTreeNodeRoomTypeItemIndex, which the tree selection handler maintains.
        Dim tmpMsg As String = "请确认发布项目和房型：" & vbCrLf & vbCrLf & vbCrLf _
                               & "项目分组  ：  " & _project.VerdorName & vbCrLf _
                               & "项目编号  ：  " & _project.HotelCode & vbCrLf _
                               & "项目名称  ：  " & _project.HotelName & vbCrLf _
                               & "房    型  ：  " & _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Name & vbCrLf _
                               & "房型ID    ：  " & _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID & vbCrLf & vbCrLf _
                               & "配置文件名 :  " & tmpXmlName & vbCrLf & vbCrLf _
                               & "版本号 :  " & cfgVer & "==>" & newcfgVer & vbCrLf

        tmpPW = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_Passwread

        Dim item As New ReleaseControl_frn
        ' The dialog's firmware list comes from the upload log, limited to rows where AppType is
        ' App_Cfg and IsValid is 1.
        item.FirmwareList = GetRoonConfigHistoryVersion("tbl_firmware_upload_logs", "`AppType` ='App_Cfg' and `IsValid`='1'", DbConnString)
        item.Firmware_txt = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L2
        item.ComboBox1_txt = _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L4
        item.tmpMsgBox = tmpMsg

        If item.ShowDialog = DialogResult.OK Then
        Else
            Exit Sub
        End If

        tmpIn_Pw = item.ReleasePassword_txt.Text
        tmpNotes = item.ReleaseNotes_txt.Text
        tmpDic = item.FromDic

        ' The entered password must match the stored one exactly, including case. A mismatch stops
        ' before anything is saved or uploaded.
        If Not tmpPW.Equals(tmpIn_Pw) Then
            MsgBox("发布密码错误")
            Exit Sub
        End If

        If CreateXmlPath() Then
            ' The chosen L2 and L4 values are written into _project before the save, so they stay
            ' changed even if the upload or database step fails.
            _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L2 = item.Firmware_box.Text
            _project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_App_Cfg_For_L4 = item.ComboBox1.Text

            '上传Config到指定位置

            '先保存再上传到ftp，发布后在更新数据库，最后更新node
            Dim Uploadfile_ftp_Local, Uploadfile_ftp_Target As String
            ' The local path is the data directory plus the relative path. The FTP target uses the
            ' same relative path and file name without the data directory.
            Uploadfile_ftp_Local = g_DataDir_Path & tmpPath & "\" & tmpXmlName '服务器实际路径
            Uploadfile_ftp_Target = tmpPath & "\" & tmpXmlName '服务器ftp路径

            '修改完配置文件先保存
            If _grdModel.Save(Uploadfile_ftp_Local) Then
                ' After a successful save, the release path becomes the current file, so later
                ' plain saves go there instead of Save As.
                g_Xml_FullName = Uploadfile_ftp_Local 'MainWin有FullName则不用Save AS， 没有则要
            Else
                Exit Sub
            End If
            Dim ftp As TELROLIXModule.TelrolixFtp
            ftp = TELROLIXModule.TelrolixFtp.CreateObject

            ' Upload only continues when the FTP status is exactly Success.
            Dim upresult = ftp.FtpUpload(Uploadfile_ftp_Target, Uploadfile_ftp_Local)

            If upresult = FtpStatus.Success Then
            Else
                MsgBox("上传文件错误！")
                Exit Sub
            End If

            '生成FW文件的MD5
            Dim tmp_bin_file, tmp_bin_file_md5 As String
            ' Replace changes every ".xml" in the path to ".dat", not just the extension.
            tmp_bin_file = Uploadfile_ftp_Local.Replace(".xml", ".dat")
            tmp_bin_file_md5 = GetStringMd5(tmp_bin_file)
            Dim roomtyid As String = CStr(_project.RoomType(g_CurrentTreeNodeRoomTypeItemIndex).structRoomType_ID)
            Dim Xml_Md5 = GetStringMd5(Uploadfile_ftp_Local)
            ' The database step receives the XML name, both MD5 values, the new version, the
            ' notes, the dialog's dictionary, the room type id and the relative path.
            If UpdateDatabase(tmpXmlName, Xml_Md5, tmp_bin_file_md5, newcfgVer, tmpNotes, tmpDic,
                              roomtyid, tmpPath) Then
                MsgBox("发布完成")
            Else
                Exit Sub
            End If

            Dim tmpNode As TreeNode
            tmpNode = TvwMain.SelectedNode
            ' The currently selected tree node is renamed to the released file name.
            tmpNode.Text = tmpXmlName

            '更新导览栏
            UpdateWindowTitle()
            '更新节点
            UpdateTreeView(tmpXmlName)
            ' A simulated left double-click on the selected node (clicks = 2) reruns the node's
            ' double-click handling after the tree refresh.
            Dim EventArg As New TreeNodeMouseClickEventArgs(TvwMain.SelectedNode, System.Windows.Forms.MouseButtons.Left, 2, 0, 0)
            TvwMain.PerformNodeMouseDoubleClick(EventArg)

        Else

        End If

    End Sub

#End Region

End Class
