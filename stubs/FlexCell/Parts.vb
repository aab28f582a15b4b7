' Stand-in for the FlexCell grid control, written for NordaVik from its callers: cell, range, column, row, combo and image list.
Friend Class CellData
    Public Text As String = ""
    Public Tag As String
    Public CellType As CellTypeEnum = CellTypeEnum.DefaultType
    Public BackColor As Color = Color.Empty
    Public ForeColor As Color = Color.Empty
    Public Font As Font
    Public Alignment As Integer
    Public Locked As Boolean
    Public WrapText As Boolean
    Public ImageKey As String
    Public Mask As MaskEnum
    Public Orientation As TextOrientationEnum
    Public Border(3) As LineStyleEnum
End Class

Friend Class RowData
    Public Height As Integer = -1
    Public Visible As Boolean = True
    Public Locked As Boolean
    Public Cells As New List(Of CellData)
End Class

Friend Class ColData
    Public Width As Integer = 64
    Public Visible As Boolean = True
    Public Locked As Boolean
    Public CellType As CellTypeEnum = CellTypeEnum.TextBox
    Public Alignment As Integer
    Public Mask As MaskEnum
End Class

Public Class Cell
    Private ReadOnly _g As Grid
    Public ReadOnly Property Row As Integer
    Public ReadOnly Property Col As Integer

    Friend Sub New(g As Grid, r As Integer, c As Integer)
        _g = g : Row = r : Col = c
    End Sub

    Private ReadOnly Property D As CellData
        Get
            Return _g.Data(Row, Col)
        End Get
    End Property

    Public Property Text As String
        Get
            Return D.Text
        End Get
        Set(value As String)
            _g.SetText(Row, Col, value, True)
        End Set
    End Property

    Public ReadOnly Property DisplayText As String
        Get
            Return D.Text
        End Get
    End Property

    Public Property Tag As String
        Get
            Return If(D.Tag, "")
        End Get
        Set(value As String)
            D.Tag = value
        End Set
    End Property

    Public Property BooleanValue As Boolean
        Get
            Dim t = D.Text.Trim()
            Return t = "1" OrElse String.Equals(t, "True", StringComparison.OrdinalIgnoreCase)
        End Get
        Set(value As Boolean)
            Text = If(value, "1", "0")
        End Set
    End Property

    Public Property CellType As CellTypeEnum
        Get
            Return _g.EffectiveType(Row, Col)
        End Get
        Set(value As CellTypeEnum)
            D.CellType = value : _g.Redraw()
        End Set
    End Property

    Public Property BackColor As Color
        Get
            Return If(D.BackColor.IsEmpty, _g.BackColor, D.BackColor)
        End Get
        Set(value As Color)
            D.BackColor = value : _g.Redraw()
        End Set
    End Property

    Public Property ForeColor As Color
        Get
            Return If(D.ForeColor.IsEmpty, _g.ForeColor, D.ForeColor)
        End Get
        Set(value As Color)
            D.ForeColor = value : _g.Redraw()
        End Set
    End Property

    Public Property Font As Font
        Get
            Return If(D.Font, _g.DefaultFont)
        End Get
        Set(value As Font)
            D.Font = value : _g.Redraw()
        End Set
    End Property

    Public Property FontSize As Single
        Get
            Return Font.Size
        End Get
        Set(value As Single)
            If value > 0 Then Font = New Font(Font.FontFamily, value, Font.Style)
        End Set
    End Property

    Public Property FontBold As Boolean
        Get
            Return Font.Bold
        End Get
        Set(value As Boolean)
            Font = New Font(Font, If(value, Font.Style Or FontStyle.Bold, Font.Style And Not FontStyle.Bold))
        End Set
    End Property

    Public Property Alignment As AlignmentEnum
        Get
            Return _g.EffectiveAlign(Row, Col)
        End Get
        Set(value As AlignmentEnum)
            D.Alignment = value : _g.Redraw()
        End Set
    End Property

    Public Property Locked As Boolean
        Get
            Return D.Locked
        End Get
        Set(value As Boolean)
            D.Locked = value
        End Set
    End Property

    Public Property WrapText As Boolean
        Get
            Return D.WrapText
        End Get
        Set(value As Boolean)
            D.WrapText = value : _g.Redraw()
        End Set
    End Property

    Public Property Mask As MaskEnum
        Get
            Return D.Mask
        End Get
        Set(value As MaskEnum)
            D.Mask = value
        End Set
    End Property

    Public Property Orientation As TextOrientationEnum
        Get
            Return D.Orientation
        End Get
        Set(value As TextOrientationEnum)
            D.Orientation = value : _g.Redraw()
        End Set
    End Property

    Public Property Border(edge As EdgeEnum) As LineStyleEnum
        Get
            For i = 0 To 3
                If (edge And (1 << i)) <> 0 Then Return D.Border(i)
            Next
            Return LineStyleEnum.None
        End Get
        Set(value As LineStyleEnum)
            For i = 0 To 3
                If (edge And (1 << i)) <> 0 Then D.Border(i) = value
            Next
            _g.Redraw()
        End Set
    End Property

    Public ReadOnly Property Bounds As Rectangle
        Get
            Return _g.CellBounds(Row, Col)
        End Get
    End Property

    Public Sub SetImage(key As String)
        D.ImageKey = key : _g.Redraw()
    End Sub

    Public Sub SetFocus()
        _g.SetActive(Row, Col, Row, Col)
    End Sub
