' Builds the byte records that program one temperature-control device's event actions, one record
' for each trigger slot that yields at least one action. TempDeviceObject reads the device's
' ProtocolData JSON and checks that every device it references exists. It then sorts the device
' into one of seven layouts and walks eleven fixed trigger slots, collecting action payloads from
' GetActionData and wrapping each slot's payloads in a fixed header. The ByRef Eventnumber and the
' class field _actionIndex are shared with the caller and advance as records are emitted, so
' successive calls for several devices continue the same numbering. When validation fails it shows
' a message box and returns Nothing.
Partial Public Class TableInteraction

    ''' <summary>
    ''' Returns one byte array per emitted record, or Nothing when the protocol keys are not
    ''' recognised or a referenced device is missing. Eventnumber is updated in place so the caller
    ''' can keep numbering from where this device stopped.
    ''' </summary>
    Private Function TempDeviceObject(ByRef Eventnumber As Integer, DeviceModuleDic As Dictionary(Of String, DeviceModel), ByVal DevName As String, DevNodeName As String) As List(Of Byte())
        Dim ActionDic As New List(Of Byte())
        Dim tempaction As New List(Of Byte())
        Dim tempEventActionDic As New Dictionary(Of Integer, List(Of Byte()))
        ' Fixed record type byte, written first in every record built below.
        Dim ADDtype As Byte = 4
        ' The device type and address bytes come from the same DevName/DevNodeName lookup and are
        ' repeated unchanged in every record for this device.
        Dim ADDaddr As Byte = GetActionDeviceType(DeviceModuleDic, DevName, DevNodeName) '设备编号
        Dim ADDunitaddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevName, DevNodeName)   '设备地址
        ' The condition group is the short value 1, written as two bytes in the machine's byte
        ' order, for example 01 00 on little-endian hosts.
        Dim Conditiongroup As Byte() = BitConverter.GetBytes(CShort(1))
        Dim TriggerIndex As UInt16 = 1
        ' TriggerIndex starts at 1, but each of the eleven slots below rebuilds ActionName from
        ' its own constant before any record is written, so this initial ActionName never reaches
        ' the output.
        UInt16.TryParse(1, TriggerIndex)
        Dim ActionName As Byte() = BitConverter.GetBytes(TriggerIndex)
        ' Group 0 condition data is the default for every record. Slot 1 may replace it with group
        ' 32, and because the variable is not reset inside the loop, that replacement holds for
        ' every later slot.
        Dim splitConditiondata As Byte() = GetConditionDataUnderConditionGroup(0) '条件
        ' The exec mode is fetched once, with argument 1, and the same byte goes into every
        ' record.
        Dim ExecMode As Byte = GetExecModeDataUnderCondtion(1) '条件指令是否执行
        ' Three 32-byte zero blocks fill the exec, linkage and delay fields. Nothing in this
        ' method writes into them, so every record carries zeros there.
        Dim Commandexec As Byte() = New Byte(31) {} '条件指令是否执行
        Dim Commandlinkage As Byte() = New Byte(31) {} '条件指令联动
        Dim DelayOperation As Byte() = New Byte(31) {}  '延时操作
        ' The indexer requires DevName to be a key of DeviceModuleDic. The device's ProtocolData
        ' is JSON mapping event names to strings of the form device*second part.
        Dim dev = DeviceModuleDic(DevName)
        Dim ProtocolData = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(dev.Desc.ProtocolData)
        ' The device must match at least one of four key checks: infrared forwarding, DC485
        ' general data, the open key, or CheckWhetherTheKeyExists2. Each of these is also a branch
        ' of the classification below, so past this gate Temproweven always ends between 0 and 6
        ' and never stays -1.
        If Not (AddPeripherals.CheckWhetherTheKeyExists(AddPeripherals.EventType.Temproweven, AddPeripherals.Temproweven.红外转发, ProtocolData) _
                OrElse AddPeripherals.CheckWhetherTheKeyExists(AddPeripherals.EventType.DC485, AddPeripherals.DC485_GUADIAN.通用数据, ProtocolData) _
                OrElse AddPeripherals.CheckWhetherTheKeyExists(AddPeripherals.EventType.AIR_SensorOpenClose, AddPeripherals.AIR_SensorOpenClose.打开, ProtocolData) _
                OrElse AddPeripherals.CheckWhetherTheKeyExists2(ProtocolData)) Then
            MsgBox("无法识别温控类型，便以失败！！")
            Return Nothing
        End If

        Dim Infraredforwarding As String()
        Dim Temproweven As Integer

        ' Every non-blank value must name a device in DeviceModuleDic before its first '*'. Values
        ' that are blank or whitespace only are ignored, and the first unknown device aborts the
        ' whole device with Nothing.
        For Each item In ProtocolData
            If (String.IsNullOrEmpty(item.Value.Trim())) Then
                Continue For
            End If

            ' Only element 0 is checked here. Values later used as action sources also need a
            ' second element after '*', because element 1 is indexed when the action is built.
            Dim RelayInfo As String() = item.Value.Trim().Split("*")
            If (Not DeviceModuleDic.ContainsKey(RelayInfo(0))) Then
                MsgBox($"设备:{DevName}{vbCrLf}事件:{ item.Key}{vbCrLf} 关联继电器回路:{ item.Value}{vbCrLf}未找到,编译失败！！")
                Return Nothing
            End If
        Next

        ' Order matters because the open-key tests overlap: the custom layout (4) and the two-key
        ' combinations for drying (3) and cold-valve-off (2) are tested before the bare open test
        ' (1). Example: a device with both 打开 and 冷阈关 keys becomes 2, not 1.
        Temproweven = -1
        If (AddPeripherals.CheckWhetherTheKeyExists(AddPeripherals.EventType.Temproweven, AddPeripherals.Temproweven.红外转发, ProtocolData)) Then
            Temproweven = 0
        ElseIf AddPeripherals.CheckWhetherTheKeyExists(AddPeripherals.EventType.AIR_SensorOpenClose, AddPeripherals.AIR_SensorOpenClose.自定义温控, ProtocolData) Then
            Temproweven = 4
        ElseIf AddPeripherals.CheckWhetherTheKeyExists(AddPeripherals.EventType.AIR_SensorOpenClose, AddPeripherals.AIR_SensorOpenClose.打开, ProtocolData) AndAlso AddPeripherals.CheckWhetherTheKeyExists(AddPeripherals.EventType.Drying, AddPeripherals.Drying.烘干, ProtocolData) Then
            Temproweven = 3
        ElseIf AddPeripherals.CheckWhetherTheKeyExists(AddPeripherals.EventType.AIR_SensorOpenClose, AddPeripherals.AIR_SensorOpenClose.打开, ProtocolData) AndAlso AddPeripherals.CheckWhetherTheKeyExists(AddPeripherals.EventType.ColdValve, AddPeripherals.ColdValve.冷阈关, ProtocolData) Then
            Temproweven = 2
        ElseIf AddPeripherals.CheckWhetherTheKeyExists(AddPeripherals.EventType.AIR_SensorOpenClose, AddPeripherals.AIR_SensorOpenClose.打开, ProtocolData) Then
            Temproweven = 1
        ElseIf AddPeripherals.CheckWhetherTheKeyExists2(ProtocolData) Then
            Temproweven = 5
        ElseIf AddPeripherals.CheckWhetherTheKeyExists(AddPeripherals.EventType.DC485, AddPeripherals.DC485_GUADIAN.通用数据, ProtocolData) Then
            Temproweven = 6
        End If

        ' Eventnumber is incremented once before the loop and once after each emitted record, and
        ' each record carries the value current at the start of its slot. Example: with 5 on entry
        ' and three emitted records, the records get 6, 7 and 8, and the caller is left with 9.
        Eventnumber += 1
        ' Each of the eleven slots sets its own trigger code and fills tempaction according to the
        ' layout. In VB an empty Case does not fall through, so only branches with a body add
        ' actions and only the Case 5 branches skip. An empty branch leaves tempaction empty, and
        ' no record is emitted.
        For actionIndex As Integer = 1 To 11
            Dim Eventnumberdata As UInt16

            ' The event number is taken at the start of each slot and written as two bytes via
            ' UInt16.
            Eventnumberdata = Eventnumber
            Dim EventnumberBytes() As Byte = BitConverter.GetBytes(Eventnumberdata)
            ' tempaction is reused across slots. Clearing it here keeps one slot's actions out of
            ' the next, and this is harmless because earlier payloads were already copied into
            ' their record by AddRange.
            tempaction.Clear()
            Select Case actionIndex
                Case 1
                    UInt16.TryParse(32800, TriggerIndex)
                    ActionName = BitConverter.GetBytes(TriggerIndex)

                    ' DevDescription is comma-separated. A first field of exactly "1" switches the
                    ' condition data to group 32, and this happens before the layout check, so it
                    ' applies even to layout 5. In this slot only layout 0 adds an action.
                    Dim DescArray = dev.Desc.DevDescription.Split(",")
                    If DescArray(0).Equals("1") Then splitConditiondata = GetConditionDataUnderConditionGroup(32)
                    Select Case Temproweven
                        Case 0
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.红外转发)).Trim.Split("*")
                            ' In the infrared layout, the part before '*' names the forwarding
                            ' device and the part after is its parameter, with the fixed arguments
                            ' "0,1,1", 0 and 1.
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"INFRARED_FORWARD", Infraredforwarding(1), "0,1,1", 0, 1))
                        Case 1
                        Case 2
                        Case 3
                        Case 5
                            Continue For
                        Case 4
                        Case 6
                    End Select
                Case 2
                    UInt16.TryParse(32, TriggerIndex)
                    ActionName = BitConverter.GetBytes(TriggerIndex)
                    ' In slot 2, layout 1 sets 冷阈开 with the first code. Layout 2 also sets 冷阈关
                    ' with the second code, layout 3 pairs 冷阈开 with 热阈开, and layout 4 sets all
                    ' four valve keys.
                    Select Case Temproweven
                        Case 0
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.红外转发)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"INFRARED_FORWARD", Infraredforwarding(1), "0,1,1", 0, 1))
                        Case 1
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈开)).Trim.Split("*")
                            ' Relay actions pass one of two fixed character codes, Chr(-23592) or
                            ' Chr(-24116), as the parameter. Which code each relay gets differs by
                            ' slot and layout, so keep the pattern intact when editing a single
                            ' branch.
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                        Case 2
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈关)).Trim.Split("*")
                            ' Each lookup indexes ProtocolData by the name of the
                            ' AddPeripherals.Temproweven member. That exact key must be present,
                            ' or the Dictionary indexer throws KeyNotFoundException.
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                        Case 3
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.热阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                        Case 4
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈关)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.热阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.热阈关)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                        Case 6
                        Case 5
                            Continue For
                    End Select
                Case 3
                    ' Slots 3 and 4 mirror each other. Where slot 3 gives 冷阈开 the second code and
                    ' 冷阈关 the first, slot 4 swaps them. Layouts 0 and 6 add nothing in either
                    ' slot.
                    UInt16.TryParse(1028, TriggerIndex)
                    ActionName = BitConverter.GetBytes(TriggerIndex)
                    Select Case Temproweven
                        Case 0
                        Case 6
                        Case 1
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                        Case 2
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈关)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                        Case 3
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                        Case 4
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈关)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                        Case 5
                            Continue For
                    End Select
                Case 4
                    UInt16.TryParse(4, TriggerIndex)
                    ActionName = BitConverter.GetBytes(TriggerIndex)
                    Select Case Temproweven
                        Case 0
                        Case 6
                        Case 1
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                        Case 2
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈关)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                        Case 3
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                        Case 4
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈关)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.冷阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                        Case 5
                            Continue For
                    End Select
                Case 5
                    ' Slots 5 and 6 act only on layouts 3 and 4, the ones with heat keys. Slot 5
                    ' gives 热阈开 the second code and slot 6 gives it the first, mirroring slots 3
                    ' and 4. Layouts 0, 1, 2 and 6 add nothing here.
                    UInt16.TryParse(768, TriggerIndex)
                    ActionName = BitConverter.GetBytes(TriggerIndex)
                    Select Case Temproweven
                        Case 0
                        Case 1
                        Case 2
                        Case 3
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.热阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                        Case 4
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.热阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.热阈关)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                        Case 6
                        Case 5
                            Continue For
                    End Select
                Case 6
                    UInt16.TryParse(256, TriggerIndex)
                    ActionName = BitConverter.GetBytes(TriggerIndex)
                    Select Case Temproweven
                        Case 0
                        Case 1
                        Case 2
                        Case 3
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.热阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                        Case 4
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.热阈关)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.热阈开)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                        Case 6
                        Case 5
                            Continue For
                    End Select
                Case 7 '添加风数 低档 中档 高档  开关低档 开关中档 开关高档
                    ' Fan slots 7 to 10 apply to layouts 1, 2, 3, 4 and 6 through Case Else.
                    ' Layout 0 adds nothing and layout 5 skips. Each slot emits three relay
                    ' actions, for 风低, 风中 and 风高 in that order.
                    UInt16.TryParse(8, TriggerIndex)
                    ActionName = BitConverter.GetBytes(TriggerIndex)
                    Select Case Temproweven
                        Case 0
                        Case 5
                            Continue For
                        ' Slot 7 gives all three fan relays the first code. Slots 8, 9 and 10 each
                        ' give the second code to exactly one of them: 风低, 风中 and 风高 respectively.
                        Case Else
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.风低)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.风中)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.风高)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                    End Select
                Case 8 '添加风数 关闭低档 开启中档 开启高档  开关低档 开关中档 开关高档
                    UInt16.TryParse(2056, TriggerIndex)
                    ActionName = BitConverter.GetBytes(TriggerIndex)
                    Select Case Temproweven
                        Case 0
                        Case 5
                            Continue For
                        Case Else
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.风低)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.风中)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.风高)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                    End Select
                Case 9 '添加风数 关闭中档  开启低档 开启高档  开关低档 开关中档 开关高档
                    UInt16.TryParse(4104, TriggerIndex)
                    ActionName = BitConverter.GetBytes(TriggerIndex)
                    Select Case Temproweven
                        Case 0
                        Case 5
                            Continue For
                        Case Else
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.风低)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.风中)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.风高)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                    End Select
                Case 10 '添加风数 关闭高档 开启低档 开启中档  开关低档 开关中档 开关高档
                    UInt16.TryParse(6152, TriggerIndex)
                    ActionName = BitConverter.GetBytes(TriggerIndex)
                    Select Case Temproweven
                        Case 0
                        Case 5
                            Continue For
                        Case Else
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.风低)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.风中)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-23592).ToString(), 0, 1))
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.风高)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"RELAY", Infraredforwarding(1), Chr(-24116).ToString(), 0, 1))
                    End Select
                Case 11
                    ' Slot 11 adds the infrared action for layout 0 and skips layout 5 entirely.
                    ' Every other layout, layout 0 included, then goes on to the 互锁 check below.
                    UInt16.TryParse(30, TriggerIndex)
                    ActionName = BitConverter.GetBytes(TriggerIndex)
                    Select Case Temproweven
                        Case 0
                            Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.红外转发)).Trim.Split("*")
                            tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"INFRARED_FORWARD", Infraredforwarding(1), "0,1,1", 0, 1))
                        Case 5
                            Continue For
                    End Select
                    ' The interlock action is added only when that key is present. Its lookup uses
                    ' the AddPeripherals.Temproweven member name, and it is built with kind "Temp"
                    ' and a fixed argument string.
                    If AddPeripherals.CheckWhetherTheKeyExists(AddPeripherals.EventType.NoPrompt, AddPeripherals.NoPrompt.互锁, ProtocolData) Then
                        Infraredforwarding = ProtocolData([Enum].GetName(GetType(AddPeripherals.Temproweven), AddPeripherals.Temproweven.互锁)).Trim.Split("*")
                        tempaction.Add(GetActionData(DeviceModuleDic, Infraredforwarding(0), $"Temp", Infraredforwarding(1), "0,1,1,1,1,1,16", 0, 1))
                    End If
            End Select
            ' Only slots that produced actions become records, so skipped or empty slots use up
            ' neither an event number nor an action index.
            If tempaction.Count > 0 Then

                Dim list As New List(Of Byte)
                ' Record layout, in order: type, device type, address, action index, condition
                ' group, trigger code, condition data, delay block, exec mode, exec block, event
                ' number, linkage block, action count, then the payloads. A reader must follow
                ' this exact order.
                list.Add(ADDtype)
                list.Add(ADDaddr)
                list.Add(ADDunitaddr)
                ' _actionIndex is class-level state, so it keeps counting across calls and
                ' devices. It is written before being incremented, so the next record gets the
                ' following index. Its byte width depends on the field's declared type.
                list.AddRange(BitConverter.GetBytes(_actionIndex))
                _actionIndex += 1
                list.AddRange(Conditiongroup)
                list.AddRange(ActionName)
                list.AddRange(splitConditiondata)
                list.AddRange(DelayOperation)
                list.Add(ExecMode)
                list.AddRange(Commandexec)
                list.AddRange(EventnumberBytes)
                ' Incrementing after the event number is written means the next emitted slot gets
                ' the following number.
                Eventnumber += 1
                list.AddRange(Commandlinkage)
                ' The action count is added to a byte list, so it occupies one byte. The shown
                ' slots produce at most four actions (layout 4 in slot 2), which fits in that
                ' byte.
                Dim EventControlSplit As UInt16 = tempaction.Count
                list.Add(EventControlSplit)
                ' Payloads are appended in the order the slot added them, for example 风低, 风中, 风高
                ' in the fan slots, so their order inside the record is fixed by the code above.
                For Each item In tempaction
                    list.AddRange(item)
                Next
                ' ToArray gives each record its own array, independent of the list, which goes out
                ' of scope at the end of the slot.
                ActionDic.Add(list.ToArray)
            End If
        Next

        ' An empty list, as opposed to Nothing, means validation passed but no slot produced an
        ' action, as happens with layout 5.
        Return ActionDic

    End Function

End Class
