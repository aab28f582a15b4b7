' Builds a power-supply configuration form from the device topology. SetFormPattern receives the
' model dictionary and passes it to ParseDeviceList. That method finds the device holding the
' "Virtual_Card" node and indexes every DI node of the other devices by type, address and data
' type. On Load, InitIfGrid fills the condition grid from the JSON in that device's description,
' and InitPortTable fills the port table from the Virtual_Card children, so parsing must happen
' before the form loads. On closing, GetPortTable writes each port row back into its child node's
' Description in the same six-field format InitPortTable reads.
Option Compare Text
Imports FlexCell
Imports Newtonsoft.Json
Imports NordaVik.D7_FromAndControl
Public Class PowerSupply
    Implements FromInterface1
    ''' <summary>
    ''' 表示拓扑中已有的所有设备, (key=设备名, value=设备模型)
    ''' </summary>
    Dim Dic_Devicemodel As Dictionary(Of String, DeviceModel)
    ''' <summary>
    ''' 表示在树中下Virtual_Card节点的父节点的Model
    ''' </summary>
    Dim UniqueDevice As DeviceModel
    ''' <summary>
    ''' 表示在树中下Virtual_Card节点
    ''' </summary>
    Dim NoCardNode As DeviceChildNodeClass
    ''' <summary>
    ''' 解析设备的.设备类型已作为Key,具有相同设备类型的所有设备添加到ListDevice中
    ''' </summary>
    Dim ParseDevDic As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, List(Of (String, String)))))
    ''' <summary>
    ''' 键=条件组;值为选中端口必要信息集合
    ''' </summary>
    Dim IfGridRowdic As Dictionary(Of String, List(Of String))
    ''' <summary>
    ''' Set to False while InitPortTable fills the port table and back to True once every row is
    ''' written.
    ''' </summary>
    Public isxiugai1 As Boolean = False
    Public G_ActionConfiguration As List(Of TableRowTag)
    ''' <summary>
    ''' UniqueDevice and NoCardNode are only set by ParseDeviceList, so SetFormPattern must have
    ''' found a Virtual_Card node first; otherwise both are Nothing and these calls throw. ifbn is
    ''' False because stored condition strings begin with the group number, which InitIfGrid then
    ''' skips.
    ''' </summary>
    Private Sub PowerSupplyForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitIfGrid(UniqueDevice.Desc.DevDescription, False)
        InitPortTable(NoCardNode)
    End Sub
    '解析必要信息
    Public Sub ParseDeviceList(ByVal Devicemodel As Dictionary(Of String, DeviceModel), Optional ByVal grid As FlexCell.Grid = Nothing)
        ' ParseDevDic is rebuilt on every call, so calling again replaces the earlier index
        ' instead of adding to it. Its levels are node name → address → DEV_TYPE_DATA → (LoopAddr,
        ' DefaultAliasName) pairs.
        Dic_Devicemodel = Devicemodel
        ParseDevDic = New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, List(Of (String, String)))))
        For Each itemmodel As DeviceModel In Dic_Devicemodel.Values
            For Each itemnode As DeviceChildNodeClass In itemmodel.Nodes
                ' String.Equals is ordinal and ignores Option Compare Text, so only the exact
                ' spelling "Virtual_Card" matches. Exit For leaves just this model's node loop, so
                ' that model's remaining nodes are not indexed. If several models hold such a
                ' node, the last one visited wins.
                If itemnode.Name.Equals("Virtual_Card") Then
                    UniqueDevice = itemmodel
                    NoCardNode = itemnode
                    Exit For
                Else
                    ' Only nodes whose Interface is exactly "DI" are indexed; all other interfaces
                    ' are skipped.
                    If itemnode.Interface.Equals("DI") Then
                        Dim devicetype As String = GetAnotherName(itemnode.Name)
                        devicetype = String.Format("{0}", itemnode.Name)
                        If String.IsNullOrEmpty(devicetype) Then
                            Continue For
                        Else
                            Dim DTID As Dictionary(Of String, Dictionary(Of String, List(Of (String, String))))
                            If ParseDevDic.ContainsKey(devicetype) Then
                                DTID = ParseDevDic.Item(devicetype)
                            Else
                                DTID = New Dictionary(Of String, Dictionary(Of String, List(Of (String, String))))
                                ParseDevDic.Add(devicetype, DTID)
                            End If
                            Dim dtaddr As String
                            If itemmodel.Desc.Name.Equals("PELRETIA_C12") Then
                                ' Assigning 0 to a String stores "0", so every PELRETIA_C12 model
                                ' shares address key "0".
                                dtaddr = 0
                            Else
                                '在model中设备存在组,拨码地址
                                dtaddr = FindAttributeValueUnderModel(itemmodel, "设备存在", "拨码地址")
                            End If
                            Dim dataid As Dictionary(Of String, List(Of (String, String)))
                            ' Each level uses a get-or-create step, so two DI nodes with the same
                            ' name, address and DEV_TYPE_DATA append their ports to one shared
                            ' list.
                            If DTID.ContainsKey(dtaddr) Then
                                dataid = DTID.Item(dtaddr)
                            Else
                                dataid = New Dictionary(Of String, List(Of (String, String)))
                                DTID.Add(dtaddr, dataid)
                            End If
                            Dim listdv As List(Of (String, String))
                            If dataid.ContainsKey(itemnode.DEV_TYPE_DATA) Then
                                listdv = dataid.Item(itemnode.DEV_TYPE_DATA)
                            Else
                                listdv = New List(Of (String, String))
                                dataid.Add(itemnode.DEV_TYPE_DATA, listdv)
                            End If
                            '保存端口信息
                            For Each itemportnode As DeviceChildNode In itemnode.Nodes
                                ' Ports are stored in child-node order, and duplicates are kept
                                ' because this is a list, not a keyed lookup.
                                listdv.Add((itemportnode.LoopAddr, itemportnode.DefaultAliasName))
                            Next
                        End If
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Maps an internal type name to a display name. Under Option Compare Text the Select Case is
    ''' case-insensitive, so "relay" still gives "继电器". Unknown names come back unchanged, and
    ''' Nothing or "" gives String.Empty.
    ''' </summary>
    Public Shared Function GetAnotherName(ByVal str As String) As String
        Dim redevicetype As String = String.Empty
        If String.IsNullOrEmpty(str) Then
            Return redevicetype
        Else
            Select Case str
                Case "CLED_FRESHAIR"
                    redevicetype = "CLED新风"
                Case "CLEDFLOORHEAT"
                    redevicetype = "CLED地暖"
                Case "485FloorHeat"
                    redevicetype = "地暖"
                Case "485FreshAir"
                    redevicetype = "新风"
                Case "485MUSIC"
                    redevicetype = "485音乐"
                Case "CURTAIN"
                    redevicetype = "干接点窗帘"
                Case "INFRARED_FORWARD"
                    redevicetype = "红外"
                Case "RS485_Curtain"
                    redevicetype = "485窗帘"
                Case "RELAY"
                    redevicetype = "继电器"
                Case "MUSIC"
                    redevicetype = "音乐"
                Case "Dimming"
                    redevicetype = "调光"
                Case "DO"
                    redevicetype = "输出"
                Case "Temp"
                    redevicetype = "空调"
                Case "PB_LINE_CONTROL"
                    redevicetype = "主机恒压调光"
                Case "PB_STRIP_DEVICE"
                    redevicetype = "PLC恒压调光"
                Case "PB_RELAY_DEVICE"
                    redevicetype = "PLC继电器"
                Case Else
                    redevicetype = String.Format("{0}", str)
            End Select
        End If
        Return redevicetype
    End Function
    ''' <summary>
    ''' 寻找设备模型下分组
    ''' </summary>
    Private Function FindAttributeValueUnderModel(ByVal pNode As DeviceModel, ByVal groupName As String, ByVal attributeName As String) As String
        ' Returns the first attribute with a matching name in the first group whose name matches
        ' exactly. It returns Nothing when no group and attribute pair matches.
        For Each group As DeviceModelConfigGroup In pNode.Config
            If group.Name.Equals(groupName) Then
                For Each attribute As DeviceChildNodeAttribute In group.Attributes
                    If attribute.Name.Equals(attributeName) Then
                        Return attribute.Value
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Resets the condition grid to 15 columns: group, sequence, presence flag, ten ports, delay
    ''' and unit. It then fills the grid from jsonstr, a group key → list of comma-joined condition
    ''' strings, and keeps that dictionary in IfGridRowdic. When jsonstr is empty, holds no groups
    ''' or cannot be parsed, three default groups are created instead.
    ''' </summary>
    Public Sub InitIfGrid(ByVal jsonstr As String, Optional ByVal ifbn As Boolean = True)
        IfGrid.NewFile()

        IfGrid.ExtendLastCol = False

        IfGrid.Cols = 15
        IfGrid.Rows = 1

        IfGrid.Cell(0, 0).Text = "条件组"
        IfGrid.Cell(0, 1).Text = "条件序号"
        IfGrid.Cell(0, 2).Text = "有无人标记"
        IfGrid.Cell(0, 3).Text = "端口1"
        IfGrid.Cell(0, 4).Text = "端口2"
        IfGrid.Cell(0, 5).Text = "端口3"
        IfGrid.Cell(0, 6).Text = "端口4"
        IfGrid.Cell(0, 7).Text = "端口5"
        IfGrid.Cell(0, 8).Text = "端口6"
        IfGrid.Cell(0, 9).Text = "端口7"
        IfGrid.Cell(0, 10).Text = "端口8"
        IfGrid.Cell(0, 11).Text = "端口9"
        IfGrid.Cell(0, 12).Text = "端口10"
        IfGrid.Cell(0, 13).Text = "延时时间"
        IfGrid.Cell(0, 14).Text = "延时单位"

        ' Columns 2–14 get CellType 1, and the matching ComboBox entries below are locked.
        IfGrid.Column(2).CellType = 1
        IfGrid.Column(3).CellType = 1
        IfGrid.Column(4).CellType = 1
        IfGrid.Column(5).CellType = 1
        IfGrid.Column(6).CellType = 1
        IfGrid.Column(7).CellType = 1

        IfGrid.Column(8).CellType = 1
        IfGrid.Column(9).CellType = 1
        IfGrid.Column(10).CellType = 1
        IfGrid.Column(11).CellType = 1
        IfGrid.Column(12).CellType = 1
        IfGrid.Column(13).CellType = 1
        IfGrid.Column(14).CellType = 1
        IfGrid.Column(0).Width = 50
        IfGrid.Column(1).Width = 60
        IfGrid.Column(2).Width = 60
        IfGrid.Column(3).Width = 60
        IfGrid.Column(4).Width = 60
        IfGrid.Column(5).Width = 60
        IfGrid.Column(6).Width = 60
        IfGrid.Column(7).Width = 60
        IfGrid.Column(8).Width = 60
        IfGrid.Column(9).Width = 60
        IfGrid.Column(10).Width = 60
        IfGrid.Column(11).Width = 60
        IfGrid.Column(12).Width = 60
        IfGrid.Column(13).Width = 60
        IfGrid.Column(14).Width = 60
        IfGrid.Column(1).Locked = True
        IfGrid.Column(0).Locked = True
        IfGrid.ComboBox(2).Locked = True
        IfGrid.ComboBox(3).Locked = True
        IfGrid.ComboBox(5).Locked = True
        IfGrid.ComboBox(6).Locked = True
        IfGrid.ComboBox(7).Locked = True
        IfGrid.ComboBox(11).Locked = True
        IfGrid.ComboBox(12).Locked = True
        IfGrid.ComboBox(4).Locked = True
        IfGrid.ComboBox(8).Locked = True
        IfGrid.ComboBox(9).Locked = True
        IfGrid.ComboBox(10).Locked = True
        IfGrid.ComboBox(13).Locked = True
        IfGrid.ComboBox(14).Locked = True
        IfGrid.Column(0).Alignment = 10
        IfGrid.Column(1).Alignment = 10
        IfGrid.Column(2).Alignment = 10
        IfGrid.Column(3).Alignment = 10
        IfGrid.Column(4).Alignment = 10
        IfGrid.Column(5).Alignment = 10
        IfGrid.Column(6).Alignment = 10
        IfGrid.Column(7).Alignment = 10
        IfGrid.Column(8).Alignment = 10
        IfGrid.Column(9).Alignment = 10
        IfGrid.Column(10).Alignment = 10
        IfGrid.Column(11).Alignment = 10
        IfGrid.Column(12).Alignment = 10
        IfGrid.Column(13).Alignment = 10
        IfGrid.Column(14).Alignment = 10
        Try
            ' Nothing, empty or malformed JSON makes DeserializeObject return Nothing or throw.
            ' The Nothing case is handled just below and the throw case in Catch; both build the
            ' same three defaults.
            IfGridRowdic = JsonConvert.DeserializeObject(Of Dictionary(Of String, List(Of String)))(jsonstr)
            If IsNothing(IfGridRowdic) OrElse IfGridRowdic.Count < 1 Then
                IfGridRowdic = New Dictionary(Of String, List(Of String))
                '第一组
                For i As Integer = 1 To 3
                    Dim FristIfGridlist As New List(Of String)
                    IfGrid.AddItem("", True)
                    ' Groups "1" to "3" each get one row. Sequence 1 and "1:无人至有人" are set, all
                    ' ten ports are set to "0:不判断", and the delay is set to 0 秒.
                    IfGrid.Cell(IfGrid.Rows - 1, 0).Text = String.Format("{0}", i)
                    IfGrid.Cell(IfGrid.Rows - 1, 1).Text = 1
                    IfGrid.Cell(IfGrid.Rows - 1, 2).Text = "1:无人至有人"
                    IfGrid.Cell(IfGrid.Rows - 1, 3).Text = "0:不判断"
                    IfGrid.Cell(IfGrid.Rows - 1, 4).Text = "0:不判断"
                    IfGrid.Cell(IfGrid.Rows - 1, 5).Text = "0:不判断"
                    IfGrid.Cell(IfGrid.Rows - 1, 6).Text = "0:不判断"
                    IfGrid.Cell(IfGrid.Rows - 1, 7).Text = "0:不判断"
                    IfGrid.Cell(IfGrid.Rows - 1, 8).Text = "0:不判断"
                    IfGrid.Cell(IfGrid.Rows - 1, 9).Text = "0:不判断"
                    IfGrid.Cell(IfGrid.Rows - 1, 10).Text = "0:不判断"
                    IfGrid.Cell(IfGrid.Rows - 1, 11).Text = "0:不判断"
                    IfGrid.Cell(IfGrid.Rows - 1, 12).Text = "0:不判断"
                    IfGrid.Cell(IfGrid.Rows - 1, 13).Text = "0"
                    IfGrid.Cell(IfGrid.Rows - 1, 14).Text = "秒"
                    '保存更改前的条件
                    FristIfGridlist.Add(String.Format("{0},1,1,0:不判断,0:不判断,0:不判断,0:不判断,0:不判断,0:不判断,0:不判断,0:不判断,0:不判断,0:不判断,0,秒", i))
                    ' i is an Integer, converted to the String keys "1", "2" and "3" of the
                    ' dictionary.
                    IfGridRowdic.Add(i, FristIfGridlist)
                Next

            Else
                '加载已有的条件组
                For Each KVITEM As KeyValuePair(Of String, List(Of String)) In IfGridRowdic
                    ' Adds the first row of a group here; rows for the group's later condition
                    ' strings are added inside the loop. A group with two strings therefore takes
                    ' two rows, and both show the key in column 0.
                    IfGrid.AddItem("", True)
                    Dim flast As Integer = IfGrid.Rows - 1
                    For flen As Integer = 0 To KVITEM.Value.Count - 1
                        If flen = 0 Then
                        Else
                            IfGrid.AddItem("", True)
                        End If
                        IfGrid.Cell(IfGrid.Rows - 1, 0).Text = String.Format("{0}", KVITEM.Key)
                        Dim fx() As String = KVITEM.Value.Item(flen).Split(",")
                        Dim fxLen As Integer = fx.Length
                        For fj As Integer = 1 To fxLen
                            ' With ifbn True, field k goes to column k+1. With ifbn False, field 0
                            ' (the group) is dropped and field k goes to column k. Example:
                            ' "2,1,1,0:不判断,…" puts 1 in the sequence column and 1 in the flag
                            ' column, not 2 and 1.
                            If ifbn Then
                                IfGrid.Cell(IfGrid.Rows - 1, fj).Text = fx(fj - 1)
                            Else
                                If fj = fx.Length Then
                                    Continue For
                                Else
                                    IfGrid.Cell(IfGrid.Rows - 1, fj).Text = fx(fj)
                                End If
                            End If
                        Next
                    Next
                Next
            End If
        Catch ex As Exception
            IfGridRowdic = New Dictionary(Of String, List(Of String))
            '第一组
            For i As Integer = 1 To 3
                Dim FristIfGridlist As New List(Of String)
                IfGrid.AddItem("", True)
                IfGrid.Cell(IfGrid.Rows - 1, 0).Text = String.Format("{0}", i)
                IfGrid.Cell(IfGrid.Rows - 1, 1).Text = 1
                IfGrid.Cell(IfGrid.Rows - 1, 2).Text = "1:无人至有人"
                IfGrid.Cell(IfGrid.Rows - 1, 3).Text = "0:不判断"
                IfGrid.Cell(IfGrid.Rows - 1, 4).Text = "0:不判断"
                IfGrid.Cell(IfGrid.Rows - 1, 5).Text = "0:不判断"
                IfGrid.Cell(IfGrid.Rows - 1, 6).Text = "0:不判断"
                IfGrid.Cell(IfGrid.Rows - 1, 7).Text = "0:不判断"
                IfGrid.Cell(IfGrid.Rows - 1, 8).Text = "0:不判断"
                IfGrid.Cell(IfGrid.Rows - 1, 9).Text = "0:不判断"
                IfGrid.Cell(IfGrid.Rows - 1, 10).Text = "0:不判断"
                IfGrid.Cell(IfGrid.Rows - 1, 11).Text = "0:不判断"
                IfGrid.Cell(IfGrid.Rows - 1, 12).Text = "0:不判断"
                IfGrid.Cell(IfGrid.Rows - 1, 13).Text = "0"
                IfGrid.Cell(IfGrid.Rows - 1, 14).Text = "秒"
                '保存更改前的条件
                FristIfGridlist.Add(String.Format("{0},1,1,0:不判断,0:不判断,0:不判断,0:不判断,0:不判断,0:不判断,0:不判断,0:不判断,0:不判断,0:不判断,0,秒", i))
                IfGridRowdic.Add(i, FristIfGridlist)
            Next
        End Try

    End Sub
    ''' <summary>
    ''' Builds one row per Virtual_Card child: the node name goes in column 0 and the five remaining
    ''' columns come from its Description. A row is filled only when the Description splits into
    ''' exactly six fields; field 5 has no column and is kept in the loop column's Tag.
    ''' </summary>
    Public Sub InitPortTable(ByVal Node As DeviceChildNodeClass)
        PortTable.NewFile()
        PortTable.ExtendLastCol = False
        PortTable.Cols = 6

        '端口，别名，端口类型，端口地址，端口回路
        PortTable.Rows = Node.Nodes.Count + 1
        PortTable.Cell(0, 0).Text = "端口"
        PortTable.Cell(0, 1).Text = "别名"
        PortTable.Cell(0, 2).Text = "端口类型"
        PortTable.Cell(0, 3).Text = "端口地址"
        PortTable.Cell(0, 4).Text = "端口回路"
        PortTable.Cell(0, 5).Text = "触发时间（百分比）阈值"
        PortTable.Row(0).Locked = True
        PortTable.Column(0).Width = 100
        PortTable.Column(2).Width = 80
        PortTable.Column(3).Width = 80
        PortTable.Column(4).Width = 800
        PortTable.Column(5).Width = 120
        PortTable.Column(1).Width = 100

        PortTable.Column(2).CellType = 1
        PortTable.Column(3).CellType = 1
        PortTable.Column(4).CellType = 1
        PortTable.Column(5).CellType = 1

        '锁定端口、设备类型等信息
        PortTable.ComboBox(5).Locked = True
        PortTable.ComboBox(2).Locked = True
        PortTable.ComboBox(3).Locked = True
        PortTable.ComboBox(4).Locked = True

        '对齐的方式  居中的
        PortTable.Column(0).Alignment = 10
        PortTable.Column(1).Alignment = 10
        PortTable.Column(2).Alignment = 10
        PortTable.Column(3).Alignment = 10
        PortTable.Column(4).Alignment = 10
        PortTable.Column(5).Alignment = 10

        isxiugai1 = False
        Dim StringVlue() As String
        For i As Integer = 1 To Node.Nodes.Count
            ' Starts the alias as a single space, so a Description that does not split into
            ' exactly six fields leaves the row with only its name.
            PortTable.Cell(i, 1).Text = " "
            PortTable.Cell(i, 0).Text = Node.Nodes(i - 1).Name
            StringVlue = Node.Nodes(i - 1).Description.Split(",")
            If StringVlue.Length = 6 Then
                PortTable.Cell(i, 1).Text = StringVlue(0)
                PortTable.Cell(i, 2).Text = StringVlue(1)
                PortTable.Cell(i, 3).Text = StringVlue(2)
                PortTable.Cell(i, 4).Text = StringVlue(3)
                PortTable.Cell(i, 4).Tag = StringVlue(5)
                PortTable.Cell(i, 5).Text = StringVlue(4)
            End If
        Next
        isxiugai1 = True
    End Sub
    ''' <summary>
    ''' Joins columns 1–5 and then the Tag of column 4, giving six fields that InitPortTable can
    ''' split again. Example: "A","T","3","L","50" with Tag "x" builds ",A,T,3,L,50,x", and removing
    ''' the leading comma gives "A,T,3,L,50,x". Returns False without changes when no Virtual_Card
    ''' node was found.
    ''' </summary>
    Public Function GetPortTable() As Boolean
        If IsNothing(NoCardNode) Then
            Return False
        End If
        Dim AddPortList As String = String.Empty
        For i As Integer = 1 To PortTable.Rows - 1
            AddPortList = String.Empty
            For j As Integer = 1 To PortTable.Cols - 1
                AddPortList = String.Format("{0},{1}", AddPortList, PortTable.Cell(i, j).Text)
            Next
            AddPortList = String.Format("{0},{1}", AddPortList, PortTable.Cell(i, 4).Tag)
            AddPortList = AddPortList.Remove(0, 1)
            ' Row i maps to child i-1 because row 0 is the header, which needs the table to have
            ' been built from this same node list.
            NoCardNode.Nodes.Item(i - 1).Description = AddPortList
        Next
        Return True
    End Function
    ''' <summary>
    ''' A Nothing first argument fails the TypeOf test and returns False, as does any other argument
    ''' type. On success it stores the dictionary and builds the device index.
    ''' </summary>
    Public Function SetFormPattern(ParamArray args() As Object) As Boolean Implements FromInterface1.SetFormPattern
        If TypeOf (args(0)) Is Dictionary(Of String, DeviceModel) Then
            If Not args(0) Is Nothing Then
                Dic_Devicemodel = args(0)
                ParseDeviceList(Dic_Devicemodel)
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
    Public Function GetFormData() As Object Implements FromInterface1.GetFormData
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes port edits back to the node descriptions when the form closes.
    ''' </summary>
    Private Sub PowerSupply_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        GetPortTable()
    End Sub

    ''' <summary>
    ''' "值:说明" 取冒号前的数值，如 "1:无人至有人" 得 1；不是数值时得 0。
    ''' </summary>
    Public Shared Function GetNoCarDataKeyVal(ByVal str As String) As Byte
        Dim val As Byte = 0
        ' A Nothing str would throw at Split. Text that is not a number, or is outside 0–255 such
        ' as "300:x", fails TryParse and leaves val at 0.
        Byte.TryParse(str.Split(":"c)(0).Trim, val)
        Return val
    End Function

End Class
