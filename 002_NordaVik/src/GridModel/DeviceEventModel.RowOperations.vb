' Manages the row tree behind the device event grid: it shows, hides, collapses and expands rows
' by row type, adds and removes nodes, and passes structural edits through the undo manager. A
' grid row number is used directly as an index into _rootNode.RowList, and a node's descendants
' are taken to fill the AllChildCount grid rows right below its RowListIndex. CollapseRows, the
' remove methods and SetRowsShowObject all depend on that layout. Bulk view changes are wrapped in
' LockGridAutoRedraw plus SkipCellChange = True, and both are reset at the end. The file also
' keeps the cell navigation stacks, drives compile progress, and handles the error list grid's
' hover highlight, double-click jump and blinking error cells.
Imports System.Text
Imports System.Windows.Forms
Imports Cmd = NordaVik
Imports DevComponents.DotNetBar
Imports FlexCell
Imports System.Drawing
Imports NordaVik.Rule
Imports NordaVik.Setting

Namespace GridModel
Partial Public Class DeviceEventModel

    ' 添加栈来记录单元格访问顺序


    ' 函数功能：设置只读方式
    '        如果 isDisableItemView = True，只显示有效动作
    '        如果 isDisableItemView = False，隐藏全部动作
    Public Sub SetDisableItemView(ByVal isDisableItemView As Boolean)

        '禁止刷新
        Me.LockGridAutoRedraw()
        ' Redraw is locked and SkipCellChange is raised for the whole loop, and both are lowered
        ' again before returning; every bulk view method here uses the same bracket.
        Me.SkipCellChange = True

        ' Only the grid row's visibility changes here; node.Visible is left as it was, and rows
        ' whose node is already not Visible are skipped entirely.
        For Each item In Me._rootNode.RowList
            '如果只显示有效的动作
            If (item.Visible) Then
                ' When the flag is True, a visible node's row stays shown only if its Compile is
                ' also True. When the flag is False, every visible node's row is hidden.
                Me._grd.Row(item.RowListIndex).Visible = isDisableItemView AndAlso
                                                        item.Compile
            End If
        Next

        Me.SkipCellChange = False
        Me.UnLockGridAutoRedraw()

    End Sub


    ' 函数功能：设置默认展示方式
    '         1 将设备，模型，属性行收起
    '         2 将动作行，动作属性行收起
    '         3 显示前向逻辑
    '         4 显示执行方式，前向逻辑，
    '           在第一行显示 执行方式，前向逻辑
    '           在最后一行显示 后向逻辑
    Public Sub SetDefaultView()

        '禁止刷新
        LockGridAutoRedraw()
        ' ExpandAll runs first, so each row starts expanded and the loop below only decides which
        ' ones to collapse again. RowList order matters because collapsing a node hides rows that
        ' the loop may reach later.
        SkipCellChange = True

        ' 展开所有节点
        _rootNode.ExpandAll()

        '第一步，将设备，模型，属性行收起
        For Each item In _rootNode.RowList

            ' Row types not listed below get no collapse or path update, but they still reach
            ' FillRowStyle at the label.
            Select Case item.RowType

                Case RowNode.RowTypeEnum.ModelAttributes, RowNode.RowTypeEnum.ModelAttributeGroup
                    ' Attribute groups are folded so that only their header row stays visible.
                    CollapseRows(item)
                Case RowNode.RowTypeEnum.DeviceAttributes, RowNode.RowTypeEnum.DeviceEventActionModeGroup, RowNode.RowTypeEnum.DeviceEventAllConditions
                    CollapseRows(item)

                Case RowNode.RowTypeEnum.DeviceObject '设备行
                    Dim tmpCallPath As String = ""
                    ' The row text is refreshed only when GetObjectPath succeeds. On failure
                    ' DeviceMothed keeps its previous value.
                    If GetObjectPath(item, tmpCallPath) Then
                        item.DeviceMothed = tmpCallPath
                        FillRowText(item)
                    End If

                    ' 更新所有子节点计数
                    UpdateChildActionCount(item)

                    ' 如果在该设备节点的子节点链中发现有“动作”，则展开该设备节点
                    Dim tempRowList As List(Of RowNode) = New List(Of RowNode)
                    ' Every descendant is collected. If any of them is an action group, the jump
                    ' skips the CollapseRows call below, so the device stays expanded but
                    ' FillRowStyle still runs.
                    If item.GetAllChildsNodeList(item, tempRowList) Then
                        For Each itemChild As RowNode In tempRowList
                            If itemChild.RowType = RowNode.RowTypeEnum.DeviceEventActions Then
                                GoTo L_DO_NEXT_ROW
                            End If
                        Next
                    End If

                    ' Reached only when no DeviceEventActions descendant was found, or when
                    ' GetAllChildsNodeList returned False.
                    CollapseRows(item)

                ' Events and scenes are always collapsed after their action counts are updated.
                Case RowNode.RowTypeEnum.DeviceEvent, RowNode.RowTypeEnum.ContextualModel
                    '第二步，将动作行，动作属性行收起
                    ' 更新所有子节点计数
                    UpdateChildActionCount(item)

                    ' 收缩节点
                    CollapseRows(item)

                ' Action groups are not collapsed here. Their rows stay as ExpandAll left them
                ' unless an ancestor above them was collapsed earlier in the loop.
                Case RowNode.RowTypeEnum.DeviceEventActions
                    '第四步，显示执行方式，前向逻辑，
                    '        在第一行显示 执行方式，前向逻辑
                    '        在最后一行显示 后向逻辑

                    Dim tmpCallPath As String = ""
                    If GetObjectPath(item, tmpCallPath) Then
                        item.DeviceMothed = tmpCallPath
                        FillRowText(item)
                    End If

                    ' 更新所有子节点计数
                    UpdateChildActionCount(item)

            End Select
