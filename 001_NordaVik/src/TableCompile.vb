' Turns a device model tree, a trigger/switch configuration and a grid into fixed-layout binary
' records for a controller, then wraps each record in a checksummed frame. FillConfigInfo builds
' one header record, FillDeviceExistsData builds device-presence records, and FillDeviceObject
' builds scene/action records; each resulting list is meant to go through FillDataFrames, which
' adds the frame header, sequence numbers and CRC16. Text fields are encoded with AliasEncoding
' and cut or zero-padded to fixed widths, so byte counts, not character counts, set every field
' size. _sceneIndex and _actionIndex live on the instance and keep growing across calls, so record
' numbering depends on how often the same object has compiled. Option Compare Text makes = and
' Select Case string tests case-insensitive, while the .Equals calls used for name lookups stay
' case-sensitive.
Option Compare Text

Imports NordaVik.GridModel

Public Class TableCompile

    ''' <summary>
    ''' Every name field in the output goes through this encoding, so changing it changes how many
    ''' bytes a name takes and where the 32- or 64-byte truncation falls.
    ''' </summary>
    Property AliasEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("GBK")

    ''' <summary>
    ''' Written as two bytes into each scene record and increased by FillDeviceObject once per
    ''' SwitchConfig entry that passes its value-count check; nothing in this class resets it.
    ''' </summary>
    Public _sceneIndex As UInt16 = 1 '情景编号
    ''' <summary>
    ''' Increased only when FillDeviceObject actually emits a scene record; GetActionGroupBody reads
    ''' it without advancing it.
    ''' </summary>
    Public _actionIndex As UInt16 = 1 '动作编号


    ''' <summary>
    ''' Builds the header record as consecutive fixed fields: control byte 1, author (32), tool
    ''' version (4), release time (7), hotel name (32), hotel code (4), group name (32), room type
    ''' (32), config file version (3) and the Name argument (64), giving 211 bytes in total.
    ''' </summary>
    Public Function FillConfigInfo(configInfo As DeviceEventModel.ConfigInfoStuct, Name As String) As List(Of Byte)
        Dim Result As New List(Of Byte())
        Dim ctlByte As Byte = &H1
        Dim List As New List(Of Byte)
        Dim len As Integer = 0
        List.Add(ctlByte)
        ' The author is trimmed and then cut by byte count, so a two-byte character that straddles
        ' byte 32 is split; shorter text leaves the rest of bBuff as zeros.
        Dim b() As Byte = AliasEncoding.GetBytes(configInfo.Author.Trim)
        Dim bBuff(31) As Byte
        If b.Length > 32 Then
            len = 32
        Else
            len = b.Length
        End If
        Array.Copy(b, bBuff, len)
        List.AddRange(bBuff)
        Dim VersionArr() As String = configInfo.ConfigToolVersion.Split(".")
        Dim ver(3) As Byte
        ver(0) = Val(VersionArr(0))
        ver(1) = Val(VersionArr(1))
        ver(2) = Val(VersionArr(2))
        ver(3) = Val(VersionArr(3))
        List.AddRange(ver)
        Dim times(6) As Byte
        ' The year is stored high byte first, unlike the BitConverter fields elsewhere; for
        ' example, 2050 becomes bytes 8 and 2. Month through second take one byte each.
        times(0) = configInfo.ReleaseDate.Year \ 256
        times(1) = configInfo.ReleaseDate.Year Mod 256
        times(2) = configInfo.ReleaseDate.Month
        times(3) = configInfo.ReleaseDate.Day
        times(4) = configInfo.ReleaseDate.Hour
        times(5) = configInfo.ReleaseDate.Minute
        times(6) = configInfo.ReleaseDate.Second
        List.AddRange(times)

        Dim b1() As Byte = AliasEncoding.GetBytes(configInfo.HotelName.Trim)
        Dim b1Buff(31) As Byte
        If b1.Length > 32 Then
            len = 32
        Else
            len = b1.Length
        End If
        Array.Copy(b1, b1Buff, len)
        List.AddRange(b1Buff)
        ' Four bytes in BitConverter order, which is low byte first on little-endian machines.
        Dim code() As Byte = iByte4(configInfo.HotelCode)
        List.AddRange(code)
        Dim b2() As Byte = AliasEncoding.GetBytes(configInfo.HotelGroupName.Trim)
        Dim b2Buff(31) As Byte
        If b2.Length > 32 Then
            len = 32
        Else
            len = b2.Length
        End If
        Array.Copy(b2, b2Buff, len)
        List.AddRange(b2Buff)
        Dim b3() As Byte = AliasEncoding.GetBytes(configInfo.RoomTypeName.Trim)
        Dim b3Buff(31) As Byte
        If b3.Length > 32 Then
            len = 32
        Else
            len = b3.Length
        End If
        Array.Copy(b3, b3Buff, len)
        List.AddRange(b3Buff)
        ' Only the low three bytes of the version survive; 0x01020304 is written as 04 03 02 on a
        ' little-endian machine.
        Dim CfgFileVersion() As Byte = iByte3(configInfo.CfgFileVersion)
        List.AddRange(CfgFileVersion)
        '配置文件名
        Dim RoomName As String = Name.Trim
        ' The file name field is twice as wide as the other text fields (64 bytes) but is trimmed
        ' and truncated the same way.
        Dim CodeBuff As Byte() = AliasEncoding.GetBytes(RoomName)
        Dim CodeBuff64(63) As Byte
        If CodeBuff.Length > 64 Then
            len = 64
        Else
            len = CodeBuff.Length
        End If
        Array.Copy(CodeBuff, CodeBuff64, len)
        List.AddRange(CodeBuff64)
        Return List
    End Function

    ''' <summary>
    ''' Copies all four bytes of the integer in BitConverter order.
    ''' </summary>
    Public Function iByte4(i As Integer) As Byte()
        Dim dt(3) As Byte
        Dim tmp() As Byte = BitConverter.GetBytes(i)
        dt(3) = tmp(3)
        dt(2) = tmp(2)
        dt(1) = tmp(1)
        dt(0) = tmp(0)
        Return dt
    End Function


    ''' <summary>
    ''' Keeps the three lowest bytes of the integer in BitConverter order and drops the highest
    ''' byte.
    ''' </summary>
    Public Function iByte3(i As Integer) As Byte()
        Dim dt(2) As Byte
        Dim tmp() As Byte = BitConverter.GetBytes(i)
        dt(2) = tmp(2)
        dt(1) = tmp(1)
        dt(0) = tmp(0)
        Return dt
    End Function

    ''' <summary>
    ''' 设备是否在场
    ''' </summary>
    ''' <param name="DeviceModuleDic"></param>
    ''' <returns></returns>
    Public Function FillDeviceExistsData(ByRef DeviceModuleDic As Dictionary(Of String, DeviceModel), SwitchConfig As Dictionary(Of String, Dictionary(Of Integer, String))) As List(Of Byte())
        ' Emits presence records for each module in the dictionary. A module with no DevInterface
        ' gives one control-byte-3 record from FillRCUModelDeviceExsist. A module with an
        ' interface gives one record per distinct type/protocol pair among its child nodes. In
        ' both cases each config group typed "DeviceExists" adds one more record built by
        ' FillModeDeviceExsist.
        Dim Result As New List(Of Byte())
        Dim ctlByte As Byte = &H3
        Dim List As List(Of Byte)
        For Each pNode As DeviceModel In DeviceModuleDic.Values
            If String.IsNullOrEmpty(pNode.Desc.DevInterface) Then
                List = New List(Of Byte)
                List.Add(ctlByte)
                Dim tmp() As Byte = FillRCUModelDeviceExsist(pNode)
                List.AddRange(tmp)
                Result.Add(List.ToArray)
            Else
                ' The first value in the dictionary's enumeration order is passed as the host,
                ' whose "RS485" node supplies the port byte for this external module.
                Dim mList As List(Of Byte()) = FillExternalModelDeviceExsist(pNode, DeviceModuleDic.Values(0))
                For i As Integer = 0 To mList.Count - 1
                    ' External records already start with control byte 3 from
                    ' FillExternalModelDeviceExsist, so nothing is prepended here.
                    Dim bbb() As Byte = mList(i).ToArray()
                    Result.Add(bbb.ToArray)
                Next
            End If
            For Each Ccnode In pNode.Config
                ' The IsNothing test keeps the Equals call off a null type, and Equals matches
                ' "DeviceExists" case-sensitively despite Option Compare Text.
                If Not IsNothing(Ccnode.CFG_Type) AndAlso Ccnode.CFG_Type.Equals("DeviceExists") Then
                    List = New List(Of Byte)
                    Console.WriteLine(Ccnode.Name)
                    List.Add(ctlByte)
                    Dim tmp() As Byte = FillModeDeviceExsist(Ccnode, pNode)
                    List.AddRange(tmp)
                    Result.Add(List.ToArray)
                End If
            Next
        Next

        Return Result
    End Function

    ''' <summary>
    ''' 外部模块：客控、照明、DLT646
    ''' </summary>
    ''' <param name="pNode"></param>
    ''' <returns></returns>
    Private Function FillExternalModelDeviceExsist(pNode As DeviceModel, hostNode As DeviceModel) As List(Of Byte())
        ' Builds one record per distinct "DEV_TYPE_DATA,PROTOCOL_VER" pair among pNode's children:
        ' a 76-byte header (byte 3, type, switch address, port, 4 baud bytes, protocol, retry
        ' count, 2 retry-time bytes, 4 IP bytes, 60 zero bytes), then the DI count and DO count as
        ' UInt16, 4 bytes per DI and 32 bytes per DO name. A group with 2 DI and 1 DO comes to
        ' 76+2+2+8+32 = 120 bytes.
        Dim Result As New List(Of Byte())
        Dim BuildKey As String = ""
        Dim Zeros(3) As Byte
        Dim RetryTime(1) As Byte
        Dim Segment(59) As Byte
        Dim IPAddr(3) As Byte

        Dim DatagroupDic As New Dictionary(Of String, List(Of Byte))
        Dim RCUNum As New Dictionary(Of String, UInt16)
        Dim DINum As New Dictionary(Of String, UInt16)
        Dim DIList As New Dictionary(Of String, List(Of Byte))
        Dim DOList As New Dictionary(Of String, List(Of Byte))

        ' The baud attribute is split on a space and its second token parsed as the rate, so a
        ' value such as "X 9600" yields 9600; a missing attribute or a single token throws here.
        Dim tmp1 As String() = FindAttributeValueUnderModel(pNode, "设备存在", "波特率").Split(" ")
        Zeros = BitConverter.GetBytes(CInt(tmp1(1)))
        RetryTime = BitConverter.GetBytes(CType(FindAttributeValueUnderModel(pNode, "设备存在", "重发时间"), Short))
        ' The switch address and the port lookup are converted to Byte, so values above 255 or
        ' non-numeric text throw.
        Dim devAddr As Byte = CType(FindAttributeValueUnderModel(pNode, "设备存在", "拨码地址"), Integer)
        ' The port comes from the host's "RS485" node: the child whose Interface equals this
        ' module's DevInterface supplies its LoopAddr.
        Dim devPort As Byte = CType(FindNodeValueUnderModel(hostNode, "RS485", pNode.Desc.DevInterface), Integer)
        For Each child In pNode.Nodes
            ' Children that share a type and protocol merge into one record; the header is written
            ' only when a key is first seen, so the first such child fixes the header's type and
            ' protocol values.
            BuildKey = $"{child.DEV_TYPE_DATA},{child.PROTOCOL_VER}"
            If Not DatagroupDic.ContainsKey(BuildKey) Then
                DatagroupDic.Add(BuildKey, New List(Of Byte))
                RCUNum.Add(BuildKey, 0)
                DINum.Add(BuildKey, 0)
                DIList.Add(BuildKey, New List(Of Byte))
                DOList.Add(BuildKey, New List(Of Byte))

                Dim mlist = DatagroupDic(BuildKey)
                mlist.Add(3)
                mlist.Add(CByte(child.DEV_TYPE_DATA))
                mlist.Add(devAddr) 'RCU链路地址
                mlist.Add(devPort) '客控链路地址 
                mlist.AddRange(Zeros)

                mlist.Add(CByte(child.PROTOCOL_VER)) '通信协议ver
                ' The retry count is parsed as an Integer and narrowed to a Byte when added, so
                ' values above 255 throw.
                mlist.Add(CInt(FindAttributeValueUnderModel(pNode, "设备存在", "重发次数"))) '重发次数
                mlist.AddRange(RetryTime) '重发时间
                ' Only types 42 and 43 set the address. For other types the 4 bytes stay zero.
                ' The address must be IPv4, because an IPv6 one adds 16 bytes.
                IPAddr = New Byte(3) {}
                If child.DEV_TYPE_DATA.Equals("42") Then
                    Dim Addrstr As System.Net.IPAddress = System.Net.IPAddress.Parse(FindAttributeValueUnderModel(pNode, "设备存在", "中控IP地址"))
                    IPAddr = Addrstr.GetAddressBytes
                ElseIf child.DEV_TYPE_DATA.Equals("43") Then
                    Dim Addrstr As System.Net.IPAddress = System.Net.IPAddress.Parse(FindAttributeValueUnderModel(pNode, "设备存在", "域控IP地址"))
                    IPAddr = Addrstr.GetAddressBytes
                End If
                mlist.AddRange(IPAddr) 'IP地址
                mlist.AddRange(Segment)
            End If
            ' Grandchildren whose Interface is "DI" or "DO" (case-insensitive through Option
            ' Compare Text) are counted; any other interface adds nothing. RCUNum counts DI
            ' entries and DINum counts DO entries.
            For Each grandchild In child.Nodes
                Dim type As String = grandchild.Interface
                If type = "DI" Then
                    RCUNum(BuildKey) += 1
                    DIList(BuildKey).AddRange(GetDeviceObjectSetting())
                ElseIf type = "DO" Then
                    Dim DONameStr As String = String.Empty
                    Dim DONamebuff() As Byte
                    If Not String.IsNullOrEmpty(grandchild.DefaultAliasName) Then
                        DONameStr = grandchild.DefaultAliasName
                    End If
                    DONamebuff = AliasEncoding.GetBytes(DONameStr)
                    ' ReDim Preserve fixes the name at exactly 32 bytes, padding with zeros or
                    ' cutting longer text; an empty alias becomes 32 zero bytes.
                    ReDim Preserve DONamebuff(31)
                    DINum(BuildKey) += 1
                    DOList(BuildKey).AddRange(DONamebuff)
                Else
                    Continue For
                End If
            Next
        Next
        ' The second pass appends the counts and per-entry data after all children are seen,
        ' because the counts must precede the lists; records follow the dictionary's key
        ' enumeration order.
        For Each Loopkey In DatagroupDic.Keys
            Dim A1 As UInt16 = RCUNum(Loopkey)
            Dim A2 As UInt16 = DINum(Loopkey)
            Dim BBC1() As Byte = DIList(Loopkey).ToArray
            Dim BBC2() As Byte = DOList(Loopkey).ToArray
            DatagroupDic(Loopkey).AddRange(BitConverter.GetBytes(A1))
            DatagroupDic(Loopkey).AddRange(BitConverter.GetBytes(A2))
            DatagroupDic(Loopkey).AddRange(BBC1)
            DatagroupDic(Loopkey).AddRange(BBC2)
            Result.Add(DatagroupDic(Loopkey).ToArray)
        Next
        For p As Integer = 0 To Result.Count - 1
            Dim bbb() As Byte = Result(p).ToArray()
            Console.WriteLine(String.Format("设备编译数据：{0}", ByteToString(bbb.ToArray)))
        Next

        Return Result
    End Function

    ''' <summary>
    ''' 获取设备下的属性值
    ''' </summary>
    ''' <param name="pNode"></param>
    ''' <returns></returns>
    Private Function FindAttributeValueUnderModel(pNode As DeviceModel, groupName As String, attributeName As String) As String
        ' Returns DataDefault of the first attribute named attributeName inside the first matching
        ' group that contains it, or Nothing when none matches; both name tests are
        ' case-sensitive.
        For Each Ccnode In pNode.Config
            If Ccnode.Name.Equals(groupName) Then
                For Each attribute In Ccnode.Attributes
                    If attribute.Name.Equals(attributeName) Then
                        Return attribute.DataDefault
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 获取节点下的属性值
    ''' </summary>
    ''' <param name="pNode"></param>
    ''' <param name="groupName"></param>
    ''' <param name="attributeName"></param>
    ''' <returns></returns>
    Private Function FindNodeValueUnderModel(pNode As DeviceModel, groupName As String, attributeName As String) As String
        ' Unlike the config lookup, this searches the model's node tree: a child node named
        ' groupName, then its sub-node whose Interface matches, returning that sub-node's
        ' LoopAddr.
        For Each Ccnode In pNode.Nodes
            If Ccnode.Name.Equals(groupName) Then
                For Each attribute In Ccnode.Nodes
                    If attribute.Interface.Equals(attributeName) Then
                        Return attribute.LoopAddr
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' RCU模块
    ''' </summary>
    ''' <param name="pNode"></param>
    ''' <returns></returns>
    Private Function FillRCUModelDeviceExsist(pNode As DeviceModel) As Byte()
        ' Gives a controller-side module a record with only type and protocol filled and
        ' everything else zero. With the control byte in front, its 76-byte prefix lines up with
        ' the external record header, where the 64 reserved bytes take the place of the IP and
        ' segment bytes, followed by two zero UInt16 counts.
        Dim List As New List(Of Byte)
        List.Add(CType(pNode.Desc.DevTypeData, Byte)) '设备类型
        List.Add(&H0) '链路地址
        List.Add(&H0) '客控链路地址
        Dim Cers As Integer = 0
        List.AddRange(BitConverter.GetBytes(Cers)) '波特率设置
        List.Add(CType(pNode.Desc.ProtocolVer, Byte)) ' 通信协议版本
        List.Add(&H0) ' 重发次数
        Dim RetryTime As Short = 0
        List.AddRange(BitConverter.GetBytes(RetryTime)) '重发时间
        Dim i(63) As Byte
        List.AddRange(i) '保留字节

        Dim GroupNum As Int16 = 0
        Dim SwithcNum As Int16 = 0
        List.AddRange(BitConverter.GetBytes(GroupNum)) ' 设备组数量
        List.AddRange(BitConverter.GetBytes(SwithcNum)) ' 控制路数数量
        Return List.ToArray
    End Function
    ''' <summary>
    ''' 其他模块
    ''' </summary>
    ''' <param name="pNode"></param>
    ''' <returns></returns>
    Private Function FillModeDeviceExsist(Ccnode As DeviceModelConfigGroup, pNode As DeviceModel) As Byte()
        ' Builds a presence record from one config group: 11 device bytes chosen by attribute name
        ' (missing attributes stay zero, unknown names are ignored), 64 zero bytes, then the group
        ' count, switch count, 4 bytes per group entry and 32 bytes per switch name.
        Dim List As New List(Of Byte)
        Dim Datall(10) As Byte
        For Each attribute In Ccnode.Attributes
            Select Case attribute.Name
                Case "DeviceType"
                    Datall(0) = attribute.DataDefault '设备类型
                Case "DeviceAddr"
                    Datall(1) = attribute.DataDefault '链路地址
                Case "DevicePort"
                    ' The port byte is the only field here taken from DataRangeValue rather than
                    ' DataDefault.
                    Datall(2) = attribute.DataRangeValue '接口类型
                Case "DeviceBaud"
                    Dim Cers As Integer = attribute.DataDefault '波特率设置
                    Dim D() As Byte = BitConverter.GetBytes(Cers)
                    Datall(3) = D(0)
                    Datall(4) = D(1)
                    Datall(5) = D(2)
                    Datall(6) = D(3)
                Case "DeviceVer"
                    Datall(7) = attribute.DataDefault ' 通信协议版本
                Case "DeviceRetryNum"
                    Datall(8) = attribute.DataDefault ' 重发次数
                Case "DeviceRetryTime"
                    Dim RetryTime As Short = attribute.DataDefault '重发时间
                    Dim T() As Byte = BitConverter.GetBytes(RetryTime)
                    Datall(9) = T(0)
                    Datall(10) = T(1)
            End Select
        Next
        List.AddRange(Datall) '设备信息
        Dim Trackhold(63) As Byte
        List.AddRange(Trackhold) '保留字节
        ' The group name must contain "设备组信息"; the text before it selects the node to read, so
        ' "RELAY设备组信息" gives "RELAY". Without that suffix IndexOf returns -1 and Substring throws.
        Dim index As Integer = Ccnode.Name.IndexOf("设备组信息")
        Dim name As String = Ccnode.Name.Substring(0, index)

        Dim GroupList As New List(Of Byte)
        Dim SwitchList As New List(Of Byte)
        Dim Group As DeviceChildNodeClass = Nothing
        Dim Children As DeviceChildNodeClass = Nothing
        ' The prefix "DI" (any case) is read as device groups of 4 bytes each; any other prefix is
        ' read as control channels with 32-byte names.
        Select Case name
            Case "DI"
                Group = FindModelDeviceGroupUnderModel(pNode, "DI")
            Case Else
                Children = FindModelDeviceGroupUnderModel(pNode, name)
        End Select
        Dim GroupNum As UInt16 '设备组数量
        If Group Is Nothing Then
            GroupNum = 0
        Else
            For Each Deviceinfo In Group.Nodes
                GroupNum += 1
                GroupList.AddRange(GetDeviceObjectSetting())
            Next
        End If
        Dim SwithcNum As UInt16 '控制路数数量
        If Children Is Nothing Then
            SwithcNum = 0
        Else
            For Each Deviceinfo In Children.Nodes
                SwithcNum += 1
                Dim DONameBuff() As Byte = Nothing
                ' Channel names here come from Name, while the external-module path uses
                ' DefaultAliasName; an empty name leaves the buffer Nothing, and ReDim Preserve
                ' then makes 32 zero bytes.
                If Not String.IsNullOrEmpty(Deviceinfo.Name) Then
                    DONameBuff = AliasEncoding.GetBytes(Deviceinfo.Name)
                End If
                ReDim Preserve DONameBuff(31)
                SwitchList.AddRange(DONameBuff)
                Console.WriteLine($"{Deviceinfo.DefaultAliasName}{vbCrLf}")
            Next
            Console.WriteLine($"{Children.Name}:{Children.Nodes.Count}:{SwitchList.Count}{vbCrLf}")
        End If
        List.AddRange(BitConverter.GetBytes(GroupNum)) ' 设备组数量
        List.AddRange(BitConverter.GetBytes(SwithcNum)) ' 控制路数数量
        List.AddRange(GroupList.ToArray)
        List.AddRange(SwitchList.ToArray)
        Return List.ToArray
    End Function

    ''' <summary>
    ''' 查找设备触发配置里面的组信息
    ''' </summary>
    ''' <param name="pNode"></param>
    ''' <param name="name"></param>
    ''' <returns></returns>
    Private Function FindModelDeviceGroupUnderModel(pNode As DeviceModel, name As String) As DeviceChildNodeClass
        ' Returns the first child node whose Name equals name ignoring case, or Nothing when there
        ' is none.
        Dim i As DeviceChildNodeClass = Nothing
        For Each device In pNode.Nodes
            If String.Compare(device.Name, name, True) <> 0 Then
            Else
                i = device
                Exit For
            End If
        Next
        Return i
    End Function
    Private Function GetDeviceObjectSetting() As Byte()
        ' Every DI or group entry gets these same four constant bytes; no per-entry data goes into
        ' them.
        Dim Result() As Byte = {&H1, &H2, &H2, &H0}
        Return Result
    End Function

