' Builds the byte records that tell a controller which devices exist on each module, plus
' three-byte group headers and voice-command records. FillDeviceExistsData walks every module and
' emits its module records, including one record per DeviceExists config group built by
' FillModeDeviceExsist. It also sorts modules by node name into per-kind lists, and their object
' records are appended after all module records. It refills the shared Voicement and devTempment
' fields, so VoicementDeviceObject only sees voice devices gathered by the latest
' FillDeviceExistsData call. Option Compare Text makes the Select Case string matches here
' case-insensitive, while the .Equals checks stay case-sensitive.
Option Compare Text

Partial Public Class TableInteraction

    Private Function GetExecModeDataUnderCondtion(straction As String) As Byte
        Dim value As Integer = 1
        ' TryParse overwrites value with 0 when parsing fails, so unparsable text yields 0;
        ' results outside 0–255 throw OverflowException when converted to the Byte return type.
        Integer.TryParse(straction, value)
        Return value
    End Function

    ''' <summary>
    ''' Returns a three-byte header [4, type, address]. The type is DEV_TYPE_DATA of the last node
    ''' named exactly "DI", or 0 if there is none; a non-numeric or out-of-range Addrstr throws when
    ''' converted to Byte.
    ''' </summary>
    Public Function GetdevGroupHread(devMode As DeviceModel, Addrstr As String) As Byte()
        Dim r As New List(Of Byte)
        Dim TemMax As Byte = 4
        Dim TemClass As Byte
        Dim TemaAddr As Byte = Addrstr
        Dim TempClassName = "DI"
        For Each temClasCFG In devMode.Nodes
            If temClasCFG.Name.Equals(TempClassName) Then
                TemClass = temClasCFG.DEV_TYPE_DATA
            End If
        Next
        r.Add(TemMax)
        r.Add(TemClass)
        r.Add(TemaAddr)
        Return r.ToArray
    End Function
    ''' <summary>
    ''' Same [4, type, address] layout as GetdevGroupHread, but type and address come from the
    ''' DataDefault of the "DeviceType" and "DeviceAddr" attributes in the matching config group; a
    ''' missing attribute leaves 0.
    ''' </summary>
    Public Function GetActionGroupHread(devMode As DeviceModel) As Byte()
        Dim r As New List(Of Byte)
        Dim TemMax As Byte = 4
        Dim TemClass As Byte
        Dim TemaAddr As Byte
        Dim TempClassName = "DI设备组信息"
        For Each temClasCFG In devMode.Config
            If temClasCFG.Name.Equals(TempClassName) Then
                For Each temAttribute In temClasCFG.Attributes
                    Select Case temAttribute.Name
                        Case "DeviceType"
                            TemClass = temAttribute.DataDefault
                        Case "DeviceAddr"
                            TemaAddr = temAttribute.DataDefault
                    End Select
                Next
            End If
        Next
        r.Add(TemMax)
        r.Add(TemClass)
        r.Add(TemaAddr)
        Return r.ToArray
    End Function

    ''' <summary>
    ''' Result order: each module's own records in dictionary order come first, then curtain,
    ''' dry-contact, colour-temperature, temperature, floor-heating and fresh-air object records.
    ''' </summary>
    Public Function FillDeviceExistsData(ByRef DeviceModuleDic As Dictionary(Of String, DeviceModel)) As List(Of Byte())
        Dim DeviceExistsDataList As New List(Of Byte())            '模块的所有数据
        Dim DeviceExistsCMDMark As Byte = &H3                      '器件数据头
        Dim one As List(Of Byte)
        Dim pDeviceCURTAINment As New List(Of DeviceModel)              '窗帘机
        Dim pDevice485Floor_HEATment As New List(Of DeviceModel)        '模块地热设备
        Dim pDevice485FreshAirment As New List(Of DeviceModel)          '新风
        Dim pDeviceDRY_NoCardment As New List(Of DeviceModel)           '干接点
        Dim pDeviceLED_ColorTempment As New List(Of DeviceModel)        '色温灯
        Dim pDeviceBLEMusicment As New List(Of DeviceModel)             '蓝牙音响
        ' These two lists are class fields reset on every call; VoicementDeviceObject reads
        ' Voicement, so it depends on this method having run first.
        Voicement = New List(Of DeviceModel)                       '语音器件
        devTempment = New List(Of DeviceModel)                     '温湿度器件
        For Each item In DeviceModuleDic.Values
            ' An empty DevInterface marks an internal module, whose record is 0x03 followed by the
            ' RCU data; external modules add the records returned by FillExternalModelDeviceExsist
            ' unchanged, with no 0x03 added here.
            If String.IsNullOrEmpty(item.Desc.DevInterface) Then
                one = New List(Of Byte)
                one.Add(DeviceExistsCMDMark)                        '前一项为数据类型
                Dim tem = FillRCUModelDeviceExsist(item)
                one.AddRange(tem)
                DeviceExistsDataList.Add(one.ToArray)               '多个模块顺次排列
            Else
                ' The first module in the dictionary's enumeration order is passed alongside every
                ' external module.
                Dim temResaultlist = FillExternalModelDeviceExsist(item, DeviceModuleDic.Values(0))                                     '已存在的有器件的外置模块数据
                For i As Integer = 0 To temResaultlist.Count - 1
                    Dim temResault() = temResaultlist(i).ToArray()         '分割每一个设备组装模块数据
                    DeviceExistsDataList.Add(temResault.ToArray)      'ByteArray
                Next
            End If
            For Each temModeCFG In item.Config
                ' Groups without a CFG_Type are skipped before Equals is called on it; each
                ' DeviceExists group yields a record that starts with 0x03.
                If Not IsNothing(temModeCFG.CFG_Type) AndAlso temModeCFG.CFG_Type.Equals("DeviceExists") Then
                    one = New List(Of Byte)
                    Console.WriteLine(temModeCFG.Name)
                    one.Add(DeviceExistsCMDMark)                            '前一项为数据类型
                    Dim CfgContentdata = FillModeDeviceExsist(temModeCFG, item)
                    one.AddRange(CfgContentdata)                            '已存在的有器件的外置模块数据
                    DeviceExistsDataList.Add(one.ToArray)                       '多个模块顺次排列
                End If
            Next

            ' A module is added to a list once per matching node, so a module with two "Temp"
            ' nodes appears twice in devTempment.
            For Each temNode In item.Nodes
                Select Case temNode.Name
                    Case "BLEMUSIC" '蓝牙音响
                        pDeviceBLEMusicment.Add(item)
                    Case "Dev_ColorTemp"  '色温灯
                        pDeviceLED_ColorTempment.Add(item)
                    Case "DRY_NoCard" '干节点
                        pDeviceDRY_NoCardment.Add(item)
                    Case "Temp"
                        devTempment.Add(item)
                    Case "CURTAIN"
                        pDeviceCURTAINment.Add(item)
                    Case "485FreshAir", "CLED_FRESHAIR"
                        pDevice485FreshAirment.Add(item)
                    Case "485FloorHeat", "CLEDFLOORHEAT"
                        pDevice485Floor_HEATment.Add(item)
                    Case "语音" '语音器件
                        Voicement.Add(item)
                    Case "Virtual_Card"
                        Continue For
                End Select
            Next
        Next
        ' The scene id is read once, so every object generator below gets the same value.
        Dim pSceneID As Integer = _SceneID
        For Each TemDevice In pDeviceCURTAINment '窗帘机器件
            Dim TEMResault = CURTAINFillDeviceObject(pSceneID, DeviceModuleDic, TemDevice.Name, "CURTAIN")
            ' A generator that returns Nothing just skips that device; the other devices are still
            ' processed.
            If IsNothing(TEMResault) Then
                Continue For
            End If
            DeviceExistsDataList.AddRange(TEMResault.ToArray)
        Next
        For Each TemDevice In pDeviceDRY_NoCardment '干接点
            Dim TEMResault = DRY_NoCardFillDeviceObject(pSceneID, DeviceModuleDic, TemDevice.Name, "DRY_NoCard")
            If IsNothing(TEMResault) Then
                Continue For
            End If
            DeviceExistsDataList.AddRange(TEMResault.ToArray)
        Next
        For Each TemDevice In pDeviceLED_ColorTempment '色温灯设备对象
            Dim TEMResault = Dev_ColorTempFillDeviceObject(pSceneID, DeviceModuleDic, TemDevice.Name, "Dev_ColorTemp")
            If IsNothing(TEMResault) Then
                Continue For
            End If
            DeviceExistsDataList.AddRange(TEMResault.ToArray)
        Next
        For Each TemDevice In devTempment '温湿度设备对象
            Dim TEMResault = TempDeviceObject(pSceneID, DeviceModuleDic, TemDevice.Name, "Temp")
            If IsNothing(TEMResault) Then
                Continue For
            End If
            DeviceExistsDataList.AddRange(TEMResault.ToArray)
        Next
        For Each TemDevice In pDevice485Floor_HEATment '地热设备对象
            ' Only the node kinds that put the module in this list produce objects, each with its
            ' own node name; the first argument 1 selects floor heating, and the fresh-air loop
            ' below passes 2.
            For Each TemClass In TemDevice.Nodes
                Select Case TemClass.Name
                    Case "485FloorHeat", "CLEDFLOORHEAT"
                        Dim TEMResault = Rs485DeviceObject(1, pSceneID, DeviceModuleDic, TemDevice.Name, TemClass.Name)
                        If IsNothing(TEMResault) Then
                            Continue For
                        End If
                        DeviceExistsDataList.AddRange(TEMResault.ToArray)
                End Select
            Next
        Next

        For Each TemDevice In pDevice485FreshAirment '新风机设备对象
            For Each TemClass In TemDevice.Nodes
                Select Case TemClass.Name
                    Case "485FreshAir", "CLED_FRESHAIR"
                        Dim TEMResault = Rs485DeviceObject(2, pSceneID, DeviceModuleDic, TemDevice.Name, TemClass.Name)
                        If IsNothing(TEMResault) Then
                            Continue For
                        End If
                        DeviceExistsDataList.AddRange(TEMResault.ToArray)
                End Select
            Next
        Next

        Return DeviceExistsDataList
    End Function

    ''' <summary>
    ''' Each voice command becomes [0x05, CFG_Value, DataDefault, type, address, two-byte value],
    ''' with the value in BitConverter's host byte order (little-endian on usual machines). For
    ''' example, a range "12*x" gives [5, cfg, def, 0, 0, 12, 0].
    ''' </summary>
    Public Function VoicementDeviceObject() As List(Of Byte())
        Dim CmdMark As Byte = &H5
        Dim temlist As New List(Of Byte())
        For Each temDevice In Voicement
            For Each ClassNode In temDevice.Config
                ' Config groups of a voice device without a CFG_Type are skipped, as in the module
                ' loop.
                If Not IsNothing(ClassNode.CFG_Type) AndAlso ClassNode.CFG_Type.Equals("XiaoBaoCMD") Then
                    For Each ContentClass In ClassNode.Attributes
                        If Not String.IsNullOrEmpty(ContentClass.DataRangeValue) Then
                            Dim temone As New List(Of Byte)
                            temone.Add(CmdMark)
                            temone.Add(CInt(ClassNode.CFG_Value))
                            temone.Add(CInt(ContentClass.DataDefault))
                            ' The part count decides the layout: two parts carry only the value,
                            ' with type and address 0. Three parts with "HOSTSERVICE" look up the
                            ' device by parts 0 and 1 and take part 2 as the value; other
                            ' three-part text looks up by parts 0 and 2 and takes part 1. Any
                            ' other count adds no record.
                            Dim temTwo As String() = ContentClass.DataRangeValue.Split("*"c)
                            If temTwo.Length = 2 Then
                                Dim tempmodeleType As Byte = 0
                                Dim tempmodeleAddr As Byte = 0
                                temone.Add(tempmodeleType)
                                temone.Add(tempmodeleAddr)
                                temone.AddRange(BitConverter.GetBytes(CShort(temTwo(0))))
                                temlist.Add(temone.ToArray)
                            ElseIf temTwo.Length = 3 Then
                                If ContentClass.DataRangeValue.Contains("HOSTSERVICE") Then
                                    ' The lookups use the Dic_Devicemodel field, not a dictionary
                                    ' passed to this method.
                                    Dim tempmodeleType = GetActionDeviceType(Dic_Devicemodel, temTwo(0), temTwo(1))
                                    Dim tempmodeleAddr = GetActionDeviceAddr(Dic_Devicemodel, temTwo(0), temTwo(1))
                                    temone.Add(tempmodeleType)
                                    temone.Add(tempmodeleAddr)
                                    temone.AddRange(BitConverter.GetBytes(CShort(temTwo(2))))
                                    temlist.Add(temone.ToArray)
                                Else
                                    Dim tempmodeleType = GetActionDeviceType(Dic_Devicemodel, temTwo(0), temTwo(2))
                                    Dim tempmodeleAddr = GetActionDeviceAddr(Dic_Devicemodel, temTwo(0), temTwo(2))
                                    temone.Add(tempmodeleType)
                                    temone.Add(tempmodeleAddr)
                                    temone.AddRange(BitConverter.GetBytes(CShort(temTwo(1))))
                                    temlist.Add(temone.ToArray)
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        Next
        Return temlist
    End Function
    '获取模块连接的数据列表
    Private Function FillModeDeviceExsist(Ccnode As DeviceModelConfigGroup, pNode As DeviceModel) As Byte()    '给模块的配置信息
        Dim lret As New List(Of Byte)
        ' Index map: 0 type, 1 address, 2 port (taken from DataRangeValue, not DataDefault), 3–6
        ' baud as a four-byte Int32, 7 version, 8 retry count, 9–10 retry time as Int16; absent
        ' attributes stay 0.
        Dim abyte(10) As Byte
        For Each temAttribute In Ccnode.Attributes
            Select Case temAttribute.Name
                Case "DeviceType"
                    abyte(0) = temAttribute.DataDefault
                Case "DeviceAddr"
                    abyte(1) = temAttribute.DataDefault
                Case "DevicePort"
                    abyte(2) = temAttribute.DataRangeValue
                Case "DeviceBaud"
                    Dim temArray As Byte() = BitConverter.GetBytes(CInt(temAttribute.DataDefault))
                    abyte(3) = temArray(0)
                    abyte(4) = temArray(1)
                    abyte(5) = temArray(2)
                    abyte(6) = temArray(3)
                Case "DeviceVer"
                    abyte(7) = temAttribute.DataDefault
                Case "DeviceRetryNum"
                    abyte(8) = temAttribute.DataDefault
                Case "DeviceRetryTime"
                    Dim temArray As Byte() = BitConverter.GetBytes(CShort(temAttribute.DataDefault))
                    abyte(9) = temArray(0)
                    abyte(10) = temArray(1)
                Case Else
                    Continue For
            End Select
        Next
        '获取模块上的有效设备组中有效设备数据'
        lret.AddRange(abyte)
        Dim index As Integer
        ' Upper bound 63 gives 64 zero bytes kept between the config bytes and the counts.
        Dim TemOnlyData(63) As Byte
        lret.AddRange(TemOnlyData)
        ' The group name is the text before "设备组信息", e.g. "DI设备组信息" gives "DI"; a name without
        ' that suffix makes IndexOf return -1 and Substring throw.
        index = Ccnode.Name.IndexOf("设备组信息")
        Dim temgroupName = Ccnode.Name.Substring(0, index)
        Dim TemObjectCount As UInt16
        Dim TemAliasCount As UInt16
        Dim TemVlaues As New List(Of Byte)            '设备数据
        Dim TemAlias As New List(Of Byte)           '设备别名
        Dim TemClasCFG As DeviceChildNodeClass = Nothing '组参数
        Dim TempClasCFG As DeviceChildNodeClass = Nothing '组参数
        ' A "DI" group (any case) fills only object settings, and any other group fills only
        ' aliases, so one of the two counts is always 0.
        Select Case temgroupName
            Case "DI"
                TemClasCFG = FindModelDeviceGroupUnderModel(pNode, "DI")
            Case Else
                TempClasCFG = FindModelDeviceGroupUnderModel(pNode, temgroupName)
        End Select

        If TemClasCFG Is Nothing Then
            TemObjectCount = 0
        Else
            For Each ClasCFG In TemClasCFG.Nodes
                TemObjectCount += 1
                TemVlaues.AddRange(GetDeviceObjectSetting(pNode.Name, ClasCFG.DefaultClass))
            Next
        End If
        If TempClasCFG Is Nothing Then
            TemAliasCount = 0
        Else
            ' When DEV_TYPE_DATA equals "4" no aliases are written and the alias count stays 0.
            If Not TempClasCFG.DEV_TYPE_DATA.Equals("4") Then
                For Each ClasCFG In TempClasCFG.Nodes
                    TemAliasCount += 1
                    Dim ta() As Byte = Nothing
                    If Not String.IsNullOrEmpty(ClasCFG.Name) Then
                        ta = AliasEncoding.GetBytes(ClasCFG.Name)
                    End If
                    ' Pads or truncates each encoded name to exactly 32 bytes; an empty name
                    ' becomes 32 zero bytes. Example: three named nodes give 96 alias bytes, and
                    ' the record totals 11+64+2+2+96 = 175 bytes.
                    ReDim Preserve ta(31)
                    TemAlias.AddRange(ta)
                    Console.WriteLine(String.Format("{0}{1}", ClasCFG.DefaultAliasName, vbCrLf))
                Next
            End If
            Console.WriteLine(String.Format("{0}:{1}:{2}{3}", TempClasCFG.Name, TempClasCFG.Nodes.Count, TemAlias.Count, vbCrLf))
        End If


        ' Counts are UInt16, so going past 65535 items throws OverflowException during the
        ' increments above.
        lret.AddRange(BitConverter.GetBytes(TemObjectCount))
        lret.AddRange(BitConverter.GetBytes(TemAliasCount))
        lret.AddRange(TemVlaues.ToArray)

        lret.AddRange(TemAlias.ToArray)
        Return lret.ToArray
    End Function

    ''' <summary>
    ''' Returns the first node whose name matches ignoring case, or Nothing if none does.
    ''' </summary>
    Private Function FindModelDeviceGroupUnderModel(pNode As DeviceModel, name As String) As DeviceChildNodeClass
        Dim resault As DeviceChildNodeClass = Nothing
        For Each temClass In pNode.Nodes
            If String.Compare(temClass.Name, name, True) = 0 Then
                resault = temClass
                Exit For
            End If
        Next
        Return resault
    End Function

    ''' <summary>
    ''' True as soon as any config group with that exact, case-sensitive name holds an attribute
    ''' with that exact name; every same-named group is searched.
    ''' </summary>
    Private Function FindAttributeUnderModel(pNode As DeviceModel, groupName As String, attributeName As String) As Boolean
        For Each temGroup In pNode.Config
            If temGroup.Name.Equals(groupName) Then
                For Each temAttribute In temGroup.Attributes
                    If temAttribute.Name.Equals(attributeName) Then
                        Return True
                    End If
                Next
            End If
        Next
        Return False
    End Function
End Class
