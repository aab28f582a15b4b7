' Manages a device-event editing grid, its error-list grid and a resource tree view, all driven by
' a tree of RowNode objects under _rootNode. The constructor builds the shared state, and InitGrid
' resets both the model and the grid. Import, rename, tooltip and count methods walk that tree and
' redraw the affected rows. Bulk edits are bracketed by LockGridAutoRedraw/UnLockGridAutoRedraw,
' with SkipCellChange raised in between. Option Compare Text makes every string "=" and "<>" here
' case-insensitive, including device-name matches and XML element names.
Option Compare Text
Imports FlexCell
Imports NordaVik.EnumExtend

Namespace GridModel
    Partial Public Class DeviceEventModel


        ''' <summary>
        ''' Appends nodes from an exported XML file as children of the row under the active cell.
        ''' The grid must be bound and a cell selected. Only the four action and scene-action row
        ''' types accept an import. The file's first loaded top-level node must have the same
        ''' RowType as the selected row, and only that node's children are attached. For example, if
        ''' a DeviceEventActions row is selected and the file holds a DeviceEventActions node with
        ''' three actions, three action rows are added under the selected row.
        ''' </summary>
        Public Sub ImportRowNode(ByVal path As String)
            If _grd Is Nothing Then Throw New Exception("当前未绑定表格")
            If _grd.ActiveCell Is Nothing Then Throw New Exception("当前未选择表格单元")
            Dim rowIdx As Integer = _grd.ActiveCell.Row
            Dim rd As RowNode = FindRowNode(rowIdx)
            Select Case rd.RowType
                Case RowNode.RowTypeEnum.DeviceEventActions,
                     RowNode.RowTypeEnum.DeviceEventAction,
                     RowNode.RowTypeEnum.ContextualModelActions,
                     RowNode.RowTypeEnum.ContextualModelAction
                    '===================================================================
                    '只有当只有当选择的节点，时设备动作和设备动作组时才可导入
                    Dim nodeRuleTmp As New RowNode
                    Dim xmldoc As New Xml.XmlDocument
                    ' With no resolver, external resources referenced by the XML document are not
                    ' fetched during Load.
                    xmldoc.XmlResolver = Nothing
                    xmldoc.Load(path)
                    ' The document root must be an element named ExportNode; its children are the
                    ' only entries examined.
                    Dim xmlNodes As Xml.XmlNodeList = xmldoc.SelectSingleNode("ExportNode").ChildNodes
                    For Each elem As Xml.XmlElement In xmlNodes
                        ' Element names compare case-insensitively under Option Compare Text, so
                        ' "rownodes" also matches.
                        Select Case elem.LocalName
                            Case "RowNodes"
                                LoadRowNodes(elem.ChildNodes, nodeRuleTmp.Nodes, "", False)
                            Case Else
                                ' Any other child element aborts the import before the live tree
                                ' or grid is touched.
                                Throw New Exception(String.Format("未知的XML节点元素名:{0}", elem.LocalName))
                        End Select
                    Next
                    ' An empty RowNodes section, or one yielding no nodes, is rejected here.
                    If nodeRuleTmp.Count = 0 Then Throw New Exception("当前XML无有效节点")
                    ' Only the first top-level node is kept; any further top-level nodes in the
                    ' file are ignored.
                    nodeRuleTmp = nodeRuleTmp.Nodes(0)
                    ' Prevents, for example, grafting scene actions under a device-action group.
                    If rd.RowType <> nodeRuleTmp.RowType Then Throw New Exception("当前选择节点类型与模型文件节点类型不匹配")
                    ' The redraw lock and SkipCellChange are held together for the whole batch, so
                    ' the grid repaints only once, after the last row is added.
                    LockGridAutoRedraw()
                    SkipCellChange = True
                    ' Each child is attached to the selected node, given its own grid row, and
                    ' recorded in the shared set of used device types.
                    For Each nodeTmp As RowNode In nodeRuleTmp.Nodes
                        rd.AddNode(nodeTmp)
                        AddNodeRow(nodeTmp, True)
                        _usedDevTypes.AddNode(nodeTmp)
                    Next
                    SkipCellChange = False
                    UnLockGridAutoRedraw()
                Case Else
                    ' Every row type other than the four listed above is refused with an
                    ' exception.
                    Throw New Exception("当前行节点不支持导出")
            End Select

        End Sub
        ''' <summary>
        ''' Sets up default sizes, helper objects, lookup dictionaries and the resource tree before
        ''' any grid is bound. The progress bar is only stored here.
        ''' </summary>
        Public Sub New(ByRef tsp As ToolStripProgressBar)
            _tsp = tsp
            _rootNode = New RowNode
            _drawRow = 1
            _drawCol = 3

            Me.ShowNodeIcon = False
            ' Nesting counter for LockGridAutoRedraw/UnLockGridAutoRedraw; zero means the grid and
            ' tree view redraw normally.
            _autoRedraw = 0
            ' Used by both grids as their default row height.
            _defaultRowHeight = 19 'grdRow 0 默认值
            _defaultFontSize = 9.0!
            _zoomNum = 1.0!
            _usedDevTypes = UsedDeviceTypes.CreateSingleton()

            ' Builds 21 widths (4 explicit + 2 + 15), one for each column 0..20 that InitGrid
            ' creates and reads by index.
            _defaultColumnWidths = New List(Of Short)
            _defaultColumnWidths.Add(32) '行号列宽
            _defaultColumnWidths.Add(20) '准入列宽
            _defaultColumnWidths.Add(150) '别名
            _defaultColumnWidths.Add(230) '说明
            For n As Integer = 4 To 5
                _defaultColumnWidths.Add(100)
            Next
            For n As Integer = 6 To 20
                _defaultColumnWidths.Add(100)
            Next

            _undoManager = New CommandManager()

            ' Two compile objects share the same _rootNode; only _compiler's OutputPrint is routed
            ' to CompilePrint.
            _compiler = New RowNodeCompile(_rootNode)
            AddHandler _compiler.OutputPrint, AddressOf CompilePrint
            _rsmObject = New RowNodeCompile(_rootNode)

            ' The four Integer-to-RowNode maps correspond one-to-one with the four resource tree
            ' groups set up in InitTreeView.
            _rsm_KeyPair_objectGroups = New Dictionary(Of Integer, RowNode)
            _rsm_KeyPair_actionGroups = New Dictionary(Of Integer, RowNode)
            _rsm_KeyPair_contextualGroups = New Dictionary(Of Integer, RowNode)
            _rsm_KeyPair_xiaobao = New Dictionary(Of Integer, RowNode)
            _errCellList = New Dictionary(Of Integer, ErrCellSturc)

            ' Styles and links the resource tree nodes; it does not create them, so those node
            ' objects must already exist at this point.
            InitTreeView()
            _ruleCheckGobleErrList = New Dictionary(Of Integer, RuleCheckErrList)
            CellNav_Clear()
            CreateErrHightTimer(True)
            compilerupdanodetext()
        End Sub

        ''' <summary>
        ''' Reference-counted redraw lock. Only the outermost call turns off grid AutoRedraw and
        ''' calls BeginUpdate on the tree view; nested calls just raise the counter. With no grid or
        ''' tree view bound, it returns without counting, so the binding must not change between a
        ''' Lock and its matching Unlock.
        ''' </summary>
        Protected Friend Sub LockGridAutoRedraw()
            If _grd Is Nothing Then Return
            If _tv Is Nothing Then Return
            If _autoRedraw = 0 Then
                _grd.AutoRedraw = False
                _tv.BeginUpdate()
            End If
            _autoRedraw += 1
        End Sub
        ''' <summary>
        ''' Mirror of LockGridAutoRedraw. For example, after two Locks the counter is 2; the first
        ''' Unlock drops it to 1 with no repaint. The second Unlock reaches 0, re-enables
        ''' AutoRedraw, refreshes the grid and ends the tree update.
        ''' </summary>
        Protected Friend Sub UnLockGridAutoRedraw()
            If _grd Is Nothing Then Return
            If _tv Is Nothing Then Return
            _autoRedraw -= 1
            If _autoRedraw = 0 Then
                _grd.AutoRedraw = True
                _grd.Refresh()
                _tv.EndUpdate()
            End If
        End Sub
        ''' <summary>
        ''' Gives the resource root its caption, font, colour and icon key, then empties and
        ''' restyles the four group nodes. It re-attaches the groups to the root in a fixed order:
        ''' devices, action groups, scenes, 小宝词条. The root is cleared first, so repeated calls do
        ''' not duplicate the groups.
        ''' </summary>
        Private Sub InitTreeView()
            _rsm_rootNode.Text = "资源管理器"
            _rsm_rootNode.NodeFont = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold)
            _rsm_rootNode.ForeColor = System.Drawing.Color.MediumVioletRed
            ' ImageKey values are looked up in the tree view's ImageList, so these names must
            ' match keys registered there.
            _rsm_rootNode.ImageKey = "04167.ico"
            _rsm_node_objectGroups.Nodes.Clear()
            _rsm_node_actionGroups.Nodes.Clear()
            _rsm_node_contextualGroups.Nodes.Clear()
            _rsm_node_xiaobao.Nodes.Clear()

            _rsm_node_objectGroups.Text = "设备"
            _rsm_node_objectGroups.NodeFont = New Font("宋体", 9.0!, FontStyle.Bold)
            _rsm_node_objectGroups.ForeColor = System.Drawing.Color.DeepSkyBlue
            _rsm_node_objectGroups.ImageKey = "设备组.ico"

            _rsm_node_actionGroups.Text = "动作组"
            _rsm_node_actionGroups.NodeFont = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold)
            _rsm_node_actionGroups.ForeColor = System.Drawing.Color.DeepSkyBlue
            _rsm_node_actionGroups.ImageKey = "动作组.ico"

            _rsm_node_contextualGroups.Text = "场景"
            _rsm_node_contextualGroups.NodeFont = New Font("宋体", 9.0!, FontStyle.Bold)
            _rsm_node_contextualGroups.ForeColor = System.Drawing.Color.DeepSkyBlue
            _rsm_node_contextualGroups.ImageKey = "场景.ico"

            _rsm_node_xiaobao.Text = "小宝词条"
            _rsm_node_xiaobao.NodeFont = New Font("宋体", 9.0!, FontStyle.Bold)
            _rsm_node_xiaobao.ForeColor = System.Drawing.Color.DeepSkyBlue
            _rsm_node_xiaobao.ImageKey = "05434.ico"

            _rsm_rootNode.Nodes.Clear()
            _rsm_rootNode.Nodes.Add(_rsm_node_objectGroups)
            _rsm_rootNode.Nodes.Add(_rsm_node_actionGroups)
            _rsm_rootNode.Nodes.Add(_rsm_node_contextualGroups)
            _rsm_rootNode.Nodes.Add(_rsm_node_xiaobao)
        End Sub
        ''' <summary>
        ''' Resets the error-list grid to a header row with five columns. Column 0 is hidden,
        ''' leaving index, status image, row number and description. The grid is locked, so its
        ''' contents cannot be edited in the grid.
        ''' </summary>
        Public Sub InitGridErrList()
            With _grdErrLst
                .NewFile()
                .DefaultRowHeight = 20
                .Cols = 5
                .Rows = 1
                .DisplayRowNumber = True
                .ExtendLastCol = True
                .GridColor = System.Drawing.Color.White
                .DefaultFont = New System.Drawing.Font("宋体", 9.0!)
                ' This later assignment wins over the 20 set above, so error rows use
                ' _defaultRowHeight.
                .DefaultRowHeight = _defaultRowHeight
                .ForeColorComment = System.Drawing.Color.Black
                .AllowUserResizing = FlexCell.ResizeEnum.None
                .HideGridLines = True
                .BackColorFixed = System.Drawing.Color.White
                .Locked = True
                .Column(0).Visible = False   '隐藏第一列
                .Range(0, 0, 0, .Cols - 1).BackColor = Color.LightGray
                .Range(0, 0, 0, .Cols - 1).Borders(EdgeEnum.Left + EdgeEnum.Top + EdgeEnum.Right + EdgeEnum.Bottom) = LineStyleEnum.None
                .Column(1).Alignment = AlignmentEnum.CenterCenter
                .Column(2).Alignment = AlignmentEnum.CenterCenter
                .Column(3).Alignment = AlignmentEnum.CenterCenter
                .Column(4).Alignment = AlignmentEnum.LeftCenter
                .Column(1).Width = 30
                .Column(2).Width = 20
                .Column(3).Width = 35
                .Column(2).CellType = CellTypeEnum.Image
                .Column(1).CellType = CellTypeEnum.TextBox
                .Cell(0, 1).Text = "序号"
                .Cell(0, 2).Text = ""
                .Cell(0, 3).Text = "行号"
                .Cell(0, 4).Text = "说明"
                .Cell(0, 4).Alignment = AlignmentEnum.CenterCenter
            End With
            ' Runs after the column setup, once column 2 has been made an image column.
            AddImageToGrid()

        End Sub
        ''' <summary>
        ''' Rebuilds the main grid as one header row plus 21 columns. It clears the row tree, used
        ''' device types, undo history and rule-check errors. If a DeviceModel is passed, it then
        ''' rebuilds the tree and rows from it. All of this runs under the redraw lock with
        ''' SkipCellChange raised, and the cell navigation and changed flag are reset last.
        ''' </summary>
        Public Sub InitGrid(Optional model As DeviceModel = Nothing)
            LockGridAutoRedraw()
            SkipCellChange = True
            With _grd
                .Rows = 1
                .Cols = 21
                .DrawMode = FlexCell.DrawModeEnum.Fast
                .DisplayRowNumber = True
                .ExtendLastCol = True
                .EnterKeyMoveTo = MoveToEnum.NextCell
                .GridColor = Color.FromArgb(240, 240, 240)
                .BorderStyle = BorderStyleEnum.None
                .DefaultFont = New System.Drawing.Font("宋体", 9.0!)
                .DefaultRowHeight = _defaultRowHeight
                .ForeColorComment = System.Drawing.Color.Black
                .Range(0, 0, 0, .Cols - 1).Font = New System.Drawing.Font("宋体", 9.0!)
                .Column(0).Width = _defaultColumnWidths(0)
                .Column(1).Width = _defaultColumnWidths(1)
                .Column(2).Width = _defaultColumnWidths(2)
                .Column(3).Width = _defaultColumnWidths(3)
                ' Reads indexes 4..20 of the 21-entry list built in the constructor; a shorter
                ' list would fail here.
                For n As Integer = 4 To 20
                    .Column(n).Width = _defaultColumnWidths(n)
                Next


                .Column(2).Alignment = AlignmentEnum.RightCenter
                ' Column 1's checkbox marks whether the row takes part in compilation, as the
                ' tooltip text below explains.
                .Column(1).CellType = CellTypeEnum.Checkbox
                .Column(3).Locked = True   '锁定第4列
                .Column(5).CellType = CellTypeEnum.ComboBox
                .Column(6).CellType = CellTypeEnum.ComboBox
                .Column(7).CellType = CellTypeEnum.ComboBox
                ' Column 7 takes integers typed directly or picked from the preset list; column 8
                ' supplies the time unit, starting at ms.
                .Column(7).Mask = MaskEnum.Integer
                .Column(8).CellType = CellTypeEnum.ComboBox


                .ComboBox(0).Locked = True
                .ComboBox(0).DropDownWidth = 140
                .ComboBox(5).Locked = False
                .ComboBox(5).Sorted = True
                .ComboBox(5).DropDownWidth = 160
                .ComboBox(6).Locked = False
                .ComboBox(6).Sorted = True
                .ComboBox(6).DropDownWidth = 160
                .ComboBox(7).DisplayMember = "请选择时间"
                .ComboBox(7).Items.Add("0")
                .ComboBox(7).Items.Add("1")
                .ComboBox(7).Items.Add("10")
                .ComboBox(7).Items.Add("20")
                .ComboBox(7).Items.Add("50")
                .ComboBox(7).Items.Add("100")
                .ComboBox(7).Items.Add("200")
                .ComboBox(7).Items.Add("255")
                .ComboBox(7).AutoComplete = True
                .ComboBox(7).SelectedIndex = 0
                .ComboBox(8).Items.Add("ms")
                .ComboBox(8).Items.Add("s")
                .ComboBox(8).Items.Add("m")
                .ComboBox(8).Items.Add("h")
                .ComboBox(8).Items.Add("d")
                .ComboBox(8).AutoComplete = True
                .ComboBox(8).Locked = True
                .ComboBox(8).SelectedIndex = 0   '初始化为ms

                ' Header captions come from the descriptions of the ColNames enum, which must
                ' supply at least 21 entries for the loop below.
                Dim ary() As String = EnumExtend.EnumExtender.GetEnumAllDesc(GetType(ColNames))
                For n As Integer = 0 To 20
                    .Cell(0, n).Text = ary(n)
                Next

                ' Merges the header cells of the six name/value parameter pairs: n=0 joins columns
                ' 9 and 10, and n=5 joins 19 and 20.
                For n As Integer = 0 To 5
                    .Range(0, (9) + n * 2, 0, (10) + n * 2).Merge()
                Next
            End With
            _rootNode.Nodes.Clear()
            _usedDevTypes.Clear()
            _undoManager.ClearCommands()
            _ruleCheckGobleErrList.Clear()
            ' Without a model the grid is left with only its header row.
            If model Is Nothing = False Then
                _rootNode.AddNode(
                    AppendHotelRoomTypeNode(model)
                    )
                FillGridByRootNode(_rootNode.Nodes(0), True)
            End If

            _gIsFristMergeCell = True
            SkipCellChange = False
            UnLockGridAutoRedraw()
            CellNav_Clear()
            _isCellChanged = False

        End Sub
        ''' <summary>
        ''' Empties the four resource groups but leaves them attached to the resource root.
        ''' </summary>
        Private Sub tvNodeClear()
            _rsm_node_objectGroups.Nodes.Clear()
            _rsm_node_actionGroups.Nodes.Clear()
            _rsm_node_contextualGroups.Nodes.Clear()
            _rsm_node_xiaobao.Nodes.Clear()
        End Sub
        ''' <summary>
        ''' Propagates an alias change to dependent rows and returns the number of action rows
        ''' renamed. For a DeviceObject, matching action rows are renamed and every object's path is
        ''' recomputed. For DeviceEventActions, only action rows are renamed. For model or group
        ''' rows, only object paths are recomputed and 0 is returned. ModelAttribute and all other
        ''' types do nothing and return 0.
        ''' </summary>
        Public Function UpdateDeviceAliceName(argNode As RowNode, argBeforeAliceName As String, argAfterAliceName As String) As Integer
            Dim cnt As Integer = 0
            LockGridAutoRedraw()
            SkipCellChange = True
            Select Case argNode.RowType
                Case RowNode.RowTypeEnum.DeviceObject
                    '更新所有相关的设备名称
                    For Each node As RowNode In _rootNode.RowList

                        '更新事件动作
                        If node.RowType = RowNode.RowTypeEnum.DeviceEventAction Then
                            ' Action rows with no device name are skipped entirely, including the
                            ' redraw below; empty names fall through and are only redrawn.
                            If node.DeviceName Is Nothing Then
                                Continue For
                            Else
                                If node.DeviceName.Length > 0 Then
                                    ' Case-insensitive under Option Compare Text, so "lamp"
                                    ' matches "Lamp".
                                    If node.DeviceName = argBeforeAliceName Then
                                        '判断设备类型是否一致
                                        If argNode.DeviceType Is Nothing = False Then
                                            '需要判断类型
                                            If node.DeviceType = argNode.DeviceType Then
                                                '一致则修改
                                                node.DeviceName = argAfterAliceName
                                                cnt += 1
                                            End If
                                        Else
                                            '不需要判断类型
                                            node.DeviceName = argAfterAliceName
                                            cnt += 1
                                        End If
                                    End If
                                End If
                            End If
                            ' Every action row with a non-null name is redrawn, whether or not it
                            ' was renamed.
                            FillRowText(node)
                            FillRowStyle(node)
                        End If

                        '更新设备方法
                        If node.RowType = RowNode.RowTypeEnum.DeviceObject Then
                            ' A renamed ancestor alias changes the " > "-joined path, so each
                            ' object's DeviceMothed is rebuilt from its current ancestors.
                            Dim path As String = ""
                            If Me.GetObjectPath(node, path) Then
                                node.DeviceMothed = path
                            End If
                            FillRowText(node)
                            FillRowStyle(node)
                        End If
                    Next

                Case RowNode.RowTypeEnum.DeviceEventActions
                    For Each node As RowNode In _rootNode.RowList
                        '更新事件动作
                        If node.RowType = RowNode.RowTypeEnum.DeviceEventAction Then
                            If node.DeviceName Is Nothing Then
                                Continue For
                            Else
                                If node.DeviceName.Length > 0 Then
                                    If node.DeviceName = argBeforeAliceName Then
                                        '判断设备类型是否一致
                                        If argNode.DeviceType Is Nothing = False Then
                                            '需要判断类型
                                            If node.DeviceType = argNode.DeviceType Then
                                                '一致则修改
                                                node.DeviceName = argAfterAliceName
                                                cnt += 1
                                            End If
                                        Else
                                            '不需要判断类型
                                            node.DeviceName = argAfterAliceName
                                            cnt += 1
                                        End If
                                    End If
                                End If
                            End If
                            FillRowText(node)
                            FillRowStyle(node)
                        End If
                    Next

                Case RowNode.RowTypeEnum.Model,
                     RowNode.RowTypeEnum.ModelAttributes,
                     RowNode.RowTypeEnum.ModelAttributeGroup,
                     RowNode.RowTypeEnum.DeviceGroup,
                     RowNode.RowTypeEnum.ExternalModel
                    '更新设备方法
                    For Each node As RowNode In _rootNode.RowList
                        If node.RowType = RowNode.RowTypeEnum.DeviceObject Then
                            Dim path As String = ""
                            If Me.GetObjectPath(node, path) Then
                                node.DeviceMothed = path
                                cnt += 1
                            End If
                            FillRowText(node)
                            FillRowStyle(node)
                        End If
                    Next

                    ' The path updates are counted in the loop and then discarded, so callers get
                    ' 0 for these row types.
                    cnt = 0
                Case RowNode.RowTypeEnum.ModelAttribute
            End Select
            SkipCellChange = False
            UnLockGridAutoRedraw()
            Return cnt
        End Function
        ''' <summary>
        ''' Builds tooltip content for one cell. The title combines the row text, the column header
        ''' and row diagnostics. The body explains the column in terms of the row's type. The Tag is
        ''' converted to the tag class expected for that row type, so a row's Tag must actually be
        ''' of that class.
        ''' </summary>
        Private Function FillTipString(ByVal col As Integer, ByVal node As RowNode) As TipChangedEventArgs
            Dim strType As String = _grd.Cell(0, col).Text
            Dim str1 As String = String.Format("{0} - {1}", node.Text, _grd.Cell(0, col).Text)

            Dim sb As New Text.StringBuilder
            Dim StrLevel As String = ""
            ' Level and text, joined as "level:text".
            StrLevel = node.Lever & ":" & node.Text
            str1 += vbCrLf & "RowIdx:" & node.RowListIndex & "  RowType:" & node.RowType & "  RowLevel:" & StrLevel
            str1 += vbCrLf & "DevAlias:" & node.DeviceAlias & " DevName:" & node.DeviceName & "  DevType:" & node.DeviceType
            str1 += vbCrLf & "DevInterface:" & node.Interface & "   DEV_TYPE_DATA:" & node.DEV_TYPE_DATA & "    PROTOCOL_VER:" & node.PROTOCOL_VER

            sb.Append(String.Format("当前位置：[{0}，{1}]{2}", node.RowListIndex, col, vbCrLf))

            ' Columns follow InitGrid's layout: 1 checkbox, 2 alias, 3 description, 4 type or
            ' value, 5 to 8 action fields, then name/value pairs from 9 to 20.
            Select Case col
                Case 1
                    sb.Append(String.Format("说明：勾选时则当前行内容参与编译，反之不参与编译{0}", vbCrLf))
                Case 2
                    sb.Append(String.Format("说明：设备别名,可根据需要命令，参与填充动作行内容{0}", vbCrLf))
                Case 3
                    sb.Append(String.Format("说明：当前行的功能说明{0}", vbCrLf))
                Case 4
                    Select Case node.RowType
                        Case RowNode.RowTypeEnum.ModelAttribute
                            Dim tag As AttributeRowNodeTag = node.Tag
                            sb.Append(String.Format("说明：模型属性[{0}]的属性值{1}", tag.Name, vbCrLf))
                            sb.Append(String.Format("参数名称：{0}   tag.ValueData:{1}{2}", tag.Name, tag.ValueData, vbCrLf))
                            If String.IsNullOrEmpty(tag.Description) = False Then
                                sb.Append(String.Format("参数说明：{0}{1}", tag.Description, vbCrLf))
                            End If
                            sb.Append(String.Format("参数类型：{0}{1}", tag.Type, vbCrLf))
                            sb.Append(String.Format("参数范围：{0}{1}", tag.RangeString, vbCrLf))
                        Case RowNode.RowTypeEnum.DeviceObject
                            Dim tag As DeviceObjectRowNodeTag = node.Tag
                            sb.Append(String.Format("说明：设备[{0}]的设备类型{1}", tag.Device.Name, vbCrLf))
                            sb.Append(String.Format("参数名称：设备类型  DeviceType:{0}{1}", node.DeviceType, vbCrLf))
                            sb.Append(String.Format("参数说明：不同的设备类型，包含不同的属性，方法，事件{0}", vbCrLf))
                            sb.Append(String.Format("参数类型：{0}{1}", AttributeRowNodeTag.DataTypes.List, vbCrLf))
                            Dim ary = tag.Device.BaseClasses.GetAllClassName()
                            sb.Append(String.Format("参数范围：{0}{1}", String.Join(",", ary), vbCrLf))
                        Case RowNode.RowTypeEnum.DeviceAttribute
                            Dim tag As AttributeRowNodeTag = node.Tag
                            sb.Append(String.Format("说明：设备属性[{0}]的属性值{1}", tag.Name, vbCrLf))
                            sb.Append(String.Format("参数名称：{0}   tag.ValueData:{1}{2}", tag.Name, tag.ValueData, vbCrLf))
                            If String.IsNullOrEmpty(tag.Description) = False Then
                                sb.Append(String.Format("参数说明：{0}{1}", tag.Description, vbCrLf))
                            End If
                            sb.Append(String.Format("参数类型：{0}{1}", tag.Type, vbCrLf))
                            sb.Append(String.Format("参数范围：{0}{1}", tag.RangeString, vbCrLf))
                        Case RowNode.RowTypeEnum.DeviceEventActionMode
                            Dim tag As AttributeRowNodeTag = node.Tag
                            sb.Append(String.Format("说明：事件执行参数[{0}]的属性值{1}", tag.Name, vbCrLf))
                            sb.Append(String.Format("参数名称：{0}   tag.ValueData:{1}{2}", tag.Name, tag.ValueData, vbCrLf))
                            If String.IsNullOrEmpty(tag.Description) = False Then
                                sb.Append(String.Format("参数说明：{0}{1}", tag.Description, vbCrLf))
                            End If
                            sb.Append(String.Format("参数类型：{0}{1}", tag.Type, vbCrLf))
                            sb.Append(String.Format("参数范围：{0}{1}", tag.RangeString, vbCrLf))
                        Case RowNode.RowTypeEnum.DeviceEventConditions
                            Dim tag As AttributeRowNodeTag = node.Tag
                            sb.Append(String.Format("说明：事件执行条件[{0}]的属性值{1}", tag.Name, vbCrLf))
                            sb.Append(String.Format("参数名称：{0}   tag.ValueData:{1}{2}", tag.Name, tag.ValueData, vbCrLf))
                            If String.IsNullOrEmpty(tag.Description) = False Then
                                sb.Append(String.Format("参数说明：{0}{1}", tag.Description, vbCrLf))
                            End If
                            sb.Append(String.Format("参数类型：{0}{1}", tag.Type, vbCrLf))
                            sb.Append(String.Format("参数范围：{0}{1}", tag.RangeString, vbCrLf))
                        Case RowNode.RowTypeEnum.DeviceEventAction
                            sb.Append(String.Format("说明：动作关联的设备类型{0}", vbCrLf))
                            sb.Append(String.Format("参数名称：设备类型{0}", vbCrLf))
                            sb.Append(String.Format("参数类型：{0}{1}", AttributeRowNodeTag.DataTypes.List, vbCrLf))
                            sb.Append(String.Format("参数范围：所有参与使用的设备类型{0}", vbCrLf))
                    End Select
                Case 5
                    Select Case node.RowType
                        Case RowNode.RowTypeEnum.DeviceEventAction
                            sb.Append(String.Format("说明：动作关联的{0}{1}", strType, vbCrLf))
                            sb.Append(String.Format("参数名称：{0}{1}", strType, vbCrLf))
                            sb.Append(String.Format("参数类型：{0}{1}", AttributeRowNodeTag.DataTypes.List, vbCrLf))
                            sb.Append(String.Format("参数范围：对应设备类型下的所有设备别名{0}", vbCrLf))
                    End Select
                Case 6
                    Select Case node.RowType
                        Case RowNode.RowTypeEnum.DeviceEventAction
                            sb.Append(String.Format("说明：动作关联的{0}{1}", strType, vbCrLf))
                            sb.Append(String.Format("参数名称：{0}{1}", strType, vbCrLf))
                            sb.Append(String.Format("参数说明：{0}", vbCrLf))
                            sb.Append(String.Format("参数类型：{0}{1}", AttributeRowNodeTag.DataTypes.List, vbCrLf))
                            sb.Append(String.Format("参数范围：对应设备类型下的所有设备方法{0}", vbCrLf))
                    End Select
                Case 7
                    Select Case node.RowType
                        Case RowNode.RowTypeEnum.DeviceEventAction
                            sb.Append(String.Format("说明：动作关联的{0}{1}", strType, vbCrLf))
                    End Select
                Case 8
                    Select Case node.RowType
                        Case RowNode.RowTypeEnum.DeviceEventAction
                            sb.Append(String.Format("说明：动作关联的{0}{1}", strType, vbCrLf))
                    End Select
                Case 9, 11, 13, 15, 17, 19
                    ' Odd columns from 9 hold parameter names; for example, column 13 gives
                    ' (13-9)\2 = 2, shown as parameter 3.
                    Dim idx As Integer = ((col - 9) \ 2)
                    sb.Append(String.Format("说明：动作关联方法的第{0}个参数名称{1}", idx + 1, vbCrLf))
                Case 10, 12, 14, 16, 18, 20
                    '事件动作行
                    Select Case node.RowType
                        Case RowNode.RowTypeEnum.DeviceEventAction
                            ' Even columns from 10 hold parameter values; for example, column 14
                            ' gives (14-10)\2 = 2, the third entry in Params.
                            Dim idx As Integer = ((col - 10) \ 2)
                            ' Columns beyond the method's parameter count produce no explanation,
                            ' leaving only the position line in the body.
                            If idx >= node.Params.Count Then Exit Select
                            Dim tag As AttributeRowNodeTag = node.Params(idx)
                            sb.Append(String.Format("说明：动作关联方法的第{0}个参数值{1}", idx + 1, vbCrLf))
                            sb.Append(String.Format("参数名称：{0}{1}", tag.Name, vbCrLf))
                            If String.IsNullOrEmpty(tag.Description) = False Then
                                sb.Append(String.Format("参数说明：{0}{1}", tag.Description, vbCrLf))
                            End If
                            sb.Append(String.Format("参数类型：{0}{1}", tag.Type, vbCrLf))
                            sb.Append(String.Format("参数范围：{0}{1}", tag.RangeString, vbCrLf))
                    End Select
            End Select
            Return New TipChangedEventArgs(str1, sb.ToString)
        End Function
        ''' <summary>
        ''' Unhides the grid rows that directly follow the parent's row, one per direct child. For
        ''' example, a parent at row 10 with three children shows rows 11, 12 and 13. Nodes at level
        ''' 2 or above are left alone, as are parents with no children.
        ''' </summary>
        Public Sub ForceRefreshGridRows(ByVal argNode As RowNode)
            If argNode.Lever <= 2 Then Return
            Dim fatherNode As RowNode = argNode.ParentNode
            Dim cnt As Integer = fatherNode.Count
            If cnt < 1 Then Return
            For n As Integer = 0 To cnt - 1
                _grd.Row(fatherNode.RowListIndex + 1 + n).Visible = True
            Next
        End Sub
        ''' <summary>
        ''' Walks upward from a node, refreshing each ancestor's "active/total" action count. It
        ''' stops at a DeviceGroup, at level 2 or above, or when a count update reports False. Row
        ''' types without a count still return True, so the climb continues through them.
        ''' </summary>
        Public Sub UpdateActionCnt(argNode As RowNode)
            Dim fatherNode As RowNode = argNode
            If fatherNode.RowType = RowNode.RowTypeEnum.DeviceGroup Then Return
            If fatherNode.Lever <= 2 Then Return
            fatherNode = fatherNode.ParentNode
            If UpdateChildActionCount(fatherNode) Then
                UpdateActionCnt(fatherNode)
            Else
                Return
            End If
        End Sub
        ''' <summary>
        ''' For object, event, action-group and scene rows, it counts all DeviceEventAction
        ''' descendants. Actions with a non-empty DeviceName count as active, and a null name
        ''' compares equal to "" in VB, so it counts as inactive. The result is written into
        ''' DeviceName; for example, three actions with two devices assigned give "2/3". Returns
        ''' False only when the descendant list cannot be collected.
        ''' </summary>
        Public Function UpdateChildActionCount(argNode As RowNode) As Boolean
            '对象，事件包含动作执行次数的更新
            Dim activeCnt As Integer = 0
            Dim allCnt As Integer = 0
            Select Case argNode.RowType


                Case RowNode.RowTypeEnum.DeviceObject,
                     RowNode.RowTypeEnum.DeviceEvent,
                     RowNode.RowTypeEnum.DeviceEventActions,
                     RowNode.RowTypeEnum.ContextualModel
                    Dim nodes As New List(Of RowNode)
                    If argNode.GetAllChildsNodeList(argNode, nodes) Then
                        For Each node As RowNode In nodes
                            If node.RowType = RowNode.RowTypeEnum.DeviceEventAction Then
                                allCnt += 1
                                If node.DeviceName <> "" Then
                                    activeCnt += 1
                                End If
                            End If
                        Next

                        ' This count text overwrites the container's DeviceName and is then
                        ' redrawn into its row.
                        argNode.DeviceName = activeCnt & "/" & allCnt
                        FillRowText(argNode)
                    Else
                        Return False
                    End If

                Case Else
                    Return True

            End Select
            Return True
        End Function
        ''' <summary>
        ''' Builds a " &gt; "-separated path from the level-2 ancestor down to the node. Each
        ''' ancestor contributes its alias, or its text if the alias is empty; the node itself
        ''' always uses its text. For example, a level-4 "Light1" whose parent has alias "Room" and
        ''' whose level-2 grandparent has text "Floor" gives " &gt; Floor &gt; Room &gt; Light1".
        ''' </summary>
        Public Function GetObjectPath(argNode As RowNode, ByRef argStrPath As String) As Boolean
            Try
                Dim node As RowNode = argNode
                ' Nodes at level 2 or above have no path; the result is False and argStrPath is
                ' left unchanged.
                If node.Lever <= 2 Then Return False
                argStrPath = " > " & node.Text
                ' The loop stops after prepending the first ancestor at level 2, so that ancestor
                ' is the leftmost segment.
                While node.Lever > 2
                    node = node.ParentNode
                    If String.IsNullOrEmpty(node.DeviceAlias) = False Then
                        argStrPath = " > " & node.DeviceAlias & argStrPath
                    Else
                        argStrPath = " > " & node.Text & argStrPath
                    End If
                End While
            Catch ex As Exception
                ' argStrPath may already hold part of a path here, so callers should use it only
                ' when the result is True.
                Return False
            End Try
            Return True
        End Function
    End Class


End Namespace
