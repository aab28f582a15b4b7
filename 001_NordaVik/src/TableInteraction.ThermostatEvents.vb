' Compiles one thermostat device into a list of binary event records for a logic module. The
' device's JSON protocol data is a map from Temproweven member names to '*'-separated references.
' It is checked, reduced to a layout code (WathId), and then eleven fixed event states are walked.
' Each state picks an event code, a condition code and a list of action blocks built by
' GetActionData. A state yields a record only when it gathers at least one action, and each record
' takes the next value of the caller's ByRef counter and of the shared _actionIndex field. On
' unrecognised or dangling protocol data the method shows a message box and returns Nothing
' instead of a list.
Imports Newtonsoft.Json

Partial Public Class TableInteraction

#Region "编译时创建虚拟的设备类"

    ''' <summary>
    ''' Returns one byte array per emitted record, or Nothing when validation fails, so callers must
    ''' test for Nothing and not only for an empty list. Eventnumber is ByRef: it is bumped once on
    ''' entry, and each record then takes the current value and bumps it again. A call with 10 that
    ''' emits three records numbers them 11, 12 and 13, and the caller sees 14. DeviceModuleDic must
    ''' contain DevName, or the lookup below throws KeyNotFoundException.
    ''' </summary>
    Private Function TempDeviceObject(ByRef Eventnumber As Integer, DeviceModuleDic As Dictionary(Of String, DeviceModel),
                                      DevName As String, DevNodeName As String) As List(Of Byte())
        ' Collects finished records in the order of the states that produced actions.
        Dim EventOfConditionGroups As New List(Of Byte())

        Dim ActionList As New List(Of Byte()) '行为
        Dim ActionModuleDic As New Dictionary(Of Integer, List(Of Byte()))

        ' Leading byte of each record; it is only read when the header is written.
        Dim LogicModule As Byte = 4
        ' Type and address of the thermostat node itself, resolved once and repeated in every
        ' record header.
        Dim DeviceNodeType As Byte = GetActionDeviceType(DeviceModuleDic, DevName, DevNodeName)
        Dim DeviceNodeAddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevName, DevNodeName)
        ' Two-byte event type, fixed at 1 for all records; BitConverter writes it in the machine's
        ' byte order.
        Dim DeviceEventType As Byte() = BitConverter.GetBytes(CType(1, Short))

        Dim Eventdevcode As UShort = 1
        ' The Integer literal is converted to its text form for TryParse, so it parses back to the
        ' same number. Every state in the loop overwrites this value before a record is written.
        UInt16.TryParse(1, Eventdevcode)
        Dim EventDevCodeArr As Byte() = BitConverter.GetBytes(Eventdevcode) '事件码

        ' Only a starting value: the loop resets ConditionEventCode to a different group value at
        ' the top of every iteration, so this one never reaches a record.
        Dim ConditionEventCode As Byte() = GetConditionDataUnderConditionGroup(1152921504606846976L)
        ' Computed once and shared by every record this call emits.
        Dim ExecutionMode As Byte = GetExecModeDataUnderCondtion(1) '执行模式
        ' ActionAssets, ActionCode and ActionDeviceAddr are never assigned after allocation, so
        ' each record carries them as all-zero 32-byte blocks at fixed positions; a bound of (31)
        ' gives 32 elements because VB bounds are inclusive.
        Dim ActionAssets(31) As Byte '行为数据 默认留空32个byte
        Dim EventNumber_1 As UShort
        Dim EventNumber_1Arr As Byte()
        Dim ActionCode(31) As Byte '行为码为16进制颜色
        Dim ActionDeviceAddr(31) As Byte '指定目标控制器节点地址 设为空 发送到主机由主机读取有效control节点

        ' Both the protocol JSON and the comma-separated DevDescription flags read by the states
        ' come from this model.
        Dim DeviceModule As DeviceModel = DeviceModuleDic(DevName)
        ' Keys are Temproweven member names, as the later ToString lookups show. Values have the
        ' form device*node, or device*node*actionType for relay roles. Malformed JSON makes
        ' DeserializeObject throw rather than return.
        Dim ProtocolData As Dictionary(Of String, String) =
        JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(DeviceModule.Desc.ProtocolData)
        ' At least one of these five key checks must pass. Once this gate is passed, the
        ' classification below always assigns WathId a value from 0 to 7, never leaving it at -1.
        If AddPeripherals.CheckWhetherTheKeyExists(1, 1, ProtocolData) = False AndAlso
            AddPeripherals.CheckWhetherTheKeyExists(7, 3, ProtocolData) = False AndAlso
            AddPeripherals.CheckWhetherTheKeyExists(3, 1, ProtocolData) = False AndAlso
            AddPeripherals.CheckWhetherTheKeyExists2(ProtocolData) = False AndAlso
            AddPeripherals.CheckWhetherTheKeyExists(2, 1, ProtocolData) = False Then
            ' Failure is reported through a modal message box, and the caller only receives
            ' Nothing; no exception is raised.
            MsgBox("无法识别温控类型，编译失败！！")
            Return Nothing
        End If

        ' Every non-blank value must name a device in DeviceModuleDic in its first '*' segment.
        ' This is the only check on references; segments 1 and 2 are not verified here.
        For Each kvp As KeyValuePair(Of String, String) In ProtocolData
            ' Blank or whitespace-only values are treated as unused roles.
            If String.IsNullOrEmpty(kvp.Value.Trim) Then
                Continue For '为空直接跳出
            Else
                ' Later code indexes segment 1, and for relay roles segment 2, without checking,
                ' so those values must carry two or three segments or indexing throws
                ' IndexOutOfRangeException.
                Dim devnode As String() = kvp.Value.Trim.Split("*")
                If DeviceModuleDic.ContainsKey(devnode(0)) = False Then
                    MsgBox($"设备:{DevName}{vbCrLf}事件:{kvp.Key}{vbCrLf} 关联继电器回路:{kvp.Value}{vbCrLf}未找到,编译失败！！")
                    Return Nothing
                End If
            End If
        Next
        ' WathId is computed once and selects which branch every state takes below.
        Dim WathId As Integer = -1

        ' Key (1,1) without (7,3) gives 0; otherwise the first matching test wins. So a device
        ' with (3,1), (4,1) and (5,1) is classed 3, not 2, because (5,1) is tested first. A device
        ' with (1,1) and (7,3) but no (3,x) keys and no KeyExists2 match lands on 6.
        If AddPeripherals.CheckWhetherTheKeyExists(1, 1, ProtocolData) AndAlso
            AddPeripherals.CheckWhetherTheKeyExists(7, 3, ProtocolData) = False Then
            WathId = 0
        Else
            If AddPeripherals.CheckWhetherTheKeyExists(3, 4, ProtocolData) Then
                WathId = 4
            ElseIf AddPeripherals.CheckWhetherTheKeyExists(3, 1, ProtocolData) AndAlso
            AddPeripherals.CheckWhetherTheKeyExists(5, 1, ProtocolData) Then
                WathId = 3
            ElseIf AddPeripherals.CheckWhetherTheKeyExists(3, 1, ProtocolData) AndAlso
            AddPeripherals.CheckWhetherTheKeyExists(4, 1, ProtocolData) Then
                WathId = 2
            ElseIf AddPeripherals.CheckWhetherTheKeyExists(3, 1, ProtocolData) Then
                WathId = 1
            ElseIf AddPeripherals.CheckWhetherTheKeyExists2(ProtocolData) Then
                WathId = 5
            ElseIf AddPeripherals.CheckWhetherTheKeyExists(7, 3, ProtocolData) Then
                WathId = 6
            ElseIf AddPeripherals.CheckWhetherTheKeyExists(2, 1, ProtocolData) Then
                WathId = 7
            End If
        End If


        ' This bump happens before the loop, so the first record is numbered one above the
        ' caller's value even if the same counter was just used.
        Eventnumber += 1

        ' Each of the eleven states has its own event code. A state that gathers no actions, or
        ' that hits Continue For, emits nothing and consumes neither an event number nor an action
        ' index.
        For i = 1 To 11
            ' Reset each pass so that an alternate condition chosen by one state does not leak
            ' into the next.
            ConditionEventCode = GetConditionDataUnderConditionGroup(1152939096792891392L)
            ' Under default integer overflow checks, CType to UShort throws OverflowException once
            ' Eventnumber passes 65535.
            EventNumber_1 = CType(Eventnumber, UShort)
            EventNumber_1Arr = BitConverter.GetBytes(EventNumber_1)

            ' One list is reused for every state, so it must be emptied before each state adds its
            ' actions.
            ActionList.Clear()
            Select Case i
                Case 1
                    '开关
                    UInt16.TryParse(32800, Eventdevcode)
                    ' State 1 uses event code 32800. Each state parses its own literal the same
                    ' way, and BitConverter turns it into the two bytes written at the record's
                    ' event-code slot.
                    EventDevCodeArr = BitConverter.GetBytes(Eventdevcode)
                    ' States 1 and 2 read fields 0, 1 and 3 of DevDescription, so it needs at
                    ' least four comma-separated fields here or indexing throws. Field 0 equal to
                    ' "1" swaps in the alternate condition code.
                    Dim foramts As String() = DeviceModule.Desc.DevDescription.Split(",")
                    If foramts(0).Equals("1") Then
                        ConditionEventCode = GetConditionDataUnderConditionGroup(1152939096792891424L)
                    End If
                    ' WathId 0 itself requires key (1,1). Together with the WathId<>0 block below,
                    ' the infrared action is therefore added exactly once whenever (1,1) exists,
                    ' and it always heads the list. The empty cases add nothing.
                    Select Case WathId
                        Case 0
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.红外转发.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), "INFRARED_FORWARD", foramt(1), "0,1,1", 0, 1))
                        Case 1
                        Case 2
                        Case 3
                        Case 5
                        Case 4
                        Case 6
                    End Select
                    If WathId <> 0 Then
                        If AddPeripherals.CheckWhetherTheKeyExists(1, 1, ProtocolData) Then
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.红外转发.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), "INFRARED_FORWARD", foramt(1), "0,1,1", 0, 1))
                        End If
                    End If
                    ' The interlock action depends only on key (2,1), not on WathId.
                    If AddPeripherals.CheckWhetherTheKeyExists(2, 1, ProtocolData) Then
                        Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.互锁.ToString).Trim.Split("*")
                        ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), "Temp", foramt(1), "0,1,1,1,1,1,16", 0, 1))
                    End If
                    ' Field 1 adds a MUSIC action on hostname; state 1 passes 11 in its parameter
                    ' string, where state 2 passes 12.
                    If foramts(1).Equals("1") Then
                        ActionList.Add(GetActionData(DeviceModuleDic, hostname, "MUSIC", 1, "0,2,3,1,11,0", 0, 1))
                    End If
                    ' Field 3 only chooses between two parameter strings. The thermostat's own
                    ' Temp action is added either way, so state 1 always emits a record.
                    If foramts(3).Equals("1") Then
                        ActionList.Add(GetActionData(DeviceModuleDic, DevName, "Temp", CType(1, UShort), "0,2,0,2,1,0,0", 0, 1))
                    Else
                        ActionList.Add(GetActionData(DeviceModuleDic, DevName, "Temp", CType(1, UShort), "0,2,0,2,2,0,0", 0, 1))
                    End If
                Case 2
                    '手动
                    UInt16.TryParse(32, Eventdevcode)
                    EventDevCodeArr = BitConverter.GetBytes(Eventdevcode)
                    ' State 2 never tests field 0, so it always keeps the default condition code
                    ' set at the top of the loop.
                    Dim foramts As String() = DeviceModule.Desc.DevDescription.Split(",")
                    ' As in state 1, the infrared action is added once when (1,1) exists and comes
                    ' before the relay actions; the record keeps ActionList order.
                    If WathId <> 0 Then
                        If AddPeripherals.CheckWhetherTheKeyExists(1, 1, ProtocolData) Then
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.红外转发.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), "INFRARED_FORWARD", foramt(1), "0,1,1", 0, 1))
                        End If
                    End If
                    ' Relay values are read as device*node*actionType, with segment 2 passed as
                    ' the action type. Layout 4 uses all four threshold keys: 冷阈开 and 热阈开 get the
                    ' -23592 string, and 冷阈关 and 热阈关 get the -24116 string. Layouts 1 to 3 use
                    ' subsets of that same pairing.
                    Select Case WathId
                        Case 0
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.红外转发.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), "INFRARED_FORWARD", foramt(1), "0,1,1", 0, 1))
                        Case 1
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        Case 2
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.冷阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                        Case 3
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.热阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        Case 4
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.冷阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.热阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.热阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                        ' Layouts 5, 6 and 7 add no threshold actions in this state.
                        Case 6
                        Case 5
                    End Select
                    ' The three fan keys are added in the fixed order 风低, 风中, 风高, all with the
                    ' -23592 string, whenever (7,3) exists, whatever the layout.
                    If AddPeripherals.CheckWhetherTheKeyExists(7, 3, ProtocolData) = True Then
                        Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.风低.ToString).Trim.Split("*")
                        ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        foramt = ProtocolData(AddPeripherals.Temproweven.风中.ToString).Trim.Split("*")
                        ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        foramt = ProtocolData(AddPeripherals.Temproweven.风高.ToString).Trim.Split("*")
                        ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                    End If

                    If AddPeripherals.CheckWhetherTheKeyExists(2, 1, ProtocolData) Then
                        Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.互锁.ToString).Trim.Split("*")
                        ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), "Temp", foramt(1), "0,1,1,1,1,1,16", 0, 1))
                    End If

                    ' The MUSIC parameter string here ends its fifth field in 12, against 11 in
                    ' state 1.
                    If foramts(1).Equals("1") Then
                        ActionList.Add(GetActionData(DeviceModuleDic, hostname, "MUSIC", 1, "0,2,3,1,12,0", 0, 1))
                    End If

                    ' The unconditional Temp action makes state 2 non-empty too. A worked count:
                    ' layout 4 with (1,1), (7,3), (2,1) and field 1 set gives 1 infrared + 4
                    ' threshold + 3 fan + interlock + music + Temp = 11 actions.
                    If foramts(3).Equals("1") Then
                        ActionList.Add(GetActionData(DeviceModuleDic, DevName, "Temp", CType(1, UShort), "0,2,0,2,1,0,0", 0, 1))
                    Else
                        ActionList.Add(GetActionData(DeviceModuleDic, DevName, "Temp", CType(1, UShort), "0,2,0,2,2,0,0", 0, 1))
                    End If
                Case 3
                    '暖风
                    UInt16.TryParse(1028, Eventdevcode)
                    ' State 3 uses event code 1028.
                    EventDevCodeArr = BitConverter.GetBytes(Eventdevcode)
                    ' States 3 to 11 read only field 0 of DevDescription.
                    Dim foramts As String() = DeviceModule.Desc.DevDescription.Split(",")
                    If foramts(0).Equals("1") Then
                        ConditionEventCode = GetConditionDataUnderConditionGroup(1152939096792891424L)
                    End If
                    ' Layouts 0, 6 and 7 add nothing, so no record is emitted, and layout 5 skips
                    ' the state outright. Against state 2 the cold pairing is swapped: 冷阈开 gets
                    ' -24116 and 冷阈关 gets -23592. Layout 4 keeps 热阈开 on -23592 and 热阈关 on -24116.
                    Select Case WathId
                        Case 0

                        Case 6

                        Case 1
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                        Case 2
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.冷阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        Case 3
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.热阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        Case 4
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.冷阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.热阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.热阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                        Case 5
                            ' Continue For jumps straight to the next state, past the emit block.
                            Continue For
                    End Select
                Case 4
                    '暖风风高
                    UInt16.TryParse(4, Eventdevcode)
                    ' State 4 uses event code 4.
                    EventDevCodeArr = BitConverter.GetBytes(Eventdevcode)
                    Dim foramts As String() = DeviceModule.Desc.DevDescription.Split(",")
                    If foramts(0).Equals("1") Then
                        ConditionEventCode = GetConditionDataUnderConditionGroup(1152939096792891424L)
                    End If
                    ' Same branch shape as state 3, but the cold keys use state 2's pairing (冷阈开
                    ' -23592, 冷阈关 -24116). Layouts 2 and 4 list 冷阈关 before 冷阈开.
                    Select Case WathId
                        Case 0

                        Case 6

                        Case 1
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        Case 2
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        Case 3
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.热阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        Case 4
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.热阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.热阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                        Case 5
                            Continue For
                    End Select
                Case 5
                    '中风485
                    UInt16.TryParse(768, Eventdevcode)
                    ' State 5 uses event code 768.
                    EventDevCodeArr = BitConverter.GetBytes(Eventdevcode)
                    Dim foramts As String() = DeviceModule.Desc.DevDescription.Split(",")
                    If foramts(0).Equals("1") Then
                        ConditionEventCode = GetConditionDataUnderConditionGroup(1152939096792891424L)
                    End If
                    ' Layouts 1 and 2 give 冷阈开 the -24116 string and 冷阈关 the -23592 string.
                    ' Layouts 3 and 4 list the heat keys first, with 热阈开 on -24116 and 热阈关 on
                    ' -23592. In those layouts 冷阈开 takes -23592 and 冷阈关 takes -24116.
                    Select Case WathId
                        Case 0

                        Case 1
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                        Case 2
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.冷阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        Case 3
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.热阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        Case 4
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.热阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.热阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.冷阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                        Case 6

                        Case 5
                            Continue For
                    End Select
                Case 6
                    '低风0
                    UInt16.TryParse(256, Eventdevcode)
                    ' State 6 uses event code 256.
                    EventDevCodeArr = BitConverter.GetBytes(Eventdevcode)
                    Dim foramts As String() = DeviceModule.Desc.DevDescription.Split(",")
                    If foramts(0).Equals("1") Then
                        ConditionEventCode = GetConditionDataUnderConditionGroup(1152939096792891424L)
                    End If
                    ' The pairings match state 4: open keys get -23592 and close keys get -24116.
                    ' Only the order differs, with layout 4 listing 热阈关, 热阈开, 冷阈开, 冷阈关.
                    Select Case WathId
                        Case 0

                        Case 1
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        Case 2
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        Case 3
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.热阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                        Case 4
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.热阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.热阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.冷阈开.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            foramt = ProtocolData(AddPeripherals.Temproweven.冷阈关.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                        Case 6

                        Case 5
                            Continue For
                    End Select
                Case 7
                    '低风1
                    UInt16.TryParse(8, Eventdevcode)
                    ' State 7 uses event code 8; states 8, 9 and 10 use 2056, 4104 and 6152 and
                    ' follow the same path.
                    EventDevCodeArr = BitConverter.GetBytes(Eventdevcode)
                    Dim foramts As String() = DeviceModule.Desc.DevDescription.Split(",")
                    If foramts(0).Equals("1") Then
                        ConditionEventCode = GetConditionDataUnderConditionGroup(1152939096792891424L)
                    End If
                    ' In states 7 to 10, WathId 0 adds nothing and WathId 5 or 7 skips the state.
                    ' Every other value, including 1 to 4, goes to Case Else, which reads the
                    ' three fan keys only when key (7,3) exists.
                    Select Case WathId
                        Case 0

                        Case 5, 7
                            Continue For
                        Case Else
                            ' Layout 6 is only assigned when (7,3) exists, so it always reaches
                            ' the fan actions. For layouts 1 to 4 without (7,3) the list stays
                            ' empty and no record is emitted. In state 7 all three fan actions use
                            ' -23592, while states 8, 9 and 10 move the -24116 string to 风低, 风中
                            ' and 风高 respectively.
                            If AddPeripherals.CheckWhetherTheKeyExists(7, 3, ProtocolData) Then
                                Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.风低.ToString).Trim.Split("*")
                                ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                                foramt = ProtocolData(AddPeripherals.Temproweven.风中.ToString).Trim.Split("*")
                                ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                                foramt = ProtocolData(AddPeripherals.Temproweven.风高.ToString).Trim.Split("*")
                                ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            End If
                    End Select
                Case 8
                    '低风2
                    UInt16.TryParse(2056, Eventdevcode)
                    EventDevCodeArr = BitConverter.GetBytes(Eventdevcode)
                    Dim foramts As String() = DeviceModule.Desc.DevDescription.Split(",")
                    If foramts(0).Equals("1") Then
                        ConditionEventCode = GetConditionDataUnderConditionGroup(1152939096792891424L)
                    End If
                    Select Case WathId
                        Case 0

                        Case 5, 7
                            Continue For
                        Case Else
                            If AddPeripherals.CheckWhetherTheKeyExists(7, 3, ProtocolData) Then
                                Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.风低.ToString).Trim.Split("*")
                                ' Here 风低 is the fan key given the -24116 string.
                                ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                                foramt = ProtocolData(AddPeripherals.Temproweven.风中.ToString).Trim.Split("*")
                                ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                                foramt = ProtocolData(AddPeripherals.Temproweven.风高.ToString).Trim.Split("*")
                                ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            End If
                    End Select
                Case 9
                    '低风3
                    UInt16.TryParse(4104, Eventdevcode)
                    EventDevCodeArr = BitConverter.GetBytes(Eventdevcode)
                    Dim foramts As String() = DeviceModule.Desc.DevDescription.Split(",")
                    If foramts(0).Equals("1") Then
                        ConditionEventCode = GetConditionDataUnderConditionGroup(1152939096792891424L)
                    End If

                    Select Case WathId
                        Case 0

                        Case 5, 7
                            Continue For
                        Case Else
                            If AddPeripherals.CheckWhetherTheKeyExists(7, 3, ProtocolData) Then
                                Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.风低.ToString).Trim.Split("*")
                                ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                                foramt = ProtocolData(AddPeripherals.Temproweven.风中.ToString).Trim.Split("*")
                                ' Here 风中 is the fan key given the -24116 string.
                                ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                                foramt = ProtocolData(AddPeripherals.Temproweven.风高.ToString).Trim.Split("*")
                                ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                            End If
                    End Select
                Case 10
                    '低风4
                    UInt16.TryParse(6152, Eventdevcode)
                    EventDevCodeArr = BitConverter.GetBytes(Eventdevcode)
                    Dim foramts As String() = DeviceModule.Desc.DevDescription.Split(",")
                    If foramts(0).Equals("1") Then
                        ConditionEventCode = GetConditionDataUnderConditionGroup(1152939096792891424L)
                    End If

                    Select Case WathId
                        Case 0

                        Case 5, 7
                            Continue For
                        Case Else
                            If AddPeripherals.CheckWhetherTheKeyExists(7, 3, ProtocolData) Then
                                Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.风低.ToString).Trim.Split("*")
                                ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                                foramt = ProtocolData(AddPeripherals.Temproweven.风中.ToString).Trim.Split("*")
                                ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-23592).ToString(), 0, 1))
                                foramt = ProtocolData(AddPeripherals.Temproweven.风高.ToString).Trim.Split("*")
                                ' Here 风高 is the fan key given the -24116 string.
                                ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), foramt(2), foramt(1), Chr(-24116).ToString(), 0, 1))
                            End If
                    End Select
                Case 11
                    ' State 11 uses event code 30.
                    UInt16.TryParse(30, Eventdevcode)
                    EventDevCodeArr = BitConverter.GetBytes(Eventdevcode)
                    Dim foramts As String() = DeviceModule.Desc.DevDescription.Split(",")
                    ' When field 0 is "1", state 11 uses a third condition value, different from
                    ' the alternate used by states 1 and 3 to 10.
                    If foramts(0).Equals("1") Then
                        ConditionEventCode = GetConditionDataUnderConditionGroup(1152921504606847008L)
                    End If
                    ' As in state 1, infrared is added once whenever (1,1) exists and interlock
                    ' whenever (2,1) exists. There is no Temp or MUSIC action here, so this state
                    ' emits nothing for a device that has neither key.
                    Select Case WathId
                        Case 0
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.红外转发.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), "INFRARED_FORWARD", foramt(1), "0,1,1", 0, 1))
                        Case 5

                    End Select
                    If WathId <> 0 Then
                        If AddPeripherals.CheckWhetherTheKeyExists(1, 1, ProtocolData) Then
                            Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.红外转发.ToString).Trim.Split("*")
                            ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), "INFRARED_FORWARD", foramt(1), "0,1,1", 0, 1))
                        End If
                    End If
                    If AddPeripherals.CheckWhetherTheKeyExists(2, 1, ProtocolData) Then
                        Dim foramt As String() = ProtocolData(AddPeripherals.Temproweven.互锁.ToString).Trim.Split("*")
                        ActionList.Add(GetActionData(DeviceModuleDic, foramt(0), "Temp", foramt(1), "0,1,1,1,1,1,16", 0, 1))
                    End If

            End Select
            ' Only non-empty states become records. The write order is: module byte, node type,
            ' node address, action index, event type, event code, condition bytes, 32-byte target
            ' address block, execution mode, 32-byte data block, event number, 32-byte action code
            ' block, action count byte, and then the action blocks back to back.
            If ActionList.Count > 0 Then
                Dim EventData As New List(Of Byte)
                EventData.Add(LogicModule)
                EventData.Add(DeviceNodeType)
                EventData.Add(DeviceNodeAddr)
                ' _actionIndex is a class field, so it keeps counting across calls and devices,
                ' and it advances only when a record is actually written.
                EventData.AddRange(BitConverter.GetBytes(_actionIndex))
                _actionIndex += 1
                EventData.AddRange(DeviceEventType)
                EventData.AddRange(EventDevCodeArr)
                EventData.AddRange(ConditionEventCode)
                EventData.AddRange(ActionDeviceAddr)
                EventData.Add(ExecutionMode) '执行模式
                EventData.AddRange(ActionAssets)
                ' EventNumber_1Arr was taken at the top of this iteration. Incrementing
                ' Eventnumber right after writing it keeps event numbers consecutive across
                ' emitted records.
                EventData.AddRange(EventNumber_1Arr)
                Eventnumber += 1
                EventData.AddRange(ActionCode)
                ' The count is stored as a single byte, and CType to Byte would throw above 255.
                ' The largest list any state here builds is the 11 actions of state 2.
                Dim CombineActioncount As UShort = CType(ActionList.Count, UShort)
                EventData.Add(CType(CombineActioncount, Byte)) '同时包含行为个数
                For Each ActionArr As Byte() In ActionList
                    EventData.AddRange(ActionArr)
                Next
                ' ToArray gives each record its own array, independent of the builder.
                EventOfConditionGroups.Add(EventData.ToArray)
            End If
        Next

        ' Once validation passes, the list always holds at least the state 1 and state 2 records,
        ' because both add the unconditional Temp action.
        Return EventOfConditionGroups
    End Function

#End Region


End Class
