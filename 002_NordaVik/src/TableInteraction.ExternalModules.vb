' Builds the binary records that a device configuration is compiled into: voice-command entries,
' per-module device-existence records, a fixed placeholder record and the configuration header. It
' also provides hex logging and the enums for the editing table. Each builder walks the
' DeviceModel tree (Config groups holding Attributes, Nodes holding child nodes) through the Find*
' helpers. It joins fixed-width fields into a List(Of Byte), so the order and width of the appends
' are the record layout. Voicement, Dic_Devicemodel, hostname and AliasEncoding are read from
' outside these methods. Multi-byte numbers come from BitConverter and follow machine byte order,
' except the year in the header. Option Compare Text makes the Select Case string matches
' case-insensitive, while the .Equals checks stay ordinal and case-sensitive.
Option Compare Text
Imports System.Data.Odbc
Imports System.Data.SQLite
Imports System.Security.Cryptography
Imports System.Text

Imports System.Web
Imports FC = NordaVik.TableInteraction.TableColNumber
Imports System.ComponentModel
Partial Public Class TableInteraction

    ''' <summary>
    ''' Returns one record per attribute with a non-empty DataRangeValue, in every config group
    ''' whose CFG_Type equals the literal below, across all Voicement devices. Each record starts
    ''' with command byte 5, CFG_Value and DataDefault. For the handled names it then adds a target
    ''' type byte, an address byte and a 16-bit value. A name with no case, or the empty "21 音乐"
    ''' case, leaves a 3-byte record.
    ''' </summary>
    Public Function VoicementDeviceObject() As List(Of Byte())
        Dim CMD_TYPE As Byte = &H5
        Dim pList As New List(Of Byte())
        For Each voiceDevice In Voicement
            For Each nextone In voiceDevice.Config
                If nextone.CFG_Type.Equals("XiaoBaoCMD") Then
                    For Each vnode As DeviceChildNodeAttribute In nextone.Attributes
                        ' Logs every attribute, including those skipped below as empty.
                        Console.WriteLine(String.Format("cTnode.DataRangeValue:{0}", vnode.DataRangeValue))
                        If Not String.IsNullOrEmpty(vnode.DataRangeValue) Then '数据范围是空设置默认，则表示没有设置数据不做动作
                            Dim pSublist As New List(Of Byte)

                            pSublist.Add(CMD_TYPE)
                            pSublist.Add(nextone.CFG_Value)
                            pSublist.Add(vnode.DataDefault)
                            ' DataRangeValue holds '*'-separated fields read by index. A value
                            ' with too few fields throws IndexOutOfRangeException, and a
                            ' non-numeric or out-of-range value field makes CShort throw.
                            Select Case nextone.Name
                                Case "0 场景"

                                    ' Scenes carry no device: type and address stay 0, and field 0
                                    ' is the value, e.g. "12" gives bytes 0C 00.
                                    Dim pRes As String() = vnode.DataRangeValue.Split("*")
                                    Dim type As Byte = 0
                                    Dim addr As Byte = 0
                                    pSublist.Add(type)
                                    pSublist.Add(addr)
                                    pSublist.AddRange(BitConverter.GetBytes(CShort(pRes(0))))
                                Case "1 继电器"
                                    Dim pRes As String() = vnode.DataRangeValue.Split("*")
                                    ' Fields 0 and 2 are passed to GetActionDeviceType and
                                    ' GetActionDeviceAddr to obtain the type and address bytes,
                                    ' and field 1 is the value. For "Dev*300*K" the last two bytes
                                    ' are 2C 01, because 300 = 0x012C is written low byte first.
                                    Dim type As Byte = GetActionDeviceType(Dic_Devicemodel, pRes(0), pRes(2))
                                    Dim addr As Byte = GetActionDeviceAddr(Dic_Devicemodel, pRes(0), pRes(2))
                                    pSublist.Add(type)
                                    pSublist.Add(addr)
                                    pSublist.AddRange(BitConverter.GetBytes(CShort(pRes(1))))
                                Case "4 服务信息"
                                    ' Unlike the other device cases, field 1 goes to the lookups
                                    ' and field 2 is the value.
                                    Dim pRes As String() = vnode.DataRangeValue.Split("*")
                                    Dim type As Byte = GetActionDeviceType(Dic_Devicemodel, pRes(0), pRes(1))
                                    Dim addr As Byte = GetActionDeviceAddr(Dic_Devicemodel, pRes(0), pRes(1))
                                    pSublist.Add(type)
                                    pSublist.Add(addr)
                                    pSublist.AddRange(BitConverter.GetBytes(CShort(pRes(2))))
                                Case "5 窗帘"
                                    Dim pRes As String() = vnode.DataRangeValue.Split("*")
                                    Dim type As Byte = GetActionDeviceType(Dic_Devicemodel, pRes(0), pRes(2))
                                    Dim addr As Byte = GetActionDeviceAddr(Dic_Devicemodel, pRes(0), pRes(2))
                                    pSublist.Add(type)
                                    pSublist.Add(addr)
                                    pSublist.AddRange(BitConverter.GetBytes(CShort(pRes(1))))


                                Case "7 空调"
                                    Dim pRes As String() = vnode.DataRangeValue.Split("*")
                                    ' Uses the fixed key "Temp" instead of a field, so only fields
                                    ' 0 and 1 are read.
                                    Dim type As Byte = GetActionDeviceType(Dic_Devicemodel, pRes(0), "Temp")
                                    Dim addr As Byte = GetActionDeviceAddr(Dic_Devicemodel, pRes(0), "Temp")
                                    pSublist.Add(type)
                                    pSublist.Add(addr)
                                    pSublist.AddRange(BitConverter.GetBytes(CShort(pRes(1))))
                                Case "15 电视"
                                    Dim pRes As String() = vnode.DataRangeValue.Split("*")
                                    Dim type As Byte = GetActionDeviceType(Dic_Devicemodel, pRes(0), pRes(2))
                                    Dim addr As Byte = GetActionDeviceAddr(Dic_Devicemodel, pRes(0), pRes(2))
                                    pSublist.Add(type)
                                    pSublist.Add(addr)
                                    pSublist.AddRange(BitConverter.GetBytes(CShort(pRes(1))))
                                Case "16 调光"
                                    Dim pRes As String() = vnode.DataRangeValue.Split("*")
                                    Dim type As Byte = GetActionDeviceType(Dic_Devicemodel, pRes(0), pRes(2))
                                    Dim addr As Byte = GetActionDeviceAddr(Dic_Devicemodel, pRes(0), pRes(2))
                                    pSublist.Add(type)
                                    pSublist.Add(addr)
                                    pSublist.AddRange(BitConverter.GetBytes(CShort(pRes(1))))
                                Case "18 灯带"
                                    Dim pRes As String() = vnode.DataRangeValue.Split("*")
                                    Dim type As Byte = GetActionDeviceType(Dic_Devicemodel, pRes(0), pRes(2))
                                    Dim addr As Byte = GetActionDeviceAddr(Dic_Devicemodel, pRes(0), pRes(2))
                                    pSublist.Add(type)
                                    pSublist.Add(addr)
                                    pSublist.AddRange(BitConverter.GetBytes(CShort(pRes(1))))
                                ' No case body: these records end after the first three bytes.
                                Case "21 音乐"
                            End Select
                            ' Each record is kept as its own array, so records in the list can
                            ' differ in length.
                            pList.Add(pSublist.ToArray) '所有设备存在集合
                        End If
                    Next
                End If
            Next

        Next

        Return pList
    End Function

    ''' <summary>
    ''' 编译设备存在
    ''' </summary>
    ''' <param name="Ccnode"></param>
    ''' <returns></returns>
    Private Function FillModeDeviceExsist(ByVal Ccnode As DeviceModelConfigGroup, ByVal pNode As DeviceModel) As Byte()

        ' Builds one existence record from a config group. It holds an 11-byte header from the
        ' group's attributes, 64 zero bytes, two UInt16 counts, 4 bytes per object entry and 32
        ' bytes per name entry. A group whose mode name is "DI" fills the object list; any other
        ' fills the name list. E.g. a group with three named nodes gives 11+64+2+2+96 = 175 bytes.
        Dim pSublist As New List(Of Byte)
        ' Slots: 0 type, 1 address, 2 port, 3–6 baud (Int32), 7 version, 8 retry count, 9–10 retry
        ' time (Int16). Attributes with other names are ignored, missing ones leave zeros, and a
        ' repeated name overwrites the earlier value.
        Dim modellist(10) As Byte
        For Each ClsExist As DeviceChildNodeAttribute In Ccnode.Attributes
            Select Case ClsExist.Name
                Case "DeviceType"
                    modellist(0) = ClsExist.DataDefault
                Case "DeviceAddr"
                    modellist(1) = ClsExist.DataDefault
                Case "DevicePort"
                    ' The port is taken from DataRangeValue, whereas the other slots use
                    ' DataDefault.
                    modellist(2) = ClsExist.DataRangeValue
                Case "DeviceBaud"
                    ' Baud is stored in BitConverter byte order, e.g. 9600 (0x2580) gives 80 25 00
                    ' 00.
                    Dim res = BitConverter.GetBytes(CInt(ClsExist.DataDefault))
                    modellist(3) = res(0)
                    modellist(4) = res(1)
                    modellist(5) = res(2)
                    modellist(6) = res(3)
                Case "DeviceVer"
                    modellist(7) = ClsExist.DataDefault
                Case "DeviceRetryNum"
                    modellist(8) = ClsExist.DataDefault
                Case "DeviceRetryTime"
                    Dim ress = BitConverter.GetBytes(CShort(ClsExist.DataDefault))
                    modellist(9) = ress(0)
                    modellist(10) = ress(1)
                Case Else
            End Select
        Next
        pSublist.AddRange(modellist)

        '设备名称预留
        Dim defaultAliasName(63) As Byte
        pSublist.AddRange(defaultAliasName)


        ' The mode name is the part of the group name before this suffix. If the suffix is
        ' missing, IndexOf returns -1 and Substring throws ArgumentOutOfRangeException.
        Dim startindx = Ccnode.Name.IndexOf("设备组信息")
        Dim modeName = Ccnode.Name.Substring(0, startindx)
        Dim pByteObject(), pByteDeviceName() As Byte
        Dim pNumObject, pNumDeviceName As UInt16
        Dim pListObject, pListDeviceName As New List(Of Byte)
        Dim pModelGroupObject, pModelGroupDeviceName As DeviceChildNodeClass
        pModelGroupObject = Nothing
        pModelGroupDeviceName = Nothing
        ' Only one of the two groups is looked up, so at least one of the counts below stays zero.
        Select Case modeName
            Case "DI"
                pModelGroupObject = FindModelDeviceGroupUnderModel(pNode, "DI")
            Case Else
                pModelGroupDeviceName = FindModelDeviceGroupUnderModel(pNode, modeName)
        End Select
        If pModelGroupObject Is Nothing Then
            pNumObject = 0
        Else
            For Each subNode In pModelGroupObject.Nodes
                pNumObject += 1
                ' The argument is the model's own name, not the child's, so every entry in this
                ' list is the same 4 bytes.
                pByteObject = GetDeviceObjectSetting(pNode.Name)
                pListObject.AddRange(pByteObject)
            Next
        End If

        If pModelGroupDeviceName Is Nothing Then
            pNumDeviceName = 0
        Else
            For Each subNode In pModelGroupDeviceName.Nodes
                pNumDeviceName += 1
                If Not String.IsNullOrEmpty(subNode.Name) Then
                    pByteDeviceName = AliasEncoding.GetBytes(subNode.Name)
                Else
                    pByteDeviceName = New Byte(31) {}
                End If
                ' Fixes each name at 32 bytes: longer encodings are cut and shorter ones
                ' zero-padded, so the name list grows by exactly 32 bytes per node.
                ReDim Preserve pByteDeviceName(31)
                pListDeviceName.AddRange(pByteDeviceName)
                Console.WriteLine(String.Format("{0}{1}", subNode.DefaultAliasName, vbCrLf))
            Next
            Console.WriteLine(String.Format("{0}:{1}:{2}{3}", pModelGroupDeviceName.Name, pModelGroupDeviceName.Nodes.Count, pListDeviceName.Count, vbCrLf))
        End If


        ' Both counts precede both lists as 2-byte UInt16 values, e.g. 0 objects and 3 names give
        ' 00 00 03 00.
        pSublist.AddRange(BitConverter.GetBytes(pNumObject))
        pSublist.AddRange(BitConverter.GetBytes(pNumDeviceName))
        pSublist.AddRange(pListObject.ToArray)
        pSublist.AddRange(pListDeviceName.ToArray)
        Return pSublist.ToArray

    End Function
    ''' <summary>
    ''' Returns the first child node whose name matches, ignoring case, or Nothing when none does;
    ''' the caller treats Nothing as a count of zero.
    ''' </summary>
    Private Function FindModelDeviceGroupUnderModel(ByVal pNode As DeviceModel, ByVal name As String) As DeviceChildNodeClass
        Dim pnull As DeviceChildNodeClass = Nothing
        For Each sonNode In pNode.Nodes
            If String.Compare(sonNode.Name, name, True) <> 0 Then
                Continue For
            Else
                pnull = sonNode
                Exit For
            End If
        Next
        Return pnull
    End Function
    ''' <summary>
    ''' Produces one record per distinct pair of DEV_TYPE_DATA and PROTOCOL_VER among pNode's child
    ''' nodes. The first node with a pair writes a 76-byte header. Each node's DI children then add
    ''' a 4-byte object entry and its DO children a 32-byte name to that pair's lists. The final
    ''' loop appends both UInt16 counts and the two lists.
    ''' </summary>
    Private Function FillExternalModelDeviceExsist(ByVal pNode As DeviceModel, hostNode As DeviceModel) As List(Of Byte())
        Dim pAllDeviceExsist As New List(Of Byte())
        Dim TypeKey As String = ""
        Dim bod(3) As Byte
        '波特率
        Dim bod2(1) As Byte
        ' 60 zero bytes reserved for the name in each header.
        Dim module_Dev_Object = New Byte(59) {}
        Dim bodipv4(3) As Byte
        ' These five dictionaries share the same keys (header bytes, two counts and two entry
        ' lists) and are all filled for a new key together.
        Dim rcuTypemdList As New Dictionary(Of String, List(Of Byte))
        Dim rcuNumDevice, rcuNumDeviceName As New Dictionary(Of String, UInt16)
        Dim rcuListObject, rcuListDeviceName As New Dictionary(Of String, List(Of Byte))
        ' The baud attribute is split on spaces and its second token is parsed as Int32, e.g. "x
        ' 115200" gives 00 C2 01 00. A missing attribute makes Split throw NullReferenceException,
        ' and a value without a space throws IndexOutOfRangeException.
        Dim pRes = FindAttributeValueUnderModel(pNode, "设备存在", "波特率")
        Dim pRess As String() = pRes.Split(" ")
        bod = BitConverter.GetBytes(CInt(pRess(1)))
        bod2 = BitConverter.GetBytes(CShort(FindAttributeValueUnderModel(pNode, "设备存在", "重发时间")))
        ' The DIP address comes from the attribute's Value through the second finder, while the
        ' other settings come from DataDefault.
        Dim TempVal = CByte(FindAttributeValueUnderModel2(pNode, "设备存在", "拨码地址"))
        ' The interface byte is the LoopAddr of the host's RS485 child whose Interface equals this
        ' module's DevInterface.
        Dim bod4 = CByte(FindNodeValueUnderModel(hostNode, "RS485", pNode.Desc.DevInterface)) '接口
        '所有的设备的
        For Each pOtherModelNode As DeviceChildNodeClass In pNode.Nodes
            '定位相同设备存在列表
            TypeKey = pOtherModelNode.DEV_TYPE_DATA & "," & pOtherModelNode.PROTOCOL_VER

            '统计有多少个存在设备
            Dim pByteDeviceName() As Byte
            '集合里不存在则先创建空集合再存值
            If Not rcuTypemdList.ContainsKey(TypeKey) Then
                ' Address, interface, baud and retry settings are the same in every pair's header;
                ' only type, version and IP bytes differ.
                rcuTypemdList.Add(TypeKey, New List(Of Byte))

                rcuNumDevice.Add(TypeKey, 0)
                rcuNumDeviceName.Add(TypeKey, 0)

                rcuListObject.Add(TypeKey, New List(Of Byte))
                rcuListDeviceName.Add(TypeKey, New List(Of Byte))
                '存在类型 TypeKey
                '设备存在命令头
                rcuTypemdList(TypeKey).Add(3)
                '设备类型
                rcuTypemdList(TypeKey).Add(pOtherModelNode.DEV_TYPE_DATA)
                '设备地址
                rcuTypemdList(TypeKey).Add(TempVal) '拨码地址
                '设备接口
                '确定存在设备的接口

                rcuTypemdList(TypeKey).Add(bod4) '接口
                rcuTypemdList(TypeKey).AddRange(bod) '波特率
                '设备版本
                rcuTypemdList(TypeKey).Add(pOtherModelNode.PROTOCOL_VER)
                '重发次数
                rcuTypemdList(TypeKey).Add(CByte(FindAttributeValueUnderModel(pNode, "设备存在", "重发次数")))
                '重发时间
                rcuTypemdList(TypeKey).AddRange(bod2)

                ' A type other than "42" or "43" writes zeros.
                bodipv4 = New Byte(3) {}
                ' Types "42" and "43" read different IP attributes; IPAddress.Parse throws
                ' FormatException on a string it cannot parse.
                If pOtherModelNode.DEV_TYPE_DATA.Equals("42") Then
                    Dim pnp = System.Net.IPAddress.Parse(FindAttributeValueUnderModel(pNode, "设备存在", "中控IP地址"))
                    bodipv4 = pnp.GetAddressBytes
                ElseIf pOtherModelNode.DEV_TYPE_DATA.Equals("43") Then
                    Dim pnp = System.Net.IPAddress.Parse(FindAttributeValueUnderModel(pNode, "设备存在", "域控IP地址"))
                    bodipv4 = pnp.GetAddressBytes
                End If
                '设备IP地址
                rcuTypemdList(TypeKey).AddRange(bodipv4)
                '设备名称预留
                rcuTypemdList(TypeKey).AddRange(module_Dev_Object) '设备名称预留
            End If

            ' This runs for every node, not only the one that created the key, so all nodes
            ' sharing a pair merge into one record.
            For Each glnode In pOtherModelNode.Nodes
                '分单独记录设备接口为DI为一组
                Select Case glnode.Interface
                    Case "DI"
                        rcuNumDevice(TypeKey) += 1 '统计设备型号数量

                        ' The entry depends only on whether the host's name equals hostname, so it
                        ' is identical for every DI child.
                        rcuListObject(TypeKey).AddRange(GetDeviceObjectSetting(hostNode.Name)) '添加DI的设备
                    Case "DO"

                        Dim devName As String = String.Empty
                        If Not String.IsNullOrEmpty(glnode.DefaultAliasName) Then
                            devName = glnode.DefaultAliasName
                        End If
                        pByteDeviceName = AliasEncoding.GetBytes(devName)
                        ' Same 32-byte width as in FillModeDeviceExsist; an empty alias gives 32
                        ' zero bytes.
                        ReDim Preserve pByteDeviceName(31)
                        rcuNumDeviceName(TypeKey) += 1 '统计设备型号数量
                        rcuListDeviceName(TypeKey).AddRange(pByteDeviceName) '添加DO的设备 

                    ' Interfaces other than DI and DO add nothing to the record.
                    Case Else

                End Select
            Next


        Next

        ' Counts and lists are appended only after all nodes are seen, since the counts precede
        ' the lists and are not known earlier.
        For Each TypeKey In rcuTypemdList.Keys

            Dim rcuNumDevice_u16 = rcuNumDevice(TypeKey)  '统计设备型号数量
            Dim rcuNumDeviceName_u16 = rcuNumDeviceName(TypeKey)
            Dim rcuListObject_byte() = rcuListObject(TypeKey).ToArray '添加设备对象集合
            Dim rcuListDeviceName_byte() = rcuListDeviceName(TypeKey).ToArray '添加设备名称集合

            rcuTypemdList(TypeKey).AddRange(BitConverter.GetBytes(rcuNumDevice_u16))
            rcuTypemdList(TypeKey).AddRange(BitConverter.GetBytes(rcuNumDeviceName_u16))
            rcuTypemdList(TypeKey).AddRange(rcuListObject_byte)
            rcuTypemdList(TypeKey).AddRange(rcuListDeviceName_byte)
            pAllDeviceExsist.Add(rcuTypemdList(TypeKey).ToArray)
        Next


        ' Logs each finished record as hex.
        For i As Integer = 0 To pAllDeviceExsist.Count - 1
            Dim Adeb() = pAllDeviceExsist(i).ToArray
            Console.WriteLine(String.Format("设备编译数据：{0}", ByteToString(Adeb.ToArray)))
        Next
        Return pAllDeviceExsist  '所有设备存在集合


    End Function
    ''' <summary>
    ''' Returns the 4-byte object entry. Only the first byte varies: it is 3 when devname equals the
    ''' hostname field (case-sensitive), otherwise 1.
    ''' </summary>
    Private Function GetDeviceObjectSetting(devname As String) As Byte()
        If devname.Equals(hostname) Then
            Return New Byte(3) {&H3, &H2, &H2, &H0} '中控自己
        Else
            Return New Byte(3) {&H1, &H2, &H2, &H0}
        End If
    End Function
    ''' <summary>
    ''' Formats bytes as two-digit uppercase hex, each preceded by a space, e.g. {5, 171} gives " 05
    ''' AB". An empty array gives an empty string, and the String is returned as Object.
    ''' </summary>
    Public Function ByteToString(ByVal databuff As Byte()) As Object
        Dim pDatastring As String = String.Empty
        For i As Integer = 0 To databuff.Length - 1
            pDatastring &= String.Format(" {0}", Hex(databuff(i)).PadLeft(2, "0"))
        Next

        Return pDatastring
    End Function

    ''' <summary>
    ''' Returns DataDefault of the first attribute named attributeName, taken from the first config
    ''' group named groupName that has one. Both names are compared case-sensitively, and Nothing is
    ''' returned when there is no match.
    ''' </summary>
    Private Function FindAttributeValueUnderModel(ByVal pNode As DeviceModel, ByVal groupName As String, ByVal attributeName As String) As String
        For Each model As DeviceModelConfigGroup In pNode.Config
            If Not model.Name.Equals(groupName) Then
                Continue For
            End If
            For Each attribute As DeviceChildNodeAttribute In model.Attributes
                If attribute.Name.Equals(attributeName) Then
                    Return attribute.DataDefault
                End If

            Next
        Next

    End Function
    ''' <summary>
    ''' Same search as FindAttributeValueUnderModel, but returns the attribute's Value instead of
    ''' DataDefault.
    ''' </summary>
    Private Function FindAttributeValueUnderModel2(ByVal pNode As DeviceModel, ByVal groupName As String, ByVal attributeName As String) As String
        For Each model As DeviceModelConfigGroup In pNode.Config
            If Not model.Name.Equals(groupName) Then
                Continue For
            End If
            For Each attribute As DeviceChildNodeAttribute In model.Attributes
                If attribute.Name.Equals(attributeName) Then
                    Return attribute.Value
                End If

            Next
        Next

    End Function
    ''' <summary>
    ''' Searches child node classes rather than config groups. In the first class named groupName
    ''' that holds a match, it returns the LoopAddr of the first child whose Interface equals
    ''' attributeName, else Nothing.
    ''' </summary>
    Private Function FindNodeValueUnderModel(ByVal pNode As DeviceModel, ByVal groupName As String, ByVal attributeName As String) As String
        For Each model As DeviceChildNodeClass In pNode.Nodes
            If Not model.Name.Equals(groupName) Then
                Continue For
            End If
            For Each attribute As DeviceChildNode In model.Nodes
                If attribute.Interface.Equals(attributeName) Then
                    Return attribute.LoopAddr
                End If

            Next
        Next

    End Function
    ''' <summary>
    ''' Builds a fixed 79-byte record in which only the type byte and the protocol version come from
    ''' the model; every other field, including both counts, is zero.
    ''' </summary>
    Private Function FillRCUModelDeviceExsist(ByVal pNode As DeviceModel) As Byte()

        Dim pSublist As New List(Of Byte)
        pSublist.Add(pNode.Desc.DevTypeData)
        pSublist.Add(0) '对象总数量
        pSublist.Add(0) '预留
        '设备地址
        Dim devaddr As Integer = 0
        pSublist.AddRange(BitConverter.GetBytes(devaddr))
        pSublist.Add(pNode.Desc.ProtocolVer) '设备协议版本
        pSublist.Add(0) '设备重发次数
        Dim devretrytime As Short = 0
        pSublist.AddRange(BitConverter.GetBytes(devretrytime)) '设备重发时间
        '设备名称()
        Dim defaultAliasName(63) As Byte
        pSublist.AddRange(defaultAliasName)
        '类型对象个数
        Dim modelNumber As Short = 0
        '设备名称个数
        Dim devicenameNumber As Short = 0
        pSublist.AddRange(BitConverter.GetBytes(modelNumber))
        pSublist.AddRange(BitConverter.GetBytes(devicenameNumber))
        Return pSublist.ToArray
    End Function

    ''' <summary>
    ''' Builds the 211-byte configuration header: command byte 1, author (32), tool version (4),
    ''' release date (7), hotel name (32), hotel code (4), group name (32), room type (32), file
    ''' version (3) and file name (64). Text fields are trimmed, encoded with AliasEncoding, then
    ''' cut to their width or zero-padded.
    ''' </summary>
    Function FillConfigInfo(ByVal configInfo As GridModel.DeviceEventModel.ConfigInfoStuct, ByVal adevName As String) As List(Of Byte)
        Dim pDeviceMacExsist As New List(Of Byte())
        Dim CMD_TYPE As Byte = &H1  '头部 命令类型	1
        Dim pSublist As New List(Of Byte)
        Dim irange As Integer
        pSublist.Add(CMD_TYPE)

        '作者名称 字段
        Dim pbAuthor_name() As Byte = AliasEncoding.GetBytes(configInfo.Author.Trim) '作者名称
        Dim pNewAuthor_name(31) As Byte
        ' Array.Copy must not read past the source or write past the target, so the length is
        ' capped at the field width.
        If pbAuthor_name.Length > 32 Then
            irange = 32
        Else
            irange = pbAuthor_name.Length
        End If
        Array.Copy(pbAuthor_name, pNewAuthor_name, irange)
        pSublist.AddRange(pNewAuthor_name)


        '配置工具版本
        Dim strToolVers() = configInfo.ConfigToolVersion.Split(".")
        Dim pConfigToolVersion(3) As Byte
        pConfigToolVersion(0) = Math.Round(Val(strToolVers(0)))
        pConfigToolVersion(1) = Math.Round(Val(strToolVers(1)))
        pConfigToolVersion(2) = Math.Round(Val(strToolVers(2)))
        pConfigToolVersion(3) = Math.Round(Val(strToolVers(3)))
        pSublist.AddRange(pConfigToolVersion)
        '发布日期
        Dim ReleaseDate(6) As Byte
        ' The year is written high byte first, unlike the BitConverter fields; month through
        ' second take one byte each.
        ReleaseDate(0) = configInfo.ReleaseDate.Year \ 256
        ReleaseDate(1) = configInfo.ReleaseDate.Year Mod 256
        ReleaseDate(2) = configInfo.ReleaseDate.Month
        ReleaseDate(3) = configInfo.ReleaseDate.Day
        ReleaseDate(4) = configInfo.ReleaseDate.Hour
        ReleaseDate(5) = configInfo.ReleaseDate.Minute
        ReleaseDate(6) = configInfo.ReleaseDate.Second
        pSublist.AddRange(ReleaseDate)
        '酒店名称
        Dim pbHotel_name() As Byte = AliasEncoding.GetBytes(configInfo.HotelName.Trim)
        Dim pNewHotel_name(31) As Byte
        If pbHotel_name.Length > 32 Then
            irange = 32
        Else
            irange = pbHotel_name.Length
        End If
        Array.Copy(pbHotel_name, pNewHotel_name, irange)
        pSublist.AddRange(pNewHotel_name)
        '酒店编号
        Dim bHotelnumb() As Byte = iByte4(configInfo.HotelCode)
        pSublist.AddRange(bHotelnumb)
        '酒店组名称
        Dim pbHotelGroupName() As Byte = AliasEncoding.GetBytes(configInfo.HotelGroupName.Trim)
        Dim pNewHotelGroupName(31) As Byte
        If pbHotelGroupName.Length > 32 Then
            irange = 32
        Else
            irange = pbHotelGroupName.Length
        End If
        Array.Copy(pbHotelGroupName, pNewHotelGroupName, irange)
        pSublist.AddRange(pNewHotelGroupName)
        '房型名称
        Dim pbBoxTypeName() As Byte = AliasEncoding.GetBytes(configInfo.RoomTypeName.Trim)
        Dim pNewBoxTypeName(31) As Byte
        If pbBoxTypeName.Length > 32 Then
            irange = 32
        Else
            irange = pbBoxTypeName.Length
        End If
        Array.Copy(pbBoxTypeName, pNewBoxTypeName, irange)
        pSublist.AddRange(pNewBoxTypeName)
        '配置文件版本
        Dim bCfgFileVersion() As Byte = iByte3(configInfo.CfgFileVersion)
        pSublist.AddRange(bCfgFileVersion)
        '配置文件名称 
        Dim pbCfgFile_name() As Byte = AliasEncoding.GetBytes(adevName.Trim)
        ' The file name field is 64 bytes, twice the width of the other text fields.
        Dim pNewCfgFile_name(63) As Byte
        If pbCfgFile_name.Length > 64 Then
            irange = 64
        Else
            irange = pbCfgFile_name.Length
        End If
        Array.Copy(pbCfgFile_name, pNewCfgFile_name, irange)
        pSublist.AddRange(pNewCfgFile_name)

        Return pSublist
    End Function
    ''' <summary>
    ''' Copies the four BitConverter bytes of i in the same order, e.g. 258 gives 02 01 00 00 on a
    ''' little-endian machine.
    ''' </summary>
    Function iByte4(ByVal i As Integer) As Byte()
        Dim iAddr(3) As Byte
        Dim ibuffer() As Byte = BitConverter.GetBytes(i)
        iAddr(3) = ibuffer(3)
        iAddr(2) = ibuffer(2)
        iAddr(1) = ibuffer(1)
        iAddr(0) = ibuffer(0)
        Return iAddr
    End Function
    ''' <summary>
    ''' Keeps the first three BitConverter bytes, e.g. 0x01020304 gives 04 03 02 on a little-endian
    ''' machine, dropping the 01.
    ''' </summary>
    Function iByte3(ByVal i As Integer) As Byte()
        Dim iAddr(2) As Byte
        Dim ibuffer() As Byte = BitConverter.GetBytes(i)
        iAddr(2) = ibuffer(2)
        iAddr(1) = ibuffer(1)
        iAddr(0) = ibuffer(0)
        Return iAddr
    End Function

    Public Enum TableColDateType As Integer
        Music = 0
        SwitchKey = 1
        ServiceCondition = 2
    End Enum

    ''' <summary>
    ''' Column indexes, also imported as FC. Their DescriptionAttribute texts come from
    ''' System.ComponentModel, and Max is one past the last column.
    ''' </summary>
    Public Enum TableColNumber As Integer
        RowID = 0
        <Description("址地备设")> DeviceName = 1
        <Description("启用")> choose = 2
        <Description("景场号")> SceneID = 3
        <Description("键值")> KeyVal = 4
        <Description("按键名称")> KeyName = 5
        <Description("场景属性")> SceneAttribute = 6
        <Description("服务属性")> ServerAttribute = 7
        InsertColumn = 8
        Max = 9
    End Enum

    Public Enum TableColSwitchKeyDate As Integer
        TurnOn = -24116
        TurnDrown = -23592
    End Enum

    ''' <summary>
    ''' Row indexes start at 1 with no member for 0; Max is one past the last row.
    ''' </summary>
    Public Enum TableRowNumber As Integer
        DeviceName = 1
        FunctionName = 2
        FunctionAnotherName = 3
        FunctionChildNodeID = 4
        FunctionChildNodeAnother = 5
        ConditionalColumnName = 6
        Max = 7
    End Enum

    Public Enum tabRange As Integer
        devname = 0
        fr = 1
        lr = 2
        fc = 3
        lc = 4
    End Enum

End Class
