' Compiles device-model data into byte payloads for a controller. FillConfigInfo builds a project
' header, FillDeviceExistsData builds one "device exists" payload per device or device group, and
' FillDeviceObject turns condition rows into action-group payloads. FillDataFrames then wraps each
' payload in a packet with a length, sequence number, total count and CRC-16. Text is encoded with
' AliasEncoding and cut or zero-padded to fixed widths, and most integers go through BitConverter,
' which writes the low byte first on the usual little-endian hosts. _sceneIndex and _actionIndex
' persist across calls and are only ever incremented here. Option Compare Text makes Select Case
' string matching case-insensitive, while String.Equals calls stay case-sensitive.
Option Compare Text

Imports System.Text
Imports NordaVik.GridModel

Public Class TableCompile

    ''' <summary>
    ''' Scene number written into each action group. It rises once per qualifying SwitchConfig
    ''' entry, even when that entry produces no group, so emitted scene numbers can skip values.
    ''' </summary>
    Public _sceneIndex As UInt16
    ''' <summary>
    ''' Action-group number. FillDeviceObject raises it only when a group is actually emitted, so
    ''' emitted groups carry consecutive numbers starting at 1.
    ''' </summary>
    Public _actionIndex As UInt16

    ''' <summary>
    ''' Used for every alias and name field. Encoding.GetEncoding throws at construction if the
    ''' runtime cannot supply this code page.
    ''' </summary>
    Public Property AliasEncoding As Encoding = Encoding.GetEncoding("GBK")
    ''' <summary>
    ''' Both counters start at 1, so the first group compiled by a new instance gets action 1 and
    ''' scene 1.
    ''' </summary>
    Sub New()
        _actionIndex = 1
        _sceneIndex = 1
    End Sub

#Region "填充数据对象"
    ''' <summary>
    ''' Returns a fixed 211-byte block: module code 1, author 32, tool version 4, release time 7,
    ''' hotel name 32, hotel code 4, group name 32, room type 32, file version 3, and Name 64. Each
    ''' string field is trimmed before encoding, so a Nothing field throws.
    ''' </summary>
    Public Function FillConfigInfo(configInfo As DeviceEventModel.ConfigInfoStuct, Name As String) As List(Of Byte)

        Dim _configlist As New List(Of Byte())
        Dim ModuleCode As Byte = &H1
        Dim result = New List(Of Byte)


        Dim count As Integer = 0  '别名复制长度
        result.Add(ModuleCode) '1

        ' Encoded bytes longer than 32 are cut at 32. Shorter ones are copied into the zeroed
        ' buffer, leaving trailing zero padding. The same pattern repeats for every fixed-width
        ' text field below.
        Dim _author = AliasEncoding.GetBytes(configInfo.Author.Trim())
        Dim destinationArray(31) As Byte '填充32字节
        If (_author.Length > destinationArray.Length) Then
            count = destinationArray.Length
        Else
            count = _author.Length
        End If
        Array.Copy(_author, destinationArray, count)
        result.AddRange(destinationArray)  '32            '32

        Dim ConfigToolVersion = configInfo.ConfigToolVersion.Split(".")
        Dim toolbyte(3) As Byte
        toolbyte(0) = Val(ConfigToolVersion(0))
        toolbyte(1) = Val(ConfigToolVersion(1))
        toolbyte(2) = Val(ConfigToolVersion(2))
        toolbyte(3) = Val(ConfigToolVersion(3))
        result.AddRange(toolbyte)   '4

        Dim releaseByte(6) As Byte
        ' Unlike the BitConverter fields, the year goes high byte first, then low byte, followed
        ' by one byte each for month, day, hour, minute and second.
        releaseByte(0) = configInfo.ReleaseDate.Year \ 256
        releaseByte(1) = configInfo.ReleaseDate.Year Mod 256
        releaseByte(2) = configInfo.ReleaseDate.Month
        releaseByte(3) = configInfo.ReleaseDate.Day
        releaseByte(4) = configInfo.ReleaseDate.Hour
        releaseByte(5) = configInfo.ReleaseDate.Minute
        releaseByte(6) = configInfo.ReleaseDate.Second
        result.AddRange(releaseByte)    '7


        Dim _hotel = AliasEncoding.GetBytes(configInfo.HotelName.Trim)
        Dim _hotelarr(31) As Byte '填充32字节
        If (_hotel.Length > _hotelarr.Length) Then
            count = _hotelarr.Length
        Else
            count = _hotel.Length
        End If
        Array.Copy(_hotel, _hotelarr, count)
        result.AddRange(_hotelarr)  '32        '32 

        ' Four bytes in BitConverter order, so low byte first on little-endian hosts.
        Dim hotelCodea() As Byte = iByte4(configInfo.HotelCode)
        result.AddRange(hotelCodea) 'hotelCode    '4

        Dim _hotelDog = AliasEncoding.GetBytes(configInfo.HotelGroupName.Trim)
        Dim _hotelDogarr(31) As Byte '填充32字节
        If (_hotelDog.Length > _hotelDogarr.Length) Then
            count = _hotelDogarr.Length
        Else
            count = _hotelDog.Length
        End If
        Array.Copy(_hotelDog, _hotelDogarr, count)
        result.AddRange(_hotelDogarr)  '32        '32 

        Dim _hotelType = AliasEncoding.GetBytes(configInfo.RoomTypeName.Trim)
        Dim _hotelTypearr(31) As Byte '填充32字节
        If (_hotelType.Length > _hotelTypearr.Length) Then
            count = _hotelTypearr.Length
        Else
            count = _hotelType.Length
        End If
        Array.Copy(_hotelType, _hotelTypearr, count)
        result.AddRange(_hotelTypearr)  '32        '32 

        ' Only the low three bytes of the version number are kept.
        Dim cfgFileVersion() As Byte = iByte3(configInfo.CfgFileVersion)   '3
        result.AddRange(cfgFileVersion)

        ' The 64-byte slot gets the same trim, truncate and zero-pad treatment as the 32-byte
        ' fields.
        Dim _name = Name.Trim()
        Dim s_name = AliasEncoding.GetBytes(_name)

        Dim s_namearr(63) As Byte '填充64字节
        If (s_name.Length > s_namearr.Length) Then
            count = s_namearr.Length
        Else
            count = s_name.Length
        End If
        Array.Copy(s_name, s_namearr, count)
        result.AddRange(s_namearr)  '64             '64

        Return result
    End Function

    ''' <summary>
    ''' Copies all four BitConverter bytes in their existing order, so the result equals
    ''' BitConverter.GetBytes(i).
    ''' </summary>
    Public Function iByte4(ByVal i As Integer) As Byte()
        Dim ib4(3) As Byte

        ' The four-byte array allocated here is immediately replaced by the array GetBytes
        ' returns.
        Dim imm(3) As Byte
        imm = BitConverter.GetBytes(i)
        ib4(3) = imm(3)
        ib4(2) = imm(2)
        ib4(1) = imm(1)
        ib4(0) = imm(0)

        Return ib4
    End Function

    ''' <summary>
    ''' Keeps only the low three bytes, which drops anything above 0xFFFFFF. For example, 70000 =
    ''' 0x011170 gives 70 11 01 on a little-endian host.
    ''' </summary>
    Public Function iByte3(ByVal i As Integer) As Byte()
        Dim ib4(2) As Byte

        Dim imm(3) As Byte
        imm = BitConverter.GetBytes(i)
        ib4(2) = imm(2)
        ib4(1) = imm(1)
        ib4(0) = imm(0)

        Return ib4
    End Function
#End Region

#Region "设备帧"
    ''' <summary>
    ''' Emits payloads in dictionary enumeration order. A device with an empty DevInterface gives
    ''' one 80-byte payload: code 3 plus FillRCUModelDeviceExsist. Any other device gives one
    ''' payload per type/protocol pair from FillExternalModelDeviceExsist, whose arrays already
    ''' start with 3 and so get no extra code byte. Each config group typed "DeviceExists" then adds
    ''' one more payload.
    ''' </summary>
    Public Function FillDeviceExistsData(ByRef DeviceModuleDic As Dictionary(Of String, DeviceModel),
                        SwitchConfig As Dictionary(Of String, Dictionary(Of Integer, String))) As List(Of Byte())
        Dim frames = New List(Of Byte())
        Dim Ccode As Byte = 3

        '构建设备
        For Each item In DeviceModuleDic.Values
            If String.IsNullOrEmpty(item.Desc.DevInterface) Then
                Dim dataList = New List(Of Byte)

                dataList.Add(Ccode)
                Dim dataBuffer1 = FillRCUModelDeviceExsist(item)
                dataList.AddRange(dataBuffer1)
                frames.Add(dataList.ToArray())

            Else
                Dim addrResult() As Byte = Nothing
                ' Values(0) is the first model in enumeration order and is used as the host whose
                ' RS485 node maps interfaces to loop addresses. The host model must therefore be
                ' the first one in the dictionary.
                Dim result = FillExternalModelDeviceExsist(item, DeviceModuleDic.Values(0))
                For count As Integer = 0 To result.Count - 1
                    addrResult = result(count).ToArray
                    frames.Add(addrResult.ToArray)
                Next
            End If

            '构建设备组
            For Each cc In item.Config
                ' The IsNothing test comes first so that Equals is never called on a missing type.
                ' The match is case-sensitive.
                If Not IsNothing(cc.CFG_Type) AndAlso cc.CFG_Type.Equals("DeviceExists") Then
                    Dim data = New List(Of Byte)
                    Console.WriteLine(cc.Name)
                    data.Add(Ccode)
                    Dim ccBytes = FillModeDeviceExsist(cc, item)
                    data.AddRange(ccBytes)
                    frames.Add(data.ToArray)
                End If

            Next
        Next

        Return frames
    End Function

