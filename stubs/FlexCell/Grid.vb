' Stand-in for the FlexCell grid control, written for NordaVik from its callers: the grid itself.
Public Class Grid
    Inherits UserControl

#Region "Event arguments"
    Public Class CellChangeEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Sub New(r As Integer, c As Integer)
            Row = r : Col = c
        End Sub
    End Class

    Public Class CellChangingEventArgs
        Inherits CellChangeEventArgs
        Public Sub New(r As Integer, c As Integer)
            MyBase.New(r, c)
        End Sub
    End Class

    Public Class ComboDropDownEventArgs
        Inherits CellChangeEventArgs
        Public Sub New(r As Integer, c As Integer)
            MyBase.New(r, c)
        End Sub
    End Class

    Public Class ComboClickEventArgs
        Inherits CellChangeEventArgs
        Public Sub New(r As Integer, c As Integer)
            MyBase.New(r, c)
        End Sub
    End Class

    Public Class SetCellTextEventArgs
        Inherits CellChangeEventArgs
        Public Sub New(r As Integer, c As Integer)
            MyBase.New(r, c)
        End Sub
    End Class

    Public Class OwnerDrawCellEventArgs
        Inherits CellChangeEventArgs
        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property Bounds As RectangleF
        Public Property Handled As Boolean
        Public Sub New(r As Integer, c As Integer, g As Graphics, b As Rectangle)
            MyBase.New(r, c)
            Graphics = g : Bounds = b
        End Sub
    End Class

    Public Class LeaveCellEventArgs
        Inherits CellChangeEventArgs
        Public Sub New(r As Integer, c As Integer)
            MyBase.New(r, c)
        End Sub
    End Class

    Public Class SelChangeEventArgs
        Inherits EventArgs
        Public ReadOnly Property FirstRow As Integer
        Public ReadOnly Property FirstCol As Integer
        Public Sub New(s As Rectangle)
            FirstRow = s.Top : FirstCol = s.Left
        End Sub
    End Class
#End Region

    Public Event CellChange(Sender As Object, e As CellChangeEventArgs)
    Public Event CellChanging(Sender As Object, e As CellChangingEventArgs)
    Public Event ComboDropDown(Sender As Object, e As ComboDropDownEventArgs)
    Public Event ComboClick(Sender As Object, e As ComboClickEventArgs)
    Public Event SetCellText(Sender As Object, e As SetCellTextEventArgs)
    Public Event OwnerDrawCell(Sender As Object, e As OwnerDrawCellEventArgs)
    Public Event LeaveCell(Sender As Object, e As LeaveCellEventArgs)
    Public Event SelChange(Sender As Object, e As SelChangeEventArgs)

    Private _rows As New List(Of RowData)
    Private _cols As New List(Of ColData)
    Friend Merges As New List(Of Rectangle)
    Private ReadOnly _combos As New Dictionary(Of Integer, GridComboBox)
    Private _actRow, _actCol As Integer
    Private _sel As New Rectangle(0, 0, 1, 1)
    Private _anchor As Point
    Private _vpos, _hpos As Integer
    Private _autoRedraw As Boolean = True
    Private _defaultFont As Font
    Private _defaultRowHeight As Short = 20
    Private ReadOnly _vsb As New VScrollBar With {.Visible = False, .TabStop = False}
    Private ReadOnly _hsb As New HScrollBar With {.Visible = False, .TabStop = False}
    Private ReadOnly _tb As New TextBox With {.Visible = False, .BorderStyle = System.Windows.Forms.BorderStyle.None}
    Private _editor As Control
    Private _editRow, _editCol As Integer
    Private _dragging As Boolean
    Private _resizeCol As Integer = -1
    Private _dirty As Boolean
    Private _cx(), _cw(), _ry(), _rh() As Integer

    Public Property GridColor As Color = Color.FromArgb(192, 192, 192)
    Public Property BackColorBkg As Color = SystemColors.AppWorkspace
    Public Property BackColorFixed As Color = SystemColors.Control
    Private ReadOnly _selColor As Color = Color.FromArgb(198, 222, 247)
    Public Property BackColorActiveCellSel As Color = Color.Empty
    Public Property BackColor1 As Color = Color.Empty
    Public Property BackColor2 As Color = Color.Empty
    Public Property ForeColorComment As Color = Color.Black
    Public Property HideGridLines As Boolean
    Public Property EnterKeyMoveTo As MoveToEnum = MoveToEnum.NextRow
    Public Property BorderColor As Color = SystemColors.ControlDark
    Public Shadows Property BorderStyle As BorderStyleEnum = BorderStyleEnum.FixedSingle
    Public Property CheckedImage As Image
    Public Property UncheckedImage As Image
    Public Property CommentWindowWidth As Short = 100
    Public Property ExtendLastCol As Boolean
    Public Property DisplayRowNumber As Boolean
    Public Property MouseWheelSpeed As Short = 3
    Public Property SelectionMode As SelectionModeEnum = SelectionModeEnum.CellRange
    Public Property ScrollBars As ScrollBarsEnum = ScrollBarsEnum.Both
    Public Property DrawMode As DrawModeEnum = DrawModeEnum.Normal
    Public Property Locked As Boolean
    Public Property AllowUserSort As Boolean
    Public Property AllowUserResizing As ResizeEnum = ResizeEnum.Both
    Public Property SelectionBorderColor As Color = Color.Black
    Public Property DisplayFocusRect As Boolean = True
    Public Property FrozenRows As Integer
    Public Property FrozenCols As Integer
    Public ReadOnly Property Images As ImageCollection
    Public ReadOnly Property MouseRow As Integer

    Public Sub New()
        Images = New ImageCollection(Me)
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        SetStyle(ControlStyles.ContainerControl, False)
        BackColor = SystemColors.Window
        Controls.Add(_vsb) : Controls.Add(_hsb) : Controls.Add(_tb)
        AddHandler _vsb.ValueChanged, Sub() SetScroll(_vsb.Value, _hpos)
        AddHandler _hsb.ValueChanged, Sub() SetScroll(_vpos, _hsb.Value)
        AddHandler _tb.KeyDown, AddressOf Editor_KeyDown
        AddHandler _tb.KeyPress, AddressOf Editor_KeyPress
        AddHandler _tb.Leave, Sub() EndEdit(True)
        Cols = 5 : Rows = 10
    End Sub

