''' <summary>
''' Copies the selected block of grid cells to the clipboard as text and records one
''' TextChangedCommand per cell that sets that cell to an empty string, so the cut is replayed as a
''' group of single-cell edits. The constructor does both, using the selection current when it runs.
''' Undo and Redo only replay the stored group, with grid redraw locked and SkipCellChange raised
''' around the loop.
''' </summary>
Public Class CutRowsCommand
    Inherits GridCommand

    Private _model As GridModel.DeviceEventModel
    Private _selectFirstRow As Integer
    Private _selectLastRow As Integer
    Private _selectFirstCol As Integer
    Private _selectLastCol As Integer
    Private _grd As FlexCell.Grid

    Private _beforeText As String
    Private _afterText As String

    Private _cmdGroup As List(Of ICommand)

    Public Sub New(model As GridModel.DeviceEventModel)
        _model = model
        _grd = model.Grid
        _selectFirstRow = _grd.Selection.FirstRow
        _selectLastRow = _grd.Selection.LastRow
        _selectFirstCol = _grd.Selection.FirstCol
        _selectLastCol = _grd.Selection.LastCol

        ' Cells in a row are joined with a tab and every row ends with vbCrLf, the last row
        ' included. For example, a 2×2 selection holding a, b, c, d gives a, tab, b, CRLF, c, tab,
        ' d, CRLF, and four commands.
        Dim sb = New System.Text.StringBuilder
        _cmdGroup = New List(Of ICommand)
        For ii = _selectFirstRow To _selectLastRow
            sb.Append(_grd.Cell(ii, _selectFirstCol).Text)
            _cmdGroup.Add(New TextChangedCommand(_model, ii, _selectFirstCol, ""))
            For jj = _selectFirstCol + 1 To _selectLastCol
                sb.Append(vbTab + _grd.Cell(ii, jj).Text)
                _cmdGroup.Add(New TextChangedCommand(_model, ii, jj, ""))
            Next
            sb.Append(vbCrLf)
        Next
        ' The clipboard is set here only once, because Redo does not set it again. The cells keep
        ' their text until Redo replays the clearing commands.
        Clipboard.SetText(sb.ToString())
    End Sub

    Public Overrides Sub Undo()
        _model.LockGridAutoRedraw()
        _model.SkipCellChange = True

        ' Each command targets a different cell, so undoing them in the same order Redo used gives
        ' the same grid as undoing them in reverse.
        For Each item In _cmdGroup
            item.Undo()
        Next

        _model.SkipCellChange = False
        _model.UnLockGridAutoRedraw()
    End Sub

    Public Overrides Sub Redo()
        _model.LockGridAutoRedraw()
        _model.SkipCellChange = True

        For Each item In _cmdGroup
            item.Redo()
        Next

        _model.SkipCellChange = False
        _model.UnLockGridAutoRedraw()
    End Sub

    Private Sub PasteData(str As String, startRow As Integer, startCol As Integer)
        Dim tbl As List(Of List(Of String)) = DealPasteData(str)
        If tbl.Count = 0 Then Return
        If startRow + tbl.Count - 1 > _grd.Rows Then
            Throw New Exception("数据越界")
        End If

        _model.LockGridAutoRedraw()
        For row = 0 To tbl.Count - 2
            For col = 0 To tbl(row).Count - 1
                _grd.Cell(startRow + row, startCol + col).Text = tbl(row)(col)
            Next
        Next
        _model.UnLockGridAutoRedraw()
    End Sub

    Private Function DealPasteData(str As String) As List(Of List(Of String))
        Dim grp = New List(Of List(Of String))
        Dim tempRow As List(Of String)
        Dim rows = str.Split(New String() {vbCrLf}, StringSplitOptions.None)
        For Each row In rows
            tempRow = New List(Of String)
            tempRow.AddRange(row.Split(New Char() {vbTab}))
            grp.Add(tempRow)
        Next
        Return grp
    End Function
End Class
