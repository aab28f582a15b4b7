' Builds binary condition-and-action records for devices driven through relay loops, one byte
' array per record, from the device dictionary and each device's comma-separated protocol data.
' CURTAINFillDeviceObject and Rs485DeviceObject emit fixed sets of records, each a header followed
' by an action-count byte and a list of 8-byte actions made by GetActionData. GetActionDeviceType
' and GetActionDeviceAddr resolve the type and address bytes for both the target device and each
' acted-on loop. When the device name equals hostname they read config groups, and otherwise they
' read node or config data. Each emitted record advances the class field _actionIndex and the
' caller's ByRef Eventnumber, so record numbering depends on the order in which these builders are
' called. GetActionDatagather is the multi-line counterpart of GetActionData, turning each line of
' text into one 8-byte action per symbolic result.
Imports FlexCell
Imports System.Text
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.ComponentModel.Design
Imports System.Text.RegularExpressions
Partial Public Class TableInteraction
    ''' <summary>
    ''' 干接点窗帘填充设备动作
    ''' </summary>
    ''' <param name="Eventnumber"></param>
    ''' <param name="DeviceModuleDic"></param>
    ''' <param name="DevName"></param>
    ''' <param name="DevNodeName"></param>
    ''' <returns></returns>
    Private Function CURTAINFillDeviceObject(ByRef Eventnumber As Integer, ByVal DeviceModuleDic As Dictionary(Of String, DeviceModel), DevName As String, DevNodeName As String) As List(Of Byte())
        Dim result As New List(Of Byte())
        Dim listAction As New List(Of Byte())
        ' This constant is the first header byte of every record; unlike devType and devAddr it
        ' does not depend on the device.
        Dim targetDeviceType As Byte = 4  '采集目标
        '目标设备类型，单字节无符号整数
        Dim devType As Byte = GetActionDeviceType(DeviceModuleDic, DevName, DevNodeName)
        '目标设备地址，单字节无符号整数
        Dim devAddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevName, DevNodeName)
        '条件数
        Dim conditionCount As Byte() = BitConverter.GetBytes(CShort(1))
        '目标设备继电器合闸时刻，双字节无符号整数
        Dim actiontime As UShort = 1
        ' This leaves actiontime at 1, but the loop below reassigns it for each record before its
        ' two bytes are written after the condition count.
        UShort.TryParse(1, actiontime)
        Dim actiontimeArr As Byte() = BitConverter.GetBytes(actiontime)
        ' Passing 0 yields eight zero bytes, the 64-bit condition data shared unchanged by all
        ' three records.
        Dim uConditionGroup1 As Byte() = GetConditionDataUnderConditionGroup(0)
        Dim execmode As Byte = GetExecModeDataUnderCondtion(1) 'PC设置指令都是 立即执行
        ' tbuf, structSec and lastSecPlaceholder are 32-byte zero blocks that only pad fixed-size
        ' sections of each record; nothing writes into them.
        Dim tbuf As Byte() = New Byte(31) {}
        '下述为固定数值
        Dim actionIndex As UShort
        Dim binaryIdx As Byte()
        Dim structSec As Byte() = New Byte(31) {}
        Dim lastSecPlaceholder As Byte() = New Byte(31) {}
        '通讯拓扑数据解析
        Dim deviceRef = DeviceModuleDic(DevName)
        '通讯协议数据
        Dim Protocol = deviceRef.Desc.ProtocolData.Split(",")
        '开关设备数据(逗号分隔)
        Dim swArr As String() = Protocol(0).Split("*")
        ' Each protocol entry is star-separated: field 0 is a DeviceModuleDic key for the relay
        ' device, field 1 its loop, and field 3 the delay for the delayed action. ProtocolData
        ' needs at least two entries and DevName must be a dictionary key, or the indexing above
        ' throws.
        Dim sw1Arr As String() = Protocol(1).Split("*")

        ' Both relay devices are checked before any record is built, so a bad configuration
        ' returns Nothing rather than a partial list, with Eventnumber left unchanged.
        If Not DeviceModuleDic.ContainsKey(swArr(0)) Then
            MsgBox(String.Format("{0} 干接点窗帘开继电器回路未找到！！", DevName))
            Return Nothing
        End If
        If Not DeviceModuleDic.ContainsKey(sw1Arr(0)) Then
            MsgBox(String.Format("{0} 干接点窗帘关继电器回路未找到！！", DevName))
            Return Nothing
        End If
        ' Eventnumber is advanced once here and once per emitted record, so an input of 10 gives
        ' records numbered 11, 12 and 13 and hands 14 back to the caller.
        Eventnumber += 1

        ' The three records differ by their actiontime value: 1, 2 and 6. Record 1 gives entry 0's
        ' loop the first Chr code and entry 1's loop the second, then gives entry 0's loop the
        ' second code again after swArr(3) in unit 2. Record 2 mirrors this on entry 1's loop, and
        ' record 3 gives both loops the second code. Each record ends with an action on the
        ' curtain's own node.
        For i = 1 To 3
            actionIndex = Eventnumber
            binaryIdx = BitConverter.GetBytes(actionIndex)
            listAction.Clear()
            Select Case i
                Case 1
                    UShort.TryParse(1, actiontime)
                    actiontimeArr = BitConverter.GetBytes(actiontime)
                    listAction.Add(GetActionData(DeviceModuleDic, swArr(0), "RELAY", swArr(1), Chr(-24116).ToString, 0, 1))
                    listAction.Add(GetActionData(DeviceModuleDic, sw1Arr(0), "RELAY", sw1Arr(1), Chr(-23592).ToString, 0, 1))
                    listAction.Add(GetActionData(DeviceModuleDic, swArr(0), "RELAY", swArr(1), Chr(-23592).ToString, swArr(3), 2))
                    ' Here DeviceLoop is 1, and GetActionData splits the text "0,2,3", so the
                    ' delay becomes 0 and the unit 2, overriding the 0 and 1 passed in.
                    listAction.Add(GetActionData(DeviceModuleDic, DevName, DevNodeName, 1, "0,2,3", 0, 1))

                Case 2
                    UShort.TryParse(2, actiontime)
                    actiontimeArr = BitConverter.GetBytes(actiontime)
                    listAction.Add(GetActionData(DeviceModuleDic, swArr(0), "RELAY", swArr(1), Chr(-23592).ToString, 0, 1))
                    listAction.Add(GetActionData(DeviceModuleDic, sw1Arr(0), "RELAY", sw1Arr(1), Chr(-24116).ToString, 0, 1))
                    listAction.Add(GetActionData(DeviceModuleDic, sw1Arr(0), "RELAY", sw1Arr(1), Chr(-23592).ToString, sw1Arr(3), 2))
                    listAction.Add(GetActionData(DeviceModuleDic, DevName, DevNodeName, 1, "0,2,3", 0, 1))
                Case 3
                    UShort.TryParse(6, actiontime)
                    actiontimeArr = BitConverter.GetBytes(actiontime)
                    listAction.Add(GetActionData(DeviceModuleDic, swArr(0), "RELAY", swArr(1), Chr(-23592).ToString, 0, 1))
                    listAction.Add(GetActionData(DeviceModuleDic, sw1Arr(0), "RELAY", sw1Arr(1), Chr(-23592).ToString, 0, 1))
                    listAction.Add(GetActionData(DeviceModuleDic, DevName, DevNodeName, 1, "0,2,3", 0, 1))
            End Select

            If listAction.Count > 0 Then

                ' Record layout in order: target byte 4, devType, devAddr, the bytes of
                ' _actionIndex, condition count 1 as two bytes, actiontime as two bytes, eight
                ' condition bytes, 32 zero bytes, the exec-mode byte, 32 zero bytes, the event
                ' number as two UShort bytes, 32 zero bytes, one action-count byte, then the
                ' 8-byte actions.
                Dim lbuf As New List(Of Byte)
                lbuf.Add(targetDeviceType)
                lbuf.Add(devType)
                lbuf.Add(devAddr)
                '条件组号
                lbuf.AddRange(BitConverter.GetBytes(_actionIndex))
                ' _actionIndex lives on the class and persists across calls, so its value in a
                ' record depends on every record built earlier by either builder.
                _actionIndex += 1
                '条件数
                lbuf.AddRange(conditionCount)
                '满足条件的动作指令数
                lbuf.AddRange(actiontimeArr)
                '条件组数条件组条件数据
                lbuf.AddRange(uConditionGroup1)
                lbuf.AddRange(lastSecPlaceholder)
                '获取动作执行方式数据
                lbuf.Add(execmode)
                '16#N字节的，条件组结构数据
                lbuf.AddRange(tbuf)
                '动作指令组数
                lbuf.AddRange(binaryIdx)

                ' The increment comes after the number is written, so the next record carries the
                ' next event number.
                Eventnumber += 1
                '结构组数据。大小为32字节
                lbuf.AddRange(structSec)
                Dim actionLen As UShort = listAction.Count
                ' The action count is stored as a single byte; here it is 3 or 4.
                lbuf.Add(actionLen)
                For Each item In listAction
                    lbuf.AddRange(item)
                Next
                result.Add(lbuf.ToArray())
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Rs485填充通用设备动作
    ''' </summary>
    ''' <param name="DeviceModuleDic"></param>
    ''' <param name="DevName"></param>
    ''' <param name="DevNodeName"></param>
    ''' <returns></returns>
    Private Function Rs485DeviceObject(ByVal Tdevtype As Integer, ByRef Eventnumber As Integer, ByVal DeviceModuleDic As Dictionary(Of String, DeviceModel), DevName As String, DevNodeName As String) As List(Of Byte())
        ' Tdevtype picks the record set. A value of 1 builds two records around protocol entry 0,
        ' and 2 builds four around entries 0 to 2. Any other value returns an empty list, but
        ' Eventnumber is still advanced once.
        Dim result As New List(Of Byte())
        Dim listAction As New List(Of Byte())
        Dim targetDeviceType As Byte = 4  '采集目标
        '目标设备类型，单字节无符号整数
        Dim devType As Byte = GetActionDeviceType(DeviceModuleDic, DevName, DevNodeName)
        '目标设备地址，单字节无符号整数
        Dim devAddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevName, DevNodeName)
        '条件数
        Dim conditionCount As Byte() = BitConverter.GetBytes(CShort(1))
        '目标设备继电器合闸时刻，双字节无符号整数
        Dim actiontime As UShort = 1
        UShort.TryParse(1, actiontime)
        Dim actiontimeArr As Byte() = BitConverter.GetBytes(actiontime)
        Dim uConditionGroup1 As Byte() = GetConditionDataUnderConditionGroup(0)
        Dim execmode As Byte = GetExecModeDataUnderCondtion(1) 'PC设置指令都是 立即执行
        Dim tbuf As Byte() = New Byte(31) {}
        '下述为固定数值
        Dim actionIndex As UShort
        Dim binaryIdx As Byte()
        Dim structSec As Byte() = New Byte(31) {}
        Dim lastSecPlaceholder As Byte() = New Byte(31) {}
        '通讯拓扑数据解析
        Dim deviceRef = DeviceModuleDic(DevName)
        '开关设备数据(逗号分隔)
        If String.IsNullOrEmpty(deviceRef.Desc.ProtocolData) Then Return Nothing
        '通讯协议数据
        Dim Protocolsplit = deviceRef.Desc.ProtocolData.Split(",")
        ' Collects each entry's star-split fields once its field 0 has been found among the
        ' DeviceModuleDic keys.
        Dim paraArr As New List(Of String())

        For i = 0 To Protocolsplit.Length - 1
            Dim tmpPara = Protocolsplit(i).Split("*")
            ' A missing relay device aborts with Nothing before Eventnumber moves. For Tdevtype 1
            ' one message covers every entry; otherwise the message names the low, medium or high
            ' speed relay according to entry positions 1 to 3.
            If Not DeviceModuleDic.ContainsKey(tmpPara(0)) Then
                If Tdevtype = 1 Then
                    MsgBox(" 地暖阀开继电器回路未找到！！")
                    Return Nothing
                Else
                    Select Case i
                        Case 1
                            MsgBox("新风 风速低 继电器回路未找到！！")
                        Case 2
                            MsgBox("新风 风速中 继电器回路未找到！！")
                        Case 3
                            MsgBox("新风 风速高 继电器回路未找到！！")

                    End Select
                End If
                Return Nothing
            End If
            paraArr.Add(tmpPara)

        Next
        Eventnumber += 1
        Select Case Tdevtype
            Case 1

                ' Two records: actiontime 256 with the first Chr code on entry 0's loop, then
                ' actiontime 0 with the second code on the same loop.
                For i = 1 To 2
                    actionIndex = Eventnumber
                    binaryIdx = BitConverter.GetBytes(actionIndex)
                    listAction.Clear()
                    Select Case i
                        Case 1
                            UShort.TryParse(256, actiontime)
                            actiontimeArr = BitConverter.GetBytes(actiontime)
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(0)(0), "RELAY", paraArr(0)(1), Chr(-24116).ToString, 0, 1))
                        Case 2
                            UShort.TryParse(0, actiontime)
                            actiontimeArr = BitConverter.GetBytes(actiontime)
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(0)(0), "RELAY", paraArr(0)(1), Chr(-23592).ToString, 0, 1))
                    End Select

                    If listAction.Count > 0 Then

                        Dim lbuf As New List(Of Byte)
                        lbuf.Add(targetDeviceType)
                        lbuf.Add(devType)
                        lbuf.Add(devAddr)
                        lbuf.AddRange(BitConverter.GetBytes(_actionIndex))
                        _actionIndex += 1
                        lbuf.AddRange(conditionCount)
                        lbuf.AddRange(actiontimeArr)
                        lbuf.AddRange(uConditionGroup1)
                        lbuf.AddRange(lastSecPlaceholder)
                        '获取动作执行方式数据
                        lbuf.Add(execmode)
                        '16#N字节的，条件组结构数据
                        lbuf.AddRange(tbuf)
                        '动作指令组数
                        lbuf.AddRange(binaryIdx)

                        Eventnumber += 1
                        '结构组数据。大小为32字节
                        lbuf.AddRange(structSec)
                        Dim actionLen As UShort = listAction.Count
                        lbuf.Add(actionLen)
                        For Each item In listAction
                            lbuf.AddRange(item)
                        Next
                        result.Add(lbuf.ToArray())
                    End If

                Next
            ' This case reads paraArr(2), so ProtocolData needs at least three entries.
            Case 2

                ' Four records over the loops of entries 0 to 2. Actiontime 0 gives all three the
                ' second Chr code. Actiontimes 769, 513 and 257 each give exactly one of entries
                ' 0, 1 and 2 the first code while the other two get the second.
                For i = 1 To 4
                    actionIndex = Eventnumber
                    binaryIdx = BitConverter.GetBytes(actionIndex)
                    listAction.Clear()

                    Select Case i
                        Case 1
                            UShort.TryParse(0, actiontime)
                            actiontimeArr = BitConverter.GetBytes(actiontime)
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(0)(0), "RELAY", paraArr(0)(1), Chr(-23592).ToString, 0, 1))
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(1)(0), "RELAY", paraArr(1)(1), Chr(-23592).ToString, 0, 1))
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(2)(0), "RELAY", paraArr(2)(1), Chr(-23592).ToString, 0, 1))
                        Case 2 '新风开
                            UShort.TryParse(769, actiontime)
                            actiontimeArr = BitConverter.GetBytes(actiontime)
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(0)(0), "RELAY", paraArr(0)(1), Chr(-24116).ToString, 0, 1))
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(1)(0), "RELAY", paraArr(1)(1), Chr(-23592).ToString, 0, 1))
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(2)(0), "RELAY", paraArr(2)(1), Chr(-23592).ToString, 0, 1))
                        Case 3
                            UShort.TryParse(513, actiontime)
                            actiontimeArr = BitConverter.GetBytes(actiontime)
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(0)(0), "RELAY", paraArr(0)(1), Chr(-23592).ToString, 0, 1))
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(1)(0), "RELAY", paraArr(1)(1), Chr(-24116).ToString, 0, 1))
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(2)(0), "RELAY", paraArr(2)(1), Chr(-23592).ToString, 0, 1))
                        Case 4
                            UShort.TryParse(257, actiontime)
                            actiontimeArr = BitConverter.GetBytes(actiontime)
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(0)(0), "RELAY", paraArr(0)(1), Chr(-23592).ToString, 0, 1))
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(1)(0), "RELAY", paraArr(1)(1), Chr(-23592).ToString, 0, 1))
                            listAction.Add(GetActionData(DeviceModuleDic, paraArr(2)(0), "RELAY", paraArr(2)(1), Chr(-24116).ToString, 0, 1))
                    End Select



                    ' Records use the same layout as the curtain builder, and each one advances
                    ' _actionIndex and Eventnumber the same way.
                    If listAction.Count > 0 Then

                        Dim lbuf As New List(Of Byte)
                        lbuf.Add(targetDeviceType)
                        lbuf.Add(devType)
                        lbuf.Add(devAddr)
                        lbuf.AddRange(BitConverter.GetBytes(_actionIndex))
                        _actionIndex += 1
                        lbuf.AddRange(conditionCount)
                        lbuf.AddRange(actiontimeArr)
                        lbuf.AddRange(uConditionGroup1)
                        lbuf.AddRange(lastSecPlaceholder)
                        '获取动作执行方式数据
                        lbuf.Add(execmode)
                        '16#N字节的，条件组结构数据
                        lbuf.AddRange(tbuf)
                        '动作指令组数
                        lbuf.AddRange(binaryIdx)

                        Eventnumber += 1
                        '结构组数据。大小为32字节
                        lbuf.AddRange(structSec)
                        Dim actionLen As UShort = listAction.Count
                        lbuf.Add(actionLen)
                        For Each item In listAction
                            lbuf.AddRange(item)
                        Next
                        result.Add(lbuf.ToArray())
                    End If

                Next

        End Select
        ' Eventnumber 5 with Tdevtype 2 becomes 6 before the loop, yields records 6 to 9, and
        ' returns 10 to the caller.
        Return result
    End Function
    ''' <summary>
    ''' Returns the type byte of node DevNodeName on device DevName, or 0 when nothing matches;
    ''' DevName must be a DeviceModuleDic key.
    ''' </summary>
    Private Function GetActionDeviceType(ByVal DeviceModuleDic As Dictionary(Of String, DeviceModel), DevName As String, DevNodeName As String) As Byte
        Dim hnDeviceType As Byte
        '通讯拓扑数据解析
        Dim deviceRef = DeviceModuleDic(DevName)
        '获取设备类型
        If DevName.Equals(hostname) Then
            ' For the host device, the type is the DataDefault of the DeviceType attribute inside
            ' the config group named DevNodeName followed by 设备组信息.
            For Each base1st In deviceRef.Config
                If (base1st.Name.Equals(String.Format("{0}设备组信息", DevNodeName))) Then
                    For Each sn In base1st.Attributes
                        If sn.Name.Equals("DeviceType") Then
                            hnDeviceType = CInt(sn.DataDefault)
                            GoTo Find_Leave
                        End If
                    Next
                End If
            Next
        Else
            ' For other devices, the first node whose Name equals DevNodeName supplies
            ' DEV_TYPE_DATA.
            For Each sn In deviceRef.Nodes
                If (sn.Name.Equals(String.Format("{0}", DevNodeName))) Then

                    hnDeviceType = CInt(sn.DEV_TYPE_DATA)
                    GoTo Find_Leave
                End If
            Next
        End If
' Both branches jump here on the first match, so later duplicate groups, attributes or nodes are
' ignored.
Find_Leave:
        Return hnDeviceType
    End Function
    ''' <summary>
    ''' Works like GetActionDeviceType but returns the address byte, or 0 when nothing matches.
    ''' </summary>
    Private Function GetActionDeviceAddr(ByVal DeviceModuleDic As Dictionary(Of String, DeviceModel), DevName As String, DevNodeName As String) As Byte
        Dim hnDevAddr As Byte
        '通讯拓扑数据解析
        Dim deviceRef = DeviceModuleDic(DevName)
        '获取设备地址
        For Each base1st In deviceRef.Config
            ' For the host device, the address is DeviceAddr's DataDefault in the node's group.
            ' Other devices read the Value, not DataDefault, of 拨码地址 in group 设备存在, so DevNodeName
            ' plays no part for them.
            If (DevName.Equals(hostname)) Then
                If (base1st.Name.Equals(String.Format("{0}设备组信息", DevNodeName))) Then
                    For Each sn In base1st.Attributes
                        If sn.Name.Equals("DeviceAddr") Then
                            hnDevAddr = CInt(sn.DataDefault)
                            GoTo Find_Leave
                        End If
                    Next
                End If
            Else
                If base1st.Name.Equals("设备存在") Then
                    For Each sn In base1st.Attributes
                        If sn.Name.Equals("拨码地址") Then
                            hnDevAddr = CInt(sn.Value)
                            GoTo Find_Leave
                        End If
                    Next
                End If
            End If
        Next