#Region "数据帧处理"
    ''' <summary>
    ''' Wraps each record as 0xCC, 0xC0, a 2-byte length, a 2-byte CRC, a 2-byte sequence number
    ''' starting at 1, a 2-byte total frame count, then the payload. The length counts the 10 header
    ''' bytes too, so a 211-byte header record gives length 221, which is the whole frame.
    ''' </summary>
    Public Function FillDataFrames(data As List(Of Byte())) As List(Of Byte())
        Dim result As New List(Of Byte())
        Dim SendNum As Int16 = 1
        Dim FrameNum As Int16 = data.Count
        Dim currentMaxLength = 0
        For Each item In data
            currentMaxLength += item.Length
            Dim Ctl As New List(Of Byte)
            Ctl.Add(&HCC) '包头
            Ctl.Add(&HC0) '命令类型
            ' The length is an Int16, so a payload longer than 32757 bytes overflows here.
            Dim dl As Int16 = item.Length + 10
            Ctl.AddRange(BitConverter.GetBytes(dl)) '数据长度
            Dim crc16(1) As Byte
            ' The CRC slot is zero while the checksum is computed over the full frame, and the
            ' result then overwrites bytes 4 and 5; a receiver must zero those bytes again before
            ' checking.
            Ctl.AddRange(crc16) 'CRC16校验和
            Ctl.AddRange(BitConverter.GetBytes(SendNum)) '传输序列号
            Ctl.AddRange(BitConverter.GetBytes(FrameNum)) '传输帧数
            Ctl.AddRange(item)
            Dim crcbbb() As Byte = GetCRC16CheckSum(Ctl.ToArray, Ctl.Count) '计算校验和
            Ctl(4) = crcbbb(0)
            Ctl(5) = crcbbb(1)
            SendNum += 1
            result.Add(Ctl.ToArray)
        Next
        Return result
    End Function
    ''' <summary>
    ''' Reflected CRC-16 with start value 0xFFFF, polynomial 0xA001 and no final XOR, which is the
    ''' Modbus CRC-16. It covers the first length bytes of dataBuff and returns the two bytes in
    ''' BitConverter order, low byte first on little-endian machines.
    ''' </summary>
    Public Function GetCRC16CheckSum(ByVal dataBuff() As Byte, ByVal length As Integer) As Byte()
        'calculate crc16,poly=(1010000000000001)
        '反向 八位的CRC16的多项式： Ucrc =0x8005
        Dim crc As UInt32 = &HFFFF
        For WhileIndex As Integer = 0 To length - 1
            crc = crc And &HFFFF
            crc = crc Xor dataBuff(WhileIndex)
            Dim i As Integer = 0
            Do While (i <= 7)
                crc = IIf((crc And &H1) = 0, (crc >> 1), (crc >> 1) Xor &HA001)
                i += 1
            Loop
        Next WhileIndex
        crc = crc And &HFFFF
        ' After the mask the value fits 0..65535, so the text round-trip through UInt16.Parse
        ' cannot overflow.
        Dim tb() As Byte = BitConverter.GetBytes(UInt16.Parse(crc))
        Return tb

    End Function