#Region "Data"
    Friend Property Data(r As Integer, c As Integer) As CellData
        Get
            Return _rows(r).Cells(c)
        End Get
        Set(value As CellData)
            _rows(r).Cells(c) = value
        End Set
    End Property

    Friend Function RowInfo(r As Integer) As RowData
        Return _rows(r)
    End Function

    Friend Function ColInfo(c As Integer) As ColData
        Return _cols(c)
    End Function

    Private Function NewRow() As RowData
        Dim rd As New RowData
        For i = 1 To _cols.Count
            rd.Cells.Add(New CellData)
        Next
        Return rd
    End Function

    Public Property Rows As Integer
        Get
            Return _rows.Count
        End Get
        Set(value As Integer)
            EndEdit(False)
            value = Math.Max(1, value)
            While _rows.Count < value
                _rows.Add(NewRow())
            End While
            If _rows.Count > value Then DeleteRows(value, _rows.Count - value) Else ClampActive() : Redraw()
        End Set
    End Property

    Public Property Cols As Integer
        Get
            Return _cols.Count
        End Get
        Set(value As Integer)
            EndEdit(False)
            value = Math.Max(1, value)
            If _cols.Count < value Then InsertCol(_cols.Count, value - _cols.Count)
            If _cols.Count > value Then DeleteCols(value, _cols.Count - value)
        End Set
    End Property

    Public Shadows Property DefaultFont As Font
        Get
            Return If(_defaultFont, Font)
        End Get
        Set(value As Font)
            _defaultFont = value : Redraw()
        End Set
    End Property

    Public Property DefaultRowHeight As Short
        Get
            Return _defaultRowHeight
        End Get
        Set(value As Short)
            _defaultRowHeight = value : Redraw()
        End Set
    End Property

    Public Property AutoRedraw As Boolean
        Get
            Return _autoRedraw
        End Get
        Set(value As Boolean)
            _autoRedraw = value
            Redraw()
        End Set
    End Property

    Public ReadOnly Property EditorVisible As Boolean
        Get
            Return _editor IsNot Nothing
        End Get
    End Property

    Public Function Cell(r As Integer, c As Integer) As Cell
        If r < 0 OrElse r >= Rows OrElse c < 0 OrElse c >= Cols Then Throw New ArgumentOutOfRangeException($"Cell({r}, {c})")
        Return New Cell(Me, r, c)
    End Function

    Public Function Range(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer) As Range
        Return New Range(Me, r1, c1, r2, c2)
    End Function

    Public Function Column(c As Integer) As Column
        If c < 0 OrElse c >= Cols Then Throw New ArgumentOutOfRangeException($"Column({c})")
        Return New Column(Me, c)
    End Function

    Public Function Row(r As Integer) As Row
        If r < 0 OrElse r >= Rows Then Throw New ArgumentOutOfRangeException($"Row({r})")
        Return New Row(Me, r)
    End Function

    Public Function ComboBox(c As Integer) As GridComboBox
        Dim cb As GridComboBox = Nothing
        If Not _combos.TryGetValue(c, cb) Then
            cb = New GridComboBox(Me)
            _combos(c) = cb
            Controls.Add(cb)
            AddHandler cb.SelectionChangeCommitted, Sub() If _editor Is cb Then RaiseEvent ComboClick(Me, New ComboClickEventArgs(_editRow, _editCol)) : EndEdit(True)
            AddHandler cb.DropDownClosed, Sub() If _editor Is cb AndAlso cb.DropDownStyle = ComboBoxStyle.DropDownList Then BeginInvoke(New Action(Sub() EndEdit(True)))
            AddHandler cb.KeyDown, AddressOf Editor_KeyDown
            AddHandler cb.Leave, Sub() If _editor Is cb Then EndEdit(True)
        End If
        Return cb
    End Function

    Public ReadOnly Property ActiveCell As Cell
        Get
            ClampActive()
            Return New Cell(Me, _actRow, _actCol)
        End Get
    End Property

    Public ReadOnly Property Selection As Range
        Get
            ClampActive()
            Return New Range(Me, _sel.Top, _sel.Left, _sel.Bottom - 1, _sel.Right - 1)
        End Get
    End Property

    Friend Function EffectiveType(r As Integer, c As Integer) As CellTypeEnum
        Dim t = Data(r, c).CellType
        If t <> CellTypeEnum.DefaultType Then Return t
        Return If(r > 0 AndAlso c > 0, _cols(c).CellType, CellTypeEnum.TextBox)
    End Function

    Friend Function EffectiveAlign(r As Integer, c As Integer) As AlignmentEnum
        Dim a = Data(r, c).Alignment
        If a = 0 AndAlso r > 0 Then a = _cols(c).Alignment
        If a = 0 Then a = If(r = 0 OrElse c = 0, AlignmentEnum.CenterCenter, AlignmentEnum.LeftCenter)
        Return a
    End Function

    Private Function IsLocked(r As Integer, c As Integer) As Boolean
        Return Locked OrElse r < 1 OrElse c < 1 OrElse Data(r, c).Locked OrElse _rows(r).Locked OrElse _cols(c).Locked
    End Function

    Friend Sub SetText(r As Integer, c As Integer, value As String, raise As Boolean)
        value = If(value, "")
        Dim d = Data(r, c)
        If d.Text = value Then Return
        d.Text = value
        Redraw()
        If raise Then RaiseEvent CellChange(Me, New CellChangeEventArgs(r, c))
    End Sub

    Friend Sub Redraw()
        If _autoRedraw Then _dirty = True : Invalidate()
    End Sub

    Public Sub AddItem(itemString As String, Optional redraw As Boolean = True)
        Rows += 1
        Dim parts = If(itemString, "").Split(ControlChars.Tab)
        For i = 0 To Math.Min(parts.Length, Cols - 1) - 1
            If parts(i) <> "" Then SetText(Rows - 1, i + 1, parts(i), True)
        Next
    End Sub

    Public Sub RemoveItem(r As Integer)
        DeleteRows(r, 1)
    End Sub

    Public Sub InsertRow(r As Integer, count As Integer)
        EndEdit(False)
        For i = 1 To count
            _rows.Insert(r, NewRow())
        Next
        ShiftMerges(True, r, count)
        If _actRow > r AndAlso _actRow > 0 Then _actRow += count : _sel.Offset(0, count)
        Redraw()
    End Sub

    Public Sub InsertCol(c As Integer, count As Integer)
        EndEdit(False)
        For i = 1 To count
            _cols.Insert(c, New ColData)
            For Each rd In _rows
                rd.Cells.Insert(c, New CellData)
            Next
        Next
        ShiftMerges(False, c, count)
        If _actCol >= c AndAlso _actCol > 0 Then _actCol += count : _sel.Offset(count, 0)
        Redraw()
    End Sub

    Friend Sub DeleteRows(r As Integer, count As Integer)
        EndEdit(False)
        count = Math.Min(count, _rows.Count - r)
        If count <= 0 Then Return
        _rows.RemoveRange(r, count)
        If _rows.Count = 0 Then _rows.Add(NewRow())
        If _actRow >= r + count Then _actRow -= count : _sel.Offset(0, -count) Else If _actRow >= r Then _actRow = r
        ShiftMerges(True, r, -count)
        ClampActive()
        Redraw()
    End Sub

    Friend Sub DeleteCols(c As Integer, count As Integer)
        EndEdit(False)
        count = Math.Min(count, _cols.Count - c)
        If count <= 0 Then Return
        _cols.RemoveRange(c, count)
        For Each rd In _rows
            rd.Cells.RemoveRange(c, count)
        Next
        If _cols.Count = 0 Then InsertCol(0, 1)
        ShiftMerges(False, c, -count)
        ClampActive()
        Redraw()
    End Sub

    Friend Sub MoveRow(fromRow As Integer, toRow As Integer)
        EndEdit(False)
        toRow = Math.Max(1, Math.Min(toRow, Rows - 1))
        If toRow = fromRow Then Return
        Dim rd = _rows(fromRow)
        _rows.RemoveAt(fromRow)
        _rows.Insert(toRow, rd)
        Redraw()
    End Sub

    ' Moves merged areas when rows (or columns) at index are inserted (n > 0) or deleted (n < 0).
    Private Sub ShiftMerges(byRow As Boolean, index As Integer, n As Integer)
        Dim f = Function(x As Integer) If(x <= index, x, If(n > 0, x + n, Math.Max(index, x + n)))
        For i = Merges.Count - 1 To 0 Step -1
            Dim m = Merges(i)
            Dim a = If(byRow, m.Top, m.Left), b = If(byRow, m.Bottom, m.Right)
            Dim na = If(n > 0 AndAlso a = index, a + n, f(a)), nb = f(b)
            If byRow Then m = Rectangle.FromLTRB(m.Left, na, m.Right, nb) Else m = Rectangle.FromLTRB(na, m.Top, nb, m.Bottom)
            Dim lim = If(byRow, Rows, Cols)
            If m.Width * m.Height <= 1 OrElse If(byRow, m.Bottom, m.Right) > lim Then Merges.RemoveAt(i) Else Merges(i) = m
        Next
    End Sub

    Friend Function ExpandToMerges(a As Rectangle) As Rectangle
        Dim grown = True
        While grown
            grown = False
            For Each m In Merges
                If m.IntersectsWith(a) AndAlso Not a.Contains(m) Then a = Rectangle.Union(a, m) : grown = True
            Next
        End While
        Return a
    End Function

    Friend Sub Unmerge(a As Rectangle)
        Merges.RemoveAll(Function(m) m.IntersectsWith(a))
        Redraw()
    End Sub

    Private Function MergeAt(r As Integer, c As Integer) As Rectangle
        For Each m In Merges
            If m.Contains(c, r) Then Return m
        Next
        Return New Rectangle(c, r, 1, 1)
    End Function

    Public Sub NewFile()
        EndEdit(False)
        _rows.Clear() : _cols.Clear() : Merges.Clear()
        For Each cb In _combos.Values
            cb.Items.Clear()
        Next
        _actRow = 0 : _actCol = 0 : _vpos = 0 : _hpos = 0
        Cols = 5 : Rows = 10
        ClampActive()
        Redraw()
    End Sub

    Private _dataSource As Object

    Public Property DataSource As Object
        Get
            Return _dataSource
        End Get
        Set(value As Object)
            _dataSource = value
            Dim dt = TryCast(value, DataTable)
            If dt Is Nothing Then Return
            AutoRedraw = False
            NewFile()
            Cols = dt.Columns.Count + 1 : Rows = dt.Rows.Count + 1
            For c = 0 To dt.Columns.Count - 1
                SetText(0, c + 1, dt.Columns(c).ColumnName, False)
                For r = 0 To dt.Rows.Count - 1
                    SetText(r + 1, c + 1, Convert.ToString(dt.Rows(r)(c)), False)
                Next
            Next
            AutoRedraw = True
        End Set
    End Property
