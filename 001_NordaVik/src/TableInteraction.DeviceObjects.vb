' Builds the binary action packets for several kinds of device: a group of on/off outputs, a
' virtual dry-contact card, a dry contact without card power, colour-temperature presets and
' curtains. Every builder except the colour one writes the same frame: flag byte 4, device type
' and address, the class-wide _actionIndex, two two-byte value fields, condition data, three
' 32-byte zero blocks around the exec-mode byte and a two-byte packet number, then a one-byte
' record count and the records from GetActionData. Eventnumber is passed by reference, so packet
' numbers keep climbing across calls. _actionIndex also grows by one per packet. Each method
' returns one byte array per packet.
Imports System.Net.Sockets
Imports ARSoft.Tools.Net.Dns
Imports System.Management
Imports System.Text
Imports MySql.Data.MySqlClient
Imports DevComponents.DotNetBar2
Imports DevComponents.DotNetBar
Imports DevComponents.Editors
Imports FluentFTP
Imports System.ComponentModel
Imports Newtonsoft.Json
Partial Public Class TableInteraction
#Region "定时任务BytesToString"
#Region "Carbon"
    ''' <summary>
    ''' Emits at most one packet that switches every (device name, loop) pair in lic together.
    ''' strEventNum = 1 writes "开" into every record; any other value writes "关". The packet carries
    ''' Eventnumber as it was on entry, then Eventnumber is advanced: 5 on entry writes 5 and leaves
    ''' 6. With an empty lic nothing is written, the returned list is empty, and neither Eventnumber
    ''' nor _actionIndex changes.
    ''' </summary>
    Function Carbon_DeviceObject(ByRef Eventnumber As Integer, ByVal DeviceModuleDic As Dictionary(Of String, DeviceModel), ByVal DevName As String, ByVal strEventNum As Integer, ByVal lic As List(Of (String, String))) As List(Of Byte())
        Dim ActionBytes As New List(Of Byte())
        Dim DeviceObjectdictionary As New List(Of Byte())
        '---数据标识---
        Dim DataFlag As Byte = &H4
        '---数据标号---
        Dim Eventnum As UInt16 = Eventnumber
        ' Narrowing to UInt16 raises OverflowException for values outside 0..65535 under VB's
        ' default checked conversions. BitConverter returns the two bytes in the machine's byte
        ' order.
        Dim EventnumByte As Byte() = BitConverter.GetBytes(Eventnum)
        '---动作设备类型---'
        Dim ActionDeviceType As Byte = GetActionDeviceType(DeviceModuleDic, DevName, "Carbon_Device")
        '---动作设备地址---'
        Dim ActionDeviceAddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevName, "Carbon_Device")
        '---动作参数---
        Dim ActionArgs As UInt16 = 1
        ' The action value stays 1 for both on and off; the on/off choice is carried only by the
        ' per-action records.
        Dim ActionArgsByte As Byte() = BitConverter.GetBytes(ActionArgs)
        '---待成员---'
        Dim ActionEventNum As Int16 = strEventNum
        Dim ActionEventNumByte As Byte()
        Dim ActionEventNumStr As String = strEventNum
        ' strEventNum goes through a string and UInt16.TryParse, so a value that can't be read as
        ' an unsigned 16-bit number comes out as TryParse's failure result, 0.
        UInt16.TryParse(ActionEventNumStr, ActionEventNum)
        ActionEventNumByte = BitConverter.GetBytes(ActionEventNum)
        '---获取当前条件组下的条件数据---'
        Dim ConditionData As Byte() = GetConditionDataUnderConditionGroup("1152939096792891424")
        '---获取当前执行方式下的条件数据---'
        Dim ExecMode As Byte = GetExecModeDataUnderCondtion("1")
        '---保留---'
        Dim ReserveData As Byte() = New Byte(31) {}
        '---留作以后校验用---'
        Dim CheckDataBuffer As Byte() = New Byte(31) {}
        '---校验字节缓存---'
        Dim CheckByteBuffer As Byte() = New Byte(31) {}

        ' One record per tuple: Item1 is the device name and Item2 the loop, with node type "DO",
        ' 0 as the sixth argument and &H1 as the last.
        For Each chk In lic
            If strEventNum = 1 Then
                DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, chk.Item1, "DO", chk.Item2, "开", 0, &H1))
            Else
                DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, chk.Item1, "DO", chk.Item2, "关", 0, &H1))
            End If
        Next
        ' This guard is the only path that writes anything, so the packet number and _actionIndex
        ' are consumed only when lic yields at least one record.
        If DeviceObjectdictionary.Count > 0 Then
            Dim DeviceObjectByteList As New List(Of Byte)
            DeviceObjectByteList.Add(DataFlag)                          '1/8     数据标识-默认04
            DeviceObjectByteList.Add(ActionDeviceType)                  '2/8     动作设备类型
            DeviceObjectByteList.Add(ActionDeviceAddr)                  '3/8     动作设备编号
            ' The width of these bytes follows the declared type of _actionIndex. The field is
            ' shared by every builder here, so its value depends on how many packets were built
            ' earlier.
            DeviceObjectByteList.AddRange(BitConverter.GetBytes(_actionIndex))      '4-5/8   动作执行 事项
            _actionIndex += 1                                           '动作执行 事项加一
            DeviceObjectByteList.AddRange(ActionArgsByte)               '6-7/8   动作值
            DeviceObjectByteList.AddRange(ActionEventNumByte)           '8-9/8   带成员号
            ' Unlike the other builders, this group key is a fixed string literal, so every packet
            ' from this method carries the same condition data. Its length sets where all later
            ' fields start.
            DeviceObjectByteList.AddRange(ConditionData)                '10-41/8   条件数据
            DeviceObjectByteList.AddRange(ReserveData)
            ' The exec mode comes from condition "1" and sits between the two 32-byte zero blocks,
            ' so its offset moves with the condition-data length.
            DeviceObjectByteList.Add(ExecMode)
            DeviceObjectByteList.AddRange(CheckDataBuffer)              '42-43/8   预留
            ' This is the number captured before the increment below. That differs from the other
            ' builders, which increment Eventnumber before building.
            DeviceObjectByteList.AddRange(EventnumByte)                 '44-45/8   指令包号:从1开始
            Eventnumber += 1                                             '事件号递增
            DeviceObjectByteList.AddRange(CheckByteBuffer)              '46-53/8   校验位
            ' The count is appended to a List(Of Byte), so it takes one byte. More than 255
            ' records would overflow that conversion.
            Dim UnionCount As UInt16 = DeviceObjectdictionary.Count            '53/8      动作总数
            DeviceObjectByteList.Add(UnionCount)                        '和
            ' Records are concatenated back to back in lic order, with no length or separator
            ' between them.
            For Each clstext In DeviceObjectdictionary
                DeviceObjectByteList.AddRange(clstext)
            Next
            ActionBytes.Add(DeviceObjectByteList.ToArray())
        End If

        Carbon_DeviceObject = ActionBytes
    End Function

#End Region
#End Region


#Region "虚拟干接点卡"
    ''' <summary>
    ''' Builds two packets, with action values 1 and 2. Each packet holds one HOSTSERVICE record on
    ''' hostname, loop 1, whose value is the loop counter. Eventnumber is pre-incremented: 5 on
    ''' entry gives packets 6 and 7 and leaves 8.
    ''' </summary>
    Private Function Virtual_CardFillDeviceObject(ByRef Eventnumber As Integer, ByVal DeviceModuleDic As Dictionary(Of String, DeviceModel), ByVal DevName As String, ByVal DevNodeName As String) As List(Of Byte())
        Dim ActionBytes As New List(Of Byte())
        Dim DeviceObjectdictionary As New List(Of Byte())

        '---数据标识---
        Dim DataFlag As Byte = 4
        '---动作设备类型---
        Dim ActionDeviceType As Byte = GetActionDeviceType(DeviceModuleDic, DevName, DevNodeName)
        '---动作设备地址---
        Dim ActionDeviceAddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevName, DevNodeName)
        '---动作类型，1为继电器---
        Dim ActionType As Byte() = BitConverter.GetBytes(CType(1, Int16))
        '---动作参数---
        Dim ActionArgsValue As UInt16 = 1
        ' Despite its name, this holds the condition data for group 0. It is written after the
        ' value field, in the position the Carbon frame gives its condition data.
        Dim ActionArgsByte As Byte() = GetConditionDataUnderConditionGroup(0)
        '获取当前执行方式下的条件数据
        Dim ExecModeByte As Byte = GetExecModeDataUnderCondtion(1)
        '---留作以后其他校验用---
        Dim CheckDataBuffer As Byte() = New Byte(31) {}
        Dim ReserveData As Byte() = New Byte(31) {}
        '----校验字节缓存---
        Dim CheckByteBuffer As Byte() = New Byte(31) {}
        Dim dev As DeviceModel = DeviceModuleDic(DevName)
        ' Pre-incrementing means the number held on entry is not used by this method's packets.
        Eventnumber += 1
        For i As Integer = 1 To 2

            ' i is 1 or 2, so the parse succeeds and the action value always equals the loop
            ' counter.
            UInt16.TryParse(i, ActionArgsValue)
            Dim ActionArgsValueByte = BitConverter.GetBytes(ActionArgsValue)

            ' Each pass captures the current number and then raises it by one at the end of the
            ' frame, which keeps the two packets consecutive.
            Dim Eventnum As UInt16 = Eventnumber
            Dim EventnumByte As Byte() = BitConverter.GetBytes(Eventnum)
            ' Clearing per pass keeps each packet to its own record. One record is added right
            ' after, so the count guard below holds on both passes.
            DeviceObjectdictionary.Clear()
            ' hostname is a class member, not DevName. The frame header still uses DevName's type
            ' and address, while the record targets the host service.
            DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, hostname, "HOSTSERVICE", 1, i, 0, 1))

            If DeviceObjectdictionary.Count > 0 Then
                Dim DeviceObjectByteList As New List(Of Byte)
                DeviceObjectByteList.Add(DataFlag)                          '1/8     数据标识-默认04
                DeviceObjectByteList.Add(ActionDeviceType)                  '2/8     动作设备类型
                DeviceObjectByteList.Add(ActionDeviceAddr)                  '3/8     动作设备编号
                DeviceObjectByteList.AddRange(BitConverter.GetBytes(_actionIndex))      '4-5/8   动作执行 事项
                _actionIndex += 1       '动作执行 事项加一
                DeviceObjectByteList.AddRange(ActionType)                   '6-7/8   动作类型
                DeviceObjectByteList.AddRange(ActionArgsValueByte)               '6-7/8   动作值
                DeviceObjectByteList.AddRange(ActionArgsByte)                '8-9/8   条件数据
                DeviceObjectByteList.AddRange(ReserveData)
                DeviceObjectByteList.Add(ExecModeByte)                      'EXECMODE字节
                DeviceObjectByteList.AddRange(CheckDataBuffer)              '42-43/8   预留
                DeviceObjectByteList.AddRange(EventnumByte)                 '44-45/8   指令包号:从1开始
                Eventnumber += 1
                DeviceObjectByteList.AddRange(CheckByteBuffer)              '46-53/8   校验位
                Dim UnionCount As UInt16 = DeviceObjectdictionary.Count            '53/8      动作总数
                DeviceObjectByteList.Add(UnionCount)                        '和
                For Each clstext In DeviceObjectdictionary
                    DeviceObjectByteList.AddRange(clstext)
                Next
                ActionBytes.Add(DeviceObjectByteList.ToArray())
            End If
        Next
        Virtual_CardFillDeviceObject = ActionBytes

    End Function

