' A dialog that builds an ordered list of device method calls, each with a delay, a delay unit and
' per-method parameter values, and returns it as text. GetEquipmentParameter must run before the
' form loads: it stores the device catalogue and device type, fills the method lists (Grid1,
' ComboBox1) and stores any earlier text in G_input. Load then parses that text into CmdGrid.
' Choosing a method rebuilds the parameter grid (Table_Grid1) from the catalogue, Button2 appends
' the edited values to CmdGrid, and Button1 joins CmdGrid into G_Result, one "params,method" line
' per call. CheckDataIsOk validates that same text format without opening the form.
Option Compare Text
Public Class ActionParameter
    ''' <summary>
    ''' Method names of the chosen device type, filled by GetDevTypeParameter and shown in both
    ''' ComboBox1 and Grid1.
    ''' </summary>
    Private Dic_1 As List(Of String)
    ''' <summary>
    ''' Allowed delay values "0" to "255", built in Load and shared as the value list of the
    ''' delay-time row.
    ''' </summary>
    Private Dic_3 As List(Of String)
    ''' <summary>
    ''' Delay unit words; their order here is unrelated to the numeric codes from GetDelayUnit.
    ''' </summary>
    Private Dic_4 As List(Of String)
    ''' <summary>
    ''' Maps each row name in Table_Grid1 to its allowed values; it is rebuilt by AddParameterrow
    ''' and read by the drop-down and cell-change handlers.
    ''' </summary>
    Private Dic_2 As Dictionary(Of String, List(Of String))
    Private g_BasicClasses As DeviceObjectClasses
    Private g_nodename As String
    ''' <summary>
    ''' Comma-separated mode string; only its second element is read, and only when the device type
    ''' is MUSIC.
    ''' </summary>
    Public g_ExecutionMode As String
    ''' <summary>
    ''' Earlier serialized result passed in by GetEquipmentParameter and parsed into CmdGrid on
    ''' Load.
    ''' </summary>
    Public G_input As String
    ''' <summary>
    ''' Output text: one line per CmdGrid row, "parameters,method name", joined by line feeds with
    ''' no trailing one.
    ''' </summary>
    Public G_Result As String
    '当前所选择行
    Public oldrow As Integer = 0
    ''' <summary>
    ''' Last highlighted CmdGrid row, so the next click can clear its colour.
    ''' </summary>
    Public CmdGridoldrow As Integer = 0
    ''' <summary>
    ''' Relies on GetEquipmentParameter having run already, because G_input and the catalogue it
    ''' stores are used here and through the Button4 call.
    ''' </summary>
    Private Sub ActionParameter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dic_3 = New List(Of String)
        Dic_4 = New List(Of String)
        ' The Integer loop values become strings when added, giving "0" to "255".
        For i As Integer = 0 To 255
            Dic_3.Add(i)
        Next
        initCmdGrid()
        Dic_4.AddRange(New String() {"秒", "毫秒", "分钟", "小时", "天"})
        ' Empty input and the "高级" (advanced) marker both leave CmdGrid with only its header row.
        If String.IsNullOrEmpty(G_input) Then
        ElseIf G_input.Equals("高级") Then
        Else
            setrowdata(G_input)
        End If
        ' Sets the initial show/hide state of Grid1; when it switches to hiding, it also selects
        ' the first method, which rebuilds the parameter grid.
        Button4_Click(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Refuses to close when CmdGrid has no data rows; otherwise it serializes each row and closes
    ''' with OK.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        G_Result = String.Empty
        Dim strArr() As String
        Dim str_temp As String = String.Empty
        If CmdGrid.Rows <= 1 Then
            MsgBox("未选择设备方法！！")
            Exit Sub
        End If
        ' Column 2 (parameters) comes before column 1 (method name), so setrowdata and
        ' CheckDataIsOk can treat the text after the last comma as the method name.
        For i As Integer = 1 To CmdGrid.Rows - 1
            G_Result = String.Format("{0}{1},{2}{3}", G_Result, CmdGrid.Cell(i, 2).Text, CmdGrid.Cell(i, 1).Text, vbLf)
        Next
        ' Drops the final line feed so the output has no empty trailing line.
        If G_Result.Length > 0 Then
            G_Result = G_Result.Substring(0, G_Result.Length - 1)
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Stops without setting anything when the catalogue is missing, leaving the grids empty.
    ''' </summary>
    Public Sub GetEquipmentParameter(devtype As String, datastr As String, BasicClasses As DeviceObjectClasses)
        If IsNothing(BasicClasses) Then
            MsgBox("基类加载失败！")
            Exit Sub
        End If
        g_BasicClasses = BasicClasses
        g_nodename = devtype
        ' Dic_1 must be filled before ComboBox1 and Grid1 are loaded from it below.
        GetDevTypeParameter(devtype)
        initTable()
        AddTableRow()
        ComboBox1.Items.AddRange(Dic_1.ToArray)
        inittable2(Dic_1)
        G_input = datastr
    End Sub

    Public Sub inittable2(li As List(Of String))
        If IsNothing(li) Then
            Exit Sub
        End If
        Grid1.Rows = li.Count + 1 '所有的子节点+1个根节点
        Grid1.Cols = 2
        Grid1.ExtendLastCol = True
        Grid1.Column(0).Visible = True
        Grid1.Locked = True
        Grid1.Cell(0, 1).Text = "设备方法名稱"
        For i As Integer = 0 To li.Count - 1
            Grid1.Cell(i + 1, 1).Text = li(i)
        Next
    End Sub

    ''' <summary>
    ''' Reverses Button1: for "5,2,50,M" the last comma splits it into method "M" (column 1) and
    ''' parameters "5,2,50" (column 2).
    ''' </summary>
    Private Sub setrowdata(datastr As String)
        If String.IsNullOrEmpty(datastr) Then
            Exit Sub
        End If
        Dim strArr() As String = datastr.Split(vbLf)
        If IsNothing(strArr) OrElse strArr.Length = 0 Then
            Exit Sub
        End If
        For Each item As String In strArr
            Dim index As Integer = item.LastIndexOf(",")
            ' Lines with no comma, or a comma only at the start, are skipped rather than added.
            If index > 0 Then
                CmdGrid.AddItem("", True)
                CmdGrid.Cell(CmdGrid.Rows - 1, 1).Text = item.Substring(index + 1, item.Length - (index + 1))
                CmdGrid.Cell(CmdGrid.Rows - 1, 2).Text = item.Substring(0, index)
            End If
        Next
    End Sub
    Private Sub AddTableRow()

    End Sub

    Private Sub GetDevTypeParameter(devtype As String)
        Dic_1 = New List(Of String)
        For Each row As DeviceObjectType In g_BasicClasses.DeviceClass
            ' Equals is an ordinal comparison against the upper-cased catalogue name, so only an
            ' upper-case devtype finds any methods.
            If row.Name.ToUpper.Equals(devtype) Then
                For Each methodrow As DeviceChildNodeMethod In row.Methods
                    Dic_1.Add(methodrow.Name)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills the drop-down with the allowed values for the parameter named in column 1 of that row.
    ''' </summary>
    Private Sub Table_Grid1_ComboDropDown(Sender As Object, e As FlexCell.Grid.ComboDropDownEventArgs) Handles Table_Grid1.ComboDropDown
        If e.Row <= 0 Then
            Exit Sub
        End If
        Table_Grid1.ComboBox(e.Col).Items.Clear()
        Dim devtype As String = Table_Grid1.Cell(e.Row, 1).Text
        Dim li As List(Of String) = Dic_2(devtype)
        Table_Grid1.ComboBox(e.Col).Items.AddRange(li.ToArray)
    End Sub
    ''' <summary>
    ''' Rebuilds Table_Grid1 for the method chosen in ComboBox1: first the two fixed delay rows,
    ''' then one row per catalogue parameter, each registered in Dic_2 with its allowed values.
    ''' </summary>
    Public Sub AddParameterrow()
        Dim RowCount As Integer = Table_Grid1.Rows - 1
        Dim ColCount As Integer = 0
        Dim Methodname As String = ComboBox1.Text
        Dic_2 = New Dictionary(Of String, List(Of String))
        Dic_2.Clear()
        ' Each pass after the first deletes the current last row, so RowCount deletions leave only
        ' the header.
        For i As Integer = 0 To RowCount
            If i > 0 Then
                Table_Grid1.Row(Table_Grid1.Rows - 1).Delete()
            End If
        Next
        ' Rows 1 and 2 are always delay time (default "0") and delay unit (default "秒", seconds);
        ' Button2 depends on that position for row 2.
        Dic_2.Add("延时时间", Dic_3)
        Table_Grid1.AddItem("", True)
        Table_Grid1.Cell(Table_Grid1.Rows - 1, 1).Text = "延时时间"
        Table_Grid1.Cell(Table_Grid1.Rows - 1, 2).Text = "0"
        Dic_2.Add("延时单位", Dic_4)
        Table_Grid1.AddItem("", True)
        Table_Grid1.Cell(Table_Grid1.Rows - 1, 1).Text = "延时单位"
        Table_Grid1.Cell(Table_Grid1.Rows - 1, 2).Text = "秒"
        For Each row As DeviceObjectType In g_BasicClasses.DeviceClass
            If row.Name.ToUpper.Equals(g_nodename) Then
                For Each methodrow As DeviceChildNodeMethod In row.Methods
                    If methodrow.Name.Equals(Methodname) Then
                        For Each paramrow As DeviceChildNodeMethodParam In methodrow.Params
                            Dim arr As New List(Of String)
                            ' A parameter named "无" (none) gets the single allowed value "0".
                            If paramrow.Name.Equals("无") Then
                                arr.Add(0)
                            ElseIf paramrow.DataType.Equals("List") Then
                                Dim deviceArr() As String = paramrow.DataRange.Split(",")
                                arr.AddRange(deviceArr)
                                arr.Remove(deviceArr(0))
                                arr.Insert(0, deviceArr(0))
                            ElseIf paramrow.DataType.Equals("Integer") Then
                                Dim startno As Integer = 0
                                Dim endno As Integer = 1
                                Dim strArr() As String = paramrow.DataRange.Split(",")
                                Integer.TryParse(strArr(0), startno)
                                Integer.TryParse(strArr(1), endno)
                                For j As Integer = startno To endno
                                    arr.Add(j)
                                Next
                                arr.Remove(paramrow.DataDefault)
                                arr.Insert(0, paramrow.DataDefault)
                            End If
                            ' A name already in Dic_2, including the two delay names, is skipped,
                            ' so the first occurrence keeps its row and value list.
                            If Dic_2.ContainsKey(paramrow.Name) Then
                                Continue For
                            Else
                                Dic_2.Add(paramrow.Name, arr)
                                Table_Grid1.AddItem("", True)
                                Table_Grid1.Cell(Table_Grid1.Rows - 1, 1).Text = paramrow.Name
                                Table_Grid1.Cell(Table_Grid1.Rows - 1, 2).Text = paramrow.DataDefault
                            End If
                        Next
                        ' Only the first method with a matching name is used.
                        Exit For
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sets up the parameter grid: column 0 is the row header, column 1 the locked name, and column
    ''' 2 an editable combo value drawn by OwnerDrawCell.
    ''' </summary>
    Public Sub initTable()
        Table_Grid1.Rows = 1
        Table_Grid1.Cols = 3
        Table_Grid1.ExtendLastCol = True
        Table_Grid1.DrawMode = FlexCell.DrawModeEnum.OwnerDrawOnPaint
        Table_Grid1.Cell(0, 1).Text = "属性"
        Table_Grid1.Cell(0, 2).Text = "属性值"
        Table_Grid1.Column(1).Width = 130
        Table_Grid1.Column(2).Width = 100
        Table_Grid1.Column(1).Alignment = FlexCell.AlignmentEnum.MiddleLeft
        With Table_Grid1.Column(2)
            .Alignment = FlexCell.AlignmentEnum.MiddleLeft
            .CellType = FlexCell.CellTypeEnum.ComboBox
        End With
        Table_Grid1.Column(1).Locked = True
    End Sub
    ''' <summary>
    ''' Turns a unit word into the numeric code that CheckDataIsOk accepts (1 to 5), e.g. "分钟" gives
    ''' 3.
    ''' </summary>
    Private Function GetDelayUnit(ByVal str As String) As String
        Select Case str
            Case "毫秒"
                Return 1
            Case "秒"
                Return 2
            Case "分钟"
                Return 3
            Case "小时"
                Return 4
            Case "天"
                Return 5
            ' Unknown text falls back to code 1, the millisecond code.
            Case Else
                Return 1
        End Select
    End Function
    ''' <summary>
    ''' Rebuilds the parameter rows for the new method, then trims the method list and hides some
    ''' rows according to device type and method.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        AddParameterrow()
        ' Option Compare Text makes these Select Case matches case-insensitive.
        Select Case g_nodename
            Case "DIMMING", "RELAY"
                ' The bound is fixed before the loop, so Rows-2 deletions of the last row leave
                ' the header and the first method; 5 rows become 2.
                For i As Integer = 2 To Grid1.Rows - 1
                    Grid1.Row(Grid1.Rows - 1).Delete()
                Next
                Select Case ComboBox1.Text
                    Case "控制灯光", "循环调光", "开关机功能"
                        If Table_Grid1.Rows > 3 Then
                            ' Row 3 is the first method-specific parameter, just after the two
                            ' delay rows.
                            Table_Grid1.Row(3).Visible = False
                        End If
                End Select
            Case "MUSIC"
                ' Split fails if g_ExecutionMode was never set, so a MUSIC device needs it
                ' assigned before a method is chosen.
                Dim arr() As String = g_ExecutionMode.Split(",")
                If arr.Length > 2 Then
                    Dim lastRow As Integer = Grid1.Rows - 1
                    ' Walks from the last row up to row 1, so deleting a row does not shift the
                    ' rows still to be visited.
                    For i As Integer = 0 To lastRow - 1
                        Dim row As Integer = lastRow - i
                        Dim item As String = Grid1.Cell(row, 1).Text
                        Console.WriteLine(item)
                        Select Case item
                            Case "设置播放音量", "设置全局百分比", "设置开关机"
                                Grid1.Row(row).Delete()
                                Continue For
                        End Select
                        ' In mode "6" only sleep-aid ("助眠") and prompt-tone ("提示音") methods stay;
                        ' in other modes the sleep-aid methods are removed.
                        Select Case arr(1)
                            Case "6"
                                If item.Contains("助眠") OrElse item.Contains("提示音") Then
                                    Continue For
                                Else
                                    If row < Grid1.Rows Then
                                        Grid1.Row(row).Delete()
                                    End If

                                End If
                            Case Else
                                If item.Contains("助眠") Then
                                    Grid1.Row(row).Delete()
                                End If
                        End Select


                    Next

                End If
        End Select
        Select Case ComboBox1.Text
            Case "控制温控器"
                If Table_Grid1.Rows > 6 Then
                    ' Hidden rows are still serialized by Button2, which reads every row of the
                    ' grid.
                    Table_Grid1.Row(6).Visible = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Moves the highlight to the clicked method row and selects the matching ComboBox1 item, which
    ''' rebuilds the parameter grid.
    ''' </summary>
    Private Sub Grid1_Click(Sender As Object, e As EventArgs) Handles Grid1.Click
        If Grid1.ActiveCell.Row <= 0 Then
            Exit Sub
        End If
        Grid1.Cell(oldrow, 1).BackColor = Color.White
        For i As Integer = 0 To ComboBox1.Items.Count - 1
            If ComboBox1.Items(i).ToString.Equals(Grid1.Cell(Grid1.ActiveCell.Row, 1).Text) Then
                ' A changed index raises SelectedIndexChanged, and with it AddParameterrow;
                ' clicking the method that is already selected does not.
                ComboBox1.SelectedIndex = i
                Grid1.Cell(Grid1.ActiveCell.Row, 1).BackColor = Color.LightBlue
                oldrow = Grid1.ActiveCell.Row
            End If
        Next

    End Sub

    ''' <summary>
    ''' Keeps a typed value only when it is in the row's Dic_2 list, so every parameter row name
    ''' must be a key there, which AddParameterrow ensures.
    ''' </summary>
    Private Sub Table_Grid1_CellChange(Sender As Object, e As FlexCell.Grid.CellChangeEventArgs) Handles Table_Grid1.CellChange
        If e.Row <= 0 Then
            Exit Sub
        End If
        Dim pname As String = Table_Grid1.Cell(e.Row, 1).Text
        Dim pvalue As String = Table_Grid1.Cell(e.Row, 2).Text
        Dim Onepvaluelist As List(Of String) = Dic_2(pname)
        For Each row As String In Onepvaluelist
            If row.Equals(pvalue) Then
                Return
            End If
        Next

        ' Falls back to the first allowed value, the default for integer ranges.
        Table_Grid1.Cell(e.Row, 2).Text = Onepvaluelist(0)

    End Sub

    ''' <summary>
    ''' Inverse of GetDelayUnit; codes outside 1 to 5 give an empty string.
    ''' </summary>
    Private Function FGetDelayUnit(ByVal str As String) As String
        Dim reStr As String = String.Empty
        Select Case str
            Case "1"
                reStr = "毫秒"
            Case "2"
                reStr = "秒"
            Case "3"
                reStr = "分钟"
            Case "4"
                reStr = "小时"
            Case "5"
                reStr = "天"
        End Select
        Return reStr
    End Function

    ''' <summary>
    ''' Serializes the current parameter grid into a new CmdGrid row: each value up to its first
    ''' space, with row 2 turned into its unit code; delay 5, "秒" and a value of 50 for method M
    ''' give "5,2,50".
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Table_Grid1.Rows <= 0 Then
            Exit Sub
        End If
        Dim strArr() As String
        Dim str_temp As String = String.Empty
        If Table_Grid1.Rows <= 1 Then
            MsgBox("未选择设备方法！！")
            Exit Sub
        End If
        ' Any empty value aborts the whole add and reports its row number.
        For i As Integer = 1 To Table_Grid1.Rows - 1
            If String.IsNullOrEmpty(Table_Grid1.Cell(i, 2).Text) Then
                MsgBox(String.Format("第{0}行，方法参数为空！！", i))
                Exit Sub
            Else
                strArr = Table_Grid1.Cell(i, 2).Text.Split(" ")
                ' Row 2 is the delay-unit row placed by AddParameterrow.
                If i = 2 Then
                    str_temp = String.Format("{0}{1},", str_temp, GetDelayUnit(strArr(0)))
                Else
                    str_temp = String.Format("{0}{1},", str_temp, strArr(0))
                End If
            End If
        Next
        ' The trailing comma added after each value is removed here.
        If str_temp.Length > 0 Then
            CmdGrid.AddItem("", True)
            CmdGrid.Cell(CmdGrid.Rows - 1, 1).Text = ComboBox1.Text
            CmdGrid.Cell(CmdGrid.Rows - 1, 2).Text = str_temp.Substring(0, str_temp.Length - 1)
        End If


    End Sub

    ''' <summary>
    ''' Header row and no selection are ignored; otherwise the active CmdGrid row is removed.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If CmdGrid.ActiveCell.Row <= 0 Then
            Exit Sub
        End If
        CmdGrid.Row(CmdGrid.ActiveCell.Row).Delete()
    End Sub

    ''' <summary>
    ''' Highlights the full row across columns 0 to 2 and clears the previously highlighted one.
    ''' </summary>
    Private Sub CmdGrid_Click(Sender As Object, e As EventArgs) Handles CmdGrid.Click
        If CmdGrid.ActiveCell.Row <= 0 Then
            Exit Sub
        End If
        CmdGrid.Range(CmdGridoldrow, 0, CmdGridoldrow, 2).BackColor = Color.White
        CmdGrid.Range(CmdGrid.ActiveCell.Row, 0, CmdGrid.ActiveCell.Row, 2).BackColor = Color.LightBlue
        CmdGridoldrow = CmdGrid.ActiveCell.Row
    End Sub

    ''' <summary>
    ''' Toggles between showing all methods and only the first one; the button text holds the
    ''' current state.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim bVisible As Boolean
        If Button4.Text.Equals("显示") Then
            Button4.Text = "隐藏"
            bVisible = True
        Else
            Button4.Text = "显示"
            If Grid1.Rows > 1 Then
                Grid1.Cell(1, 1).SetFocus()
                ' When collapsing, it selects the first method so the parameter grid matches the
                ' only visible row.
                Grid1_Click(Nothing, Nothing)
            End If
            bVisible = False
        End If
        ' Row 1 is never hidden, so one method always stays selectable.
        For i As Integer = 2 To Grid1.Rows - 1
            Grid1.Row(i).Visible = bVisible
        Next
    End Sub

    ''' <summary>
    ''' Custom-draws the value column: a 17-pixel gray button strip at the right edge with a
    ''' down-pointing mark, and the text in black, vertically centred.
    ''' </summary>
    Private Sub Table_Grid1_OwnerDrawCell(Sender As Object, e As FlexCell.Grid.OwnerDrawCellEventArgs) Handles Table_Grid1.OwnerDrawCell
        If e.Row < 1 OrElse e.Col < 1 Then
            Exit Sub
        End If
        If e.Col = 2 Then
            Try
                Dim pen As New Pen(Color.CornflowerBlue, 1)
                pen.DashStyle = Drawing2D.DashStyle.Solid
                Dim boxRec As New Rectangle(e.Bounds.Right - 15, e.Bounds.Top + (e.Bounds.Height - 9) / 2, 8, 8)
                Dim rec As Rectangle
                rec = New Rectangle(e.Bounds.Right - 18, e.Bounds.Top, 17, e.Bounds.Height)
                e.Graphics.FillRectangle(Brushes.LightGray, rec)
                e.Graphics.DrawRectangle(Pens.LightGray, rec)
                ' Two pairs of lines, offset by one pixel, form a thicker V-shaped arrow inside
                ' the 8×8 box.
                e.Graphics.DrawLine(Pens.Gray, boxRec.Left, boxRec.Top + 4, boxRec.Left + 4, boxRec.Bottom)
                e.Graphics.DrawLine(Pens.Gray, boxRec.Left + 4, boxRec.Bottom, boxRec.Right, boxRec.Top + 4)
                e.Graphics.DrawLine(Pens.Gray, boxRec.Left, boxRec.Top + 3, boxRec.Left + 4, boxRec.Bottom - 1)
                e.Graphics.DrawLine(Pens.Gray, boxRec.Left + 4, boxRec.Bottom - 1, boxRec.Right, boxRec.Top + 3)
                Dim b As New SolidBrush(Table_Grid1.Cell(e.Row, e.Col).ForeColor)
                b.Color = Color.Black
                With Table_Grid1.Cell(e.Row, e.Col)
                    e.Graphics.DrawString(.Text, .Font, b, e.Bounds.Left, e.Bounds.Top + (e.Bounds.Height - e.Graphics.MeasureString(.Text, .Font).Height) / 2 + 1)
                End With
                b.Dispose()
                pen.Dispose()

            Catch ex As Exception
            End Try
            ' Marks the cell as drawn so the grid's default painting does not overwrite it; any
            ' drawing error is silently ignored.
            e.Handled = True
        Else

        End If
    End Sub
    ''' <summary>
    ''' Opens the value drop-down only when the click falls inside the button strip drawn by
    ''' OwnerDrawCell.
    ''' </summary>
    Private Sub Table_Grid1_Click(Sender As Object, e As EventArgs) Handles Table_Grid1.Click
        Try
            Dim p As Point = Me.Table_Grid1.PointToClient(Control.MousePosition)
            Dim c As FlexCell.Cell = Me.Table_Grid1.HitTest(p.X, p.Y)
            If c Is Nothing Then
                Exit Sub
            End If
            If c.Row < 1 Then
                Exit Sub
            End If
            Select Case c.Col
                Case 2
                    ' Uses the same rectangle as OwnerDrawCell, so the clickable area matches the
                    ' drawn button.
                    If Not (New Rectangle(c.Bounds.Right - 18, c.Bounds.Top, 17, c.Bounds.Height)).Contains(p) Then
                        Exit Sub
                    End If
                    Me.Table_Grid1.Cell(c.Row, c.Col).SetFocus()
                    Me.Table_Grid1.ComboBox(c.Col).DropDown()
            End Select
        Catch ex As Exception
            Console.WriteLine(String.Format("Grid_Click Error:{0}", ex.Message))
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Checks text in the Button1 format without creating a form; empty text counts as valid, and
    ''' every line must pass.
    ''' </summary>
    Public Overloads Shared Function CheckDataIsOk(devtype As String, datastr As String, BasicClasses As DeviceObjectClasses) As Boolean
        If String.IsNullOrEmpty(datastr) Then
            Return True
        End If
        Dim strArr() As String = datastr.Split(vbLf)
        For Each tmpstr As String In strArr
            Dim strArr2() As String = tmpstr.Split(",")
            Dim index As Integer = -1
            Dim delayindex As Integer = -1
            '第一个值是延时
            '第二个值是延时单位
            If strArr2.Length < 2 Then
                Return False
            End If
            ' Both numbers are parsed on every line because And does not short-circuit; each must
            ' be an integer.
            If Not (Integer.TryParse(strArr2(0), index) And Integer.TryParse(strArr2(1), delayindex)) Then
                Return False
            End If
            ' Delay 0 to 255 and unit code 1 to 5 match the choices the form offers.
            If index < 0 OrElse index > 255 Then
                Return False
            End If
            If delayindex < 1 OrElse delayindex > 5 Then
                Return False
            End If
            Dim b As Boolean = False
            For Each row As DeviceObjectType In BasicClasses.DeviceClass
                ' Here the names are compared as given, without the upper-casing used in
                ' GetDevTypeParameter.
                If row.Name.Equals(devtype) Then
                    For Each methodrow As DeviceChildNodeMethod In row.Methods
                        If methodrow.Name.Equals(strArr2(strArr2.Length - 1).Trim) Then
                            ' Fields are delay, unit, one per parameter and the method name, so
                            ' "5,2,50,M" needs exactly one parameter.
                            If strArr2.Length - 3 = methodrow.Params.Count Then
                                For i As Integer = 0 To methodrow.Params.Count - 1
                                    Dim paramrow As DeviceChildNodeMethodParam = methodrow.Params(i)
                                    Dim arr As New List(Of String)
                                    b = False
                                    ' A "无" parameter passes when its value is numerically zero;
                                    ' other values go on to the type checks.
                                    If paramrow.Name.Equals("无") AndAlso CDbl(strArr2(2 + i)) = 0 Then
                                        Continue For
                                    ElseIf paramrow.DataType.Equals("List") Then
                                        Dim deviceArr() As String = paramrow.DataRange.Split(",")
                                        For Each item As String In deviceArr
                                            Dim tmp() As String = item.Split(" ")
                                            If tmp(0).Equals(strArr2(2 + i)) Then
                                                b = True
                                                Exit For
                                            End If
                                        Next
                                        If b Then
                                            Continue For
                                        Else
                                            Return False
                                        End If
                                    ElseIf paramrow.DataType.Equals("Integer") Then
                                        Dim startno As Integer = 0
                                        Dim endno As Integer = 1
                                        Dim setno As Integer = -1
                                        Dim strArr_Integer() As String = paramrow.DataRange.Split(",")
                                        Integer.TryParse(strArr_Integer(0), startno)
                                        Integer.TryParse(strArr_Integer(1), endno)
                                        Integer.TryParse(strArr2(2 + i), setno)
                                        If setno < startno OrElse setno > endno Then
                                            Return False
                                        Else
                                            Continue For
                                        End If
                                    End If
                                Next
                                ' Reached after every parameter passes; a missing method or device
                                ' type leaves b False, and the line is rejected.
                                b = True
                                Exit For
                            Else
                                Return False
                            End If
                        End If
                    Next
                    If Not b Then Return False
                    Exit For
                End If
            Next
            If Not b Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Resets CmdGrid to a header row with two locked columns: method name and parameter text.
    ''' </summary>
    Private Sub initCmdGrid()
        With CmdGrid
            .NewFile()
            .Cols = 3
            .Rows = 1
            .ExtendLastCol = True
            .Cell(0, 1).Text = "设备方法名"
            .Cell(0, 2).Text = "方法参数值"
            .Column(1).Width = 130
            .Column(2).Width = 100
            .Column(1).Alignment = FlexCell.AlignmentEnum.MiddleLeft
            .Column(2).Alignment = FlexCell.AlignmentEnum.MiddleLeft
            .Column(1).Locked = True
            .Column(2).Locked = True
            .SelectionMode = FlexCell.SelectionModeEnum.CellRange
        End With
    End Sub

End Class
