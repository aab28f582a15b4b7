''' <summary>
''' Pastes clipboard text into the grid starting at the top-left selected cell, as a group of
''' TextChangedCommand edits that Undo and Redo replay with redraw locked and SkipCellChange raised.
''' The constructor reads and parses the clipboard once, so later clipboard changes have no effect
''' on Redo. The paste size comes from the clipboard text, not from the size of the selection. Cells
''' that would fall past the grid's last row or column are dropped.
''' </summary>
Public Class PasteRowsCommand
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

        Dim text = Clipboard.GetText()
        _afterText = text
        Dim pasteData = DealPasteData(_afterText)

        _cmdGroup = New List(Of ICommand)

        Dim sb = New System.Text.StringBuilder
        ' For example, clipboard text x, tab, y, CRLF, z, CRLF pasted at row 10, column 2 gives
        ' rows [x, y] and [z] and three commands: (10,2)=x, (10,3)=y and (11,2)=z. If the grid has
        ' only 11 rows, row 11 fails the bound check and the loop stops.
        For ii = 0 To pasteData.Count - 1
            If _selectFirstRow + ii >= _grd.Rows Then Exit For
            ' _beforeText receives the cells' current text in the same tab and CRLF layout, but
            ' only for cells that get a command.
            sb.Append(_grd.Cell(_selectFirstRow + ii, _selectFirstCol).Text)
            _cmdGroup.Add(New TextChangedCommand(_model, _selectFirstRow + ii, _selectFirstCol, pasteData(ii)(0)))
            For jj = 1 To pasteData(ii).Count - 1
                ' Exit For here drops only the rest of this clipboard row. The next row still
                ' starts at the first selected column.
                If _selectFirstCol + jj >= _grd.Cols Then Exit For
                sb.Append(vbTab + _grd.Cell(_selectFirstRow + ii, _selectFirstCol + jj).Text)
                _cmdGroup.Add(New TextChangedCommand(_model, _selectFirstRow + ii, _selectFirstCol + jj, pasteData(ii)(jj)))
            Next
            sb.Append(vbCrLf)
        Next
        _beforeText = sb.ToString()
    End Sub

    Public Overrides Sub Undo()
        _model.LockGridAutoRedraw()
        _model.SkipCellChange = True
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
        _model.SkipCellChange = True
        For row = 0 To tbl.Count - 2
            For col = 0 To tbl(row).Count - 1
                _grd.Cell(startRow + row, startCol + col).Text = tbl(row)(col)
            Next
        Next
        _model.UpdateAllResourceList()
        _model.SkipCellChange = True
        _model.UnLockGridAutoRedraw()
    End Sub

    Private Function DealPasteData(str As String) As List(Of List(Of String))
        Dim grp = New List(Of List(Of String))
        Dim tempRow As List(Of String)
        ' Only vbCrLf splits rows, so text that uses bare line feeds stays in one row and its line
        ' feeds end up inside the cell text.
        Dim rows = str.Split(New String() {vbCrLf}, StringSplitOptions.None)
        For Each row In rows
            tempRow = New List(Of String)
            tempRow.AddRange(row.Split(New Char() {vbTab}))
            grp.Add(tempRow)
        Next
        ' The last split element is dropped when it is empty, because text ending in vbCrLf, as
        ' CutRowsCommand writes it, leaves an empty final entry. An empty clipboard splits to one
        ' element, so it ends as zero rows and zero commands.
        If grp.Count > 0 AndAlso grp(grp.Count - 1).Count = 1 AndAlso grp(grp.Count - 1)(0) = "" Then
            grp.RemoveAt(grp.Count - 1)
        End If
        Return grp
    End Function

End Class