#End Region

#Region "Selection"
    Private Sub ClampActive()
        Dim r = Math.Max(Math.Min(_actRow, Rows - 1), If(Rows > 1, 1, 0))
        Dim c = Math.Max(Math.Min(_actCol, Cols - 1), If(Cols > 1, 1, 0))
        If r <> _actRow OrElse c <> _actCol OrElse _sel.Bottom > Rows OrElse _sel.Right > Cols Then
            _actRow = r : _actCol = c : _anchor = New Point(c, r)
            _sel = SelArea(r, c, r, c)
        End If
    End Sub

    Private Function SelArea(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer) As Rectangle
        If SelectionMode = SelectionModeEnum.Cell Then r2 = r1 : c2 = c1
        Dim a = Rectangle.FromLTRB(Math.Min(c1, c2), Math.Min(r1, r2), Math.Max(c1, c2) + 1, Math.Max(r1, r2) + 1)
        If SelectionMode = SelectionModeEnum.ByRow OrElse SelectionMode = SelectionModeEnum.ExByRow Then a = Rectangle.FromLTRB(Math.Min(1, Cols - 1), a.Top, Cols, a.Bottom)
        Return ExpandToMerges(a)
    End Function

    ' Makes (r1, c1) the active cell and selects r1..r2, c1..c2; raises LeaveCell and SelChange.
    Friend Sub SetActive(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, Optional moveActive As Boolean = True)
        EndEdit(True)
        If Rows < 1 OrElse Cols < 1 Then Return
        Dim clampR = Function(x As Integer) Math.Max(If(Rows > 1, 1, 0), Math.Min(x, Rows - 1))
        Dim clampC = Function(x As Integer) Math.Max(If(Cols > 1, 1, 0), Math.Min(x, Cols - 1))
        r1 = clampR(r1) : r2 = clampR(r2) : c1 = clampC(c1) : c2 = clampC(c2)
        If moveActive AndAlso (r1 <> _actRow OrElse c1 <> _actCol) Then
            RaiseEvent LeaveCell(Me, New LeaveCellEventArgs(_actRow, _actCol))
            _actRow = r1 : _actCol = c1 : _anchor = New Point(c1, r1)
        End If
        Dim s = SelArea(r1, c1, r2, c2)
        If s <> _sel Then
            _sel = s
            RaiseEvent SelChange(Me, New SelChangeEventArgs(s))
        End If
        EnsureVisible(If(moveActive, r1, r2), If(moveActive, c1, c2))
        Redraw()
    End Sub
