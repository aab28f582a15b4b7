' A dialog that edits one execution condition, held as the string "key type code,execution mode
' code,condition value", where the condition value is a 64-bit word that packs small per-condition
' fields at the offsets in ConditionBits. On load it fills the two combo boxes from G_ModeDevType
' and G_ConfigActionConcitons, builds Table_Grid1 from the condition list, and decodes G_input
' into the controls. After load, every edit re-encodes the controls into G_Result. A second grid,
' chushen_Grid, edits per-key function values kept in G_celltag. ComboBox1 links the edited host
' row G_Row of the caller's G_grid to another row as a parallel scene, keeping CallRow in this
' row's tag and a CallRowA list in the target row's column-6 JSON tag. The caller must set the
' public G_ fields before the form loads and reads G_Result and G_celltag after OK; Option Compare
' Text makes every Select Case string match case-insensitive.
Option Compare Text
Imports System.ComponentModel
Imports Newtonsoft.Json
Public Class ExecutionCondition
    ''' <summary>
    ''' Supplies ExeMode(0).DataRange, the comma list of execution modes, and Conction, the
    ''' condition rows for Table_Grid1. When it is Nothing, Load shows a message and closes the form
    ''' with Cancel.
    ''' </summary>
    Public G_ConfigActionConcitons As ConfigActionConcitons
    Public g_BasicClasses As DeviceObjectClasses
    ''' <summary>
    ''' G_input is the incoming "key,mode,value" text and G_Result the rebuilt one. G_celltag is the
    ''' host row's tag dictionary and is edited in place (CallRow, CallRowA and function keys).
    ''' G_Row is the host grid row being edited; host rows from 7 up match G_ActionConfiguration(row
    ''' - 7).
    ''' </summary>
    Public G_input As String, G_Result As String, G_celltag As Dictionary(Of String, String), G_Row As Integer = 0
    ''' <summary>
    ''' The caller's host grid: column 3 holds a row's scene number, column 5 its label, and column
    ''' 6 a tag that is a JSON object of strings.
    ''' </summary>
    Public G_grid As FlexCell.Grid
    ''' <summary>
    ''' Indexed by host grid row minus 7, so it must stay in step with the host grid's rows from row
    ''' 7 on.
    ''' </summary>
    Public G_ActionConfiguration As List(Of TableRowTag)
    ''' <summary>
    ''' Each entry is "code text"; the code is the first space-separated word and is what G_Result
    ''' and LoadInputText use.
    ''' </summary>
    Public G_ModeDevType() As String
    Public DicDevicemodel As Dictionary(Of String, DeviceModel)
    ''' <summary>
    ''' Keyed by the upper-cased device class name. It holds the option list that DevEvenPar builds,
    ''' and chushen_Grid's dropdown and cell check read it back through
    ''' FunctionalTransformation(False, ...).
    ''' </summary>
    Dim Dic_2 As Dictionary(Of String, List(Of String))
    ''' <summary>
    ''' 拖拽源-1. 
    ''' </summary>
    Private g_DicDragDrop As Dictionary(Of String, String)
    ''' <summary>
    ''' These fields hold the per-condition values that Getresult reads from Table_Grid1 and
    ''' GetConditionData packs. They start at 0 and are never reset, so a condition whose row is
    ''' missing from the grid keeps its last value in the packed word.
    ''' </summary>
    Private Property 动作输出使能 As ULong
    Private Property 房态 As ULong
    Private Property 控制取电服务 As ULong
    Private Property 取电状态 As ULong
    Private Property 勿扰状态 As ULong
    Private Property 清理状态 As ULong
    Private Property 呼叫状态 As ULong
    Private Property 洗衣状态 As ULong
    Private Property 退房状态 As ULong
    Private Property 稍后状态 As ULong
    Private Property SOS状态 As ULong
    Private Property 预约待租状态 As ULong
    Private Property 开锁状态 As ULong
    Private Property 行李状态 As ULong
    Private Property 保险箱状态 As ULong
    Private Property 门磁状态 As ULong
    Private Property 提示音状态 As ULong
    Private Property 背光状态 As ULong
    Private Property 季节状态 As ULong
    Private Property 时间状态 As ULong
    Private Property 起夜状态 As ULong
    Private Property 锁定状态 As ULong

    ''' <summary>
    ''' 并联场景编码，Value场景按钮，Key场景编号
    ''' </summary>
    Public SceneNumber As Dictionary(Of String, String)
    ''' <summary>
    ''' Stays False while Load fills the controls, so the TextChanged and CellChange handlers fired
    ''' by that filling neither build G_Result nor show ComboBox1's confirmation prompt.
    ''' </summary>
    Private isloadok As Boolean = False
    ''' <summary>
    ''' True when Cob_KeyType shows one of the card insert or remove types. Together with G_Row = 7,
    ''' it selects the four-column card layout of chushen_Grid.
    ''' </summary>
    Private G_CardKey As Boolean = False
    ''' <summary>
    ''' The dictionaries are created first because setting SelectedIndex during init raises
    ''' Cob_KeyType_TextChanged, which already uses SceneNumber, Dic_2 and g_DicDragDrop.
    ''' </summary>
    Private Sub ExecutionCondition_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Dic_2 = New Dictionary(Of String, List(Of String))
        Me.SceneNumber = New Dictionary(Of String, String)
        Me.g_DicDragDrop = New Dictionary(Of String, String)
        ''初始化界面控件
        If Init_Cob_CarryOutType() Then
            Init_Cob_KeyType()
            InitGrid1()
        End If
        '加载输入值
        LoadInputText(G_input)
        ' From here on, the edit handlers recompute G_Result and ComboBox1 changes may prompt.
        isloadok = True
        '生成输出值
        GetG_Result()
    End Sub
    Private Sub Init_Cob_KeyType()
        ' With no key types, Cob_KeyType keeps no selection, and GetG_Result returns early from
        ' then on.
        If IsNothing(G_ModeDevType) OrElse G_ModeDevType.Length = 0 Then Return
        Me.Cob_KeyType.Items.AddRange(G_ModeDevType)
        ' Selecting index 0 raises Cob_KeyType_TextChanged, which builds chushen_Grid and the
        ' scene list for the first key type.
        Me.Cob_KeyType.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Returns False only when G_ConfigActionConcitons is Nothing, after closing the dialog with
    ''' Cancel. Otherwise it lists the modes and selects the first.
    ''' </summary>
    Private Function Init_Cob_CarryOutType() As Boolean
        Me.Cob_CarryOutType.Items.Clear()
        If IsNothing(G_ConfigActionConcitons) Then
            MsgBox("条件基类加载失败，请联系开发者！")
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
            Return False
        Else
            ' Each comma-separated item becomes one mode entry. GetG_Result later takes its first
            ' and second space-separated words, so each item needs a code, a space and a text.
            Me.Cob_CarryOutType.Items.AddRange(G_ConfigActionConcitons.ExeMode(0).DataRange.Split(","))
            Me.Cob_CarryOutType.SelectedIndex = 0
        End If
        Return True
    End Function

    ''' <summary>
    ''' Declared without a return type, so it returns Object; the Nothing it returns carries no
    ''' meaning.
    ''' </summary>
    Private Function InitGrid1()
        initTable(G_ConfigActionConcitons.Conction)
        Return Nothing
    End Function
    ''' <summary>
    ''' 判断外部数据是否合适-1.
    ''' </summary>
    ''' <param name="ConfigActionConcitons"></param>
    ''' <param name="ModeDevType"></param>
    ''' <returns></returns>
    Public Shared Function CheckDataIsOk(datastr As String, ConfigActionConcitons As ConfigActionConcitons, ModeDevType() As String) As Boolean
        ' Accepts only three comma fields that all parse as ULong. The mode code and key code are
        ' then matched by leading substring against the mode list and ModeDevType. The first key
        ' type matched under a matching mode decides the result through CheckStatusValue.
        If String.IsNullOrEmpty(datastr) Then Return False
        Dim li = datastr.Split(","c)
        If li.Length <> 3 Then Return False
        ''检查是否是u64数
        Dim u64Buf(2) As ULong
        ' TryParse rejects blanks, signs and values above ULong.MaxValue, so any such field fails
        ' the whole check.
        If ULong.TryParse(li(0), u64Buf(0)) = False Then Return False
        If ULong.TryParse(li(1), u64Buf(1)) = False Then Return False
        If ULong.TryParse(li(2), u64Buf(2)) = False Then Return False

        ''检查状态值（传递过来的是u64c），
        If IsNothing(ConfigActionConcitons) Then Return False
        If IsNothing(ModeDevType) OrElse ModeDevType.Length = 0 Then Return False
        Dim ModeType = ConfigActionConcitons.ExeMode(0).DataRange.Split(","c)
        '检查执行方式
        For Each rowid In ModeType
            ' IndexOf(...) = 0 is a prefix test: code 1 matches a mode item "1 ..." and also one
            ' starting "12".
            If rowid.IndexOf(u64Buf(1).ToString.ToString) = 0 Then
                '检查按键类型
                For Each devtype In ModeDevType
                    ' The key type match is a prefix test as well: for example, key code 1 also
                    ' matches an entry starting "1365".
                    If devtype.IndexOf(u64Buf(0).ToString) = 0 Then
                        ' The ULong is passed to a String parameter, so it goes in as its decimal
                        ' text and CheckStatusValue parses it again.
                        Return CheckStatusValue(u64Buf(2), ConfigActionConcitons.Conction)
                    End If
                Next
            Else
                Continue For
            End If
        Next
        ' Reached when no mode and key type pair matches the first two fields.
        Return False
    End Function
    ''' <summary>
    ''' 判断外部数据是否合适-2. 并联到其它场景的行（列6 Tag 含 CallRow）已清除自身设置，空值也合适。
    ''' </summary>
    Public Shared Function CheckDataIsOk(datastr As String, ConfigActionConcitons As ConfigActionConcitons, ModeDevType() As String, RowTag As TableRowTag, ActionConfiguration As List(Of TableRowTag), grid As FlexCell.Grid) As Boolean
        ' The host row of RowTag is its list index plus 7, the same offset used by
        ' ComboBox1_DropDown.
        Dim tagText As String = grid.Cell(ActionConfiguration.IndexOf(RowTag) + 7, 6).Tag
        ' An empty tag counts as having no dictionary; a non-empty one must be a JSON object of
        ' string values.
        Dim tagDic = If(String.IsNullOrEmpty(tagText), Nothing, JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(tagText))
        ' An empty condition is accepted only when the row is linked through CallRow. Every other
        ' case goes to the full check, which rejects empty text.
        If String.IsNullOrEmpty(datastr) AndAlso Not IsNothing(tagDic) AndAlso tagDic.ContainsKey("CallRow") Then Return True
        Return CheckDataIsOk(datastr, ConfigActionConcitons, ModeDevType)
    End Function
    ''' <summary>
    ''' [1.调光档位]-设置  [8.调光速度] 行【多行模式】
    ''' </summary>
    Public Sub initTablechushen_Grid()
        ' Builds the multi-row layout: hidden column 0, locked name column 1, and dropdown column
        ' 2. Only the header row is made here; DevEvenPar adds the data rows.
        Me.chushen_Grid.NewFile()
        Me.chushen_Grid.Rows = 1
        Me.chushen_Grid.Cols = 3
        Me.chushen_Grid.ExtendLastCol = True

        Me.chushen_Grid.Cell(0, 1).Text = "功能名稱"
        Me.chushen_Grid.Cell(0, 2).Text = "功能方法"
        Me.chushen_Grid.Column(2).CellType = 1 ''可以输入下拉
        Me.chushen_Grid.Column(1).Width = 100
        Me.chushen_Grid.Column(0).Visible = False
        Me.chushen_Grid.Column(1).Locked = True
        Me.chushen_Grid.Column(0).Locked = True
        Me.chushen_Grid.Column(1).Alignment = 10
        Me.chushen_Grid.Column(2).Alignment = 10
    End Sub

    ''' <summary>
    ''' Maps a key type text to one DIMMING method and to option strings that are cut out of its
    ''' parameter's DataRange. For example, "1 点按" uses 控制灯光 with "1 开," and "2 关," removed. Any
    ''' other text returns with the panel left as the caller set it and no data rows.
    ''' </summary>
    Public Sub AddChushen_GridRow(strvalue As String)
        Select Case strvalue
            Case "1 点按"
                DevEvenPar("DIMMING", "控制灯光", 0, "1 开,2 关,")
                Me.SplitContainer4.Panel2Collapsed = False
            Case "3 长按"
                DevEvenPar("DIMMING", "循环调光", 0, "9 停止调光,")
                Me.SplitContainer4.Panel2Collapsed = False
            Case "2 长按释放"
                ' The second removal string starts with a comma, so it cuts an item together with
                ' the comma before it, which suits items at the end of the list.
                DevEvenPar("DIMMING", "循环调光", 0, "7 向上循环,8 向下循环,", ",28 向上循环至上限（仅限亮灯）,29 向下循环至下限（仅限亮灯）")
                Me.SplitContainer4.Panel2Collapsed = False
            Case Else
                Return
        End Select
        ' Runs after the rows exist, so the saved values in G_celltag can be written back into
        ' them.
        Setingchushen_Grid()
    End Sub

    ''' <summary>
    ''' 第0列为隐藏列，自己管理；第一列为功能项；第二列为功能方法；
    ''' </summary>
    Public Sub Setingchushen_Grid()
        ' Restores saved values into chushen_Grid. In the card layout, a tag key equal to a row's
        ' column 2 text fills column 3. Otherwise, a tag key such as "DIMMING" is shown as "调光"
        ' and fills column 2 of the row whose column 1 matches. Nothing happens while the panel is
        ' collapsed or G_celltag is empty.
        If Me.SplitContainer4.Panel2Collapsed = False Then

            If Me.chushen_Grid.Rows > 0 AndAlso Me.G_celltag.Count > 0 Then
                Dim DevEven = String.Empty
                ''取按键值
                For c As Integer = 1 To Me.chushen_Grid.Rows - 1
                    For Each data As KeyValuePair(Of String, String) In Me.G_celltag
                        If Me.G_Row = 7 OrElse G_CardKey Then
                            If Me.chushen_Grid.Cell(c, 2).Text.Equals(data.Key) Then
                                Me.chushen_Grid.Cell(c, 3).Text = data.Value
                            End If
                        Else
                            DevEven = FunctionalTransformation(True, data.Key)
                            If Me.chushen_Grid.Cell(c, 1).Text.Equals(DevEven) Then
                                Me.chushen_Grid.Cell(c, 2).Text = data.Value
                            End If
                        End If
                    Next
                Next

            End If
        End If
    End Sub
    ''' <summary>
    ''' 功能命令 类型转换
    ''' </summary>
    ''' <param name="GTotype">True则代表gt对服务器定义，falso代表本地定义</param>
    ''' <param name="val"></param>
    ''' <returns></returns>
    Public Function FunctionalTransformation(GTotype As Boolean, val As String) As String
        Dim DevEven = String.Empty
        If GTotype Then
            Select Case val
                Case "DIMMING"
                    DevEven = "调光"
            End Select
        Else
            Select Case val
                Case "调光"
                    DevEven = "DIMMING"
            End Select
        End If
        Return DevEven
    End Function
    ''' <summary>
    ''' 控制[1]调光-2，9 开关 ，12，13
    ''' </summary>
    ''' <param name="g_nodename">如：Dimming</param>
    ''' <param name="nodename">如：调光设置</param>
    ''' <param name="parindex">如：2</param>
    Public Sub DevEvenPar(ByVal g_nodename As String, ByVal nodename As String, ByVal parindex As Integer, ParamArray delebuf() As String)
        ' For the device class whose upper-cased name equals g_nodename (Equals is case-sensitive,
        ' so callers pass upper case), each method named nodename adds a row labelled "调光". It
        ' also stores the option list built from Params(parindex) in Dic_2. The last list stored
        ' replaces earlier ones for that class.
        For Each data As DeviceObjectType In g_BasicClasses.DeviceClass
            If data.Name.ToUpper.Equals(g_nodename) Then
                For Each nodeval As DeviceChildNodeMethod In data.Methods
                    If nodeval.Name.Equals(nodename) Then
                        Me.chushen_Grid.AddItem("", True)
                        Dim DevEven = FunctionalTransformation(True, g_nodename.ToUpper)
                        Me.chushen_Grid.Cell(Me.chushen_Grid.Rows - 1, 1).Text = DevEven
                        If nodeval.Params.Count < parindex Then Return ''检查是否有第index个值，无则退出
                        Dim Par As DeviceChildNodeMethodParam = nodeval.Params.Item(parindex)

                        Dim StatusList As New List(Of String)
                        ' The leading empty entry lets the user pick a blank value; GetG_celltag
                        ' skips rows left blank.
                        StatusList.Add("")
                        If Par.Name.Equals("无") Then
                            ' Under Option Strict Off, the Integer 0 is stored as the string "0".
                            StatusList.Add(0)
                        ElseIf Par.DataType.Equals("List") Then
                            Dim delstr As String = Par.DataRange
                            ' Each removal string is cut from the raw DataRange before it is
                            ' split. For example, "1 开,2 关,3 x" with "1 开," and "2 关," removed
                            ' leaves "3 x".
                            If Not IsNothing(delebuf) And delebuf.Length > 0 Then
                                For Each strx In delebuf
                                    delstr = delstr.Replace(strx, "")
                                Next
                            End If
                            Dim li = delstr.Split(","c)
                            StatusList.AddRange(li)
                        ElseIf Par.DataType.Equals("Integer") Then
                            ' DataRange "start,end" gives every integer between them; a field that
                            ' does not parse stays 0 or 1. For example, "0,3" yields "", 0, 0, 1,
                            ' 2, 3, since the start value is also added before the loop.
                            Dim li = Par.DataRange.Split(","c)
                            Dim starvar As Integer = 0, endVar As Integer = 1
                            Integer.TryParse(li(0), starvar)
                            Integer.TryParse(li(1), endVar)
                            '
                            StatusList.Add(starvar)
                            For i As Integer = starvar To endVar
                                StatusList.Add(i)
                            Next
                        End If
                        ' Removing before Add keeps one list per class and avoids the
                        ' duplicate-key exception from Add.
                        If Me.Dic_2.ContainsKey(data.Name.ToUpper) Then Me.Dic_2.Remove(data.Name.ToUpper)
                        Me.Dic_2.Add(data.Name.ToUpper, StatusList)
                    End If
                Next
            End If
        Next
    End Sub


#Region "表格"
    ''' <summary>
    ''' 表格列
    ''' </summary>
    Public Enum colname
        ''' <summary>
        ''' Enum.GetName supplies the header text, so headers read rowid, condition and switch
        ''' rather than the Description text. max equals the column count, 3.
        ''' </summary>
        <Description("rowid")>
        rowid = 0
        <Description("描述")>
        condition
        <Description("执行方式")>
        [switch]
        max
    End Enum
    ''' <summary>
    ''' 寄存器状态的各位值
    ''' </summary>
    Public Enum ConditionBits
        动作输出使能 = 0
        房态 = 1
        控制取电服务 = 4
        取电状态 = 5
        勿扰状态 = 8
        清理状态 = 11
        呼叫状态 = 14
        洗衣状态 = 17
        退房状态 = 20
        稍后状态 = 23
        ''' <summary>
        ''' The field widths follow from the masks that callers pass. 动作输出使能 is bit 0, 房态 is bits
        ''' 1–3, 控制取电服务 is bit 4, and from 取电状态 at 5 each 3-bit field starts three bits after the
        ''' one before, up to 锁定状态 at bits 59–61. For example, SOS状态 takes bits 26–28.
        ''' </summary>
        SOS状态 = 26
        预约待租状态 = 29
        开锁状态 = 32
        行李状态 = 35
        保险箱状态 = 38
        门磁状态 = 41
        提示音状态 = 44
        背光状态 = 47
        季节状态 = 50
        时间状态 = 53
        起夜状态 = 56
        锁定状态 = 59
        保留字段 = 62
    End Enum

    ''' <summary>
    ''' 初始化表格
    ''' </summary>
    ''' <param name="Conction"></param>
    Public Sub initTable(Conction As List(Of Conction))
        ' Resets Table_Grid1 to a header row and three columns, then appends one row per
        ' condition. Column 0 gets width 0, so it stays hidden even though Visible is True. Column
        ' 2 is the dropdown filled by Grid1_ComboDropDown.
        Me.Table_Grid1.Rows = 1
        Me.Table_Grid1.Cols = 3
        Me.Table_Grid1.ExtendLastCol = True
        '标题
        For i As Integer = colname.rowid To colname.max - 1
            Me.Table_Grid1.Cell(0, i).Text = System.Enum.GetName((GetType(colname)), i)
            Select Case i
                Case colname.rowid
                    With Me.Table_Grid1.Column(i)
                        .Width = 0
                        .Visible = True
                    End With
                Case colname.condition
                    With Me.Table_Grid1.Column(i)
                        .Width = 110
                        .Alignment = 10
                        .Locked = True
                    End With
                Case colname.switch
                    With Me.Table_Grid1.Column(i)
                        .Width = 70
                        .Alignment = 10
                        .CellType = 1
                    End With
                Case Else
                    Exit For
            End Select
        Next
        AddGrid1RowDragDrop(Conction)
    End Sub
    ''' <summary>
    ''' Decodes "key,mode,value". The key type is chosen by exact match on its first word, the mode
    ''' by the first item containing the mode code anywhere, and the value by GetStatusValue. Each
    ''' SelectedIndex change raises that combo's TextChanged handler.
    ''' </summary>
    Private Sub LoadInputText(inputstr As String)
        If String.IsNullOrEmpty(inputstr) Then Return
        Dim valdataarr = inputstr.Split(","c)

        If valdataarr.Length > 0 Then
            ' The item whose code (its first word) equals the input code is selected.
            For i As Integer = 0 To Me.Cob_KeyType.Items.Count - 1
                If Me.Cob_KeyType.Items.Item(i).ToString.Split(" "c)(0).Equals(valdataarr(0)) Then
                    Me.Cob_KeyType.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
        If valdataarr.Length > 1 Then
            For i As Integer = 0 To Me.Cob_CarryOutType.Items.Count - 1
                ' Contains is a substring test, so code 1 selects the first item with a 1 anywhere
                ' in its text.
                If Me.Cob_CarryOutType.Items.Item(i).ToString.Contains(valdataarr(1)) Then
                    Me.Cob_CarryOutType.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

        If valdataarr.Length > 2 Then
            ' Sets column 2 of each known condition row from the packed value.
            GetStatusValue(valdataarr(2))
        End If
    End Sub

    ''' <summary>
    ''' Adds one row per condition, with its name and default, and records the name's Desc (a comma
    ''' list of "value:text" options) for the dropdown. A repeated name still adds a row but keeps
    ''' only the last Desc.
    ''' </summary>
    Public Sub AddGrid1RowDragDrop(Conction As List(Of Conction))
        Me.g_DicDragDrop.Clear()
        For Each conditon In Conction
            Me.Table_Grid1.AddItem("", True)
            Me.Table_Grid1.Cell(Me.Table_Grid1.Rows - 1, 1).Text = conditon.Name
            Me.Table_Grid1.Cell(Me.Table_Grid1.Rows - 1, 2).Text = conditon.DataDefault
            '保存
            If Me.g_DicDragDrop.ContainsKey(conditon.Name) Then
                Me.g_DicDragDrop(conditon.Name) = conditon.Desc
            Else
                Me.g_DicDragDrop.Add(conditon.Name, conditon.Desc)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads G_input in a two-field form. Field 0 is matched against the part of each mode item
    ''' before ':', and field 1 is decoded as the condition value. Empty input selects the first
    ''' mode.
    ''' </summary>
    Public Sub SetControlVal()
        If String.IsNullOrEmpty(G_input) Then
            Me.Cob_CarryOutType.SelectedIndex = 0
            Return
        End If
        Dim KeytandSwichenum() = G_input.Split(","c)
        ''控制执行方式
        Dim swichenum As ULong = 0
        '删除" ：注释"信息
        For index = 0 To Me.Cob_CarryOutType.Items.Count - 1
            Dim CobSplitkeyvalBuf() As String = Me.Cob_CarryOutType.Items.Item(index).ToString.Split(":"c)
            If CobSplitkeyvalBuf(0).Equals(KeytandSwichenum(0)) Then
                Me.Cob_CarryOutType.SelectedIndex = index
                Exit For
            End If
        Next
        ''检查，设置 Grid1 状态值
        GetStatusValue(KeytandSwichenum(1))
    End Sub
    ''' <summary>
    ''' 拖放下拉表
    ''' </summary>
    ''' <param name="Sender"></param>
    ''' <param name="e"></param>
    Private Sub Grid1_ComboDropDown(Sender As Object, e As FlexCell.Grid.ComboDropDownEventArgs) Handles Table_Grid1.ComboDropDown
        ' The grid shares one column-2 combo, so its items are replaced on every drop-down with
        ' the options of the row being edited.
        If e.Row > 0 And e.Col = 2 Then
            If Me.g_DicDragDrop.ContainsKey(Table_Grid1.Cell(e.Row, 1).Text) Then
                Dim li = Me.g_DicDragDrop(Table_Grid1.Cell(e.Row, 1).Text).Split(",")
                Me.Table_Grid1.ComboBox(2).Items.Clear()
                With Me.Table_Grid1.ComboBox(2)
                    For Each i In li
                        .Items.Add(i)
                    Next
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' 按显示文本生成数据体
    ''' </summary>
    ''' <returns></returns>
    Private Function Getresult() As ULong
        ' Takes the leading number of each row's chosen text and stores it in the field named for
        ' that row, then packs the fields. Each value must fit its field (0–1 or 0–7), because
        ' GetConditionData ORs them without a mask. For example, 房态 = 9 would also set bit 4. A
        ' text with neither ':' nor a space gives "", and CInt("") throws.
        For i As Integer = 1 To Me.Table_Grid1.Rows - 1
            Select Case Me.Table_Grid1.Cell(i, 1).Text
                Case " 1 动作输出使能"
                    动作输出使能 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case " 2 判断房态"
                    房态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case " 3 控制取电服务"
                    控制取电服务 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case " 4 判断取电状态"
                    取电状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case " 5 判断勿扰状态"
                    勿扰状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case " 6 判断清理状态"
                    清理状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case " 7 判断呼叫状态"
                    呼叫状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case " 8 判断洗衣状态"
                    洗衣状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case " 9 判断退房状态"
                    退房状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))

                Case "10 判断稍后状态"
                    稍后状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case "11 判断SOS状态"
                    SOS状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                ' Row label 12 is stored in 预约待租状态 and packed at that offset. CheckStatusValue and
                ' GetStatusValue use the same pairing, so all three must change together.
                Case "12 判断送餐状态"
                    预约待租状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case "13 判断开锁状态"
                    开锁状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case "14 判断行李状态"
                    行李状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case "15 判断保险箱状态"
                    保险箱状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case "16 判断门磁状态"
                    门磁状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case "17 判断提示音状态"
                    提示音状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case "18 判断背光状态"
                    背光状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case "19 判断季节状态"
                    季节状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case "20 判断时间状态"
                    时间状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case "21 判断起夜状态"
                    起夜状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case "22 判断锁定状态"
                    锁定状态 = CInt(GetNodeSelectStringValue(Me.Table_Grid1.Cell(i, 2).Text))
                Case Else
                    Continue For
            End Select
        Next
        Return GetConditionData()
    End Function

    ''' <summary>
    ''' 将uint64的每个bit转化为条件，与表格项进行匹
    ''' </summary>
    ''' <param name="u64str"></param>
    ''' <param name="Conction"></param>
    ''' <returns></returns>
    Private Shared Function CheckStatusValue(u64str As String, Conction As List(Of Conction)) As Boolean
        ' Parses the value (failure gives 0) and checks each known condition. The extracted field
        ' must be the leading text of one of its Desc options. Unknown names are skipped, so an
        ' empty list passes. For example, value 2 gives 房态 = (2 >> 1) And 7 = 1, which needs an
        ' option starting with "1".
        Dim u64 As ULong = 0
        ULong.TryParse(u64str, u64)
        Dim TotalBitSum As ULong = 0
        For Each conditionrow In Conction
            Dim rowval As Integer = -1
            Dim anslis = conditionrow.Desc.Split(","c)
            Select Case conditionrow.Name
                Case " 1 动作输出使能"
                    rowval = Getrowu64Val(1, u64, ConditionBits.动作输出使能)
                Case " 2 判断房态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.房态)
                Case " 3 控制取电服务"
                    rowval = Getrowu64Val(1, u64, ConditionBits.控制取电服务)
                Case " 4 判断取电状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.取电状态)
                Case " 5 判断勿扰状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.勿扰状态)
                Case " 6 判断清理状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.清理状态)
                Case " 7 判断呼叫状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.呼叫状态)
                Case " 8 判断洗衣状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.洗衣状态)
                Case " 9 判断退房状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.退房状态)
                Case "10 判断稍后状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.稍后状态)
                Case "11 判断SOS状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.SOS状态)
                Case "12 判断送餐状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.预约待租状态)
                Case "13 判断开锁状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.开锁状态)
                Case "14 判断行李状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.行李状态)
                Case "15 判断保险箱状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.保险箱状态)
                Case "16 判断门磁状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.门磁状态)
                Case "17 判断提示音状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.提示音状态)
                Case "18 判断背光状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.背光状态)
                Case "19 判断季节状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.季节状态)
                Case "20 判断时间状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.时间状态)
                Case "21 判断起夜状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.起夜状态)
                Case "22 判断锁定状态"
                    rowval = Getrowu64Val(7, u64, ConditionBits.锁定状态)
                Case Else
                    Continue For
            End Select
            '检查数据
            If Isinspect(anslis, rowval) Then
                Continue For
            Else
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' A prefix test: index 1 is also accepted by an option starting "10".
    ''' </summary>
    Public Shared Function Isinspect(buf() As String, index As Integer) As Boolean
        For Each i In buf
            If i.IndexOf(index.ToString) = 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Inverse of Getresult. It parses the text (failure gives 0) and, for each known row, selects
    ''' the option matching the extracted field.
    ''' </summary>
    Private Sub GetStatusValue(u64str As String)
        Dim u64 As ULong = 0
        ULong.TryParse(u64str, u64)
        Dim TotalBitSum As ULong = 0
        For i As Integer = 1 To Me.Table_Grid1.Rows - 1
            Dim numqq As Integer = 0
            Select Case Me.Table_Grid1.Cell(i, 1).Text
                Case " 1 动作输出使能"
                    SetTablecolnameswitch(i, 1, u64, ConditionBits.动作输出使能)
                Case " 2 判断房态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.房态)
                Case " 3 控制取电服务"
                    SetTablecolnameswitch(i, 1, u64, ConditionBits.控制取电服务)
                Case " 4 判断取电状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.取电状态)
                Case " 5 判断勿扰状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.勿扰状态)
                Case " 6 判断清理状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.清理状态)
                Case " 7 判断呼叫状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.呼叫状态)
                Case " 8 判断洗衣状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.洗衣状态)
                Case " 9 判断退房状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.退房状态)

                Case "10 判断稍后状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.稍后状态)
                Case "11 判断SOS状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.SOS状态)
                Case "12 判断送餐状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.预约待租状态)
                Case "13 判断开锁状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.开锁状态)
                Case "14 判断行李状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.行李状态)
                Case "15 判断保险箱状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.保险箱状态)
                Case "16 判断门磁状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.门磁状态)
                Case "17 判断提示音状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.提示音状态)
                Case "18 判断背光状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.背光状态)
                Case "19 判断季节状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.季节状态)
                Case "20 判断时间状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.时间状态)
                Case "21 判断起夜状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.起夜状态)
                Case "22 判断锁定状态"
                    SetTablecolnameswitch(i, 7, u64, ConditionBits.锁定状态)

                Case Else
                    Continue For
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Shifts the value down to the field's offset and masks it. It then writes the last option
    ''' whose part before ':' equals the result; with no match, the cell keeps its text. For
    ''' example, value 32 gives 取电状态 = (32 &gt;&gt; 5) And 7 = 1, which selects "1:...". The row
    ''' name must be a key of g_DicDragDrop, as every row added by AddGrid1RowDragDrop is.
    ''' </summary>
    Private Sub SetTablecolnameswitch(rowid As Integer, cu64 As ULong, u64 As ULong, number As ConditionBits)
        u64 = u64 >> number
        Dim tempval As Integer = 0
        tempval = u64 And cu64
        Dim statuslist() = Me.g_DicDragDrop.Item(Table_Grid1.Cell(rowid, 1).Text).Split(","c)
        For Each str_ In statuslist
            Dim keyvalue = str_.Split(":"c)
            If keyvalue(0).Equals(tempval.ToString) Then
                Table_Grid1.Cell(rowid, 2).Text = str_
            End If
        Next
    End Sub
    ''' <summary>
    ''' The same shift-and-mask as SetTablecolnameswitch; with masks of 1 or 7, the result always
    ''' fits in an Integer.
    ''' </summary>
    Private Shared Function Getrowu64Val(cu64 As ULong, u64 As ULong, number As ConditionBits) As Integer
        u64 = u64 >> number
        Dim tempval As Integer = 0
        tempval = u64 And cu64
        Return tempval
    End Function
    ''' <summary>
    ''' 整数:文本
    ''' </summary>
    ''' <param name="node"></param>
    ''' <returns></returns>
    Private Function GetNodeSelectStringValue(node As String) As String
        ' Returns the text before ':' or, when there is no ':', before the first space, after
        ' trimming. For example, " 1:开" gives "1" and "2 关" gives "2"; anything else gives "".
        Dim keyval() As String
        If node.Contains(":") Then
            keyval = node.Trim().Split(":")
        ElseIf node.Contains(" ") Then
            keyval = node.Trim().Split(" ")
        Else
            Return ""
        End If
        Return keyval(0)
    End Function


