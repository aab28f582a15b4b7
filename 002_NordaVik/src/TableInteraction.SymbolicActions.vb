' Turns a device type plus action text into two-byte parameter arrays, builds three-byte
' device-group headers, and assembles the device-exists packets for a whole set of device models.
' GetSymbolicAction accepts either one symbolic word or a comma-separated record whose numeric
' fields start at index 2, and returns Nothing or a list of byte pairs. FillDeviceExistsData walks
' every model once, emitting per-device packets and sorting models by child-node name. It then
' passes each sorted group, with the current _SceneID, to the curtain, temperature and RS485
' builders and appends their output. Each call replaces the Voicement list with the voice devices
' it found. Option Compare Text makes the = and Select Case string matches case-insensitive, while
' String.Equals and dictionary keys keep their own comparison.
Option Compare Text
Partial Public Class TableInteraction


    ''' <summary>
    ''' 获取指定设备的 控制参数
    ''' </summary>
    ''' <param name="modetyupe">设备类型</param>
    ''' <param name="straction">控制动作</param>
    ''' <param name="defkey">默认动作类型</param>
    ''' <returns>字节数组</returns>
    Public Function GetSymbolicAction(modetyupe As String, straction As String, defkey As Dictionary(Of String, String)) As List(Of Byte())
        ' Both arrays are two bytes (indices 0 and 1) and start as zeros; a branch fills one or
        ' both and adds that same instance to the list, so any byte left unset goes out as 0.
        ' whpram appears only in the 开 and 开26度 branches of the RS485/CLED types, in two of them
        ' ahead of relayparam so the list holds two distinct pairs.
        Dim relayparam(1) As Byte
        Dim whpram(1) As Byte
        Dim retlist As New List(Of Byte())

        ' One field means a symbolic word, three or more mean a numeric record whose control value
        ' sits at index 2, and exactly two fields makes most types return Nothing. For example
        ' "x,y,5" under RELAY gives {5,0}.
        Dim actrdpart() As String = straction.Split(",")

        Dim strctrl As String = String.Empty  '动作指令部分
        If IsNothing(actrdpart) OrElse actrdpart.Length = 0 Then
            Return Nothing '空列表
        End If

        ' Unknown types return Nothing. In the four RS485/CLED types an unmatched word returns an
        ' empty list instead, because their inner Select has no Case Else, so callers must treat
        ' both results as no action.
        Select Case modetyupe
            Case "RELAY"
                If actrdpart.Length = 1 Then
                    strctrl = actrdpart(0)
                    Select Case strctrl
                        ' Each of these two words is a single character built by Chr from a fixed
                        ' code; the first gives byte 0 = 1, the second byte 0 = 2.
                        Case Chr(-24116).ToString()
                            relayparam(0) = 1
                        Case Chr(-23592).ToString()
                            relayparam(0) = 2
                        Case Else
                            Return Nothing
                    End Select
                ElseIf actrdpart.Length > 2 Then
                    ' The string field is converted implicitly, so a non-numeric field throws
                    ' InvalidCastException and a value outside 0–255 throws OverflowException; the
                    ' same holds for every actrdpart(n) stored into a byte or integer below.
                    relayparam(0) = actrdpart(2)
                Else
                    Return Nothing
                End If
                retlist.Add(relayparam)

            Case "Dimming"
                ' -1 stands for no configured default, which lets the brightness choose the mode
                ' below.
                Dim modedefdim As Integer = -1
                '取默认 Dimming动作类型  开/关
                If Not IsNothing(defkey) Then
                    ' The key is looked up as "DIMMING" under the dictionary's own comparer, which
                    ' Option Compare Text does not affect.
                    If defkey.ContainsKey("Dimming".ToUpper) Then
                        Dim defkeyrd() As String = defkey("Dimming".ToUpper).Split(" ")
                        If Not IsNothing(defkeyrd) Then

                            ' Only the first space-separated token counts. Integer.TryParse writes
                            ' 0 on failure, so a non-numeric default leaves the mode at 0 rather
                            ' than -1 and byte 0 is sent as 0.
                            Integer.TryParse(defkeyrd(0), modedefdim)
                        End If
                    End If
                End If
                If actrdpart.Length = 1 Then
                    Dim dimvalue As Integer = 0
                    ' The whole action string is the brightness; with no configured default "60"
                    ' gives {1,60} and "0" gives {2,0}. Non-numeric text parses to 0 and so gives
                    ' {2,0}, while values above 255 make CByte throw.
                    Integer.TryParse(straction, dimvalue)
                    relayparam(1) = CByte(dimvalue)
                    If modedefdim = -1 Then
                        If dimvalue = 0 Then
                            modedefdim = 2
                        Else
                            modedefdim = 1
                        End If

                    End If
                    relayparam(0) = modedefdim

                ElseIf actrdpart.Length > 2 Then
                    ' Brightness is field 3, so at least four fields are needed; with exactly
                    ' three the pair stays {0,0} and is still added.
                    If actrdpart.Count - 2 > 1 Then
                        relayparam(1) = actrdpart(3)
                        If modedefdim = -1 Then
                            If relayparam(1) = 0 Then
                                modedefdim = 2
                            Else
                                modedefdim = 1
                            End If

                        End If
                        relayparam(0) = modedefdim

                    End If


                Else
                    Return Nothing
                End If
                retlist.Add(relayparam)


            Case "DO", "LIGHT"
                If actrdpart.Length = 1 Then
                    strctrl = actrdpart(0)
                    Select Case strctrl
                        Case "开"
                            relayparam(0) = 1
                        Case "关"
                            relayparam(0) = 2
                        Case "闪"
                            relayparam(0) = 14
                        Case Else
                            Return Nothing
                    End Select
                ElseIf actrdpart.Length > 2 Then
                    relayparam(0) = actrdpart(2)
                Else
                    Return Nothing
                End If
                retlist.Add(relayparam)

            Case "Temp"
                If actrdpart.Length = 1 Then
                    strctrl = actrdpart(0)
                    Select Case strctrl
                        ' Byte 1 packs four two-bit fields: bits 0–1 pu, 2–3 FeedBack, 4–5 fan,
                        ' 6–7 mode; byte 0 is the setpoint. Here 1 Or (2<<2) Or (0<<4) Or (1<<6) =
                        ' 73 (0x49), with byte 0 = 26.
                        Case "开26度" '开 puMode 00 puFeedBack 01 fanspeed 10  powerstatue 01 , data =1a  mode
                            Dim mode As Integer = 1
                            Dim fan As Integer = 0
                            Dim FeedBack As Integer = 2
                            Dim pu As Integer = 1
                            Dim data As Integer = 26
                            relayparam(1) = pu
                            relayparam(1) = relayparam(1) Or (FeedBack << 2)
                            relayparam(1) = relayparam(1) Or (fan << 4)
                            relayparam(1) = relayparam(1) Or (mode << 6)
                            relayparam(0) = data

                        Case "关"
                            ' Same packing with mode 2: 1 Or 8 Or 128 = 137 (0x89), byte 0 still
                            ' 26.
                            Dim mode As Integer = 2
                            Dim fan As Integer = 0
                            Dim FeedBack As Integer = 2
                            Dim pu As Integer = 1
                            Dim data As Integer = 26
                            relayparam(1) = pu
                            relayparam(1) = relayparam(1) Or (FeedBack << 2)
                            relayparam(1) = relayparam(1) Or (fan << 4)
                            relayparam(1) = relayparam(1) Or (mode << 6)
                            relayparam(0) = data

                        Case Else
                            Return Nothing
                    End Select
                ElseIf actrdpart.Length > 2 Then
                    ' The record needs at least seven fields (indices 2 to 6) or indexing throws.
                    ' The fields are not masked, so each must stay within 0–3 to keep to its own
                    ' two bits; a shifted result above 255 cannot be stored back into the byte and
                    ' throws.
                    Dim mode As Integer = actrdpart(2)
                    Dim fan As Integer = actrdpart(3)
                    Dim FeedBack As Integer = actrdpart(4)
                    Dim pu As Integer = actrdpart(5)
                    Dim data As Integer = actrdpart(6)
                    relayparam(1) = pu
                    relayparam(1) = relayparam(1) Or (FeedBack << 2)
                    relayparam(1) = relayparam(1) Or (fan << 4)
                    relayparam(1) = relayparam(1) Or (mode << 6)
                    relayparam(0) = data
                Else
                    Return Nothing
                End If
                retlist.Add(relayparam)

            ' Words map to 1 for 开, 2 for 关, 6 for 停 and 4 for 互切; byte 1 is never set in either
            ' form, so the pair is always {code,0}.
            Case "CURTAIN", "DRY_CURTAIN"
                If actrdpart.Length = 1 Then
                    strctrl = actrdpart(0)
                    Select Case strctrl
                        Case "开"
                            relayparam(0) = 1
                        Case "关"
                            relayparam(0) = 2
                        Case "停"
                            relayparam(0) = 6
                        Case "互切" '与停 交替
                            relayparam(0) = 4

                        Case Else
                            Return Nothing
                    End Select
                ElseIf actrdpart.Length > 2 Then
                    relayparam(0) = actrdpart(2)
                Else
                    Return Nothing
                End If
                retlist.Add(relayparam)

            ' Same word-to-code mapping and record handling as CURTAIN.
            Case "RS485_Curtain"
                If actrdpart.Length = 1 Then
                    strctrl = actrdpart(0)
                    Select Case strctrl
                        Case "开"
                            relayparam(0) = 1
                        Case "关"
                            relayparam(0) = 2
                        Case "停"
                            relayparam(0) = 6
                        Case "互切" '与停 交替
                            relayparam(0) = 4

                        Case Else
                            Return Nothing
                    End Select
                ElseIf actrdpart.Length > 2 Then
                    relayparam(0) = actrdpart(2)
                Else
                    Return Nothing
                End If
                retlist.Add(relayparam)

            Case "HOSTSERVICE"
                ' The whole action string, not a split field, is converted to Integer and then to
                ' byte 0, so it must be a number in 0–255; byte 1 stays 0.
                Dim hostservice As Integer = straction
                relayparam(0) = hostservice
                retlist.Add(relayparam)

            Case "MUSIC" '0 语音播放 0x01 语音停止 0x02 第几首 0x03
                Dim dimspeed As Integer = 0
                Dim icmd As Integer = 0
                Dim Index As Integer = 0
                ' The field count decides what is read: four fields give only icmd, five add
                ' dimspeed, six add Index; any other count leaves all three at 0 and still emits
                ' {0,0}.
                Select Case actrdpart.Count - 3
                    Case 1
                        icmd = actrdpart(2)
                    Case 2
                        icmd = actrdpart(2)
                        dimspeed = actrdpart(3)
                    Case 3
                        icmd = actrdpart(2)
                        dimspeed = actrdpart(3)
                        Index = actrdpart(4)
                End Select
                ' icmd fills the low nibble and dimspeed the high nibble of byte 0, e.g. icmd 2
                ' and dimspeed 3 give 2 Or 48 = 50 (0x32). Neither is masked, so an icmd above 15
                ' runs into the dimspeed bits.
                relayparam(0) = relayparam(0) Or (icmd << 0) '挡速
                relayparam(0) = relayparam(0) Or (dimspeed << 4) '播放动作
                relayparam(1) = Index '第几个
                retlist.Add(relayparam)

            Case "CLED_FRESHAIR" '新风 
                '01 开 01  02 关
                'bui格式  码值  数值
                If actrdpart.Length = 1 Then
                    ' 开 emits {1,2} and 关 emits {0,0}; any other word adds nothing, so the result
                    ' is an empty list.
                    strctrl = actrdpart(0)
                    Select Case strctrl
                        Case "开"
                            whpram(0) = 1
                            whpram(1) = 2
                            retlist.Add(whpram)
                        Case "关"
                            relayparam(0) = 0
                            relayparam(1) = 0
                            retlist.Add(relayparam)
                    End Select
                ElseIf actrdpart.Length > 2 Then
                    ' Byte 1 is read from field 3 only when there are at least five fields (Count
                    ' - 3 > 1); with four fields, as in "a,b,3,7", the 7 is ignored and the pair
                    ' is {3,0}. The RS485/CLED cases and INFRARED_FORWARD below use the same rule.
                    relayparam(0) = actrdpart(2)
                    If actrdpart.Count - 3 > 1 Then
                        relayparam(1) = actrdpart(3)
                    End If
                    retlist.Add(relayparam)
                Else
                    Return Nothing
                End If
            Case "CLEDFLOORHEAT" '485地暖 
                '02 关
                If actrdpart.Length = 1 Then
                    ' 开26度 emits {1,26} and 关 emits {1,0}; other words leave the list empty.
                    strctrl = actrdpart(0)
                    Select Case strctrl
                        Case "开26度"
                            '01 开 00 X X X X 26x
                            whpram(0) = 1
                            whpram(1) = 26
                            retlist.Add(whpram)
                        Case "关"
                            '01 关  X X X X X 
                            relayparam(0) = 1
                            relayparam(1) = 0
                            retlist.Add(relayparam)
                    End Select
                ElseIf actrdpart.Length > 2 Then
                    relayparam(0) = actrdpart(2)
                    If actrdpart.Count - 3 > 1 Then
                        relayparam(1) = actrdpart(3)
                    End If
                    retlist.Add(relayparam)
                Else
                    Return Nothing
                End If
            Case "485FreshAir" '新风 
                '01 开 01 X X X X  X   //02 3048
                '01 关 X X X X X X 
                'bui格式  码值  数值
                If actrdpart.Length = 1 Then
                    ' 开 emits two pairs in order, {1,1} then {4,2}, so the caller receives a
                    ' two-element list; 关 emits the single pair {1,0}; other words leave the list
                    ' empty.
                    strctrl = actrdpart(0)
                    Select Case strctrl
                        Case "开"
                            whpram(0) = 1
                            whpram(1) = 1
                            retlist.Add(whpram)
                            relayparam(0) = 4
                            relayparam(1) = 2
                            retlist.Add(relayparam)
                        Case "关"
                            relayparam(0) = 1
                            relayparam(1) = 0
                            retlist.Add(relayparam)
                    End Select
                ElseIf actrdpart.Length > 2 Then
                    relayparam(0) = actrdpart(2)
                    If actrdpart.Count - 3 > 1 Then
                        relayparam(1) = actrdpart(3)
                    End If
                    retlist.Add(relayparam)
                Else
                    Return Nothing
                End If
            Case "485FloorHeat" '485地暖 
                If actrdpart.Length = 1 Then
                    ' 开26度 also emits two pairs, {1,1} then {3,26}; 关 emits {1,0}; other words
                    ' give an empty list.
                    strctrl = actrdpart(0)
                    Select Case strctrl
                        Case "开26度"
                            '01 开  拼接后 01 priority  01 X X X X 26x
                            whpram(0) = 1
                            whpram(1) = 1
                            retlist.Add(whpram)
                            relayparam(0) = 3
                            relayparam(1) = 26
                            retlist.Add(relayparam)
                        Case "关"
                            '02 关  X X X X X 
                            relayparam(0) = 1
                            relayparam(1) = 0
                            retlist.Add(relayparam)
                    End Select
                ElseIf actrdpart.Length > 2 Then
                    relayparam(0) = actrdpart(2)
                    If actrdpart.Count - 3 > 1 Then
                        relayparam(1) = actrdpart(3)
                    End If
                    retlist.Add(relayparam)
                Else
                    Return Nothing
                End If
            Case "INFRARED_FORWARD" '红外转发类型
                If actrdpart.Length = 1 Then
                    ' Each word maps to a fixed pair that is added once after the Select; an
                    ' unlisted word returns Nothing rather than an empty list.
                    strctrl = actrdpart(0)
                    Select Case strctrl
                        Case "开电视"
                            relayparam(0) = 1
                            relayparam(1) = 18
                        Case "关电视"
                            relayparam(0) = 2
                            relayparam(1) = 1
                        Case "静音"
                            relayparam(0) = 1
                            relayparam(1) = 1
                        Case "加音量"
                            relayparam(0) = 1
                            relayparam(1) = 3
                        Case "减音量"
                            relayparam(0) = 1
                            relayparam(1) = 4
                        Case Else
                            Return Nothing
                    End Select
                    retlist.Add(relayparam)
                ElseIf actrdpart.Length > 2 Then
                    relayparam(0) = actrdpart(2)
                    If actrdpart.Count - 3 > 1 Then
                        relayparam(1) = actrdpart(3)
                    End If
                    retlist.Add(relayparam)
                Else
                    Return Nothing
                End If
            ' Same field-count rule and nibble packing as MUSIC.
            Case "485MUSIC" '0 语音播放 0x01 语音停止 0x02 第几首 0x03
                Dim dimspeed As Integer = 0
                Dim icmd As Integer = 0
                Dim Index As Integer = 0
                Select Case actrdpart.Count - 3
                    Case 1
                        icmd = actrdpart(2)
                    Case 2
                        icmd = actrdpart(2)
                        dimspeed = actrdpart(3)
                    Case 3
                        icmd = actrdpart(2)
                        dimspeed = actrdpart(3)
                        Index = actrdpart(4)
                End Select
                relayparam(0) = relayparam(0) Or (icmd << 0) '挡速
                relayparam(0) = relayparam(0) Or (dimspeed << 4) '播放动作
                relayparam(1) = Index '第几个
                retlist.Add(relayparam)
            Case Else
                Return Nothing

        End Select

        ' Reached only by branches that did not return early. The list then holds one pair, two
        ' pairs for the 开 words of 485FreshAir and 485FloorHeat, or none for an unmatched word in
        ' the four RS485/CLED types.
        Return retlist

    End Function

    ''' <summary>
    ''' The initial 1 does not survive a failed parse, because Integer.TryParse writes 0 then, so
    ''' non-numeric input yields 0; numbers outside 0–255 make CByte throw.
    ''' </summary>
    Private Function GetExecModeDataUnderCondtion(straction As String) As Byte
        Dim dbal As Integer = 1
        Integer.TryParse(straction, dbal)
        Return CByte(dbal)
    End Function

    ''获取设备组的信息
    Public Function GetdevGroupHread(devMode As DeviceModel, Addrstr As String) As Byte()
        ' Returns three bytes: the constant 4, the device type, and the address parsed from
        ' Addrstr with CByte, which throws on non-numeric text or values above 255.
        Dim linelist As New List(Of Byte)
        '包长度 
        Dim devicegrouplen As Byte = 4
        ' 设备类型 
        Dim devtype As Byte
        ' 设备地址
        Dim devaddr As Byte = CByte(Addrstr)
        Dim DIName As String = "DI"

        ' Keeps the DEV_TYPE_DATA of the last node named exactly "DI"; String.Equals compares
        ' ordinally, so Option Compare Text does not make this match case-insensitive. With no
        ' such node the type byte stays 0.
        For Each nd As DeviceChildNodeClass In devMode.Nodes
            If nd.Name.Equals(DIName) Then
                devtype = CByte(nd.DEV_TYPE_DATA)
            End If
        Next
        linelist.Add(devicegrouplen)
        linelist.Add(devtype)
        linelist.Add(devaddr)
        Return linelist.ToArray
    End Function

    ''获取设备组的信息
    Public Function GetActionGroupHread(devMode As DeviceModel) As Byte()
        ' Same three-byte layout as GetdevGroupHread, but the type and address come from the
        ' DeviceType and DeviceAddr attributes of configuration groups named DI设备组信息.
        Dim linelist As New List(Of Byte)
        '包长度 
        Dim devicegrouplen As Byte = 4
        ' 设备类型 
        Dim devtype As Byte
        ' 设备地址
        Dim devaddr As Byte
        Dim DIDeviceGroupInfo As String = "DI设备组信息"


        For Each conffg As DeviceModelConfigGroup In devMode.Config
            If conffg.Name.Equals(DIDeviceGroupInfo) Then

                For Each attr In conffg.Attributes
                    ' Select Case follows Option Compare Text, so attribute names match regardless
                    ' of case. A later matching group or attribute overwrites an earlier value,
                    ' and a missing one leaves 0.
                    Select Case attr.Name
                        Case "DeviceType"
                            devtype = CByte(attr.DataDefault)
                        Case "DeviceAddr"
                            devaddr = CByte(attr.DataDefault)
                        Case Else

                    End Select
                Next
            End If

        Next
        linelist.Add(devicegrouplen)
        linelist.Add(devtype)
        linelist.Add(devaddr)


        Return linelist.ToArray
    End Function

    ''' <summary>
    ''' 向DI 填充设备存在属性
    ''' </summary>
    ''' <param name="DeviceModuleDic">设备对象组合</param>
    ''' <returns></returns>
    Public Function FillDeviceExistsData(ByRef DeviceModuleDic As Dictionary(Of String, DeviceModel)) As List(Of Byte())
        ' Packets are appended in a fixed order: for each model its own presence packets and
        ' DeviceExists config packets, then, after the loop, all curtain, temperature, floor-heat
        ' and fresh-air objects.
        Dim retList As New List(Of Byte())

        Dim linelist As List(Of Byte)
        '包长度 
        Dim devicegrouplen As Byte = 3

        Dim curtianmodel As New List(Of DeviceModel)
        Dim rs485floorheatmodel As New List(Of DeviceModel)
        Dim rs485FreshAirmodel As New List(Of DeviceModel)
        ' Replaced on every call, so afterwards it holds only the voice devices found in this
        ' dictionary.
        Voicement = New List(Of DeviceModel)

        Dim temprdmodel As New List(Of DeviceModel)


        For Each device As DeviceModel In DeviceModuleDic.Values
            ''控制码
            If String.IsNullOrEmpty(device.Desc.DevInterface) Then
                ' A model without DevInterface gets one packet: length byte 3 followed by the
                ' bytes FillRCUModelDeviceExsist returns.
                linelist = New List(Of Byte)
                linelist.Add(devicegrouplen)
                Dim bterResult() As Byte = FillRCUModelDeviceExsist(device)
                linelist.AddRange(bterResult)
                retList.Add(linelist.ToArray)
            Else
                ' A model with an interface may produce several packets, each built with the first
                ' model the dictionary enumerates as the second argument; each is copied to an
                ' array before being added.
                Dim newlist = FillExternalModelDeviceExsist(device, DeviceModuleDic.Values(0))
                For i = 0 To newlist.Count - 1
                    Dim curlist As Byte() = newlist(i).ToArray
                    retList.Add(curlist.ToArray)
                Next
            End If

            For Each cfg As DeviceModelConfigGroup In device.Config
                ' Groups with no CFG_Type are skipped. String.Equals is ordinal, so only an exact
                ' DeviceExists adds a packet of length byte 3 followed by FillModeDeviceExsist's
                ' bytes.
                If Not IsNothing(cfg.CFG_Type) Then
                    If cfg.CFG_Type.Equals("DeviceExists") Then
                        linelist = New List(Of Byte)
                        System.Console.WriteLine(cfg.Name)
                        linelist.Add(devicegrouplen)
                        Dim bterResult() As Byte = FillModeDeviceExsist(cfg, device)
                        linelist.AddRange(bterResult)
                        retList.Add(linelist.ToArray)
                    End If

                End If
            Next

            For Each nd As DeviceChildNodeClass In device.Nodes
                ' Node names match case-insensitively under Option Compare Text. A model is added
                ' once per matching node, so one with two Temp nodes is processed twice by the
                ' loops below; models matching nothing appear only through their presence packets.
                Select Case nd.Name
                    Case "Temp"
                        temprdmodel.Add(device)
                    Case "CURTAIN"
                        curtianmodel.Add(device)
                    Case "485FreshAir", "CLED_FRESHAIR"
                        rs485FreshAirmodel.Add(device)
                    Case "485FloorHeat", "CLEDFLOORHEAT"
                        rs485floorheatmodel.Add(device)

                        '增加语音设备
                    Case "语音"
                        Voicement.Add(device)
                    Case Else
                End Select
            Next
        Next

        ' The scene ID is read once, so every builder below receives the same value.
        Dim SceneID As Integer = _SceneID
        For Each Curtianmode As DeviceModel In curtianmodel
            ' Each builder gets the model name and the name of its first node, which need not be
            ' the node that matched; a Nothing result adds nothing.
            Dim CurtainDS = CURTAINFillDeviceObject(SceneID, DeviceModuleDic, Curtianmode.Name, Curtianmode.Nodes(0).Name)
            If IsNothing(CurtainDS) Then

            Else
                retList.AddRange(CurtainDS.ToArray())
            End If
        Next

        For Each device In temprdmodel
            Dim CurtainDS = TempDeviceObject(SceneID, DeviceModuleDic, device.Name, device.Nodes(0).Name)
            If IsNothing(CurtainDS) Then

            Else
                retList.AddRange(CurtainDS.ToArray())
            End If
        Next

        For Each Curtianmode As DeviceModel In rs485floorheatmodel
            ' Floor-heat models go to the RS485 builder with first argument 1, fresh-air models
            ' below with 2.
            Dim CurtainDS = Rs485DeviceObject(1, SceneID, DeviceModuleDic, Curtianmode.Name, Curtianmode.Nodes(0).Name)
            If IsNothing(CurtainDS) Then

            Else
                retList.AddRange(CurtainDS.ToArray())
            End If
        Next
        For Each Curtianmode As DeviceModel In rs485FreshAirmodel
            Dim CurtainDS = Rs485DeviceObject(2, SceneID, DeviceModuleDic, Curtianmode.Name, Curtianmode.Nodes(0).Name)
            If IsNothing(CurtainDS) Then

            Else
                retList.AddRange(CurtainDS.ToArray())
            End If
        Next


        Return retList
    End Function

End Class