#End Region


#Region "干接点无卡取电"
    ''' <summary>
    ''' Builds exactly one packet with action value 1 and a single HOSTSERVICE record on hostname,
    ''' loop 1, value "2". Eventnumber trace: 5 on entry, the packet carries 6, and 7 is left.
    ''' </summary>
    Private Function DRY_NoCardFillDeviceObject(ByRef Eventnumber As Integer, ByVal DeviceModuleDic As Dictionary(Of String, DeviceModel), ByVal DevName As String, ByVal DevNodeName As String) As List(Of Byte())
        Dim ActionBytes As New List(Of Byte())
        Dim DeviceObjectdictionary As New List(Of Byte())

        '---数据标识---
        Dim DataFlag As Byte = 4
        '---动作设备类型---
        Dim ActionDeviceType As Byte = GetActionDeviceType(DeviceModuleDic, DevName, DevNodeName)
        '---动作设备地址---
        Dim ActionDeviceAddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevName, DevNodeName)
        '---动作类型，1为继电器---
        Dim ActionType As Byte() = BitConverter.GetBytes(CType(1, Int16))
        '---动作参数---
        Dim ActionArgsValue As UInt16 = 1
        ' Parsing the constant 1 leaves the value at 1; this field never varies here.
        UInt16.TryParse(1, ActionArgsValue)
        Dim ActionArgsValueByte = BitConverter.GetBytes(ActionArgsValue)
        Dim ActionArgsByte As Byte() = GetConditionDataUnderConditionGroup(0)
        '获取当前执行方式下的条件数据
        Dim ExecModeByte As Byte = GetExecModeDataUnderCondtion(1)
        '---留作以后其他校验用---
        Dim CheckDataBuffer As Byte() = New Byte(31) {}
        Dim ReserveData As Byte() = New Byte(31) {}
        '----校验字节缓存---
        Dim CheckByteBuffer As Byte() = New Byte(31) {}
        '取电上锁取电销锁
        Dim dev As DeviceModel = DeviceModuleDic(DevName)
        Eventnumber += 1
        ' The loop runs once, so the method always returns a one-element list.
        For i As Integer = 1 To 1

            Dim Eventnum As UInt16 = Eventnumber
            Dim EventnumByte As Byte() = BitConverter.GetBytes(Eventnum)
            DeviceObjectdictionary.Clear()
            ' The value is passed as the string "2" here, whereas the virtual-card builder passes
            ' the integer loop counter.
            DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, hostname, "HOSTSERVICE", 1, "2", 0, 1))

            If DeviceObjectdictionary.Count > 0 Then
                Dim DeviceObjectByteList As New List(Of Byte)
                DeviceObjectByteList.Add(DataFlag)                          '1/8     数据标识-默认04
                DeviceObjectByteList.Add(ActionDeviceType)                  '2/8     动作设备类型
                DeviceObjectByteList.Add(ActionDeviceAddr)                  '3/8     动作设备编号
                DeviceObjectByteList.AddRange(BitConverter.GetBytes(_actionIndex))      '4-5/8   动作执行 事项
                _actionIndex += 1       '动作执行 事项加一
                DeviceObjectByteList.AddRange(ActionType)                   '6-7/8   动作类型
                DeviceObjectByteList.AddRange(ActionArgsValueByte)               '6-7/8   动作值
                DeviceObjectByteList.AddRange(ActionArgsByte)                '8-9/8   条件数据
                DeviceObjectByteList.AddRange(ReserveData)
                DeviceObjectByteList.Add(ExecModeByte)                      'EXECMODE字节
                DeviceObjectByteList.AddRange(CheckDataBuffer)              '42-43/8   预留
                DeviceObjectByteList.AddRange(EventnumByte)                 '44-45/8   指令包号:从1开始
                Eventnumber += 1
                DeviceObjectByteList.AddRange(CheckByteBuffer)              '46-53/8   校验位
                Dim UnionCount As UInt16 = DeviceObjectdictionary.Count            '53/8      动作总数
                DeviceObjectByteList.Add(UnionCount)                        '和
                For Each clstext In DeviceObjectdictionary
                    DeviceObjectByteList.AddRange(clstext)
                Next
                ActionBytes.Add(DeviceObjectByteList.ToArray())
            End If
        Next
        DRY_NoCardFillDeviceObject = ActionBytes

    End Function

