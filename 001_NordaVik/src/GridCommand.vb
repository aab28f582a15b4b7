' Undoable grid edits over a DeviceEventModel: moving a selected block of sibling rows up or down,
' and adding child node rows under the selected row. Each command copies the grid selection when
' it is constructed and works from those stored row numbers, not from the live selection. The move
' commands rewrite their stored selection after each Redo or Undo, so Redo and Undo must
' alternate, starting with Redo, for the stored rows to keep pointing at the moved block. A move
' swaps RowNode siblings through MoveUp or MoveDown, hands the two affected row ranges to the
' model's UpdateGrid, and reselects the shifted block.
Imports System.Collections.Generic
Imports FlexCell
Imports NordaVik.GridModel
Imports NordaVik.GridModel.DeviceEventModel

''' <summary>
''' Abstract base binding both ICommand operations; each subclass puts the forward edit in Redo and
''' its reversal in Undo.
''' </summary>
Public MustInherit Class GridCommand
    Implements ICommand

    Public MustOverride Sub Undo() Implements ICommand.Undo

    Public MustOverride Sub Redo() Implements ICommand.Redo

End Class

''' <summary>
''' Moves the selected run of same-type siblings above the sibling before them, by moving that
''' earlier sibling down past each of them.
''' </summary>
Public Class MoveUpCommand : Inherits GridCommand
    Private _model As DeviceEventModel
    Private _moved As Boolean
    Private _selectFirstRow As Integer
    Private _selectLastRow As Integer
    Private _selectFirstCol As Integer
    Private _selectLastCol As Integer
    Private _grd As Grid
    ''' <summary>
    ''' The selection is copied here, so later selection changes in the grid do not affect this
    ''' command.
    ''' </summary>
    Public Sub New(model As DeviceEventModel)
        _model = model
        _grd = model.Grid
        _selectFirstRow = _grd.Selection.FirstRow
        _selectLastRow = _grd.Selection.LastRow
        _selectFirstCol = _grd.Selection.FirstCol
        _selectLastCol = _grd.Selection.LastCol
    End Sub

    Public Overrides Sub Redo()

        Dim rowidx As Integer = _selectFirstRow
        ' SelectContextRows is the selection height in rows; e.g. rows 10 to 13 give 4.
        Dim SelectContextRows As Integer = _selectLastRow - _selectFirstRow + 1

        Dim Y As Integer, X As Integer 'Y为上一个节点的起始行 X一个节点的起始行
        Dim Y_RowIndex As Integer, X_RowIndex As Integer '当前选中的上下节点的起始行
        Dim Y_RowCount As Integer, X_RowCount As Integer 'Y_RowCount:上一节点的总行数;X_RowCount:当前节点的总行数
        Dim MoveTimes As Integer '确定同级节点将行向上移动几次（逐个向上移动一步）
        Dim CoutSelectNode As Integer '同级节点选中的数量

        ' The block starts at the node on the first stored selected row.
        Dim node As RowNode = _model.FindRowNode(rowidx)

        '判断节点类型，仅同（同一父节点）同级节点才可移动
        Select Case node.RowType
            Case RowNode.RowTypeEnum.ContextualModel
            Case RowNode.RowTypeEnum.DeviceEventActions
            Case RowNode.RowTypeEnum.DeviceEventAction
            ' Any other row type aborts with an exception before the tree or grid is touched.
            Case Else
                Throw New System.Exception(String.Format("当前行[{0}]不允许移动，移动已终止", node.RowListIndex))
        End Select

        X_RowIndex = node.RowListIndex
        Dim PrevNode As RowNode = node.PrevNode
        ' _moved lets Undo skip a move that never happened, as when the first selected node is
        ' already the first sibling.
        _moved = PrevNode IsNot Nothing
        If PrevNode Is Nothing Then
            Return
        End If

        Y_RowIndex = PrevNode.RowListIndex
        ' Y_RowCount is the rows the previous sibling occupies, itself plus all descendants; e.g.
        ' 3 for a node with two descendants.
        Y_RowCount = PrevNode.AllChildCount + 1

        '统计并且移动node上面的同级节点
        Dim cnode As RowNode = node
        ' Gathers consecutive siblings from the first selected node, adding each one's full row
        ' count to X until X reaches the selection height or the row type changes; a sibling whose
        ' subtree runs past the last selected row is still counted whole. Example: height 4 and
        ' two siblings of 2 rows each give X = 4 and two nodes.
        While Not cnode Is Nothing AndAlso X < SelectContextRows
            If Not cnode.RowType = node.RowType Then
                Exit While
            End If
            X += cnode.AllChildCount + 1
            CoutSelectNode += 1
            cnode = cnode.NextNode
        End While
        ' Moving the earlier sibling down once per gathered node puts it after the whole block,
        ' which moves the block up by one sibling position.
        While CoutSelectNode > 0
            PrevNode.MoveDown()
            CoutSelectNode -= 1
        End While

        '刷新Grid
        _model.UpdateGrid(Y_RowIndex, Y_RowCount, X_RowIndex, X)
        ' The block now starts Y_RowCount rows higher; e.g. first row 10 and Y_RowCount 3 give 7,
        ' and the last row becomes 7 + 4 - 1 = 10. Undo reads these updated fields.
        _selectFirstRow -= Y_RowCount
        _selectLastRow = _selectFirstRow + SelectContextRows - 1
        _grd.Range(_selectFirstRow, _selectFirstCol, _selectLastRow, _selectLastCol).SelectCells()
        _model.UpdateAllResourceList()

    End Sub

    Public Overrides Sub Undo()
        ' Reverses Redo from the selection Redo left behind: the sibling found just after the
        ' block is the one Redo moved down, and it is moved back up past each block node.
        If Not _moved Then Return

        Dim rowidx As Integer = _selectFirstRow
        Dim SelectContextRows As Integer = _selectLastRow - _selectFirstRow + 1
        Dim Y As Integer, X As Integer 'Y为上一个节点的行 X一个节点的行
        Dim Y_RowIndex As Integer, X_RowIndex As Integer 'Y为上一个节点的起始行 X一个节点的起始行
        Dim Y_RowCount As Integer, X_RowCount As Integer 'Y_RowCount:上一节点的总行数;X_RowCount:当前节点的总行数
        Dim MoveTimes As Integer '确定同级节点将行向上移动几次（逐个向上移动一步）
        Dim CoutSelectNode As Integer '同级节点选中的数量

        Dim node As RowNode = _model.FindRowNode(rowidx)

        '判断节点类型，仅事件动作节点才，可移动
        Select Case node.RowType
            Case RowNode.RowTypeEnum.ContextualModel
            Case RowNode.RowTypeEnum.DeviceEventActions
            Case RowNode.RowTypeEnum.DeviceEventAction
            Case Else
                Throw New System.Exception(String.Format("当前行[{0}]不允许移动，移动已终止", node.RowListIndex))
        End Select
        X_RowIndex = node.RowListIndex
        Dim NextNode As RowNode = node
        '统计并且移动node下面的同级节点
        While Not (NextNode Is Nothing) AndAlso X < SelectContextRows
            If Not NextNode.RowType = node.RowType Then
                Exit While
            End If
            X += NextNode.AllChildCount + 1
            CoutSelectNode += 1
            NextNode = NextNode.NextNode
        End While
        ' With no sibling after the block there is nothing to swap back, so nothing changes.
        If NextNode Is Nothing Then
            Return
        End If

        Y_RowIndex = NextNode.RowListIndex
        Y_RowCount = NextNode.AllChildCount + 1

        While CoutSelectNode > 0
            NextNode.MoveUp()
            CoutSelectNode -= 1
        End While

        '刷新Grid
        _model.UpdateGrid(X_RowIndex, X, Y_RowIndex, Y_RowCount)
        ' Shifts the stored selection down by the restored sibling's height, back to the rows
        ' captured at construction.
        _selectFirstRow += Y_RowCount
        _selectLastRow = _selectFirstRow + SelectContextRows - 1
        _grd.Range(_selectFirstRow, _selectFirstCol, _selectLastRow, _selectLastCol).SelectCells()
        _model.UpdateAllResourceList()

    End Sub