#Region "设备帧-设备"
    ''' <summary>
    ''' Groups the device's node classes by the text "type,protocol". Each distinct pair yields one
    ''' array: a 76-byte header built from the device's "设备存在" attributes, a 2-byte DI count, a
    ''' 2-byte DO count, 4 setting bytes per DI child, and 32 alias bytes per DO child. Children
    ''' with any other interface are ignored. Node classes sharing a pair are merged into one array.
    ''' </summary>
    Private Function FillExternalModelDeviceExsist(pNode As DeviceModel, hostNode As DeviceModel) As List(Of Byte())
        Dim result = New List(Of Byte())

        '构建数据头部
        Dim LoopAddr As String = ""
        Dim Baud(3) As Byte
        Dim ReSend(1) As Byte

        '组装控制
        Dim ipArray(3) As Byte '中控协议填写IP地址
        Dim ConfigurArray(59) As Byte '保留

        Dim dataHeadMap = New Dictionary(Of String, List(Of Byte))
        Dim DeviceCountMap = New Dictionary(Of String, UInt16)

        Dim GroupDeviceCountMap = New Dictionary(Of String, UInt16)

        Dim DeviceAliasMap = New Dictionary(Of String, List(Of Byte))
        Dim DisplayAliasMap = New Dictionary(Of String, List(Of Byte))
        ' The second space-separated token is parsed as the baud rate, so the attribute needs at
        ' least two tokens. For example, "x 9600" gives 9600 = 0x2580, written as 80 25 00 00.
        Dim remoteadd() As String = FindAttributeValueUnderModel(pNode, "设备存在", "波特率").Split(" "c)


        Baud = BitConverter.GetBytes(CInt(remoteadd(1)))
        ReSend = BitConverter.GetBytes(CShort(FindAttributeValueUnderModel(pNode, "设备存在", "重发时间")))    '上位机写死
        ' The value is narrowed to a Byte, so a DIP address above 255 overflows.
        Dim addr As Byte = CInt(FindAttributeValueUnderModel(pNode, "设备存在", "拨码地址"))

        ' Finds this device's bus position on the host: the LoopAddr of the child whose Interface
        ' equals DevInterface, searched inside the host node class named "RS485".
        Dim parentInterface As Byte = CInt(FindNodeValueUnderModel(hostNode, "RS485", pNode.Desc.DevInterface))
        For Each _group As DeviceChildNodeClass In pNode.Nodes
            LoopAddr = _group.DEV_TYPE_DATA + "," + _group.PROTOCOL_VER

            ' All five maps get their entry together on the first sight of a key. This lets the
            ' counting loop and the final assembly index them without further checks.
            If Not dataHeadMap.ContainsKey(LoopAddr) Then
                dataHeadMap.Add(LoopAddr, New List(Of Byte))
                DeviceCountMap.Add(LoopAddr, 0)
                GroupDeviceCountMap.Add(LoopAddr, 0)
                DeviceAliasMap.Add(LoopAddr, New List(Of Byte))
                DisplayAliasMap.Add(LoopAddr, New List(Of Byte))

                Dim vlist = dataHeadMap(LoopAddr)
                ' Header order is: code 3, type, DIP address, host interface, baud 4, protocol,
                ' retry count, resend time 2, IP 4, reserved 60 — 76 bytes in all.
                vlist.Add(3)
                vlist.Add(_group.DEV_TYPE_DATA)
                vlist.Add(addr)
                vlist.Add(parentInterface)
                vlist.AddRange(Baud)
                vlist.Add(_group.PROTOCOL_VER)
                vlist.Add(CInt(FindAttributeValueUnderModel(pNode, "设备存在", "重发次数")))
                vlist.AddRange(ReSend)


                ' The IP is reset for every key, so only types "42" and "43" carry an address and
                ' all others send four zeros. IPAddress.Parse throws on invalid text, and an IPv6
                ' address would give 16 bytes instead of 4.
                ipArray = New Byte(3) {}
                If (_group.DEV_TYPE_DATA.Equals("42")) Then
                    Dim strAddres = FindAttributeValueUnderModel(pNode, "设备存在", "中控IP地址")
                    Dim ip As System.Net.IPAddress = System.Net.IPAddress.Parse(strAddres)
                    ipArray = ip.GetAddressBytes()
                ElseIf (_group.DEV_TYPE_DATA.Equals("43")) Then
                    Dim strAddres = FindAttributeValueUnderModel(pNode, "设备存在", "域控IP地址")
                    Dim ip As System.Net.IPAddress = System.Net.IPAddress.Parse(strAddres)
                    ipArray = ip.GetAddressBytes()
                End If
                vlist.AddRange(ipArray)
                vlist.AddRange(ConfigurArray)

                ' This clears only the local reference. The list stays in dataHeadMap and is
                ' extended later.
                vlist = Nothing
            End If

            For Each key As DeviceChildNode In _group.Nodes
                ' Under Option Compare Text this Select Case ignores case, so "di" is counted the
                ' same as "DI".
                Select Case key.Interface
                    Case "DI"
                        DeviceCountMap(LoopAddr) += 1
                        DeviceAliasMap(LoopAddr).AddRange(GetDeviceObjectSetting())
                    Case "DO"
                        Dim betyeAlias As Byte()
                        Dim aliasName = String.Empty
                        If Not String.IsNullOrEmpty(key.DefaultAliasName) Then
                            aliasName = key.DefaultAliasName
                        End If

                        betyeAlias = AliasEncoding.GetBytes(aliasName)
                        ' Resizing to 32 keeps at most 32 encoded bytes and zero-fills the rest,
                        ' so an empty alias becomes 32 zeros.
                        ReDim Preserve betyeAlias(31)


                        GroupDeviceCountMap(LoopAddr) += 1
                        DisplayAliasMap(LoopAddr).AddRange(betyeAlias)
                    Case Else
                        Continue For ' 如果没有匹配的条件，跳过该项
                End Select
            Next
        Next


        ' Counts are appended only after every node is scanned, because they sit in front of the
        ' variable-length alias blocks. For example, one DI and two DO children append 01 00, 02
        ' 00, 4 setting bytes and 64 alias bytes.
        For Each key In dataHeadMap.Keys
            Dim DeviceCount = DeviceCountMap(key)
            Dim GroupDeviceCount = GroupDeviceCountMap(key)
            Dim DeviceAlias = DeviceAliasMap(key).ToArray()
            Dim DisplayAlias = DisplayAliasMap(key).ToArray()

            dataHeadMap(key).AddRange(BitConverter.GetBytes(DeviceCount))
            dataHeadMap(key).AddRange(BitConverter.GetBytes(GroupDeviceCount))
            dataHeadMap(key).AddRange(DeviceAlias)
            dataHeadMap(key).AddRange(DisplayAlias)

            result.Add(dataHeadMap(key).ToArray())

        Next

        ' Only logs a hex dump of each array. The returned list is unchanged.
        For count As Integer = 0 To result.Count - 1
            Dim addrResult() As Byte
            addrResult = result(count).ToArray
            Console.WriteLine($"设备编译数据：{ByteToString(addrResult.ToArray)}")
        Next
        Return result
    End Function
    ''' <summary>
    ''' Returns DataDefault of the first attribute named attributeName inside the first matching
    ''' group. It returns Nothing when nothing matches. Both name comparisons are case-sensitive.
    ''' </summary>
    Private Function FindAttributeValueUnderModel(pNode As DeviceModel, groupName As String, attributeName As String) As String
        Dim value As String
        For Each configGroup As DeviceModelConfigGroup In pNode.Config
            If configGroup.Name.Equals(groupName) Then
                For Each attribute As DeviceChildNodeAttribute In configGroup.Attributes
                    If attribute.Name.Equals(attributeName) Then
                        value = attribute.DataDefault
                        Return value
                    End If
                Next
            End If
        Next
        Return value
    End Function

    ''' <summary>
    ''' Same search pattern as above, but over node classes and their children, matching on
    ''' Interface and returning LoopAddr.
    ''' </summary>
    Private Function FindNodeValueUnderModel(pNode As DeviceModel, groupName As String, attributeName As String) As String
        Dim value As String
        For Each node As DeviceChildNodeClass In pNode.Nodes
            If node.Name.Equals(groupName) Then
                For Each attribute As DeviceChildNode In node.Nodes
                    If attribute.Interface.Equals(attributeName) Then
                        value = attribute.LoopAddr
                        Return value
                    End If
                Next
            End If
        Next
        Return value
    End Function

    ''' <summary>
    ''' Builds 79 bytes laid out like the external header, with zeros for address, interface, baud,
    ''' retry count and resend time. The 64 reserved bytes cover the span taken by the external IP
    ''' plus its 60 reserved bytes, followed by zero DI and DO counts.
    ''' </summary>
    Private Function FillRCUModelDeviceExsist(pNode As DeviceModel) As Byte()
        Dim result = New List(Of Byte)

        '构建数据头部
        result.Add(pNode.Desc.DevTypeData)
        result.Add(0)
        result.Add(0)
        Dim v1 As Integer = 0
        result.AddRange(BitConverter.GetBytes(v1))
        result.Add(pNode.Desc.ProtocolVer)
        result.Add(0)

        Dim v2 As Short = 0
        result.AddRange(BitConverter.GetBytes(v2))

        '组装控制
        Dim ConfigurArray(63) As Byte '保留
        result.AddRange(ConfigurArray)

        Dim v3 As Short = 0
        Dim v4 As Short = 0
        result.AddRange(BitConverter.GetBytes(v3))
        result.AddRange(BitConverter.GetBytes(v4))
        Return result.ToArray()
    End Function
    ''' <summary>
    '''  排序后对应的设备组列表
    ''' </summary>
    ''' <param name="Ccnode"></param>
    ''' <param name="pNode"></param>
    ''' <returns></returns>
    Private Function FillModeDeviceExsist(Ccnode As DeviceModelConfigGroup, pNode As DeviceModel) As Byte()
        ' Writes 11 parameter bytes from the named attributes, then 64 zero bytes, then counts and
        ' alias blocks. Parameters left out of the attributes stay zero. DevicePort is taken from
        ' DataRangeValue, not DataDefault. Baud uses 4 bytes and retry time 2, both in
        ' BitConverter order.
        Dim result = New List(Of Byte)


        '构建55字节设备数据库信息
        Dim DeviceParam(10) As Byte
        For Each childNodeAttr In Ccnode.Attributes

            Select Case childNodeAttr.Name
                Case "DeviceType"
                    DeviceParam(0) = CByte(childNodeAttr.DataDefault)
                Case "DeviceAddr"
                    DeviceParam(1) = CByte(childNodeAttr.DataDefault)
                Case "DevicePort"
                    DeviceParam(2) = CByte(childNodeAttr.DataRangeValue)
                Case "DeviceBaud"
                    Dim Baud(3) As Byte
                    Baud = BitConverter.GetBytes(CInt(childNodeAttr.DataDefault))
                    DeviceParam(3) = Baud(0)
                    DeviceParam(4) = Baud(1)
                    DeviceParam(5) = Baud(2)
                    DeviceParam(6) = Baud(3)
                Case "DeviceVer"
                    DeviceParam(7) = CByte(childNodeAttr.DataDefault)
                Case "DeviceRetryNum"
                    DeviceParam(8) = CByte(childNodeAttr.DataDefault)
                Case "DeviceRetryTime"
                    Dim ReSend(1) As Byte
                    ReSend = BitConverter.GetBytes(CShort(childNodeAttr.DataDefault))
                    DeviceParam(9) = ReSend(0)
                    DeviceParam(10) = ReSend(1)
            End Select
        Next
        result.AddRange(DeviceParam)

        '构建64字节设备组信息
        Dim ConfigurArray(63) As Byte
        result.AddRange(ConfigurArray)

        ' The group name is the prefix before "设备组信息"; for example, "DO设备组信息" gives "DO". A name
        ' without that suffix makes IndexOf return -1, and Substring then throws.
        Dim index = Ccnode.Name.IndexOf("设备组信息")
        Dim groupName = Ccnode.Name.Substring(0, index)

        Dim DeviceNum As UInt16
        Dim GroupNum As UInt16

        Dim GroupAliasBtArry As New List(Of Byte)
        Dim DisplayAliasBtArry As New List(Of Byte)
        Dim deviceGrounp As DeviceChildNodeClass = Nothing
        Dim dispGrounp As DeviceChildNodeClass = Nothing
        ' "DI" fills only the device side. Any other name fills only the display side from the
        ' node class matched without regard to case. A payload therefore carries one kind of
        ' block, and the other count is 0.
        Select Case groupName
            Case "DI"
                deviceGrounp = FindModelDeviceGroupUnderModel(pNode, "DI")
            Case Else
                dispGrounp = FindModelDeviceGroupUnderModel(pNode, groupName)
        End Select

        If deviceGrounp Is Nothing Then
            DeviceNum = 0
        Else
            For Each device In deviceGrounp.Nodes
                DeviceNum += 1
                GroupAliasBtArry.AddRange(GetDeviceObjectSetting())
            Next
        End If

        If dispGrounp Is Nothing Then
            GroupNum = 0
        Else

            For Each group In dispGrounp.Nodes
                GroupNum += 1
                Dim AliasByteArray As Byte() = Nothing
                ' The alias comes from each child's Name. DefaultAliasName is only logged.
                If Not String.IsNullOrEmpty(group.Name) Then
                    AliasByteArray = AliasEncoding.GetBytes(group.Name)
                End If

                ' ReDim Preserve on Nothing creates a fresh zeroed array, so an unnamed child
                ' still contributes exactly 32 bytes.
                ReDim Preserve AliasByteArray(31)

                DisplayAliasBtArry.AddRange(AliasByteArray)
                Console.WriteLine($"{group.DefaultAliasName}{vbCrLf}")
            Next
            Console.WriteLine($"{dispGrounp.Name}:{dispGrounp.Nodes.Count}:{DisplayAliasBtArry.Count}{vbCrLf}")

        End If
        ' Both counts are UInt16, giving 2 bytes each.
        result.AddRange(BitConverter.GetBytes(DeviceNum))
        result.AddRange(BitConverter.GetBytes(GroupNum))
        result.AddRange(GroupAliasBtArry.ToArray)
        result.AddRange(DisplayAliasBtArry.ToArray)

        Return result.ToArray
    End Function

    ''' <summary>
    ''' Returns the first node class whose Name equals name ignoring case, or Nothing.
    ''' </summary>
    Private Function FindModelDeviceGroupUnderModel(pNode As DeviceModel, name As String) As DeviceChildNodeClass
        Dim result As DeviceChildNodeClass = Nothing
        For Each subNode In pNode.Nodes
            If (String.Compare(subNode.Name, name, True) <> 0) Then
                Continue For
            Else
                result = subNode
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' A new 4-byte array is returned on every call, so callers can append it freely. Every DI
    ''' device gets the same bytes.
    ''' </summary>
    Private Function GetDeviceObjectSetting() As Byte()
        Dim vl As Byte() = New Byte() {&H1, &H2, &H2, &H0}
        Return vl
    End Function

    ''' <summary>
    ''' Wraps each payload as CC C0, length 2, CRC 2, sequence 2, total 2, then the payload. Length
    ''' counts the whole packet including these 10 bytes; for example, an 80-byte payload gives 90,
    ''' written as 5A 00. Sequence numbers run from 1 up to the payload count.
    ''' </summary>
    Public Function FillDataFrames(data As List(Of Byte())) As List(Of Byte())
        Dim result = New List(Of Byte())
        Dim seriaIndex As Short = 1
        Dim total As Short = data.Count
        Dim totalLegth As Integer = 0
        Dim dataList As List(Of Byte)
        For Each attach In data
            totalLegth += attach.Length

            dataList = New List(Of Byte)

            dataList.Add(&HCC)
            dataList.Add(&HC0)
            Dim Length As Short = attach.Length + 10 'CrcCode + FrameInfor
            dataList.AddRange(BitConverter.GetBytes(Length))
            ' The two zero bytes hold the CRC's place, so the checksum is computed with them as
            ' zero. A receiver must zero bytes 4–5 before recomputing.
            dataList.AddRange(New Byte(1) {})
            dataList.AddRange(BitConverter.GetBytes(seriaIndex))
            dataList.AddRange(BitConverter.GetBytes(total))
            dataList.AddRange(attach)

            ' The CRC covers the entire packet, header included, and then overwrites offsets 4 and
            ' 5.
            Dim updatedCrc() As Byte = GetCRC16CheckSum(dataList.ToArray, dataList.Count)
            dataList(4) = updatedCrc(0)
            dataList(5) = updatedCrc(1)

            seriaIndex += 1

            result.Add(dataList.ToArray)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Computes reflected CRC-16 with polynomial 0xA001 and start value 0xFFFF (the Modbus variant)
    ''' over the first length bytes. It returns the result low byte first via BitConverter.
    ''' </summary>
    Public Function GetCRC16CheckSum(dataBuff As Byte(), length As Integer) As Byte()
        '定义CRC初始寄存器
        Dim CRC16 As UInteger = &HFFFF '先设置为FFFF

        '循环多项式校验
        For i As Integer = 0 To length - 1
            CRC16 = CRC16 And &HFFFF
            CRC16 = CRC16 Xor dataBuff(i)
            '循环右移八次
            For j As Integer = 0 To 7
                ' When the low bit is set, the register shifts right and is XORed with the
                ' polynomial. Otherwise it just shifts right.
                CRC16 = IIf((CRC16 And &H1) = 0, CRC16 >> 1, (CRC16 >> 1) Xor &HA001)
            Next j
        Next i

        CRC16 = CRC16 And &HFFFF

        ' The register is masked to 16 bits, so parsing its text as UShort always fits.
        Dim crcCode() As Byte = BitConverter.GetBytes(UShort.Parse(CRC16))
        Return crcCode

    End Function

#End Region

#End Region

#Region "设备命令帧"
    ''' <summary>
    ''' Handles each SwitchConfig entry holding at least three values. The entry whose first key
    ''' field matches the first entry's first field gets the host's DI header; any other entry gets
    ''' a header from the device named "field0:field1". Values keyed 9 or above become 8-byte
    ''' actions against the host model. A group is emitted only if at least one action resolves.
    ''' </summary>
    Public Function FillDeviceObject(ByRef DeviceModuleDic As Dictionary(Of String, DeviceModel),
                        SwitchConfig As Dictionary(Of String, Dictionary(Of Integer, String)), Grid1 As FlexCell.Grid) As List(Of Byte())

        Dim result As New List(Of Byte())

        Dim FDeviceLoopAddress = 0 '触发条件的回路地址
        Dim devLoop As Integer = -1
        Dim strAction As Integer = -1
        Dim strCondionType As String = String.Empty
        Dim EventName As String = String.Empty
        Dim groupHead As Byte() = Nothing
        Dim aliasByte(31) As Byte
        Dim cdm As DeviceModel
        Dim interfacelist = String.Empty

        For Each item In SwitchConfig
            If item.Value.Count - 2 > 0 Then
                ' The reference prefix always comes from the first key in enumeration order and is
                ' recomputed for every entry.
                Dim groupKeys = SwitchConfig.Keys(0).Split(":")
                Dim condKeys = item.Key.Split(":")

                '条件组头部
                If (condKeys(0).Equals(groupKeys(0))) Then
                    '第一层条件数据设备属于控制
                    cdm = DeviceModuleDic("HostDevice")

                    groupHead = GetActionGroupHread(cdm)
                Else
                    '除第一个条件的设备是外接设备
                    cdm = DeviceModuleDic("HostDevice")
                    ' The device key is rebuilt from the first two colon fields, so that model
                    ' must exist in DeviceModuleDic or the lookup throws.
                    Dim devName = $"{condKeys(0)}:{condKeys(1)}"
                    Dim tm As DeviceModel
                    tm = DeviceModuleDic(devName)

                    groupHead = GetdevGroupHread(tm, condKeys(1))

                End If


                Dim SceneNum As UInt16 = 1
                Dim deviceCount() As Byte = BitConverter.GetBytes(SceneNum)

                Dim GroupActionAliasByte() As Byte = New Byte(31) {}
                Dim SceneAliasByte() As Byte = New Byte(31) {}
                Dim GroupConditionList As New List(Of Byte())

                ' The last colon field is the loop number. If it does not parse, TryParse leaves
                ' 0.
                Integer.TryParse(condKeys(condKeys.Length - 1), devLoop)
                Dim DevLoopBuffer() As Byte = BitConverter.GetBytes(CShort(devLoop))

                Dim ExecMode As Byte
                Dim SceneIndexArr() As Byte
                For Each itemData In item.Value
                    ' Values keyed below 9 are skipped. Only keys 9 and above produce actions.
                    If itemData.Key < 9 Then
                        Continue For
                    End If

                    If (condKeys(0).Equals(groupKeys(0))) Then
                        '第一层条件数据设备属于控制
                        ExecMode = GetExecModeDataUnderCondtion(itemData.Value)
                        '设置场景别名
                        If Not String.IsNullOrEmpty(EventName) Then
                            Dim tempByte = AliasEncoding.GetBytes(EventName)
                            If tempByte.Length > SceneAliasByte.Length Then
                                Array.Copy(tempByte, 0, SceneAliasByte, 0, SceneAliasByte.Length)
                            Else
                                Array.Copy(tempByte, 0, SceneAliasByte, 0, tempByte.Length)
                            End If
                        End If
                        SceneIndexArr = BitConverter.GetBytes(_sceneIndex)

                        ' Cell (3, key) holds a number used as an offset, and the type name is
                        ' read from cell (2, key − offset + 1). For example, key 12 with 2 reads
                        ' (2, 11). A non-numeric cell gives 0, so the type comes from (2, key +
                        ' 1). The same number is also passed as the loop to GetActionData.
                        Integer.TryParse(Grid1.Cell(3, itemData.Key).Text, strAction)
                        strCondionType = Grid1.Cell(2, itemData.Key - strAction + 1).Text
                        Dim DeviceActionData() As Byte = GetActionData(strCondionType, cdm, strAction, itemData.Value)

                        ' An action text the type does not map makes GetActionData return Nothing,
                        ' and that value is skipped.
                        If IsNothing(DeviceActionData) Then
                            Continue For
                        End If
                        GroupConditionList.Add(DeviceActionData)
                    Else
                        '除第一个条件的设备是外接设备
                        ExecMode = GetExecModeDataUnderCondtion(itemData.Value)
                        '设置场景别名
                        If Not String.IsNullOrEmpty(EventName) Then
                            Dim tempByte = AliasEncoding.GetBytes(EventName)
                            If tempByte.Length > SceneAliasByte.Length Then
                                Array.Copy(tempByte, 0, SceneAliasByte, 0, SceneAliasByte.Length)
                            Else
                                Array.Copy(tempByte, 0, SceneAliasByte, 0, tempByte.Length)
                            End If
                        End If
                        SceneIndexArr = BitConverter.GetBytes(_sceneIndex)

                        Integer.TryParse(Grid1.Cell(3, itemData.Key).Text, strAction)
                        strCondionType = Grid1.Cell(2, itemData.Key - strAction + 1).Text
                        Dim DeviceActionData() As Byte = GetActionData(strCondionType, cdm, strAction, itemData.Value)

                        If IsNothing(DeviceActionData) Then
                            Continue For
                        End If
                        GroupConditionList.Add(DeviceActionData)
                    End If
                Next

                ' The group layout is: header, action index 2, loop 2, scene count 2 (always 1), 8
                ' condition bytes, 32 action-alias bytes, exec mode, scene alias 32, scene index
                ' 2, 32 zero bytes, a one-byte action count, then the 8-byte actions. ExecMode
                ' reflects the last value processed.
                If (GroupConditionList.Count > 0) Then
                    Dim groupData = New List(Of Byte) From {}
                    groupData.AddRange(groupHead)
                    groupData.AddRange(BitConverter.GetBytes(_actionIndex)) '2
                    _actionIndex += 1
                    groupData.AddRange(DevLoopBuffer)   '2


                    groupData.AddRange(deviceCount)  '2
                    groupData.AddRange(GetConditionDataUnderConditionGroup())
                    groupData.AddRange(GroupActionAliasByte)
                    groupData.Add(ExecMode)
                    groupData.AddRange(SceneAliasByte)
                    groupData.AddRange(SceneIndexArr)

                    groupData.AddRange(aliasByte)  '32
                    ' The count is stored in a single byte, so more than 255 actions overflow.
                    Dim deviceCounts = CUShort(GroupConditionList.Count)
                    groupData.Add(deviceCounts)
                    For Each v In GroupConditionList
                        groupData.AddRange(v)
                    Next
                    result.Add(groupData.ToArray)
                    Console.WriteLine($"UDP收到的数据：{ByteToString(groupData.ToArray)}")
                End If

                ' This increment sits outside the emit test, so the scene number advances even for
                ' entries that produce no group.
                _sceneIndex += 1
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Returns each byte as a space followed by two uppercase hex digits; for example, {1,
    ''' &amp;HAB} gives " 01 AB". No return type is declared, so the string comes back as Object.
    ''' </summary>
    Public Function ByteToString(ByVal databuff() As Byte)
        Dim xss As String = String.Empty

        For m As Integer = 0 To databuff.Length - 1
            xss &= String.Format(" {0}", Hex(databuff(m)).PadLeft(2, "0"))
        Next m

        Return xss
    End Function

    ''' <summary>
    ''' 获取设备数据库触发条件的DI设备的配置信息
    ''' </summary>
    ''' <param name="devMode">设备组信息</param>
    ''' <returns></returns>
    Public Function GetDevicegroupChildNodeConfid(ByVal devMode As DeviceModel) As DeviceModelConfigGroup
        ' Returns the first config group named exactly "DI", or Nothing if there is none.
        Dim result As DeviceModelConfigGroup
        For Each CC As DeviceModelConfigGroup In devMode.Config
            If CC.Name.Equals("DI") Then
                result = CC
                Exit For
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' 获取触发条件的设备组头
    ''' </summary>
    ''' <returns></returns>
    Public Function GetdevGroupHread(ByVal devMode As DeviceModel, Addrstr As String) As Byte()
        ' Produces three bytes: the value 4, the DEV_TYPE_DATA of the last node class named "DI"
        ' (0 if none), and Addrstr converted to a Byte. Text that is not a number from 0 to 255
        ' throws.
        Dim result As List(Of Byte) = New List(Of Byte)

        Dim DataLen = CType(4, Byte)
        '头长度为4   设备类型为DI（3e）  设备地址标志
        Dim lps As Byte
        Dim Addrtag As Byte
        Addrtag = CType(Addrstr, Byte)
        Dim MName As String = "DI"

        For Each CC As DeviceChildNodeClass In devMode.Nodes
            If CC.Name.Equals(MName) Then
                lps = CType(CC.DEV_TYPE_DATA, Byte)
            End If
        Next

        '获取组头
        '头长度为4   设备类型为DI（3e）  设备地址标志    
        result.Add(DataLen)
        result.Add(lps)
        result.Add(Addrtag)

        Return result.ToArray
    End Function

    ''' <summary>
    ''' Produces three bytes: the value 4, then DeviceType and DeviceAddr from the host's "DI设备组信息"
    ''' config group. A missing attribute leaves 0, and a later matching group overwrites an earlier
    ''' one.
    ''' </summary>
    Public Function GetActionGroupHread(ByVal devMode As DeviceModel) As Byte()
        Dim result As List(Of Byte) = New List(Of Byte)

        '头长度为4   设备类型为DI（3e）  设备地址标志
        Dim DataLen = CType(4, Byte)
        '头长度为4   设备类型为DI（3e）  设备地址标志
        Dim DevType As Byte
        Dim Addrtag As Byte
        Dim MName As String = "DI设备组信息"

        For Each CC As DeviceModelConfigGroup In devMode.Config
            If CC.Name.Equals(MName) Then
                For Each CCATTS As DeviceChildNodeAttribute In CC.Attributes
                    Select Case CCATTS.Name
                        Case "DeviceType"
                            DevType = CType(CCATTS.DataDefault, Byte)
                        Case "DeviceAddr"
                            Addrtag = CType(CCATTS.DataDefault, Byte)
                    End Select
                Next
            End If
        Next

        '获取组头
        '头长度为4   设备类型为DI（3e）  设备地址标志    
        result.Add(DataLen)
        result.Add(DevType)
        result.Add(Addrtag)

        Return result.ToArray
    End Function

    ''' <summary>
    ''' 获取设备组数据区体
    ''' </summary>
    ''' <returns></returns>
    Public Function GetActionGroupBody(FDeviceLoop As Integer, Count As Integer, DeviceAlias As String, DevGroupName As String, devMode As DeviceModel, DeviceLoop As Integer, straction As String) As Byte()
        ' Builds a group body from the current counters without advancing them. Unlike
        ' FillDeviceObject, it writes the count as a 4-byte Integer and adds exactly one action.
        ' It returns Nothing when that action cannot be mapped.
        Dim buffer = New List(Of Byte)

        Dim FDevLoopar = BitConverter.GetBytes(CShort(FDeviceLoop))
        buffer.AddRange(BitConverter.GetBytes(_actionIndex))
        buffer.AddRange(FDevLoopar)

        Dim FDeviceType As UInt16 = 1
        Dim FDeviceTypearr = BitConverter.GetBytes(FDeviceType)

        Dim sceneIndexArr = BitConverter.GetBytes(_sceneIndex)
        buffer.AddRange(FDeviceTypearr)

        Dim alias_16 As Byte() = New Byte(31) {}

        buffer.AddRange(New Byte() {GetExecModeDataUnderCondtion(straction)})

        buffer.AddRange(alias_16)
        buffer.AddRange(GetConditionDataUnderConditionGroup())

        Dim DevAlias_16 As Byte() = New Byte(31) {}
        If Not String.IsNullOrEmpty(DeviceAlias) Then
            Dim tempByte = AliasEncoding.GetBytes(DeviceAlias)
            If tempByte.Length > DevAlias_16.Length Then
                Array.Copy(tempByte, 0, DevAlias_16, 0, DevAlias_16.Length)
            Else
                Array.Copy(tempByte, 0, DevAlias_16, 0, tempByte.Length)
            End If
        End If

        buffer.AddRange(DevAlias_16)
        buffer.AddRange(sceneIndexArr)

        Dim aliasByte(31) As Byte
        buffer.AddRange(aliasByte)
        buffer.AddRange(BitConverter.GetBytes(Count))


        Dim actionData() As Byte = GetActionData(DevGroupName, devMode, DeviceLoop, straction)
        If IsNothing(actionData) Then
            Return Nothing
        End If

        buffer.AddRange(actionData)
        Return buffer.ToArray
    End Function

    ''' <summary>
    ''' 获取设备组数据区体
    ''' </summary>
    ''' <returns></returns>
    Private Function GetActionData(DevGroupName As String, devMode As DeviceModel, DeviceLoop As Integer, straction As String) As Byte()
        ' Builds an 8-byte action: type and address from the "<group>设备组信息" config group, loop as
        ' a 2-byte Short at offsets 2–3, two action bytes at 4–5, then 0 and 1. For example, RELAY
        ' loop 5 with an action mapping to 1 gives type, address, 05 00, 01 00, 00 01.
        Dim result As Byte() = New Byte((8 - 1)) {}

        '头长度为4   设备类型为DI（3e）  设备地址标志
        Dim DevType As Byte
        Dim Addrtag As Byte
        Dim MName As String = $"{DevGroupName}设备组信息"


        For Each CC As DeviceModelConfigGroup In devMode.Config
            If CC.Name.Equals(MName) Then
                For Each CCATTS As DeviceChildNodeAttribute In CC.Attributes
                    Select Case CCATTS.Name
                        Case "DeviceType"
                            DevType = CType(CCATTS.DataDefault, Byte)
                        Case "DeviceAddr"
                            Addrtag = CType(CCATTS.DataDefault, Byte)
                    End Select
                Next
            End If
        Next

        '获取组头
        '头长度为4   设备类型为DI（3e）  设备地址标志    
        result(0) = DevType
        result(1) = Addrtag

        '将2的设备灯组数据拷贝到   3 4
        Dim lampArray As Byte() = BitConverter.GetBytes(CShort(DeviceLoop))
        System.Array.Copy(lampArray, 0, result, 2, lampArray.Length)

        '按键操作开关操作：
        Dim br As Byte() = GetSymbolicAction(DevGroupName, straction)
        If IsNothing(br) Then
            Return Nothing
        End If

        result(4) = br(0)
        result(5) = br(1)
        result(6) = 0
        result(7) = 1
        '不接入全开全关
        Return result
    End Function


    ''' <summary>
    ''' 获取动作符号对应的协议参数
    ''' </summary>
    ''' <returns></returns>
    Public Function GetSymbolicAction(modetyupe As String, straction As String) As Byte()
        Dim result As Byte() = New Byte(1) {}

        ' The match ignores case, so "relay" is treated as "RELAY". Dimming and DO return two zero
        ' bytes, and any other type returns Nothing.
        Select Case modetyupe
            Case "RELAY"
                ' Each case compares against a single character built with Chr. These are the same
                ' four characters GetExecModeDataUnderCondtion tests.
                Select Case straction
                    Case Chr(-24116).ToString()
                        '开
                        result(0) = 1
                    Case Chr(-23592).ToString()
                        '关
                        result(0) = 2
                    Case Chr(-24080).ToString()
                        '打开
                        result(0) = 1
                    Case Chr(-24075).ToString()
                        '关闭
                        result(0) = 2
                    Case Else
                        Return Nothing
                End Select
            Case "Dimming"
            Case "DO"
            Case "MUSIC"
                ' The action text is a list of 1–3 comma-separated integers; any other count
                ' leaves all three values at 0. With one value it fills the low nibble. With two,
                ' the first goes to the high nibble and the second to the low. A third goes to
                ' byte 1. For example, "3,5,7" gives 35 07.
                Dim pa = straction.Split(",")
                Dim al As Integer = 0
                Dim sl As Integer = 0
                Dim gl As Integer = 0
                Select Case pa.Count
                    Case 1
                        sl = CInt(pa(0))
                    Case 2
                        sl = CInt(pa(1))
                        al = CInt(pa(0))
                    Case 3
                        sl = CInt(pa(1))
                        al = CInt(pa(0))
                        gl = CInt(pa(2))
                End Select

                ' Values are ORed, not masked, so a low value of 16 or more spills into the high
                ' nibble. A high part of 16 or more pushes the byte past 255 and overflows.
                result(0) = result(0) Or sl << 0
                result(0) = result(0) Or al << 4
                result(1) = gl
            Case Else
                Return Nothing
        End Select

        '不接入全开全关

        Return result
    End Function

    ''' <summary>
    ''' Returns eight zero bytes, a new array on every call.
    ''' </summary>
    Private Function GetConditionDataUnderConditionGroup() As Byte()
        Dim result = New List(Of Byte)
        For count As Integer = 1 To 8
            result.Add(0)
        Next
        Return result.ToArray
    End Function

    ''' <summary>
    ''' Maps the first two action characters, and any text that matches none of the four, to mode 1.
    ''' The third and fourth characters map to mode 2.
    ''' </summary>
    Private Function GetExecModeDataUnderCondtion(straction As String) As Byte
        Dim ExecMode As Integer = 1

        Select Case straction
            Case Chr(-24116).ToString()
                '关
                ExecMode = 1
            Case Chr(-23592).ToString()
                '开
                ExecMode = 1
            Case Chr(-24080).ToString()
                '打开
                ExecMode = 2
            Case Chr(-24075).ToString()
                '关闭
                ExecMode = 2

        End Select

        Return ExecMode
    End Function

#End Region

End Class