#End Region


    ''' <summary>
    ''' 生成uint64 的状态值u
    ''' </summary>
    ''' <returns></returns>
    Public Function GetConditionData() As ULong
        ' ORs each field in at its offset, without a mask. For example, 动作输出使能 = 1 and 房态 = 2 give
        ' 1 Or (2 << 1) = 5.
        Dim TotalBitSum As ULong = 0
        TotalBitSum = TotalBitSum Or 动作输出使能 << ConditionBits.动作输出使能
        TotalBitSum = TotalBitSum Or 房态 << ConditionBits.房态
        TotalBitSum = TotalBitSum Or 控制取电服务 << ConditionBits.控制取电服务
        TotalBitSum = TotalBitSum Or 取电状态 << ConditionBits.取电状态
        TotalBitSum = TotalBitSum Or 勿扰状态 << ConditionBits.勿扰状态
        TotalBitSum = TotalBitSum Or 清理状态 << ConditionBits.清理状态
        TotalBitSum = TotalBitSum Or 呼叫状态 << ConditionBits.呼叫状态
        TotalBitSum = TotalBitSum Or 洗衣状态 << ConditionBits.洗衣状态
        TotalBitSum = TotalBitSum Or 退房状态 << ConditionBits.退房状态
        TotalBitSum = TotalBitSum Or 稍后状态 << ConditionBits.稍后状态
        TotalBitSum = TotalBitSum Or SOS状态 << ConditionBits.SOS状态
        TotalBitSum = TotalBitSum Or 预约待租状态 << ConditionBits.预约待租状态
        TotalBitSum = TotalBitSum Or 开锁状态 << ConditionBits.开锁状态
        TotalBitSum = TotalBitSum Or 行李状态 << ConditionBits.行李状态
        TotalBitSum = TotalBitSum Or 保险箱状态 << ConditionBits.保险箱状态
        TotalBitSum = TotalBitSum Or 门磁状态 << ConditionBits.门磁状态
        TotalBitSum = TotalBitSum Or 提示音状态 << ConditionBits.提示音状态
        TotalBitSum = TotalBitSum Or 背光状态 << ConditionBits.背光状态
        TotalBitSum = TotalBitSum Or 季节状态 << ConditionBits.季节状态
        TotalBitSum = TotalBitSum Or 时间状态 << ConditionBits.时间状态
        TotalBitSum = TotalBitSum Or 起夜状态 << ConditionBits.起夜状态
        TotalBitSum = TotalBitSum Or 锁定状态 << ConditionBits.锁定状态
        Return TotalBitSum
    End Function

    Public Sub GetG_Result()
        ' With no key type (an empty list, or no condition file) there is nothing to build.
        If isloadok = False OrElse Me.Cob_KeyType.SelectedIndex < 0 Then Return
        ' Cleared first, so G_Result stays empty if Getresult throws.
        Me.G_Result = String.Empty

        Dim ModeType() = Me.Cob_CarryOutType.Text.Trim().Split(" ")
        ''生成状态值
        Dim TotalBitSum = Getresult()
        ''即时显示
        Dim keytype() = Me.Cob_KeyType.Text.Trim().Split(" ")
        ' Both combo texts need a second word, because the label uses keytype(1) and ModeType(1).
        Me.G_Result = String.Format("{0},{1},{2}", keytype(0), ModeType(0), TotalBitSum)
        Me.Label3.Text = String.Format("{0},{1},执行条件  {2}（{3}）", keytype(1), ModeType(1), vbCrLf, Me.G_Result)
    End Sub
    ''' <summary>
    ''' 获取节点
    ''' </summary>
    Public Sub GetGTcelltag()
        ' Applied on OK. With no scene chosen, or a missing dictionary, it removes this row from
        ' the old host's CallRowA and drops CallRow. With a listed scene, it clears this host
        ' row's visible settings, moves the link and stores the scene number as CallRow. A text
        ' not in SceneNumber changes nothing.
        Dim ModeType() = Me.ComboBox1.Text.Split(" ")
        If Not (Not IsNothing(Me.G_celltag) AndAlso Not IsNothing(Me.SceneNumber)) OrElse String.IsNullOrEmpty(Me.ComboBox1.Text) Then
            ' SetMasterMask reads the old link from CallRow, so it runs before CallRow goes.
            SetMasterMask(Me.G_Row, Nothing)
            If Me.G_celltag.ContainsKey("CallRow") Then Me.G_celltag.Remove("CallRow")
        Else
            ' SceneNumber holds only the entries from the last ComboBox1_DropDown, whose first
            ' word is the target row's column-3 scene number.
            If Me.SceneNumber.ContainsKey(Me.ComboBox1.Text) Then
                ''清除行态设置
                clearcelltext(Me.G_Row)
                ''刷新并联掩码
                SetMasterMask(Me.G_Row, ModeType(0))
                ''刷新并联场景
                If Me.G_celltag.ContainsKey("CallRow") Then
                    Me.G_celltag("CallRow") = ModeType(0)
                Else
                    Me.G_celltag.Add("CallRow", ModeType(0))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' CallRowA, in a host row's column-6 tag (a JSON object of strings), lists comma-separated
    ''' scene numbers of the rows that follow it. This moves inrow's scene number from the row
    ''' matching the stored CallRow (if any) to the row matching newcallrow (if any), so it runs
    ''' before CallRow is changed.
    ''' </summary>
    Public Sub SetMasterMask(inrow As Integer, newcallrow As String)
        ''刷新并联掩码 Configction["CallRowA"]
        If Me.G_celltag.ContainsKey("CallRow") OrElse Not IsNothing(newcallrow) Then
            ' Without a stored CallRow, oldcallrow is Nothing, which no cell text equals, so
            ' nothing is removed.
            Dim oldcallrow As String = If(Me.G_celltag.ContainsKey("CallRow"), Me.G_celltag("CallRow"), Nothing)
            ''删除旧掩码
            For rowindex As Integer = 7 To Me.G_grid.Rows - 1
                If Me.G_grid.Cell(rowindex, 3).Text.Equals(oldcallrow) Then
                    Dim strval As String = Me.G_grid.Cell(rowindex, 6).Tag
                    Dim tagDic As Dictionary(Of String, String) = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(strval)


                    If Not IsNothing(tagDic) AndAlso tagDic.ContainsKey("CallRowA") Then
                        Dim bitbuf() = tagDic("CallRowA").Split(","c)
                        Dim outbufstr As String = String.Empty
                        ' Every entry equal to inrow's scene number is dropped. For example,
                        ' "3,5,8" without "5" builds "3,8," and then has its last comma cut to
                        ' "3,8". An emptied list is kept as "".
                        For Each bitstr In bitbuf
                            If bitstr.Equals(Me.G_grid.Cell(inrow, 3).Text) Then
                            Else
                                outbufstr = String.Format("{0}{1},", outbufstr, bitstr)
                            End If
                        Next
                        If outbufstr.Length > 0 Then outbufstr = outbufstr.Substring(0, outbufstr.Length - 1)
                        tagDic.Item("CallRowA") = outbufstr
                        Me.G_grid.Cell(rowindex, 6).Tag = JsonConvert.SerializeObject(tagDic)
                    End If
                End If
                Console.WriteLine(Me.G_grid.Cell(rowindex, 3).Text)
                '设置掩码
                If Me.G_grid.Cell(rowindex, 3).Text.Equals(newcallrow) Then
                    Dim strval As String = Me.G_grid.Cell(rowindex, 6).Tag
                    Dim tagDic As Dictionary(Of String, String) = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(strval)

                    ' A host row with an empty tag gets a new dictionary, so the link can still be
                    ' recorded.
                    If IsNothing(tagDic) Then tagDic = New Dictionary(Of String, String)
                    If Not IsNothing(tagDic) AndAlso tagDic.ContainsKey("CallRowA") Then
                        Console.WriteLine(tagDic("CallRowA"))
                        ' TrimStart covers a list emptied earlier: "" plus 5 formats as ",5" and
                        ' becomes "5".
                        tagDic.Item("CallRowA") = String.Format("{0},{1}", tagDic("CallRowA"), Me.G_grid.Cell(inrow, 3).Text).TrimStart(","c)
                    Else
                        tagDic.Add("CallRowA", Me.G_grid.Cell(inrow, 3).Text)
                    End If
                    Me.G_grid.Cell(rowindex, 6).Tag = JsonConvert.SerializeObject(tagDic)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Inverse of Setingchushen_Grid. In the card layout, each row with an empty column 1 stores
    ''' column 3 under its column-2 text, even when column 3 is blank. Otherwise, rows with a value
    ''' store column 2 under the key converted from column 1, such as "调光" to "DIMMING". Later rows
    ''' with the same key overwrite earlier ones.
    ''' </summary>
    Public Sub GetG_celltag()
        If Me.SplitContainer4.Panel2Collapsed = False AndAlso Me.chushen_Grid.Rows > 0 Then
            If Me.G_Row = 7 OrElse G_CardKey Then
                For c As Integer = 1 To Me.chushen_Grid.Rows - 1
                    If String.IsNullOrEmpty(Me.chushen_Grid.Cell(c, 1).Text) Then
                        Dim DevEven = Me.chushen_Grid.Cell(c, 2).Text
                        If Me.G_celltag.ContainsKey(DevEven) Then
                            Me.G_celltag(DevEven) = Me.chushen_Grid.Cell(c, 3).Text
                        Else
                            Me.G_celltag.Add(DevEven, Me.chushen_Grid.Cell(c, 3).Text)
                        End If
                    End If
                Next
            Else ''多行
                For c As Integer = 1 To Me.chushen_Grid.Rows - 1
                    If String.IsNullOrEmpty(Me.chushen_Grid.Cell(c, 2).Text) Then Continue For

                    ''将设备类型转化为指令类型
                    Dim DevEven = FunctionalTransformation(False, Me.chushen_Grid.Cell(c, 1).Text)
                    If Me.G_celltag.ContainsKey(DevEven) Then
                        Me.G_celltag(DevEven) = Me.chushen_Grid.Cell(c, 2).Text
                    Else
                        Me.G_celltag.Add(DevEven, Me.chushen_Grid.Cell(c, 2).Text)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The result is built before the tag values, and the parallel-scene link is settled last,
    ''' before the dialog closes with OK.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ''获取G_Result
        GetG_Result()
        ''配置表值'获取表配置
        GetG_celltag()
        ''获取G_celltag并联掩码
        GetGTcelltag()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds everything that depends on the key type. It collapses the panel, detects card
    ''' types, rebuilds chushen_Grid in the matching layout, refreshes the scene list and restores
    ''' ComboBox1 from CallRow. After load, restoring a stored CallRow raises ComboBox1_TextChanged
    ''' and its confirmation prompt.
    ''' </summary>
    Private Sub Cob_KeyType_TextChanged(sender As Object, e As EventArgs) Handles Cob_KeyType.TextChanged
        GetG_Result()
        Me.SplitContainer4.Panel2Collapsed = True
        G_CardKey = False
        Select Case Me.Cob_KeyType.Text
            Case "1365 所有卡插入", "2730 所有卡拔入", "1 客人卡插入", "2 客人卡拔入", "4 服务员卡插入", "8 服务员卡拔入",
                 "256 经理卡插入", "512 经理卡拔入", "1024 工程卡插入", "2048 工程卡拔入", "4096 总管卡插入", "8192 总管卡拔入", "16384 高频卡插入", "32768 高频卡拔入"
                ' A card key type selects the card-event layout of chushen_Grid, as row 7 does.
                ' G_Row stays the edited host-grid row that ComboBox1_DropDown, SetMasterMask and
                ' the row locks use.
                G_CardKey = True
        End Select
        ''初始化
        If G_Row = 7 OrElse G_CardKey Then
            initTablechushen_Grid1()
            ''检查赋值
            Setingchushen_Grid()
        Else
            Me.initTablechushen_Grid()
            AddChushen_GridRow(Me.Cob_KeyType.Text)
        End If
        '场景设置
        ComboBox1_DropDown(Nothing, Nothing)
        ComboBox1.Text = ""
        Me.ComboBox1.Enabled = True
        ' CallRowA means other rows link to this one, so this row cannot itself link elsewhere;
        ' Label5 shows their scene numbers.
        If Me.G_celltag.ContainsKey("CallRowA") Then ''其它行设置的并联
            Me.Label5.Text = Me.G_celltag("CallRowA")
            Me.ComboBox1.Enabled = False
        End If
        If Me.G_celltag.ContainsKey("CallRow") Then
            Dim dkey = Me.G_celltag("CallRow")
            ''检查掩码
            For Each keyvalue In Me.SceneNumber.Keys
                Dim keylig = keyvalue.Split(" "c)
                If keylig(0).Equals(dkey) Then ''匹配掩码
                    Me.ComboBox1.Text = keyvalue
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the four-column layout: hidden column 0, locked columns 1 and 2, and an editable
    ''' column 3 whose dropdown chushen_Grid_ComboDropDown fills. Setting Visible True and then
    ''' False leaves column 0 hidden.
    ''' </summary>
    Public Sub initTablechushen_Grid1()
        Me.SplitContainer4.Panel2Collapsed = False
        With Me.chushen_Grid
            .NewFile()
            .Rows = 1
            .Cols = 4
            .ExtendLastCol = True
            .Column(3).CellType = 1 ''可以输入下拉

            .Column(1).Width = 100
            .Row(0).Visible = True
            .Column(0).Visible = True
            .Column(0).Visible = False
            .Column(1).Locked = True
            .Column(2).Locked = True
            .Column(0).Locked = True
            .Column(1).Alignment = 10
            .Column(2).Alignment = 10
            .Column(3).Alignment = 10
        End With
        Dim li As New List(Of (String, String))
        li.Add(("DIMMING", "调光渐变时间"))
        li.Add(("MUSIC", "设置播放音量"))
        AddChushen_GridRow(li)
    End Sub

    ''' <summary>
    ''' The branch is chosen by each device class's own name, not by rc. So every pair in li can
    ''' pass through the DIMMING branch and label its rows with that pair's Item2. The MUSIC branch
    ''' adds no rows. A method with more than two params hits Return, which ends the whole sub.
    ''' </summary>
    Public Sub AddChushen_GridRow(li As List(Of (String, String)))
        For Each rc In li
            For Each data As DeviceObjectType In g_BasicClasses.DeviceClass
                Select Case data.Name.ToUpper
                    Case "DIMMING"
                        For Each nodeval As DeviceChildNodeMethod In data.Methods
                            Select Case nodeval.Name
                                Case "调光渐变时间"
                                    Me.chushen_Grid.AddItem("", True)
                                    Dim row As Integer = Me.chushen_Grid.Rows - 1
                                    Me.chushen_Grid.Cell(row, 1).Text = rc.Item2
                                    ' Param 0's name goes to column 2 and param 1's to column 3. A
                                    ' param named 设置状态 adds one row per DataRange item, with a
                                    ' numeric mask on column 3. Those rows get no column-1 text of
                                    ' their own, which is what GetG_celltag saves.
                                    For jj As Integer = 0 To nodeval.Params.Count - 1
                                        If jj > 1 Then Return ''检查是否有第index个值，无则退出
                                        Dim Par As DeviceChildNodeMethodParam = nodeval.Params.Item(jj)
                                        Me.chushen_Grid.Cell(row, 2 + jj).Text = Par.Name
                                        If Par.Name.Equals("设置状态") Then
                                            For Each valstr In Par.DataRange.Split(",")
                                                Me.chushen_Grid.AddItem("", True) ''追加一行
                                                Me.chushen_Grid.Cell(Me.chushen_Grid.Rows - 1, 2).Text = valstr
                                                Me.chushen_Grid.Cell(Me.chushen_Grid.Rows - 1, 3).Mask = 2 ''数字mask
                                            Next

                                            ''合并迭代列
                                            Me.chushen_Grid.Column(1).Locked = False
                                            ' Merges column 1 from the method row down to the last
                                            ' option row, so the group shows a single label.
                                            Me.chushen_Grid.Range(row, 1, Me.chushen_Grid.Rows - 1, 1).MergeCells = True
                                            Me.chushen_Grid.Column(1).Locked = False
                                        End If
                                    Next
                            End Select
                        Next
                    Case "MUSIC"
                        For Each nodeval As DeviceChildNodeMethod In data.Methods
                            Select Case nodeval.Name
                                Case "设置播放音量"
                            End Select
                        Next
                End Select
            Next
        Next
    End Sub

    ''' <summary>
    ''' Recomputes the result when the mode changes; GetG_Result ignores calls made before load
    ''' finishes.
    ''' </summary>
    Private Sub Cob_CarryOutType_TextChanged(sender As Object, e As EventArgs) Handles Cob_CarryOutType.TextChanged
        GetG_Result()
    End Sub

    ''' <summary>
    ''' A cell edit or a programmatic text set both refresh G_Result, so G_Result tracks Table_Grid1
    ''' after load.
    ''' </summary>
    Private Sub Table_Grid1_CellChange(Sender As Object, e As FlexCell.Grid.CellChangeEventArgs) Handles Table_Grid1.CellChange
        GetG_Result()
    End Sub

    Private Sub Table_Grid1_SetCellText(Sender As Object, e As FlexCell.Grid.SetCellTextEventArgs) Handles Table_Grid1.SetCellText
        GetG_Result()
    End Sub

    ''' <summary>
    ''' The card layout offers the same fixed values in any column. Otherwise, the options come from
    ''' Dic_2 through the row's converted column-1 name, and an unknown name leaves the list empty.
    ''' </summary>
    Private Sub chushen_Grid_ComboDropDown(Sender As Object, e As FlexCell.Grid.ComboDropDownEventArgs) Handles chushen_Grid.ComboDropDown
        If e.Row > 0 Then
            Me.chushen_Grid.ComboBox(e.Col).Items.Clear()
            If Me.G_Row = 7 OrElse G_CardKey Then ''D 型按键
                Me.chushen_Grid.ComboBox(e.Col).Items.AddRange(New Object() {"5", "10", "20", "50", "80"})
            Else
                Dim key As String = Me.chushen_Grid.Cell(e.Row, 1).Text
                Dim DevEven As String = FunctionalTransformation(False, key)
                If Me.Dic_2.ContainsKey(DevEven) Then

                    Dim li As List(Of String) = Me.Dic_2.Item(DevEven)
                    Me.chushen_Grid.ComboBox(e.Col).Items.AddRange(li.ToArray)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' 检查状态，如果不是可选项目，就进行清除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub chushen_Grid_CellChange(Sender As Object, e As FlexCell.Grid.CellChangeEventArgs) Handles chushen_Grid.CellChange
        ' Only column-2 edits are checked. An empty value is kept, and any value with no exact
        ' match in the Dic_2 list for the row's device is cleared.
        Dim currencystats As String = Me.chushen_Grid.Cell(e.Row, 2).Text
        Dim dvsTitle As String = Me.chushen_Grid.Cell(e.Row, 1).Text
        If e.Col = 2 Then
            Dim DevEven As String = FunctionalTransformation(False, dvsTitle)
            '检查是否可选，不可选定，清空值
            If String.IsNullOrEmpty(currencystats) Then Exit Sub
            If Me.Dic_2.ContainsKey(DevEven) Then
                Dim li As List(Of String) = Me.Dic_2.Item(DevEven)
                For Each ds As String In li
                    If ds.Equals(currencystats) Then Exit Sub
                Next
                ''发现不相等值，清空
                Me.chushen_Grid.Cell(e.Row, 2).Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' 检查类型
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ComboBox1_DropDown(sender As Object, e As EventArgs) Handles ComboBox1.DropDown
        ' Lists candidate host rows for a link: rows from 7 other than G_Row that are not locked,
        ' have the same G_DevNodeName, and whose G_DicRow(6) first field equals this key code.
        ' Each entry maps "number label" to the row index. The leading "" entry allows unlinking.
        ComboBox1.Items.Clear()
        SceneNumber.Clear()
        If IsNothing(Me.G_grid) And Me.G_Row = 0 Then Exit Sub
        '获取掩码
        Dim ModeType() = Me.Cob_KeyType.Text.Trim().Split(" ")
        ' G_Row must be at least 7 to index the configuration list.
        Dim tabRowTag As TableRowTag = Me.G_ActionConfiguration(Me.G_Row - 7)
        ComboBox1.Items.Add("")
        For row As Integer = 7 To Me.G_grid.Rows - 1 ''遍历当页，检查DataOne相同，按键类型相同
            ''跳过自己，跳过自己 连击行
            If row = G_Row OrElse Me.G_grid.Row(row).Locked Then Continue For
            ''跳过设备项，设备项不相同的行
            Dim comtabRowTag As TableRowTag = Me.G_ActionConfiguration(row - 7) ''表配置信息
            Dim liBuf = comtabRowTag.G_DicRow(6).Trim().Split(","c)
            If tabRowTag.G_DevNodeName.Equals(comtabRowTag.G_DevNodeName) AndAlso ModeType(0).Equals(liBuf(0)) Then
                ComboBox1.Items.Add(String.Format("{0} {1}", Me.G_grid.Cell(row, 3).Text, Me.G_grid.Cell(row, 5).Text))
                SceneNumber.Add(String.Format("{0} {1}", Me.G_grid.Cell(row, 3).Text, Me.G_grid.Cell(row, 5).Text), row)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Turns editing of the key type, the mode and the function panel on or off; ComboBox1 stays
    ''' usable so the link can be undone.
    ''' </summary>
    Public Sub EnableFrom(isbool As Boolean)
        Me.Cob_KeyType.Enabled = isbool
        Me.Cob_CarryOutType.Enabled = isbool
        Me.SplitContainer4.Enabled = isbool
    End Sub
    ''' <summary>
    ''' 设置连击选项，锁定区域，清除关自行设置
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ComboBox1_TextChanged(sender As Object, e As EventArgs) Handles ComboBox1.TextChanged
        ' After load, an empty choice unlocks this host row and enables editing. A listed scene
        ' asks for confirmation: OK locks this host row, which also hides it from other rows'
        ' candidate lists, and disables editing. Cancel selects the empty item, which re-enters
        ' this handler through the empty branch. Before load, editing is enabled only when the
        ' text is empty.
        If Me.isloadok Then
            If Not (Not IsNothing(Me.SceneNumber) AndAlso Me.SceneNumber.Count <> 0) OrElse String.IsNullOrEmpty(Me.ComboBox1.Text) Then
                Me.G_grid.Row(Me.G_Row).Locked = False
                ''空值启用自身
                EnableFrom(True)
            Else
                ''检查是否和自身相同row
                If Me.SceneNumber.ContainsKey(Me.ComboBox1.Text) Then ''相同，提示，锁定自身区域
                    Console.WriteLine(Me.ComboBox1.Text)
                    Dim introw As Integer = Me.SceneNumber(Me.ComboBox1.Text)
                    If MsgBox("启用并联设置，将清除本行所有设置。请确认！！！", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        Me.G_grid.Row(Me.G_Row).Locked = True ''锁定自身
                        ''禁止编辑区域
                        EnableFrom(False)
                    Else
                        Me.ComboBox1.SelectedIndex = 0 ''还原
                        Me.G_grid.Row(Me.G_Row).Locked = False
                        ''启用自身
                        EnableFrom(True)
                    End If
                    Console.WriteLine(Me.ComboBox1.Text)
                Else  ''不相同，并联自身
                    ''启用自身
                    EnableFrom(True)
                End If
            End If
        Else
            If String.IsNullOrEmpty(Me.ComboBox1.Text) Then
                EnableFrom(True)
            Else
                EnableFrom(False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' 清除行状态
    ''' </summary>
    ''' <param name="r"></param>
    Public Sub clearcelltext(r As Integer)
        ' Clears only the visible columns from 6 on in host row r; hidden columns and cell tags
        ' are kept.
        For x As Integer = 6 To Me.G_grid.Cols - 1
            If Me.G_grid.Column(x).Visible = False Then Continue For
            Me.G_grid.Cell(r, x).Text = ""
        Next
    End Sub

End Class