#End Region
#Region "调色温"
    ''' <summary>
    ''' Writes a different, single-array layout: flag 10, device address, group count, then for each
    ''' group an index byte and five colour triples. Neither Eventnumber nor _actionIndex is read or
    ''' changed, and no device type, exec mode or record count is written.
    ''' </summary>
    Private Function Dev_ColorTempFillDeviceObject(ByRef Eventnumber As Integer, ByVal DeviceModuleDic As Dictionary(Of String, DeviceModel), ByVal DevName As String, ByVal DevNodeName As String) As List(Of Byte())
        Dim ActionColorsBytes As New List(Of Byte())
        Dim DeviceObjectdictionary As New List(Of Byte())

        '---数据标识---
        Dim DataFlag As Byte = 10
        '---动作设备地址---
        Dim ActionDeviceAddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevName, DevNodeName)
        '---有多少组颜色---
        Dim ColorCount As Integer = 0
        Dim dev As DeviceModel = DeviceModuleDic(DevName)
        ' DevDescription supplies the group count. Text that doesn't parse leaves 0, so no groups
        ' are read and only the 3-byte header is returned. A count above 255 would overflow the
        ' byte added at 232.
        Int32.TryParse(dev.Desc.DevDescription, ColorCount)
        Dim ColorBytes As New List(Of Byte)
        ColorBytes.Add(DataFlag)
        ColorBytes.Add(ActionDeviceAddr)
        ColorBytes.Add(ColorCount)
        ' Only child nodes named "Dev_ColorTemp" contribute. Each matching child writes up to
        ' ColorCount groups.
        For Each Child In dev.Nodes
            If Child.Name.Equals("Dev_ColorTemp") Then
                Dim ColorGroupCount As Integer = ColorCount
                ' The child must have at least ColorCount sub-nodes, or Nodes(index1 - 1) raises
                ' an index exception.
                For index1 As Integer = 1 To ColorGroupCount
                    Dim alias_name As String() = Nothing
                    ' A sub-node with an empty DefaultAliasName writes no bytes at all, so later
                    ' groups shift forward.
                    If Not String.IsNullOrEmpty(Child.Nodes(index1 - 1).DefaultAliasName) Then
                        ' The alias must contain a comma: "x,3:y" splits to "3:y", then to "3",
                        ' and index becomes 3. Without a comma, alias_name(1) throws. A
                        ' non-numeric piece leaves index at 0.
                        alias_name = Child.Nodes(index1 - 1).DefaultAliasName.Split(",")
                        alias_name = alias_name(1).Split(":")
                        Dim index As Integer = 0
                        Int32.TryParse(alias_name(0), index)
                        ColorBytes.Add(index)
                        ' Description must be a JSON array of string arrays, each with at least
                        ' four entries, since positions 1 to 3 are read below.
                        Dim datalist = JsonConvert.DeserializeObject(Of List(Of List(Of String)))(Child.Nodes(index1 - 1).Description)

                        ' Each triple is written in the order entry 3, entry 1, entry 2. Every
                        ' value must parse as an integer from 0 to 255 to fit its byte.
                        For Each color In datalist
                            ColorBytes.Add(CInt(color(3)))
                            ColorBytes.Add(CInt(color(1)))
                            ColorBytes.Add(CInt(color(2)))
                        Next
                        ' Padding fills the group to five triples. With 2 entries, 6 bytes are
                        ' written, EmptyReserved = (5-2)*3-1 = 8, and New Byte(8) adds 9 zeros,
                        ' for 15 bytes in total. Five or more entries get no padding, so more than
                        ' five makes the group longer.
                        If datalist.Count < 5 Then
                            Dim EmptyReserved As Integer = (5 - datalist.Count) * 3 - 1
                            Dim data As Byte() = New Byte(EmptyReserved) {}
                            ColorBytes.AddRange(data)
                        End If

                    Else
                    End If

                Next
            End If
        Next
        ' Always returns exactly one array, even when no groups were written.
        ActionColorsBytes.Add(ColorBytes.ToArray())
        Return ActionColorsBytes
    End Function

#End Region
#Region "窗帘模式方式，干接点还是485模式"
    ''' <summary>
    ''' Reads dev.Desc.ProtocolData. One comma-separated entry selects the single-motor path; two or
    ''' more select the open/close relay path. Either path builds three packets, with action values
    ''' 1, 2 and 6, from "开", "关" and "停" records. If a referenced device is missing, a message box
    ''' is shown and Nothing is returned, not an empty list, and Eventnumber is untouched.
    ''' </summary>
    Private Function CURTAINFillDeviceObject(ByRef Eventnumber As Integer, ByVal DeviceModuleDic As Dictionary(Of String, DeviceModel), ByVal DevName As String, ByVal DevNodeName As String) As List(Of Byte())
        Dim ActionBytes As New List(Of Byte())
        Dim DeviceObjectdictionary As New List(Of Byte())

        '---数据标识---
        Dim DataFlag As Byte = 4
        Console.WriteLine("CURTAINFillDeviceObject 3615")
        '---动作设备类型---
        Dim ActionDeviceType As Byte = GetActionDeviceType(DeviceModuleDic, DevName, DevNodeName)
        '---动作设备地址---
        Dim ActionDeviceAddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevName, DevNodeName)
        '---动作类型，1为继电器---
        Dim ActionType As Byte() = BitConverter.GetBytes(CType(1, Int16))
        '---动作参数---
        Dim ActionArgsValue As UInt16 = 1
        ' Parsing its own value leaves 1. Every case below overwrites it before use.
        UInt16.TryParse(ActionArgsValue, ActionArgsValue)
        Dim ActionArgsValueByte = BitConverter.GetBytes(ActionArgsValue)
        Dim ActionArgsByte As Byte() = GetConditionDataUnderConditionGroup(0)
        '---执行方式---
        Dim ExecMode As Byte = GetExecModeDataUnderCondtion(1)
        '---留作以后其他校验用---
        Dim CheckDataBuffer As Byte() = New Byte(31) {}
        Dim ReserveData As Byte() = New Byte(31) {}
        '----校验字节缓存---
        Dim CheckByteBuffer As Byte() = New Byte(31) {}
        Dim dev As DeviceModel = DeviceModuleDic(DevName)
        ' Each entry holds "*"-separated fields: 0 is a key in DeviceModuleDic, 1 is the loop
        ' argument, 2 is the node-type argument, and 3 is an integer used as the sixth argument of
        ' the &H2 record.
        Dim data As String() = dev.Desc.ProtocolData.Split(",")
        If data.Length = 0 Then Return Nothing
        If data.Length = 1 Then
            ' Cases 1 and 2 read field 3, so the entry needs at least four fields. A non-numeric
            ' field 3 makes CInt throw.
            Dim singleInfo As String() = data(0).Split("*")
            If DeviceModuleDic.ContainsKey(singleInfo(0)) = False Then
                MsgBox(String.Format("{0} 干接点窗帘485电机回路未找到！！", DevName))
                Return Nothing
            End If
            ' Eventnumber trace: 10 on entry, packets numbered 11, 12 and 13, and 14 left for the
            ' caller.
            Eventnumber += 1
            For i As Integer = 1 To 3
                Dim Eventnum As UInt16 = Eventnumber
                Dim EventnumByte As Byte() = BitConverter.GetBytes(Eventnum)
                DeviceObjectdictionary.Clear()
                Select Case i
                    Case 1
                        UInt16.TryParse(1, ActionArgsValue)
                        ActionArgsValueByte = BitConverter.GetBytes(ActionArgsValue)
                        '开第号继电器
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, singleInfo(0), singleInfo(2), singleInfo(1), "开", 0, &H1))
                        ' The second record repeats the same target with "停", field 3 as its sixth
                        ' argument and &H2 as its last, while the first record uses 0 and &H1.
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, singleInfo(0), singleInfo(2), singleInfo(1), "停", CInt(singleInfo(3)), &H2))
                        ' Each packet ends with a record aimed at the curtain itself (DevName,
                        ' DevNodeName, loop 1, value "0,2,3"), so packets 1 and 2 hold three
                        ' records each.
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, DevName, DevNodeName, 1, "0,2,3", 0, &H1))
                    Case 2
                        UInt16.TryParse(2, ActionArgsValue)
                        ActionArgsValueByte = BitConverter.GetBytes(ActionArgsValue)
                        '关第号继电器
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, singleInfo(0), singleInfo(2), singleInfo(1), "关", 0, &H1))
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, singleInfo(0), singleInfo(2), singleInfo(1), "停", CInt(singleInfo(3)), &H2))
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, DevName, DevNodeName, 1, "0,2,3", 0, &H1))
                    Case 3
                        '停止
                        UInt16.TryParse(6, ActionArgsValue)
                        ActionArgsValueByte = BitConverter.GetBytes(ActionArgsValue)
                        ' The stop packet holds only two records: "停" on the target and the
                        ' curtain's own record.
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, singleInfo(0), singleInfo(2), singleInfo(1), "停", 0, &H1))
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, DevName, DevNodeName, 1, "0,2,3", 0, &H1))
                End Select

                If DeviceObjectdictionary.Count > 0 Then
                    Dim DeviceObjectByteList As New List(Of Byte)
                    DeviceObjectByteList.Add(DataFlag)                          '1/8     数据标识-默认04
                    DeviceObjectByteList.Add(ActionDeviceType)                  '2/8     动作设备类型
                    DeviceObjectByteList.Add(ActionDeviceAddr)                  '3/8     动作设备编号
                    DeviceObjectByteList.AddRange(BitConverter.GetBytes(_actionIndex))      '4-5/8   动作执行 事项
                    _actionIndex += 1       '动作执行 事项加一
                    DeviceObjectByteList.AddRange(ActionType)                   '6-7/8   动作类型
                    DeviceObjectByteList.AddRange(ActionArgsValueByte)               '6-7/8   动作值
                    DeviceObjectByteList.AddRange(ActionArgsByte)                '8-9/8   条件数据
                    DeviceObjectByteList.AddRange(ReserveData)
                    DeviceObjectByteList.Add(ExecMode)                      'EXECMODE字节
                    DeviceObjectByteList.AddRange(CheckDataBuffer)              '42-43/8   预留
                    DeviceObjectByteList.AddRange(EventnumByte)                 '44-45/8   指令包号:从1开始
                    Eventnumber += 1
                    DeviceObjectByteList.AddRange(CheckByteBuffer)              '46-53/8   校验位
                    Dim UnionCount As UInt16 = DeviceObjectdictionary.Count            '53/8      动作总数
                    DeviceObjectByteList.Add(UnionCount)                        '和
                    For Each clstext In DeviceObjectdictionary
                        DeviceObjectByteList.AddRange(clstext)
                    Next
                    ActionBytes.Add(DeviceObjectByteList.ToArray())
                End If
            Next
        Else
            ' Only the first two entries are read; any further comma-separated entries are
            ' ignored.
            Dim warmInfo As String() = data(0).Split("*")
            Dim coldInfo As String() = data(1).Split("*")

            If DeviceModuleDic.ContainsKey(warmInfo(0)) = False Then
                MsgBox(String.Format("{0} 干接点窗帘开继电器回路未找到！！", DevName))
                Return Nothing
            End If
            If DeviceModuleDic.ContainsKey(coldInfo(0)) = False Then
                MsgBox(String.Format("{0} 干接点窗帘关继电器回路未找到！！", DevName))
                Return Nothing
            End If
            Eventnumber += 1
            For i As Integer = 1 To 3
                Dim Eventnum As UInt16 = Eventnumber
                Dim EventnumByte As Byte() = BitConverter.GetBytes(Eventnum)
                DeviceObjectdictionary.Clear()
                Select Case i
                    Case 1
                        UInt16.TryParse(1, ActionArgsValue)
                        ActionArgsValueByte = BitConverter.GetBytes(ActionArgsValue)
                        ' Packet 1 gives the first entry one Chr value and the second entry the
                        ' other. It then repeats the first entry with the second value, field 3
                        ' and &H2, then adds the curtain record, for four records.
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, warmInfo(0), warmInfo(2), warmInfo(1), Chr(-24116), 0, &H1))
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, coldInfo(0), coldInfo(2), coldInfo(1), Chr(-23592), 0, &H1))
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, warmInfo(0), warmInfo(2), warmInfo(1), Chr(-23592), CInt(warmInfo(3)), &H2))
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, DevName, DevNodeName, 1, "0,2,3", 0, &H1))
                    Case 2
                        UInt16.TryParse(2, ActionArgsValue)
                        ActionArgsValueByte = BitConverter.GetBytes(ActionArgsValue)
                        ' Packet 2 mirrors packet 1 with the roles of the two entries swapped. The
                        ' &H2 record uses the second entry's field 3.
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, warmInfo(0), warmInfo(2), warmInfo(1), Chr(-23592), 0, &H1))
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, coldInfo(0), coldInfo(2), coldInfo(1), Chr(-24116), 0, &H1))
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, coldInfo(0), coldInfo(2), coldInfo(1), Chr(-23592), CInt(coldInfo(3)), &H2))
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, DevName, DevNodeName, 1, "0,2,3", 0, &H1))
                    Case 3
                        UInt16.TryParse(6, ActionArgsValue)
                        ActionArgsValueByte = BitConverter.GetBytes(ActionArgsValue)
                        ' The stop packet gives both entries the same Chr value and adds the
                        ' curtain record, for three records and no &H2 record.
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, warmInfo(0), warmInfo(2), warmInfo(1), Chr(-23592), 0, &H1))
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, coldInfo(0), coldInfo(2), coldInfo(1), Chr(-23592), 0, &H1))
                        DeviceObjectdictionary.Add(GetActionData(DeviceModuleDic, DevName, DevNodeName, 1, "0,2,3", 0, &H1))
                End Select
                If DeviceObjectdictionary.Count > 0 Then
                    Dim DeviceObjectByteList As New List(Of Byte)
                    DeviceObjectByteList.Add(DataFlag)                          '1/8     数据标识-默认04
                    DeviceObjectByteList.Add(ActionDeviceType)                  '2/8     动作设备类型
                    DeviceObjectByteList.Add(ActionDeviceAddr)                  '3/8     动作设备编号
                    DeviceObjectByteList.AddRange(BitConverter.GetBytes(_actionIndex))      '4-5/8   动作执行 事项
                    _actionIndex += 1       '动作执行 事项加一
                    DeviceObjectByteList.AddRange(ActionType)                   '6-7/8   动作类型
                    DeviceObjectByteList.AddRange(ActionArgsValueByte)               '6-7/8   动作值
                    DeviceObjectByteList.AddRange(ActionArgsByte)                '8-9/8   条件数据
                    DeviceObjectByteList.AddRange(ReserveData)
                    DeviceObjectByteList.Add(ExecMode)                      'EXECMODE字节
                    DeviceObjectByteList.AddRange(CheckDataBuffer)              '42-43/8   预留
                    DeviceObjectByteList.AddRange(EventnumByte)                 '44-45/8   指令包号:从1开始
                    Eventnumber += 1
                    DeviceObjectByteList.AddRange(CheckByteBuffer)              '46-53/8   校验位
                    Dim UnionCount As UInt16 = DeviceObjectdictionary.Count            '53/8      动作总数
                    DeviceObjectByteList.Add(UnionCount)                        '和
                    For Each clstext In DeviceObjectdictionary
                        DeviceObjectByteList.AddRange(clstext)
                    Next
                    ActionBytes.Add(DeviceObjectByteList.ToArray())
                End If
            Next
        End If
        ' On both success paths this list holds exactly three packets, in the order open, close,
        ' stop.
        Return ActionBytes

    End Function
#End Region
End Class
