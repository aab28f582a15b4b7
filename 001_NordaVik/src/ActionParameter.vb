' Dialog that lets a user build a list of timed device commands for one device type and returns
' them as text. The caller first calls GetEquipmentParameter, which fills the method list (Grid1,
' ComboBox1) from the device class and stores any existing command text. Load then builds the
' value lists, parses that text into ParamDic and CmdGrid, and selects the first method, which
' rebuilds the parameter grid Table_Grid1. Button2 turns the current parameter rows into a
' ParamDic entry and a CmdGrid row, Button3 removes one, and Button1 writes every CmdGrid row back
' out as text in G_Result. CheckDataIsOk validates such text against the device classes without
' opening the form, and Option Compare Text makes Select Case string matching ignore case while
' the String.Equals calls stay case-sensitive.
Option Compare Text

Imports FlexCell

''' <summary>
''' Every command line handled here has the form delay,unitcode,param1,…,methodName,description; the
''' description is the '*'-joined visible parameter values and also serves as the ParamDic key.
''' </summary>
Public Class ActionParameter
    ''' <summary>
    ''' Names of the methods of the device class matched in GetDevTypeParameter; it feeds both
    ''' ComboBox1 and Grid1.
    ''' </summary>
    Dim Dic_1 As List(Of String) '设备方法名list
    ''' <summary>
    ''' Allowed values for the delay row, the numbers 0 through 255 as strings, which is the same
    ''' range CheckDataIsOk accepts.
    ''' </summary>
    Dim Dic_3 As List(Of String) '延时时间
    ''' <summary>
    ''' Allowed volume values 1 through 10. They are kept in Dic_2 under "音量值" with no row of their
    ''' own, so CellChanging can relabel row 5 and the dropdown still finds a list.
    ''' </summary>
    Dim Dic_5 As List(Of String) '音量Value
    ''' <summary>
    ''' Unit names offered in the unit row; GetDelayUnit turns the chosen one into the code 1 to 5.
    ''' </summary>
    Dim Dic_4 As List(Of String) '延时时间单位
    ''' <summary>
    ''' Maps each parameter name to the allowed values for the method currently selected. It is
    ''' rebuilt by AddParameterrow and read by the dropdown, the cell-change reset and CellChanging.
    ''' </summary>
    Dim Dic_2 As Dictionary(Of String, List(Of String)) '名称-Value
    ''' <summary>
    ''' Device class catalogue from GetEquipmentParameter; AddParameterrow walks it on every method
    ''' selection, so it must be set first.
    ''' </summary>
    Dim g_BasicClasses As DeviceObjectClasses
    ''' <summary>
    ''' Device type name. String.Equals compares it against upper-cased class names, so only an
    ''' upper-case value matches there, while Select Case on it ignores case.
    ''' </summary>
    Dim g_nodename As String
    Public g_ExecutionMode As String
    Public g_DevNodename As String '父节点名称 用来区分节点自己增加的判断
    Public KeyName As String
    ''' <summary>
    ''' Existing command text stored by GetEquipmentParameter; Load parses it unless it is empty or
    ''' "高级".
    ''' </summary>
    Public G_input As String
    ''' <summary>
    ''' Output text built by Button1.
    ''' </summary>
    Public G_Result As String
    ''' <summary>
    ''' Maps a description key to a dictionary of method name and parameter string, where each
    ''' parameter string ends in a comma. One key may hold several methods, as with the extra
    ''' fan-speed or temperature entry.
    ''' </summary>
    Private ParamDic As Dictionary(Of String, Dictionary(Of String, String))
    ''' <summary>
    ''' Grid1 row last highlighted; it starts at the header row 0.
    ''' </summary>
    Public oldrow As Integer = 0
    ''' <summary>
    ''' Set by CellChanging while it rewrites cells, so CellChange does not reset those values.
    ''' </summary>
    Public IsCellChange As Boolean
    ''' <summary>
    ''' The order of steps matters here. The value lists and ParamDic must exist before setrowdata
    ''' fills them and before SelectedIndex = 0 fires SelectedIndexChanged, which builds the
    ''' parameter rows from Dic_2, Dic_3, Dic_4 and Dic_5.
    ''' </summary>
    Private Sub ActionParameter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dic_3 = New List(Of String)
        Dic_4 = New List(Of String)
        Dic_5 = New List(Of String)

        ParamDic = New Dictionary(Of String, Dictionary(Of String, String))

        ' A single pass fills both lists: Dic_3 gets every value from 0 to 255 and Dic_5 only 1 to
        ' 10. Implicit conversion stores the integers as strings.
        For i = 0 To 255
            If i < 11 AndAlso i > 0 Then Dic_5.Add(i)
            Dic_3.Add(i)
        Next

        initCmdGrid()

        Dic_4.AddRange(New String() {"秒", "毫秒", "分钟", "小时", "天"})

        If Not (String.IsNullOrEmpty(G_input) OrElse G_input.Equals("高级")) Then
            setrowdata(G_input)
        End If

        ' Changing the index from a new combo's initial -1 raises SelectedIndexChanged, so the
        ' first method's parameters are shown.
        ComboBox1.SelectedIndex = 0

    End Sub


    ''' <summary>
    ''' Confirms the dialog. Each CmdGrid row's description is looked up in ParamDic and yields one
    ''' line per stored method: value string, then method name, then description. Example: key
    ''' "0*秒*30" holding 设置播放音量 with "0,2,30," gives "0,2,30,设置播放音量,0*秒*30". Line feeds join the
    ''' lines.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        G_Result = ""
        Dim tempstr = String.Empty
        Dim strResult As String
        Dim dic As Dictionary(Of String, String) 'key=设备名称 val = 方法参数
        ' With only the header row there is nothing to return: OK closes with an empty G_Result,
        ' and Cancel keeps the dialog open.
        If CmdGrid.Rows <= 1 Then
            If MsgBox("未选择设备方法！！", vbOKCancel) = vbOK Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else

            End If
            Return
        End If

        strResult = String.Empty
        For Index = 1 To CmdGrid.Rows - 1
            strResult = CmdGrid.Cell(Index, 2).Text
            ' Button2 and setrowdata add each CmdGrid row together with its ParamDic key, and
            ' Button3 removes both together, so this lookup relies on the two staying in step.
            dic = ParamDic(strResult)
            For Each _KeyValuePair As KeyValuePair(Of String, String) In dic
                G_Result = String.Format("{0}{1}{2},{3}{4}", G_Result, _KeyValuePair.Value, _KeyValuePair.Key, strResult, vbLf)
            Next
        Next
        ' Drops the line feed left after the last line.
        If G_Result.Length > 0 Then
            G_Result = G_Result.Substring(0, G_Result.Length - 1)
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Must run before the form is shown. It sets the device type and catalogue, fills the method
    ''' lists and the empty parameter grid, and stores datastr for Load to parse. Without a
    ''' catalogue it only shows a message and leaves all of this unset.
    ''' </summary>
    Public Sub GetEquipmentParameter(ByVal devtype As String, ByVal datastr As String, BasicClasses As DeviceObjectClasses)
        If IsNothing(BasicClasses) Then
            MsgBox("基类加载失败！")
            Return
        End If
        g_BasicClasses = BasicClasses
        g_nodename = devtype

        GetDevTypeParameter(devtype)
        initTable()
        AddTableRow()

        ' ComboBox1 and Grid1 receive the same names; Grid1_Click maps a clicked row to a combo
        ' item by its text.
        ComboBox1.Items.AddRange(Dic_1.ToArray)
        inittable2(Dic_1)
        G_input = datastr
    End Sub

    ''' <summary>
    ''' Rebuilds Grid1 as a locked list of method names below a header row, so row i+1 holds li(i).
    ''' </summary>
    Public Sub inittable2(li As List(Of String))
        If IsNothing(li) Then Return
        Grid1.Rows = li.Count + 1
        Grid1.Cols = 2
        Grid1.ExtendLastCol = True
        Grid1.Column(0).Visible = True
        Grid1.Locked = True
        Grid1.Cell(0, 1).Text = "设备方法名稱"
        For i = 0 To li.Count - 1
            Grid1.Cell(i + 1, 1).Text = li(i)
        Next
    End Sub

    ''' <summary>
    ''' Parses command text back into ParamDic and CmdGrid, the reverse of Button1. The last comma
    ''' field is the key and the one before it is the method name. The fields before the first field
    ''' equal to the method name form the parameter string, each followed by a comma. Example:
    ''' "0,2,30,设置播放音量,0*秒*30" gives key "0*秒*30", method 设置播放音量 and params "0,2,30,".
    ''' </summary>
    Private Sub setrowdata(datastr As String)
        If String.IsNullOrEmpty(datastr) Then Return
        Dim arr = datastr.Split(vbLf)
        If IsNothing(arr) OrElse arr.Length = 0 Then Return

        Dim dic As Dictionary(Of String, String) 'key=设备名称 val = 方法参数


        For Each str As String In arr
            Dim arr2 = str.Split(",")
            Dim dicstr As String = String.Empty
            ' A line needs at least three fields to hold parameters, a method and a key, so
            ' shorter lines are skipped.
            If arr2.Length <= 2 Then
                Continue For
            End If

            dicstr = String.Format("{0}", arr2(arr2.Length - 1))

            ' A key seen before gets the extra method added to its existing entry and no new grid
            ' row. This rebuilds the two-method entries that Button2 makes for fan speed and floor
            ' temperature.
            If ParamDic.ContainsKey(dicstr) Then
                dic = ParamDic.Item(dicstr)
                Dim params = String.Empty
                For Each _str In arr2
                    If (_str.Equals(arr2(arr2.Length - 2))) Then Exit For
                    params = String.Format("{0}{1},", params, _str)
                Next

                If params.Length > 0 Then
                    dic.Add(arr2(arr2.Length - 2), params)
                End If
            Else
                dic = New Dictionary(Of String, String)
                Dim params = String.Empty
                For Each _str In arr2
                    If (_str.Equals(arr2(arr2.Length - 2))) Then Exit For
                    params = String.Format("{0}{1},", params, _str)
                Next

                ' A new key with an empty parameter string is dropped entirely. Otherwise it gets
                ' both a ParamDic entry and a CmdGrid row.
                If params.Length > 0 Then
                    dic.Add(arr2(arr2.Length - 2), params)
                    ParamDic.Add(dicstr, dic)
                    CmdGrid.AddItem("", True)
                    CmdGrid.Cell(CmdGrid.Rows - 1, 1).Text = arr2(arr2.Length - 2)
                    CmdGrid.Cell(CmdGrid.Rows - 1, 2).Text = arr2(arr2.Length - 1)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Has no body, so the call in GetEquipmentParameter has no effect.
    ''' </summary>
    Private Sub AddTableRow()
    End Sub

    ''' <summary>
    ''' Collects the method names of each device class whose upper-cased name equals devtype. If
    ''' several classes match, their names are appended in turn; if none match, Dic_1 stays empty.
    ''' </summary>
    Private Sub GetDevTypeParameter(ByVal devtype As String)

        Dic_1 = New List(Of String)
        For Each devtype1 In g_BasicClasses.DeviceClass
            If devtype1.Name.ToUpper.Equals(devtype) Then
                For Each method In devtype1.Methods
                    Dic_1.Add(method.Name)
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' All rows share one combo for the column, so each time the dropdown opens it is refilled with
    ''' the allowed list for that row's parameter name.
    ''' </summary>
    Private Sub Table_Grid1_ComboDropDown(ByVal Sender As Object, ByVal e As FlexCell.Grid.ComboDropDownEventArgs) Handles Table_Grid1.ComboDropDown
        If e.Row > 0 Then
            Table_Grid1.ComboBox(e.Col).Items.Clear()
            Dim paramname = Table_Grid1.Cell(e.Row, 1).Text
            ' This reads the value of the row above, which the 音量高级设置 rule below tests.
            Dim paramvalue = Table_Grid1.Cell(e.Row - 1, 2).Text
            Dim newData = Dic_2(paramname)
            Table_Grid1.ComboBox(e.Col).Items.AddRange(newData.ToArray)
            ' For 音量高级设置, when the row above is "1 静音", the first two choices of the "选项" row are
            ' removed from the dropdown only; the list in Dic_2 is not changed.
            If ComboBox1.Text.Equals("音量高级设置") Then
                If paramname.Equals("选项") AndAlso paramvalue.Equals("1 静音") Then
                    Table_Grid1.ComboBox(e.Col).Items.RemoveAt(0)
                    Table_Grid1.ComboBox(e.Col).Items.RemoveAt(0)
                End If

            End If

        End If
    End Sub


    ''' <summary>
    ''' Rebuilds Dic_2 and every data row of Table_Grid1 for the method named in ComboBox1. Row 1 is
    ''' always the delay (default "0") and row 2 the unit (default "秒"). One row per method
    ''' parameter follows in catalogue order, showing its default. CellChanging, the MUSIC rules and
    ''' Button2 rely on these fixed positions.
    ''' </summary>
    Public Sub AddParameterrow()
        Dim rowcount As Integer = Table_Grid1.Rows - 1
        Dim sRow, id As Integer
        id = 0
        Dim testcombostr As String = ComboBox1.Text
        Dic_2 = New Dictionary(Of String, List(Of String))
        Dic_2.Clear()
        ' Deleting the last row once for each data row empties the grid down to its header.
        For i = 0 To rowcount
            If i > 0 Then
                Table_Grid1.Row(Table_Grid1.Rows - 1).Delete()
            End If
        Next
        Dic_2.Add("延时时间", Dic_3)
        Table_Grid1.AddItem("", True)
        Table_Grid1.Cell(Table_Grid1.Rows - 1, 1).Text = "延时时间"
        Table_Grid1.Cell(Table_Grid1.Rows - 1, 2).Text = "0"
        Dic_2.Add("延时单位", Dic_4)
        ' The volume list is registered without a row so that CellChanging can relabel row 5 to
        ' use it.
        Dic_2.Add("音量值", Dic_5)
        Table_Grid1.AddItem("", True)
        Table_Grid1.Cell(Table_Grid1.Rows - 1, 1).Text = "延时单位"
        Table_Grid1.Cell(Table_Grid1.Rows - 1, 2).Text = "秒"

        For Each devtype1 In g_BasicClasses.DeviceClass
            If devtype1.Name.ToUpper.Equals(g_nodename) Then
                For Each MethodS In devtype1.Methods
                    If MethodS.Name.Equals(testcombostr) Then
                        For Each paramS In MethodS.Params
                            Dim tempdatalist As New List(Of String)
                            ' A "无" parameter offers only 0.
                            If paramS.Name.Equals("无") Then
                                tempdatalist.Add(0)
                            Else
                                ' List ranges use the comma-separated entries as given. The first
                                ' entry is removed and put back at the front, so it stays first
                                ' and is the fallback value in CellChange.
                                If paramS.DataType.Equals("List") Then
                                    Dim rangarr = paramS.DataRange.Split(",")
                                    tempdatalist.AddRange(rangarr)
                                    tempdatalist.Remove(rangarr(0))
                                    tempdatalist.Insert(0, rangarr(0))
                                ElseIf paramS.DataType.Equals("Integer") Then
                                    Dim rangarr = paramS.DataRange.Split(",")
                                    Dim minval As Integer = 0
                                    Dim maxval As Integer = 1
                                    Integer.TryParse(rangarr(0), minval)
                                    Integer.TryParse(rangarr(1), maxval)
                                    For i = minval To maxval
                                        tempdatalist.Add(i)
                                    Next
                                    tempdatalist.Remove(paramS.DataDefault)
                                    tempdatalist.Insert(0, paramS.DataDefault)
                                End If
                            End If
                            ' When two parameters share a name, Dic_2 keeps the first list,
                            ' although both rows are still added.
                            If Dic_2.ContainsKey(paramS.Name) = False Then
                                Dic_2.Add(paramS.Name, tempdatalist)
                            End If
                            Table_Grid1.AddItem("", True)
                            Table_Grid1.Cell(Table_Grid1.Rows - 1, 1).Text = paramS.Name
                            Table_Grid1.Cell(Table_Grid1.Rows - 1, 2).Text = paramS.DataDefault
                        Next
                        ' Only the first method with the selected name is used.
                        Exit For
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Resets Table_Grid1 to a header row, a locked name column and a value column of combo cells.
    ''' Owner-draw mode hands the painting of the value cells to OwnerDrawCell.
    ''' </summary>
    Public Sub initTable()
        Table_Grid1.Rows = 1
        Table_Grid1.Cols = 3
        Table_Grid1.ExtendLastCol = True
        Table_Grid1.DrawMode = FlexCell.DrawModeEnum.OwnerDraw
        Table_Grid1.Cell(0, 1).Text = "属性"
        Table_Grid1.Cell(0, 2).Text = "属性值"
        Table_Grid1.Column(1).Width = 130
        Table_Grid1.Column(2).Width = 100
        Table_Grid1.Column(1).Alignment = 10
        With Table_Grid1.Column(2)
            .Alignment = 10
            .CellType = FlexCell.CellTypeEnum.ComboBox
        End With
        Table_Grid1.Column(1).Locked = True

    End Sub

    ''' <summary>
    ''' Maps a unit name to its numeric code: 毫秒 1, 秒 2, 分钟 3, 小时 4, 天 5. Any other text falls back
    ''' to "1". Example: "分钟" gives "3".
    ''' </summary>
    Private Function GetDelayUnit(str As String) As String
        Dim iunit As Integer
        Select Case str
            Case "毫秒"
                iunit = 1
            Case "秒"
                iunit = 2
            Case "分钟"
                iunit = 3
            Case "小时"
                iunit = 4
            Case "天"
                iunit = 5
            Case Else
                iunit = 1
        End Select
        Return iunit.ToString
    End Function

    ''' <summary>
    ''' Runs on every method change. It first rebuilds the parameter rows, then applies
    ''' per-device-type rules that trim the method list in Grid1 and hide or add parameter rows.
    ''' Under Option Compare Text the cases match g_nodename in any case.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        AddParameterrow()

        Select Case g_nodename
            Case "PB_STRIP_DEVICE", "PB_LINE_CONTROL"

            ' For 开关机功能, row 3 (the first method parameter) is hidden. In Button2 hidden rows
            ' still feed the parameter string but not the description key.
            Case "DIMMING", "RELAY", "Temp"
                For Index = 2 To Grid1.Rows - 1
                    If Grid1.Cell(Grid1.Rows - 1, 1).Text.Equals("全局调光") Then
                    End If
                Next
                Select Case ComboBox1.Text
                    Case "开关机功能"
                        If Table_Grid1.Rows > 3 Then
                            Table_Grid1.Row(3).Visible = False
                        End If
                End Select
            ' The MUSIC rules apply only when g_ExecutionMode has more than two comma-separated
            ' items; its second item decides which methods stay in Grid1.
            Case "MUSIC"

                Dim Items As String() = g_ExecutionMode.Split(",")
                If Items.Length > 2 Then
                    Dim strTemp As String
                    Dim rowCount = Grid1.Rows - 1
                    Dim index As Integer
                    ' Walks Grid1 from the last row up to row 1, so a deletion does not shift the
                    ' rows still to be visited.
                    For i = 0 To rowCount - 1
                        index = rowCount - i
                        strTemp = Grid1.Cell(index, 1).Text
                        Console.WriteLine(strTemp)

                        Select Case strTemp '方法名称
                            ' In this branch the volume, percentage and power methods are removed
                            ' from the list.
                            Case "设置播放音量", "设置全局百分比"
                                Grid1.Row(index).Delete()
                                Continue For
                            Case "设置开关机"
                                Grid1.Row(index).Delete()
                                Continue For
                        End Select
                        ' On a HOSTSERVICE node with mode "1", every remaining method is kept.
                        If (g_DevNodename.Equals("HOSTSERVICE") AndAlso Items(1).Equals("1")) Then Continue For

                        Select Case Items(1)

                            ' Mode "6" keeps only methods whose names contain 助眠 or 提示音.
                            Case "6"
                                If (strTemp.Contains("助眠") OrElse strTemp.Contains("提示音")) Then Continue For
                                If ((index < Grid1.Rows)) Then Grid1.Row(index).Delete()

                            ' Other modes remove the 助眠 methods, and for the 插卡 and 拔卡 keys they
                            ' also remove 播放门铃.
                            Case Else
                                If strTemp.Contains("助眠") Then
                                    Grid1.Row(index).Delete() '副服务不允许选择播放助眠
                                End If
                                If (KeyName.Equals("插卡") OrElse KeyName.Equals("拔卡")) Then
                                    If strTemp.Contains("播放门铃") Then
                                        Grid1.Row(index).Delete()
                                    End If
                                End If
                        End Select

                    Next

                    ' Hides the parameter rows the selected method does not use, by fixed
                    ' position: rows 3, 4 and 5 are its first, second and third parameters.
                    Select Case ComboBox1.Text
                        Case "播放提示音", "播放助眠", "播放助眠冥想", "播放助眠海浪"
                            Table_Grid1.Row(4).Visible = False
                        Case "播放助眠森林"
                            Table_Grid1.Row(4).Visible = False
                        Case "设置播放状态", "设置播放状态1", "按键控制播放音量"
                            Table_Grid1.Row(3).Visible = False
                        Case "播放音乐"
                            Table_Grid1.Row(3).Visible = False
                        Case "设置全局百分比", "设置开关机"
                        Case "播放门铃", "播放欢迎词"
                            Table_Grid1.Row(4).Visible = False
                            Table_Grid1.Row(3).Visible = False
                        Case "小宝功能设置"
                            Table_Grid1.Row(4).Visible = False
                            Table_Grid1.Row(5).Visible = False
                        Case "小宝音量设置"
                            Table_Grid1.Row(4).Visible = False
                    End Select
                End If

            Case "485MUSIC"
                Dim i As Integer
                Dim rowcount = Grid1.Rows - 1
                Dim strTemp As String
                ' When there is more than one method row, this deletes from the bottom up the rows
                ' whose name does not contain 华尔思音乐控制.
                If Grid1.Rows > 2 Then
                    For index = 0 To rowcount
                        i = rowcount - index
                        strTemp = Grid1.Cell(i, 1).Text
                        If strTemp.Contains("华尔思音乐控制") = False Then
                            Grid1.Row(i).Delete()
                        End If
                    Next
                End If

            Case "485FRESHAIR"
                Dim strtemp = String.Empty
                Dim windspeed As New List(Of String)
                windspeed.Add("3 风速高速")
                windspeed.Add("2 风速中速")
                windspeed.Add("1 风速低速")
                ' Counting its header row, Grid1 starts with one more row than ComboBox1 has
                ' items. On the first selection this removes the last method from the list;
                ' afterwards the counts are equal and nothing more is deleted.
                If Grid1.Rows > ComboBox1.Items.Count Then Grid1.Row(Grid1.Rows - 1).Delete()
                strtemp = Grid1.Cell(1, 1).Text
                ' When the first method left in Grid1 is 开关机功能, row 3 is hidden and an empty
                ' "设置风速" row is appended offering speeds 3 to 1. Button2 turns that last row into
                ' its own 设置风速功能 entry.
                If strtemp.Equals("开关机功能") Then
                    Table_Grid1.Row(3).Visible = False
                    Table_Grid1.AddItem("", True)
                    Dic_2.Add("设置风速", windspeed)
                    Table_Grid1.Cell(Table_Grid1.Rows - 1, 1).Text = "设置风速"
                End If
            ' Floor heating follows the same scheme: an extra "设置温度" row offering 16 to 32, which
            ' Button2 stores as 设置温度功能.
            Case "485FloorHeat".ToUpper
                Dim strtemp = String.Empty
                Dim temperature As New List(Of String)
                For i = 16 To 32
                    temperature.Add(i)
                Next
                If Grid1.Rows > ComboBox1.Items.Count Then Grid1.Row(Grid1.Rows - 1).Delete()
                strtemp = Grid1.Cell(1, 1).Text
                If strtemp.Equals("开关机功能") Then
                    Table_Grid1.Row(3).Visible = False
                    Table_Grid1.AddItem("", True)
                    Dic_2.Add("设置温度", temperature)
                    Table_Grid1.Cell(Table_Grid1.Rows - 1, 1).Text = "设置温度"
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Clicking a method row in Grid1 selects the combo item with the same text, which rebuilds the
    ''' parameters, and moves the light-blue highlight to that row. The highlight on oldrow is
    ''' cleared even if no item matches, and oldrow is then kept.
    ''' </summary>
    Private Sub Grid1_Click(Sender As Object, e As EventArgs) Handles Grid1.Click
        If (Grid1.ActiveCell.Row > 0) Then


            Grid1.Cell(oldrow, 1).BackColor = Color.White
            For i = 0 To ComboBox1.Items.Count - 1
                Dim ss As String = ComboBox1.Items(i).ToString
                If ss.Equals(Grid1.Cell(Grid1.ActiveCell.Row, 1).Text) Then
                    ComboBox1.SelectedIndex = i
                    Grid1.Cell(Grid1.ActiveCell.Row, 1).BackColor = Color.LightBlue
                    oldrow = Grid1.ActiveCell.Row
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rejects a value outside the row's allowed list by putting back the list's first entry, which
    ''' for Integer parameters is the default. Example: with range 0 to 100 and default 50, typing
    ''' 200 resets the cell to "50". It is skipped while IsCellChange is set, so CellChanging's own
    ''' edits stand.
    ''' </summary>
    Private Sub Table_Grid1_CellChange(ByVal Sender As Object, ByVal e As FlexCell.Grid.CellChangeEventArgs) Handles Table_Grid1.CellChange
        If e.Row > 0 Then
            If Not IsCellChange Then

                Dim strParamName = Table_Grid1.Cell(e.Row, 1).Text
                Dim strParamValue = Table_Grid1.Cell(e.Row, 2).Text
                Dim list As List(Of String) = Dic_2(strParamName)
                For Each str As String In list
                    If (str.Equals(strParamValue)) Then Return
                Next
                Table_Grid1.Cell(e.Row, 2).Text = list.Item(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reverse of GetDelayUnit: turns a code from "1" to "5" back into its unit name. Any other
    ''' input gives an empty string.
    ''' </summary>
    Private Function FGetDelayUnit(str As String) As String
        Dim tr As String = String.Empty

        Select Case str
            Case "1"
                tr = "毫秒"
            Case "2"
                tr = "秒"
            Case "3"
                tr = "分钟"
            Case "4"
                tr = "小时"
            Case "5"
                tr = "天"
            Case Else
        End Select
        Return tr.ToString
    End Function

    ''' <summary>
    ''' Adds the selected method and its parameter rows as one command. The string parameter joins,
    ''' with commas, the first space-separated token of every row's value, with row 2's unit name
    ''' replaced by its code. The string parameter2 joins the full text of the visible rows with '*'
    ''' and becomes both the ParamDic key and the CmdGrid description. Example: rows "0", "秒", "30
    ''' 音量" give "0,2,30," and key "0*秒*30 音量".
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        If Table_Grid1.Rows <= 0 Then Return
        Dim arr As String()
        Dim parameter As String = String.Empty
        Dim parameter2 As String = String.Empty
        Dim _Dictionary As Dictionary(Of String, String) = New Dictionary(Of String, String) 'key=属性方法名称 val=设置值
        If Table_Grid1.Rows <= 1 Then
            MsgBox("未选择设备方法！！")
        Else
            For i = 1 To Table_Grid1.Rows - 1

                ' Every row needs a value, hidden rows included; the message gives the grid row
                ' number.
                If String.IsNullOrEmpty(Table_Grid1.Cell(i, 2).Text) Then
                    MsgBox(String.Format("第{0}行，方法参数为空！！", i))
                    Exit Sub
                End If

                ' Only visible rows form the key, but hidden rows still add their values to
                ' parameter below.
                If Table_Grid1.Row(i).Visible Then
                    parameter2 = String.Format("{0}{1}*", parameter2, Table_Grid1.Cell(i, 2).Text)
                End If

                Select Case g_nodename
                    Case "485FRESHAIR"
                        ' For fresh air and floor heating, the extra last row becomes its own
                        ' entry and is left out of the main parameter string. That entry holds the
                        ' delay, the unit code, a fixed code (4 for fan speed, 3 for temperature)
                        ' and the first token of the value. Example: "0", "秒", "3 风速高速" gives
                        ' "0,2,4,3,".
                        If (i = Table_Grid1.Rows - 1) Then
                            Dim delaytime = Table_Grid1.Cell(1, 2).Text
                            Dim delayvalue = Table_Grid1.Cell(2, 2).Text

                            arr = delayvalue.Split(" ")
                            Dim paramvalue = Table_Grid1.Cell(i, 2).Text
                            Dim arr2 = paramvalue.Split(" ")
                            Dim fhs As String = String.Format("{0},{1},4,{2},", delaytime, GetDelayUnit(arr(0)), arr2(0))
                            _Dictionary.Add("设置风速功能", fhs)
                            Continue For
                        End If
                    Case "485FloorHeat".ToUpper
                        If (i = Table_Grid1.Rows - 1) Then
                            Dim delaytime = Table_Grid1.Cell(1, 2).Text
                            Dim delayvalue = Table_Grid1.Cell(2, 2).Text

                            arr = delayvalue.Split(" ")
                            Dim paramvalue = Table_Grid1.Cell(i, 2).Text
                            Dim arr2 = paramvalue.Split(" ")
                            Dim fhs As String = String.Format("{0},{1},3,{2},", delaytime, GetDelayUnit(arr(0)), arr2(0))
                            _Dictionary.Add("设置温度功能", fhs)
                            Continue For
                        End If
                End Select

                arr = Table_Grid1.Cell(i, 2).Text.Split(" ")
                ' Row 2 holds the delay unit, so its name is stored as the numeric code.
                If i = 2 Then
                    parameter = String.Format("{0}{1},", parameter, GetDelayUnit(arr(0)))
                Else
                    parameter = String.Format("{0}{1},", parameter, arr(0))
                End If


            Next

            _Dictionary.Add(ComboBox1.Text, parameter)
            If Not String.IsNullOrEmpty(parameter2) Then
                parameter2 = parameter2.Substring(0, parameter2.Length - 1)
            End If
            ' The key holds only the visible values and not the method name, so a command whose
            ' visible values match an existing key is rejected, even for another method.
            If ParamDic.ContainsKey(parameter2.Trim) Then
                MsgBox("已添加相同指令！请勿重复添加！")
            Else
                ParamDic.Add(parameter2.Trim, _Dictionary)
                If _Dictionary.Count > 0 Then
                    CmdGrid.AddItem("", True)
                    CmdGrid.Cell(CmdGrid.Rows - 1, 1).Text = ComboBox1.Text
                    CmdGrid.Cell(CmdGrid.Rows - 1, 2).Text = parameter2.Trim
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected command row from CmdGrid together with its ParamDic entry, so the two
    ''' stay in step for Button1.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If CmdGrid.ActiveCell.Row > 0 Then
            Dim dicKey = CmdGrid.Cell(CmdGrid.ActiveCell.Row, 2).Text
            If Not String.IsNullOrEmpty(dicKey) AndAlso Not IsNothing(ParamDic) Then
                If ParamDic.ContainsKey(dicKey) Then
                    ParamDic.Remove(dicKey)
                End If
            End If
            CmdGrid.Row(CmdGrid.ActiveCell.Row).Delete()
        End If
    End Sub
    Public CmdGridoldrow As Integer = 0
    ''' <summary>
    ''' Moves the light-blue highlight to the clicked row. The bound check skips clearing a previous
    ''' row that has since been deleted.
    ''' </summary>
    Private Sub CmdGrid_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CmdGrid.Click
        If (CmdGrid.ActiveCell.Row > 0) AndAlso (CmdGridoldrow <> CmdGrid.ActiveCell.Row) Then
            If CmdGridoldrow < CmdGrid.Rows Then CmdGrid.Range(CmdGridoldrow, 0, CmdGridoldrow, 2).BackColor = Color.White
            CmdGrid.Range(CmdGrid.ActiveCell.Row, 0, CmdGrid.ActiveCell.Row, 2).BackColor = Color.LightBlue
            CmdGridoldrow = CmdGrid.ActiveCell.Row
        End If
    End Sub

    ''' <summary>
    ''' Toggles the Grid1 method list between showing all rows and showing only row 1. When hiding,
    ''' it focuses row 1 and calls Grid1_Click directly, so the one visible method is also the
    ''' selected one.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim flag As Boolean
        If Button4.Text.Equals("显示") Then
            Button4.Text = "隐藏"
            flag = True
        Else
            Button4.Text = "显示"
            If Grid1.Rows > 1 Then
                Grid1.Cell(1, 1).SetFocus()
                Grid1_Click(Nothing, Nothing)
            End If
            flag = False
        End If
        For Index = 2 To Grid1.Rows - 1
            Grid1.Row(Index).Visible = flag
        Next
    End Sub

    ''' <summary>
    ''' Paints each data cell in column 2 as a dropdown: a gray 17-pixel strip at the right edge, a
    ''' chevron made of two pairs of lines one pixel apart, and the text in black, centred
    ''' vertically. Setting e.Handled stops the grid drawing these cells itself, and drawing errors
    ''' are swallowed.
    ''' </summary>
    Private Sub Table_Grid1_OwnerDrawCell(ByVal Sender As Object, ByVal e As FlexCell.Grid.OwnerDrawCellEventArgs) Handles Table_Grid1.OwnerDrawCell
        If (e.Row < 1) OrElse (e.Col < 1) Then Exit Sub

        If (e.Col = 2) Then
            Try
                Using LgPen As Pen = New Pen(Color.CornflowerBlue, 1)
                LgPen.DashStyle = Drawing2D.DashStyle.Solid
                Dim ComboList As Rectangle = New Rectangle(e.Bounds.Right - 15, e.Bounds.Top + (e.Bounds.Height - 9) / 2, 8, 8)
                Dim Rect1 As Rectangle = New Rectangle(e.Bounds.Right - 18, e.Bounds.Top, 17, e.Bounds.Height)
                e.Graphics.FillRectangle(Brushes.LightGray, Rect1)
                e.Graphics.DrawRectangle(Pens.LightGray, Rect1)
                e.Graphics.DrawLine(Pens.Gray, ComboList.Left, ComboList.Top + 4, ComboList.Left + 4, ComboList.Bottom)
                e.Graphics.DrawLine(Pens.Gray, ComboList.Left + 4, ComboList.Bottom, ComboList.Right, ComboList.Top + 4)
                e.Graphics.DrawLine(Pens.Gray, ComboList.Left, ComboList.Top + 3, ComboList.Left + 4, ComboList.Bottom - 1)
                e.Graphics.DrawLine(Pens.Gray, ComboList.Left + 4, ComboList.Bottom - 1, ComboList.Right, ComboList.Top + 3)

                Using sbBrush = New SolidBrush(Table_Grid1.Cell(e.Row, e.Col).ForeColor)
                sbBrush.Color = Color.Black
                With Table_Grid1.Cell(e.Row, e.Col)
                    Dim myFont = .Font
                    e.Graphics.DrawString(.Text, myFont, sbBrush, e.Bounds.Left, e.Bounds.Top + ((e.Bounds.Height - e.Graphics.MeasureString(.Text, .Font).Height) / 2) + 1)
                End With
                End Using
                End Using

            Catch ex As Exception
            End Try
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Shows, hides or relabels the optional rows of certain methods as values change, using fixed
    ''' positions: the method parameters start at row 3, after the delay and unit rows.
    ''' </summary>
    Private Sub Table_Grid1_CellChanging(ByVal Sender As Object, ByVal e As FlexCell.Grid.CellChangingEventArgs) Handles Table_Grid1.CellChanging
        If ComboBox1.Text.Equals("播放提示音") Then
            If Table_Grid1.Rows > 5 Then
                If Table_Grid1.Cell(3, 2).Text.Equals("2 播放(提示音)") OrElse Table_Grid1.Cell(3, 2).Text.Equals("1 静音(提示音)") Then
                    Table_Grid1.Row(5).Visible = False
                Else
                    Table_Grid1.Row(5).Visible = True
                End If

                ' IsCellChange stays set while row 5 is rewritten, so CellChange does not test the
                ' new value against the old row name's list.
                IsCellChange = True

                ' When row 3 is edited, 音量加 or 音量减 turns row 5 into 音量值, set to the first choice
                ' from Dic_5; any other value turns it into 播放文件序号 with that parameter's first
                ' value. The dropdown then loads the list for the new name from Dic_2.
                If e.Row = 3 Then
                    If Table_Grid1.Cell(3, 2).Text.Equals("5 音量加") OrElse Table_Grid1.Cell(3, 2).Text.Equals("6 音量减") Then
                        Table_Grid1.Cell(5, 2).Text = Dic_2("音量值")(0)
                        Table_Grid1.Cell(5, 1).Text = "音量值"
                    Else
                        Table_Grid1.Cell(5, 2).Text = Dic_2("播放文件序号")(0)
                        Table_Grid1.Cell(5, 1).Text = "播放文件序号"
                    End If
                End If

                IsCellChange = False
            End If
        ElseIf ComboBox1.Text.Equals("播放音乐") Then
            ' For 播放音乐, row 5 is shown only while row 4 is 音量加 or 音量减.
            If Table_Grid1.Rows > 5 AndAlso Not IsCellChange Then
                If Table_Grid1.Cell(4, 2).Text.Equals("5 音量加") OrElse Table_Grid1.Cell(4, 2).Text.Equals("6 音量减") Then
                    Table_Grid1.Row(5).Visible = True
                Else
                    Table_Grid1.Row(5).Visible = False
                End If
            End If
        ElseIf ComboBox1.Text.Equals("华尔思音乐控制") AndAlso Table_Grid1.Rows > 6 Then
            ' For 华尔思音乐控制, "2 关机" in row 3 hides every row from row 4 on. Otherwise rows 4 through
            ' the second-last are shown, and row 6 only when row 5 mentions 音量.
            If Table_Grid1.Cell(3, 2).Text.Equals("2 关机") Then
                For i = 4 To Table_Grid1.Rows - 1
                    Table_Grid1.Row(i).Visible = False
                Next
            Else
                For i = 4 To Table_Grid1.Rows - 2
                    Table_Grid1.Row(i).Visible = True
                Next
                Table_Grid1.Row(6).Visible = If(Table_Grid1.Cell(5, 2).Text.Contains("音量"), True, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the value dropdown when a click in a data row of column 2 lands in the strip that
    ''' OwnerDrawCell paints, from 18 to 1 pixels left of the cell's right edge. Other clicks are
    ''' ignored, and errors are only logged.
    ''' </summary>
    Private Sub Table_Grid1_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles Table_Grid1.Click
        Try
            Dim pt = Table_Grid1.PointToClient(Cursor.Position)
            Dim c = Table_Grid1.HitTest(pt.X, pt.Y)
            If c Is Nothing Then Return
            If (c.Row < 1) OrElse (c.Col <> 2) Then Exit Sub
            If Not New Rectangle(c.Bounds.Right - 18, c.Bounds.Top, 17, c.Bounds.Height).Contains(pt) Then Exit Sub
            Table_Grid1.Cell(c.Row, c.Col).SetFocus()
            Table_Grid1.ComboBox(c.Col).DropDown()
        Catch ex As Exception
            Console.WriteLine(String.Format("Grid_Click Error:{0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Validates command text without the form. Each line needs a delay of 0 to 255 and a unit of 1
    ''' to 5 in its first two fields, and a method of the matching device class in its second-last
    ''' field. It must also have exactly four more fields than that method has parameters: delay,
    ''' unit, method and description. Empty text counts as valid, and the first failing line returns
    ''' False.
    ''' </summary>
    Public Shared Function CheckDataIsOk(ByVal devtype As String, ByVal datastr As String, BasicClasses As DeviceObjectClasses) As Boolean
        If String.IsNullOrEmpty(datastr) Then Return True
        Dim arrdata As String() = datastr.Split(vbLf)

        For Each str As String In arrdata
            Dim arrvalue = str.Split(",")
            Dim Delay = -1
            Dim Unit = -1

            If arrvalue.Length < 2 Then Return False
            ' And, not AndAlso, so both fields are parsed before the result is tested.
            If Not (Integer.TryParse(arrvalue(0), Delay) And Integer.TryParse(arrvalue(1), Unit)) Then Return False
            If Delay < 0 OrElse Delay > 255 Then Return False
            If Unit < 1 OrElse Unit > 5 Then Return False
            Dim isok As Boolean = False
            For Each devtype1 In BasicClasses.DeviceClass
                If devtype1.Name.ToUpper.Equals(devtype) Then
                    For Each methodS In devtype1.Methods
                        If methodS.Name.Equals(arrvalue(arrvalue.Length - 2).Trim) Then
                            ' Example: "5,2,30,设置播放音量,5*秒*30" has 5 fields, so the method must
                            ' have exactly 1 parameter, which is checked against field 2.
                            If (arrvalue.Length - 4) = methodS.Params.Count Then
                                For index = 0 To methodS.Params.Count - 1
                                    Dim paramS = methodS.Params(index)
                                    Dim dataList As New List(Of String)
                                    isok = False
                                    ' A "无" parameter passes when its field is numerically 0.
                                    If paramS.Name.Equals("无") AndAlso CDbl(arrvalue(2 + index)) = 0 Then
                                        Continue For
                                    ElseIf paramS.DataType.Equals("List") Then
                                        Dim arr = paramS.DataRange.Split(",")
                                        For Each arrstr In arr
                                            Dim arr2 = arrstr.Split(" ")
                                            If arr2(0).Equals(arrvalue(2 + index)) Then
                                                isok = True
                                                Exit For
                                            End If
                                        Next
                                        If isok Then
                                            Continue For
                                        Else
                                            Return False
                                        End If

                                    ElseIf paramS.DataType.Equals("Integer") Then
                                        ' An Integer value must lie between the parsed min and
                                        ' max; a field that fails to parse counts as 0.
                                        Dim rangarr = paramS.DataRange.Split(",")
                                        Dim minval As Integer = 0
                                        Dim maxval As Integer = 1
                                        Dim value As Integer = -1
                                        Integer.TryParse(rangarr(0), minval)
                                        Integer.TryParse(rangarr(1), maxval)
                                        Integer.TryParse(arrvalue(2 + index), value)
                                        If value >= minval AndAlso value <= maxval Then
                                            Continue For
                                        Else
                                            Return False
                                        End If
                                    End If
                                Next
                                ' Reaching this point means the parameter loop finished without a
                                ' rejection, so the method is accepted. Types other than List and
                                ' Integer are not checked.
                                isok = True
                                Exit For
                            Else
                                Return False
                            End If
                        End If
                    Next
                    ' If the matched class has no method with that name, the line fails. If no
                    ' class matched at all, the check after the loop fails it.
                    If Not isok Then Return False
                    Exit For
                End If
            Next
            If Not isok Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Clears CmdGrid and sets it up as a locked two-column list, method name and description,
    ''' under a header row. Only setrowdata and Button2 add its rows.
    ''' </summary>
    Private Sub initCmdGrid()
        With CmdGrid
            .NewFile()
            .Cols = 3
            .Rows = 1
            .ExtendLastCol = True
            .Cell(0, 1).Text = "设备方法名"
            .Cell(0, 2).Text = "参数描述"
            .Column(1).Width = 130
            .Column(2).Width = 100
            .Column(1).Alignment = 10
            .Column(2).Alignment = 10
            .Column(1).Locked = True
            .Column(2).Locked = True
            .SelectionMode = 3
        End With
    End Sub

End Class
