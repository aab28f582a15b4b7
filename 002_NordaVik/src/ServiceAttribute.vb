' Lets the user edit a host's service list in a grid and converts it to and from a text format of
' Lf-separated records. Each record holds a device address, an open mode, a delay and a unit code.
' The caller sets G_hostNode and G_input before showing the form. On load the grid columns are
' built, each column's option list is filled from the host's child devices or from fixed values,
' and the input is parsed into rows. The OK button turns the rows into G_result and returns
' DialogResult.OK, while the shared CheckDataIsOk checks the same text format against a host
' without opening the form. Option Compare Text makes = and Select Case string comparisons in this
' file ignore case; Equals and Contains are not affected.
Option Compare Text
Imports System.ComponentModel

Public Class ServiceAttribute
    '行号、时间、单位、打开方式、服务类型
    Enum STcolname
        <Description("输入序号")> 行号
        <Description("设备别名")> 延时
        <Description("背光")> 单位
        打开方式
        服务类型
        max
    End Enum
    ''' <summary>
    ''' Host whose child nodes supply the selectable devices; if it is not set before the form
    ''' loads, the form cancels and closes itself.
    ''' </summary>
    Public G_hostNode As DeviceChildNodeClass
    ''' <summary>
    ''' Record text in the CheckDataIsOk format, parsed into rows on load; null or empty gives an
    ''' empty grid.
    ''' </summary>
    Public G_input As String
    Dim g_dicComboBox1 As Dictionary(Of String, String)
    ''' <summary>
    ''' Output built by Button1_Click; it holds the full list only when DialogResult is OK.
    ''' </summary>
    Public G_result As String

    ''' <summary>
    ''' Option lists for the drop-downs: Dic_1 holds 'address:name' per child device for column 4,
    ''' Dic_2 the open modes for column 3, Dic_3 the delays 0 to 255 for column 1, and Dic_4 the
    ''' unit names for column 2, in unit code order 1 to 5.
    ''' </summary>
    Private Dic_1 As List(Of String)
    Private Dic_2 As List(Of String)
    Private Dic_3 As List(Of String)
    Private Dic_4 As List(Of String)

    Private Sub ServiceAttribute_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' InitTable runs before the host check, so the header row exists even when the form
        ' cancels.
        InitTable()
        If IsNothing(G_hostNode) Then
            MsgBox("未选择主机，请先选择主机再进行配置！")
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If
        Dic_1 = New List(Of String)
        Dic_2 = New List(Of String)
        Dic_3 = New List(Of String)
        Dic_4 = New List(Of String)
        For Each devicenode As DeviceChildNode In G_hostNode.Nodes
            Dic_1.Add(String.Format("{0}:{1}", devicenode.LoopAddr, devicenode.Name))
        Next
        ' Each entry starts with its code before the colon; showSelectedIndexVal keeps only that
        ' code.
        Dic_2.AddRange({"2:关闭", "1:打开"})

        For index As Integer = 0 To 255
            ' Stored as the strings "0" to "255", so CellChange can compare them directly with
            ' cell text.
            Dic_3.Add(index)
        Next
        Dic_4.AddRange({"毫秒", "秒", "分钟", "小时", "天"})

        LoadInputText(G_input)
    End Sub


    '数据格式如下：
    '服务序号, 打开方式, 延时时间, 单位\n服务序号, 打开方式, 延时时间, 单位\n......服务序号, 打开方式, 延时时间, 单位
    '如：1,1,123,1\n2,2,45,2
    Shared Function CheckDataIsOk(datastr As String, hostNode As DeviceChildNodeClass) As Boolean
        '空字符串默认为通过校验
        If String.IsNullOrEmpty(datastr) Then Return True
        ' Returns False at the first record that fails. Example: with devices at addresses 1 and
        ' 2, "1,1,123,1\n2,2,45,2" passes, "1,3,10,1" fails on the open mode, and "9,1,10,1" fails
        ' because no device has address 9. A trailing Lf leaves an empty record, which fails the
        ' four-field check.
        Dim AllArray As String() = datastr.Split(New Char() {ControlChars.Lf}) '先以\n符号分隔 
        Dim SingleArray As String()
        For Each singledata As String In AllArray
            Dim checkpass As Boolean = False
            SingleArray = singledata.Split(New Char() {","}) '再以,符号分隔 
            If SingleArray.Length <> 4 Then Return False
            Dim CheckArray(3) As Integer
            ' And, not AndAlso, so every TryParse runs; any non-integer field fails the record.
            If Integer.TryParse(SingleArray(0), CheckArray(0)) And Integer.TryParse(SingleArray(1), CheckArray(1)) And Integer.TryParse(SingleArray(2), CheckArray(2)) And Integer.TryParse(SingleArray(3), CheckArray(3)) Then
                '第一重校验定时服务
                If IsNothing(hostNode) Then Return False
                For Each devicenode As DeviceChildNode In hostNode.Nodes
                    ' The address is compared as the parsed integer's text, so a field written as
                    ' 01 matches LoopAddr 1; only the first device with that address has the other
                    ' fields checked.
                    If devicenode.LoopAddr.Equals(CheckArray(0).ToString) Then
                        checkpass = True
                        '第二重校验打开状态
                        If CheckArray(1) = 2 OrElse CheckArray(1) = 1 Then
                            '第三重校验延时
                            If CheckArray(2) >= 0 AndAlso CheckArray(2) <= 255 Then
                                '第四重校验单位
                                If CheckArray(3) >= 1 AndAlso CheckArray(3) <= 5 Then
                                    Exit For
                                Else
                                    Return False
                                End If
                            Else
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    End If
                Next
                ' Reached only when no child device carries the address.
                If checkpass = False Then Return False
            Else
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Returns the Name of the first child device whose LoopAddr equals the text exactly, or an
    ''' empty string when none does.
    ''' </summary>
    Shared Function Getservername(datastr As String, hostNode As DeviceChildNodeClass) As String
        Dim G_result As String = String.Empty
        For Each devicenode As DeviceChildNode In hostNode.Nodes
            If devicenode.LoopAddr.Equals(datastr) Then
                Return devicenode.Name
            End If
        Next
        Return G_result
    End Function
    ''' <summary>
    ''' Parses each record into a new grid row, matching each field against the same option lists
    ''' the drop-downs use, so loaded cells hold texts the user could pick. A field with no match
    ''' leaves its cell empty.
    ''' </summary>
    Private Sub LoadInputText(inputstr As String)
        If String.IsNullOrEmpty(inputstr) Then Exit Sub
        Dim AllArray As String() = inputstr.Split(New Char() {ControlChars.Lf}) '先以\n符号分隔 
        Dim val1, val2, val3, val4 As String
        For Each singleval As String In AllArray
            val1 = String.Empty
            val2 = String.Empty
            val3 = String.Empty
            val4 = String.Empty
            Table_Grid1.AddItem("", True)

            Dim SingleArray As String() = singleval.Split(New Char() {","})

            If SingleArray.Length > 0 Then
                For index As Integer = 0 To Dic_1.Count - 1
                    ' Matching is on the address before the first colon, so the list entry whose
                    ' address equals the field text is taken.
                    If Dic_1.Item(index).ToString.Split(New Char() {":"})(0).Equals(SingleArray(0)) Then
                        val1 = Dic_1.Item(index)
                        Table_Grid1.Cell(Table_Grid1.Rows - 1, 4).Text = val1
                        Exit For
                    End If
                Next
            End If

            If SingleArray.Length > 1 Then
                For index As Integer = 0 To Dic_2.Count - 1
                    ' Substring match: "1" finds "1:打开" and "2" finds "2:关闭"; an empty field is
                    ' contained in every entry, so it takes the first one.
                    If Dic_2.Item(index).ToString.Contains(SingleArray(1)) Then
                        val2 = Dic_2.Item(index)
                        Table_Grid1.Cell(Table_Grid1.Rows - 1, 3).Text = val2
                        Exit For
                    End If
                Next
            End If


            If SingleArray.Length > 2 Then
                For index As Integer = 0 To Dic_3.Count - 1
                    ' Also a substring match, in 0 to 255 order. A value in that range finds its
                    ' own entry first, since no smaller number contains its digits; other text
                    ' such as 00 lands on 100.
                    If Dic_3.Item(index).ToString.Contains(SingleArray(2)) Then
                        val3 = Dic_3.Item(index)
                        Table_Grid1.Cell(Table_Grid1.Rows - 1, 1).Text = val3
                        Exit For
                    End If
                Next
            End If

            If SingleArray.Length > 3 Then
                ' Unit codes become names; a code outside 1 to 5 gives an empty string, which
                ' matches no entry and leaves the cell empty.
                Dim delaystr As String = FGetDelayUnit(SingleArray(3))
                For index As Integer = 0 To Dic_4.Count - 1
                    If Dic_4.Item(index).ToString.Equals(delaystr) Then
                        val4 = delaystr
                        Table_Grid1.Cell(Table_Grid1.Rows - 1, 2).Text = val4
                        Exit For
                    End If
                Next
            End If

            ' True when any of the four values is empty. Only the first empty cell, checked in the
            ' order service, mode, delay, unit, is painted OrangeRed; a complete row is painted
            ' white.
            If Not (Not String.IsNullOrEmpty(val1) AndAlso Not String.IsNullOrEmpty(val2) AndAlso Not String.IsNullOrEmpty(val3)) OrElse String.IsNullOrEmpty(val4) Then
                If String.IsNullOrEmpty(val1) Then
                    Table_Grid1.Range(Table_Grid1.Rows - 1, 4, Table_Grid1.Rows - 1, 4).BackColor = Color.OrangeRed
                    Continue For
                End If
                If String.IsNullOrEmpty(val2) Then
                    Table_Grid1.Range(Table_Grid1.Rows - 1, 3, Table_Grid1.Rows - 1, 3).BackColor = Color.OrangeRed
                    Continue For
                End If
                If String.IsNullOrEmpty(val3) Then
                    Table_Grid1.Range(Table_Grid1.Rows - 1, 1, Table_Grid1.Rows - 1, 1).BackColor = Color.OrangeRed
                    Continue For
                End If
                If String.IsNullOrEmpty(val4) Then
                    Table_Grid1.Range(Table_Grid1.Rows - 1, 2, Table_Grid1.Rows - 1, 2).BackColor = Color.OrangeRed
                    Continue For
                End If
            Else
                Table_Grid1.Range(Table_Grid1.Rows - 1, 0, Table_Grid1.Rows - 1, 4).BackColor = Color.White
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns one row's display texts back into a record: the text before the colon of the service
    ''' and mode cells, the delay as is, and the unit name as its code. Example: "3:X", "1:打开",
    ''' "45", "秒" gives "3,1,45,2".
    ''' </summary>
    Function showSelectedIndexVal(c1 As String, c2 As String, c3 As String, c4 As String) As String
        Dim G_result As String = String.Empty
        Dim valstr1 As String() = c1.Split(New Char() {":"})
        Dim valstr2 As String() = c2.Split(New Char() {":"})
        Dim valstr4 As String = GetDelayUnit(c4)

        G_result = String.Format("{0},{1},{2},{3}", valstr1(0), valstr2(0), c3, valstr4)
        Return G_result
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        G_result = String.Empty
        Dim singleresult As String = String.Empty
        Dim val1, val2, val3, val4 As String
        ' Every row after the header must have all four cells filled.
        For index As Integer = 1 To Table_Grid1.Rows - 1
            val1 = Table_Grid1.Cell(index, 4).Text.Trim
            val2 = Table_Grid1.Cell(index, 3).Text.Trim
            val3 = Table_Grid1.Cell(index, 1).Text.Trim
            val4 = Table_Grid1.Cell(index, 2).Text.Trim
            ' Same any-empty test as in LoadInputText, but here every empty cell of the row is
            ' painted.
            If Not (Not String.IsNullOrEmpty(val1) AndAlso Not String.IsNullOrEmpty(val2) AndAlso Not String.IsNullOrEmpty(val3)) OrElse String.IsNullOrEmpty(val4) Then
                MsgBox(String.Format("添加服务数据异常,行号:{0}", index))
                If String.IsNullOrEmpty(val1) Then
                    Table_Grid1.Range(index, 4, index, 4).BackColor = Color.OrangeRed
                End If
                If String.IsNullOrEmpty(val2) Then
                    Table_Grid1.Range(index, 3, index, 3).BackColor = Color.OrangeRed
                End If
                If String.IsNullOrEmpty(val3) Then
                    Table_Grid1.Range(index, 1, index, 1).BackColor = Color.OrangeRed
                End If
                If String.IsNullOrEmpty(val4) Then
                    Table_Grid1.Range(index, 2, index, 2).BackColor = Color.OrangeRed
                End If
                ' Leaves without setting DialogResult, so the form stays open, and G_result holds
                ' only the rows before this one.
                Exit Sub
            End If

            singleresult = showSelectedIndexVal(val1, val2, val3, val4)
            ' Each record is prefixed with Lf, so the text starts with one that the Trim below
            ' removes; no rows give an empty string.
            G_result = String.Format("{0}{1}{2}", G_result, ControlChars.Lf, singleresult)
        Next
        G_result = G_result.Trim
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Maps a unit name to its code 1 to 5, the reverse of FGetDelayUnit; any other text falls back
    ''' to 1.
    ''' </summary>
    Private Function GetDelayUnit(str As String) As String
        Dim delayuint As Integer
        Select Case str
            Case Is = "毫秒"
                delayuint = 1
            Case Is = "秒"
                delayuint = 2
            Case Is = "分钟"
                delayuint = 3
            Case Is = "小时"
                delayuint = 4
            Case Is = "天"
                delayuint = 5
            Case Else
                delayuint = 1
        End Select
        Return delayuint.ToString
    End Function
    ''' <summary>
    ''' Maps a code to its unit name; other text gives an empty string, which LoadInputText treats
    ''' as a missing unit.
    ''' </summary>
    Private Function FGetDelayUnit(str As String) As String
        Dim delayuint As String = String.Empty
        Select Case str
            Case Is = "1"
                delayuint = "毫秒"
            Case Is = "2"
                delayuint = "秒"
            Case Is = "3"
                delayuint = "分钟"
            Case Is = "4"
                delayuint = "小时"
            Case Is = "5"
                delayuint = "天"
            Case Else
        End Select
        Return delayuint.ToString
    End Function
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' New rows default to delay 0, unit 毫秒 and mode 打开; the service cell stays empty and must
        ' be chosen before the OK button accepts the rows.
        Table_Grid1.AddItem("", True)
        Table_Grid1.Cell(Table_Grid1.Rows - 1, 1).Text = "0"
        Table_Grid1.Cell(Table_Grid1.Rows - 1, 2).Text = "毫秒"
        Table_Grid1.Cell(Table_Grid1.Rows - 1, 3).Text = "1:打开"
    End Sub

    Private Sub Table_Grid1_CellChange(Sender As Object, e As FlexCell.Grid.CellChangeEventArgs) Handles Table_Grid1.CellChange
        ' The header row is ignored. In the delay column, any text that is not exactly one of 0 to
        ' 255 becomes 0, so a typed 300 becomes 0.
        If e.Row <= 0 Then Exit Sub
        If e.Col = 1 Then
            If String.IsNullOrEmpty(Table_Grid1.Cell(e.Row, e.Col).Text) Then
                Table_Grid1.Cell(e.Row, e.Col).Text = 0
                Exit Sub
            End If
            For Each item As String In Dic_3
                If item.Equals(Table_Grid1.Cell(e.Row, e.Col).Text) Then
                    Exit Sub
                End If
            Next
            Table_Grid1.Cell(e.Row, e.Col).Text = 0
        End If

        ' A filled cell loses the OrangeRed mark set on load or by the OK button; the early exits
        ' in the delay branch skip this step.
        If String.IsNullOrEmpty(Table_Grid1.Cell(e.Row, e.Col).Text) Then
            Exit Sub
        Else
            Table_Grid1.Cell(e.Row, e.Col).BackColor = Color.White
        End If
    End Sub

    '初始化表格列
    Private Sub InitTable()
        ' Keeps only the header row, then names columns 0 to 4 after the enum members.
        Table_Grid1.Rows = 1
        Table_Grid1.Cols = 5
        Table_Grid1.ExtendLastCol = True
        For val As Integer = 0 To STcolname.服务类型
            Table_Grid1.Cell(0, val).Text = System.Enum.GetName(GetType(STcolname), val)
            Select Case val
                Case 0
                    With Table_Grid1.Column(val)
                        .Width = 50
                        .Locked = True
                    End With
                Case STcolname.延时
                    With Table_Grid1.Column(val)
                        .Width = 50
                        .Alignment = 10
                        ' Unlike the other three combo columns, this one's combo box is not set
                        ' Locked, and CellChange checks whatever text the cell receives.
                        .CellType = FlexCell.CellTypeEnum.ComboBox
                    End With
                Case STcolname.单位
                    With Table_Grid1.Column(val)
                        .Width = 50
                        .Alignment = 10
                        .CellType = FlexCell.CellTypeEnum.ComboBox
                    End With
                    Table_Grid1.ComboBox(val).Locked = True
                Case STcolname.打开方式
                    With Table_Grid1.Column(val)
                        .Width = 80
                        .Alignment = 10
                        .CellType = FlexCell.CellTypeEnum.ComboBox
                    End With
                    Table_Grid1.ComboBox(val).Locked = True
                Case STcolname.服务类型
                    With Table_Grid1.Column(val)
                        .Width = 100
                        .Alignment = 10
                        .CellType = FlexCell.CellTypeEnum.ComboBox
                    End With
                    Table_Grid1.ComboBox(val).Locked = True
                Case Else
                    Exit Sub
            End Select
        Next
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Row 0 is the header and is never deleted.
        If Table_Grid1.ActiveCell.Row <= 0 Then Exit Sub
        Table_Grid1.Row(Table_Grid1.ActiveCell.Row).Delete()
    End Sub

    Private Sub Table_Grid1_ComboDropDown(Sender As Object, e As FlexCell.Grid.ComboDropDownEventArgs) Handles Table_Grid1.ComboDropDown
        If e.Row <= 0 Then Exit Sub
        ' Items are rebuilt on every drop-down from the lists filled on load; column 0 gets none.
        Table_Grid1.ComboBox(e.Col).Items.Clear()
        Select Case e.Col
            Case STcolname.行号
            Case STcolname.延时
                Table_Grid1.ComboBox(e.Col).Items.AddRange(Dic_3.ToArray)
            Case STcolname.单位
                Table_Grid1.ComboBox(e.Col).Items.AddRange(Dic_4.ToArray)
            Case STcolname.打开方式
                Table_Grid1.ComboBox(e.Col).Items.AddRange(Dic_2.ToArray)
            Case STcolname.服务类型
                Table_Grid1.ComboBox(e.Col).Items.AddRange(Dic_1.ToArray)
            Case Else
                Exit Sub
        End Select
    End Sub
End Class
