' Edits one host's service list in a grid and converts it to and from text, with entries separated
' by LF and each entry holding the fields "address,mode,delay,unitcode,flag". G_hostNode and
' G_input must be set before the form loads. Load fills the option lists from the host's child
' nodes and fixed tables, then LoadInputText parses G_input into grid rows. The grid event
' handlers keep cells within those lists, and Button1 turns each row back into text through
' showSelectedIndexVal, writes the result to G_result and closes with OK. The shared CheckDataIsOk
' and Getservername work on the same text format without opening the form.
Option Compare Text

Public Class ServiceAttribute
	''' <summary>
	''' Host whose child Nodes supply the device choices; if it is Nothing when the form loads, the
	''' dialog cancels itself.
	''' </summary>
	Public G_hostNode As DeviceChildNodeClass
	Public G_input As String
	Private g_dicComboBox1 As Dictionary(Of String, String)
	''' <summary>
	''' Set only when Button1 collects every row without error; a failed collection leaves it partly
	''' built.
	''' </summary>
	Public G_result As String
	''' <summary>
	''' Device choices formatted as "LoopAddr:Name", one per child node of the host.
	''' </summary>
	Private Dic_1 As List(Of String)
	Private Dic_2 As List(Of String)
	''' <summary>
	''' Delay choices "0" to "255" as strings, compared by exact text in CellChange.
	''' </summary>
	Private Dic_3 As List(Of String)
	Private Dic_4 As List(Of String)
	Private Sub ServiceAttribute_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		InitTable()
		' Closing here returns Cancel without parsing G_input, so the lists below stay Nothing.
		If IsNothing(G_hostNode) Then
			MsgBox("未选择主机，请先选择主机再进行配置！")
			Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
			Me.Close()
		Else
			Dic_1 = New List(Of String)
			Dic_2 = New List(Of String)
			Dic_3 = New List(Of String)
			Dic_4 = New List(Of String)
			For Each tmpsubnode In G_hostNode.Nodes
				Dic_1.Add(String.Format("{0}:{1}", tmpsubnode.LoopAddr, tmpsubnode.Name))
			Next
			' Order matters: ComboDropDown offers only indexes 0 and 1 (close and open) for
			' devices other than "1:入住服务".
			Dic_2.AddRange(New String() {"2:关闭", "1:打开", "3:置位首次取电", "4:仅取电"})
			For i = 0 To 255
				Dic_3.Add(i)
			Next
			Dic_4.AddRange(New String() {"毫秒", "秒", "分钟", "小时", "天"})
			LoadInputText(G_input)
		End If

	End Sub
	''' <summary>
	''' Returns True for empty text, and also when every line has five fields, the first four parse
	''' as integers, the address matches a child's LoopAddr, the mode is 1 to 4, the delay is 0 to
	''' 255 and the unit is 1 to 5; the fifth field is not checked.
	''' </summary>
	Public Shared Function CheckDataIsOk(datastr As String, hostNode As DeviceChildNodeClass) As Boolean
		If String.IsNullOrEmpty(datastr) Then
			Return True
		End If
		' A trailing LF produces an empty last line with one field, so the whole text fails.
		Dim ListOrders() As String = datastr.Split(vbLf)
		Dim iret As Boolean
		For Each itmstr In ListOrders
			iret = False
			Dim tmp() As String = itmstr.Split(",")
			If tmp.Length <> 5 Then
				Return False
			End If
			Dim lstint(3) As Integer
			' And, not AndAlso, so all four TryParse calls run and fill lstint before the result
			' is tested.
			If (Integer.TryParse(tmp(0), lstint(0)) And
				Integer.TryParse(tmp(1), lstint(1)) And
				Integer.TryParse(tmp(2), lstint(2)) And
				Integer.TryParse(tmp(3), lstint(3))) = False Then
				Return False
			End If
			If IsNothing(hostNode) Then
				Return False
			End If
			For Each itm In hostNode.Nodes
				' The address is compared after parsing and reformatting, so an input of "007" is
				' compared as "7".
				If itm.LoopAddr.Equals(lstint(0).ToString) Then
					iret = True
					If lstint(1) = 2 OrElse lstint(1) = 1 OrElse lstint(1) = 3 OrElse lstint(1) = 4 Then
					Else
						Return False
					End If
					If lstint(2) >= 0 AndAlso lstint(2) <= 255 Then
					Else
						Return False
					End If
					If lstint(3) >= 1 AndAlso lstint(3) <= 5 Then
					Else
						Return False
					End If
					Exit For
				End If
			Next
			If iret = False Then
				Return False
			End If
		Next
		Return True
	End Function
	''' <summary>
	''' Returns the Name of the first child whose LoopAddr equals datastr, or an empty string;
	''' hostNode must not be Nothing.
	''' </summary>
	Public Shared Function Getservername(datastr As String, hostNode As DeviceChildNodeClass) As String
		Dim rtn As String = String.Empty
		For Each itm In hostNode.Nodes
			If itm.LoopAddr.Equals(datastr) Then
				Return itm.Name
			End If
		Next
		Return rtn
	End Function
	''' <summary>
	''' Adds one grid row per LF-separated entry and fills each cell only when its field maps onto
	''' an option list; the fifth field is not loaded.
	''' </summary>
	Private Sub LoadInputText(inputstr As String)
		If String.IsNullOrEmpty(inputstr) Then
			Return
		End If
		Dim tmparr() As String = inputstr.Split(vbLf)
		Dim str1 As String
		Dim str2 As String
		Dim str3 As String
		Dim str4 As String
		For Each itmstr In tmparr
			str1 = String.Empty
			str2 = String.Empty
			str3 = String.Empty
			str4 = String.Empty
			' The row is added before parsing, so even a malformed entry shows up as a row to
			' correct.
			Table_Grid1.AddItem("", True)
			Dim ArrStr() As String = itmstr.Split(",")
			If ArrStr.Length > 0 Then '选择相应设备
				For tmpi = 0 To Dic_1.Count - 1
					' The colon is appended so that address "1" matches "1:..." but not "12:...".
					If CStr(Dic_1(tmpi)).StartsWith(ArrStr(0) & ":") Then
						str1 = Dic_1(tmpi)
						Table_Grid1.Cell(Table_Grid1.Rows - 1, 4).Text = str1
						Exit For
					End If
				Next
			End If
			If ArrStr.Length > 1 Then '选择入住服务
				For tmpi = 0 To Dic_2.Count - 1
					' Substring match: "1" finds "1:打开" and skips "2:关闭", which comes first.
					If CStr(Dic_2(tmpi)).Contains(ArrStr(1)) Then
						str2 = Dic_2(tmpi)
						Table_Grid1.Cell(Table_Grid1.Rows - 1, 3).Text = str2
						Exit For
					End If
				Next
			End If
			If ArrStr.Length > 2 Then '选择打开方式
				For tmpi = 0 To Dic_3.Count - 1
					' Shorter numbers come first in the list, so "5" matches "5" itself before it
					' reaches "15" or "50".
					If CStr(Dic_3(tmpi)).Contains(ArrStr(2)) Then
						str3 = Dic_3(tmpi)
						Table_Grid1.Cell(Table_Grid1.Rows - 1, 1).Text = str3
						Exit For
					End If
				Next
			End If
			If ArrStr.Length > 3 Then '选择延时时间单位
				' The unit code becomes its name, for example "2" becomes "秒"; an unknown code
				' gives an empty string and leaves the cell blank.
				Dim tmpstr = FGetDelayUnit(ArrStr(3))
				For tmpi = 0 To Dic_4.Count - 1
					If CStr(Dic_4(tmpi)).Equals(tmpstr) Then
						str4 = tmpstr
						Table_Grid1.Cell(Table_Grid1.Rows - 1, 2).Text = str4
						Exit For
					End If
				Next
			End If
			If (String.IsNullOrEmpty(str1) OrElse
					String.IsNullOrEmpty(str2) OrElse
					String.IsNullOrEmpty(str3)) OrElse
					String.IsNullOrEmpty(str4) Then
				' Only the first empty field in device, mode, delay, unit order is marked, unlike
				' Button1, which marks them all.
				If String.IsNullOrEmpty(str1) Then
					Table_Grid1.Range(Table_Grid1.Rows - 1, 4, Table_Grid1.Rows - 1, 4).BackColor = Color.OrangeRed
				ElseIf String.IsNullOrEmpty(str2) Then
					Table_Grid1.Range(Table_Grid1.Rows - 1, 3, Table_Grid1.Rows - 1, 3).BackColor = Color.OrangeRed
				ElseIf String.IsNullOrEmpty(str3) Then
					Table_Grid1.Range(Table_Grid1.Rows - 1, 1, Table_Grid1.Rows - 1, 1).BackColor = Color.OrangeRed
				ElseIf String.IsNullOrEmpty(str4) Then
					Table_Grid1.Range(Table_Grid1.Rows - 1, 2, Table_Grid1.Rows - 1, 2).BackColor = Color.OrangeRed
				End If
			Else
				Table_Grid1.Range(Table_Grid1.Rows - 1, 0, Table_Grid1.Rows - 1, 4).BackColor = Color.White
			End If
		Next
	End Sub

	''' <summary>
	''' Builds one entry: the codes before ":" in the device and mode texts, the delay as typed, the
	''' unit name turned into its code, and c5. For example, "12:灯","1:打开","30","秒" becomes
	''' "12,1,30,2,".
	''' </summary>
	Public Function showSelectedIndexVal(c1 As String, c2 As String, c3 As String, c4 As String, c5 As String) As String
		Dim rtn As String = String.Empty
		Dim tmparr() As String = c1.Split(":")
		Dim tmparr2() As String = c2.Split(":")
		Dim str4val = GetDelayUnit(c4)
		rtn = String.Format("{0},{1},{2},{3},{4}", tmparr(0).Trim, tmparr2(0).Trim, c3.Trim, str4val.Trim, c5.Trim)
		Return rtn
	End Function

	Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
		G_result = String.Empty
		Dim str As String = String.Empty
		Dim str1, str2, str3, str4, IsVisible As String
		' Row 0 is the header, so data starts at row 1.
		For tmprow = 1 To Table_Grid1.Rows - 1
			str1 = Table_Grid1.Cell(tmprow, 4).Text.Trim
			str2 = Table_Grid1.Cell(tmprow, 3).Text.Trim
			str3 = Table_Grid1.Cell(tmprow, 1).Text.Trim
			str4 = Table_Grid1.Cell(tmprow, 2).Text.Trim
			IsVisible = Table_Grid1.Cell(tmprow, 5).Text.Trim
			If (String.IsNullOrEmpty(str1) OrElse
					String.IsNullOrEmpty(str2) OrElse
					String.IsNullOrEmpty(str3)) OrElse
					String.IsNullOrEmpty(str4) Then
				' The first incomplete row stops the scan and the dialog stays open so the marked
				' cells can be fixed.
				MsgBox(String.Format("添加服务数据异常,行号:{0}", tmprow))
				If String.IsNullOrEmpty(str1) Then
					Table_Grid1.Range(tmprow, 4, tmprow, 4).BackColor = Color.OrangeRed
				End If
				If String.IsNullOrEmpty(str2) Then
					Table_Grid1.Range(tmprow, 3, tmprow, 3).BackColor = Color.OrangeRed
				End If
				If String.IsNullOrEmpty(str3) Then
					Table_Grid1.Range(tmprow, 1, tmprow, 1).BackColor = Color.OrangeRed
				End If
				If String.IsNullOrEmpty(str4) Then
					Table_Grid1.Range(tmprow, 2, tmprow, 2).BackColor = Color.OrangeRed
				End If
				Exit Sub
			End If
			str = showSelectedIndexVal(str1, str2, str3, str4, IsVisible)
			' Each entry is prefixed with LF; the Trim below removes the leading one.
			G_result = String.Format("{0}{1}{2}", G_result, vbLf, str)
		Next
		G_result = G_result.Trim
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub
	''' <summary>
	''' The values are grid column indexes, and the names are also used as header text; max (6) is
	''' the column count.
	''' </summary>
	Public Enum STcolname
		<ComponentModel.Description("输入序号")>
		行号 = 0
		<ComponentModel.Description("设备别名")>
		延时 = 1
		<ComponentModel.Description("背光")>
		单位 = 2
		打开方式
		服务类型
		显示服务
		max
	End Enum
	Private Function GetDelayUnit(str As String) As String
		Dim rtn As Integer
		Select Case str
			Case "毫秒"
				rtn = 1
			Case "秒"
				rtn = 2
			Case "分钟"
				rtn = 3
			Case "小时"
				rtn = 4
			Case "天"
				rtn = 5
			Case Else
				' Unknown names fall back to code 1, the first unit in the list.
				rtn = 1
		End Select
		Return rtn.ToString
	End Function
	Private Function FGetDelayUnit(str As String) As String
		Dim rtn As String = String.Empty
		Select Case str
			Case "1"
				rtn = "毫秒"
			Case "2"
				rtn = "秒"
			Case "3"
				rtn = "分钟"
			Case "4"
				rtn = "小时"
			Case "5"
				rtn = "天"
			Case Else
		End Select
		Return rtn.ToString
	End Function

	''' <summary>
	''' New rows get delay 0, milliseconds and open mode, and leave the device empty for the user to
	''' choose.
	''' </summary>
	Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
		Table_Grid1.AddItem("", True)
		Table_Grid1.Cell(Table_Grid1.Rows - 1, 1).Text = "0"
		Table_Grid1.Cell(Table_Grid1.Rows - 1, 2).Text = "毫秒"
		Table_Grid1.Cell(Table_Grid1.Rows - 1, 3).Text = "1:打开"
	End Sub

	Private Sub Table_Grid1_CellChange(Sender As Object, e As FlexCell.Grid.CellChangeEventArgs) Handles Table_Grid1.CellChange
		If e.Row > 0 Then
			If e.Col = 4 Then
				' The first-power option is added only when the list has exactly two entries and
				' removed only when it has three.
				If Table_Grid1.Cell(e.Row, 4).Text = "1:入住服务" Then
					If Dic_2.Count = 2 Then
						Dic_2.Add("3:置位首次取电")
					End If
				Else
					If Table_Grid1.Cell(e.Row, 3).Text = "3:置位首次取电" OrElse Table_Grid1.Cell(e.Row, 3).Text = "4:仅取电" Then
						' The spaced text still works in showSelectedIndexVal: splitting on ":"
						' gives "1 ", which trims to "1".
						Table_Grid1.Cell(e.Row, 3).Text = "1 : 打开"
					End If
					If Dic_2.Count = 3 Then
						Dic_2.Remove("3:置位首次取电")
					End If
				End If
			End If
			If e.Col = 1 Then
				If String.IsNullOrEmpty(Table_Grid1.Cell(e.Row, e.Col).Text) Then
					' The delay combo is not locked, so typed text is forced back to a listed
					' value; for example, "300" becomes "0".
					Table_Grid1.Cell(e.Row, e.Col).Text = 0
					Exit Sub
				End If
				For Each tmp In Dic_3
					If tmp.Equals(Table_Grid1.Cell(e.Row, e.Col).Text) Then
						Exit Sub
					End If
				Next
				Table_Grid1.Cell(e.Row, e.Col).Text = 0
			End If
			' Clears the OrangeRed error mark once an edited cell has text; the delay paths above
			' exit before reaching this.
			If Not String.IsNullOrEmpty(Table_Grid1.Cell(e.Row, e.Col).Text) Then
				Table_Grid1.Cell(e.Row, e.Col).BackColor = Color.White
			End If
		End If
	End Sub
	Private Sub InitTable()
		' Leaves only the header row; LoadInputText and Button2 add the data rows.
		Table_Grid1.Rows = 1
		Table_Grid1.Cols = STcolname.max
		Table_Grid1.ExtendLastCol = True
		For i = 0 To CInt(STcolname.max) - 1
			Table_Grid1.Cell(0, i).Text = [Enum].GetName(GetType(STcolname), i)
			Select Case i
				Case STcolname.行号
					With Table_Grid1.Column(i)
						.Width = 50
						.Locked = True
					End With
				Case STcolname.延时
					With Table_Grid1.Column(i)
						.Width = 50
						.Alignment = FlexCell.AlignmentEnum.CenterCenter
						' Unlike the other combo columns it stays unlocked, so a typed delay is
						' validated in CellChange.
						.CellType = FlexCell.CellTypeEnum.ComboBox
					End With
				Case STcolname.单位
					With Table_Grid1.Column(i)
						.Width = 50
						.Alignment = FlexCell.AlignmentEnum.CenterCenter
						.CellType = FlexCell.CellTypeEnum.ComboBox
					End With
					Table_Grid1.ComboBox(i).Locked = True
				Case STcolname.打开方式
					With Table_Grid1.Column(i)
						.Width = 80
						.Alignment = FlexCell.AlignmentEnum.CenterCenter
						.CellType = FlexCell.CellTypeEnum.ComboBox
					End With
					Table_Grid1.ComboBox(i).Locked = True
				Case STcolname.服务类型
					With Table_Grid1.Column(i)
						.Width = 180
						.Alignment = FlexCell.AlignmentEnum.CenterCenter
						.CellType = FlexCell.CellTypeEnum.ComboBox
					End With
					Table_Grid1.ComboBox(i).Locked = True
				Case STcolname.显示服务
					With Table_Grid1.Column(i)
						.Width = 30
						.Alignment = FlexCell.AlignmentEnum.CenterCenter
						.CellType = FlexCell.CellTypeEnum.CheckBox
					End With
				Case Else
					Exit Sub
			End Select
		Next
	End Sub

	''' <summary>
	''' The guard keeps the header row from being deleted.
	''' </summary>
	Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
		If Table_Grid1.ActiveCell.Row > 0 Then
			Table_Grid1.Row(Table_Grid1.ActiveCell.Row).Delete()
		End If
	End Sub

	Private Sub Table_Grid1_ComboDropDown(Sender As Object, e As FlexCell.Grid.ComboDropDownEventArgs) Handles Table_Grid1.ComboDropDown
		If e.Row > 0 Then
			' The list is rebuilt on every drop-down because the mode choices depend on each row's
			' device.
			Table_Grid1.ComboBox(e.Col).Items.Clear()
			Select Case e.Col
				Case STcolname.行号
					Exit Sub
				Case STcolname.延时
					Table_Grid1.ComboBox(e.Col).Items.AddRange(Dic_3.ToArray)
				Case STcolname.单位
					Table_Grid1.ComboBox(e.Col).Items.AddRange(Dic_4.ToArray)
				Case STcolname.打开方式
					Dim tmpv = Table_Grid1.Cell(e.Row, 4).Text.Trim
					' Only that device row offers all four modes; every other row gets close and
					' open.
					If tmpv.Equals("1:入住服务") Then
						Table_Grid1.ComboBox(e.Col).Items.AddRange(Dic_2.ToArray)
					Else
						Table_Grid1.ComboBox(e.Col).Items.Add(Dic_2(0))
						Table_Grid1.ComboBox(e.Col).Items.Add(Dic_2(1))
					End If
				Case STcolname.服务类型
					Table_Grid1.ComboBox(e.Col).Items.AddRange(Dic_1.ToArray)
				Case STcolname.显示服务
					Exit Sub
				Case Else
					Exit Sub
			End Select
		End If
	End Sub
End Class
