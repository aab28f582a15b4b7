''' <summary>
''' Holds three undoable commands that change the row structure of a DeviceEventModel's node tree
''' and grid. One attaches a given list of nodes under the node at the selected row. One removes the
''' selected rows' nodes after a confirmation for each node. One appends new action nodes. Each
''' command records the grid selection when constructed but looks up nodes by row only when Redo
''' runs, and every Undo and Redo brackets its work with LockGridAutoRedraw and UnLockGridAutoRedraw
''' and calls UpdateAllResourceList. The delete and insert commands fill _nodes during Redo and
''' clear it in Undo, so each of their Redos starts again from the live grid.
''' </summary>
Public Class AddNodeRowsCommand
    Inherits GridCommand

    Private _model As GridModel.DeviceEventModel
    Private _selectFirstRow As Integer
    Private _selectLastRow As Integer
    Private _selectFirstCol As Integer
    Private _selectLastCol As Integer
    Private _grd As FlexCell.Grid

    ''' <summary>
    ''' These nodes are supplied by the caller. Redo attaches them and Undo removes them, and this
    ''' class never adds to or removes from the list itself.
    ''' </summary>
    Private _nodes As List(Of RowNode)

    Public Sub New(model As GridModel.DeviceEventModel, nodes As List(Of RowNode))
        _model = model
        _grd = model.Grid
        _selectFirstRow = _grd.Selection.FirstRow
        _selectLastRow = _grd.Selection.LastRow
        _selectFirstCol = _grd.Selection.FirstCol
        _selectLastCol = _grd.Selection.LastCol
        _nodes = nodes
    End Sub

    Public Overrides Sub Undo()
        _model.LockGridAutoRedraw()
        For ii = 0 To _nodes.Count - 1
            _model.RemoveNodeRow(_nodes(ii))
        Next
        _model.UpdateAllResourceList()
        _model.UnLockGridAutoRedraw()
    End Sub

    Public Overrides Sub Redo()
        ' The parent is the node found at the first selected row when Redo runs, not when the
        ' command was built. A Redo after rows have moved therefore attaches the nodes under
        ' whatever node now sits at that row.
        Dim parentNode = _model.FindRowNode(_selectFirstRow)

        _model.LockGridAutoRedraw()
        _model.SkipCellChange = True

        For ii = 0 To _nodes.Count - 1
            parentNode.AddNode(_nodes(ii))
            _model.AddNodeRow(_nodes(ii), True)
        Next

        ' This check runs after the loop, so a parent that has gained no children is not expanded.
        If parentNode.Count > 0 Then parentNode.Expand()
        _model.UpdateAllResourceList()

        _model.SkipCellChange = False
        _model.UnLockGridAutoRedraw()

    End Sub

End Class

Public Class DeleteRowsCommand
    Inherits GridCommand

    Private _model As GridModel.DeviceEventModel
    Private _selectFirstRow As Integer
    Private _selectLastRow As Integer
    Private _selectFirstCol As Integer
    Private _selectLastCol As Integer
    Private _grd As FlexCell.Grid

    ''' <summary>
    ''' Holds the nodes removed by the last Redo, in removal order. Undo restores them from this
    ''' list and then empties it.
    ''' </summary>
    Private _nodes As List(Of RowNode)

    Public Sub New(model As GridModel.DeviceEventModel)
        _model = model
        _grd = model.Grid
        _selectFirstRow = _grd.Selection.FirstRow
        _selectLastRow = _grd.Selection.LastRow
        _selectFirstCol = _grd.Selection.FirstCol
        _selectLastCol = _grd.Selection.LastCol
        _nodes = New List(Of RowNode)
    End Sub

    Public Overrides Sub Undo()
        _model.LockGridAutoRedraw()
        _model.SkipCellChange = True

        Dim parentNode As RowNode
        Dim oldNode As RowNode

        ' The loop walks backwards so the node removed last is restored first. Each node is
        ' therefore put back into a parent in the state that parent had just after this node was
        ' removed.
        For ii = _nodes.Count - 1 To 0 Step -1
            oldNode = _nodes(ii)
            parentNode = oldNode.ParentNode
            ' If the parent still has more children than the node's Index, the node is inserted at
            ' that position; otherwise it is appended at the end.
            If parentNode.Count > oldNode.Index Then
                parentNode.InsertNode(oldNode.Index, oldNode)
            Else
                parentNode.AddNode(oldNode)
            End If
            _model.AddUsedTypes(oldNode)
            _model.AddNodeRow(oldNode, True)

            _model.UpdateActionCnt(oldNode)
        Next
        _model.UpdateAllResourceList()

        _model.SkipCellChange = False
        _model.UnLockGridAutoRedraw()
        ' Because the list is cleared, the next Redo reads the selected rows again and asks for
        ' each confirmation again.
        _nodes.Clear()
    End Sub

    Public Overrides Sub Redo()

        ' selectRow only moves past kept rows, because each removal shifts the following rows up into it.
        Dim selectRow As Integer = _selectFirstRow
        ' The loop makes one pass per selected row, and ii is advanced by a node's AllChildCount
        ' because removing or keeping a node also covers its descendant rows. For example, take
        ' rows 5 to 9 where row 5 is a group with two children and the user confirms: ii goes from
        ' 0 to 2 and then to 3, selectRow stays 5, and row 5 now holds what was row 8.
        Dim selectCnt As Integer = _selectLastRow - _selectFirstRow + 1
        Dim node As RowNode
        _model.LockGridAutoRedraw()
        _model.SkipCellChange = True

        For ii = 0 To selectCnt - 1
            node = _model.FindRowNode(selectRow)
            ' The flags are reset before throwing so the grid is not left with redraw locked or
            ' cell changes skipped.
            If node Is Nothing Then
                _model.SkipCellChange = False
                _model.UnLockGridAutoRedraw()
                Throw New Exception($"未获取到行[{selectRow}]的节点信息")
            End If

            Select Case node.RowType
                Case RowNode.RowTypeEnum.ExternalModel
                    ' Answering No leaves the Select without adding the node to _nodes, and the
                    ' check below treats that as a kept row.
                    If MsgBox("请确认是否要外设设备？", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "正在删除设备") = MsgBoxResult.No Then
                        Exit Select
                    End If
                    _model.RemoveNodeRow(node)
                    _nodes.Add(node)
                    ii += node.AllChildCount
                Case RowNode.RowTypeEnum.ContextualModel
                    If MsgBox("请确认是否要删除场景？", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "正在删除场景") = MsgBoxResult.No Then
                        Exit Select
                    End If
                    _nodes.Add(node)
                    _model.RemoveNodeRow(node)
                    ii += node.AllChildCount
                Case RowNode.RowTypeEnum.DeviceEventActions
                    If MsgBox("请确认是否要动作组？", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "正在删除动作组") = MsgBoxResult.No Then
                        Exit Select
                    End If
                    _nodes.Add(node)
                    _model.RemoveNodeRow(node)
                    ii += node.AllChildCount
                Case RowNode.RowTypeEnum.DeviceEventConditionItem
                    If MsgBox("请确认是否要条件？", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "正在删除条件") = MsgBoxResult.No Then
                        Exit Select
                    End If
                    _nodes.Add(node)
                    _model.RemoveNodeRow(node)
                    ii += node.AllChildCount
                Case RowNode.RowTypeEnum.DeviceEventAction
                    If MsgBox("请确认是否要动作？", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "正在删除动作") = MsgBoxResult.No Then
                        Exit Select
                    End If
                    _nodes.Add(node)
                    _model.RemoveNodeRow(node)
                    ii += node.AllChildCount
                ' Any other row type stops the whole command. Nodes already removed in this pass
                ' stay removed and stay in _nodes.
                Case Else
                    _model.SkipCellChange = False
                    _model.UnLockGridAutoRedraw()
                    Throw New Exception($"当前行[{node.RowListIndex}]不允许被移除，移除已终止")
            End Select
            ' A declined node is stepped over together with its child rows: selectRow moves past
            ' them and ii skips them. For example, a kept node at row 6 with three children moves
            ' selectRow to 10.
            If Not _nodes.Contains(node) Then
                selectRow += node.AllChildCount + 1
                ii += node.AllChildCount
                Continue For
            End If
            ' Only removed nodes reach this point. Undo mirrors these two calls with AddUsedTypes
            ' and UpdateActionCnt.
            _model.RemoveUsedTypes(node)
            _model.UpdateActionCnt(node)
        Next
        _model.UpdateAllResourceList()
        _model.SkipCellChange = False
        _model.UnLockGridAutoRedraw()
    End Sub
End Class

Public Class InsertRowsCommand
    Inherits GridCommand

    Private _model As GridModel.DeviceEventModel
    Private _selectFirstRow As Integer
    Private _selectLastRow As Integer
    Private _selectFirstCol As Integer
    Private _selectLastCol As Integer
    Private _grd As FlexCell.Grid

    Private _nodes As List(Of RowNode)

    Public Sub New(model As GridModel.DeviceEventModel)
        _model = model
        _grd = model.Grid
        _selectFirstRow = _grd.Selection.FirstRow
        _selectLastRow = _grd.Selection.LastRow
        _selectFirstCol = _grd.Selection.FirstCol
        _selectLastCol = _grd.Selection.LastCol
        _nodes = New List(Of RowNode)
    End Sub

    Public Overrides Sub Undo()
        _model.LockGridAutoRedraw()

        For Each s In _nodes
            _model.RemoveNodeRow(s)
            _model.UpdateActionCnt(s)
        Next

        _model.UpdateAllResourceList()
        _model.UnLockGridAutoRedraw()
        _nodes.Clear()
    End Sub

    Public Overrides Sub Redo()
        ' New rows are placed relative to the node at the first selected row, as it stands when
        ' Redo runs.
        Dim preNode = _model.FindRowNode(_selectFirstRow)
        If preNode Is Nothing Then
            Throw New Exception("未获取到节点信息")
        End If
        ' The number of selected rows sets how many actions are created; for example, rows 4 to 6
        ' give three new actions.
        Dim selectCnt As Integer = _selectLastRow - _selectFirstRow + 1
        _model.LockGridAutoRedraw()

        Dim parentNode As RowNode

        ' A group row takes the new actions as its own children. An action row passes them to its
        ' parent group, so they join it as siblings. Any other row type throws after redraw is
        ' unlocked.
        Select Case preNode.RowType
            Case RowNode.RowTypeEnum.DeviceEventActions
                parentNode = preNode
            Case RowNode.RowTypeEnum.DeviceEventAction
                parentNode = preNode.ParentNode
            Case Else
                _model.UnLockGridAutoRedraw()
                Throw New Exception($"当前选择节点类型[{preNode.RowType}]不允许当前操作")
        End Select
        Dim newNode As RowNode

        For ii = 0 To selectCnt - 1
            ' New nodes are created on every Redo because Undo clears _nodes, so a Redo after an
            ' Undo does not reuse the earlier node objects.
            newNode = _model.CreateRowNode(RowNode.RowTypeEnum.DeviceEventAction)
            parentNode.AddNode(newNode)
            _model.AddNodeRow(newNode, True)
            _nodes.Add(newNode)
            newNode.ParentNode.Expand()
            _model.UpdateActionCnt(newNode)
        Next

        _model.UpdateAllResourceList()
        _model.UnLockGridAutoRedraw()

    End Sub

End Class