Find_Leave:
        Return hnDevAddr
    End Function
    '获取条件组号为零下的条件数据
    Private Function GetConditionDataUnderConditionGroup(u64 As String) As Byte()
        Dim group As ULong = 0 '条件组号
        ' A string that does not parse as ULong leaves group at 0, so the result is always eight
        ' bytes, all zero for input 0 or unparsable input.
        ULong.TryParse(u64, group)
        Return BitConverter.GetBytes(group)
    End Function
    ''' <summary>
    ''' Packs one 8-byte action in this order: type, address, the loop as two Short bytes, the first
    ''' two bytes of the first symbolic result, the delay, and the unit.
    ''' </summary>
    Private Function GetActionData(ByVal DeviceModuleDic As Dictionary(Of String, DeviceModel), DevModeName As String, colname As String,
    DeviceLoop As String, textval As String, Optional delaytime As Integer = 0, Optional unit As Integer = 1) As Byte()
        ' An empty textval or an empty symbolic result gives Nothing instead of an array.
        If String.IsNullOrEmpty(textval) Then Return Nothing

        ' colname is passed both to GetSymbolicAction and, below, as the node name for the type
        ' and address lookups; the builders pass "RELAY" or the target node name.
        Dim datagather As List(Of Byte()) = GetSymbolicAction(colname, textval, Nothing)
        If IsNothing(datagather) OrElse datagather.Count = 0 Then
            Return Nothing
        End If
        Dim result(7) As Byte
        Dim _devtype As Byte = GetActionDeviceType(DeviceModuleDic, DevModeName, colname)
        Dim _devaddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevModeName, colname)
        result(0) = _devtype
        result(1) = _devaddr
        ' DeviceLoop must convert to Short; a non-numeric loop string throws here.
        Dim loop16 = BitConverter.GetBytes(CShort(DeviceLoop))
        Array.Copy(loop16, 0, result, 2, loop16.Length)
        Dim delayarr As String() = textval.Split(",")
        ' A comma in textval overrides the delay and unit arguments with its first two fields, and
        ' a field that fails to parse becomes 0. For "0,2,3" the delay is 0 and the unit 2, and
        ' the third field is never read.
        If delayarr.Length > 1 Then
            Integer.TryParse(delayarr(0), delaytime)
            Integer.TryParse(delayarr(1), unit)
        End If


        result(4) = datagather(0)(0)
        result(5) = datagather(0)(1)
        ' CByte needs the delay and unit in the range 0 to 255; a value outside it throws.
        result(6) = CByte(delaytime)
        result(7) = CByte(unit)
        Return result

    End Function
    ''' <summary>
    ''' Each line of textval, split at line feeds, is resolved with tagdic, and every symbolic
    ''' result becomes its own 8-byte action in the returned list.
    ''' </summary>
    Private Function GetActionDatagather(ByVal DeviceModuleDic As Dictionary(Of String, DeviceModel), DevModeName As String, colname As String,
    DeviceLoop As String, textval As String, tagdic As Dictionary(Of String, String), Optional delaytime As Integer = 0, Optional unit As Integer = 1) As List(Of Byte())
        If String.IsNullOrEmpty(textval) Then Return Nothing

        Dim result As New List(Of Byte())
        Dim datagather As List(Of Byte())
        Dim actionArr As String() = textval.Split(vbLf)

        For Each actionArray In actionArr
            datagather = GetSymbolicAction(colname, actionArray, tagdic)
            ' A single line without a result discards everything built so far and returns Nothing.
            If IsNothing(datagather) OrElse datagather.Count = 0 Then
                Return Nothing
            End If
            For Each item In datagather
                Dim datarr(7) As Byte
                ' The type, address and loop bytes come out the same for every action, since none
                ' of them depends on the line or the item.
                Dim _devtype As Byte = GetActionDeviceType(DeviceModuleDic, DevModeName, colname)
                Dim _devaddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevModeName, colname)
                datarr(0) = _devtype
                datarr(1) = _devaddr
                Dim loop16 = BitConverter.GetBytes(CShort(DeviceLoop))
                Array.Copy(loop16, 0, datarr, 2, loop16.Length)

                ' delaytime and unit are updated in place, so a line without a comma keeps the
                ' values left by the previous line rather than the original arguments.
                Dim delayarr As String() = actionArray.Split(",")
                If delayarr.Length > 1 Then
                    Integer.TryParse(delayarr(0), delaytime)
                    Integer.TryParse(delayarr(1), unit)
                End If
                datarr(4) = item(0)
                datarr(5) = item(1)
                datarr(6) = CByte(delaytime)
                datarr(7) = CByte(unit)
                result.Add(datarr)
            Next
        Next


        Return result

    End Function
End Class