#End Region

#Region "Layout and painting"
    Private ReadOnly Property AreaSize As Size
        Get
            Return New Size(ClientSize.Width - If(_vsb.Visible, _vsb.Width, 0), ClientSize.Height - If(_hsb.Visible, _hsb.Height, 0))
        End Get
    End Property

    Private Function RowHeight(r As Integer) As Integer
        Dim rd = _rows(r)
        Return If(Not rd.Visible, 0, If(rd.Height < 0, _defaultRowHeight, rd.Height))
    End Function

    Private Function ColWidth(c As Integer) As Integer
        Return If(_cols(c).Visible, _cols(c).Width, 0)
    End Function

    ' Places rows or columns: pos(i) = -1 when not shown. The first `fixedCount` are always shown, then from scroll position on.
    Private Sub Place(count As Integer, fixedCount As Integer, scrollPos As Integer, size As Func(Of Integer, Integer), limit As Integer, ByRef pos() As Integer, ByRef len() As Integer, extend As Boolean)
        ReDim pos(count - 1) : ReDim len(count - 1)
        Dim p = 0, k = 0, last = -1, lastAny = -1
        For i = 0 To count - 1
            pos(i) = -1
            Dim s = size(i)
            If s <= 0 Then Continue For
            lastAny = i
            If i >= fixedCount Then
                k += 1
                If k <= scrollPos Then Continue For
            End If
            If p >= limit Then Continue For
            pos(i) = p : len(i) = s : p += s : last = i
        Next
        If extend AndAlso last >= 0 AndAlso last = lastAny AndAlso p < limit Then len(last) += limit - p
    End Sub

    Private Sub CalcLayout()
        Dim a = AreaSize
        Place(Cols, 1 + FrozenCols, _hpos, AddressOf ColWidth, a.Width, _cx, _cw, ExtendLastCol)
        Place(Rows, 1 + FrozenRows, _vpos, AddressOf RowHeight, a.Height, _ry, _rh, False)
    End Sub

    Private Function AreaBounds(area As Rectangle) As Rectangle
        Dim res = Rectangle.Empty
        For r = area.Top To Math.Min(area.Bottom, Rows) - 1
            If _ry(r) < 0 Then Continue For
            For c = area.Left To Math.Min(area.Right, Cols) - 1
                If _cx(c) < 0 Then Continue For
                Dim b = New Rectangle(_cx(c), _ry(r), _cw(c), _rh(r))
                res = If(res.IsEmpty, b, Rectangle.Union(res, b))
            Next
        Next
        Return res
    End Function

    Friend Function CellBounds(r As Integer, c As Integer) As Rectangle
        CalcLayout()
        Return AreaBounds(MergeAt(r, c))
    End Function

    Private Sub UpdateScrollBars()
        If Rows = 0 OrElse Cols = 0 Then Return
        Dim totalH = 0, totalW = 0, lastR = 0, lastC = 0
        For r = 0 To Rows - 1
            totalH += RowHeight(r) : If RowHeight(r) > 0 Then lastR = r
        Next
        For c = 0 To Cols - 1
            totalW += ColWidth(c) : If ColWidth(c) > 0 Then lastC = c
        Next
        Dim needV = (ScrollBars And ScrollBarsEnum.Vertical) <> 0 AndAlso totalH > ClientSize.Height
        Dim needH = (ScrollBars And ScrollBarsEnum.Horizontal) <> 0 AndAlso totalW > ClientSize.Width - If(needV, _vsb.Width, 0)
        If needH AndAlso Not needV Then needV = (ScrollBars And ScrollBarsEnum.Vertical) <> 0 AndAlso totalH > ClientSize.Height - _hsb.Height
        _vsb.SetBounds(ClientSize.Width - _vsb.Width, 0, _vsb.Width, ClientSize.Height - If(needH, _hsb.Height, 0))
        _hsb.SetBounds(0, ClientSize.Height - _hsb.Height, ClientSize.Width - If(needV, _vsb.Width, 0), _hsb.Height)
        _vsb.Visible = needV : _hsb.Visible = needH
        Dim maxV = If(needV, ScrollPosFor(lastR, 1 + FrozenRows, 0, AddressOf RowHeight, AreaSize.Height), 0)
        Dim maxH = If(needH, ScrollPosFor(lastC, 1 + FrozenCols, 0, AddressOf ColWidth, AreaSize.Width), 0)
        _vpos = Math.Min(_vpos, maxV) : _hpos = Math.Min(_hpos, maxH)
        _vsb.LargeChange = Math.Max(1, AreaSize.Height \ Math.Max(1, CInt(_defaultRowHeight)) - 1 - FrozenRows)
        _vsb.Maximum = maxV + _vsb.LargeChange - 1
        _hsb.LargeChange = 1 : _hsb.Maximum = maxH
        If _vsb.Value <> _vpos Then _vsb.Value = _vpos
        If _hsb.Value <> _hpos Then _hsb.Value = _hpos
    End Sub

    Private Sub SetScroll(v As Integer, h As Integer)
        If v = _vpos AndAlso h = _hpos Then Return
        EndEdit(True)
        _vpos = Math.Max(0, v) : _hpos = Math.Max(0, h)
        Redraw()
    End Sub

    Private Sub EnsureVisible(r As Integer, c As Integer)
        If Not _autoRedraw Then Return
        _vpos = ScrollPosFor(r, 1 + FrozenRows, _vpos, AddressOf RowHeight, AreaSize.Height)
        _hpos = ScrollPosFor(c, 1 + FrozenCols, _hpos, AddressOf ColWidth, AreaSize.Width)
    End Sub

    ' The scroll position (count of hidden scrollable items) that shows item i, changing pos as little as possible.
    Private Function ScrollPosFor(i As Integer, fixedCount As Integer, pos As Integer, size As Func(Of Integer, Integer), limit As Integer) As Integer
        If i < fixedCount OrElse size(i) <= 0 Then Return pos
        Dim k = 0, room = limit
        For j = 0 To fixedCount - 1
            room -= size(j)
        Next
        For j = fixedCount To i - 1
            If size(j) > 0 Then k += 1
        Next
        If k <= pos Then Return k
        Dim used = size(i), first = k
        For j = i - 1 To fixedCount Step -1
            If size(j) <= 0 Then Continue For
            If used + size(j) > room Then Exit For
            used += size(j) : first -= 1
        Next
        Return Math.Max(pos, first)
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        If Rows = 0 OrElse Cols = 0 Then Return
        If _dirty Then _dirty = False : UpdateScrollBars()
        CalcLayout()
        Dim g = e.Graphics
        g.Clear(BackColorBkg)
        Dim done As New HashSet(Of Rectangle)
        For r = 0 To Rows - 1
            If _ry(r) < 0 Then Continue For
            For c = 0 To Cols - 1
                If _cx(c) < 0 Then Continue For
                Dim m = MergeAt(r, c)
                If Not done.Add(m) Then Continue For
                Dim b = If(m.Width * m.Height > 1, AreaBounds(m), New Rectangle(_cx(c), _ry(r), _cw(c), _rh(r)))
                If b.Width > 0 AndAlso b.Height > 0 AndAlso b.IntersectsWith(e.ClipRectangle) Then DrawCell(g, m.Top, m.Left, b)
            Next
        Next
        If DisplayFocusRect AndAlso _actRow > 0 AndAlso _actCol > 0 AndAlso _actRow < Rows AndAlso _actCol < Cols Then
            Dim b = AreaBounds(MergeAt(_actRow, _actCol))
            If Not b.IsEmpty Then
                Using p As New Pen(SelectionBorderColor, 2)
                    g.DrawRectangle(p, b.X + 1, b.Y + 1, b.Width - 2, b.Height - 2)
                End Using
            End If
        End If
        If BorderStyle = BorderStyleEnum.FixedSingle Then
            Using p As New Pen(BorderColor)
                g.DrawRectangle(p, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
            End Using
        End If
    End Sub

    Private Sub DrawCell(g As Graphics, r As Integer, c As Integer, b As Rectangle)
        Dim d = Data(r, c)
        Dim fixedCell = r < 1 OrElse c < 1
        Dim rowBack = If(r Mod 2 = 1, BackColor1, BackColor2)
        Dim back = If(fixedCell, If(d.BackColor.IsEmpty, BackColorFixed, d.BackColor), If(d.BackColor.IsEmpty, If(rowBack.IsEmpty, BackColor, rowBack), d.BackColor))
        If Not fixedCell AndAlso _sel.Contains(c, r) Then
            If r = _actRow AndAlso c = _actCol Then
                If Not BackColorActiveCellSel.IsEmpty AndAlso _sel.Width * _sel.Height > 1 Then back = BackColorActiveCellSel
            Else
                back = _selColor
            End If
        End If
        Using br As New SolidBrush(back)
            g.FillRectangle(br, b)
        End Using
        Dim handled = False
        If DrawMode = DrawModeEnum.OwnerDraw OrElse DrawMode = DrawModeEnum.OwnerDrawOnPaint Then
            Dim oe As New OwnerDrawCellEventArgs(r, c, g, b)
            Dim state = g.Save()
            g.SetClip(b)
            RaiseEvent OwnerDrawCell(Me, oe)
            g.Restore(state)
            handled = oe.Handled
        End If
        If Not handled Then
            Dim textRect = Rectangle.Inflate(b, -2, 0)
            Dim img = Images(d.ImageKey)
            If img IsNot Nothing Then
                Dim h = Math.Min(b.Height - 2, img.Height)
                g.DrawImage(img, b.X + 2, b.Y + (b.Height - h) \ 2, h * img.Width \ Math.Max(1, img.Height), h)
                textRect = Rectangle.FromLTRB(b.X + h + 4, b.Y, b.Right - 2, b.Bottom)
            End If
            Dim type = EffectiveType(r, c)
            If type = CellTypeEnum.CheckBox Then
                Dim chk = New Cell(Me, r, c).BooleanValue
                Dim pic = If(chk, CheckedImage, UncheckedImage)
                Dim sz = Math.Min(13, b.Height - 2)
                Dim cr As New Rectangle(b.X + (b.Width - sz) \ 2, b.Y + (b.Height - sz) \ 2, sz, sz)
                If pic IsNot Nothing Then g.DrawImage(pic, cr) Else ControlPaint.DrawCheckBox(g, cr, If(chk, ButtonState.Checked Or ButtonState.Flat, ButtonState.Flat))
            Else
                Dim text = If(c = 0 AndAlso r > 0 AndAlso DisplayRowNumber AndAlso d.Text = "", r.ToString(), d.Text)
                If type = CellTypeEnum.ComboBox AndAlso r = _actRow AndAlso c = _actCol AndAlso Not IsLocked(r, c) Then
                    Dim btn As New Rectangle(b.Right - 17, b.Y + 1, 16, b.Height - 2)
                    ControlPaint.DrawComboButton(g, btn, ButtonState.Flat)
                    textRect.Width -= 17
                End If
                DrawText(g, text, d, r, c, textRect)
            End If
        End If
        If Not HideGridLines Then
            Using p As New Pen(If(fixedCell, SystemColors.ControlDark, GridColor))
                g.DrawLine(p, b.Right - 1, b.Top, b.Right - 1, b.Bottom - 1)
                g.DrawLine(p, b.Left, b.Bottom - 1, b.Right - 1, b.Bottom - 1)
            End Using
        End If
        If d.Border(0) <> 0 Then g.DrawLine(Pens.Black, b.Left, b.Top, b.Left, b.Bottom - 1)
        If d.Border(1) <> 0 Then g.DrawLine(Pens.Black, b.Left, b.Top, b.Right - 1, b.Top)
        If d.Border(2) <> 0 Then g.DrawLine(Pens.Black, b.Right - 1, b.Top, b.Right - 1, b.Bottom - 1)
        If d.Border(3) <> 0 Then g.DrawLine(Pens.Black, b.Left, b.Bottom - 1, b.Right - 1, b.Bottom - 1)
    End Sub

    Private Sub DrawText(g As Graphics, text As String, d As CellData, r As Integer, c As Integer, rect As Rectangle)
        If String.IsNullOrEmpty(text) OrElse rect.Width <= 0 Then Return
        Dim a = CInt(EffectiveAlign(r, c))
        Using sf As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter}
            sf.Alignment = If(a \ 4 = 2, StringAlignment.Center, If(a \ 4 = 3, StringAlignment.Far, StringAlignment.Near))
            sf.LineAlignment = If(a Mod 4 = 1, StringAlignment.Near, If(a Mod 4 = 3, StringAlignment.Far, StringAlignment.Center))
            If Not d.WrapText Then sf.FormatFlags = StringFormatFlags.NoWrap
            Dim fore = If(d.ForeColor.IsEmpty OrElse d.ForeColor.A = 0, If(r < 1 OrElse c < 1, SystemColors.ControlText, ForeColor), d.ForeColor)
            Using br As New SolidBrush(fore)
                If d.Orientation = TextOrientationEnum.TextUpView Then
                    Dim st = g.Save()
                    g.TranslateTransform(rect.Left, rect.Bottom)
                    g.RotateTransform(-90)
                    g.DrawString(text, If(d.Font, DefaultFont), br, New RectangleF(0, 0, rect.Height, rect.Width), sf)
                    g.Restore(st)
                Else
                    g.DrawString(text, If(d.Font, DefaultFont), br, rect, sf)
                End If
            End Using
        End Using
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        EndEdit(True)
        Redraw()
    End Sub