End Class

Public Class Range
    Private ReadOnly _g As Grid
    Public ReadOnly Property FirstRow As Integer
    Public ReadOnly Property FirstCol As Integer
    Public ReadOnly Property LastRow As Integer
    Public ReadOnly Property LastCol As Integer

    Friend Sub New(g As Grid, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
        _g = g
        r2 = Math.Min(r2, g.Rows - 1) : c2 = Math.Min(c2, g.Cols - 1)
        Dim a = g.ExpandToMerges(New Rectangle(Math.Min(c1, c2), Math.Min(r1, r2), Math.Abs(c2 - c1) + 1, Math.Abs(r2 - r1) + 1))
        FirstRow = a.Top : LastRow = a.Bottom - 1 : FirstCol = a.Left : LastCol = a.Right - 1
    End Sub

    Private Sub ForEachCell(act As Action(Of CellData))
        For r = FirstRow To Math.Min(LastRow, _g.Rows - 1)
            For c = FirstCol To Math.Min(LastCol, _g.Cols - 1)
                act(_g.Data(r, c))
            Next
        Next
        _g.Redraw()
    End Sub

    Public WriteOnly Property BackColor As Color
        Set(value As Color)
            ForEachCell(Sub(d) d.BackColor = value)
        End Set
    End Property

    Public WriteOnly Property ForeColor As Color
        Set(value As Color)
            ForEachCell(Sub(d) d.ForeColor = value)
        End Set
    End Property

    Public WriteOnly Property Font As Font
        Set(value As Font)
            ForEachCell(Sub(d) d.Font = value)
        End Set
    End Property

    Public WriteOnly Property Locked As Boolean
        Set(value As Boolean)
            ForEachCell(Sub(d) d.Locked = value)
        End Set
    End Property

    Public WriteOnly Property CellType As CellTypeEnum
        Set(value As CellTypeEnum)
            ForEachCell(Sub(d) d.CellType = value)
        End Set
    End Property

    Public WriteOnly Property Alignment As AlignmentEnum
        Set(value As AlignmentEnum)
            ForEachCell(Sub(d) d.Alignment = value)
        End Set
    End Property

    Public WriteOnly Property WrapText As Boolean
        Set(value As Boolean)
            ForEachCell(Sub(d) d.WrapText = value)
        End Set
    End Property

    Public WriteOnly Property Borders(edge As EdgeEnum) As LineStyleEnum
        Set(value As LineStyleEnum)
            For r = FirstRow To LastRow
                For c = FirstCol To LastCol
                    Dim cl = _g.Cell(r, c)
                    If c = FirstCol AndAlso (edge And EdgeEnum.Left) <> 0 Then cl.Border(EdgeEnum.Left) = value
                    If c = LastCol AndAlso (edge And EdgeEnum.Right) <> 0 Then cl.Border(EdgeEnum.Right) = value
                    If r = FirstRow AndAlso (edge And EdgeEnum.Top) <> 0 Then cl.Border(EdgeEnum.Top) = value
                    If r = LastRow AndAlso (edge And EdgeEnum.Bottom) <> 0 Then cl.Border(EdgeEnum.Bottom) = value
                Next
            Next
        End Set
    End Property

    Public WriteOnly Property MergeCells As Boolean
        Set(value As Boolean)
            If value Then Merge() Else _g.Unmerge(Area)
        End Set
    End Property

    Private ReadOnly Property Area As Rectangle
        Get
            Return New Rectangle(FirstCol, FirstRow, LastCol - FirstCol + 1, LastRow - FirstRow + 1)
        End Get
    End Property

    Public Sub Merge()
        _g.Unmerge(Area)
        If LastRow > FirstRow OrElse LastCol > FirstCol Then _g.Merges.Add(Area)
        _g.Redraw()
    End Sub

    Public Sub ClearAll()
        _g.Unmerge(Area)
        For r = FirstRow To LastRow
            For c = FirstCol To LastCol
                _g.Data(r, c) = New CellData()
            Next
        Next
        _g.Redraw()
    End Sub

    Public Sub DeleteByRow()
        _g.DeleteRows(FirstRow, LastRow - FirstRow + 1)
    End Sub

    Public Sub DeleteByCol()
        _g.DeleteCols(FirstCol, LastCol - FirstCol + 1)
    End Sub

    Public Sub SelectCells()
        _g.SetActive(FirstRow, FirstCol, LastRow, LastCol)
    End Sub
End Class

Public Class Column
    Private ReadOnly _g As Grid
    Private ReadOnly _c As Integer

    Friend Sub New(g As Grid, c As Integer)
        _g = g : _c = c
    End Sub

    Private ReadOnly Property D As ColData
        Get
            Return _g.ColInfo(_c)
        End Get
    End Property

    Public Property Width As Integer
        Get
            Return D.Width
        End Get
        Set(value As Integer)
            D.Width = Math.Max(0, value) : _g.Redraw()
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return D.Visible
        End Get
        Set(value As Boolean)
            D.Visible = value : _g.Redraw()
        End Set
    End Property

    Public Property Locked As Boolean
        Get
            Return D.Locked
        End Get
        Set(value As Boolean)
            D.Locked = value
        End Set
    End Property

    Public Property CellType As CellTypeEnum
        Get
            Return D.CellType
        End Get
        Set(value As CellTypeEnum)
            D.CellType = value : _g.Redraw()
        End Set
    End Property

    Public Property Alignment As AlignmentEnum
        Get
            Return D.Alignment
        End Get
        Set(value As AlignmentEnum)
            D.Alignment = value : _g.Redraw()
        End Set
    End Property

    Public Property Mask As MaskEnum
        Get
            Return D.Mask
        End Get
        Set(value As MaskEnum)
            D.Mask = value
        End Set
    End Property
End Class

Public Class Row
    Private ReadOnly _g As Grid
    Private ReadOnly _r As Integer

    Friend Sub New(g As Grid, r As Integer)
        _g = g : _r = r
    End Sub

    Private ReadOnly Property D As RowData
        Get
            Return _g.RowInfo(_r)
        End Get
    End Property

    Public Property Height As Integer
        Get
            Return If(D.Height < 0, _g.DefaultRowHeight, D.Height)
        End Get
        Set(value As Integer)
            D.Height = Math.Max(0, value) : _g.Redraw()
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return D.Visible
        End Get
        Set(value As Boolean)
            D.Visible = value : _g.Redraw()
        End Set
    End Property

    Public Property Locked As Boolean
        Get
            Return D.Locked
        End Get
        Set(value As Boolean)
            D.Locked = value
        End Set
    End Property

    Public Property Position As Integer
        Get
            Return _r
        End Get
        Set(value As Integer)
            _g.MoveRow(_r, value)
        End Set
    End Property

    Public Sub Delete()
        _g.DeleteRows(_r, 1)
    End Sub
End Class

' The drop-down list of a combo column (ComboBox(0) serves cells whose own CellType is ComboBox); it is also the in-place editor.
Public Class GridComboBox
    Inherits System.Windows.Forms.ComboBox
    Private ReadOnly _g As Grid
    Public Property Locked As Boolean
    Public Property AutoComplete As Boolean

    Friend Sub New(g As Grid)
        _g = g
        Visible = False
        IntegralHeight = False
        MaxDropDownItems = 15
    End Sub

    Public Shadows Sub DropDown()
        _g.BeginEdit(_g.ActiveCell.Row, _g.ActiveCell.Col, Nothing)
    End Sub
End Class

Public Class ImageCollection
    Private ReadOnly _g As Grid
    Private ReadOnly _items As New Dictionary(Of String, Image)

    Friend Sub New(g As Grid)
        _g = g
    End Sub

    Public Sub Add(img As Image, key As String)
        _items(key) = New Bitmap(img) : _g.Redraw()
    End Sub

    Default Public ReadOnly Property Item(key As String) As Image
        Get
            Dim img As Image = Nothing
            _items.TryGetValue(If(key, ""), img)
            Return img
        End Get
    End Property
End Class