#End Region
#Region "场景与动作"
    ''' <summary>
    ''' 设备动作
    ''' </summary>
    ''' <param name="DeviceModuleDic"></param>
    ''' <returns></returns>
    Public Function FillDeviceObject(ByRef DeviceModuleDic As Dictionary(Of String, DeviceModel), SwitchConfig As Dictionary(Of String, Dictionary(Of Integer, String)), Grid1 As FlexCell.Grid) As List(Of Byte())
        ' Builds one scene record per SwitchConfig entry that produces at least one action. Keys
        ' are split on ":", and entries whose first part matches the first key's first part take
        ' their header from the host's "DI设备组信息" config. Other entries use the DI node type of
        ' module "part0:part1" and part1 as the address. The key's last part is the condition
        ' number, which becomes 0 if it is not numeric.
        Dim Result As New List(Of Byte())
        Dim SeneNum As Integer = 0
        Dim prNode As DeviceModel
        Dim ConditionNum As Integer = -1
        Dim Condtion As Integer = -1
        Dim gnode As String = String.Empty
        Dim DeviceAlias As String = String.Empty
        Dim condData As DeviceModelConfigGroup
        Dim callNumber As String = String.Empty
        Dim actGrup As Byte()
        Dim GroupNamebuff32(31) As Byte
        Dim ExceMode As Byte
        Dim SceneNum() As Byte = Nothing
        For Each item In SwitchConfig

            ' Entries with two or fewer values are skipped.
            If item.Value.Count - 2 <= 0 Then
                Continue For
            End If
            ' The first key in SwitchConfig's enumeration order marks which entries belong to the
            ' host, so reordering the dictionary changes which header each entry gets.
            Dim pk() As String = SwitchConfig.Keys(0).Split(":")
            Dim tk() As String = item.Key.Split(":")  '将Key值切割 第一个数组是Hostdevice 第二个是TRIGGER
            If tk(0).Equals(pk(0)) Then
                prNode = DeviceModuleDic("HostDevice")
                actGrup = GetActionGroupHread(prNode)
            Else
                prNode = DeviceModuleDic("HostDevice")
                Dim Keystr As String = String.Format("{0}:{1}", tk(0), tk(1))
                Dim newdev As DeviceModel = DeviceModuleDic(Keystr)
                actGrup = GetdevGroupHread(newdev, tk(1))  '获取 场景头 返回标
            End If

            Dim SceneAction As UInt16 = 1 '场景编号
            Dim SceneNumbuff() As Byte = BitConverter.GetBytes(SceneAction)
            Dim ConditionGroupNamebuff() As Byte
            Dim CallNumbuff() As Byte
            Dim ConditionGroupNamebuff32(31) As Byte
            Dim CallNamebuff32(31) As Byte

            Dim ActionGroup As New List(Of Byte())
            Integer.TryParse(tk(tk.Length - 1), ConditionNum)
            Dim bfconditionNum() As Byte = BitConverter.GetBytes(CType(ConditionNum, Int16))
            For Each singleCon In item.Value
                ' Value keys below 9 are skipped. Each remaining key indexes the grid: cell (3,
                ' key) gives the loop number, and cell (2, key - loop + 1) gives the group name;
                ' for key 12 with loop 3 the name comes from cell (2, 10). A failed parse leaves
                ' the loop at 0.
                If singleCon.Key < 9 Then
                    Continue For
                End If
                ' Both branches run the same steps and both pass the host model to GetActionData;
                ' only actGrup, set above, differs between host and non-host entries.
                If tk(0).Equals(pk(0)) Then
                    ' ExceMode is overwritten for each value, so the record carries the mode of
                    ' the last value processed, even one whose action was dropped.
                    ExceMode = GetExecModeDataUnderCondtion(singleCon.Value)
                    If Not String.IsNullOrEmpty(callNumber) Then
                        CallNumbuff = AliasEncoding.GetBytes(callNumber)
                        If CallNumbuff.Length > CallNamebuff32.Length Then
                            System.Array.Copy(CallNumbuff, 0, CallNamebuff32, 0, CallNamebuff32.Length)
                        Else
                            Array.Copy(CallNumbuff, 0, CallNamebuff32, 0, CallNumbuff.Length)
                        End If
                    End If
                    SceneNum = BitConverter.GetBytes(_sceneIndex)
                    Integer.TryParse(Grid1.Cell(3, singleCon.Key).Text, Condtion)
                    gnode = Grid1.Cell(2, singleCon.Key - Condtion + 1).Text

                    Dim ADate() As Byte = GetActionData(gnode, prNode, Condtion, singleCon.Value)
                    If IsNothing(ADate) Then
                        Continue For
                    End If
                    ActionGroup.Add(ADate)
                Else
                    ExceMode = GetExecModeDataUnderCondtion(singleCon.Value)
                    If Not String.IsNullOrEmpty(callNumber) Then
                        CallNumbuff = AliasEncoding.GetBytes(callNumber)
                        If CallNumbuff.Length > CallNamebuff32.Length Then
                            System.Array.Copy(CallNumbuff, 0, CallNamebuff32, 0, CallNamebuff32.Length)
                        Else
                            Array.Copy(CallNumbuff, 0, CallNamebuff32, 0, CallNumbuff.Length)
                        End If
                    End If
                    SceneNum = BitConverter.GetBytes(_sceneIndex)
                    Integer.TryParse(Grid1.Cell(3, singleCon.Key).Text, Condtion)
                    gnode = Grid1.Cell(2, singleCon.Key - Condtion + 1).Text
                    Dim ADate() As Byte = GetActionData(gnode, prNode, Condtion, singleCon.Value)
                    If IsNothing(ADate) Then
                        Continue For
                    End If
                    ActionGroup.Add(ADate)
                End If

            Next
            ' The scene record has a 117-byte header: 3-byte head, action number, condition count,
            ' fixed scene value 1, 8 zero condition bytes, 32-byte name, mode byte, 32-byte call
            ' name, _sceneIndex, and another 32 bytes, then a one-byte action count and 8 bytes
            ' per action. Two actions give 133 bytes.
            If ActionGroup.Count > 0 Then
                Dim SceneGroup As New List(Of Byte)
                SceneGroup.AddRange(actGrup) '场景动作头
                SceneGroup.AddRange(BitConverter.GetBytes(_actionIndex)) '动作编号
                _actionIndex += 1
                SceneGroup.AddRange(bfconditionNum) '添加条件数量
                SceneGroup.AddRange(SceneNumbuff)

                SceneGroup.AddRange(GetConditionDataUnderConditionGroup) '条件设置
                SceneGroup.AddRange(ConditionGroupNamebuff32)
                SceneGroup.Add(ExceMode) '执行模式设置
                SceneGroup.AddRange(CallNamebuff32)
                SceneGroup.AddRange(SceneNum)

                SceneGroup.AddRange(GroupNamebuff32)
                Dim n As UInt16 = CType(ActionGroup.Count, UInt16) '动作数量
                ' The action count is one byte, so more than 255 actions overflows on this
                ' conversion.
                SceneGroup.Add(CType(n, Byte))
                For Each sigle In ActionGroup
                    SceneGroup.AddRange(sigle)
                Next
                Result.Add(SceneGroup.ToArray)
                Console.WriteLine(String.Format("UDP收到的数据：{0}", ByteToString(SceneGroup.ToArray)))
            End If
            ' Entries that pass the value-count check advance the scene number even when no record
            ' is emitted, so scene numbers can skip values.
            _sceneIndex += 1
        Next
        Return Result
    End Function


    ''' <summary>
    ''' Formats each byte as a space and two uppercase hex digits, so {10, 255} becomes " 0A FF".
    ''' </summary>
    Public Function ByteToString(databuff() As Byte)
        Dim svr As String = String.Empty
        For i As Integer = 0 To databuff.Length - 1
            svr += String.Format(" {0}", Hex(databuff(i)).PadLeft(2, "0"))
        Next
        Return svr
    End Function

    Public Function GetDevicegroupChildNodeConfid(devMode As DeviceModel) As DeviceModelConfigGroup
        ' Returns the first config group named exactly "DI", or Nothing.
        For Each Ccnode In devMode.Config
            If Ccnode.Name.Equals("DI") Then
                Return Ccnode
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a 3-byte head: constant 4, the DEV_TYPE_DATA of the last node named "DI" (0 if there
    ''' is none), and Addrstr as a byte; non-numeric text or a value above 255 throws.
    ''' </summary>
    Public Function GetdevGroupHread(devMode As DeviceModel, Addrstr As String) As Byte()
        Dim list As New List(Of Byte)
        Dim fnode1 As Byte = &H4 '模块类型电话
        Dim dev_type As Byte
        Dim paddr As Byte = CType(Addrstr, Byte)
        Dim strct As String = "DI"

        For Each Ccnode In devMode.Nodes
            If Ccnode.Name.Equals(strct) Then

                dev_type = Ccnode.DEV_TYPE_DATA
            End If
        Next
        list.Add(fnode1)
        list.Add(dev_type)
        list.Add(paddr)
        Return list.ToArray

    End Function

    ''' <summary>
    ''' Same 3-byte head shape as GetdevGroupHread, but the type and address come from the "DI设备组信息"
    ''' config attributes; missing attributes leave 0, and a later matching group overrides an
    ''' earlier one.
    ''' </summary>
    Public Function GetActionGroupHread(devMode As DeviceModel) As Byte()
        Dim list As New List(Of Byte)
        Dim fnode1 As Byte = &H4  '模块类型电话
        Dim dev_type As Byte
        Dim paddr As Byte
        Dim strct As String = "DI设备组信息"

        For Each Ccnode In devMode.Config
            If Ccnode.Name.Equals(strct) Then
                For Each attribute In Ccnode.Attributes
                    Select Case attribute.Name
                        Case "DeviceType"
                            dev_type = attribute.DataDefault '设备类型
                        Case "DeviceAddr"
                            paddr = attribute.DataDefault '链路地址
                        Case Else
                            Continue For
                    End Select
                Next

            End If
        Next
        list.Add(fnode1)
        list.Add(dev_type)
        list.Add(paddr)
        Return list.ToArray

    End Function

    ''' <summary>
    ''' Builds an action body that reads _actionIndex without advancing it. Its field order differs
    ''' from FillDeviceObject's record: the mode byte comes before the 32-byte name and the
    ''' condition bytes, the alias fills the first 32-byte name, and the action count is four bytes.
    ''' It returns Nothing when the action text cannot be resolved.
    ''' </summary>
    Public Function GetActionGroupBody(FDeviceLoop As Integer, Count As Integer, DeviceAlias As String, DevGroupName As String, devMode As DeviceModel, DeviceLoop As Integer, straction As String) As Byte()
        Dim ActionGroupList As New List(Of Byte)
        Dim SceneCondLoop() As Byte = BitConverter.GetBytes(CType(FDeviceLoop, Int16))
        ActionGroupList.AddRange(BitConverter.GetBytes(_actionIndex)) '场景编号
        ActionGroupList.AddRange(SceneCondLoop)

        Dim ConditionNum As UInt16 = &H1
        Dim ConditionNumbuff() As Byte = BitConverter.GetBytes(ConditionNum)

        Dim SceneNum() As Byte = BitConverter.GetBytes(_sceneIndex)
        ActionGroupList.AddRange(ConditionNumbuff) '条件数量
        Dim ConditionGroupNamebuff() As Byte
        Dim ConditionGroupNamebuff32(31) As Byte
        ActionGroupList.AddRange(New Byte() {GetExecModeDataUnderCondtion(straction)}) '执行模式设置

        ActionGroupList.AddRange(ConditionGroupNamebuff32)
        ActionGroupList.AddRange(GetConditionDataUnderConditionGroup) '条件设置

        Dim deviceNamebuff() As Byte
        Dim deviceNamebuff32(31) As Byte
        If Not String.IsNullOrEmpty(DeviceAlias) Then
            deviceNamebuff = AliasEncoding.GetBytes(DeviceAlias)
            If deviceNamebuff.Length > deviceNamebuff32.Length Then
                System.Array.Copy(deviceNamebuff, 0, deviceNamebuff32, 0, deviceNamebuff32.Length)
            Else
                Array.Copy(deviceNamebuff, 0, deviceNamebuff32, 0, deviceNamebuff.Length)
            End If
        End If
        ActionGroupList.AddRange(deviceNamebuff32)
        ActionGroupList.AddRange(SceneNum)
        Dim GroupName() As Byte
        Dim GroupName32(31) As Byte
        ActionGroupList.AddRange(GroupName32)

        ' Count is an Integer, so this writes four bytes, unlike the single count byte in
        ' FillDeviceObject.
        ActionGroupList.AddRange(BitConverter.GetBytes(Count)) '动作数量
        Dim aDate() As Byte = GetActionData(DevGroupName, devMode, DeviceLoop, straction)
        If IsNothing(aDate) Then
            Return Nothing
        End If
        ActionGroupList.AddRange(aDate)
        Return ActionGroupList.ToArray
    End Function
    Private Function GetActionData(DevGroupName As String, devMode As DeviceModel, DeviceLoop As Integer, straction As String) As Byte()
        ' Returns 8 bytes: type and address from the "<group>设备组信息" config, the loop as an Int16,
        ' two action bytes, then 0 and 1. For example, group "RELAY" with loop 3 gives type,
        ' address, 03, 00, a0, a1, 00, 01.
        Dim Result() As Byte = New Byte(7) {}
        Dim strct As String = String.Format("{0}设备组信息", DevGroupName)
        Dim dev_type As Byte
        Dim paddr As Byte

        For Each Ccnode In devMode.Config
            If Ccnode.Name.Equals(strct) Then
                For Each attribute In Ccnode.Attributes
                    Select Case attribute.Name
                        Case "DeviceType"
                            dev_type = attribute.DataDefault '设备类型
                        Case "DeviceAddr"
                            paddr = attribute.DataDefault '链路地址
                        Case Else
                            Continue For
                    End Select
                Next
            End If
        Next
        Result(0) = dev_type
        Result(1) = paddr
        ' A loop number above 32767 overflows the Int16 conversion.
        Dim loopAddrbbb() As Byte = BitConverter.GetBytes(CType(DeviceLoop, Int16))
        Array.Copy(loopAddrbbb, 0, Result, 2, loopAddrbbb.Length)
        Dim act() As Byte = GetSymbolicAction(DevGroupName, straction)

        If IsNothing(act) Then
            Return Nothing
        End If
        Result(4) = act(0)
        Result(5) = act(1)
        Result(6) = &H0
        Result(7) = &H1

        Return Result
    End Function

    ''' <summary>
    ''' Maps the action text to two bytes by group type, compared case-insensitively. For "RELAY",
    ''' four specific one-character strings map to 1 or 2 in the first byte, and anything else
    ''' returns Nothing. "Dimming" and "DO" return two zero bytes. For "MUSIC", comma-separated
    ''' numbers are packed as described below.
    ''' </summary>
    Public Function GetSymbolicAction(modetyupe As String, straction As String) As Byte()
        Dim bytearr(1) As Byte
        Select Case modetyupe
            Case "RELAY"
                Select Case straction
                    Case Chr(-24116).ToString
                        bytearr(0) = &H1
                    Case Chr(-23592).ToString
                        bytearr(0) = &H2
                    Case Chr(-24080).ToString
                        bytearr(0) = &H1
                    Case Chr(-24075).ToString
                        bytearr(0) = &H2
                    Case Else
                        Return Nothing
                End Select
            Case "Dimming", "DO"


            Case "MUSIC"
                Dim strao() As String = straction.Split(",")
                Dim x As Integer = 0
                Dim y As Integer = 0
                Dim z As Integer = 0
                ' With two or three parts the first part goes to the high nibble and the second to
                ' the low nibble, and a third part fills the second byte; "2,5,9" gives 0x25 and
                ' 9. Four or more parts leave both bytes zero.
                Select Case strao.Count
                    Case 1
                        x = strao(0)
                    Case 2
                        x = strao(1)
                        y = strao(0)
                    Case 3
                        x = strao(1)
                        y = strao(0)
                        z = strao(2)
                End Select
                ' Nothing limits x to four bits, so x above 15 overlaps the y bits, and a combined
                ' value above 255 overflows the Byte assignment.
                bytearr(0) = bytearr(0) Or x << 0
                bytearr(0) = bytearr(0) Or y << 4
                bytearr(1) = z
            Case Else
                Return Nothing
        End Select
        Return bytearr

    End Function

    ''' <summary>
    ''' Always eight zero bytes for the condition settings.
    ''' </summary>
    Private Function GetConditionDataUnderConditionGroup() As Byte()
        Dim List As New List(Of Byte)
        For i As Integer = 1 To 8
            List.Add(&H0)
        Next
        Return List.ToArray
    End Function
    ''' <summary>
    ''' Defaults to 1 for unrecognized text. The four strings shared with the RELAY branch are
    ''' grouped differently here: the first two give mode 1 and the last two give mode 2, while
    ''' GetSymbolicAction alternates 1, 2, 1, 2 across the same order.
    ''' </summary>
    Private Function GetExecModeDataUnderCondtion(straction As String) As Byte
        Dim DateByte As Integer = &H1
        Select Case straction
            Case Chr(-24116).ToString
                DateByte = &H1
            Case Chr(-23592).ToString
                DateByte = &H1
            Case Chr(-24080).ToString
                DateByte = &H2
            Case Chr(-24075).ToString
                DateByte = &H2
        End Select
        Return CType(DateByte, Byte)
    End Function
#End Region

End Class