End Class

''' <summary>
''' Mirror of MoveUpCommand: Redo moves the sibling after the block up above it, and Undo moves the
''' sibling now before the block back down. The bodies match MoveUpCommand's Undo and Redo, apart
''' from where _moved is set.
''' </summary>
Public Class MoveDownCommand : Inherits GridCommand
    Private _model As DeviceEventModel
    Private _moved As Boolean
    Private _selectFirstRow As Integer
    Private _selectLastRow As Integer
    Private _selectFirstCol As Integer
    Private _selectLastCol As Integer
    Private _grd As Grid
    Public Sub New(model As DeviceEventModel)
        _model = model
        _grd = model.Grid
        _selectFirstRow = _grd.Selection.FirstRow
        _selectLastRow = _grd.Selection.LastRow
        _selectFirstCol = _grd.Selection.FirstCol
        _selectLastCol = _grd.Selection.LastCol
    End Sub

    Public Overrides Sub Undo()
        ' Skips when Redo found no following sibling and left the tree unchanged.
        If Not _moved Then Return
        Dim rowidx As Integer = _selectFirstRow
        Dim SelectContextRows As Integer = _selectLastRow - _selectFirstRow + 1

        Dim Y As Integer, X As Integer 'Y为上一个节点的起始行 X一个节点的起始行
        Dim Y_RowIndex As Integer, X_RowIndex As Integer '当前选中的上下节点的起始行
        Dim Y_RowCount As Integer, X_RowCount As Integer 'Y_RowCount:上一节点的总行数;X_RowCount:当前节点的总行数
        Dim MoveTimes As Integer '确定同级节点将行向上移动几次（逐个向上移动一步）
        Dim CoutSelectNode As Integer '同级节点选中的数量

        Dim node As RowNode = _model.FindRowNode(rowidx)

        '判断节点类型，仅事件动作节点才，可移动
        Select Case node.RowType
            Case RowNode.RowTypeEnum.ContextualModel
            Case RowNode.RowTypeEnum.DeviceEventActions
            Case RowNode.RowTypeEnum.DeviceEventAction
            Case Else
                Throw New System.Exception(String.Format("当前行[{0}]不允许移动，移动已终止", node.RowListIndex))
        End Select

        X_RowIndex = node.RowListIndex
        Dim PrevNode As RowNode = node.PrevNode

        If PrevNode Is Nothing Then
            Return
        End If


        Y_RowIndex = PrevNode.RowListIndex
        Y_RowCount = PrevNode.AllChildCount + 1

        '统计并且移动node上面的同级节点
        Dim cnode As RowNode = node
        While Not cnode Is Nothing AndAlso X < SelectContextRows
            If Not cnode.RowType = node.RowType Then
                Exit While
            End If
            X += cnode.AllChildCount + 1
            CoutSelectNode += 1
            cnode = cnode.NextNode
        End While
        While CoutSelectNode > 0
            PrevNode.MoveDown()
            CoutSelectNode -= 1
        End While

        '刷新Grid
        _model.UpdateGrid(Y_RowIndex, Y_RowCount, X_RowIndex, X)
        _selectFirstRow -= Y_RowCount
        _selectLastRow = _selectFirstRow + SelectContextRows - 1
        _grd.Range(_selectFirstRow, _selectFirstCol, _selectLastRow, _selectLastCol).SelectCells()
        _model.UpdateAllResourceList()
    End Sub

    Public Overrides Sub Redo()
        Dim rowidx As Integer = _selectFirstRow
        Dim SelectContextRows As Integer = _selectLastRow - _selectFirstRow + 1
        Dim Y As Integer, X As Integer 'Y为上一个节点的行 X一个节点的行
        Dim Y_RowIndex As Integer, X_RowIndex As Integer 'Y为上一个节点的起始行 X一个节点的起始行
        Dim Y_RowCount As Integer, X_RowCount As Integer 'Y_RowCount:上一节点的总行数;X_RowCount:当前节点的总行数
        Dim MoveTimes As Integer '确定同级节点将行向上移动几次（逐个向上移动一步）
        Dim CoutSelectNode As Integer '同级节点选中的数量

        Dim node As RowNode = _model.FindRowNode(rowidx)

        '判断节点类型，仅事件动作节点才，可移动
        Select Case node.RowType
            Case RowNode.RowTypeEnum.ContextualModel
            Case RowNode.RowTypeEnum.DeviceEventActions
            Case RowNode.RowTypeEnum.DeviceEventAction
            Case Else
                Throw New System.Exception(String.Format("当前行[{0}]不允许移动，移动已终止", node.RowListIndex))
        End Select
        X_RowIndex = node.RowListIndex
        Dim NextNode As RowNode = node
        '统计并且移动node下面的同级节点
        While Not (NextNode Is Nothing) AndAlso X < SelectContextRows
            If Not NextNode.RowType = node.RowType Then
                Exit While
            End If
            X += NextNode.AllChildCount + 1
            CoutSelectNode += 1
            NextNode = NextNode.NextNode
        End While
        ' _moved is false when the block already ends at the last sibling, and Undo then does
        ' nothing.
        _moved = NextNode IsNot Nothing
        If NextNode Is Nothing Then
            Return
        End If

        Y_RowIndex = NextNode.RowListIndex
        Y_RowCount = NextNode.AllChildCount + 1

        While CoutSelectNode > 0
            ' Each MoveUp takes the following sibling one position earlier, so after one call per
            ' block node it sits before the block.
            NextNode.MoveUp()
            CoutSelectNode -= 1
        End While

        '刷新Grid
        _model.UpdateGrid(X_RowIndex, X, Y_RowIndex, Y_RowCount)
        ' E.g. a block at rows 10 to 13 and a following sibling of 3 rows: the selection becomes
        ' rows 13 to 16.
        _selectFirstRow += Y_RowCount
        _selectLastRow = _selectFirstRow + SelectContextRows - 1
        _grd.Range(_selectFirstRow, _selectFirstCol, _selectLastRow, _selectLastCol).SelectCells()
        _model.UpdateAllResourceList()
    End Sub
End Class

''' <summary>
''' Adds a prepared list of RowNodes as children of the node on the first row selected when the
''' command was built, and removes their rows again on Undo.
''' </summary>
Public Class AddNodeRowsCommand : Inherits GridCommand
    Private _model As DeviceEventModel
    Private _selectFirstRow As Integer
    Private _selectLastRow As Integer
    Private _selectFirstCol As Integer
    Private _selectLastCol As Integer
    Private _grd As Grid

    ''' <summary>
    ''' The caller's list is stored by reference, so Redo and Undo act on the same RowNode
    ''' instances.
    ''' </summary>
    Private _nodes As List(Of RowNode)

    Public Sub New(model As DeviceEventModel, nodes As List(Of RowNode))
        _model = model
        _grd = model.Grid

        _selectFirstRow = _grd.Selection.FirstRow
        _selectLastRow = _grd.Selection.LastRow
        _selectFirstCol = _grd.Selection.FirstCol
        _selectLastCol = _grd.Selection.LastCol

        _nodes = nodes
    End Sub

    Public Overrides Sub Undo()
        ' Redraw stays locked through all removals and the resource-list update and is released
        ' last.
        _model.LockGridAutoRedraw()

        For i As Integer = 0 To _nodes.Count - 1
            _model.RemoveNodeRow(_nodes(i))
        Next

        _model.UpdateAllResourceList()

        _model.UnLockGridAutoRedraw()
    End Sub

    Public Overrides Sub Redo()

        ' The parent is found from the stored first selected row, before any change is made.
        Dim selectnode As RowNode = _model.FindRowNode(_selectFirstRow)
        _model.LockGridAutoRedraw()

        ' SkipCellChange is raised only while rows are added and is cleared before redraw is
        ' unlocked.
        _model.SkipCellChange = True

        For i As Integer = 0 To _nodes.Count - 1
            ' Each node is attached to the tree before its grid row is added.
            selectnode.AddNode(_nodes(i))
            _model.AddNodeRow(_nodes(i), True)
        Next
        ' The parent is expanded only when it ends up with children; e.g. not for an empty _nodes
        ' list with a childless parent.
        If (selectnode.Count > 0) Then
            selectnode.Expand()
        End If
        _model.UpdateAllResourceList()

        _model.SkipCellChange = False

        _model.UnLockGridAutoRedraw()

    End Sub
End Class
