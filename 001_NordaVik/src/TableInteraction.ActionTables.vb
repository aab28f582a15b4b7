' Builds the binary action-table records for a room's switch configuration. FillDeviceObject walks
' each row of the switch configuration and skips rows that are disabled, lack condition data or
' only call another row. For each remaining row it gathers action byte arrays from time
' conditions, feedback-lamp calls, the check-in service settings and each action column of that
' row. It then writes one main record per device, adds a separate trigger record when a MUSIC
' column holds a value, and copies the main record's actions into extra records for parallel
' scenarios. Each record takes the next value of the class counter _actionIndex, so numbering
' carries on across calls and depends on their order. Option Compare Text makes Select Case and =
' comparisons of strings in this file case-insensitive, but the .Equals and Contains calls stay
' case-sensitive.
Option Compare Text

Imports Newtonsoft.Json

Partial Public Class TableInteraction

#Region "TABLE[17] TRIGGER_CONDITION_DATA_TYPE"
    ''' <summary>
    ''' Returns one byte array per generated record, in row order. For each row the order is: the
    ''' trigger record, then the main record (or the records from CheckOutKey), then any
    ''' parallel-scenario records. Rows that fail the enable check add nothing. DeviceModuleDic
    ''' supplies device type, address and action encoding, and Grid1 supplies the column headers
    ''' that map each cell to a device and output.
    ''' </summary>
    Public Function FillDeviceObject(ByRef DeviceModuleDic As Dictionary(Of String, DeviceModel), SwitchConfig As List(Of TableRowTag), ByVal Grid1 As FlexCell.Grid) As List(Of Byte())
        Dim DevObjList As New List(Of Byte())
        ' Every record this method emits starts with this collection type byte.
        Dim ActionCollectionType As Byte = &H4

        ' Sequence number written only into trigger records. It restarts at 1 on each call, unlike
        ' _actionIndex, which carries on between calls.
        Dim count As Integer = 1
        For index As Integer = 0 To SwitchConfig.Count - 1
            Dim CurrentConfig = SwitchConfig(index)
            ' A row is processed only when entry 2 is "1" and entry 6 holds condition text. The
            ' Count check only catches an empty row. A row that is not empty but lacks key 2 or 6
            ' would still fail on the Item lookup.
            If CurrentConfig.G_DicRow.Count > 0 AndAlso CurrentConfig.G_DicRow.Item(2).Equals("1") AndAlso Not String.IsNullOrEmpty(CurrentConfig.G_DicRow.Item(6)) Then

                ' Configuration row N is shown on grid row N + 7, so the first row's cell tag is
                ' read from row 7. The tag comes from the class grid _grd, while the header
                ' lookups further down use Grid1.
                Dim RowIndex As Integer = index + 7
                Dim JsonRow = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(_grd.Cell(RowIndex, 6).Tag)
                '场景调用不生产脚本 一行为状态二行为调用行号
                If Not IsNothing(JsonRow) AndAlso JsonRow.ContainsKey("CallRow") Then
                    ' A row whose tag JSON has a CallRow key only refers to another row, so no
                    ' record is produced for it.
                    Continue For
                End If
                Console.WriteLine(String.Format("FillDeviceObject 2561 {0}", CurrentConfig.G_DevModeName))

                Dim CurrenActionType As Byte
                ' If the type lookup throws, the error is only logged and CurrenActionType keeps
                ' its default of 0. That 0 is then written as the device-type byte of the main
                ' record.
                Try
                    CurrenActionType = GetActionDeviceType(DeviceModuleDic, CurrentConfig.G_DevModeName, CurrentConfig.G_DevNodeName)
                Catch ex As Exception
                    Console.WriteLine(String.Format("FillDeviceObject 2561 {0}", CurrentConfig.G_DevModeName))
                End Try
                Dim CurrenActionAddr As Byte = GetActionDeviceAddr(DeviceModuleDic, CurrentConfig.G_DevModeName, CurrentConfig.G_DevNodeName)
                ' The node index becomes a 2-byte little-endian field, for example 3 gives
                ' {03,00}. An index above 32767 does not fit in Short and the conversion throws.
                Dim DevieIndex() As Byte = BitConverter.GetBytes(CType(CurrentConfig.G_DevNodeIndex, Short))

                'update 20240116 同一个配置回路和多个回路保持一致增加序号
                Dim ConditionArg() As String = CurrentConfig.G_DicRow(6).Split(",") '0 ConditionGroupIndex 1 GroupType 2 GroupData
                Dim ActionNumber As UInt16 = 1
                ' TryParse sets ActionNumber to 0 when the text is not a number, so the initial
                ' value 1 does not survive a bad field. For "5,3,x" ActionNumber is 5 and
                ' ActionNumberArray is {05,00}.
                UInt16.TryParse(ConditionArg(0), ActionNumber)
                Dim ActionNumberArray() As Byte = BitConverter.GetBytes(ActionNumber)
                Dim ConditionIndex As Byte() = GetConditionDataUnderConditionGroup(ConditionArg(2))
                Dim ActionCollectionExecMode As Byte
                Dim KeyTriggerOutputIndex As Integer = 0
                Dim KeyTriggerTargetOutputIndex As Integer = 0
                ' Group types 7, 8 and 9 share exec mode 2, and types 10 and 13 share mode 1. For
                ' all of these the numeric type is kept in KeyTriggerOutputIndex. A non-zero
                ' KeyTriggerOutputIndex later enables target-output tracking and sends the main
                ' record through CheckOutKey. Any other type is passed as it stands to get its own
                ' mode, and KeyTriggerOutputIndex stays 0.
                Select Case ConditionArg(1)
                    Case "8", "9", "7"
                        '选择R-K按键可多选 所以处理比较特殊 TriggerGroup根据组序号相同组也相同，增加额外的标记1 运行状态表示在当前设备处理完改动作表后还需要创建(需要创建的动作表数量，需要创建的设备序号下一个(0是当前处理的)，需要创建的设备索引  (CurrentConfig.G_DevNodeIndex + 1) 0 1,)
                        ActionCollectionExecMode = GetExecModeDataUnderCondtion(2)
                        KeyTriggerOutputIndex = CType(ConditionArg(1), Integer)
                    Case "13", "10"
                        '根据执行动作类型获取ActionCollecitonType
                        '0x01：奇数次按下执行  0x02：偶数次按下执行  0x03：每次按下都执行
                        ActionCollectionExecMode = GetExecModeDataUnderCondtion(1)
                        KeyTriggerOutputIndex = CType(ConditionArg(1), Integer)
                    Case Else
                        ActionCollectionExecMode = GetExecModeDataUnderCondtion(ConditionArg(1))
                End Select

                ' Nothing in this method writes into DeviceObjHead, ActionGroupHead or
                ' TriggerType. Each record therefore carries them as fixed 32-byte runs of zeros.
                Dim DeviceObjHead() As Byte = New Byte(31) {}

                ' The text in entry 3 is converted to UInt16. Text that is not numeric makes this
                ' line throw. The value is written into every record of the row, with an offset of
                ' 30000 in the main record when ExecuteBGAndNum is set.
                Dim ActionIndex As UInt16 = CurrentConfig.G_DicRow(3)
                If ActionIndex = 23 Then Console.WriteLine("FillDeviceObject 2597 ")
                Dim ActionIndexArr() As Byte = BitConverter.GetBytes(ActionIndex)

                Dim ActionGroupHead() As Byte = New Byte(31) {}
                Dim TriggerType() As Byte = New Byte(31) {}
                ' ActionGroupList feeds the main and parallel records, and TriggerActionList feeds
                ' the trigger record. Time-condition and feedback-lamp actions go into both lists,
                ' but most column actions go into only one of them.
                Dim ActionGroupList As New List(Of Byte())
                Dim TriggerActionList As New List(Of Byte())
                ' Each entry is read by position when the extra records are built: (0)(0) is the
                ' device type byte, (1)(0) the address byte, (2) the device index bytes and (3)
                ' the action index bytes.
                Dim ParallelScenarioList As New List(Of List(Of Byte()))

                Dim KeyTriggerOutputName As String = String.Empty  'DO
                Dim KeyGovernorName As String = String.Empty 'HOSTSERVICE

                ' Set when any MUSIC column in the row has a value. It causes the trigger record
                ' to be written and the main record's action index to be offset by 30000.
                Dim ExecuteBGAndNum As Boolean = False
                '多设备 KeyIndex:时序状态字典  ADD 2023/11/29 增加时间条件数据支持
                Dim TimeSelectDicList As New Dictionary(Of String, List(Of Byte))
                '时间条件处理
                If Not CurrentConfig.G_DicRow.ContainsKey(7) OrElse String.IsNullOrEmpty(CurrentConfig.G_DicRow.Item(7)) Then
                Else
                    ' Entry 7 holds one time condition per line. Each line needs at least four
                    ' comma fields, and fields 2 and 3 must be integers or the conversion throws.
                    Dim RowList() As String = CurrentConfig.G_DicRow.Item(7).Split(vbLf)
                    For Each RowItem In RowList
                        Dim RowArgs() As String = RowItem.Split(",")
                        '1.设备名称 2.动作分类 3.动作类型 4.动作区域
                        KeyGovernorName = HostName
                        ' Time conditions always target the host service on HostName. These two
                        ' names keep their values after the loop until a column cell sets them
                        ' again.
                        KeyTriggerOutputName = "HOSTSERVICE"

                        Dim TempActionList As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, KeyGovernorName, KeyTriggerOutputName, RowArgs(0), RowArgs(1), Nothing, CType(RowArgs(2), Integer), CType(RowArgs(3), Integer))
                        If IsNothing(TempActionList) Then
                            Continue For
                        Else
                            ActionGroupList.AddRange(TempActionList.ToArray)
                            TriggerActionList.AddRange(TempActionList.ToArray)
                        End If
                    Next
                End If
                '获取A类型动作（二次反馈灯状态）
                If Not IsNothing(JsonRow) AndAlso JsonRow.ContainsKey("CallRowA") AndAlso Not String.IsNullOrEmpty(JsonRow.Item("CallRowA")) Then
                    ' CallRowA lists the referenced rows separated by commas. For each one, the
                    ' feedback-lamp actions go into both lists. ParallelScenario is tried only
                    ' when that row produced lamp actions.
                    Dim RowCallAList() As String = JsonRow.Item("CallRowA").Split(",")
                    For Each itemCallRow In RowCallAList
                        Dim TempActionList As List(Of Byte()) = AdditionalFeedbackLamp(itemCallRow, DeviceModuleDic, JsonRow)
                        If IsNothing(TempActionList) Then
                            Continue For
                        Else
                            ActionGroupList.AddRange(TempActionList.ToArray)
                            TriggerActionList.AddRange(TempActionList.ToArray)
                            TempActionList = ParallelScenario(itemCallRow, DeviceModuleDic, SwitchConfig)
                            If Not IsNothing(TempActionList) Then ParallelScenarioList.Add(TempActionList)
                        End If
                    Next
                End If

                ' Entries are visited in the dictionary's own order. A key that is not numeric
                ' leaves KeyTriggerIndex at 0, so it fails the column-range test below and only
                ' the check-in service check can use it.
                For Each CurrentDataNode In CurrentConfig.G_DicRow
                    Dim KeyTriggerIndex As Integer
                    Integer.TryParse(CurrentDataNode.Key, KeyTriggerIndex)


                    ' This is the check-in service branch for a condition group index that starts
                    ' with "1". This branch compares the trimmed cell value, while the "2" branch
                    ' below compares it untrimmed. Because of And, the Substring is evaluated even
                    ' when the value does not match. That is harmless here, because entry 6 was
                    ' already checked to be non-empty.
                    If CurrentDataNode.Value.Trim.Equals("入住服务") And CurrentConfig.G_DicRow(6).Substring(0, 1).Equals("1") Then

                        ' The settings are always read from the tag of grid row 7, the first
                        ' configuration row, and not from the current row. The per-device dimming
                        ' and music steps run only when that tag holds the A9PB timer key.
                        Dim CurrentCellDic As Dictionary(Of String, String) = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(_grd.Cell(7, 6).Tag)
                        If Not IsNothing(CurrentCellDic) AndAlso CurrentCellDic.ContainsKey("34 A9PB调光渐变时间") Then
                            Dim PBLowRateSet As New Dictionary(Of String, String)
                            Dim MusicAndPromptSet As New Dictionary(Of String, String)
                            ' These four values are declared outside the device loop and are only
                            ' assigned by the branches below. DimValue and the limits are cleared
                            ' for each device, so a device type that does not set them sees none.
                            Dim DimTimer As String = String.Empty
                            Dim DimValue As String = String.Empty
                            Dim DimLimitValueL As String = String.Empty
                            Dim DimLimitValueU As String = String.Empty
                            ' Each device model is matched by Desc.Name. PBLowRateSet maps an
                            ' output name to the settings key whose value is being sent. Every
                            ' Item lookup on CurrentCellDic throws if the tag lacks that key,
                            ' unlike the ContainsKey-guarded lookups.
                            For Each CurrentDevItem In DeviceModuleDic.Values
                                MusicAndPromptSet.Clear()
                                PBLowRateSet.Clear()
                                DimValue = String.Empty
                                DimLimitValueL = String.Empty
                                DimLimitValueU = String.Empty
                                Select Case CurrentDevItem.Desc.Name
                                    Case "灯带"
                                        PBLowRateSet.Add("Dimming".ToUpper, "36 灯带调光渐变时间")
                                        DimTimer = CurrentCellDic.Item("36 灯带调光渐变时间")
                                    Case "1到10V调光"
                                        PBLowRateSet.Add("Dimming".ToUpper, "32 1-10V调光渐变时间")
                                        DimTimer = CurrentCellDic.Item("32 1-10V调光渐变时间")
                                    Case "A9调光"
                                        PBLowRateSet.Add("Dimming".ToUpper, "33 A9恒压调光渐变时间")
                                        DimTimer = CurrentCellDic.Item("33 A9恒压调光渐变时间")
                                    Case "A8PB调光"
                                        PBLowRateSet.Add("Dimming".ToUpper, "34 A9PB调光渐变时间")
                                        DimTimer = CurrentCellDic.Item("34 A9PB调光渐变时间")
                                    Case "PB_STRIP_DEVICE"
                                        PBLowRateSet.Add("PB_STRIP_DEVICE".ToUpper, "C8PLC外设恒压调光渐变时间")
                                        DimTimer = CurrentCellDic.Item("C8PLC外设恒压调光渐变时间")
                                    Case "PELRETIA_C12"
                                        ' One C12 device can have both a PB_LINE_CONTROL node and
                                        ' a Dimming node. If it has both, DimTimer ends up with
                                        ' the value of whichever node comes last. Both nodes read
                                        ' the same percentage and limit keys.
                                        For Each itemNode In CurrentDevItem.Nodes
                                            Select Case itemNode.Name
                                                Case "PB_LINE_CONTROL".ToUpper
                                                    PBLowRateSet.Add("PB_LINE_CONTROL".ToUpper, "C8PLC自带恒压调光渐变时间")
                                                    DimTimer = CurrentCellDic.Item("C8PLC自带恒压调光渐变时间")
                                                    If CurrentCellDic.ContainsKey("48 主机调光百分比值(0-100)") Then
                                                        DimValue = CurrentCellDic.Item("48 主机调光百分比值(0-100)")
                                                    Else
                                                        DimValue = Nothing
                                                    End If
                                                    If CurrentCellDic.ContainsKey("50 可调下限设置(0-100)") Then
                                                        DimLimitValueL = CurrentCellDic.Item("50 可调下限设置(0-100)")
                                                    Else
                                                        DimLimitValueL = Nothing
                                                    End If
                                                    If CurrentCellDic.ContainsKey("49 可调上限设置(0-100)") Then
                                                        DimLimitValueU = CurrentCellDic.Item("49 可调上限设置(0-100)")
                                                    Else
                                                        DimLimitValueU = Nothing
                                                    End If
                                                Case "Dimming".ToUpper
                                                    PBLowRateSet.Add("Dimming".ToUpper, "35 C12调光渐变时间")
                                                    DimTimer = CurrentCellDic.Item("35 C12调光渐变时间")
                                                    If CurrentCellDic.ContainsKey("48 主机调光百分比值(0-100)") Then
                                                        DimValue = CurrentCellDic.Item("48 主机调光百分比值(0-100)")
                                                    Else
                                                        DimValue = Nothing
                                                    End If
                                                    If CurrentCellDic.ContainsKey("50 可调下限设置(0-100)") Then
                                                        DimLimitValueL = CurrentCellDic.Item("50 可调下限设置(0-100)")
                                                    Else
                                                        DimLimitValueL = Nothing
                                                    End If
                                                    If CurrentCellDic.ContainsKey("49 可调上限设置(0-100)") Then
                                                        DimLimitValueU = CurrentCellDic.Item("49 可调上限设置(0-100)")
                                                    Else
                                                        DimLimitValueU = Nothing
                                                    End If
                                            End Select
                                        Next

                                        ' Each volume key is added only when it has a value. The
                                        ' integer keys become strings, for example 7 becomes "7",
                                        ' because MusicAndPromptSet is keyed by String.
                                        If Not String.IsNullOrEmpty(CurrentCellDic.Item("7 设定音乐音量")) Then
                                            MusicAndPromptSet.Add(7, CurrentCellDic.Item("7 设定音乐音量"))
                                        End If
                                        If Not String.IsNullOrEmpty(CurrentCellDic.Item("8 设定提示音音量")) Then
                                            MusicAndPromptSet.Add(8, CurrentCellDic.Item("8 设定提示音音量"))
                                        End If
                                        If Not String.IsNullOrEmpty(CurrentCellDic.Item("9 设定门铃和欢迎词音量")) Then
                                            MusicAndPromptSet.Add(9, CurrentCellDic.Item("9 设定门铃和欢迎词音量"))
                                        End If
                                        If Not String.IsNullOrEmpty(CurrentCellDic.Item("10 设定全局音量上限")) Then
                                            MusicAndPromptSet.Add(10, CurrentCellDic.Item("10 设定全局音量上限"))
                                        End If
                                        If Not String.IsNullOrEmpty(CurrentCellDic.Item("12 设定助眠音量")) Then
                                            MusicAndPromptSet.Add(12, CurrentCellDic.Item("12 设定助眠音量"))
                                        End If
                                    Case Else
                                        ' A device type not listed above is skipped entirely,
                                        ' including the music step.
                                        Continue For
                                End Select

                                If PBLowRateSet.ContainsKey("PB_STRIP_DEVICE".ToUpper) Then
                                    ' For a strip device with neither a timer nor a value,
                                    ' Continue For moves straight to the next device. For example,
                                    ' DimTimer "3" becomes the argument "0,0,9,3" with row 1.
                                    If String.IsNullOrEmpty(DimTimer) AndAlso String.IsNullOrEmpty(DimValue) Then Continue For
                                    Dim tempList As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "PB_STRIP_DEVICE", 1, String.Format("0,0,9,{0}", DimTimer), PBLowRateSet, 0, 1)
                                    If Not IsNothing(tempList) Then ActionGroupList.AddRange(tempList.ToArray)
                                End If
                                ' An empty timer and value skip the line control and dimming
                                ' steps, but the music step for this device still runs.
                                If PBLowRateSet.ContainsKey("PB_LINE_CONTROL".ToUpper) AndAlso Not (String.IsNullOrEmpty(DimTimer) AndAlso String.IsNullOrEmpty(DimValue)) Then
                                    Dim tempList As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "PB_LINE_CONTROL", 1, String.Format("0,0,9,{0}", DimTimer), PBLowRateSet, 0, 1)
                                    If Not IsNothing(tempList) Then ActionGroupList.AddRange(tempList.ToArray)
                                    If Not String.IsNullOrEmpty(DimValue) Then
                                        tempList = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "PB_LINE_CONTROL", 1, String.Format("0,0,10,{0}", DimValue), PBLowRateSet, 0, 1)
                                        If Not IsNothing(tempList) Then ActionGroupList.AddRange(tempList.ToArray)
                                    End If
                                    If Not String.IsNullOrEmpty(DimLimitValueL) Then

                                        tempList = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "PB_LINE_CONTROL", 2, String.Format("0,0,12,{0}", DimLimitValueL), PBLowRateSet, 0, 1)
                                        If Not IsNothing(tempList) Then ActionGroupList.AddRange(tempList.ToArray)

                                    End If
                                    If Not String.IsNullOrEmpty(DimLimitValueU) Then
                                        tempList = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "PB_LINE_CONTROL", 3, String.Format("0,0,11,{0}", DimLimitValueU), PBLowRateSet, 0, 1)
                                        If Not IsNothing(tempList) Then ActionGroupList.AddRange(tempList.ToArray)
                                    End If
                                End If
                                ' The timer goes out as "0,0,1,t". Before each of the value and
                                ' limit actions, PBLowRateSet is reset so that its only entry
                                ' names the key being sent. For example, DimValue "60" is sent as
                                ' "1,2,48,60" with key 48, and the limits use keys 50 and 49 on
                                ' rows 2 and 3.
                                If PBLowRateSet.ContainsKey("Dimming".ToUpper) AndAlso Not (String.IsNullOrEmpty(DimTimer) AndAlso String.IsNullOrEmpty(DimValue)) Then
                                    Dim tempList As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "Dimming", 1, String.Format("0,0,1,{0}", DimTimer), PBLowRateSet, 0, 1)
                                    If Not IsNothing(tempList) Then ActionGroupList.AddRange(tempList.ToArray)
                                    If Not String.IsNullOrEmpty(DimValue) Then
                                        PBLowRateSet.Clear()
                                        PBLowRateSet.Add("Dimming".ToUpper, "48 主机调光百分比值(0-100)")
                                        tempList = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "Dimming", 1, String.Format("1,2,48,{0}", DimValue), PBLowRateSet, 0, 1)
                                        If Not IsNothing(tempList) Then ActionGroupList.AddRange(tempList.ToArray)
                                    End If
                                    If Not String.IsNullOrEmpty(DimLimitValueL) Then
                                        PBLowRateSet.Clear()
                                        PBLowRateSet.Add("Dimming".ToUpper, "50 可调下限设置(0-100)")
                                        tempList = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "Dimming", 2, String.Format("1,2,50,{0}", DimLimitValueL), PBLowRateSet, 0, 1)
                                        If Not IsNothing(tempList) Then ActionGroupList.AddRange(tempList.ToArray)
                                    End If
                                    If Not String.IsNullOrEmpty(DimLimitValueU) Then
                                        PBLowRateSet.Clear()
                                        PBLowRateSet.Add("Dimming".ToUpper, "49 可调上限设置(0-100))")
                                        tempList = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "Dimming", 3, String.Format("1,2,49,{0}", DimLimitValueU), PBLowRateSet, 0, 1)
                                        If Not IsNothing(tempList) Then ActionGroupList.AddRange(tempList.ToArray)
                                    End If
                                End If
                                '音乐配置
                                If MusicAndPromptSet.Count > 0 Then
                                    For Each itemMusicAndPrompt In MusicAndPromptSet
                                        ' Each volume becomes "0,0,0,key,value,0", for example key
                                        ' "7" with value "30" gives "0,0,0,7,30,0", sent to the
                                        ' device's MUSIC output.
                                        Dim tempList As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "MUSIC", 1, String.Format("0,0,0,{0},{1},0", itemMusicAndPrompt.Key, itemMusicAndPrompt.Value), Nothing, 0, 1)
                                        If IsNothing(tempList) Then
                                            Continue For
                                        Else
                                            ActionGroupList.AddRange(tempList.ToArray)
                                        End If
                                    Next
                                End If
                            Next
                        End If
                        ' This runs for every check-in service cell of this kind, whether or not
                        ' the dimming tag was found. A thermostat whose description starts with
                        ' "1" gets the argument with 1 in the fifth field, one starting with "0"
                        ' gets 2, and any other description gets nothing.
                        For Each CurrentDevItem In devTempment
                            If CurrentDevItem.Desc.DevDescription.Length > 0 AndAlso CurrentDevItem.Desc.DevDescription.Substring(0, 1).Equals("1") Then
                                Dim tempList As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "Temp", 1, "0,2,0,1,1,0,0,温控器高级设置,0*秒*0 设置*1 插卡状态同步*1 开*0*0", Nothing, 0, 1)
                                If Not IsNothing(tempList) Then ActionGroupList.AddRange(tempList.ToArray)
                            ElseIf CurrentDevItem.Desc.DevDescription.Length > 0 AndAlso CurrentDevItem.Desc.DevDescription.Substring(0, 1).Equals("0") Then
                                Dim tempList As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "Temp", 1, "0,2,0,1,2,0,0,温控器高级设置,0*秒*0 设置*1 插卡状态同步*1 开*0*0", Nothing, 0, 1)
                                If Not IsNothing(tempList) Then ActionGroupList.AddRange(tempList.ToArray)
                            End If
                        Next
                    ElseIf CurrentDataNode.Value.Equals("入住服务") And CurrentConfig.G_DicRow(6).Substring(0, 1).Equals("2") Then
                        ' A condition group index that starts with "2" gets only the thermostat
                        ' actions, with the same 1/2 choice as above and no dimming or music
                        ' settings.
                        For Each CurrentDevItem In devTempment
                            If CurrentDevItem.Desc.DevDescription.Length > 0 AndAlso CurrentDevItem.Desc.DevDescription.Substring(0, 1).Equals("1") Then
                                Dim tempList As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "Temp", 1, "0,2,0,1,1,0,0,温控器高级设置,0*秒*0 设置*1 插卡状态同步*1 开*0*0", Nothing, 0, 1)
                                If Not IsNothing(tempList) Then ActionGroupList.AddRange(tempList.ToArray)
                            ElseIf CurrentDevItem.Desc.DevDescription.Length > 0 AndAlso CurrentDevItem.Desc.DevDescription.Substring(0, 1).Equals("0") Then
                                Dim tempList As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, CurrentDevItem.Name, "Temp", 1, "0,2,0,1,2,0,0,温控器高级设置,0*秒*0 设置*1 插卡状态同步*1 开*0*0", Nothing, 0, 1)
                                If Not IsNothing(tempList) Then ActionGroupList.AddRange(tempList.ToArray)
                            End If
                        Next

                    End If

                    ' Only action columns strictly between 7 and Grid1.Cols - 1 are processed. For
                    ' example, with 20 columns the keys 8 to 18 qualify.
                    If KeyTriggerIndex > 7 And KeyTriggerIndex < Grid1.Cols - 1 Then
                        '对应场景特殊处理
                        Dim CurrentCellRowIndex As Integer
                        ' Header row 4 gives the cell's row number within its output group. If the
                        ' header is not a number, the row number is 0.
                        Integer.TryParse(Grid1.Cell(4, KeyTriggerIndex).Text, CurrentCellRowIndex)
                        Console.WriteLine(String.Format("{0}_{1}", Grid1.Cell(5, KeyTriggerIndex).Text, Grid1.Cell(4, KeyTriggerIndex).Text))
                        '一行时， 动作表二维数组与功能配置表的列差一行，二行时，行一致
                        KeyTriggerOutputName = Grid1.Cell(2, KeyTriggerIndex - CurrentCellRowIndex + 1).Text
                        KeyGovernorName = Grid1.Cell(1, Grid1.Range(1, KeyTriggerIndex, 1, KeyTriggerIndex).FirstCol).Text

                        Dim ActionArgList As List(Of Byte())
                        ' A MUSIC cell with a value does not add trigger actions. It only sets the
                        ' flag, and its actions are gathered in the branches below. Any other cell
                        ' adds its actions to the trigger list. If that lookup returns Nothing,
                        ' the cell is dropped before any main-list action is added.
                        If KeyTriggerOutputName.ToUpper.Equals("MUSIC") And Not String.IsNullOrEmpty(CurrentDataNode.Value) Then
                            ExecuteBGAndNum = True
                        Else
                            ActionArgList = GetActionDatagather(DeviceModuleDic, KeyGovernorName, KeyTriggerOutputName, CurrentCellRowIndex, CurrentDataNode.Value, JsonRow, 0, 1)
                            If IsNothing(ActionArgList) Then
                                Continue For
                            End If
                            TriggerActionList.AddRange(ActionArgList.ToArray)
                        End If
                        '特殊处理播放提示音
                        If CurrentDataNode.Value.Contains("播放提示音") AndAlso (CurrentDataNode.Value.Contains("2 播放(提示音)") OrElse CurrentDataNode.Value.Contains("1 静音(提示音)")) Then
                            ' Each line of the cell is handled on its own. Lines holding a
                            ' prompt-tone option go to the host service with row 24, using field 2
                            ' as the value and fields 0 and 1 as the last two arguments. Other
                            ' lines read the names from the grid again, because an earlier line
                            ' may have set them to the host service.
                            Dim fSplit() As String = CurrentDataNode.Value.Split(vbLf)
                            For Each fItem In fSplit
                                If fItem.Contains("2 播放(提示音)") OrElse fItem.Contains("1 静音(提示音)") Then
                                    KeyGovernorName = HostName
                                    KeyTriggerOutputName = "HOSTSERVICE"
                                    Dim RowArgs() As String = fItem.Split(",")
                                    '1.设备名称 2.动作分类 3.动作类型 4.动作区域
                                    ActionArgList = GetActionDatagather(DeviceModuleDic, KeyGovernorName, KeyTriggerOutputName, 24, RowArgs(2), Nothing, RowArgs(0), RowArgs(1))
                                Else
                                    KeyTriggerOutputName = Grid1.Cell(2, KeyTriggerIndex - CurrentCellRowIndex + 1).Text
                                    KeyGovernorName = Grid1.Cell(1, Grid1.Range(1, KeyTriggerIndex, 1, KeyTriggerIndex).FirstCol).Text
                                    ActionArgList = GetActionDatagather(DeviceModuleDic, KeyGovernorName, KeyTriggerOutputName, CurrentCellRowIndex, fItem, JsonRow, 0, 1)
                                End If
                                '定时场景
                                If KeyTriggerOutputIndex > 0 Then
                                    ' For key-trigger group types, a line that is exactly "对应场景"
                                    ' on this device's own visible DO column records its row.
                                    ' CheckOutKey later receives that row as the target output.
                                    If CurrentConfig.G_DevModeName.Equals(KeyGovernorName) AndAlso fItem.Equals("对应场景") AndAlso KeyTriggerOutputName.Equals("DO") AndAlso Grid1.Column(KeyTriggerIndex).Visible Then
                                        KeyTriggerTargetOutputIndex = CurrentCellRowIndex
                                    End If
                                End If
                                If IsNothing(ActionArgList) Then
                                Else
                                    ' A "对应场景" DO action is left out of the main list when the row
                                    ' has exactly six entries and no key-trigger type. Here
                                    ' Continue For skips only this line.
                                    If fItem.Equals("对应场景") AndAlso KeyTriggerOutputName.Equals("DO") AndAlso CurrentConfig.G_DicRow.Count = 6 AndAlso KeyTriggerOutputIndex = 0 Then
                                        Continue For
                                    Else
                                        ActionGroupList.AddRange(ActionArgList.ToArray)
                                    End If
                                End If
                            Next
                        ElseIf CurrentDataNode.Value.Contains("华尔思音乐控制") Then
                            '华尔思事件处理一条配置多条执行
                            '开机音量设置和音源设置
                            Dim tempfSplit() As String = CurrentDataNode.Value.Split(vbLf)
                            Dim tempValue As String = String.Empty
                            For Each fItem In tempfSplit
                                ' Each "1 开机" or "2 关机" line is rebuilt from its fields. For
                                ' fields a,b,c,d,e,f,...,y,z the power action is "a,b,c,y", which
                                ' drops everything after field 2 except the second-to-last field.
                                If fItem.Contains("2 关机") Then
                                    Dim argValue() As String = fItem.Split(",")
                                    tempValue = String.Format("{0},{1},{2},{3}", argValue(0), argValue(1), argValue(2), argValue(argValue.Length - 2))
                                    ActionArgList = GetActionDatagather(DeviceModuleDic, KeyGovernorName, KeyTriggerOutputName, CurrentCellRowIndex, tempValue, JsonRow, 0, 1)
                                    If Not IsNothing(ActionArgList) Then ActionGroupList.AddRange(ActionArgList.ToArray)
                                ElseIf fItem.Contains("1 开机") Then
                                    Dim argValue() As String = fItem.Split(",")
                                    tempValue = String.Format("{0},{1},{2},{3}", argValue(0), argValue(1), argValue(2), argValue(argValue.Length - 2))
                                    ActionArgList = GetActionDatagather(DeviceModuleDic, KeyGovernorName, KeyTriggerOutputName, CurrentCellRowIndex, tempValue, JsonRow, 0, 1)
                                    If Not IsNothing(ActionArgList) Then ActionGroupList.AddRange(ActionArgList.ToArray)
                                    ' The channel action uses "a,b,d,0,y". The volume action uses
                                    ' "a,b,0,e,f,y" when the line mentions "音量" and "a,b,0,e,y"
                                    ' when it does not. So a "1 开机" line needs at least five
                                    ' fields, or six for the volume form.
                                    If fItem.Contains("声道") Then
                                        tempValue = String.Format("{0},{1},{2},0,{3}", argValue(0), argValue(1), argValue(3), argValue(argValue.Length - 2))
                                        ActionArgList = GetActionDatagather(DeviceModuleDic, KeyGovernorName, KeyTriggerOutputName, CurrentCellRowIndex, tempValue, JsonRow, 0, 1)
                                        If Not IsNothing(ActionArgList) Then ActionGroupList.AddRange(ActionArgList.ToArray)
                                    End If
                                    If fItem.Contains("音量") Then
                                        tempValue = String.Format("{0},{1},0,{2},{3},{4}", argValue(0), argValue(1), argValue(4), argValue(5), argValue(argValue.Length - 2))
                                        ActionArgList = GetActionDatagather(DeviceModuleDic, KeyGovernorName, KeyTriggerOutputName, CurrentCellRowIndex, tempValue, JsonRow, 0, 1)
                                        If Not IsNothing(ActionArgList) Then ActionGroupList.AddRange(ActionArgList.ToArray)
                                    Else
                                        tempValue = String.Format("{0},{1},0,{2},{3}", argValue(0), argValue(1), argValue(4), argValue(argValue.Length - 2))
                                        ActionArgList = GetActionDatagather(DeviceModuleDic, KeyGovernorName, KeyTriggerOutputName, CurrentCellRowIndex, tempValue, JsonRow, 0, 1)
                                        If Not IsNothing(ActionArgList) Then ActionGroupList.AddRange(ActionArgList.ToArray)
                                    End If
                                End If

                            Next
                        Else
                            ' This fetch goes to the main list and is separate from the
                            ' trigger-list fetch at the top of the block. The same target-row
                            ' tracking and "对应场景" drop rule apply, but here Continue For moves on
                            ' to the next cell.
                            ActionArgList = GetActionDatagather(DeviceModuleDic, KeyGovernorName, KeyTriggerOutputName, CurrentCellRowIndex, CurrentDataNode.Value, JsonRow, 0, 1)
                            If KeyTriggerOutputIndex > 0 Then
                                If CurrentConfig.G_DevModeName.Equals(KeyGovernorName) AndAlso CurrentDataNode.Value.Equals("对应场景") AndAlso KeyTriggerOutputName.Equals("DO") AndAlso Grid1.Column(KeyTriggerIndex).Visible Then
                                    KeyTriggerTargetOutputIndex = CurrentCellRowIndex
                                End If
                            End If
                            If IsNothing(ActionArgList) Then
                                Continue For
                            Else
                                If CurrentDataNode.Value.Equals("对应场景") AndAlso KeyTriggerOutputName.Equals("DO") AndAlso CurrentConfig.G_DicRow.Count = 6 AndAlso KeyTriggerOutputIndex = 0 Then
                                    Continue For
                                Else
                                    ActionGroupList.AddRange(ActionArgList.ToArray)
                                End If
                            End If
                        End If
                    End If
                Next

                '写入设备动作表
                If ExecuteBGAndNum And TriggerActionList.Count > 0 Then
                    Dim DevActionList As New List(Of Byte)
                    DevActionList.Add(ActionCollectionType)
                    ' The trigger record writes zero for the device type and address bytes, where
                    ' the main record writes the looked-up values.
                    DevActionList.Add(0)
                    DevActionList.Add(0)

                    ' _actionIndex is a class field. Each record takes the current value and
                    ' increments it, so the numbers keep rising across rows and across calls.
                    DevActionList.AddRange(BitConverter.GetBytes(_actionIndex))
                    _actionIndex += 1

                    DevActionList.AddRange(BitConverter.GetBytes(CType(count, Short)))
                    count += 1

                    ' Two zero bytes take the place of the device index and action number that the
                    ' main record writes at this position.
                    DevActionList.AddRange(BitConverter.GetBytes(CType(0, Short)))
                    DevActionList.AddRange(ConditionIndex)
                    DevActionList.AddRange(TriggerType)
                    DevActionList.Add(ActionCollectionExecMode)
                    DevActionList.AddRange(DeviceObjHead)
                    DevActionList.AddRange(ActionIndexArr)
                    DevActionList.AddRange(ActionGroupHead)

                    Dim ExecuteBGNumCount As UInt16 = TriggerActionList.Count
                    ' The action count is stored in one byte, so more than 255 actions cannot be
                    ' represented.
                    DevActionList.Add(CType(ExecuteBGNumCount, Byte))
                    For Each dItem In TriggerActionList
                        DevActionList.AddRange(dItem)
                    Next
                    DevObjList.Add(DevActionList.ToArray)
                End If

                '判断动作表个数 生成不同动作类型 
                If ActionGroupList.Count > 50 Then
                    ' The warning reports the action index but does not stop the record from being
                    ' built with all of its actions.
                    MsgBox(String.Format("{0}场景动作数量超过上限，请通过增加服务将部分动作移动到新服务中。", ActionIndex))
                End If
                If ActionGroupList.Count > 0 Then
                    Dim devActionList As New List(Of Byte)
                    devActionList.Add(ActionCollectionType)
                    ' Main record layout: type, device type, address, running index, device index,
                    ' action number, condition data, 32-byte trigger block, exec mode, 32-byte
                    ' head, action index, 32-byte group head, count byte, then the actions.
                    devActionList.Add(CurrenActionType)
                    devActionList.Add(CurrenActionAddr)

                    devActionList.AddRange(BitConverter.GetBytes(_actionIndex))
                    _actionIndex += 1

                    devActionList.AddRange(DevieIndex)
                    devActionList.AddRange(ActionNumberArray)
                    devActionList.AddRange(ConditionIndex)
                    devActionList.AddRange(TriggerType)

                    devActionList.Add(ActionCollectionExecMode)
                    devActionList.AddRange(DeviceObjHead)

                    If ExecuteBGAndNum Then
                        ' When a trigger record exists, the main record's action index is shifted
                        ' by 30000. For example, 23 becomes 30023, written as {0x47,0x75}.
                        devActionList.AddRange(BitConverter.GetBytes(CType(ActionIndex + 30000, UInt16)))
                    Else
                        devActionList.AddRange(BitConverter.GetBytes(CType(ActionIndex, UInt16)))
                    End If
                    devActionList.AddRange(ActionGroupHead)
                    Dim ExecuteBGNumCount As UInt16 = ActionGroupList.Count
                    devActionList.Add(CType(ExecuteBGNumCount, Byte))

                    For Each dItem In ActionGroupList
                        devActionList.AddRange(dItem)
                    Next
                    ' For key-trigger types, CheckOutKey expands the record into one or more
                    ' records, one per dictionary entry. Otherwise PowerSupplyService may rewrite
                    ' the record using this row and its action number before it is added.
                    If KeyTriggerOutputIndex > 0 Then
                        Dim Dic As Dictionary(Of String, List(Of Byte)) = CheckOutKey(KeyTriggerOutputIndex, CurrentConfig.G_DevNodeIndex, KeyTriggerTargetOutputIndex, devActionList, CurrenActionAddr)
                        For Each dicItem In Dic
                            DevObjList.Add(dicItem.Value.ToArray)
                        Next
                    Else
                        devActionList = PowerSupplyService(CurrentConfig, ActionNumber, devActionList, DeviceModuleDic)
                        DevObjList.Add(devActionList.ToArray)
                    End If
                End If

                '生成附加动作表
                For Each itemParallelScenario In ParallelScenarioList
                    ' Each parallel scenario gets its own record with its own device type,
                    ' address, device index and action index. It copies the main record's
                    ' condition, mode and full ActionGroupList, even when that list is empty.
                    Dim devActionList As New List(Of Byte)
                    devActionList.Add(ActionCollectionType)
                    devActionList.Add(itemParallelScenario(0)(0))
                    devActionList.Add(itemParallelScenario(1)(0))

                    devActionList.AddRange(BitConverter.GetBytes(_actionIndex))
                    _actionIndex += 1

                    '目标设备
                    devActionList.AddRange(itemParallelScenario(2))
                    devActionList.AddRange(ActionNumberArray)
                    devActionList.AddRange(ConditionIndex)
                    devActionList.AddRange(TriggerType)

                    devActionList.Add(ActionCollectionExecMode)
                    devActionList.AddRange(DeviceObjHead)

                    devActionList.AddRange(itemParallelScenario(3))
                    devActionList.AddRange(ActionGroupHead)
                    Dim ExecuteBGNumCount As UInt16 = ActionGroupList.Count
                    devActionList.Add(CType(ExecuteBGNumCount, Byte))
                    For Each dItem In ActionGroupList
                        devActionList.AddRange(dItem)
                    Next
                    DevObjList.Add(devActionList.ToArray)
                Next
            Else
                '常规触发
            End If
        Next

        ' The list is empty when no row passes the enable check or when no row produced any
        ' actions.
        Return DevObjList
    End Function

#End Region

End Class
