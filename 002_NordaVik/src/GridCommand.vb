''' <summary>
''' Undoable commands that move a block of selected grid rows one sibling up or down in the row tree
''' of a GridModel.DeviceEventModel. Each command reads the grid selection when it is constructed.
''' Redo and Undo then work from that stored rectangle and shift it after every move, so the two
''' calls can alternate. Both directions follow the same steps. They find the RowNode at the top
''' selected row and reject row types other than ContextualModel, DeviceEventActions and
''' DeviceEventAction. They count the consecutive same-type siblings that cover the selection and
''' swap them past one neighbouring sibling by repeated MoveDown or MoveUp. Finally they call
''' UpdateGrid, reselect the shifted cells and call UpdateAllResourceList.
''' </summary>
Public MustInherit Class GridCommand
    Implements ICommand

    Public MustOverride Sub Redo() Implements ICommand.Redo

    Public MustOverride Sub Undo() Implements ICommand.Undo

End Class

''' <summary>
''' 上规则上移
''' </summary>
Public Class MoveUpCommand
    Inherits GridCommand
    '事件模型
    Private _model As GridModel.DeviceEventModel
    '选择区域
    Private _selectFirstRow, _selectLastRow, _selectFirstCol, _selectLastCol As Integer
    Private _grd As FlexCell.Grid
    ''' <summary>
    ''' Set by Redo: False when there was no neighbour to swap with, which turns Undo into a no-op.
    ''' </summary>
    Private _moved As Boolean

    ''' <summary>
    ''' The selection is read here, not in Redo, so the command must be built while the rows to move
    ''' are selected.
    ''' </summary>
    Public Sub New(ByVal model As GridModel.DeviceEventModel)
        _model = model
        _grd = model.Grid
        _selectFirstRow = _grd.Selection.FirstRow
        _selectLastRow = _grd.Selection.LastRow
        _selectFirstCol = _grd.Selection.FirstCol
        _selectLastCol = _grd.Selection.LastCol
    End Sub
    Public Overrides Sub Redo()
        Dim TopRow As Integer = _selectFirstRow
        Dim RowCount As Integer = _selectLastRow - _selectFirstRow + 1
        Dim MoveTopRow As Integer
        Dim MoveRowCount As Integer
        Dim selectSumRowCount As Integer
        Dim selectActionCount As Integer
        ' The node at the first selected row fixes the row type that every other moved node must
        ' share.
        Dim row As RowNode = _model.FindRowNode(TopRow)
        Select Case row.RowType
            Case RowNode.RowTypeEnum.ContextualModel,
                RowNode.RowTypeEnum.DeviceEventActions,
                RowNode.RowTypeEnum.DeviceEventAction
                '允许移动
            Case Else
                Throw New Exception(String.Format("当前行[{0}]不允许移动，移动已终止", row.RowListIndex))
        End Select
        ' List index of the first selected node, read before the move changes any positions.
        Dim bottomRow As Integer = row.RowListIndex
        Dim prevRow = row.PrevNode
        ' With no preceding sibling there is nothing to swap with, so _moved stays False.
        If prevRow Is Nothing Then
            _moved = False
            Exit Sub
        End If
        _moved = True
        MoveTopRow = prevRow.RowListIndex
        ' Size of the preceding block: the node plus all its descendants. The selection shifts up
        ' by this many rows.
        MoveRowCount = prevRow.AllChildCount + 1
        Dim selectRow = row
        ' Walk siblings from the first selected node, adding each node's whole block, until
        ' RowCount rows are covered or a node of another type appears. Example: selection 10..12
        ' (RowCount 3), a node at 10 with one child (2 rows) and then a leaf sibling (1 row) give
        ' selectSumRowCount 3 and selectActionCount 2. A block that runs past the selection is
        ' still counted whole.
        Do While selectRow IsNot Nothing AndAlso selectSumRowCount < RowCount
            If selectRow.RowType <> row.RowType Then
                Exit Do
            End If
            selectSumRowCount += (selectRow.AllChildCount + 1)
            selectActionCount += 1
            selectRow = selectRow.NextNode
        Loop

        '移动行
        Do While selectActionCount > 0
            prevRow.MoveDown()
            selectActionCount -= 1
        Loop
        '移动完成后更新表格
        _model.UpdateGrid(MoveTopRow, MoveRowCount, bottomRow, selectSumRowCount)

        ' UpdateGrid above gets the higher block first and the lower block second, each as top
        ' index and row count taken before the move. The stored selection then moves up by the
        ' preceding block's size: a 3-row block at 7 turns selection 10..12 into 7..9. RowCount,
        ' not selectSumRowCount, keeps the selection height unchanged.
        _selectFirstRow = _selectFirstRow - MoveRowCount
        _selectLastRow = _selectFirstRow + RowCount - 1
        _grd.Range(_selectFirstRow, _selectFirstCol, _selectLastRow, _selectLastCol).SelectCells()

        _model.UpdateAllResourceList()
    End Sub

    Public Overrides Sub Undo()
        ' Relies on _selectFirstRow having been shifted by Redo, so it must only follow a Redo
        ' that moved rows.
        If Not _moved Then Exit Sub
        Dim TopRow As Integer = _selectFirstRow
        Dim RowCount As Integer = _selectLastRow - _selectFirstRow + 1
        Dim selectSumRowCount As Integer
        Dim MoveTopRow As Integer
        Dim MoveRowCount As Integer
        Dim selectActionCount As Integer
        Dim row As RowNode = _model.FindRowNode(TopRow)
        Select Case row.RowType
            Case RowNode.RowTypeEnum.ContextualModel,
                RowNode.RowTypeEnum.DeviceEventActions,
                RowNode.RowTypeEnum.DeviceEventAction
                '允许移动
            Case Else
                Throw New Exception(String.Format("当前行[{0}]不允许移动，移动已终止", row.RowListIndex))
        End Select
        Dim bottomRow As Integer = row.RowListIndex
        Dim selectRow = row
        Do While selectRow IsNot Nothing AndAlso selectSumRowCount < RowCount
            If selectRow.RowType <> row.RowType Then
                Exit Do
            End If
            selectSumRowCount += (selectRow.AllChildCount + 1)
            selectActionCount += 1
            selectRow = selectRow.NextNode
        Loop
        ' selectRow now points at the node after the counted group, or at the node of another type
        ' that stopped the walk. Without such a node there is nothing to swap back.
        If selectRow Is Nothing Then
            Exit Sub
        End If
        '上移目标行
        MoveTopRow = selectRow.RowListIndex
        ' The following block's size is how far the selection moves back down.
        MoveRowCount = selectRow.AllChildCount + 1
        '移动行
        Do While selectActionCount > 0
            ' Each MoveUp carries that following node one place earlier, past every counted node,
            ' which restores the order Redo changed.
            selectRow.MoveUp()
            selectActionCount -= 1
        Loop
        '移动完成后更新表格
        _model.UpdateGrid(bottomRow, selectSumRowCount, MoveTopRow, MoveRowCount)
        ' Example: after Redo left the selection at 7..9 with a 3-row block now following it, this
        ' restores 10..12.
        _selectFirstRow = _selectFirstRow + MoveRowCount
        _selectLastRow = _selectFirstRow + RowCount - 1
        _grd.Range(_selectFirstRow, _selectFirstCol, _selectLastRow, _selectLastCol).SelectCells()

        _model.UpdateAllResourceList()

    End Sub