' The shared target for the early exit from the device-object branch, so styling is applied to
' every row whatever branch it took.
L_DO_NEXT_ROW:
            FillRowStyle(item)

        Next

        SkipCellChange = False
        UnLockGridAutoRedraw()

    End Sub


    ' 设置有效参数父节点可显示
    Public Sub SetParentNodesVisible(ByVal argStartNode As RowNode, ByVal argEndNodeLevel As Integer)

        ' Only ancestors are changed. The start node's own Visible flag and its grid row are left
        ' untouched.
        Dim tmpNode As RowNode = argStartNode
        ' A start node already at or above the target level has nothing to reveal.
        If (argStartNode.Lever <= argEndNodeLevel) Then
            Exit Sub
        End If

        ' The check runs before stepping up, so the last ancestor shown is the first one whose
        ' Lever is at or below argEndNodeLevel. For example, a start node at Lever 5 with end
        ' level 3 reveals parents at Lever 4 and 3, if each parent is one level higher.
        Do While (tmpNode.Lever > argEndNodeLevel)

            tmpNode = tmpNode.ParentNode
            tmpNode.Visible = True
            Me._grd.Row(tmpNode.RowListIndex).Visible = True

        Loop

    End Sub


    ' 函数功能：展开行及父节点
    Private Sub SetRowFamilyExpand(ByVal argRow As RowNode)

        LockGridAutoRedraw()
        SkipCellChange = True

        ' 将所有父节点加入列表(倒序)
        Dim tmpParentsList As List(Of RowNode) = New List(Of RowNode)
        ' The list holds argRow itself and each ancestor that has a parent. The topmost node,
        ' whose ParentNode is Nothing, is never added or expanded.
        Dim tmpNode As RowNode = argRow
        Do While (tmpNode.ParentNode IsNot Nothing)
            tmpParentsList.Add(tmpNode)
            tmpNode = tmpNode.ParentNode
        Loop

        '依次展开父节点
        For i As Integer = tmpParentsList.Count - 1 To 0 Step -1
            Dim itemNode As RowNode = tmpParentsList(i)
            ' Leaf nodes are skipped because there is nothing to expand.
            If (itemNode.Nodes.Count > 0) Then
                itemNode.Expand()
            End If
        Next

        SkipCellChange = False
        UnLockGridAutoRedraw()

    End Sub

    ' 设置模型，展开动作组节点
    Public Sub SetRowsVisible(ByVal rowType As RowNode.RowTypeEnum, ByVal visible As Boolean)

        Me.LockGridAutoRedraw()
        Me.SkipCellChange = True
        For Each item In Me._rootNode.RowList

            ' The switch is on the requested rowType, not on the row's own type. Any value other
            ' than the two below makes the loop change nothing.
            Select Case rowType
                Case RowNode.RowTypeEnum.DeviceAttribute

                    ' Because of the double negation, this matches rows of type ModelAttribute,
                    ' ModelAttributeGroup, ModelAttributes, DeviceAttribute or DeviceAttributes.
                    ' Only grid rows change; node.Visible does not.
                    If Not ((item.RowType <> RowNode.RowTypeEnum.ModelAttribute) AndAlso
                       (item.RowType <> RowNode.RowTypeEnum.ModelAttributeGroup) AndAlso
                       (item.RowType <> RowNode.RowTypeEnum.ModelAttributes) AndAlso
                       (item.RowType <> RowNode.RowTypeEnum.DeviceAttribute)) OrElse
                       (item.RowType = RowNode.RowTypeEnum.DeviceAttributes) Then
                        Me._grd.Row(item.RowListIndex).Visible = visible
                    End If

                Case RowNode.RowTypeEnum.DeviceEventAllConditions
                    ' This matches rows of type DeviceEventAllConditions, DeviceEventConditions,
                    ' DeviceEventActionMode or DeviceEventActionModeGroup.
                    If Not ((item.RowType <> RowNode.RowTypeEnum.DeviceEventAllConditions) AndAlso
                       (item.RowType <> RowNode.RowTypeEnum.DeviceEventConditions) AndAlso
                       (item.RowType <> RowNode.RowTypeEnum.DeviceEventActionMode)) OrElse
                       (item.RowType = RowNode.RowTypeEnum.DeviceEventActionModeGroup) Then

                        Me._grd.Row(item.RowListIndex).Visible = visible

                    End If

            End Select
        Next
        SkipCellChange = False
        Me.UnLockGridAutoRedraw()

    End Sub


    ' 设置动作节点，1 显示所有动作行
    ' 或者 2 只显示开箱动作行
    Public Sub SetRowsShowActionGroup(ByVal argShowMode As Integer)

        Me.LockGridAutoRedraw()
        SkipCellChange = True
        Dim tmpNode As RowNode = New RowNode
        ' Everything is expanded first so that each action group is collapsed from a known state.
        Me._rootNode.ExpandAll()

        For Each itemNode In Me._rootNode.RowList

            Select Case itemNode.RowType
                Case RowNode.RowTypeEnum.DeviceEventActions

                    ' Mode 1 shows every action group as a single collapsed row. For any mode
                    ' other than 1 or 2, action group rows keep their expanded state.
                    If (argShowMode = 1) Then '显示所有动作行

                        ' 收缩动作节点
                        Me.CollapseRows(itemNode)
                        itemNode.Visible = True
                        Me._grd.Row(itemNode.RowListIndex).Visible = True

                    ElseIf (argShowMode = 2) Then '只显示开箱动作行

                        ' In mode 2 a group counts as shown only when DeviceAlias is non-empty.
                        ' Groups with an empty or Nothing alias are collapsed and hidden.
                        If System.String.IsNullOrEmpty(itemNode.DeviceAlias) Then
                            ' 收缩动作节点
                            Me.CollapseRows(itemNode)
                            itemNode.Visible = False
                            Me._grd.Row(itemNode.RowListIndex).Visible = False
                        Else
                            Me.CollapseRows(itemNode)
                            itemNode.Visible = True
                            Me._grd.Row(itemNode.RowListIndex).Visible = True
                        End If

                    End If

                ' Single actions are left alone. Collapsing their parent group has already hidden
                ' their grid rows.
                Case RowNode.RowTypeEnum.DeviceEventAction
                    '不进行任何动作

                Case Else
                    ' 收缩其他所有节点
                    itemNode.Visible = False
                    ' Every other row type is hidden in both its node flag and its grid row, so
                    ' only action group rows can remain visible.
                    Me._grd.Row(itemNode.RowListIndex).Visible = False

            End Select

        Next

        SkipCellChange = False
        Me.UnLockGridAutoRedraw()

    End Sub


    ' 设置模型节点，只显示模型节点
    Public Sub SetRowsShowObject()

        Me.LockGridAutoRedraw()
        SkipCellChange = True
        Dim tmpNode As RowNode = New RowNode

        ' Unlike the other view methods, there is no ExpandAll here. Nodes keep their current
        ' expanded state except where they are collapsed below.
        For Each itemNode In Me._rootNode.RowList
            Select Case itemNode.RowType
                Case RowNode.RowTypeEnum.ModelAttributes
                    Me.CollapseRows(itemNode)
                Case RowNode.RowTypeEnum.DeviceObject
                    Me.CollapseRows(itemNode)
                Case RowNode.RowTypeEnum.DeviceEventAllActions, RowNode.RowTypeEnum.ContextualModels
                    Me.CollapseRows(itemNode)

                ' An external model row is revealed together with its ancestors down to level 3
                ' and then collapsed. Its device objects are then shown one by one below it.
                Case RowNode.RowTypeEnum.ExternalModel
                    '显示自身节点
                    itemNode.Visible = True
                    Me._grd.Row(itemNode.RowListIndex).Visible = True
                    ' 收缩节点
                    Me.CollapseRows(itemNode)
                    ' 将所有父节点设置可显示
                    Me.SetParentNodesVisible(itemNode, 3)

                    '显示自身所有的设备节点，展开自身，收缩设备节点
                    Dim tmpNodeCnt As Integer = itemNode.AllChildCount
                    ' tmpListIndexEnd is the model's own row and tmpListIndexStart is its last
                    ' descendant row. The loop covers both ends inclusive. For example, a model at
                    ' row 20 with 6 descendants scans rows 20 to 26.
                    Dim tmpListIndexEnd As Integer = itemNode.RowListIndex
                    Dim tmpListIndexStart As Integer = itemNode.RowListIndex + tmpNodeCnt

                    For i = tmpListIndexEnd To tmpListIndexStart

                        tmpNode = Me.FindRowNode(i)
                        ' Only DeviceObject rows are revealed. Other descendants stay hidden by
                        ' the CollapseRows call above.
                        If (tmpNode.RowType = RowNode.RowTypeEnum.DeviceObject) Then

                            ' 将所有父节点设置可显示
                            Me.SetParentNodesVisible(tmpNode, 3)

                            '显示自身节点
                            tmpNode.Visible = True
                            Me._grd.Row(tmpNode.RowListIndex).Visible = True
                            ' 收缩节点
                            Me.CollapseRows(tmpNode)

                        End If
                    Next

            End Select

        Next

        ' Cell merging is redone after the visibility changes and before redraw is unlocked.
        MergeCell()
        Me.SkipCellChange = False
        Me.UnLockGridAutoRedraw()

    End Sub


    ''' <summary>
    ''' Hides the grid rows from RowListIndex + 1 through RowListIndex + AllChildCount. For example,
    ''' a node at row 10 with 3 descendants hides rows 11, 12 and 13 and leaves row 10 itself as it
    ''' was. This method does not lock redraw itself, so callers wrap it.
    ''' </summary>
    Public Sub CollapseRows(ByVal node As RowNode)
        ' 收缩节点
        node.Collapse()

        ' A node with no descendants only has its Collapse flag set.
        Dim tmpNodeCnt As Integer = node.AllChildCount
        ' 将所有子行隐藏
        If (tmpNodeCnt > 0) Then
            For i = 1 To tmpNodeCnt
                _grd.Row(node.RowListIndex + i).Visible = False
            Next
        End If
    End Sub

    ' 展开所有节点
    Public Sub ExpandAllNodes()

        LockGridAutoRedraw()
        SkipCellChange = True

        ' 展开所有节点
        _rootNode.ExpandAll()

        ' FillRowStyle runs for every row after the expansion, so the grid reflects the new tree
        ' state.
        For Each itemNode In _rootNode.RowList
            FillRowStyle(itemNode)
        Next

        SkipCellChange = False
        UnLockGridAutoRedraw()

    End Sub


    ' 函数功能：展开行(传入行)
    Public Sub ExpandRows(ByVal node As RowNode)

        ' 展开节点
        node.Expand()
        ' Each direct child row is shown. The method recurses only into children that have
        ' children and are already Expanded, so subtrees the user had collapsed stay hidden. The
        ' passed node's own row is not touched.
        For Each itemchild As RowNode In node.Nodes
            _grd.Row(itemchild.RowListIndex).Visible = True
            If (itemchild.Count > 0) Then
                If (itemchild.Expanded) Then
                    ExpandRows(itemchild)
                End If
            End If
        Next

    End Sub


    ' 获取行对应的节点
    Protected Friend Function FindRowNode(row As Integer) As RowNode

        ' Grid row numbers map straight to RowList indexes. Row 0 and anything at or past
        ' RowList.Count return Nothing instead of throwing.
        If (row >= _rootNode.RowList.Count) Or (row < 1) Then Return Nothing
        Return _rootNode.RowList(row)

    End Function

    ' 按照指定的行类型，行数量，添加行
    Public Sub AddRow(ByVal type As RowNode.RowTypeEnum, ByVal count As Integer)

        ' The checks run in a fixed order: grid attached, active cell present, model loaded, node
        ' found. Each failure throws with its own message.
        If (Me._grd Is Nothing) Then
            Throw New Exception("表格未关联")
        End If
        If (Me._grd.ActiveCell Is Nothing) Then
            Throw New Exception("未选择有效的设备位置")
        End If
        If (Me._rootNode.Count = 0) Then
            Throw New Exception("模型未初始化")
        End If

        Dim tmpCurrentNode As RowNode = Me.FindRowNode(Me._grd.ActiveCell.Row)
        If (tmpCurrentNode Is Nothing) Then
            Throw New Exception("未获取到节点信息")
        End If

        ' An illegal parent and child pairing returns silently with nothing added. An unsupported
        ' child type throws from CheckNodeParent instead.
        If Not Me.CheckNodeParent(tmpCurrentNode.Rowtype, type) Then
            Return
        End If

        '禁止刷新
        Me.LockGridAutoRedraw()

        ' The nodes are built first and then inserted through a command, so the whole batch is
        ' done and undone as one step. A count of 0 or less passes an empty list.
        Dim tmpList = New List(Of RowNode)
        Dim appendingRow As RowNode
        For i = 0 To count - 1
            appendingRow = CreateRowNode(type)
            tmpList.Add(appendingRow)
        Next

        '允许刷新
        Me.UnLockGridAutoRedraw()

        Me._undoManager.RunCommand(New Cmd.AddNodeRowsCommand(Me, tmpList))

    End Sub


    ' 按照指定的设备模型，行数量，添加行
    Public Sub AddRow(ByVal model As DeviceModel, ByVal count As Integer, Optional IsInterval As Boolean = False)

        If (_grd Is Nothing) Then
            Throw New Exception("表格未关联")
        End If
        If (_grd.ActiveCell Is Nothing) Then
            Throw New Exception("未选择有效的设备位置")
        End If
        If (_rootNode.Count = 0) Then
            Throw New Exception("模型未初始化")
        End If

        Dim tmpCurrentNode As RowNode = FindRowNode(_grd.ActiveCell.Row)
        If (tmpCurrentNode Is Nothing) Then
            Throw New Exception("未获取到节点信息")
        End If

        If Not CheckNodeParent(tmpCurrentNode.RowType, RowNode.RowTypeEnum.Model) Then
            Return
        End If

        ' The tag is cast to DeviceObjectRowNodeTag, so the active row's Tag must be that type for
        ' the interface check to run.
        Dim tag As DeviceObjectRowNodeTag = CType(tmpCurrentNode.Tag, DeviceObjectRowNodeTag)
        ' The interface names are compared case-insensitively, so "Can" and "CAN" match. A
        ' mismatch throws with both names in the message.
        If String.Compare(tag.Device.Interface, model.Desc.DevInterface, True) = 0 Then
            '禁止刷新
            LockGridAutoRedraw()

            Dim tmpList = New List(Of RowNode)
            Dim appendingRow As RowNode
            For i = 0 To count - 1
                ' IsInterval is passed through unchanged to every node in the batch.
                appendingRow = AppendDeviceModelNode(model, IsInterval)
                tmpList.Add(appendingRow)
            Next

            '允许刷新
            UnLockGridAutoRedraw()

            _undoManager.RunCommand(New AddNodeRowsCommand(Me, tmpList))
        Else
            Throw New Exception(String.Format("父节点接口类型[{0}]与新增节点接口类型[{1}]不匹配", tag.Device.Interface, model.Desc.DevInterface))
        End If

    End Sub


    ''' <summary>
    ''' Lists which parent row type each addable child type may sit under. A legal type under the
    ''' wrong parent returns False, while any child type not listed throws.
    ''' </summary>
    Protected Friend Function CheckNodeParent(ByVal pType As RowNode.RowTypeEnum, ByVal type As RowNode.RowTypeEnum) As Boolean

        Dim add As Boolean
        Select Case type

            Case RowNode.RowTypeEnum.ContextualModel
                If (pType = RowNode.RowTypeEnum.ContextualModels) Then
                    add = True
                End If

            Case RowNode.RowTypeEnum.DeviceEventActions
                If (pType = RowNode.RowTypeEnum.DeviceEventAllActions) Then
                    add = True
                End If

            Case RowNode.RowTypeEnum.DeviceEventConditionItem
                If (pType = RowNode.RowTypeEnum.DeviceEvent OrElse pType = RowNode.RowTypeEnum.ContextualModel) Then
                    add = True
                End If

            Case RowNode.RowTypeEnum.DeviceEventAction
                If (pType = RowNode.RowTypeEnum.DeviceEventActions) Then
                    add = True
                End If

            Case RowNode.RowTypeEnum.Model
                ' A model may be added under either a device object or a hotel room type row.
                If (pType = RowNode.RowTypeEnum.DeviceObject OrElse pType = RowNode.RowTypeEnum.HotelRoomType) Then
                    add = True
                End If

            Case Else
                Throw New Exception(String.Format("非法的行节点类型：{0}", type))

        End Select

        Return add

    End Function

    ''' <summary>
    ''' Builds a whole subtree by calling itself. A scene gets an event condition item. That item
    ''' gets an execution mode group with one child per Condictions.ExeMode entry, a condition group
    ''' with one child per Condictions.Conction entry, and an action group. The action group gets
    ''' one action.
    ''' </summary>
    Protected Friend Function CreateRowNode(ByVal type As RowNode.RowTypeEnum) As RowNode
        Dim tmpRow = New RowNode

        Select Case type

            Case RowNode.RowTypeEnum.ContextualModel
                tmpRow.RowType = RowNode.RowTypeEnum.ContextualModel
                ' Name and Text carry a timestamp down to milliseconds, so nodes created in the
                ' same millisecond share a name.
                tmpRow.Name = $"场景{Now:yyMMdd_HHmmssfff}"
                tmpRow.Text = $"场景：{Now:yyMMdd_HHmmssfff}"

                tmpRow.DeviceType = "场景"
                ' Only scene and action group nodes are registered in _usedDevTypes.
                Me._usedDevTypes.AddNode(tmpRow)

                ' 场景节点添加事件条件子节点，形成场景结构
                tmpRow.AddNode(Me.CreateRowNode(RowNode.RowTypeEnum.DeviceEventConditionItem))

            Case RowNode.RowTypeEnum.DeviceEventActions
                tmpRow.RowType = RowNode.RowTypeEnum.DeviceEventActions
                tmpRow.Name = $"动作组{Now:yyMMdd_HHmmssfff}"
                tmpRow.Text = $"动作组：{Now:yyMMdd_HHmmssfff}"

                tmpRow.DeviceType = "动作组"
                Me._usedDevTypes.AddNode(tmpRow)

                ' 动作组添加动作节点，形成动作结构
                tmpRow.AddNode(Me.CreateRowNode(RowNode.RowTypeEnum.DeviceEventAction))


            Case RowNode.RowTypeEnum.DeviceEventConditionItem
                tmpRow.RowType = RowNode.RowTypeEnum.DeviceEventConditionItem
                tmpRow.Name = "事件条件"
                tmpRow.Text = "事件条件"

                ' 添加[执行方式]子节点
                Dim tmpActionModeRowRoot = New RowNode
                tmpActionModeRowRoot.RowType = RowNode.RowTypeEnum.DeviceEventActionModeGroup
                tmpActionModeRowRoot.Name = "执行方式"
                tmpActionModeRowRoot.Text = "执行方式"

                ' 场景节点添加执行方式子节点，执行方式由所有方式组成
                tmpRow.AddNode(tmpActionModeRowRoot)

                ' 根据所有执行方式，建立执行方式分支
                For Each actionMode In Condictions.ExeMode
                    ' 执行方式节点添加行
                    tmpActionModeRowRoot.AddNode(AppendActionMode(actionMode))
                Next

                ' 添加[条件参数]子节点
                Dim tmpActionCondictionRowRoot = New RowNode
                tmpActionCondictionRowRoot.RowType = RowNode.RowTypeEnum.DeviceEventAllConditions
                tmpActionCondictionRowRoot.Name = "条件参数"
                tmpActionCondictionRowRoot.Text = "条件参数"

                ' 场景节点添加事件条件子节点，事件条件由所有条件组成
                tmpRow.AddNode(tmpActionCondictionRowRoot)

                ' 添加所有条件数据到“条件参数”节点下
                For Each itemModel In Condictions.Conction
                    tmpActionCondictionRowRoot.AddNode(AppendActionCondition(itemModel))
                Next


                ' 动作组添加动作节点，形成动作结构
                tmpRow.AddNode(Me.CreateRowNode(RowNode.RowTypeEnum.DeviceEventActions))

            Case RowNode.RowTypeEnum.DeviceEventAction
                tmpRow.RowType = RowNode.RowTypeEnum.DeviceEventAction
                tmpRow.Name = "动作"
                tmpRow.Text = "动作："
                ' Each new action starts with an empty DeviceEventActionRowNodeTag, which later
                ' code reads as its Tag.
                tmpRow.Tag = New DeviceEventActionRowNodeTag
            Case Else

                ' RowType is set before the throw, but the node is never returned to the caller.
                tmpRow.RowType = type
                Throw New Exception("当前节点类型不支持创建")
        End Select
        Return tmpRow

    End Function

    Public Sub AddModel(Optional ByVal count As Integer = 1)

        ' Each of these wrappers goes through AddRow, so the active-cell and parent checks apply
        ' and the result is undoable.
        AddRow(RowNode.RowTypeEnum.ContextualModel, count)

    End Sub


    Public Sub AddActions(Optional ByVal count As Integer = 1)

        AddRow(RowNode.RowTypeEnum.DeviceEventActions, count)

    End Sub


    Public Sub AddDeviceObject(ByVal model As DeviceModel, Optional ByVal count As Integer = 1, Optional ByVal IsInterval As Boolean = False)

        AddRow(model, count, IsInterval)

    End Sub


    ' 函数功能：添加事件条件种子节点
    'count = 添加的数量

    Public Sub AddEventCondition(Optional ByVal count As Integer = 1)

        AddRow(RowNode.RowTypeEnum.DeviceEventConditionItem, count)

    End Sub


    Public Sub AddEventAction(Optional ByVal count As Integer = 1)

        AddRow(RowNode.RowTypeEnum.DeviceEventAction, count)

    End Sub


    Public Sub RemoveActiveNode()
        If (Me._grd Is Nothing) Then
            Throw New Exception("表格未关联")
        End If
        If (Me._grd.ActiveCell Is Nothing) Then
            Throw New Exception("未选择有效的设备位置")
        End If
        If (Me._rootNode.Count = 0) Then
            Throw New Exception("模型未初始化")
        End If

        ' The node under the active cell is the one removed, together with every descendant.
        Dim tmpCurrentNode As RowNode = Me.FindRowNode(Me._grd.ActiveCell.Row)
        If (tmpCurrentNode Is Nothing) Then
            Throw New Exception("未获取到节点信息")
        End If

        ' 判断节点类型，只能删除场景，动作组，逻辑单元，或者动作下的动作节点
        Select Case tmpCurrentNode.RowType
            ' Empty Case branches act as an allow-list. Scenes, action groups, condition items and
            ' single actions fall through to deletion, and all other types throw.
            Case RowNode.RowTypeEnum.ContextualModel
            Case RowNode.RowTypeEnum.DeviceEventActions
            Case RowNode.RowTypeEnum.DeviceEventConditionItem
            Case RowNode.RowTypeEnum.DeviceEventAction
            Case Else
                Throw New Exception($"当前选中节点[{tmpCurrentNode.Text}]不允许删除")
        End Select

        ' 删除选择节点
        '禁止刷新
        Me.LockGridAutoRedraw()

        '删除节点
        _grd.Range(tmpCurrentNode.RowListIndex, 1,
                   tmpCurrentNode.RowListIndex + tmpCurrentNode.AllChildCount, 1).DeleteByRow()

        '允许刷新
        Me.UnLockGridAutoRedraw()

        ' The grid rows are deleted from the node's row through its last descendant before the
        ' node is detached from the tree. Removal does not go through _undoManager.
        tmpCurrentNode.Remove()

    End Sub


    Public Sub RemoveSelectNode()

        If (Me._grd Is Nothing) Then
            Throw New Exception("表格未关联")
        End If
        If (Me._grd.ActiveCell Is Nothing) Then
            Throw New Exception("未选择有效的设备位置")
        End If
        If (Me._rootNode.Count = 0) Then
            Throw New Exception("模型未初始化")
        End If

        Dim tmpCurrentNode As RowNode = Me.FindRowNode(Me._grd.ActiveCell.Row)
        If (tmpCurrentNode Is Nothing) Then
            Throw New Exception("未获取到节点信息")
        End If

        ' Same as RemoveActiveNode except that scene rows are not in the allow-list and so cannot
        ' be removed here.
        Select Case tmpCurrentNode.RowType
            Case RowNode.RowTypeEnum.DeviceEventActions
            Case RowNode.RowTypeEnum.DeviceEventConditionItem
            Case RowNode.RowTypeEnum.DeviceEventAction
            Case Else
                Throw New Exception($"当前选中节点[{tmpCurrentNode.Text}]不允许删除")
        End Select

        '禁止刷新
        Me.LockGridAutoRedraw()

        '删除节点
        _grd.Range(tmpCurrentNode.RowListIndex, 1,
                   tmpCurrentNode.RowListIndex + tmpCurrentNode.AllChildCount, 1).DeleteByRow()

        '允许刷新
        Me.UnLockGridAutoRedraw()

        tmpCurrentNode.Remove()

    End Sub


    Public Sub InsertRows()
        ' Insert, delete, move, cut and paste all build a command object and run it through
        ' _undoManager, so Undo and Redo can replay them.
        _undoManager.RunCommand(New InsertRowsCommand(Me))
    End Sub


    Public Sub DeleteRows()
        _undoManager.RunCommand(New DeleteRowsCommand(Me))
    End Sub

    Protected Friend Sub UpdateGrid(ByVal moveDownRow As Integer, ByVal moveDownCount As Integer,
                                    ByVal moveUpRow As Integer, ByVal moveUpCount As Integer)

        LockGridAutoRedraw()

        ' When the upper block is smaller, each of its moveUpCount rows is moved to moveDownRow +
        ' i, in order from its first row.
        If (moveUpCount < moveDownCount) Then

            For i = 0 To (moveUpCount - 1)
                _grd.Row(moveUpRow + i).Position = moveDownRow + i
            Next

        Else
            While (moveDownCount > 0)
                ' Each pass places whatever row is currently at moveDownRow at position moveUpRow
                ' + moveUpCount - 1. For example, moveDownRow 5, moveDownCount 2, moveUpRow 7 and
                ' moveUpCount 3 give target 9, and the loop runs twice.
                _grd.Row(moveDownRow).Position = moveUpRow + moveUpCount - 1
                moveDownCount -= 1
            End While
        End If

        UnLockGridAutoRedraw()

    End Sub


    Public Sub MoveUpRows()
        _undoManager.RunCommand(New Cmd.MoveUpCommand(Me))
    End Sub


    Public Sub MoveDownRows()
        _undoManager.RunCommand(New Cmd.MoveDownCommand(Me))

    End Sub


    Public Sub CopyRows()
        Dim cc As FlexCell.Grid = _grd

        Dim clipboardSB As StringBuilder = New StringBuilder
        ' Each selected row becomes one tab-separated line ending in CRLF, including the last. For
        ' example, rows 3 to 4 by columns 2 to 3 give "a<TAB>b<CRLF>c<TAB>d<CRLF>". Cell Text is
        ' copied as displayed.
        For i As Integer = cc.Selection.FirstRow To cc.Selection.LastRow
            clipboardSB.Append(cc.Cell(i, cc.Selection.FirstCol).Text)
            For j As Integer = (cc.Selection.FirstCol + 1) To cc.Selection.LastCol
                clipboardSB.Append(vbTab & cc.Cell(i, j).Text)
            Next
            clipboardSB.Append(vbCrLf)
        Next
        Clipboard.SetText(clipboardSB.ToString)

    End Sub


    Public Sub CutRows()
        _undoManager.RunCommand(New Cmd.CutRowsCommand(Me))
    End Sub


    Public Sub PasteRows()
        ' Nothing is queued when the clipboard holds no text, so no empty paste step enters the
        ' undo history.
        If (Clipboard.ContainsText) Then
            _undoManager.RunCommand(New Cmd.PasteRowsCommand(Me))
        End If

    End Sub


    Public Sub Undo()
        _undoManager.Undo()
    End Sub


    Public Sub Redo()
        _undoManager.Redo()
    End Sub

    Public Sub EnableRows()

        If (Me._grd Is Nothing) Then
            Throw New Exception("表格未关联")
        End If
        If (Me._grd.Selection Is Nothing) Then
            Throw New Exception("未选择有效的设备位置")
        End If
        If (Me._rootNode.Count = 0) Then
            Throw New Exception("模型未初始化")
        End If

        If (Me._grd.ActiveCell Is Nothing) Then
            Throw New Exception("未选择有效的设备位置")
        End If

        ' 只有 动作，条件 节点可添加激活信息
        Dim tmpNode As RowNode = Me.FindRowNode(_grd.ActiveCell.Row)
        If (tmpNode Is Nothing) Then
            Throw New Exception("未获取到节点信息")
        End If
        Select Case tmpNode.RowType
            ' Only condition items, action groups, single actions and scenes can be enabled. The
            ' flag is the text "1" in grid column 1 of the active row.
            Case RowNode.RowTypeEnum.DeviceEventConditionItem, _
                RowNode.RowTypeEnum.DeviceEventActions, _
                RowNode.RowTypeEnum.DeviceEventAction, _
                RowNode.RowTypeEnum.ContextualModel

                _grd.Cell(Me._grd.ActiveCell.Row, 1).Text = "1"

            Case Else
                Throw New Exception("当前节点不支持激活")
        End Select

    End Sub

    Public Sub DisableRows()

        If (Me._grd Is Nothing) Then
            Throw New Exception("表格未关联")
        End If
        If (Me._grd.Selection Is Nothing) Then
            Throw New Exception("未选择有效的设备位置")
        End If
        If (Me._rootNode.Count = 0) Then
            Throw New Exception("模型未初始化")
        End If

        ' 只有 动作，条件 节点可添加禁用信息
        Dim tmpNode As RowNode = Me.FindRowNode(_grd.ActiveCell.Row)
        ' Mirrors EnableRows for the same four row types, writing "0" into column 1.
        Select Case tmpNode.RowType
            Case RowNode.RowTypeEnum.DeviceEventConditionItem, _
                RowNode.RowTypeEnum.DeviceEventActions, _
                RowNode.RowTypeEnum.DeviceEventAction, _
                RowNode.RowTypeEnum.ContextualModel

                Me._grd.Cell(Me._grd.ActiveCell.Row, 1).Text = "0"

            Case Else
                Throw New Exception("当前节点不支持禁用")
        End Select

    End Sub


    Public Function Compile(ByVal argErrMsg As String, ByVal datPath As String, Optional dic As List(Of Dictionary(Of String, String)) = Nothing) As Boolean
        ' The progress bar range is set to the grid row count and reset to 0. The compiler
        ' advances it, and it is forced to full when the compiler returns.
        _tsp.Maximum = _grd.Rows
        _tsp.Value = 0
        Compile = _compiler.Complie(argErrMsg, Me._ConfigInfo, Me._tsp, datPath, dic)
        _tsp.Value = _grd.Rows
    End Function

    Public Sub compilerupdanodetext()
        ' Each call adds another handler, so calling this twice makes FillRowText run twice per
        ' compiler event.
        AddHandler _compiler.updanodetext, AddressOf FillRowText
    End Sub


    ' 处理完整的模型文本
    Public Function FindRcuName() As String

        ' The name of the first Model row in RowList order is stored. If there is no Model row,
        ' the previously stored _RcuModelName is returned unchanged.
        For Each itemRow As RowNode In _rootNode.RowList
            If (itemRow.RowType = RowNode.RowTypeEnum.Model) Then
                Me._RcuModelName = itemRow.Name
                Exit For
            End If
        Next

        Return Me._RcuModelName

    End Function


    ' 导航 前进、后退 到前一个单元格
    Public Sub CellNav_Prev()
        Dim RectTmp As GridCellLocation

        ' An empty stack makes this a no-op. Otherwise the location moves from stCellNav_Next to
        ' stCellNav_Prev and gets focus, and CellNav_Next does the reverse, so one location
        ' shuttles between the two stacks.
        If Me.stCellNav_Next.Count < 1 Then Exit Sub

        RectTmp = CType(Me.stCellNav_Next.Pop, GridCellLocation)
        Me.stCellNav_Prev.Push(RectTmp)

        Me._grd.Cell(RectTmp.row, RectTmp.col).SetFocus()

    End Sub


    ' 导航 前进、后退 到后一个单元格
    Public Sub CellNav_Next()
        Dim RectTmp As GridCellLocation

        ' The reverse of CellNav_Prev: it pops from stCellNav_Prev, pushes onto stCellNav_Next and
        ' focuses that cell.
        If Me.stCellNav_Prev.Count < 1 Then Exit Sub

        RectTmp = CType(Me.stCellNav_Prev.Pop, GridCellLocation)

        Me.stCellNav_Next.Push(RectTmp)

        Me._grd.Cell(RectTmp.row, RectTmp.col).SetFocus()

    End Sub

    Public Sub CellNav_Clear()

        Me.stCellNav_Prev.Clear()
        Me.stCellNav_Next.Clear()

    End Sub

    ' 返回当前前进栈的单元格数量
    Public Function GetCellNav_NextCnt() As Integer

        Return Me.stCellNav_Next.Count

    End Function

    ' 返回当前后退栈的单元格数量
    Public Function GetCellNav_PrevCnt() As Integer

        Return stCellNav_Prev.Count

    End Function


    Public Sub CreateErrHightTimer(Optional ByRef IsEnable As Boolean = True)
    End Sub

    Private Sub Timer_ErrorCellHightLight()

        ' Without recorded errors the blink does nothing. With errors, each call flips
        ' tmpErrorCellBackColor, so successive calls alternate the cell between Salmon and White.
        If Me._ruleCheckGobleErrList Is Nothing OrElse Me._ruleCheckGobleErrList.Count = 0 Then Exit Sub

        ' 交替前景颜色与背景颜色
        Me.tmpErrorCellBackColor = Not Me.tmpErrorCellBackColor
        Dim tmpCellColor As Color
        If tmpErrorCellBackColor Then
            tmpCellColor = Color.Salmon
        Else
            tmpCellColor = Color.White
        End If

        Try
            For Each itemRow In Me._rootNode.RowList

                ' The error dictionary is keyed by grid row index. Only entries of type
                ' RuleCheck_Error are colored, in their recorded err_col, and warnings are left
                ' alone.
                If Me._ruleCheckGobleErrList.ContainsKey(itemRow.RowListIndex) Then

                    Dim errnode As RuleCheckErrList = Me._ruleCheckGobleErrList.Item(itemRow.RowListIndex)

                    If (Me._ruleCheckGobleErrList.ContainsKey(itemRow.RowListIndex)) AndAlso
                        (errnode.err_errType = RuleCheckErrTypeEnum.RuleCheck_Error) Then
                        Me._grd.Cell(itemRow.RowListIndex, errnode.err_col).BackColor = tmpCellColor
                    End If

                End If

            Next

        Catch ex As Exception

        End Try

    End Sub


    Private Sub GridErrLst_MouseMove(ByVal Sender As System.Object, ByVal e As MouseEventArgs)
        ' Hover highlighting is skipped while a cell editor is open, while the mouse stays on the
        ' row already highlighted, and on header row 0 or past the last row.
        If Me._grdErrLst.EditorVisible Then Exit Sub

        Dim tmpRow As Integer = Me._grdErrLst.MouseRow
        If (Me._grdErrlst_mouseMove_event_lastRow = tmpRow) Then
            Exit Sub
        End If

        If ((tmpRow <= 0) OrElse (tmpRow >= Me._grdErrLst.Rows)) Then
            Exit Sub
        End If

        Me._grdErrLst.AutoRedraw = False
        ' Columns 3 onward of every data row are reset to white before the hovered row turns
        ' yellow, so at most one row is highlighted at a time.
        Me._grdErrLst.Range(1, 3, Me._grdErrLst.Rows - 1, Me._grdErrLst.Cols - 1).BackColor = Color.White
        Me._grdErrLst.Range(tmpRow, 3, tmpRow, Me._grdErrLst.Cols - 1).BackColor = Color.Yellow
        Me._grdErrlst_mouseMove_event_lastRow = tmpRow
        Me._grdErrLst.Refresh()
        Me._grdErrLst.AutoRedraw = True

    End Sub


    Private Sub GridErrLst_DoubleClick(ByVal Sender As System.Object, ByVal e As System.EventArgs)

        If (Me._grdErrLst.EditorVisible) Then Exit Sub
        ' 获取行对应的节点
        Dim tmpListIndex As Integer
        ' Column 3 of the error list holds the main grid row number. Non-numeric text, or a number
        ' FindRowNode rejects, ends the handler with no change.
        If Not Integer.TryParse(Me._grdErrLst.Cell(Me._grdErrLst.MouseRow, 3).Text, tmpListIndex) Then Exit Sub
        ' 获取当前选择节点
        Dim tmpCurrentNode As RowNode = FindRowNode(tmpListIndex)
        ' 行号有效性判断
        If (tmpCurrentNode Is Nothing) Then Exit Sub

        LockGridAutoRedraw()
        SkipCellChange = True

        ' The target row's ancestors are expanded first so that the focused row is visible.
        SetRowFamilyExpand(tmpCurrentNode)

        Me._grd.Cell(tmpListIndex, 2).SetFocus()
        ' Columns 2 through 8 of the target row are selected after column 2 receives focus.
        Me._grd.Range(tmpListIndex, 2, tmpListIndex, 8).SelectCells()

        For Each itemNode In Me._rootNode.RowList
            FillRowStyle(itemNode)
        Next

        SkipCellChange = False
        UnLockGridAutoRedraw()

    End Sub

    ' 导入错误检测判断表格的OK，Error，Warning，3张图片
    Private Sub AddImageToGrid()

        ' 创建错误检测列表控件
        _errIconKey = {"OK", "Warning", "Error"}
        ' The three bitmaps are read from embedded resources and added under the same keys held in
        ' _errIconKey. Any failure is swallowed, and images already added are kept.
        Try
            Dim tmpbitmap As System.Drawing.Bitmap
            tmpbitmap = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream("NordaVik.OK.bmp"))
            Me._grdErrLst.Images.Add(tmpbitmap, "OK")

            tmpbitmap = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream("NordaVik.Warning.bmp"))
            Me._grdErrLst.Images.Add(tmpbitmap, "Warning")

            tmpbitmap = New Bitmap(Me.GetType.Assembly.GetManifestResourceStream("NordaVik.Error.bmp"))
            Me._grdErrLst.Images.Add(tmpbitmap, "Error")

            tmpbitmap.Dispose()
            tmpbitmap = Nothing

        Catch ex As Exception

        End Try

    End Sub

End Class
End Namespace
