' Encodes a room's device configuration model into byte records for the controller, and also
' builds a configuration header, saves the grid and generates a virtual-card loop SQL statement.
' FillExternalModelDeviceExsist reads attributes through the FindAttribute/FindNode helpers,
' groups child classes into records, appends per-item settings from GetDeviceObjectSetting and
' names, then appends the records from SelfCheckingPower. The methods share the partial class's
' _grd grid, Dic_Devicemodel and AliasEncoding. Multi-byte integers come from BitConverter, so
' their byte order is the machine's, normally little-endian. Option Compare Text makes Select Case
' string matches case-insensitive, but the many .Equals calls stay ordinal and case-sensitive.
Option Compare Text
Imports System.Text
Imports FlexCell
Imports ARSoft.Tools.Net
Imports System.Net
Imports Newtonsoft.Json
Imports NordaVik.GridModel
Imports NordaVik.GridModel.DeviceEventModel

Partial Public Class TableInteraction
#Region "字节数组与字符串之间的转换"
    ''' <summary>
    ''' Builds one record per distinct DEV_TYPE_DATA and PROTOCOL_VER pair among pNode's child
    ''' classes. Each record is a 76-byte header, a 2-byte settings count, a 2-byte name count, 4
    ''' bytes per DI item and 32 bytes per DO item. For example, 2 DI and 1 DO items give 76 + 4 + 8
    ''' + 32 = 120 bytes. Self-check records are appended after these.
    ''' </summary>
    Private Function FillExternalModelDeviceExsist(ByVal pNode As DeviceModel, ByVal hostNode As DeviceModel) As List(Of Byte())
        Dim dataBuffer As List(Of Byte()) = New List(Of Byte())
        Dim modelKey As String = ""
        Dim devInterface As Byte() = New Byte(3) {}
        Dim devTimeout As Byte() = New Byte(1) {}
        Dim bleName As Byte() = New Byte(59) {}
        Dim centerIP As Byte() = New Byte(3) {}
        Dim devRecord As Dictionary(Of String, List(Of Byte)) = New Dictionary(Of String, List(Of Byte))
        Dim devSetCnt As Dictionary(Of String, UShort) = New Dictionary(Of String, UShort)
        Dim devNameCnt As Dictionary(Of String, UShort) = New Dictionary(Of String, UShort)
        Dim devSetBuff As Dictionary(Of String, List(Of Byte)) = New Dictionary(Of String, List(Of Byte))
        Dim devNameBuf As Dictionary(Of String, List(Of Byte)) = New Dictionary(Of String, List(Of Byte))
        ' Only the second space-separated token of the baud attribute is used. For example, "x
        ' 9600" becomes Int32 9600, which is bytes 80 25 00 00 on a little-endian machine.
        Dim baudParts As String() = FindAttributeValueUnderModel(pNode, "设备存在", "波特率").Split(CType(" ", Char()))
        devInterface = BitConverter.GetBytes(CInt(baudParts(1)))
        devTimeout = BitConverter.GetBytes(CShort(FindAttributeValueUnderModel(pNode, "设备存在", "重发时间")))
        ' Assigning CInt to a Byte throws an OverflowException for values outside 0..255. The same
        ' applies to every Byte assigned this way below.
        Dim devPBPort As Byte = CInt(FindAttributeValueUnderModel2(pNode, "设备存在", "拨码地址"))
        ' Looks in the host node's "RS485" class for the child whose Interface equals this
        ' device's DevInterface, and uses that child's LoopAddr.
        Dim devParPort As Byte = CInt(FindNodeValueUnderModel(hostNode, "RS485", pNode.Desc.DevInterface))
        Dim devWaterNoValve As Byte = 0
        Dim devCParent As Byte = 0
        Dim devCPAddr As Byte = 0
        Dim devCPPort As Byte = 0
        Dim devNameArr As Byte() = New Byte(9) {}
        ' The UTF-8 BleName is copied into bleName starting at offset 8. A name longer than 52
        ' bytes does not fit in the 60-byte block, and Array.Copy throws.
        If FindAttributeUnderModel(pNode, "设备存在", "BleName") Then
            Dim sValue As String = FindAttributeValueUnderModel2(pNode, "设备存在", "BleName")
            devNameArr = Encoding.UTF8.GetBytes(sValue)
            Array.Copy(devNameArr, 0, bleName, 8, devNameArr.Length)
            ' This matches bleName(8) as just copied, so writing it back at byte 8 later leaves
            ' the name intact unless a later source overrides it.
            devWaterNoValve = devNameArr(0)
        End If
        If FindAttributeUnderModel(pNode, "设备存在", "父设备类型") Then
            devCParent = CInt(FindAttributeValueUnderModel(pNode, "设备存在", "父设备类型"))
        End If
        If FindAttributeUnderModel(pNode, "设备存在", "父设备地址") Then
            devCPAddr = CInt(FindAttributeValueUnderModel(pNode, "设备存在", "父设备地址"))
        End If
        If FindAttributeUnderModel(pNode, "设备存在", "父设备端口") Then
            Dim sarry As String() = FindAttributeValueUnderModel(pNode, "设备存在", "父设备端口").Split(CType(" ", Char()))
            devCPPort = CInt(sarry(0))
        End If
        ' Overrides the first BleName byte. The curtain description below can override it again,
        ' so the last source found wins.
        If FindAttributeUnderModel(pNode, "设备存在", "水机无阀") Then
            Dim sarry As String() = FindAttributeValueUnderModel(pNode, "设备存在", "水机无阀").Split(CType(" ", Char()))
            devWaterNoValve = CInt(sarry(0))
        End If
        For Each node As DeviceChildNodeClass In pNode.Nodes
            ' For an RS485_Curtain class, the fourth comma-separated field of the device
            ' description takes byte 8. For example, "a,b,c,7" sets it to 7.
            If node.Name.Equals("RS485_Curtain") And Not IsNothing(pNode.Desc.DevDescription) Then
                Dim sarry As String() = pNode.Desc.DevDescription.Split(CType(",", Char()))
                If sarry.Length > 3 Then
                    devWaterNoValve = CInt(sarry(3))
                    Exit For
                End If
            End If
        Next
        ' Fixed positions in the 60-byte block are 0 for parent type, 1 for parent address, 2 for
        ' parent port and 8 for the water/valve byte. Bytes 3..7 receive weak-input ports 1..5
        ' below.
        bleName(0) = devCParent
        bleName(1) = devCPAddr
        bleName(2) = devCPPort
        bleName(8) = devWaterNoValve
        ' devCPPort is reused here only as a temporary. bleName(2) has already been written, so it
        ' keeps the parent port.
        For p As Integer = 1 To 5
            If FindAttributeUnderModel(pNode, "设备存在", String.Format("弱电输入{0}", p)) Then
                Dim sarry As String() = FindAttributeValueUnderModel(pNode, "设备存在", String.Format("弱电输入{0}", p)).Split(CType(" ", Char()))
                devCPPort = CInt(sarry(0))
                bleName(2 + p) = devCPPort
            End If
        Next
        If Not IsNothing(pNode.Desc.DevTypeData) Then
            ' For type "55", grid rows of this device overwrite bytes 8-9 or 10-11 with the Int16
            ' in column 3. The choice depends on whether column 6's first comma field is "1" or
            ' "2". A later matching row overwrites an earlier one.
            If pNode.Desc.DevTypeData.Equals("55") Then
                Dim trg As CtabRange = GetRowDevNametabRange(pNode.Name, 1, 7)
                If Not IsNothing(trg) Then
                    Dim y As Integer, sArr As String(), sName As String, sValue As Byte()
                    For y = trg.fr To trg.lr
                        sArr = _grd.Cell(y, 6).Text.Split(CType(",", Char()))
                        sName = _grd.Cell(y, 3).Text
                        ' CShort throws if column 3 is not a number within the Int16 range.
                        sValue = BitConverter.GetBytes(CShort(sName))
                        If sArr(0).Equals("1") Then
                            Array.Copy(sValue, 0, bleName, 8, sValue.Length)
                        ElseIf sArr(0).Equals("2") Then
                            Array.Copy(sValue, 0, bleName, 10, sValue.Length)
                        End If
                    Next
                End If
            End If
        End If
        For Each node As DeviceChildNodeClass In pNode.Nodes
            modelKey = node.DEV_TYPE_DATA + "," + node.PROTOCOL_VER
            ' devRecord and the four count/buffer dictionaries are keyed identically. Together
            ' they collect every class sharing a type and protocol pair into one record.
            If Not devRecord.ContainsKey(modelKey) Then
                devRecord.Add(modelKey, New List(Of Byte))
                devSetCnt.Add(modelKey, 0)
                devNameCnt.Add(modelKey, 0)
                devSetBuff.Add(modelKey, New List(Of Byte))
                devNameBuf.Add(modelKey, New List(Of Byte))
                ' The header order is 0x03, type, dial address, parent port, 4-byte baud, protocol
                ' version, retry count, 2-byte resend time, 4-byte IP and the 60-byte block. It is
                ' written once per key, so the first class seen for that key decides it.
                With devRecord(modelKey)
                    .Add(&H3)
                    .Add(node.DEV_TYPE_DATA)
                    .Add(devPBPort)
                    .Add(devParPort)
                    .AddRange(devInterface)
                    .Add(node.PROTOCOL_VER)
                    ' The retry count is converted to a byte, so values above 255 throw.
                    .Add(CInt(FindAttributeValueUnderModel(pNode, "设备存在", "重发次数")))
                    .AddRange(devTimeout)
                    centerIP = New Byte(3) {}
                    If node.DEV_TYPE_DATA.Equals("42") Then
                        Dim ct_ipaddress As IPAddress = IPAddress.Parse(FindAttributeValueUnderModel(pNode, "设备存在", "中控IP地址"))
                        centerIP = ct_ipaddress.GetAddressBytes()
                    ElseIf node.DEV_TYPE_DATA.Equals("43") Then
                        Dim dom_ipaddress As IPAddress = IPAddress.Parse(FindAttributeValueUnderModel(pNode, "设备存在", "域控IP地址"))
                        centerIP = dom_ipaddress.GetAddressBytes()
                    End If
                    ' centerIP is cleared for each key and set only for types "42" and "43". An
                    ' IPv4 address gives the 4 bytes this layout expects.
                    .AddRange(centerIP)
                    .AddRange(bleName)
                End With
            End If
            ' Items of every class under the same key add to one counter and buffer. Their order
            ' within the buffer follows the enumeration order of pNode.Nodes and node.Nodes.
            For Each item As DeviceChildNode In node.Nodes
                Select Case item.Interface
                    Case "DI"
                        devSetCnt(modelKey) += 1
                        ' Each DI item contributes the 4-byte pattern chosen for its DefaultClass.
                        devSetBuff(modelKey).AddRange(GetDeviceObjectSetting(pNode.Name, item.DefaultClass))
                    Case "DO"
                        Dim bufferName As String = String.Empty
                        If Not String.IsNullOrEmpty(item.DefaultAliasName) Then
                            bufferName = item.DefaultAliasName
                        End If
                        Dim dataArray As Byte() = AliasEncoding.GetBytes(bufferName)
                        ' ReDim Preserve fixes the name at 32 bytes. Shorter names are zero-padded
                        ' and longer ones are truncated at byte 32.
                        ReDim Preserve dataArray(31)
                        devNameCnt(modelKey) += 1
                        devNameBuf(modelKey).AddRange(dataArray)
                    Case Else
                End Select
            Next
        Next
        ' The counts and item buffers can only be appended after all classes are scanned, because
        ' every class sharing a key adds to the same totals.
        For Each key As String In devRecord.Keys
            Dim setCnt As UShort = devSetCnt(key)
            Dim nameCnt As UShort = devNameCnt(key)
            Dim setBuffer As Byte() = devSetBuff(key).ToArray()
            Dim nameBuf As Byte() = devNameBuf(key).ToArray()
            devRecord(key).AddRange(BitConverter.GetBytes(setCnt))
            devRecord(key).AddRange(BitConverter.GetBytes(nameCnt))
            devRecord(key).AddRange(setBuffer)
            devRecord(key).AddRange(nameBuf)
            dataBuffer.Add(devRecord(key).ToArray())
        Next
        ' Writes each compiled record as hex to the console, and changes nothing in dataBuffer.
        For Index As Integer = 0 To dataBuffer.Count - 1
            Dim _DevDatad As Byte() = dataBuffer(Index).ToArray()
            System.Console.WriteLine(String.Format("设备编译数据：{0}", ByteToString(_DevDatad.ToArray())))
        Next
        Dim pb_bus As List(Of Byte()) = SelfCheckingPower(pNode)
        If IsNothing(pb_bus) AndAlso pb_bus.Count = 0 Then
        Else
            dataBuffer.AddRange(pb_bus.ToArray())
        End If
        Return dataBuffer
    End Function

    ''' <summary>
    ''' Produces 9-byte self-check records, but only for devices on "PB_BUS_LINE". Each DO item of a
    ''' type 49, 50 or 51 class gives 0x07, the type, the dial address, then the Int16 loop address
    ''' and the lower and upper power limits.
    ''' </summary>
    Public Function SelfCheckingPower(ByVal pNode As DeviceModel) As List(Of Byte())
        Dim dataBuffer As List(Of Byte()) = New List(Of Byte())
        If Not pNode.Desc.DevInterface.Equals("PB_BUS_LINE") Then Return dataBuffer
        For Each mnode_ As DeviceChildNodeClass In pNode.Nodes
            If mnode_.DEV_TYPE_DATA.Equals("49") OrElse mnode_.DEV_TYPE_DATA.Equals("50") OrElse mnode_.DEV_TYPE_DATA.Equals("51") Then
                Dim modelAddr As Byte = &H7
                Dim devPBPort As Byte = CInt(FindAttributeValueUnderModel2(pNode, "设备存在", "拨码地址"))
                Dim DevnodeType As Byte = mnode_.DEV_TYPE_DATA
                For Each n As DeviceChildNode In mnode_.Nodes
                    Select Case n.Interface
                        Case "DI"
                        Case "DO"
                            Dim dataCur As List(Of Byte) = New List(Of Byte)()
                            ' The attribute name is built from the item's loop address. For
                            ' example, LoopAddr 3 reads "回路3自检功率下限" and "回路3自检功率上限".
                            Dim lowPower As Integer = CInt(FindAttributeValueUnderModel(pNode, "设备存在", String.Format("回路{0}自检功率下限", n.LoopAddr)))
                            Dim upPower As Integer = CInt(FindAttributeValueUnderModel(pNode, "设备存在", String.Format("回路{0}自检功率上限", n.LoopAddr)))
                            dataCur.Add(modelAddr)
                            dataCur.Add(DevnodeType)
                            dataCur.Add(devPBPort)
                            dataCur.AddRange(BitConverter.GetBytes(CShort(n.LoopAddr)))
                            dataCur.AddRange(BitConverter.GetBytes(CShort(lowPower)))
                            ' CShort throws for limits outside the Int16 range.
                            dataCur.AddRange(BitConverter.GetBytes(CShort(upPower)))
                            dataBuffer.Add(dataCur.ToArray())
                        Case Else
                    End Select
                Next
            End If
        Next
        Return dataBuffer
    End Function

    ''' <summary>
    ''' Maps an input class to a fixed 4-byte settings pattern. KEY gets a different first byte when
    ''' the device name equals hostname.
    ''' </summary>
    Private Function GetDeviceObjectSetting(ByVal devname As String, ByVal nodetype As String) As Byte()
        Dim dataArray As Byte()
        Select Case nodetype
            Case "KEY"
                dataArray = If(devname.Equals(hostname), New Byte() {&H3, &H2, &H2, &H0}, New Byte() {&H1, &H2, &H2, &H0})
            Case "RKEY"
                dataArray = New Byte() {&H1, &H0, &H0, &H64}
            Case "PIR"
                dataArray = New Byte() {&H2, &H2, &H3C, &H0}
            Case "DRY"
                dataArray = New Byte() {&H3, &H2, &H2, &H0}
            Case "SLIDER"
                dataArray = New Byte() {&H2, &H2, &H2, &H0}
            Case "CARD", "PELRETIA_CARD", "LOCK"
                dataArray = New Byte() {&H0, &H1, &H0, &H0}
            Case "Virtual_Card"
                dataArray = New Byte() {&H2, &H0, &H0, &H0}
            Case "MUSIC"
                dataArray = New Byte() {&H1, &H0, &H0, &H0}
            Case "Carbon_Device", "Scene_Restore"
                dataArray = New Byte() {&H1, &H0, &H0, &H0}
            Case Else
        End Select
        Return dataArray
    End Function

    ''' <summary>
    ''' Formats bytes as uppercase hex with a leading space before each byte. For example, {3, 42}
    ''' gives " 03 2A", and an empty array gives "".
    ''' </summary>
    Public Function ByteToString(ByVal databuff As Byte()) As Object
        Dim ch As String = String.Empty
        For i As Integer = 0 To databuff.Length - 1
            ch += String.Format(" {0}", Hex(databuff(i)).PadLeft(2, "0"))
        Next
        Return ch
    End Function

#End Region
    ''' <summary>
    ''' Returns DataDefault of the first attribute named attributeName inside the first group named
    ''' groupName that contains it. It returns Nothing when no match is found. The comparisons use
    ''' ordinal, case-sensitive Equals.
    ''' </summary>
    Private Function FindAttributeValueUnderModel(ByVal pNode As DeviceModel, ByVal groupName As String, ByVal attributeName As String) As String
        Dim sValue As String
        For Each GroupNode As DeviceModelConfigGroup In pNode.Config
            If GroupNode.Name.Equals(groupName) Then
                For Each AttributeNode As DeviceChildNodeAttribute In GroupNode.Attributes
                    If AttributeNode.Name.Equals(attributeName) Then
                        sValue = AttributeNode.DataDefault
                        Return sValue
                    End If
                Next
            End If
        Next
        Return sValue
    End Function

    ''' <summary>
    ''' Same search as FindAttributeValueUnderModel, but returns the attribute's Value rather than
    ''' DataDefault.
    ''' </summary>
    Private Function FindAttributeValueUnderModel2(ByVal pNode As DeviceModel, ByVal groupName As String, ByVal attributeName As String) As String
        Dim sValue As String
        For Each GroupNode As DeviceModelConfigGroup In pNode.Config
            If GroupNode.Name.Equals(groupName) Then
                For Each AttributeNode As DeviceChildNodeAttribute In GroupNode.Attributes
                    If AttributeNode.Name.Equals(attributeName) Then
                        sValue = AttributeNode.Value
                        Return sValue
                    End If
                Next
            End If
        Next
        Return sValue
    End Function

    ''' <summary>
    ''' Searches child classes instead of config groups, matching a child's Interface, and returns
    ''' that child's LoopAddr as text.
    ''' </summary>
    Private Function FindNodeValueUnderModel(ByVal pNode As DeviceModel, ByVal groupName As String, ByVal attributeName As String) As String
        Dim sValue As String
        For Each GroupNode As DeviceChildNodeClass In pNode.Nodes
            If GroupNode.Name.Equals(groupName) Then
                For Each AttributeNode As DeviceChildNode In GroupNode.Nodes
                    If AttributeNode.Interface.Equals(attributeName) Then
                        sValue = AttributeNode.LoopAddr
                        Return sValue
                    End If
                Next
            End If
        Next
        Return sValue
    End Function

    ''' <summary>
    ''' Builds a fixed 79-byte record that contains only the device type and protocol version. All
    ''' counts, times and the 64-byte block are zero.
    ''' </summary>
    Private Function FillRCUModelDeviceExsist(ByVal pNode As DeviceModel) As Byte()
        Dim list As List(Of Byte) = New List(Of Byte)
        list.Add(pNode.Desc.DevTypeData)
        list.Add(&H0)
        list.Add(&H0)
        Dim packageKey As Integer = 0
        list.AddRange(BitConverter.GetBytes(packageKey))
        list.Add(pNode.Desc.ProtocolVer)
        list.Add(&H0)
        Dim registerTime As Short = 0
        list.AddRange(BitConverter.GetBytes(registerTime))
        Dim commandName As Byte() = New Byte(63) {}
        list.AddRange(commandName)
        Dim setCnt As Short = 0
        Dim nameCnt As Short = 0
        list.AddRange(BitConverter.GetBytes(setCnt))
        list.AddRange(BitConverter.GetBytes(nameCnt))
        Return list.ToArray()
    End Function

    '配置信息  和 对应编号Uid设置
    Public Function FillConfigInfo(ByVal configInfo As GridModel.DeviceEventModel.ConfigInfoStuct, ByVal adevName As String) As List(Of Byte)
        ' The config block is laid out as version, author(32), tool version(4), release time(7),
        ' hotel name(32), hotel code(4), group name(32), room type(32), file version(3), device
        ' name(64) and an Int16. That totals 213 bytes.
        Dim dataBuffer As List(Of Byte()) = New List(Of Byte())
        Const structExternVersion As Byte = 1
        Dim bufferdata As List(Of Byte) = New List(Of Byte)()
        Dim sValue As Integer = 0
        bufferdata.Add(structExternVersion)     '添加版本号 
        Dim dataArray As Byte() = AliasEncoding.GetBytes(configInfo.Author.Trim())
        Dim dataToCopy As Byte() = New Byte(31) {}
        ' Each text field is encoded with AliasEncoding, then truncated to or zero-padded to its
        ' fixed width. The same clamping repeats for every string field below.
        If dataArray.Length > 32 Then
            sValue = 32
        Else
            sValue = dataArray.Length
        End If
        Array.Copy(dataArray, dataToCopy, sValue)
        bufferdata.AddRange(dataToCopy)
        Dim stringpart As String() = configInfo.ConfigToolVersion.Split(CType(".", Char()))
        Dim versionArr As Byte() = New Byte(3) {}
        versionArr(0) = CByte(Val(stringpart(0)))
        versionArr(1) = CByte(Val(stringpart(1)))
        versionArr(2) = CByte(Val(stringpart(2)))
        versionArr(3) = CByte(Val(stringpart(3)))
        bufferdata.AddRange(versionArr)
        Dim buffer As Byte() = New Byte(6) {}
        ' The year is stored high byte first. For example, a year of 1000 gives 3 and 232. The
        ' remaining fields take one byte each.
        buffer(0) = configInfo.ReleaseDate.Year \ 256
        buffer(1) = configInfo.ReleaseDate.Year Mod 256
        buffer(2) = configInfo.ReleaseDate.Month
        buffer(3) = configInfo.ReleaseDate.Day
        buffer(4) = configInfo.ReleaseDate.Hour
        buffer(5) = configInfo.ReleaseDate.Minute
        buffer(6) = configInfo.ReleaseDate.Second
        bufferdata.AddRange(buffer)
        Dim ch As Byte() = AliasEncoding.GetBytes(configInfo.HotelName.Trim())
        Dim hotelname As Byte() = New Byte(31) {}
        If ch.Length > 32 Then
            sValue = 32
        Else
            sValue = ch.Length
        End If
        Array.Copy(ch, hotelname, sValue)
        bufferdata.AddRange(hotelname)
        Dim buffHotelCode As Byte() = iByte4(configInfo.HotelCode)
        bufferdata.AddRange(buffHotelCode)
        Dim arr As Byte() = AliasEncoding.GetBytes(configInfo.HotelGroupName.Trim())
        Dim hotelgroupname As Byte() = New Byte(31) {}
        If arr.Length > 32 Then
            sValue = 32
        Else
            sValue = arr.Length
        End If
        Array.Copy(arr, hotelgroupname, sValue)
        bufferdata.AddRange(hotelgroupname)
        Dim valTname As Byte() = AliasEncoding.GetBytes(configInfo.RoomTypeName.Trim())
        If valTname.Length > 32 Then
            sValue = 32
        Else
            sValue = valTname.Length
        End If
        Dim roomtypename As Byte() = New Byte(31) {}
        Array.Copy(valTname, roomtypename, sValue)
        bufferdata.AddRange(roomtypename)
        ' Only the low three bytes of CfgFileVersion are kept.
        Dim buffcfgFileVer As Byte() = iByte3(configInfo.CfgFileVersion)
        bufferdata.AddRange(buffcfgFileVer)
        Dim avgDevName As String = adevName.Trim()
        Dim ssvargDevName As Byte() = AliasEncoding.GetBytes(avgDevName)
        Dim avgdevNameValue As Byte() = New Byte(63) {}
        If ssvargDevName.Length > 64 Then
            sValue = 64
        Else
            sValue = ssvargDevName.Length
        End If
        Array.Copy(ssvargDevName, avgdevNameValue, sValue)
        bufferdata.AddRange(avgdevNameValue)
        Dim dVyypmMax As Short = 0
        Try
            ' Grid cell (3,7) supplies a signed value. Anything unparsable or outside -24..24
            ' becomes 0.
            dVyypmMax = CShort(_grd.Cell(3, 7).Text)
            If dVyypmMax < -24 OrElse dVyypmMax > 24 Then
                dVyypmMax = 0
            End If
        Catch ex As Exception
            dVyypmMax = 0
        End Try
        Dim buffdVyypmMax As Byte() = BitConverter.GetBytes(dVyypmMax)
        bufferdata.AddRange(buffdVyypmMax)
        Return bufferdata
    End Function

    ''' <summary>
    ''' Returns the four BitConverter bytes of i unchanged, in the machine's byte order.
    ''' </summary>
    Public Function iByte4(ByVal i As Integer) As Byte()
        Dim buff As Byte() = New Byte(3) {}
        Dim buffer As Byte() = BitConverter.GetBytes(i)
        buff(3) = buffer(3)
        buff(2) = buffer(2)
        buff(1) = buffer(1)
        buff(0) = buffer(0)
        Return buff
    End Function

    ''' <summary>
    ''' Keeps the first three BitConverter bytes. For example, 0x01020304 gives 04 03 02 on a
    ''' little-endian machine, so any value above 0xFFFFFF loses its top byte.
    ''' </summary>
    Public Function iByte3(ByVal i As Integer) As Byte()
        Dim buff As Byte() = New Byte(2) {}
        Dim buffer As Byte() = BitConverter.GetBytes(i)
        buff(2) = buffer(2)
        buff(1) = buffer(1)
        buff(0) = buffer(0)
        Return buff
    End Function

    '保存
    ''' <summary>
    ''' 保存文件到Exle表格
    ''' </summary>
    Public Function SaveToExle(ByVal g_XmlPath As String)
        ' Exports the grid through FlexCell. Any exception is turned into a False result instead
        ' of propagating.
        Try
            _grd.ExportToExcel(g_XmlPath, False, False)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    '保存
    ''' <summary>
    ''' 保存文件到xlm指定目录 文件文件名为配置文件名
    ''' </summary>
    Public Function Save(ByVal g_XmlPath As String) As Boolean
        Try
            ' Saving is delegated to DrSeverGrid, which is given the device models, action
            ' configuration, grid and the basic-class and condition file names. Both a False
            ' result and an exception yield False.
            Dim sever As DrSeverGrid = New DrSeverGrid(Dic_Devicemodel, Dic_ActionConfiguration, _grd, BasicClassFilename, ConditionFileName)
            If Not sever.Save(g_XmlPath) Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Sub test()
        ' Prints the lock state of rows 5..20, columns 1..10 and each cell in that block to the
        ' console.
        For i As Integer = 5 To 20
            Console.WriteLine(String.Format("Rows :{0} VAL ：{1}", i, _grd.Row(i).Locked))
            For j As Integer = 1 To 10
                Console.WriteLine(String.Format("cols :{0} VAL ：{1}", j, _grd.Column(j).Locked))
                Console.WriteLine(String.Format("cell :{0}，{1} VAL ：{2}", i, j, _grd.Cell(i, j).Locked))
            Next
        Next

        ' Unlocks column 1 and rows 8 and 9, then clears the contents and formatting of cells
        ' (8,1) to (9,1) and leaves them unlocked.
        _grd.Column(1).Locked = False
        _grd.Row(9).Locked = False
        _grd.Row(8).Locked = False

        Dim range As Range = _grd.Range(8, 1, 9, 1)
        range.ClearAll()
        range.Locked = False
        range = Nothing
    End Sub

    Private Function EscapeLoopLogSqlValue(ByVal value As String) As String
        ' Doubles backslashes and single quotes so the value can sit inside a single-quoted SQL
        ' literal. For example, O'Neil becomes O''Neil.
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Builds a MySQL-style upsert with one loopN column per child item of each "Virtual_Card" DO
    ''' class that has a description of at least two comma fields. Combination_ID is the hotel and
    ''' room type IDs joined with "_".
    ''' </summary>
    Public Function tbl_room_ble_devlistInsert(ByVal HotelID As String, ByVal RoomTypeID As String) As String
        Dim sql As String = ""
        Dim arr As String()
        Dim combination_ID As String = String.Format("{0}_{1}", HotelID, RoomTypeID)
        sql = String.Format("'{0}',", EscapeLoopLogSqlValue(combination_ID))
        Dim ch As String = ""
        Dim n As Integer = 0
        Dim bufferName As String = ""
        For Each vitem As DeviceModel In Me.Dic_Devicemodel.Values
            For Each hostitem As DeviceChildNodeClass In vitem.Nodes
                If hostitem.Name.Equals("Virtual_Card") Then
                    If hostitem.Interface.Equals("DO") Then
                        ' n counts every item's position, including skipped ones. For example,
                        ' items 0 and 2 with descriptions give columns loop0 and loop2.
                        n = 0
                        For Each NodeItem As DeviceChildNode In hostitem.Nodes
                            arr = NodeItem.Description.Split(",")
                            If arr.Count > 1 Then
                                ch = ch & String.Format("loop{0},", n)
                                ' The second description field is stored with "(" turned into "_"
                                ' and ")" removed. For example, "x,Lamp(1)" gives 'Lamp_1'.
                                sql = sql & String.Format("'{0}',", EscapeLoopLogSqlValue(arr(1).Replace("(", "_").Replace(")", "")))
                                bufferName = bufferName & String.Format("loop{0} = VALUES(loop{1}),", n, n)
                            End If
                            n = n + 1
                        Next
                    End If
                End If
            Next
        Next
        ' Each of the three lists ends with a trailing comma, which is removed here. With no
        ' qualifying loops, an empty string is returned instead of SQL.
        If ch.Length > 0 Then
            sql = sql.Substring(0, sql.Length - 1)
            ch = ch.Substring(0, ch.Length - 1)
            bufferName = bufferName.Substring(0, bufferName.Length - 1)
            sql = String.Format("INSERT INTO tbl_rcu_virtualcard_looplogs (Combination_ID,{0}) VALUES ({1})" & vbCrLf & "ON DUPLICATE KEY UPDATE {2};", ch, sql, bufferName)
        Else
            Return ""
        End If
        Return sql
    End Function

    ''' <summary>
    ''' Counts the children of the HOSTSERVICE class in the first device model only. It returns 0
    ''' when there are no models or no such class.
    ''' </summary>
    Public Function GetServerCount() As Integer
        If Dic_Devicemodel.Count = 0 Then Return 0
        Dim dicdevice As DeviceModel = Dic_Devicemodel.Values(0)
        For Each hostitem As DeviceChildNodeClass In dicdevice.Nodes
            If hostitem.Name.Equals("HOSTSERVICE") Then
                Return hostitem.Nodes.Count
            End If
        Next
        Return 0
    End Function
End Class