End Class

''' <summary>
''' 下移
''' </summary>
Public Class MoveDownCommand
    Inherits GridCommand

    '事件模型
    Private _model As GridModel.DeviceEventModel
    '选择区域
    Private _selectFirstRow, _selectLastRow, _selectFirstCol, _selectLastCol As Integer
    Private _grd As FlexCell.Grid
    Private _moved As Boolean

    Public Sub New(ByVal model As GridModel.DeviceEventModel)
        _model = model
        _grd = model.Grid
        _selectFirstRow = _grd.Selection.FirstRow
        _selectLastRow = _grd.Selection.LastRow
        _selectFirstCol = _grd.Selection.FirstCol
        _selectLastCol = _grd.Selection.LastCol
    End Sub
    ''' <summary>
    ''' Runs the same steps as MoveUpCommand.Redo and moves the group back up past the block it went
    ''' below. Unlike that method, it leaves _moved untouched.
    ''' </summary>
    Public Overrides Sub Undo()
        If Not _moved Then Exit Sub
        Dim TopRow As Integer = _selectFirstRow
        Dim RowCount As Integer = _selectLastRow - _selectFirstRow + 1
        Dim MoveTopRow As Integer
        Dim MoveRowCount As Integer
        Dim selectSumRowCount As Integer
        Dim selectActionCount As Integer
        Dim row As RowNode = _model.FindRowNode(TopRow)
        Select Case row.RowType
            Case RowNode.RowTypeEnum.ContextualModel,
                RowNode.RowTypeEnum.DeviceEventActions,
                RowNode.RowTypeEnum.DeviceEventAction
                '允许移动
            Case Else
                Throw New Exception(String.Format("当前行[{0}]不允许移动，移动已终止", row.RowListIndex))
        End Select
        Dim bottomRow As Integer = row.RowListIndex
        Dim prevRow = row.PrevNode
        ' No preceding sibling means nothing to swap back, so the rows stay where they are.
        If prevRow Is Nothing Then
            Exit Sub
        End If
        MoveTopRow = prevRow.RowListIndex
        MoveRowCount = prevRow.AllChildCount + 1
        Dim selectRow = row
        Do While selectRow IsNot Nothing AndAlso selectSumRowCount < RowCount
            If selectRow.RowType <> row.RowType Then
                Exit Do
            End If
            selectSumRowCount += (selectRow.AllChildCount + 1)
            selectActionCount += 1
            selectRow = selectRow.NextNode
        Loop

        '移动行
        Do While selectActionCount > 0
            prevRow.MoveDown()
            selectActionCount -= 1
        Loop
        '移动完成后更新表格
        _model.UpdateGrid(MoveTopRow, MoveRowCount, bottomRow, selectSumRowCount)

        _selectFirstRow = _selectFirstRow - MoveRowCount
        _selectLastRow = _selectFirstRow + RowCount - 1
        _grd.Range(_selectFirstRow, _selectFirstCol, _selectLastRow, _selectLastCol).SelectCells()

        _model.UpdateAllResourceList()

    End Sub

    ''' <summary>
    ''' Moves the selected group down one sibling by pulling the following sibling up past it. It
    ''' runs the same steps as MoveUpCommand.Undo, except that _moved records whether a swap
    ''' happened.
    ''' </summary>
    Public Overrides Sub Redo()

        Dim TopRow As Integer = _selectFirstRow
        Dim RowCount As Integer = _selectLastRow - _selectFirstRow + 1
        Dim selectSumRowCount As Integer
        Dim MoveTopRow As Integer
        Dim MoveRowCount As Integer
        Dim selectActionCount As Integer
        Dim row As RowNode = _model.FindRowNode(TopRow)
        Select Case row.RowType
            Case RowNode.RowTypeEnum.ContextualModel,
                RowNode.RowTypeEnum.DeviceEventActions,
                RowNode.RowTypeEnum.DeviceEventAction
                '允许移动
            Case Else
                Throw New Exception(String.Format("当前行[{0}]不允许移动，移动已终止", row.RowListIndex))
        End Select
        Dim bottomRow As Integer = row.RowListIndex
        Dim selectRow = row
        Do While selectRow IsNot Nothing AndAlso selectSumRowCount < RowCount
            If selectRow.RowType <> row.RowType Then
                Exit Do
            End If
            selectSumRowCount += (selectRow.AllChildCount + 1)
            selectActionCount += 1
            selectRow = selectRow.NextNode
        Loop
        ' No node past the group means the selection is already last among its siblings.
        If selectRow Is Nothing Then
            _moved = False
            Exit Sub
        End If
        _moved = True
        '上移目标行
        MoveTopRow = selectRow.RowListIndex
        MoveRowCount = selectRow.AllChildCount + 1
        '移动行
        Do While selectActionCount > 0
            selectRow.MoveUp()
            selectActionCount -= 1
        Loop
        '移动完成后更新表格
        _model.UpdateGrid(bottomRow, selectSumRowCount, MoveTopRow, MoveRowCount)
        ' The selection follows the group down by the size of the block it passed. Example:
        ' selection 10..12 and a 4-row following block give 14..16.
        _selectFirstRow = _selectFirstRow + MoveRowCount
        _selectLastRow = _selectFirstRow + RowCount - 1
        _grd.Range(_selectFirstRow, _selectFirstCol, _selectLastRow, _selectLastCol).SelectCells()

        _model.UpdateAllResourceList()

    End Sub
End Class