#End Region

#Region "Mouse and keyboard"
    Public Function HitTest(x As Integer, y As Integer) As Cell
        Dim rc = HitRC(x, y)
        Return If(rc.X < 0, Nothing, New Cell(Me, rc.Y, rc.X))
    End Function

    ' Returns (col, row) of the cell under the point, (-1, -1) outside; merged cells give their top-left cell.
    Private Function HitRC(x As Integer, y As Integer) As Point
        CalcLayout()
        If x >= AreaSize.Width OrElse y >= AreaSize.Height Then Return New Point(-1, -1)
        Dim hr = -1, hc = -1
        For r = 0 To Rows - 1
            If _ry(r) >= 0 AndAlso y >= _ry(r) AndAlso y < _ry(r) + _rh(r) Then hr = r : Exit For
        Next
        For c = 0 To Cols - 1
            If _cx(c) >= 0 AndAlso x >= _cx(c) AndAlso x < _cx(c) + _cw(c) Then hc = c : Exit For
        Next
        If hr < 0 OrElse hc < 0 Then Return New Point(-1, -1)
        Dim m = MergeAt(hr, hc)
        Return New Point(m.Left, m.Top)
    End Function

    Private Function ColBorderAt(x As Integer, y As Integer) As Integer
        If AllowUserResizing = ResizeEnum.None OrElse _ry Is Nothing OrElse Rows = 0 OrElse y >= _ry(0) + _rh(0) Then Return -1
        For c = 0 To Cols - 1
            If _cx(c) >= 0 AndAlso Math.Abs(_cx(c) + _cw(c) - x) <= 3 Then Return c
        Next
        Return -1
    End Function

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        EndEdit(True)
        If Not Focused Then Focus()
        Dim rc = HitRC(e.X, e.Y)
        _resizeCol = If(e.Button = MouseButtons.Left, ColBorderAt(e.X, e.Y), -1)
        If _resizeCol < 0 AndAlso rc.X >= 0 Then
            Dim r = rc.Y, c = rc.X
            If e.Button = MouseButtons.Left Then
                If r = 0 AndAlso c > 0 AndAlso AllowUserSort Then
                    SortByColumn(c)
                ElseIf c = 0 AndAlso r > 0 Then
                    SetActive(r, 1, r, Cols - 1)
                ElseIf r = 0 AndAlso c > 0 Then
                    SetActive(1, c, Rows - 1, c)
                ElseIf (ModifierKeys And Keys.Shift) <> 0 Then
                    SetActive(_actRow, _actCol, r, c, False)
                Else
                    Dim wasActive = (r = _actRow AndAlso c = _actCol)
                    SetActive(r, c, r, c)
                    _dragging = True
                    If r = _actRow AndAlso c = _actCol AndAlso Not IsLocked(r, c) Then
                        Select Case EffectiveType(r, c)
                            Case CellTypeEnum.CheckBox
                                UserSetText(r, c, If(New Cell(Me, r, c).BooleanValue, "0", "1"))
                            Case CellTypeEnum.ComboBox
                                BeginEdit(r, c, Nothing)
                            Case CellTypeEnum.TextBox
                                If wasActive Then BeginEdit(r, c, Nothing)
                        End Select
                    End If
                End If
            ElseIf r > 0 AndAlso c > 0 AndAlso Not _sel.Contains(c, r) Then
                SetActive(r, c, r, c)
            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        Dim rc = HitRC(e.X, e.Y)
        _MouseRow = rc.Y
        If _resizeCol >= 0 AndAlso e.Button = MouseButtons.Left Then
            _cols(_resizeCol).Width = Math.Max(0, e.X - _cx(_resizeCol))
            Redraw()
        ElseIf _dragging AndAlso e.Button = MouseButtons.Left AndAlso rc.Y > 0 AndAlso rc.X > 0 Then
            SetActive(_anchor.Y, _anchor.X, rc.Y, rc.X, False)
        End If
        Cursor = If(_resizeCol >= 0 OrElse ColBorderAt(e.X, e.Y) >= 0, Cursors.VSplit, Cursors.Default)
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        _dragging = False : _resizeCol = -1
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        If _vsb.Visible Then SetScroll(Math.Max(0, _vpos - Math.Sign(e.Delta) * MouseWheelSpeed), _hpos)
    End Sub

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        If _editor Is Nothing AndAlso _actRow > 0 AndAlso _actCol > 0 AndAlso EffectiveType(_actRow, _actCol) = CellTypeEnum.TextBox AndAlso HitRC(PointToClient(MousePosition).X, PointToClient(MousePosition).Y) = New Point(_actCol, _actRow) Then BeginEdit(_actRow, _actCol, Nothing)
    End Sub

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter, Keys.Tab
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.Handled OrElse e.Control OrElse e.Alt Then Return
        Dim step1 = Function(i As Integer, d As Integer, count As Integer, size As Func(Of Integer, Integer))
                        Dim j = i + d
                        While j >= 1 AndAlso j < count AndAlso size(j) <= 0
                            j += d
                        End While
                        Return If(j >= 1 AndAlso j < count, j, i)
                    End Function
        Dim r = _actRow, c = _actCol
        Select Case e.KeyCode
            Case Keys.Up : r = step1(r, -1, Rows, AddressOf RowHeight)
            Case Keys.Down : r = step1(r, 1, Rows, AddressOf RowHeight)
            Case Keys.Left : c = step1(c, -1, Cols, AddressOf ColWidth)
            Case Keys.Right, Keys.Tab : c = step1(c, 1, Cols, AddressOf ColWidth)
            Case Keys.Enter
                If EnterKeyMoveTo = MoveToEnum.NextCell Then c = step1(c, 1, Cols, AddressOf ColWidth) Else r = step1(r, 1, Rows, AddressOf RowHeight)
            Case Keys.F2
                BeginEdit(r, c, Nothing) : Return
            Case Keys.Space
                If EffectiveType(r, c) = CellTypeEnum.CheckBox AndAlso Not IsLocked(r, c) Then UserSetText(r, c, If(New Cell(Me, r, c).BooleanValue, "0", "1"))
                Return
            Case Else
                Return
        End Select
        e.Handled = True
        If e.Shift AndAlso e.KeyCode <> Keys.Tab Then SetActive(_actRow, _actCol, r, c, False) Else SetActive(r, c, r, c)
    End Sub

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse e.KeyChar = " "c AndAlso EffectiveType(_actRow, _actCol) = CellTypeEnum.CheckBox Then Return
        BeginEdit(_actRow, _actCol, e.KeyChar.ToString())
        e.Handled = True
    End Sub

    Private Sub SortByColumn(c As Integer)
        If Rows < 3 Then Return
        Dim asc = Not (String.Compare(_rows(1).Cells(c).Text, _rows(Rows - 1).Cells(c).Text) <= 0)
        Dim body = _rows.GetRange(1, Rows - 1)
        Dim key = Function(rd As RowData) rd.Cells(c).Text
        Dim sorted = If(asc, body.OrderBy(key, StringComparer.CurrentCulture), body.OrderByDescending(key, StringComparer.CurrentCulture)).ToList()
        _rows.RemoveRange(1, Rows - 1)
        _rows.AddRange(sorted)
        Redraw()
    End Sub
#End Region

#Region "Editing"
    Friend Sub BeginEdit(r As Integer, c As Integer, initialText As String)
        EndEdit(True)
        If r < 1 OrElse c < 1 OrElse r >= Rows OrElse c >= Cols OrElse IsLocked(r, c) Then Return
        Dim type = EffectiveType(r, c)
        If type = CellTypeEnum.CheckBox OrElse type = CellTypeEnum.Image Then Return
        EnsureVisible(r, c)
        Dim b = AreaBounds(MergeAt(r, c))
        If b.IsEmpty Then Return
        _editRow = r : _editCol = c
        Dim d = Data(r, c)
        If type = CellTypeEnum.ComboBox Then
            Dim cb = ComboBox(If(d.CellType = CellTypeEnum.ComboBox, 0, c))
            RaiseEvent ComboDropDown(Me, New ComboDropDownEventArgs(r, c))
            cb.DropDownStyle = If(cb.Locked, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            cb.Font = If(d.Font, DefaultFont)
            cb.SetBounds(b.X, b.Y, b.Width, b.Height)
            Dim i = cb.FindStringExact(d.Text)
            cb.SelectedIndex = i
            If i < 0 AndAlso cb.DropDownStyle = ComboBoxStyle.DropDown Then cb.Text = If(initialText, d.Text)
            _editor = cb
            cb.Visible = True : cb.BringToFront() : cb.Focus()
            If initialText Is Nothing Then cb.DroppedDown = True
        Else
            _tb.Font = If(d.Font, DefaultFont)
            _tb.Multiline = d.WrapText
            _tb.Text = If(initialText, d.Text)
            _tb.SetBounds(b.X + 2, b.Y + Math.Max(0, (b.Height - _tb.PreferredHeight) \ 2), b.Width - 4, Math.Min(b.Height, _tb.PreferredHeight))
            _editor = _tb
            _tb.Visible = True : _tb.BringToFront() : _tb.Focus()
            If initialText Is Nothing Then _tb.SelectAll() Else _tb.SelectionStart = _tb.TextLength
        End If
    End Sub

    Private Sub EndEdit(commit As Boolean)
        If _editor Is Nothing Then Return
        Dim ed = _editor
        _editor = Nothing
        Dim list = TryCast(ed, GridComboBox)
        If list IsNot Nothing AndAlso list.DropDownStyle = ComboBoxStyle.DropDownList AndAlso list.SelectedIndex < 0 Then commit = False
        Dim text = ed.Text
        Dim hadFocus = ed.ContainsFocus
        ed.Visible = False
        If hadFocus Then Focus()
        If commit AndAlso _editRow < Rows AndAlso _editCol < Cols Then UserSetText(_editRow, _editCol, text)
        Invalidate()
    End Sub

    ' A change made by the user: the text is stored, then SetCellText, CellChanging and CellChange are raised.
    Private Sub UserSetText(r As Integer, c As Integer, text As String)
        If Data(r, c).Text = text Then Return
        SetText(r, c, text, False)
        RaiseEvent SetCellText(Me, New SetCellTextEventArgs(r, c))
        RaiseEvent CellChanging(Me, New CellChangingEventArgs(r, c))
        RaiseEvent CellChange(Me, New CellChangeEventArgs(r, c))
    End Sub

    Private Sub Editor_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            EndEdit(False) : e.Handled = True
        ElseIf e.KeyCode = Keys.Enter AndAlso Not (sender Is _tb AndAlso _tb.Multiline AndAlso e.Shift) Then
            EndEdit(True) : e.Handled = True : e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub Editor_KeyPress(sender As Object, e As KeyPressEventArgs)
        Dim m = Data(_editRow, _editCol).Mask
        If m = MaskEnum.None Then m = _cols(_editCol).Mask
        If m = MaskEnum.Integer AndAlso Not (Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "-"c) Then e.Handled = True
    End Sub
#End Region

#Region "Files"
    Public Function SaveFile(fileName As String) As Boolean
        Dim x As New XElement("FlexCellGrid", New XAttribute("rows", Rows), New XAttribute("cols", Cols), New XAttribute("rowHeight", DefaultRowHeight))
        For c = 0 To Cols - 1
            Dim cd = _cols(c)
            x.Add(New XElement("col", New XAttribute("i", c), New XAttribute("w", cd.Width), New XAttribute("v", cd.Visible), New XAttribute("l", cd.Locked), New XAttribute("t", CInt(cd.CellType)), New XAttribute("a", cd.Alignment), New XAttribute("m", CInt(cd.Mask))))
        Next
        For r = 0 To Rows - 1
            Dim rd = _rows(r)
            Dim re As New XElement("row", New XAttribute("i", r), New XAttribute("h", rd.Height), New XAttribute("v", rd.Visible), New XAttribute("l", rd.Locked))
            For c = 0 To Cols - 1
                Dim d = rd.Cells(c)
                If d.Text = "" AndAlso d.Tag Is Nothing AndAlso d.CellType = CellTypeEnum.DefaultType AndAlso d.BackColor.IsEmpty AndAlso d.ForeColor.IsEmpty AndAlso d.Font Is Nothing AndAlso d.Alignment = 0 AndAlso Not d.Locked AndAlso Not d.WrapText Then Continue For
                Dim ce As New XElement("cell", New XAttribute("c", c), New XAttribute("text", d.Text), New XAttribute("t", CInt(d.CellType)), New XAttribute("a", d.Alignment), New XAttribute("l", d.Locked), New XAttribute("wrap", d.WrapText))
                If d.Tag IsNot Nothing Then ce.Add(New XAttribute("tag", d.Tag))
                If Not d.BackColor.IsEmpty Then ce.Add(New XAttribute("back", d.BackColor.ToArgb()))
                If Not d.ForeColor.IsEmpty Then ce.Add(New XAttribute("fore", d.ForeColor.ToArgb()))
                If d.Font IsNot Nothing Then ce.Add(New XAttribute("font", New FontConverter().ConvertToInvariantString(d.Font)))
                re.Add(ce)
            Next
            x.Add(re)
        Next
        For Each m In Merges
            x.Add(New XElement("merge", New XAttribute("r1", m.Top), New XAttribute("c1", m.Left), New XAttribute("r2", m.Bottom - 1), New XAttribute("c2", m.Right - 1)))
        Next
        Try
            x.Save(fileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function OpenFile(fileName As String) As Boolean
        Dim x As XElement
        Try
            x = XElement.Load(fileName)
        Catch ex As Exception
            Return False
        End Try
        Dim autoRedraw = _autoRedraw
        _autoRedraw = False
        NewFile()
        Rows = CInt(x.@rows) : Cols = CInt(x.@cols) : DefaultRowHeight = CShort(x.@rowHeight)
        For Each ce In x.<col>
            _cols(CInt(ce.@i)) = New ColData With {.Width = CInt(ce.@w), .Visible = CBool(ce.@v), .Locked = CBool(ce.@l), .CellType = CInt(ce.@t), .Alignment = CInt(ce.@a), .Mask = CInt(ce.@m)}
        Next
        For Each re In x.<row>
            Dim rd = _rows(CInt(re.@i))
            rd.Height = CInt(re.@h) : rd.Visible = CBool(re.@v) : rd.Locked = CBool(re.@l)
            For Each ce In re.<cell>
                Dim d As New CellData With {.Text = ce.@text, .Tag = ce.@tag, .CellType = CInt(ce.@t), .Alignment = CInt(ce.@a), .Locked = CBool(ce.@l), .WrapText = CBool(ce.@wrap)}
                If ce.@back IsNot Nothing Then d.BackColor = Color.FromArgb(CInt(ce.@back))
                If ce.@fore IsNot Nothing Then d.ForeColor = Color.FromArgb(CInt(ce.@fore))
                If ce.@font IsNot Nothing Then d.Font = CType(New FontConverter().ConvertFromInvariantString(ce.@font), Font)
                rd.Cells(CInt(ce.@c)) = d
            Next
        Next
        For Each me1 In x.<merge>
            Merges.Add(Rectangle.FromLTRB(CInt(me1.@c1), CInt(me1.@r1), CInt(me1.@c2) + 1, CInt(me1.@r2) + 1))
        Next
        AutoRedraw = autoRedraw
        Return True
    End Function

    ' Writes an Excel 2003 XML spreadsheet (SpreadsheetML), which Excel opens whatever the file's extension.
    Public Sub ExportToExcel(fileName As String, Optional exportFixedRow As Boolean = True, Optional exportFixedCol As Boolean = True)
        Dim ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
        Dim table As New XElement(ss + "Table")
        Dim firstCol = If(exportFixedCol, 0, 1)
        For c = firstCol To Cols - 1
            If ColWidth(c) > 0 Then table.Add(New XElement(ss + "Column", New XAttribute(ss + "Width", _cols(c).Width * 3 \ 4)))
        Next
        For r = If(exportFixedRow, 0, 1) To Rows - 1
            If RowHeight(r) <= 0 Then Continue For
            Dim row As New XElement(ss + "Row")
            For c = firstCol To Cols - 1
                If ColWidth(c) <= 0 Then Continue For
                Dim t = _rows(r).Cells(c).Text
                Dim m = MergeAt(r, c)
                If (m.Top <> r OrElse m.Left <> c) Then t = ""
                row.Add(New XElement(ss + "Cell", New XElement(ss + "Data", New XAttribute(ss + "Type", "String"), t)))
            Next
            table.Add(row)
        Next
        Dim doc As New XDocument(New XDeclaration("1.0", "utf-8", Nothing), New XProcessingInstruction("mso-application", "progid=""Excel.Sheet"""),
            New XElement(ss + "Workbook", New XAttribute("xmlns", ss.NamespaceName), New XAttribute(XNamespace.Xmlns + "ss", ss.NamespaceName), New XElement(ss + "Worksheet", New XAttribute(ss + "Name", "Sheet1"), table)))
        doc.Save(fileName)
    End Sub
#End Region
End Class
