' Compiles a RowNode configuration tree into a framed binary .dat file. FillActionGroups indexes
' the tree's flat RowList into alias maps and type lists. Complie then builds byte blocks in a
' fixed order: header, device-exists records, device-object event records, scene records, Xiaobao
' commands and scene tables. It wraps each block in a CRC-checked frame, writes the file and pads
' it. The counters _sceneIndex and _actionIndex and the maps _dicScese and _lstScese are shared
' across those steps, so events and scenes must compile before the Xiaobao and scene-table steps
' that read them. Option Compare Text makes = and Select Case string tests ignore case.
Option Compare Text

Imports System.IO
Imports System.Text

Imports NordaVik.GridModel
Imports NordaVik.RowNode
Imports NordaVik.GridModel.DeviceEventModel


''' <summary>
''' An instance can be compiled repeatedly. FillActionGroups clears every collection it fills, and
''' Complie also resets both counters and the two scene maps before numbering starts again at 1.
''' </summary>
Public Class RowNodeCompile
    ''' <summary>
    ''' Every progress, warning and error line is raised through this event. The Print helpers below
    ''' only build the event arguments, so with no handler attached the text goes nowhere.
    ''' </summary>
    Public Event OutputPrint(sender As Object, e As OutputPrintEventArgs)

    ''' <summary>
    ''' All scans walk _rootNode.RowList. The index-based lookups in GetActionDeviceType and
    ''' GetActionDeviceAddr read RowList(RowListIndex), so each row's RowListIndex must equal its
    ''' position in that list.
    ''' </summary>
    Public _rootNode As RowNode

    Public _configInfo As DeviceEventModel.ConfigInfoStuct

    ''' <summary>
    ''' Both counters start at 1 and are written as two little-endian bytes. Each compiled event
    ''' record takes the next action number. Each enabled scene, and each device event that yields
    ''' records, takes the next scene number, and every record of that event carries it.
    ''' </summary>
    Public _sceneIndex As UInt16
    Public _actionIndex As UInt16

    Private _tempActionIndex As UInt16

    ''' <summary>
    ''' Maps an action number to the row that produced that record. It is filled during compilation
    ''' and printed as the event key table at the end of Complie.
    ''' </summary>
    Public _eventRowNode As Dictionary(Of UInt16, RowNode)

    ''' <summary>
    ''' Where-used maps: each alias maps to the rows whose DeviceName equals it. For object and
    ''' action groups the row's DeviceType must also equal the group row's DeviceType; for
    ''' contextual groups any DeviceType counts.
    ''' </summary>
    Public _objectWhereUsed As Dictionary(Of String, List(Of RowNode))
    Public _actionGroupWhereUsed As Dictionary(Of String, List(Of RowNode))
    Public _contexualGroupsWhereUsed As Dictionary(Of String, List(Of RowNode))
    Public _xiaobaoUsed As List(Of RowNode)

    ''' <summary>
    ''' Alias maps built by FillActionGroups. They use Dictionary.Add, so a second row with the same
    ''' alias in the same map throws, and FillActionGroups reports it with the offending row.
    ''' </summary>
    Public _actionGroups As Dictionary(Of String, RowNode)
    ''' <summary>
    ''' Maps an alias to its owning model row. A device object maps to its grandparent (object, then
    ''' device group, then model); an event or scene maps to the main model row.
    ''' </summary>
    Public _modelGroups As Dictionary(Of String, RowNode)
    ''' <summary>
    ''' Keyed by RowListIndex instead of alias, so device objects without an alias can still resolve
    ''' their owning model when compiled by index.
    ''' </summary>
    Public _modelGroups2 As Dictionary(Of Integer, RowNode)
    Public _objectGroups As Dictionary(Of String, RowNode)
    Public _contextualGroups As Dictionary(Of String, RowNode)

    ''' <summary>
    ''' Rows collected by RowType in RowList order. The compile steps iterate these lists rather
    ''' than walking the tree again.
    ''' </summary>
    Public _objectLst As List(Of RowNode)
    Public _contexualLst As List(Of RowNode)
    Public _deviceExists As List(Of RowNode)
    Public _xiaobao As List(Of RowNode)
    ''' <summary>
    ''' The Model row met last in RowList. Complie refuses to run without one, and the header model
    ''' name, scene device type and scene address are read from it.
    ''' </summary>
    Public _modelNode As RowNode

    ''' <summary>
    ''' Every alias and name string is turned into bytes with this encoding before being cut or
    ''' zero-padded to a fixed width. In GBK a Chinese character takes two bytes, so a 16-byte field
    ''' holds eight of them.
    ''' </summary>
    Public Property AliasEncoding As Encoding = Encoding.GetEncoding("GBK")

    ''' <summary>
    ''' Upper bound on the expanded action count of one event condition; the count itself is written
    ''' as a single byte.
    ''' </summary>
    Public Property MaxActionCount As Integer = 80

    ''' <summary>
    ''' Only allocates empty collections and sets the counters. Nothing is indexed or compiled until
    ''' FillActionGroups or Complie runs.
    ''' </summary>
    Public Sub New(root As RowNode)
        _rootNode = root
        _sceneIndex = 1
        _actionIndex = 1
        _tempActionIndex = 1

        _actionGroups = New Dictionary(Of String, RowNode)
        _modelGroups = New Dictionary(Of String, RowNode)
        _modelGroups2 = New Dictionary(Of Integer, RowNode)
        _objectGroups = New Dictionary(Of String, RowNode)
        _contextualGroups = New Dictionary(Of String, RowNode)

        _objectWhereUsed = New Dictionary(Of String, List(Of RowNode))
        _actionGroupWhereUsed = New Dictionary(Of String, List(Of RowNode))
        _contexualGroupsWhereUsed = New Dictionary(Of String, List(Of RowNode))

        _eventRowNode = New Dictionary(Of UInt16, RowNode)

        _objectLst = New List(Of RowNode)

        _deviceExists = New List(Of RowNode)
        _xiaobao = New List(Of RowNode)
        _xiaobaoUsed = New List(Of RowNode)
        _contexualLst = New List(Of RowNode)

        _dicScese = New Dictionary(Of String, UInt16)

        _lstScese = New Dictionary(Of UInt16, tmpClass)

    End Sub

    ''' <summary>
    ''' Print and the three wrappers differ only in the message type passed to OutputPrint.
    ''' </summary>
    Private Sub Print(type As OutputPrintEventArgs.Types, txt As String)
        RaiseEvent OutputPrint(Me, New OutputPrintEventArgs(type, txt))
    End Sub

    Private Sub PrintInfo(txt As String)
        RaiseEvent OutputPrint(Me, New OutputPrintEventArgs(OutputPrintEventArgs.Types.Info, txt))
    End Sub

    Private Sub PrintWarning(txt As String)
        RaiseEvent OutputPrint(Me, New OutputPrintEventArgs(OutputPrintEventArgs.Types.Warn, txt))
    End Sub

    Private Sub PrintError(txt As String)
        RaiseEvent OutputPrint(Me, New OutputPrintEventArgs(OutputPrintEventArgs.Types.Error, txt))
    End Sub

    ''' <summary>
    ''' Values are the device-type bytes used in action records. GetExecMode casts the resolved
    ''' device-type byte to this enum to choose how the two execution bytes are packed. The values
    ''' 45, 46, 47 and anything above 51 have no member and fall to its Case Else.
    ''' </summary>
    Public Enum DeviceTypes
        指令场景 = 0
        强电继电器 = 1
        弱电输入 = 2
        弱电输出 = 3
        服务信息 = 4
        干接点窗帘 = 5
        开关 = 6
        空调 = 7
        红外感应 = 8
        空气质量检测设备 = 9
        插卡取电 = 10
        地暖 = 11
        RCU设备网络 = 12
        窗帘 = 13
        继电器 = 14
        红外发送 = 15
        直流调光 = 16
        可控硅调光 = 17
        灯带 = 18
        中控 = 19
        微信锁 = 20
        背景音乐 = 21
        房态下发 = 22
        主机本地调光 = 23
        PWM调光 = 24
        总线调光 = 25
        RCU电源 = 26
        A9IO开关 = 27
        A9IO扩展 = 28
        A9IO电源 = 29
        无线网关轮询 = 30
        无线网关主动 = 31
        无线门磁 = 32
        空气参数显示设备 = 33
        无线继电器红外 = 34
        时间同步 = 35
        监控控制 = 36
        旋钮开关 = 37
        PELRETIA_CxIO类型 = 38
        插卡状态虚拟设备 = 39
        新风设备 = 40
        人脸机 = 41
        中控管道 = 42
        域控管道 = 43
        无卡断电 = 44
        PB_总线 = 48
        PB_BUS_LINE = 49
        PB_STRIP = 50
        PB_Relay = 51
    End Enum

    ''' <summary>
    ''' Byte offsets inside the 8-byte action record built by GetActionData. The loop number
    ''' occupies two bytes (2 and 3), which is why ExecMode starts at 4.
    ''' </summary>
    Public Enum ActionDataParam
        DeviceType = 0 ' 设备类型 
        DeviceAddr = 1 ' 设备地址 
        DeviceLoop = 2 ' 设备回路 
        ExecMode = 4 ' 执行方式 
        ExecInfo = 5 ' 执行方式 
        DelayTime = 6 ' 延时时间 
        DelayUnit = 7  ' 延时单位
    End Enum

    ''' <summary>
    ''' The gaps between values give the field widths. The action number, input loop and loop type
    ''' take two bytes each, the condition eight, the mode one and the alias sixteen, followed by
    ''' thirty-two reserved bytes before the one-byte count.
    ''' </summary>
    Public Enum ActionParam
        DeviceType = 0 ' 设备类型 
        DeviceAddr = 1 ' 设备地址 
        DeviceActionNum = 2 ' 设备动作编号 
        DeviceInputLoop = 4 ' 设备回路 
        DeviceInputType = 6 ' 设备回路类型 
        ActionCondition = 8 ' 动作使能条 
        ActionMode = 16 ' 动作方式 
        ActionAlias = 17 ' 动作别名 
        KeepParam = 33 ' 保留参数 
        ActionCount = 65 ' 动作数量 
        ActionParams = 66 ' 动作数据
    End Enum

    Public Enum ConfigParam
        ConfigReleaseAuthor = 0 '  发布者 configHeader.Length=1 
        ConfigSoftwareVer = 1 '  配置工具版本号  configHeader.Length=4 
        ReleaseDate = 2 '  配置发布日期  configHeader.Length=7 
        UserName = 3 '  用户名称  使用字符串字节码时，必填满  configHeader.Length=32 
        ProjectIndex = 4 '  项目编号  configHeader.Length=4 
        RoomTypeID = 5 '  房间类型编号  configHeader.Length=4 
        RommTypeAlias = 6 '  房间类型名称  使用字符串字节码时，必填满  configHeader.Length=32 
        ConfigDataVer = 7 '  文件版本 configHeader.Length=3 
    End Enum

    ''' <summary>
    ''' These offsets match the fixed 63-byte array filled by FillModeDeviceExsist2 and
    ''' FillExternalModelDeviceExsist2. Baud takes bytes 3 to 6, wait time 9 and 10, the two loop
    ''' counts 43 and 45, and a 16-byte alias ends at byte 62.
    ''' </summary>
    Public Enum DeviceExsistParam
        DeviceType = 0
        '  设备类型  configHeader.Length=1 
        DeviceAddr = 1
        '  设备地址  configHeader.Length=1 
        Port_485 = 2
        '  485 端口号  configHeader.Length=1 
        BaudRate = 3
        '  485 波特率 configHeader.Length=4 
        ProtocolVer = 7
        '  485 协议版本 configHeader.Length=1 
        RetryCount = 8
        '  重发次数 configHeader.Length=1 
        WaitTime = 9
        '  等待时间 configHeader.Length=2 
        KeepParams = 11
        '  保留字段 configHeader.Length=32 
        InputLoopCount = 43
        '  输入回路数 configHeader.Length=2 
        OutputLoopCount = 45
        '  输出回路数 configHeader.Length=2 
        LoopAlias = 47
        '  回路记录 configHeader.Length=64 
    End Enum

    ''' <summary>
    ''' Rebuilds every index from the current tree. One pass over RowList sorts rows into lists by
    ''' RowType and, for rows with an alias, into the alias maps. Three further passes build the
    ''' where-used lists, each scanning the whole RowList once per alias. On any exception the scan
    ''' stops with the maps partly filled, and rethrow decides whether the caller also sees the
    ''' exception.
    ''' </summary>
    Public Sub FillActionGroups(Optional rethrow As Boolean = False)
        _objectLst.Clear()
        _modelNode = Nothing

        _actionGroups.Clear()
        _modelGroups.Clear()
        _modelGroups2.Clear()
        _objectGroups.Clear()
        _contextualGroups.Clear()
        _deviceExists.Clear()
        _xiaobao.Clear()

        _objectWhereUsed.Clear()
        _actionGroupWhereUsed.Clear()
        _contexualGroupsWhereUsed.Clear()

        _xiaobaoUsed.Clear()
        _contexualLst.Clear()

        _eventRowNode.Clear()

        Dim msg As String = 0

        Try

            ' msg is rebuilt before each row is classified. When an Add below throws on a
            ' duplicate key, the message box therefore names the row that caused it.
            For Each i As RowNode In _rootNode.RowList


                msg = "  行号: " & i.RowListIndex & vbCrLf &
                      "  节点: " & i.Text & vbCrLf &
                      "  别名: " & i.DeviceAlias & vbCrLf

                Select Case i.RowType
                    Case RowNode.RowTypeEnum.Model
                        ' With several Model rows the last one wins for _modelNode, but all of
                        ' them are compiled as device-exists records.
                        _modelNode = i
                        _deviceExists.Add(i)
                    Case RowNode.RowTypeEnum.DeviceObject
                        _objectLst.Add(i)
                        ' Assumes the object sits two levels under its model (model, device group,
                        ' object). Add throws if two rows report the same RowListIndex.
                        _modelGroups2.Add(i.RowListIndex, i.ParentNode.ParentNode)
                    Case RowNode.RowTypeEnum.ExternalModel
                        _deviceExists.Add(i)
                    Case RowNode.RowTypeEnum.ModelAttributes_DeviceExists
                        _deviceExists.Add(i)
                    Case RowNode.RowTypeEnum.ModelAttributes_XiaoBaoCMD
                        _xiaobao.Add(i)

                    ' A single Xiaobao command counts as used only when both its target type and
                    ' target name are filled. FillXiaoBaoGroupData uses the same test to skip
                    ' commands.
                    Case RowNode.RowTypeEnum.ModelAttribute_XiaoBaoCMD
                        If String.IsNullOrEmpty(i.DeviceType) OrElse
                            String.IsNullOrEmpty(i.DeviceName) Then
                            ' 没有使能 
                        Else
                            _xiaobaoUsed.Add(i)
                        End If

                    Case RowNode.RowTypeEnum.ContextualModel
                        _contexualLst.Add(i)

                End Select


                ' Rows without an alias stay out of the alias maps. Device objects among them were
                ' already registered above by RowListIndex.
                If String.IsNullOrEmpty(i.DeviceAlias) Then

                Else
                    Select Case i.RowType
                        Case RowNode.RowTypeEnum.DeviceObject
                            ' _modelGroups is shared by objects, events and scenes. One alias used
                            ' by both a device object and an event or scene makes the second Add
                            ' throw.
                            _objectGroups.Add(i.DeviceAlias, i)
                            _modelGroups.Add(i.DeviceAlias, i.ParentNode.ParentNode)

                        Case RowNode.RowTypeEnum.DeviceEventActions
                            _actionGroups.Add(i.DeviceAlias, i)

                        Case RowNode.RowTypeEnum.DeviceEvent
                            _contextualGroups.Add(i.DeviceAlias, i)
                            ' Stores whichever Model row has been met so far in RowList, so this
                            ' relies on the model row coming before its events and scenes.
                            _modelGroups.Add(i.DeviceAlias, _modelNode)

                        Case RowNode.RowTypeEnum.ContextualModel
                            _contextualGroups.Add(i.DeviceAlias, i)
                            _modelGroups.Add(i.DeviceAlias, _modelNode)
                    End Select
                End If

            Next

            '动作组使用情况
            If _actionGroups.Count > 0 Then
                ' A row uses an action group when its DeviceType equals the group row's DeviceType
                ' and its DeviceName equals the alias. Under Option Compare Text both tests ignore
                ' case.
                For Each key As String In _actionGroups.Keys
                    Dim pNode As RowNode = _actionGroups(key)
                    Dim lst As List(Of RowNode) = New List(Of RowNode)

                    lst.Clear()
                    For Each node As RowNode In _rootNode.RowList
                        If node.DeviceType = pNode.DeviceType AndAlso
                            node.DeviceName = key Then

                            lst.Add(node)
                        End If
                    Next
                    _actionGroupWhereUsed.Add(key, lst)
                Next
            End If

            '上下文数据使用情况
            If _contextualGroups.Count > 0 Then
                ' Contextual groups match on DeviceName alone, so rows of any type that name the
                ' alias are listed.
                For Each key As String In _contextualGroups.Keys
                    Dim pNode As RowNode = _contextualGroups(key)
                    Dim lst As List(Of RowNode) = New List(Of RowNode)

                    lst.Clear()
                    For Each node As RowNode In _rootNode.RowList
                        If node.DeviceName = key Then
                            lst.Add(node)
                        End If
                    Next
                    _contexualGroupsWhereUsed.Add(key, lst)
                Next

            End If


            '对象组使用情况
            If _objectGroups.Count > 0 Then
                For Each key As String In _objectGroups.Keys
                    Dim pNode As RowNode = _objectGroups(key)
                    Dim lst As List(Of RowNode) = New List(Of RowNode)

                    lst.Clear()
                    For Each node As RowNode In _rootNode.RowList
                        If node.DeviceType = pNode.DeviceType AndAlso
                            node.DeviceName = key Then

                            lst.Add(node)
                        End If
                    Next
                    _objectWhereUsed.Add(key, lst)
                Next

            End If

        Catch ex As Exception
            ' A failure such as a duplicate alias ends the scan here. msg names the row being
            ' scanned; when compiling, the error is raised again after the message is shown.
            MsgBox(ex.Message & vbCrLf & vbCrLf & msg)
            If rethrow Then Throw
        End Try
    End Sub

    ''' <summary>
    ''' Maps an alias to its scene number for named device events and scenes. It is filled while
    ''' compiling events and scenes and read by FillXiaoBaoGroupData to turn a scene name into its
    ''' number. Add throws when the alias is already present.
    ''' </summary>
    Private _dicScese As Dictionary(Of String, UInt16)
    ''' <summary>
    ''' Maps a scene number to its alias, source row and the action numbers that belong to it.
    ''' FillSceneData writes one table block per entry.
    ''' </summary>
    Private _lstScese As Dictionary(Of UInt16, tmpClass)

    ''' <summary>
    ''' Runs the whole compile and writes the .dat next to datPath. It returns True on success and
    ''' otherwise throws; argEffMsg is only cleared. tsp advances once per device object and once
    ''' per child of each compiled object. Its Maximum must cover that total, since setting Value
    ''' above Maximum throws.
    ''' </summary>
    Public Function Complie(ByRef argEffMsg As String, configInfo As ConfigInfoStuct, ByRef tsp As ToolStripProgressBar, datPath As String,
                            Optional dic As List(Of Dictionary(Of String, String)) = Nothing) As Boolean
        PrintInfo("开始编译")
        _configInfo = configInfo
        argEffMsg = ""

        ' Rebuilds all alias and where-used maps from the current tree. Errors inside are shown in
        ' a message box and then rethrown.
        FillActionGroups(True)
        ' Without a Model row there is no header model name and no scene device group to read, so
        ' compilation stops here.
        If _modelNode Is Nothing Then
            Throw New Exception("请选择模型后重试")
        End If

        '重新从1序号开始
        _sceneIndex = 1
        ' Numbering restarts at 1 on every compile, so action and scene numbers depend only on the
        ' current tree order.
        _actionIndex = 1
        _dicScese.Clear()
        _lstScese.Clear()

        _eventRowNode.Clear()

        Dim compliePELRETIAData As New List(Of Byte())
        Dim lst0 As New List(Of Byte())

        ' The header is one block and therefore one frame. FillConfigInfo is called without
        ' parentheses, and its List(Of Byte) is turned into an array.
        Dim dat As Byte() = FillConfigInfo.ToArray
        lst0.Add(dat)
        compliePELRETIAData.AddRange(lst0.ToArray)
        PrintInfo("配置信息编译完成，长度：" & dat.Count & " Bytes")


        ''设备存在 
        Dim lst10 As List(Of Byte())
        Dim tmpOut As New List(Of Byte)
        ' One block per device-exists record. External models may add several merged records
        ' followed by their self-check power records.
        lst10 = FillDeviceExistsData(dic) 'Out 参数
        compliePELRETIAData.AddRange(lst10.ToArray)

        Dim lst20 As List(Of Byte()) = New List(Of Byte())
        ' Device objects go first. Compiling their events registers scene numbers in _lstScese and
        ' _dicScese and consumes action numbers, and FillSceneModel continues from where they
        ' stopped.
        lst20.AddRange(FillDeviceObject(tsp))
        lst20.AddRange(FillSceneModel())
        compliePELRETIAData.AddRange(lst20.ToArray)

        '小宝
        Dim lst3x As List(Of Byte()) = FillXiaobaoData()
        ' Xiaobao commands come after events and scenes because a scene-target command looks up
        ' its scene number in _dicScese, which those steps fill. An unknown scene name throws.
        compliePELRETIAData.AddRange(lst3x.ToArray)

        '场景动作数据
        Dim lst15 As List(Of Byte()) = FillSceneData()
        ' The scene tables are built last from _lstScese, after every action number has been
        ' assigned.
        compliePELRETIAData.AddRange(lst15.ToArray)

        ''分帧
        Dim dataFrames As List(Of Byte()) = FillDataFrames(compliePELRETIAData)

        ' The output path swaps ".xml" for ".dat" in datPath. The old file is deleted first, so
        ' OpenOrCreate starts from an empty file.
        Dim _BLVpath As String = datPath.Replace(".xml", ".dat")
        If File.Exists(_BLVpath) Then
            File.Delete(_BLVpath)
        End If

        '   写到文件输出
        Using bw As FileStream = New FileStream(_BLVpath, FileMode.OpenOrCreate)
            ' Frames are written back to back with no separator, and each one is also dumped to
            ' the console in hex.
            For Each msg As Byte() In dataFrames
                bw.Write(msg, 0, msg.Length)
                Console.WriteLine(String.Format("Length:{0:D4} Data:{1}",
                                                     msg.Length, BitConverter.ToString(msg).Replace("-", " ")))

            Next

            bw.Flush()
            bw.Close()
        End Using

        ' The written file is read back, zero-padded to a multiple of four bytes and written
        ' again.
        Dim allBuff As Byte() = System.IO.File.ReadAllBytes(_BLVpath)
        Dim elem = allBuff.Length Mod 4
        Dim allBuffList As New List(Of Byte)
        allBuffList.AddRange(allBuff)

        ' Adds 4 - elem zero bytes. A 1030-byte file has elem 2 and grows to 1032, while a length
        ' already divisible by four still gets four more bytes.
        For index As Integer = 1 To (4 - elem)
            allBuffList.Add(0)
        Next

        File.WriteAllBytes(_BLVpath, allBuffList.ToArray)

        PrintInfo("编译完成")

        PrintInfo("事件键值对：")
        ' Prints which row produced each action number, followed by the scene number table.
        For Each key As UInt16 In _eventRowNode.Keys
            Dim pNode As RowNode = _eventRowNode(key)
            Dim msg = "      事件编号：" & key & "  ,行号：" & pNode.RowListIndex &
                        "  ,事件名称：" & pNode.Text &
                        "  ,事件别名：" & pNode.DeviceAlias
            PrintInfo(msg)
        Next

        PrintInfo("")
        PrintInfo("")


        PrintInfo("场景键值对：")
        For Each key As UInt16 In _lstScese.Keys
            Dim pNode As RowNode = _lstScese(key).rowNode
            Dim msg = "      场景编号：" & key & "  ,行号：" & pNode.RowListIndex &
                        "  ,场景名称：" & pNode.Text &
                        "  ,场景别名：" & pNode.DeviceAlias
            PrintInfo(msg)
        Next

        Return True

    End Function

    Public Sub Download()
    End Sub


    Public Sub RuleCheck()
    End Sub

    ''' <summary>
    ''' Wraps each block in one frame. The frame holds two flag bytes CC C0, a two-byte length, a
    ''' two-byte CRC, the frame number and the total frame count, then the block. The header adds
    ''' ten bytes, so a 211-byte header block becomes a 221-byte frame.
    ''' </summary>
    Private Function FillDataFrames(data As List(Of Byte())) As List(Of Byte())
        Dim result As New List(Of Byte())
        Dim index As Integer
        Dim Frame_Num As Int16 = 1
        ' Every block is one frame, so the total is the block count. A count above 32767 makes the
        ' conversion to Int16 throw.
        Dim Frame_Total As Int16 = data.Count

        For Each dat As Byte() In data
            Dim lst As List(Of Byte)
            index += dat.Length
            lst = New List(Of Byte)

            lst.Add(&HCC)  '// Pocket flag
            lst.Add(&HC0)  '// Pocket flag
            ' Length counts the whole frame including its ten header bytes. BitConverter writes it
            ' little-endian into bytes 2 and 3.
            Dim tmpLen As Int16 = dat.Length + 10
            lst.AddRange(BitConverter.GetBytes(tmpLen))
            lst.AddRange({0, 0})  '// CRC16 check 
            lst.AddRange(BitConverter.GetBytes(Frame_Num)) '// Current pocket order
            lst.AddRange(BitConverter.GetBytes(Frame_Total)) '// Total pocket numbers  
            lst.AddRange(dat)

            ' The CRC is computed over the entire frame while bytes 4 and 5 still hold zeros, so a
            ' reader must zero them again before recomputing it.
            Dim CRCSum As Byte() = GetCRC16CheckSum(lst.ToArray, lst.Count)
            ' On a little-endian machine BitConverter puts the low-order CRC byte first, so byte 4
            ' receives the low byte and byte 5 the high byte.
            lst(4) = CRCSum(0) ' Checksum heigth
            lst(5) = CRCSum(1) ' Checksum low
            Frame_Num += 1

            result.Add(lst.ToArray)
        Next

        Return result
    End Function

    ''' <summary>
    ''' CRC-16 over the first length bytes, the same arithmetic as the Modbus CRC. It starts at FFFF
    ''' and XORs each byte into the low end. Then, for eight bit steps, it shifts right and XORs
    ''' A001 whenever the bit shifted out was 1. The result is masked to 16 bits and returned as two
    ''' BitConverter bytes.
    ''' </summary>
    Public Function GetCRC16CheckSum(ByVal dataBuff As Byte(), ByVal length As Integer) As Byte()
        Dim uCrcValue As UInt32 = &HFFFF ' CRC寄存器置FFFFH
        Dim i As Integer
        For i = 0 To length - 1
            uCrcValue = uCrcValue And &HFFFF
            uCrcValue = uCrcValue Xor dataBuff(i)

            Dim bitCount As Integer = 0
            ' Loop While bitCount <= 7 runs the body eight times, once per bit of the byte just
            ' added.
            Do
                If (uCrcValue And &H1) Then
                    uCrcValue = uCrcValue >> 1
                    uCrcValue = uCrcValue Xor &HA001
                Else
                    uCrcValue = uCrcValue >> 1
                End If

                bitCount += 1
            Loop While bitCount <= 7
        Next
        uCrcValue = uCrcValue And &HFFFF
        ' After the mask the value is at most 65535, so formatting it as text and parsing it as
        ' UInt16 cannot overflow.
        Return BitConverter.GetBytes(UInt16.Parse(uCrcValue))
    End Function

    ''' <summary>
    ''' Returns the first direct DeviceGroup child whose Interface equals strInterface ignoring
    ''' case, or Nothing. Deeper descendants are not searched.
    ''' </summary>
    Private Function FindModelDeviceGroupUnderModel_By_Interface(pNode As RowNode, strInterface As String) As RowNode
        Dim ret As RowNode = Nothing
        For Each _nodeFind As RowNode In pNode.Nodes
            If Not _nodeFind.RowType = RowNode.RowTypeEnum.DeviceGroup Then
            Else
                If String.Compare(_nodeFind.Interface, strInterface, True) <> 0 Then
                    Continue For
                End If
                ret = _nodeFind
                Exit For
            End If
        Next
        Return ret
    End Function
    ''' <summary>
    ''' 获取主机模型下模型外设组节点
    ''' </summary>
    ''' <param name="pNode"></param>
    ''' <param name="name"></param>
    ''' <returns></returns>
    Private Function FindModelDeviceGroupUnderModel(pNode As RowNode, name As String) As RowNode
        ' The same search by Name instead of Interface: only direct children, first match wins,
        ' Nothing when absent.
        Dim ret As RowNode = Nothing
        For Each _nodeFind As RowNode In pNode.Nodes
            If Not _nodeFind.RowType = RowNode.RowTypeEnum.DeviceGroup Then
            Else
                If String.Compare(_nodeFind.Name, name, True) <> 0 Then
                    Continue For
                End If
                ret = _nodeFind
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Returns the first ModelAttributes child of a model row, or Nothing.
    ''' </summary>
    Private Function FindModelAttributesUnderModel(pNode As RowNode) As RowNode
        Dim ret As RowNode = Nothing
        For Each _nodeFind As RowNode In pNode.Nodes
            If Not _nodeFind.RowType = RowNode.RowTypeEnum.ModelAttributes Then
            Else
                ret = _nodeFind
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Accepts both ordinary attribute groups and the device-exists attribute group, matched by
    ''' Name ignoring case. Other row types are passed over.
    ''' </summary>
    Private Function FindAttributeGroupUnderAttributes(pNode As RowNode, name As String) As RowNode
        Dim ret As RowNode = Nothing
        For Each _nodeFind As RowNode In pNode.Nodes
            If (Not _nodeFind.RowType = RowNode.RowTypeEnum.ModelAttributeGroup) AndAlso
                Not _nodeFind.RowType = RowNode.RowTypeEnum.ModelAttributes_DeviceExists Then
            Else
                If String.Compare(_nodeFind.Name, name, True) <> 0 Then
                    Continue For
                End If

                ret = _nodeFind
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Matches any child type by Name ignoring case; the first match wins.
    ''' </summary>
    Private Function FindAttributeUnderAttributeGroup(pNode As RowNode, name As String) As RowNode
        Dim ret As RowNode = Nothing
        For Each _nodeFind As RowNode In pNode.Nodes
            If Not String.Compare(_nodeFind.Name, name, True) = 0 Then
            Else
                ret = _nodeFind
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' 获取节点的字符串选择值
    ''' </summary>
    ''' <param name="node">RowNode</param>
    ''' <returns>string</returns>
    Private Function GetNodeSelectStringValue(node As RowNode) As String
        ' Returns the tag's ValueData as text. Callers store it into Byte, Integer or UInt64
        ' variables, so Visual Basic converts it there, and non-numeric or out-of-range text
        ' throws at the caller. The console lines only trace rows whose text contains the
        ' lock-state condition and do not change the result.
        Dim tag As AttributeRowNodeTag = node.Tag
        If node.Text.Contains("判断锁定状态") Then


            Console.WriteLine($"{node.ParentNode.ParentNode.ParentNode.ParentNode.ParentNode.Text}")
            Console.WriteLine($"{node.ParentNode.ParentNode.ParentNode.Text}")

            Console.WriteLine($"判断锁定状态{tag.ValueData}")
        End If

        Return tag.ValueData
    End Function

    ''' <summary>
    ''' 获取主机模型节点下属性节点
    ''' </summary>
    ''' <param name="pNode">主机模型节点</param>
    ''' <param name="groupName">属性组名称</param>
    ''' <param name="attributeName">属性名称</param>
    ''' <returns>主机模型下属性节点</returns>
    Private Function FindAttributeUnderModel(pNode As RowNode, groupName As String, attributeName As String) As RowNode
        ' A three-step walk from a model row: the attributes node, then the named group, then the
        ' named attribute. It returns Nothing at the first missing step, and also when pNode is
        ' Nothing.
        Dim ret As RowNode = Nothing

        If pNode Is Nothing Then
            Return ret
        End If
        Dim nodeAttributes As RowNode = FindModelAttributesUnderModel(pNode)
        If nodeAttributes Is Nothing Then
            Return ret
        End If

        Dim nodeGroup As RowNode = FindAttributeGroupUnderAttributes(nodeAttributes, groupName)
        If nodeGroup Is Nothing Then
            Return ret
        End If

        ret = FindAttributeUnderAttributeGroup(nodeGroup, attributeName)
        Return ret
    End Function
    ''' <summary>
    ''' 获取主机模型节点下属性节点的值
    ''' </summary>
    ''' <param name="pNode">主机模型节点</param>
    ''' <param name="groupName">属性组名称</param>
    ''' <param name="attributeName">属性名称</param>
    ''' <returns>主机模型下属性节点值</returns>
    Private Function FindAttributeValueUnderModel(pNode As RowNode, groupName As String, attributeName As String) As String
        ' Strict lookup. A missing attribute or a failing read is reported with the model's row
        ' index and name, so the message points at the model rather than at the attribute row.
        Dim attributeNode As RowNode = FindAttributeUnderModel(pNode, groupName, attributeName)
        If attributeNode Is Nothing Then
            Throw New Exception($"{pNode.RowListIndex}:{pNode.Name} 未查询属性组[{groupName}]下属性[{attributeName}]节点")
        Else
            Try

                Return GetNodeSelectStringValue(attributeNode)
            Catch ex As Exception
                Throw New Exception($"{pNode.RowListIndex}:{pNode.Name} 查询属性值失败，{ex.Message}")
            End Try

        End If
    End Function

    ''' <summary>
    ''' Lenient variant for optional attributes: a missing node or a failing read yields an empty
    ''' string instead of an exception.
    ''' </summary>
    Private Function TheFindAttributeValueUnderModel(pNode As RowNode, groupName As String, attributeName As String) As String
        Dim attributeNode As RowNode = FindAttributeUnderModel(pNode, groupName, attributeName)
        If attributeNode Is Nothing Then
            Return String.Empty
        End If
        Try

            Return GetNodeSelectStringValue(attributeNode)
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Looks up directly inside an attribute group with no Nothing check. A missing attribute
    ''' therefore surfaces as a NullReferenceException from GetNodeSelectStringValue rather than a
    ''' descriptive message.
    ''' </summary>
    Private Function FindAttributeValueUnderGroup(pNode As RowNode, attributeName As String) As String
        Dim attributeNode As RowNode = FindAttributeUnderAttributeGroup(pNode, attributeName)
        Return GetNodeSelectStringValue(attributeNode)
    End Function

    ''' <summary>
    ''' The same direct-child DeviceGroup search by Name as FindModelDeviceGroupUnderModel.
    ''' </summary>
    Private Function FindDeviceGroupUnderModel(pNode As RowNode, name As String) As RowNode
        Dim ret As RowNode = Nothing
        For Each _nodeFind As RowNode In pNode.Nodes
            If Not _nodeFind.RowType = RowNode.RowTypeEnum.DeviceGroup Then
            Else
                If String.Compare(_nodeFind.Name, name, True) <> 0 Then
                    Continue For
                End If
                ret = _nodeFind
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' One table block per scene number. It holds item code 6, the scene number in two bytes, the
    ''' GBK alias fixed at 16 bytes, then every action number of that scene in two bytes. A scene
    ''' with actions 7 and 8 gives 1 + 2 + 16 + 4 = 23 bytes.
    ''' </summary>
    Private Function FillSceneData() As List(Of Byte())
        Dim scenceData As Integer = 0
        Dim tmpLst As New List(Of Byte())
        Dim sceneDevType As Byte = 6

        Dim data As List(Of Byte)
        For Each key In _lstScese.Keys
            data = New List(Of Byte)
            data.Add(sceneDevType)
            data.AddRange(BitConverter.GetBytes(key))
            Dim bytes As Byte() = AliasEncoding.GetBytes(_lstScese(key).AliasName)
            ' ReDim Preserve fixes the alias at 16 bytes. Shorter aliases are zero-padded; longer
            ' ones are cut by byte count, which can split a two-byte character.
            ReDim Preserve bytes(15)
            data.AddRange(bytes)
            data.AddRange(_lstScese(key).GetActionNums)

            scenceData += data.Count
            tmpLst.Add(data.ToArray())
        Next

        PrintInfo("场景编译完成，长度：" & scenceData & "Bytes")

        Return tmpLst
    End Function

    ''' <summary>
    ''' Each enabled command under each Xiaobao command group becomes its own block, prefixed with
    ''' item code 5.
    ''' </summary>
    Private Function FillXiaobaoData() As List(Of Byte())
        Dim lengthCount = 0
        Dim result As New List(Of Byte())

        Dim xiaobaoDevType As Byte = 5
        PrintInfo("开始编译小宝数据")

        Dim data As List(Of Byte)
        For Each pNode As RowNode In _xiaobao

            PrintInfo("  - 行号：" & pNode.RowListIndex & "  " & pNode.Text)

            For Each bytes As Byte() In FillXiaoBaoGroupData(pNode)
                data = New List(Of Byte)
                data.Add(xiaobaoDevType)
                data.AddRange(bytes)
                result.Add(data.ToArray)
                lengthCount += data.Count
            Next
        Next
        PrintInfo("小宝编译完成，长度：" & lengthCount & "Bytes")

        Return result
    End Function

    ''' <summary>
    ''' Builds six bytes per enabled command: the command's own device type and address from its
    ''' tag, then a target. A scene target adds the scene device type and address from the model
    ''' plus the two-byte scene number. Any other target adds the object's device type, address and
    ''' two-byte loop, so DeviceName must be a device object alias.
    ''' </summary>
    Private Function FillXiaoBaoGroupData(pNode As RowNode) As List(Of Byte())
        Dim result As New List(Of Byte())
        If Not pNode.RowType = RowNode.RowTypeEnum.ModelAttributes_XiaoBaoCMD Then
            Throw New Exception($"未知的小宝类型：{pNode.RowListIndex}")
        End If
        Dim data As List(Of Byte)
        For Each _subNode As RowNode In pNode.Nodes

            ' Commands with no target type or name are left out, matching the test
            ' FillActionGroups uses for _xiaobaoUsed.
            If String.IsNullOrEmpty(_subNode.DeviceType) OrElse
                String.IsNullOrEmpty(_subNode.DeviceName) Then
                Continue For
            End If

            data = New List(Of Byte)
            Dim tagNode As XiaoBaoRowNodeTag = _subNode.Tag
            data.Add(tagNode.DevType)
            data.Add(tagNode.Address)

            If _subNode.DeviceType = "场景" Then
                data.Add(GetContextualModelDeviceType)
                data.Add(GetContextualModelDeviceAddr)
                ' Scene numbers exist only after events and scenes are compiled, which is why
                ' Complie runs this step after them.
                If _dicScese.ContainsKey(_subNode.DeviceName) Then
                    Dim sceidx As UInt16 = _dicScese(_subNode.DeviceName)
                    data.AddRange(BitConverter.GetBytes(_dicScese(_subNode.DeviceName)))

                    PrintInfo(($"     行号：{_subNode.RowListIndex} 小宝命令：{_subNode.Text}" &
                 $" ,场景别名：{_subNode.DeviceName} ,场景编号：{sceidx}"))
                Else
                    Throw New Exception($"无效的场景名{_subNode.DeviceName}")
                End If
            Else
                data.Add(GetActionDeviceType(_subNode.DeviceName))
                data.Add(GetActionDeviceAddr(_subNode.DeviceName))
                data.AddRange(GetActionDeviceLoop(_subNode.DeviceName))
            End If
            result.Add(data.ToArray)
        Next
        Return result
    End Function

    ''' <summary>
    ''' //  1 Fill this many bytes with the config version number
    ''' </summary>
    ''' <returns></returns>
    Private Function FillConfigInfo() As List(Of Byte)
        ' Builds the 211-byte header. The fields are item code 1, author 32, tool version 4,
        ' release time 7, hotel name 32, hotel code 4, group name 32, room type name 32, file
        ' version 3 and model name 64. Every text field is trimmed, GBK-encoded, cut to its width
        ' and zero-padded.
        Dim outArr As New List(Of Byte())
        Dim itemCode As Byte = 1    ' // Configuration item code
        Dim lst As New List(Of Byte)

        Dim lenLimit As Int32 = 0
        '1. 	1 配置发布者
        lst.Add(itemCode)
        Dim encodedBytes() As Byte = AliasEncoding.GetBytes(_configInfo.Author.Trim())
        Dim Author(31) As Byte

        If encodedBytes.Length > 32 Then
            lenLimit = 32
        Else
            lenLimit = encodedBytes.Length
        End If

        ' Copies at most 32 bytes; the rest of the preallocated array stays zero.
        Array.Copy(encodedBytes, Author, lenLimit)

        lst.AddRange(Author)

        '2. 	4 配置工具版本号
        Dim author1 As String = _configInfo.ConfigToolVersion
        Dim versionSplit As String() = author1.Split(".")

        Dim version As Byte() = New Byte(3) {}
        version(0) = Val(versionSplit(0))
        version(1) = Val(versionSplit(1))
        version(2) = Val(versionSplit(2))
        version(3) = Val(versionSplit(3))
        lst.AddRange(version)


        '3. 	7 配置发布时间
        Dim arrDateTime As Byte() = New Byte(6) {}
        ' The year is written high byte first, unlike the little-endian BitConverter fields
        ' elsewhere. Month, day, hour, minute and second take one byte each.
        arrDateTime(0) = _configInfo.ReleaseDate.Year \ 256
        arrDateTime(1) = _configInfo.ReleaseDate.Year Mod 256
        arrDateTime(2) = _configInfo.ReleaseDate.Month
        arrDateTime(3) = _configInfo.ReleaseDate.Day
        arrDateTime(4) = _configInfo.ReleaseDate.Hour
        arrDateTime(5) = _configInfo.ReleaseDate.Minute
        arrDateTime(6) = _configInfo.ReleaseDate.Second
        lst.AddRange(arrDateTime)

        '4. 	XX 配置客户
        encodedBytes = AliasEncoding.GetBytes(_configInfo.HotelName.Trim())
        Dim bytesHotel As Byte() = New Byte(31) {}
        If encodedBytes.Length > 32 Then
            lenLimit = 32
        Else
            lenLimit = encodedBytes.Length
        End If
        Array.Copy(encodedBytes, bytesHotel, lenLimit)
        lst.AddRange(bytesHotel)

        '9. 	4 项目编号-
        Dim bytesHotelCode As Byte() = iByte4(_configInfo.HotelCode)
        lst.AddRange(bytesHotelCode)

        '7. 	XX 房间类型的名字 
        encodedBytes = AliasEncoding.GetBytes(_configInfo.HotelGroupName.Trim())

        Dim bytesHotelGroup As Byte() = New Byte(31) {}
        If encodedBytes.Length > 32 Then
            lenLimit = 32
        Else
            lenLimit = encodedBytes.Length
        End If
        Array.Copy(encodedBytes, bytesHotelGroup, lenLimit)
        lst.AddRange(bytesHotelGroup)

        '6. 	4 房间类型编号_
        encodedBytes = AliasEncoding.GetBytes(_configInfo.RoomTypeName.Trim())
        ' This field is filled with the GBK RoomTypeName text, 32 bytes, rather than a number.
        Dim RoomTypeBytes As Byte() = New Byte(31) {}
        If encodedBytes.Length > 32 Then
            lenLimit = 32
        Else
            lenLimit = encodedBytes.Length
        End If
        Array.Copy(encodedBytes, RoomTypeBytes, lenLimit)
        lst.AddRange(RoomTypeBytes)

        '8. 	3 配置文件版本号
        Dim enconutData As Byte() = iByte3(_configInfo.CfgFileVersion)

        lst.AddRange(enconutData)

        '10. 64 Model格式字符串
        '* 将Model节点文本写入以上位置
        Dim modelString As String = _modelNode.Name.Trim()

        ' The model row's Name, up to 64 GBK bytes, closes the header.
        encodedBytes = AliasEncoding.GetBytes(modelString)
        Dim modelBytes As Byte() = New Byte(63) {}
        If encodedBytes.Length > 64 Then
            lenLimit = 64
        Else
            lenLimit = encodedBytes.Length
        End If
        Array.Copy(encodedBytes, modelBytes, lenLimit)
        lst.AddRange(modelBytes)

        Return lst
    End Function

    ''' <summary>
    ''' 1 Fill this many bytes with the config version number
    ''' </summary>
    ''' <returns></returns>
    Private Function FillDeviceExistsData(ByRef OutDevlist As List(Of Dictionary(Of String, String))) As List(Of Byte())
        ' Model and device-exists rows each give one block starting with item code 3. External
        ' models return records that already carry their own code 3, followed by self-check power
        ' records, each as a separate block.
        Dim result As New List(Of Byte())
        Dim ItemCode As Byte = 3
        Dim lst As List(Of Byte)

        For Each pNode As RowNode In _deviceExists
            lst = New List(Of Byte)
            PrintInfo("[行号：" & pNode.RowListIndex & "] - 开始编译节点：" & pNode.Text)
            ' OutDevlist is only passed through to FillExternalModelDeviceExsist here.
            If pNode.RowType = RowNode.RowTypeEnum.ExternalModel Then


                Dim outBuffs As List(Of Byte()) = FillExternalModelDeviceExsist(pNode, OutDevlist)

                Dim temBufir As Byte()
                For i As Integer = 0 To outBuffs.Count - 1
                    temBufir = outBuffs(i).ToArray()
                    Console.WriteLine("FillDeviceExistsData.outBuff( " & i & ": " & System.BitConverter.ToString(temBufir).Replace("-", " "))
                    result.Add(outBuffs(i).ToArray())
                    PrintInfo("     编译完成，长度：" & outBuffs(i).Count & " Bytes")
                Next

                ' Self-check power records come right after the records of the same external
                ' model.
                outBuffs = SelfCheckingPower(pNode)
                For i As Integer = 0 To outBuffs.Count - 1
                    temBufir = outBuffs(i).ToArray()
                    Console.WriteLine("FillDeviceExistsData.outBuff( " & i & ": " & System.BitConverter.ToString(temBufir).Replace("-", " "))
                    result.Add(outBuffs(i).ToArray())
                    PrintInfo("     编译完成，长度：" & outBuffs(i).Count & " Bytes")
                Next

            Else
                If pNode.RowType = RowNode.RowTypeEnum.ModelAttributes_DeviceExists Then

                    lst.Add(ItemCode)
                    Dim dat As Byte() = FillModeDeviceExsist(pNode)
                    lst.AddRange(dat)
                    PrintInfo("     设备存在 编译完成，长度：" & dat.Count & " Bytes")

                ElseIf pNode.RowType = RowNode.RowTypeEnum.Model Then

                    lst.Add(ItemCode)

                    Dim dat As Byte() = FillRCUModelDeviceExsist(pNode)
                    lst.AddRange(dat)
                    PrintInfo("     主机模型 编译完成，长度：" & dat.Count & " Bytes")
                Else
                    ' _deviceExists receives only Model, ExternalModel and device-exists rows, so
                    ' this throw is reached only when that list holds some other type.
                    PrintError("未知的设备存在类型：" & pNode.Text)
                    Throw New Exception($"FillDeviceExistsData : 未处理的设备存在类型行：{pNode.RowListIndex}")
                End If

                result.Add(lst.ToArray)
            End If

        Next

        Return result
    End Function

    ''' <summary>
    ''' 编译485自检功率
    ''' </summary>
    ''' <param name="pNode"></param>
    ''' <returns></returns>
    Public Function SelfCheckingPower(pNode As RowNode) As List(Of Byte())
        ' Emits nine bytes per enabled DO object under enabled device groups whose type data is
        ' 49, 50 or 51. This happens only when the parent object's interface is exactly
        ' "PB_BUS_LINE". Each record holds 07, the device type, the 拨码地址 value, then the loop and
        ' the lower and upper power limits as two-byte values.
        Dim ret As New List(Of Byte())
        Dim tagObject As DeviceObjectRowNodeTag
        If Not pNode.RowType = RowNode.RowTypeEnum.ExternalModel Then
            Throw New Exception($"行号：{pNode.RowListIndex} 不为外接设备类型")
        Else
            tagObject = pNode.ParentNode.Tag
        End If
        If Not tagObject.Device.Interface.Equals("PB_BUS_LINE") Then
            Return ret
        End If

        For Each _subNode As RowNode In pNode.Nodes
            If Not _subNode.RowType = RowNode.RowTypeEnum.DeviceGroup Then
                Continue For
            End If
            If Not _subNode.Compile Then
                Continue For

            End If
            ' Equals ignores Option Compare, so these tests are exact text matches.
            If _subNode.DEV_TYPE_DATA.Equals("49") OrElse
                _subNode.DEV_TYPE_DATA.Equals("50") OrElse
                _subNode.DEV_TYPE_DATA.Equals("51") Then

                Dim data As Byte = &H7
                ' temp_port_485 holds the 拨码地址 attribute, converted to a byte.
                Dim temp_port_485 As Byte = FindAttributeValueUnderModel(pNode, "设备存在", "拨码地址")
                Dim devtype As Byte = _subNode.DEV_TYPE_DATA

                For Each _subNode1 As RowNode In _subNode.Nodes

                    If Not _subNode1.RowType = RowNode.RowTypeEnum.DeviceObject Then
                        Continue For
                    End If
                    If Not _subNode1.Compile Then
                        Continue For
                    End If

                    Dim dataLoop As DeviceObjectRowNodeTag = _subNode1.Tag
                    Dim [interface] As String = _subNode1.Interface
                    If [interface] = "DI" Then
                        Continue For
                    ElseIf [interface] = "DO" Then

                        Dim fillData As New List(Of Byte)

                        ' Attribute names are built from the loop address, so loop 3 reads
                        ' 回路3自检功率下限 and 回路3自检功率上限; either one missing throws.
                        Dim lower As Integer = FindAttributeValueUnderModel(pNode, "设备存在", $"回路{dataLoop.Device.LoopAddr}自检功率下限")
                        Dim higher As Integer = FindAttributeValueUnderModel(pNode, "设备存在", $"回路{dataLoop.Device.LoopAddr}自检功率上限")

                        fillData.Add(data)
                        fillData.Add(devtype)
                        fillData.Add(temp_port_485)
                        ' CShort requires the loop and limits to fit the Int16 range; larger
                        ' values throw.
                        fillData.AddRange(BitConverter.GetBytes(CShort(dataLoop.Device.LoopAddr)))
                        fillData.AddRange(BitConverter.GetBytes(CShort(lower)))
                        fillData.AddRange(BitConverter.GetBytes(CShort(higher)))

                        ret.Add(fillData.ToArray)
                    Else
                        Continue For
                    End If

                Next

            End If
        Next

        Return ret

    End Function

    ''' <summary>
    ''' Fills the fixed 63-byte layout described by DeviceExsistParam for a device-exists row, and
    ''' returns Nothing for other row types. The group kind is the text of pNode.Name before 设备组信息.
    ''' DI, RELAY and MUSIC counts go to the input count and DO to the output count, and an alias
    ''' longer than 16 GBK bytes throws.
    ''' </summary>
    Private Function FillModeDeviceExsist2(pNode As RowNode) As Byte()
        If Not pNode.RowType = RowNode.RowTypeEnum.ModelAttributes_DeviceExists Then
            Return Nothing
        End If

        Dim tmpModelNode As RowNode = pNode.ParentNode.ParentNode
        Dim tmpModelNodeTag As ModelRowNodeTag = tmpModelNode.Tag

        Dim mode As Byte() = New Byte(62) {}
        '设置设备存在时的设备类型
        mode(0) = FindAttributeValueUnderGroup(pNode, "DeviceType") '设备类型       0 
        mode(1) = FindAttributeValueUnderGroup(pNode, "DeviceAddr") 'RCU设备的设备地址   1 
        mode(2) = FindAttributeValueUnderGroup(pNode, "DevicePort")  '设备挂载的端口   2
        Dim bytesBaud As Byte() = BitConverter.GetBytes(CInt(FindAttributeValueUnderGroup(pNode, "DeviceBaud"))) '设备波特率     3
        Array.Copy(bytesBaud, 0, mode, 3, bytesBaud.Length)

        mode(7) = tmpModelNodeTag.Desc.ProtocolVer '设置协议版本号    7
        mode(8) = FindAttributeValueUnderGroup(pNode, "DeviceRetryNum") ' 重试次数  8

        Dim bytesWaitTime As Byte() = BitConverter.GetBytes(CShort(FindAttributeValueUnderGroup(pNode, "DeviceRetryTime"))) ' //重次时间      9-10
        Array.Copy(bytesWaitTime, 0, mode, 9, bytesWaitTime.Length)

        mode(11) = 0 ' /保留区域      11-42
        ' If the name lacks 设备组信息, IndexOf returns -1 and Substring throws.
        Dim posIndex As Integer = pNode.Name.IndexOf("设备组信息")
        Dim DeviceType As String = pNode.Name.Substring(0, posIndex)

        Dim diDeviceCount As Int16
        Dim doDeviceCount As Int16

        Select Case DeviceType
            Case "DI"
                diDeviceCount = FindModelDeviceGroupUnderModel(tmpModelNode, "DI").Count
                doDeviceCount = 0
            Case "DO"
                diDeviceCount = 0
                doDeviceCount = FindModelDeviceGroupUnderModel(tmpModelNode, "DO").Count
            Case "RELAY"
                diDeviceCount = FindModelDeviceGroupUnderModel(tmpModelNode, "RELAY").Count
                doDeviceCount = 0
            Case "MUSIC"
                diDeviceCount = FindModelDeviceGroupUnderModel(tmpModelNode, "MUSIC").Count
                doDeviceCount = 0
        End Select

        Dim bytesDiCount As Byte() = BitConverter.GetBytes(diDeviceCount) '小孔  43-44
        Array.Copy(bytesDiCount, 0, mode, 43, bytesDiCount.Length)

        Dim bytesDoCount As Byte() = BitConverter.GetBytes(doDeviceCount)
        Array.Copy(bytesDoCount, 0, mode, 45, bytesDoCount.Length) ' 小孔  45-46

        Dim bytesALS As Byte() = AliasEncoding.GetBytes(pNode.DeviceAlias)
        If bytesALS.Length > 16 Then
            Throw New Exception($"当前行：{pNode.RowListIndex},超过上限长度上限")
        End If

        Array.Copy(bytesALS, 0, mode, 47, bytesALS.Length)
        Return mode
    End Function


    ''' <summary>
    ''' Builds a variable-length record. It starts with type, address, port, four-byte baud,
    ''' version, retry count and two-byte wait time (11 bytes), then 64 reserved zero bytes and the
    ''' DI and DO counts in two bytes each. Four setting bytes per DI object and a 32-byte alias per
    ''' DO object follow. With 2 DI and 3 DO objects that is 11 + 64 + 4 + 8 + 96 = 183 bytes.
    ''' </summary>
    Private Function FillModeDeviceExsist(pNode As RowNode) As Byte()
        If Not pNode.RowType = RowNode.RowTypeEnum.ModelAttributes_DeviceExists Then
            Throw New Exception($"行号：{pNode.RowListIndex} 不为设备存在模型属性类型")
        End If

        Dim pModelNode As RowNode = pNode.ParentNode.ParentNode
        Dim pModelTag As ModelRowNodeTag = pModelNode.Tag
        Dim mode As New List(Of Byte)

        '设置设备存在时的设备类型
        mode.Add(FindAttributeValueUnderGroup(pNode, "DeviceType")) '设备类型       0 
        mode.Add(FindAttributeValueUnderGroup(pNode, "DeviceAddr")) 'RCU设备的设备地址   1 
        mode.Add(FindAttributeValueUnderGroup(pNode, "DevicePort"))  '设备挂载的端口   2
        Dim bytesBaud As Byte() = BitConverter.GetBytes(CInt(FindAttributeValueUnderGroup(pNode, "DeviceBaud"))) '设备波特率     3
        mode.AddRange(bytesBaud)

        mode.Add(FindAttributeValueUnderGroup(pNode, "DeviceVer")) ' 版本号  7
        mode.Add(FindAttributeValueUnderGroup(pNode, "DeviceRetryNum")) ' 重试次数  8

        Dim bytesWaitTime As Byte() = BitConverter.GetBytes(CShort(FindAttributeValueUnderGroup(pNode, "DeviceRetryTime"))) ' //重次时间      9-10
        mode.AddRange(bytesWaitTime)

        Dim bytesKeys As Byte() = New Byte(63) {}
        mode.AddRange(bytesKeys)

        ' The text before 设备组信息 names the model's device group to read, so "DO设备组信息" selects the
        ' DO group.
        Dim posIndex As Integer = pNode.Name.IndexOf("设备组信息")
        Dim DeviceType As String = pNode.Name.Substring(0, posIndex)

        Dim diDeviceCount As UInt16
        Dim doDeviceCount As UInt16
        Dim tmpListDi As New List(Of Byte)
        Dim tmpListDo As New List(Of Byte)

        Dim nodeDs As RowNode = Nothing
        Dim nodeDo As RowNode = Nothing

        ' Only "DI" (in any case, under Option Compare Text) fills the input side. Every other
        ' group name, such as RELAY, is read as an output group.
        Select Case DeviceType
            Case "DI"
                nodeDs = FindModelDeviceGroupUnderModel(pModelNode, "DI")
            Case Else
                nodeDo = FindModelDeviceGroupUnderModel(pModelNode, DeviceType)
        End Select

        If nodeDs Is Nothing Then
            diDeviceCount = 0
        Else
            ' Only enabled DeviceObject children count, so disabled objects change both the count
            ' and the data.
            For Each objectNode As RowNode In nodeDs.Nodes
                If Not objectNode.RowType = RowNode.RowTypeEnum.DeviceObject Then
                    Continue For
                End If
                If Not objectNode.Compile Then
                    Continue For
                End If
                ' 设置允许编译

                diDeviceCount += 1
                tmpListDi.AddRange(GetDeviceObjectSetting(objectNode))
            Next
        End If


        If nodeDo Is Nothing Then
            doDeviceCount = 0
        Else
            Dim tmpDat() As Byte
            For Each objectNode As RowNode In nodeDo.Nodes
                If Not objectNode.RowType = RowNode.RowTypeEnum.DeviceObject Then
                    Continue For
                End If

                If Not objectNode.Compile Then
                    Continue For
                End If

                ' 设置允许编译
                doDeviceCount += 1
                ' An empty alias leaves tmpDat as Nothing, and ReDim Preserve then creates 32 zero
                ' bytes; a longer alias is cut to 32 bytes.
                If Not String.IsNullOrEmpty(objectNode.DeviceAlias) Then
                    tmpDat = AliasEncoding.GetBytes(objectNode.DeviceAlias)
                Else
                    tmpDat = Nothing
                End If


                ReDim Preserve tmpDat(31)
                tmpListDo.AddRange(tmpDat)
            Next
        End If

        '设置DI的数量
        mode.AddRange(BitConverter.GetBytes(diDeviceCount))

        '设置DO的数量
        mode.AddRange(BitConverter.GetBytes(doDeviceCount))

        mode.AddRange(tmpListDi.ToArray)

        mode.AddRange(tmpListDo.ToArray)

        Return mode.ToArray
    End Function

    ''' <summary>
    ''' Returns four setting bytes taken, in order, from the first four children of each
    ''' DeviceAttributes child. Fewer children leave trailing zeros, and a second DeviceAttributes
    ''' child overwrites from byte 0 again.
    ''' </summary>
    Private Function GetDeviceObjectSetting(pNode As RowNode) As Byte()

        Dim ret As Byte() = New Byte(3) {}
        For Each childNode As RowNode In pNode.Nodes
            If Not childNode.RowType = RowNode.RowTypeEnum.DeviceAttributes Then
                Continue For
            End If

            Dim index As Int32 = 0
            For Each childNode1 As RowNode In childNode.Nodes
                Dim tag As AttributeRowNodeTag = childNode1.Tag
                ret(index) = tag.ValueData

                index += 1
                If index >= 4 Then
                    Exit For
                End If
            Next
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Fills the 63-byte DeviceExsistParam layout for an external model. It writes the type from
    ''' the model tag, 拨码地址 as address, the parent object's loop address as port, then baud,
    ''' protocol, retry count and wait time. The DI and DO group counts and the alias at 47 follow.
    ''' Other row types return Nothing.
    ''' </summary>
    Private Function FillExternalModelDeviceExsist2(pNode As RowNode) As Byte()
        If Not pNode.RowType = RowNode.RowTypeEnum.ExternalModel Then
            Return Nothing
        End If

        Dim mode As Byte() = New Byte(62) {}

        '设置设备存在时的设备类型
        Dim tmpModelNodeTag As ModelRowNodeTag = pNode.Tag

        mode(0) = tmpModelNodeTag.Desc.DevTypeData
        mode(1) = FindAttributeValueUnderModel(pNode, "设备存在", "拨码地址")

        Dim tmpInputDeviceNodeTag As DeviceObjectRowNodeTag = pNode.ParentNode.Tag
        mode(2) = tmpInputDeviceNodeTag.Device.LoopAddr

        Dim bytesBaud As Byte() = BitConverter.GetBytes(CInt(FindAttributeValueUnderModel(pNode, "设备存在", "波特率")))
        Array.Copy(bytesBaud, 0, mode, 3, bytesBaud.Length)

        mode(7) = tmpModelNodeTag.Desc.ProtocolVer
        mode(8) = FindAttributeValueUnderModel(pNode, "设备存在", "重发次数")

        Dim bytesWaitTime As Byte() = BitConverter.GetBytes(CShort(FindAttributeValueUnderModel(pNode, "设备存在", "重发时间")))  ' //重次时间      9-10
        Array.Copy(bytesWaitTime, 0, mode, 9, bytesWaitTime.Length)

        mode(11) = 0 ' /保留区域      11-42

        Dim nodeDs As RowNode = FindModelDeviceGroupUnderModel(pNode, "DI")
        If nodeDs Is Nothing Then
            mode(43) = 0
        Else
            mode(43) = nodeDs.Count '小孔  43-44
        End If

        Dim nodeDo As RowNode = FindModelDeviceGroupUnderModel(pNode, "DO")
        If nodeDo Is Nothing Then
            mode(45) = 0
        Else
            mode(45) = nodeDo.Count
        End If

        For Each nodeALS As RowNode In nodeDo.Nodes

            Dim bytesALS As Byte() = AliasEncoding.GetBytes(pNode.DeviceAlias)
            If bytesALS.Length > 16 Then
                Throw New Exception($"当前行：{pNode.RowListIndex},超过上限长度上限")
            End If

            Array.Copy(bytesALS, 0, mode, 47, bytesALS.Length)

        Next

        Return mode
    End Function

    ''' <summary>
    ''' The host model's record is fixed at 79 bytes. It holds the device type, zero address and
    ''' port, zero baud, the protocol version, zero retry, zero wait time, 64 reserved zeros and two
    ''' zero loop counts. With the item code the block is 80 bytes.
    ''' </summary>
    Private Function FillRCUModelDeviceExsist(pNode As RowNode) As Byte()
        If Not pNode.RowType = RowNode.RowTypeEnum.Model Then
            Throw New Exception($"行号：{pNode.RowListIndex} 不为RCU模型类型")
        End If

        Dim mode As New List(Of Byte)

        '设置设备存在时的设备类型
        Dim tmpModelNodeTag As ModelRowNodeTag = pNode.Tag

        mode.Add(tmpModelNodeTag.Desc.DevTypeData)
        mode.Add(CByte(0))
        mode.Add(CByte(0))
        Dim baud As Int32 = 0
        mode.AddRange(BitConverter.GetBytes(baud))
        mode.Add(tmpModelNodeTag.Desc.ProtocolVer)
        mode.Add(CByte(0))
        Dim retryTime As Int16 = 0
        mode.AddRange(BitConverter.GetBytes(retryTime))
        Dim temp(63) As Byte
        mode.AddRange(temp)

        Dim diDeviceCount As Int16 = 0
        Dim doDeviceCount As Int16 = 0

        mode.AddRange(BitConverter.GetBytes(diDeviceCount))
        mode.AddRange(BitConverter.GetBytes(doDeviceCount))

        Return mode.ToArray
    End Function

    ''' <summary>
    ''' Merges the enabled device groups of one external model by the key
    ''' "DEV_TYPE_DATA,PROTOCOL_VER". The first group with a key writes a 76-byte header: code 3,
    ''' type, 拨码地址, parent loop, baud, protocol, retry count, wait time, four IP bytes and a 60-byte
    ''' block. Objects from every group with that key are pooled, and their counts and settings are
    ''' appended at the end, giving one record per key.
    ''' </summary>
    Private Function FillExternalModelDeviceExsist(pNode As RowNode, ByRef OutDevlist As List(Of Dictionary(Of String, String))) As List(Of Byte())

        Dim ret As New List(Of Byte())

        If Not pNode.RowType = RowNode.RowTypeEnum.ExternalModel Then
            Throw New Exception($"行号：{pNode.RowListIndex} 不为外接设备类型")
        End If

        '设置设备存在时的设备类型
        Dim tmpParentNodeTag As DeviceObjectRowNodeTag = pNode.ParentNode.Tag

        '---------固定数据开始------------------------------
        Dim bytes_Baud As Byte() = New Byte(3) {}
        Dim bytes_Wait_time As Byte() = New Byte(1) {}
        Dim result_Data_House As Byte() = New Byte(59) {}
        Dim ip_data As Byte() = New Byte(3) {}

        Dim maxinput_dev_type_protocol As New Dictionary(Of String, List(Of Byte))()
        Dim i_dev_type_protocol As String = ""

        Dim mincount_dev_type_protocol As New Dictionary(Of String, UInt16)
        Dim moutcount_dev_type_protocol As New Dictionary(Of String, UInt16)

        Dim min_dev_param As New Dictionary(Of String, List(Of Byte))
        Dim mout_dev_param As New Dictionary(Of String, List(Of Byte))
        Dim min As UInt16
        Dim mout As UInt16
        Dim str_write As String = ""
        '---------固定数据结束------------------------------------
        '遍历设备组，按设备类型和协议版本合并
        For Each subNode As RowNode In pNode.Nodes
            If Not subNode.RowType = RowNode.RowTypeEnum.DeviceGroup Then
                Continue For
            End If

            If Not subNode.Compile Then
                Continue For
            End If

            i_dev_type_protocol = subNode.DEV_TYPE_DATA & "," & subNode.PROTOCOL_VER
            str_write = subNode.Interface

            PrintInfo("  开始遍历：" & subNode.Text & " (" & i_dev_type_protocol & "," & str_write & ")")
            ' Later groups whose key was already seen skip the header and only add their objects
            ' below.
            If Not maxinput_dev_type_protocol.ContainsKey(i_dev_type_protocol) Then
                mincount_dev_type_protocol.Add(i_dev_type_protocol, 0)
                moutcount_dev_type_protocol.Add(i_dev_type_protocol, 0)
                min_dev_param.Add(i_dev_type_protocol, New List(Of Byte))
                mout_dev_param.Add(i_dev_type_protocol, New List(Of Byte))
                maxinput_dev_type_protocol.Add(i_dev_type_protocol, New List(Of Byte))

                bytes_Baud = BitConverter.GetBytes(CInt(FindAttributeValueUnderModel(pNode, "设备存在", "波特率")))
                bytes_Wait_time = BitConverter.GetBytes(CShort(FindAttributeValueUnderModel(pNode, "设备存在", "重发时间")))
                Dim dev_ADD As Byte = FindAttributeValueUnderModel(pNode, "设备存在", "拨码地址")
                Dim supplierId As Byte = 0
                Dim f_dev_type As Byte = 0
                Dim f_dev_add As Byte = 0
                Dim val_dev_port As Byte = 0
                ' The parent device attributes are optional. A missing node keeps 0, while a
                ' present one is read with the strict lookup.
                Dim tmpNodef = FindAttributeUnderModel(pNode, "设备存在", "父设备类型")
                If Not IsNothing(tmpNodef) Then
                    f_dev_type = FindAttributeValueUnderModel(pNode, "设备存在", "父设备类型")
                End If
                tmpNodef = FindAttributeUnderModel(pNode, "设备存在", "父设备地址")
                If Not IsNothing(tmpNodef) Then
                    f_dev_add = FindAttributeValueUnderModel(pNode, "设备存在", "父设备地址")
                End If
                tmpNodef = FindAttributeUnderModel(pNode, "设备存在", "父设备端口")
                If Not IsNothing(tmpNodef) Then
                    val_dev_port = FindAttributeValueUnderModel(pNode, "设备存在", "父设备端口")
                End If
                tmpNodef = FindAttributeUnderModel(pNode, "设备存在", "水机无阀")
                If Not IsNothing(tmpNodef) Then
                    ' Only the first space-separated token of the 水机无阀 value is used, converted to
                    ' a byte.
                    Dim text() = FindAttributeValueUnderModel(pNode, "设备存在", "水机无阀").Split(" ")
                    supplierId = text(0)
                End If
                ' Layout of the 60-byte block: parent type, parent address and parent port in
                ' bytes 0 to 2, weak inputs 1 to 5 in bytes 3 to 7, the token above in byte 8, and
                ' zeros after that. The array is shared across keys, but AddRange copies its
                ' contents at that moment.
                result_Data_House(0) = f_dev_type
                result_Data_House(1) = f_dev_add
                result_Data_House(2) = val_dev_port
                result_Data_House(8) = supplierId

                ' Input i + 1 lands at offset 3 + i, so inputs 1 to 5 fill offsets 3 to 7.
                For i = 0 To 4
                    tmpNodef = FindAttributeUnderModel(pNode, "设备存在", $"弱电输入{i + 1}")
                    If Not IsNothing(tmpNodef) Then
                        result_Data_House(3 + i) =
                            FindAttributeValueUnderModel(pNode, "设备存在", $"弱电输入{i + 1}")
                    End If
                Next

                Dim dataframe As List(Of Byte) = maxinput_dev_type_protocol(i_dev_type_protocol)
                dataframe.Add(3)
                dataframe.Add(subNode.DEV_TYPE_DATA)
                dataframe.Add(dev_ADD)
                PrintInfo($"  *** 设备地址：{dev_ADD.ToString}")
                dataframe.Add(tmpParentNodeTag.Device.LoopAddr)
                dataframe.AddRange(bytes_Baud)
                dataframe.Add(subNode.PROTOCOL_VER)
                dataframe.Add(FindAttributeValueUnderModel(pNode, "设备存在", "重发次数"))
                dataframe.AddRange(bytes_Wait_time)

                ip_data = New Byte(3) {}
                ' Type data 42 and 43 read an IP address attribute, and an IPv4 text yields four
                ' bytes. Every other type keeps four zero bytes.
                If subNode.DEV_TYPE_DATA.Equals("42") Then
                    Dim ipadd = System.Net.IPAddress.Parse(FindAttributeValueUnderModel(pNode, "设备存在", "中控IP地址"))
                    ip_data = ipadd.GetAddressBytes()
                    PrintInfo($" 中控IP地址    IPadd :{ipadd.ToString}")

                ElseIf subNode.DEV_TYPE_DATA.Equals("43") Then
                    Dim ipadd = System.Net.IPAddress.Parse(FindAttributeValueUnderModel(pNode, "设备存在", "域控IP地址"))
                    ip_data = ipadd.GetAddressBytes()

                    PrintInfo($" 域控IP地址    IPadd :{ipadd.ToString}")
                End If


                dataframe.AddRange(ip_data)
                dataframe.AddRange(result_Data_House)
                ' Clears only the local variable. The list itself stays in the dictionary and
                ' receives the trailer below.
                dataframe = Nothing
            End If

            For Each subNode2 As RowNode In subNode.Nodes
                If Not subNode2.RowType = RowNode.RowTypeEnum.DeviceObject Then
                    Continue For
                End If
                If Not subNode2.Compile Then
                    Continue For
                End If

                ' DI objects contribute four setting bytes each and DO objects a 32-byte alias
                ' each. Objects with any other interface are left out of both counts.
                If subNode2.Interface = "DI" Then
                    mincount_dev_type_protocol(i_dev_type_protocol) += 1
                    min_dev_param(i_dev_type_protocol).AddRange(GetDeviceObjectSetting(subNode2))
                ElseIf subNode2.Interface = "DO" Then
                    Dim tmpStr = subNode2.DeviceAlias
                    If String.IsNullOrEmpty(tmpStr) Then
                        tmpStr = String.Empty
                    End If

                    Dim tmpalia As Byte() = AliasEncoding.GetBytes(tmpStr)
                    ReDim Preserve tmpalia(31)

                    moutcount_dev_type_protocol(i_dev_type_protocol) += 1
                    mout_dev_param(i_dev_type_protocol).AddRange(tmpalia)
                Else
                    Continue For
                End If
            Next

        Next

        PrintInfo("  设备组遍历结束，合并后设备组数据如下：")
        ' Appends each key's two-byte input and output counts, then the DI settings and DO
        ' aliases. It returns one record per key, in the dictionary's enumeration order.
        For Each keyout As String In maxinput_dev_type_protocol.Keys
            min = mincount_dev_type_protocol(keyout)
            mout = moutcount_dev_type_protocol(keyout)
            Dim mindata = min_dev_param(keyout).ToArray
            Dim moutdata = mout_dev_param(keyout).ToArray

            maxinput_dev_type_protocol(keyout).AddRange(BitConverter.GetBytes(min))
            maxinput_dev_type_protocol(keyout).AddRange(BitConverter.GetBytes(mout))
            maxinput_dev_type_protocol(keyout).AddRange(mindata)
            maxinput_dev_type_protocol(keyout).AddRange(moutdata)

            PrintInfo("      DevType and Protocol:" & keyout)
            PrintInfo("         Input :" & min & ", Len=" & mindata.Length)
            PrintInfo("         Output:" & mout & ", Len=" & moutdata.Length)

            ret.Add(maxinput_dev_type_protocol(keyout).ToArray)
        Next

        Return ret

    End Function

    ''' <summary>
    ''' Rebuilds the indexes without rethrowing, so an indexing error only shows its message box. It
    ''' then visits each enabled type-and-protocol key under each external model. It adds a
    ''' dictionary with BleName, DeviceAdd and BleType when 是否为BLE设备 contains "1" and OutDevlist is
    ''' not Nothing, so a model with two keys adds two entries.
    ''' </summary>
    Public Sub GetXMLdevList(ByRef OutDevlist As List(Of Dictionary(Of String, String)))

        FillActionGroups()

        For Each value In _deviceExists
            If value.RowType = RowNode.RowTypeEnum.ExternalModel Then
                If Not value.RowType = RowNode.RowTypeEnum.ExternalModel Then
                    Exit Sub
                End If

                Dim maxinput_dev_type_protocol As New Dictionary(Of String, List(Of Byte))()
                Dim i_dev_type_protocol As String = ""

                For Each subNode As RowNode In value.Nodes
                    If Not subNode.RowType = RowNode.RowTypeEnum.DeviceGroup Then
                        Continue For
                    End If

                    If Not subNode.Compile Then
                        Continue For
                    End If


                    i_dev_type_protocol = subNode.DEV_TYPE_DATA & "," & subNode.PROTOCOL_VER

                    If Not maxinput_dev_type_protocol.ContainsKey(i_dev_type_protocol) Then

                        maxinput_dev_type_protocol.Add(i_dev_type_protocol, New List(Of Byte))


                        Dim dev_ADD As Byte = FindAttributeValueUnderModel(value, "设备存在", "拨码地址")

                        ' The lenient lookup treats a missing BLE flag as not BLE. The BLE type
                        ' itself is required once the flag contains "1".
                        Dim checkBleDev As String = TheFindAttributeValueUnderModel(value, "设备存在", "是否为BLE设备")

                        Dim bleBuffs As New Dictionary(Of String, String)

                        If checkBleDev.Contains("1") AndAlso Not IsNothing(OutDevlist) Then
                            bleBuffs.Add("BleName", value.DeviceAlias)
                            bleBuffs.Add("DeviceAdd", dev_ADD)

                            checkBleDev = FindAttributeValueUnderModel(value, "设备存在", "BLE设备类型")
                            bleBuffs.Add("BleType", checkBleDev)
                            OutDevlist.Add(bleBuffs)
                        End If
                    End If

                Next
            End If


        Next

    End Sub

    ''' <summary>
    ''' Returns the first execution-mode group under an event condition, or Nothing.
    ''' </summary>
    Private Function GetActionModeUnderEventCondition(pNode As RowNode) As RowNode
        Dim ret As RowNode = Nothing
        For Each _subNode As RowNode In pNode.Nodes
            If Not _subNode.RowType = RowNode.RowTypeEnum.DeviceEventActionModeGroup Then
            Else
                ret = _subNode
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Finds an execution mode by Name, ignoring case, among mode rows only.
    ''' </summary>
    Private Function GetActionModeUnderActionModeGroup(pNode As RowNode, name As String) As RowNode
        Dim ret As RowNode = Nothing
        For Each _subNode As RowNode In pNode.Nodes
            If Not _subNode.RowType = RowNode.RowTypeEnum.DeviceEventActionMode Then
            Else
                If Not String.Compare(_subNode.Name, name, True) = 0 Then
                    Continue For
                End If
                ret = _subNode
                Exit For
            End If
        Next
        Return ret
    End Function

    Private Function GetDataUnderEventCondition(pNode As RowNode) As List(Of Byte())
        Dim ret As New List(Of Byte())

        Return ret
    End Function

    ''' <summary>
    ''' Returns the object's loop address as two little-endian bytes; values outside Int16 throw in
    ''' the conversion.
    ''' </summary>
    Private Function GetDeviceObjectData(node As RowNode) As Byte()
        If Not node.RowType = RowNode.RowTypeEnum.DeviceObject Then
            Throw New Exception($"行号:{node.RowListIndex},文本:{node.Text}不为设备对象节点")
        End If

        Dim tag As DeviceObjectRowNodeTag = node.Tag
        Return BitConverter.GetBytes(CType(tag.Device.LoopAddr, Int16))
    End Function

    ''' <summary>
    ''' The group must hold exactly one mode row. Its value becomes the single execution-mode byte
    ''' of the record.
    ''' </summary>
    Private Function GetExecModeDataUnderCondtion(pNode As RowNode) As Byte
        If Not pNode.RowType = RowNode.RowTypeEnum.DeviceEventActionModeGroup Then
            Throw New Exception("转换执行方式时无效的类型")
        End If
        If Not pNode.Count = 1 Then
            Throw New Exception("执行方式数量异常")
        End If
        Return GetNodeSelectStringValue(pNode.Nodes(0))
    End Function

    ''' <summary>
    ''' Each condition row is matched by its exact Name, including the leading space of entries 1 to
    ''' 9, and its value is stored in the matching ConditionConverter field. Any other name throws,
    ''' and entry 12 fills 预约待租状态. The result is the eight bytes from GetConditionData.
    ''' </summary>
    Private Function GetConditionDataUnderConditionGroup(pNode As RowNode) As Byte()
        If Not pNode.RowType = RowNode.RowTypeEnum.DeviceEventAllConditions Then
            Throw New Exception("转换条件时无效的类型")
        End If

        Dim tmp As New ConditionConverter

        For Each _subNode As RowNode In pNode.Nodes
            Select Case _subNode.Name
                Case " 1 动作输出使能"
                    tmp.动作输出使能 = GetNodeSelectStringValue(_subNode)
                Case " 2 判断房态"
                    tmp.房态 = GetNodeSelectStringValue(_subNode)
                Case " 3 控制取电服务"
                    tmp.控制取电服务 = GetNodeSelectStringValue(_subNode)
                Case " 4 判断取电状态"
                    tmp.取电状态 = GetNodeSelectStringValue(_subNode)
                Case " 5 判断勿扰状态"
                    tmp.勿扰状态 = GetNodeSelectStringValue(_subNode)
                Case " 6 判断清理状态"
                    tmp.清理状态 = GetNodeSelectStringValue(_subNode)
                Case " 7 判断呼叫状态"
                    tmp.呼叫状态 = GetNodeSelectStringValue(_subNode)
                Case " 8 判断洗衣状态"
                    tmp.洗衣状态 = GetNodeSelectStringValue(_subNode)
                Case " 9 判断退房状态"
                    tmp.退房状态 = GetNodeSelectStringValue(_subNode)
                Case "10 判断稍后状态"
                    tmp.稍后状态 = GetNodeSelectStringValue(_subNode)
                Case "11 判断SOS状态"
                    tmp.SOS状态 = GetNodeSelectStringValue(_subNode)
                Case "12 判断送餐状态"
                    tmp.预约待租状态 = GetNodeSelectStringValue(_subNode)
                Case "13 判断开锁状态"
                    tmp.开锁状态 = GetNodeSelectStringValue(_subNode)
                Case "14 判断行李状态"
                    tmp.行李状态 = GetNodeSelectStringValue(_subNode)
                Case "15 判断保险箱状态"
                    tmp.保险箱状态 = GetNodeSelectStringValue(_subNode)
                Case "16 判断门磁状态"
                    tmp.门磁状态 = GetNodeSelectStringValue(_subNode)
                Case "17 判断提示音状态"
                    tmp.提示音状态 = GetNodeSelectStringValue(_subNode)
                Case "18 判断背光状态"
                    tmp.背光状态 = GetNodeSelectStringValue(_subNode)
                Case "19 判断季节状态"
                    tmp.季节状态 = GetNodeSelectStringValue(_subNode)
                Case "20 判断时间状态"
                    tmp.时间状态 = GetNodeSelectStringValue(_subNode)
                Case "21 判断起夜状态"
                    tmp.起夜状态 = GetNodeSelectStringValue(_subNode)
                Case "22 判断锁定状态"
                    tmp.锁定状态 = GetNodeSelectStringValue(_subNode)

                Case Else
                    Throw New Exception($"未知条件属性名:{_subNode.Name}")
            End Select
        Next

        Return tmp.GetConditionData()
    End Function

    ''' <summary>
    ''' Objects that are disabled or have no DeviceType are skipped. Each event record of an object
    ''' becomes its own block.
    ''' </summary>
    Private Function FillDeviceObject(ByRef tsp As ToolStripProgressBar) As List(Of Byte())
        Dim result As New List(Of Byte())
        Dim lengthCount As Integer = 0
        PrintInfo("开始编译设备对象")

        For Each node As RowNode In _objectLst
            ' Advanced before the skip tests, so disabled objects still move the bar.
            tsp.Value += 1
            If Not node.Compile Then
                Continue For
            End If

            If String.IsNullOrEmpty(node.DeviceType) Then
                Continue For

            End If

            For Each bytesDo As Byte() In GetComplieDataUnderDeviceObject(node, tsp)
                result.Add(bytesDo)
                lengthCount += bytesDo.Length
            Next
        Next

        PrintInfo("设备对象编译完成，长度：" & lengthCount & "Bytes")

        Return result
    End Function

    ''' <summary>
    ''' Builds one record per compiled condition of each enabled scene. Each record holds 04, the
    ''' scene device type and address from the model, the current action number, the scene's
    ''' position among enabled scenes and the condition bytes. Each record takes a new action
    ''' number, which is also listed under the current scene number in _lstScese.
    ''' </summary>
    Private Function FillSceneModel() As List(Of Byte())
        Dim result As New List(Of Byte())
        Dim lengthCount As Integer = 0

        If _modelNode Is Nothing Then
            Return result
        End If

        Dim sceneDevType As Byte = 4
        Dim sceneDevType1 As Byte = FindAttributeValueUnderModel(_modelNode, "场景设备组信息", "DeviceType")
        Dim sceneDevType2 As Byte = FindAttributeValueUnderModel(_modelNode, "场景设备组信息", "DeviceAddr")

        Dim lst2 As List(Of Byte)
        ' index counts enabled scenes from 1 and is independent of _sceneIndex, which device
        ' events may already have advanced.
        Dim index As UInt16 = 1


        PrintInfo("开始编译场景")

        For Each node As RowNode In _contexualLst
            If Not node.RowType = RowNode.RowTypeEnum.ContextualModel Then
                Continue For
            End If

            If Not node.Compile Then
                Continue For
            End If

            Dim actLst As New List(Of RowNode)

            Dim actCnt = 0


            For Each byts As Byte() In GetComplieDataUnderSceneModel(node, actLst)
                If byts.Length = 0 Then
                    Continue For
                End If

                lst2 = New List(Of Byte)
                lst2.Add(sceneDevType)
                lst2.Add(sceneDevType1)
                lst2.Add(sceneDevType2)
                lst2.AddRange(BitConverter.GetBytes(_actionIndex))
                lst2.AddRange(BitConverter.GetBytes(index))

                lst2.AddRange(byts)

                lengthCount += lst2.Count
                result.Add(lst2.ToArray)

                ' The scene entry is created on its first record. A scene whose conditions all
                ' compile to nothing still takes a scene number (and a _dicScese entry when it has
                ' an alias) but gets no table block.
                If Not _lstScese.ContainsKey(_sceneIndex) Then
                    _lstScese.Add(_sceneIndex, New tmpClass(node.DeviceAlias, node))
                End If
                _lstScese(_sceneIndex).Actions.Add(_actionIndex)


                ' actLst receives one row per record, in the same order, so actCnt picks the
                ' condition row that produced this record.
                If actLst.Count > actCnt Then
                    Dim tmpNode = actLst(actCnt)
                    PrintInfo($"        --- 行号：{tmpNode.RowListIndex} " &
                           $"，事件编号：{_actionIndex} ，事件名称：{tmpNode.Text}" &
                           $" ，事件别名：{tmpNode.DeviceAlias}")

                    If _eventRowNode.ContainsKey(_actionIndex) Then
                        _eventRowNode(_actionIndex) = tmpNode
                    Else
                        _eventRowNode.Add(_actionIndex, tmpNode)
                    End If
                End If

                _actionIndex += 1
                actCnt += 1

            Next

            ' Both index and the scene number advance for every enabled scene, even one that
            ' produced no records.
            index = index + 1

            If Not String.IsNullOrEmpty(node.DeviceAlias) Then
                _dicScese.Add(node.DeviceAlias, _sceneIndex)
            End If
            PrintInfo(($"     行号：{node.RowListIndex} 场景编号：{_sceneIndex}" &
                       $" ,场景名称：{node.DeviceAlias}"))
            _sceneIndex += 1
        Next

        PrintInfo("场景动作编译完成，长度：" & lengthCount & "Bytes")

        Return result
    End Function

    ''' <summary>
    ''' 获取对应设备对象的动作标记 0x04,设备类型,设备地址,动作ID,回路号,回路数据,事件条件
    ''' </summary>
    ''' <param name="pNode">设备对象节点</param>
    ''' <returns>标记动作标志 0x04,设备类型,设备地址,动作ID,回路号,回路数据,事件条件</returns>
    Private Function GetComplieDataUnderDeviceObject(pNode As RowNode, ByRef tsp As ToolStripProgressBar) As List(Of Byte())
        ' Each record is 04, device type, device address, the two-byte action number, the two-byte
        ' loop and the event condition bytes. Type and address are resolved by row index, so
        ' objects without an alias compile too.
        If Not pNode.RowType = RowNode.RowTypeEnum.DeviceObject Then
            Throw New Exception($"行号:{pNode.RowListIndex},文本:{pNode.Text}不为设备对象节点")
        End If
        If Not pNode.Compile Then
            Return New List(Of Byte())
        End If

        Dim result As New List(Of Byte())
        Dim itemCode As Byte = 4

        Dim devTpyeID As Byte = GetActionDeviceType(pNode.RowListIndex)
        Dim devAddr As Byte = GetActionDeviceAddr(pNode.RowListIndex)
        Dim deviceLoopID As Byte() = GetDeviceObjectData(pNode)
        Dim lst As List(Of Byte)
        Dim tmpActlst As List(Of RowNode)
        Dim index As Integer = 0
        For Each _subNode As RowNode In pNode.Nodes
            tsp.Value += 1
            Select Case _subNode.RowType
                Case RowNode.RowTypeEnum.DeviceEvents
                    '3.	确定事件条件
                    tmpActlst = New List(Of RowNode)

                    For Each ConditionBytes As Byte() In GetCompliDataUnderEvents(_subNode, tmpActlst)
                        lst = New List(Of Byte)
                        lst.Add(itemCode)
                        lst.Add(devTpyeID)
                        lst.Add(devAddr)
                        lst.AddRange(BitConverter.GetBytes(_actionIndex))
                        lst.AddRange(deviceLoopID)
                        lst.AddRange(ConditionBytes)
                        result.Add(lst.ToArray)
                        ' Bytes 75 and 76 of an event record hold the scene number written by
                        ' GetComplieDataUnderEvent, so the action is added to the scene of its
                        ' event. That scene was registered in _lstScese before
                        ' GetCompliDataUnderEvents returned.
                        Dim sceneIndex As Integer = BitConverter.ToUInt16(ConditionBytes, 75)
                        _lstScese(sceneIndex).Actions.Add(_actionIndex)

                        ' tmpActlst holds one row per record in the same order, so index names the
                        ' condition that produced this record for the report.
                        If tmpActlst.Count > index Then
                            Dim tmpNode = tmpActlst(index)

                            PrintInfo($"        --- 行号：{tmpNode.RowListIndex} " &
                               $"，事件编号：{_actionIndex} ，事件名称：{tmpNode.Text}" &
                               $" ，事件别名：{tmpNode.DeviceAlias}")

                            If _eventRowNode.ContainsKey(_actionIndex) Then
                                _eventRowNode(_actionIndex) = tmpNode
                            Else
                                _eventRowNode.Add(_actionIndex, tmpNode)
                            End If
                        End If

                        _actionIndex += 1
                        index += 1
                    Next

                ' Attribute children add no records here. Their settings are read by
                ' GetDeviceObjectSetting for device-exists records.
                Case RowNode.RowTypeEnum.DeviceAttributes
                    '1.	确定设备对象相关属性

            End Select
        Next
        Return result
    End Function

    ''' <summary>
    ''' Hex text with a leading space before each byte, so {0A, FF} gives " 0A FF".
    ''' </summary>
    Public Function ByteToString(databuff As Byte()) As Object
        Dim strValue As String = String.Empty
        For i = 0 To databuff.Length - 1
            Dim sc As String = Hex(databuff(i))
            sc = sc.PadLeft(2, "0")
            strValue = strValue & $" {sc}"
        Next
        Return strValue
    End Function

    ''' <summary>
    ''' Each enabled event that yields at least one record takes one new scene number, shared by all
    ''' its records; an event that yields none takes no number. The event's alias is registered in
    ''' _dicScese, so Xiaobao commands can target device events the same way as scenes.
    ''' </summary>
    Private Function GetCompliDataUnderEvents(pNode As RowNode, ByRef allCondictionsEventNodeLst As List(Of RowNode)) As List(Of Byte())
        If Not pNode.RowType = RowNode.RowTypeEnum.DeviceEvents Then
            Throw New Exception($"行号:{pNode.RowListIndex},文本:{pNode.Text}不为事件组节点")
        End If

        Dim result As New List(Of Byte())
        ' Cleared and refilled so it lines up one-to-one with the returned records.
        allCondictionsEventNodeLst.Clear()

        Dim evntLst As List(Of RowNode)

        For Each evntNode As RowNode In pNode.Nodes
            If Not evntNode.Compile Then
                Continue For
            End If
            evntLst = New List(Of RowNode)
            Dim lszWhile As List(Of Byte()) = GetComplieDataUnderEvent(evntNode, evntLst)
            If lszWhile.Count = 0 Then
                Continue For
            End If
            allCondictionsEventNodeLst.AddRange(evntLst)
            result.AddRange(lszWhile)

            If Not String.IsNullOrEmpty(evntNode.DeviceAlias) Then
                _dicScese.Add(evntNode.DeviceAlias, _sceneIndex)
            End If

            If Not _lstScese.ContainsKey(_sceneIndex) Then
                _lstScese.Add(_sceneIndex, New tmpClass(evntNode.DeviceAlias, evntNode))
            End If

            PrintInfo($"     *行号：{evntNode.RowListIndex} " &
                       $"场景编号：{_sceneIndex}" &
                       $" ,场景名称：{evntNode.DeviceAlias}")
            _sceneIndex += 1

        Next

        Return result
    End Function

    ''' <summary>
    ''' Uses the same record layout as GetComplieDataUnderEvent, except that the leading two-byte
    ''' action data is 0. The scene number is the current _sceneIndex, which FillSceneModel advances
    ''' after each scene.
    ''' </summary>
    Private Function GetComplieDataUnderSceneModel(pNode As RowNode, ByRef eventNodeLst As List(Of RowNode)) As List(Of Byte())
        If Not pNode.RowType = RowNode.RowTypeEnum.ContextualModel Then
            Throw New Exception($"行号:{pNode.RowListIndex},文本:{pNode.Text}不为场景节点")
        End If

        If Not pNode.Compile Then
            Return New List(Of Byte())
        End If

        Dim result As New List(Of Byte())
        Dim tmpActionData As Byte() = BitConverter.GetBytes(CUShort(0)) '动作编号
        Dim sceneData As Byte() = BitConverter.GetBytes(_sceneIndex) '场景编号

        Dim lst As List(Of Byte)

        eventNodeLst.Clear()

        For Each evntNode As RowNode In pNode.Nodes

            lst = New List(Of Byte)
            Dim addBuf As Byte() = New Byte(31) {}
            lst.AddRange(tmpActionData)
            Dim lszEventCondion = GetCompileDataUnderEventCondition(evntNode)

            If lszEventCondion.Count = 0 Then
                Continue For
            End If

            eventNodeLst.Add(evntNode)

            ' Record layout, assuming the condition's children are conditions, execution mode and
            ' actions, in that order. It holds action data 2, mode 1, 32 zeros, conditions 8
            ' (bytes 35 to 42), alias 32 (43 to 74), scene number 2 (75 and 76), 32 zeros and the
            ' action count 1 (109), then 8 bytes per action. Three actions give 110 + 24 = 134
            ' bytes.
            lst.AddRange(lszEventCondion(3))
            lst.AddRange(addBuf)
            lst.AddRange(lszEventCondion(2))
            lst.AddRange(lszEventCondion(0))
            lst.AddRange(sceneData)
            lst.AddRange(lszEventCondion(1))

            lst.AddRange(lszEventCondion(4))
            lst.AddRange(lszEventCondion(5))
            result.Add(lst.ToArray())
        Next

        Return result

    End Function

    ''' <summary>
    ''' Builds one record per compiling condition under a device event. The leading two bytes come
    ''' from the event tag's DataValue. The scene number is taken before GetCompliDataUnderEvents
    ''' advances it, so all records of one event share it.
    ''' </summary>
    Private Function GetComplieDataUnderEvent(pNode As RowNode, ByRef eventNodeLst As List(Of RowNode)) As List(Of Byte())
        If Not pNode.RowType = RowNode.RowTypeEnum.DeviceEvent Then
            Throw New Exception($"行号:{pNode.RowListIndex},文本:{pNode.Text}不为事件节点")
        End If

        '如果是个空行
        If Not pNode.Compile Then
            Return New List(Of Byte())
        End If

        eventNodeLst.Clear()

        Dim result As New List(Of Byte())

        Dim tmpEvtData As DeviceEventRowNodeTag = pNode.Tag
        Dim action01DataDev As UInt16 = tmpEvtData.DataValue
        Dim tmpActionData As Byte() = BitConverter.GetBytes(action01DataDev) '动作编号
        Dim tmpSceneData As Byte() = BitConverter.GetBytes(_sceneIndex) '场景编号
        Dim lst As List(Of Byte)

        For Each evntNode As RowNode In pNode.Nodes

            lst = New List(Of Byte)
            Dim addBuf As Byte() = New Byte(31) {}
            lst.AddRange(tmpActionData)
            Dim evntLst = GetCompileDataUnderEventCondition(evntNode)

            If evntLst.Count = 0 Then
                Continue For
            End If
            eventNodeLst.Add(evntNode)

            ' Uses the same part order as GetComplieDataUnderSceneModel. That order puts the scene
            ' number at offset 75, which GetComplieDataUnderDeviceObject relies on.
            lst.AddRange(evntLst(3))
            lst.AddRange(addBuf)
            lst.AddRange(evntLst(2))
            lst.AddRange(evntLst(0))
            lst.AddRange(tmpSceneData)
            lst.AddRange(evntLst(1))

            lst.AddRange(evntLst(4))
            lst.AddRange(evntLst(5))
            result.Add(lst.ToArray())
        Next

        Return result
    End Function

    ''' <summary>
    ''' Returns the alias (32 bytes, cut or padded), 32 zero bytes, then one part per child in child
    ''' order. An empty list means the condition compiles to nothing: its action group is disabled,
    ''' expands to zero actions, or yields no action bytes.
    ''' </summary>
    Private Function GetCompileDataUnderEventCondition(pNode As RowNode) As List(Of Byte())
        Dim result As New List(Of Byte())

        Dim strActionName As Byte() = New Byte(31) {}

        If Not String.IsNullOrEmpty(pNode.DeviceAlias) Then
            Dim tmp As Byte() = AliasEncoding.GetBytes(pNode.DeviceAlias)
            If tmp.Length > strActionName.Length Then
                Array.Copy(tmp, 0, strActionName, 0, strActionName.Length)

            Else
                Array.Copy(tmp, 0, strActionName, 0, tmp.Length)
            End If
        End If

        result.Add(strActionName)

        Dim addData As Byte() = New Byte(31) {}
        result.Add(addData)
        For Each evntConditionNode As RowNode In pNode.Nodes
            ' The console writes here only trace selected rows and leave the result unchanged.
            If evntConditionNode.Text.Contains("睡眠场景") OrElse
                evntConditionNode.Text.Contains("睡眠模式") Then
                Console.WriteLine(evntConditionNode.Text)
            End If

            If evntConditionNode.RowListIndex > 575 Then
                Console.WriteLine("")
            End If


            Select Case evntConditionNode.RowType
                Case RowNode.RowTypeEnum.DeviceEventAllConditions
                    '条件节点
                    result.Add(GetConditionDataUnderConditionGroup(evntConditionNode))
                Case RowNode.RowTypeEnum.DeviceEventActionModeGroup
                    '执行方式节点
                    result.Add({GetExecModeDataUnderCondtion(evntConditionNode)})
                Case RowNode.RowTypeEnum.DeviceEventActions
                    If evntConditionNode.Compile Then
                        ' The count is taken first with a fresh path list, which also rejects
                        ' action groups that reference themselves before any bytes are built.
                        Dim actionCount As Integer = GetActionCount(evntConditionNode, New List(Of String))
                        If actionCount = 0 Then
                            Return New List(Of Byte())
                        End If
                        If actionCount > MaxActionCount Then
                            Throw New Exception($"当前动作总数({actionCount})超过上限({MaxActionCount})")
                        End If
                        ' The count becomes one byte. It equals the number of 8-byte action
                        ' records because both walks skip the same rows.
                        result.Add({actionCount})
                        '动作组，递归查询
                        Dim tmpActions As Byte() = GetActionDataByActionGroup(evntConditionNode)
                        If tmpActions.Length = 0 Then
                            Return New List(Of Byte())
                        End If

                        result.Add(tmpActions)
                    Else
                        Return New List(Of Byte())
                    End If

                Case Else
                    Throw New Exception($"[{evntConditionNode.RowListIndex}]:[{evntConditionNode.Text}]无效的事件条件节点")
            End Select
        Next
        Return result
    End Function

    ''' <summary>
    ''' name must be a device object alias; an unknown alias throws KeyNotFoundException. The loop
    ''' address is written as two little-endian bytes.
    ''' </summary>
    Private Function GetActionDeviceLoop(name As String) As Byte()
        Dim node As RowNode = _objectGroups(name)
        Dim tag As DeviceObjectRowNodeTag = node.Tag
        Dim loopID As Int16 = tag.Device.LoopAddr
        Dim bytesTimeout() As Byte = BitConverter.GetBytes(loopID)

        Return bytesTimeout
    End Function

    ''' <summary>
    ''' Scene device type and address come from the main model's 场景设备组信息 group, the same values
    ''' FillSceneModel writes into scene records.
    ''' </summary>
    Private Function GetContextualModelDeviceType() As Byte
        Return FindAttributeValueUnderModel(_modelNode, $"场景设备组信息", "DeviceType")
    End Function

    Private Function GetContextualModelDeviceAddr() As Byte
        Return FindAttributeValueUnderModel(_modelNode, $"场景设备组信息", "DeviceAddr")
    End Function

    ''' <summary>
    ''' For an object on the host model, reads DeviceType from the attribute group named after the
    ''' object's device group plus 设备组信息, so group "DO" reads DO设备组信息. For an object on an external
    ''' model, returns the parent group's DEV_TYPE_DATA, and that parent must be an enabled
    ''' DeviceGroup.
    ''' </summary>
    Private Function GetActionDeviceType(index As Integer) As Byte
        Dim node As RowNode = _modelGroups2(index)
        Select Case node.RowType
            Case RowNode.RowTypeEnum.Model

                Dim devName As String = _rootNode.RowList(index).ParentNode.Name
                Return FindAttributeValueUnderModel(node, $"{devName}设备组信息", "DeviceType")

            Case RowNode.RowTypeEnum.ExternalModel

                Dim tmpGroup As RowNode = _rootNode.RowList(index).ParentNode

                If Not tmpGroup.RowType = RowNode.RowTypeEnum.DeviceGroup Then
                    Throw New Exception($"获取设备类型意料之外的情况 - 未找到模型外设组")
                End If

                If Not tmpGroup.Compile Then
                    Throw New Exception($"获取设备类型意料之外的结果 - 动作未使能")
                End If
                Return tmpGroup.DEV_TYPE_DATA

            Case Else
                Throw New Exception($"获取设备类型意料之外的结果")
        End Select

    End Function

    ''' <summary>
    ''' Resolves the same values by alias. _modelGroups also holds event and scene aliases, so a
    ''' name that is not a device object alias fails at the _objectGroups lookup.
    ''' </summary>
    Private Function GetActionDeviceType(name As String) As Byte
        Dim node As RowNode = _modelGroups(name)
        Select Case node.RowType
            Case RowNode.RowTypeEnum.Model
                Dim devName As String = _objectGroups(name).ParentNode.Name
                Return FindAttributeValueUnderModel(node, $"{devName}设备组信息", "DeviceType")

            Case RowNode.RowTypeEnum.ExternalModel
                Dim tmpGroup As RowNode = _objectGroups(name).ParentNode

                If Not tmpGroup.RowType = RowNode.RowTypeEnum.DeviceGroup Then
                    Throw New Exception($"获取设备类型意料之外的情况 - 未找到模型外设组")
                End If

                If Not tmpGroup.Compile Then
                    Throw New Exception($"获取设备类型意料之外的结果 - 动作未使能")
                End If
                Return tmpGroup.DEV_TYPE_DATA

            Case Else
                Throw New Exception($"获取设备类型意料之外的结果")
        End Select
    End Function

    ''' <summary>
    ''' Host model objects read DeviceAddr from their device group's attributes; external model
    ''' objects use the model's 拨码地址.
    ''' </summary>
    Private Function GetActionDeviceAddr(index As Integer) As Byte
        Dim node As RowNode = _modelGroups2(index)
        Select Case node.RowType
            Case RowNode.RowTypeEnum.Model
                Dim devName As String = _rootNode.RowList(index).ParentNode.Name
                Return FindAttributeValueUnderModel(node, $"{devName}设备组信息", "DeviceAddr")
            Case RowNode.RowTypeEnum.ExternalModel
                Return FindAttributeValueUnderModel(node, $"设备存在", "拨码地址")
            Case Else
                Throw New Exception($"获取设备地址意料之外的结果")
        End Select
    End Function

    Private Function GetActionDeviceAddr(name As String) As Byte
        Dim node As RowNode = _modelGroups(name)
        Select Case node.RowType
            Case RowNode.RowTypeEnum.Model
                Dim devName As String = _objectGroups(name).ParentNode.Name
                Return FindAttributeValueUnderModel(node, $"{devName}设备组信息", "DeviceAddr")
            Case RowNode.RowTypeEnum.ExternalModel
                Return FindAttributeValueUnderModel(node, $"设备存在", "拨码地址")
            Case Else
                Throw New Exception($"获取设备地址意料之外的结果")
        End Select
    End Function

    ''' <summary>
    ''' 通过动作组获取动作数据
    ''' </summary>
    ''' <param name="pNode"></param>
    ''' <returns></returns>
    Private Function GetActionDataByActionGroup(pNode As RowNode) As Byte()
        If Not pNode.RowType = RowNode.RowTypeEnum.DeviceEventActions Then
            Throw New Exception($"行号:{pNode.RowListIndex},文本:{pNode.Text}不为动作组节点")
        End If
        If Not pNode.Compile Then
            Return New Byte() {}
        End If

        '查询是否是动作组
        Dim result As New List(Of Byte)

        For Each _subNode As RowNode In pNode.Nodes
            If Not _subNode.Compile Then
                Continue For
            End If

            If String.IsNullOrEmpty(_subNode.DeviceType) Then
                Continue For
            End If
            If String.IsNullOrEmpty(_subNode.DeviceName) Then
                Continue For
            End If

            If _subNode.DeviceType = "动作组" Then
                If _actionGroups.ContainsKey(_subNode.DeviceName) Then

                    result.AddRange(GetActionDataByActionGroup(_actionGroups(_subNode.DeviceName)))
                Else
                    Throw New Exception($"行号：[{_subNode.RowListIndex}] ,动作组中不包含：[{_subNode.DeviceName}]")
                End If
            Else
                If String.IsNullOrEmpty(_subNode.DeviceMothed) Then
                    Continue For
                Else
                    Try
                        result.AddRange(GetActionData(_subNode))
                    Catch ex As Exception
                        ' Rewraps the error with the action's row number; nested groups add one
                        ' prefix per level.
                        Throw New Exception($"行号：{_subNode.RowListIndex} 动作编译异常：{ex.Message}")
                    End Try
                End If
            End If

        Next

        Return result.ToArray
    End Function

    Public Event updanodetext(ByVal node As RowNode)


    ''' <summary>
    ''' Builds the 8-byte action: device type, address, two-byte loop, execution mode, execution
    ''' info, delay and delay unit. A delay of "30" in "s" ends with 1E 02.
    ''' </summary>
    Private Function GetActionData(node As RowNode) As Byte()
        If Not node.RowType = RowNode.RowTypeEnum.DeviceEventAction Then
            Throw New Exception($"行号:{node.RowListIndex},文本:{node.Text}不为动作节点")
        End If

        Dim dataBuff As Byte() = New Byte(7) {}

        dataBuff(CInt(ActionDataParam.DeviceType)) = GetActionDeviceType(node.DeviceName)
        dataBuff(CInt(ActionDataParam.DeviceAddr)) = GetActionDeviceAddr(node.DeviceName)

        '继电器回路
        Dim loobytes As Byte() = GetActionDeviceLoop(node.DeviceName)
        Array.Copy(loobytes, 0, dataBuff, CInt(ActionDataParam.DeviceLoop), loobytes.Length)
        '执行方式、延时时间、延时单位
        Dim exec_byte As Byte() = GetExecMode(dataBuff(CInt(ActionDataParam.DeviceType)), node)
        dataBuff(CInt(ActionDataParam.ExecMode)) = exec_byte(0)
        dataBuff(CInt(ActionDataParam.ExecInfo)) = exec_byte(1)
        dataBuff(CInt(ActionDataParam.DelayTime)) = GetDelayTime(node.DelayTime)
        dataBuff(CInt(ActionDataParam.DelayUnit)) = GetDelayUnit(node.DelayUnit)
        Dim sourse = BitConverter.ToString(dataBuff).Replace("-", " ")
        PrintInfo($"      [行号:{node.RowListIndex}] - > 动作数据：{sourse}")
        Return dataBuff
    End Function
    ''' <summary>
    ''' 获取执行DevType设备
    ''' </summary>
    ''' <param name="devType"></param>
    ''' <param name="node"></param>
    ''' <returns></returns>
    Private Function GetExecMode(devType As Byte, node As RowNode) As Byte()
        Dim ret As Byte() = New Byte(1) {}
        Select Case CType(devType, DeviceTypes)
            Case DeviceTypes.指令场景
                ret(0) = node.Params(0).ValueData
            Case DeviceTypes.强电继电器
                Dim relayBit As Integer = node.Params(0).ValueData
                ret(0) = relayBit

            Case DeviceTypes.弱电输入
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.弱电输出
                ret(0) = node.Params(0).ValueData
                If node.Params.Count >= 2 Then
                    ret(1) = node.Params(1).ValueData
                End If
            Case DeviceTypes.服务信息
                Dim dataBit As Integer = node.Params(0).ValueData
                ret(0) = dataBit
            Case DeviceTypes.干接点窗帘
                ret(0) = node.Params(0).ValueData
            Case DeviceTypes.开关
                ret(0) = node.Params(0).ValueData
            Case DeviceTypes.空调
                Dim dataKid As Integer = node.Params(0).ValueData
                Dim dataPercent As Integer = node.Params(1).ValueData
                Dim dataType As Integer = node.Params(2).ValueData
                Dim dataMode As Integer = node.Params(3).ValueData
                Dim dataValue As Integer = node.Params(4).ValueData

                ' Air conditioner: byte 1 holds mode in bits 0-1, type in bits 2-3, percent in
                ' bits 4-5 and kid in bits 6-7, and byte 0 holds the value. Mode 1, type 2,
                ' percent 3 and kid 0 give 1 + 8 + 48 = 0x39. The fields are not masked, so a
                ' value above 3 spills into the next field.
                ret(1) = dataMode
                ret(1) = ret(1) Or dataType << 2
                ret(1) = ret(1) Or dataPercent << 4
                ret(1) = ret(1) Or dataKid << 6

                ret(0) = dataValue
            Case DeviceTypes.红外感应
                Dim dataBit As Integer = node.Params(0).ValueData
                ret(0) = dataBit
            Case DeviceTypes.空气质量检测设备
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.插卡取电
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.地暖
                ret(0) = node.Params(0).ValueData
                If node.Params.Count > 1 Then
                    ret(1) = node.Params(1).ValueData
                End If
            Case DeviceTypes.RCU设备网络
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.窗帘
                ret(0) = node.Params(0).ValueData
            Case DeviceTypes.继电器
                Dim dataBit As Integer = node.Params(0).ValueData
                ret(0) = dataBit
            Case DeviceTypes.红外发送
                ret(0) = node.Params(0).ValueData
                If node.Params.Count > 1 Then
                    ret(1) = node.Params(1).ValueData
                End If
            Case DeviceTypes.直流调光
                ret(0) = node.Params(0).ValueData
                If node.Params.Count > 1 Then
                    ret(1) = node.Params(1).ValueData
                End If
            Case DeviceTypes.可控硅调光
                ret(0) = node.Params(0).ValueData
                If node.Params.Count > 1 Then
                    ret(1) = node.Params(1).ValueData
                End If
            Case DeviceTypes.灯带
                ret(0) = node.Params(0).ValueData
                If node.Params.Count > 1 Then
                    ret(1) = node.Params(1).ValueData
                End If
            Case DeviceTypes.中控
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.微信锁
                ret(0) = node.Params(0).ValueData
            Case DeviceTypes.背景音乐
                ' Background music takes up to three parameters: p1 goes in the low nibble and p2
                ' in the high nibble of byte 0, and p3 in byte 1. p1 2 and p2 1 give 0x12. Other
                ' parameter counts leave all three at 0.
                Dim p1 As Integer = 0
                Dim p2 As Integer = 0
                Dim p3 As Integer = 0
                Select Case node.Params.Count
                    Case 1
                        p1 = node.Params(0).ValueData
                    Case 2
                        p1 = node.Params(0).ValueData
                        p2 = node.Params(1).ValueData
                    Case 3
                        p1 = node.Params(0).ValueData
                        p2 = node.Params(1).ValueData
                        p3 = node.Params(2).ValueData
                End Select

                ret(0) = ret(0) Or p1 << 0
                ret(0) = ret(0) Or p2 << 4
                ret(1) = p3
            Case DeviceTypes.新风设备
                ret(0) = node.Params(0).ValueData
                If node.Params.Count > 1 Then
                    ret(1) = node.Params(1).ValueData
                End If
            Case DeviceTypes.房态下发
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.主机本地调光
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.PWM调光
                ret(0) = node.Params(0).ValueData
                If node.Params.Count > 1 Then
                    ret(1) = node.Params(1).ValueData
                End If
            Case DeviceTypes.总线调光
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.RCU电源
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.A9IO开关
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.A9IO扩展
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.A9IO电源
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.无线网关轮询
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.无线网关主动
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.无线门磁
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.空气参数显示设备
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.无线继电器红外
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.时间同步
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.监控控制
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.旋钮开关
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.PELRETIA_CxIO类型
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
            Case DeviceTypes.中控管道
                ret(0) = node.Params(0).ValueData
            Case DeviceTypes.域控管道
                ret(0) = node.Params(0).ValueData
            Case DeviceTypes.PB_总线
                ret(0) = CByte(node.Params(0).ValueData)
                If node.Params.Count > 1 Then
                    ret(1) = CByte(node.Params(1).ValueData)
                End If
            Case DeviceTypes.PB_BUS_LINE
                ret(0) = CByte(node.Params(0).ValueData)
                If node.Params.Count > 1 Then
                    ret(1) = CByte(node.Params(1).ValueData)
                End If
            Case DeviceTypes.PB_STRIP
                ret(0) = CByte(node.Params(0).ValueData)
                If node.Params.Count > 1 Then
                    ret(1) = CByte(node.Params(1).ValueData)
                End If
            Case DeviceTypes.PB_Relay
                ret(0) = CByte(node.Params(0).ValueData)
                If node.Params.Count > 1 Then
                    ret(1) = CByte(node.Params(1).ValueData)
                End If
            Case DeviceTypes.无卡断电
                ret(0) = node.Params(0).ValueData
                If node.Params.Count > 1 Then
                    ret(1) = node.Params(1).ValueData
                End If

            Case Else
                Throw New Exception($"行号:{node.RowListIndex},未处理的设备类型")
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Low three bytes of i, low byte first; the top byte is dropped.
    ''' </summary>
    Public Function iByte3(ByVal i As Integer) As Byte()
        Dim ret = New Byte(2) {}
        Dim data1() As Byte = BitConverter.GetBytes(i)

        ret(2) = data1(2)
        ret(1) = data1(1)
        ret(0) = data1(0)

        Return ret

    End Function

    ''' <summary>
    ''' All four bytes of i in BitConverter order, low byte first on little-endian machines.
    ''' </summary>
    Public Function iByte4(ByVal i As Integer) As Byte()
        Dim ret = New Byte(3) {}

        Dim dataB4() As Byte = BitConverter.GetBytes(i)
        ret(3) = dataB4(3)
        ret(2) = dataB4(2)
        ret(1) = dataB4(1)
        ret(0) = dataB4(0)

        Return ret
    End Function

    ''' <summary>
    ''' Under Option Compare Text this Select Case ignores case, so "M" also means minutes (3) and
    ''' "MS" means milliseconds. Empty or unknown units fall back to 1, the same as "ms".
    ''' </summary>
    Private Function GetDelayUnit(str As String) As Byte
        Dim intUnit As Integer
        Select Case str
            Case "ms"
                intUnit = 1
            Case "s"
                intUnit = 2
            Case "m"
                intUnit = 3
            Case "h"
                intUnit = 4
            Case "d"
                intUnit = 5
            Case Else
                intUnit = 1
        End Select
        Return intUnit
    End Function

    ''' <summary>
    ''' Empty or non-integer text gives 0, and numbers are clamped to 0..255: "300" gives 255, "-5"
    ''' gives 0, "1.5" gives 0.
    ''' </summary>
    Private Function GetDelayTime(str As String) As Byte
        If String.IsNullOrEmpty(str) Then
            Return CByte(0)
        End If
        Dim intTime As Integer
        If Integer.TryParse(str, intTime) Then
            If intTime > 255 Then
                intTime = 255
            ElseIf intTime < 0 Then
                intTime = 0
            End If
        Else
            intTime = 0
        End If

        Return CByte(intTime)
    End Function

    ''' <summary>
    ''' Depth-first count of the actions an action group expands to. groupStack holds the aliases on
    ''' the current path, and meeting one again throws with that path. Each alias is removed on the
    ''' way back, so one group may be referenced from several branches and is counted each time.
    ''' Group A with two actions and a reference to B with three counts 5.
    ''' </summary>
    Private Function GetActionCount(pNode As RowNode, groupStack As List(Of String)) As Byte
        If Not pNode.Compile Then
            Return CByte(0)
        End If
        Dim ret As Byte
        If Not String.IsNullOrEmpty(pNode.DeviceAlias) Then
            If groupStack.Contains(pNode.DeviceAlias) Then
                ' The message lists the path that closed the loop, for example A->B->A.
                Throw New Exception($"行号:[{ pNode.RowListIndex}]:[{ pNode.DeviceAlias}]动作组递归调用,递归调用过程:{String.Join("->", groupStack )}->{pNode.DeviceAlias}")
            End If
            groupStack.Add(pNode.DeviceAlias)
        End If
        For Each _subNode As RowNode In pNode.Nodes
            If Not _subNode.Compile Then
                Continue For
            End If
            If String.IsNullOrEmpty(_subNode.DeviceType) Then
                Continue For
            End If
            If String.IsNullOrEmpty(_subNode.DeviceName) Then
                Continue For
            End If


            If _subNode.DeviceType = "动作组" Then
                If _actionGroups.ContainsKey(_subNode.DeviceName) Then
                    ret += GetActionCount(_actionGroups(_subNode.DeviceName), groupStack)
                Else
                    ' A reference to an alias absent from _actionGroups throws.
                    Throw New Exception($"行号:{_subNode.RowListIndex},文本:{_subNode.Text}不为设备对象节点")
                End If
            Else
                If String.IsNullOrEmpty(_subNode.DeviceMothed) Then
                    Continue For
                End If

                ret += 1

            End If
        Next

        If Not String.IsNullOrEmpty(pNode.DeviceAlias) Then
            groupStack.Remove(pNode.DeviceAlias)
        End If

        Return ret
    End Function


    ''' <summary>
    ''' Collects one scene's alias, source row and action numbers in the order they were assigned.
    ''' </summary>
    Public Class tmpClass
        Public rowNode As RowNode
        Public AliasName As String
        Public Actions As List(Of UInt16)

        Public Sub New(name As String, node As RowNode)
            Actions = New List(Of UInt16)
            AliasName = name
            rowNode = node
        End Sub

        ''' <summary>
        ''' Writes each action number as two little-endian bytes, so [5, 258] gives 05 00 02 01.
        ''' </summary>
        Public Function GetActionNums() As Byte()
            Dim byts As New List(Of Byte)
            For Each v In Actions
                byts.AddRange(BitConverter.GetBytes(v))
            Next
            Return byts.ToArray
        End Function
    End Class

    ''' <summary>
    ''' 转换变量位置
    ''' </summary>
    Public Class ConditionConverter
        Public Enum ConditionBits
            动作输出使能 = 0
            房态 = 1   ' 2个bit，使用统一
            控制取电服务 = 4   ' 1个bit，使用统一
            取电状态 = 5       ' 2个bit，使用统一
            勿扰状态 = 8       ' 2个bit，使用统一
            清理状态 = 11       ' 2个bit，使用统一
            呼叫状态 = 14    ' 2个bit，使用统一
            洗衣状态 = 17     ' 2个bit，使用统一
            退房状态 = 20       ' 2个bit，使用统一
            稍后状态 = 23      ' 2个bit，使用统一
            SOS状态 = 26         ' 2个bit，使用统一
            预约待租状态 = 29  ' 2个bit，使用统一
            开锁状态 = 32       ' 2个bit，使用统一
            行李状态 = 35       ' 2个bit，使用统一
            保险箱状态 = 38   ' 2个bit，使用统一
            门磁状态 = 41       ' 2个bit，使用统一
            提示音状态 = 44   ' 2个bit，使用统一
            背光状态 = 47         ' 2个bit，使用统一
            季节状态 = 50      ' 1位保留，3个bit，使用统一
            时间状态 = 53     ' 1位保留，3个bit，使用统一
            起夜状态 = 56     ' 1位保留，3个bit，使用统一
            锁定状态 = 59     ' 1位保留，3个bit，使用统一
            保留字段 = 62
        End Enum

        Public Property 动作输出使能 As UInt64
        Public Property 房态 As UInt64
        Public Property 控制取电服务 As UInt64
        Public Property 取电状态 As UInt64
        Public Property 勿扰状态 As UInt64
        Public Property 清理状态 As UInt64
        Public Property 呼叫状态 As UInt64
        Public Property 洗衣状态 As UInt64
        Public Property 退房状态 As UInt64
        Public Property 稍后状态 As UInt64
        Public Property SOS状态 As UInt64
        Public Property 预约待租状态 As UInt64
        Public Property 开锁状态 As UInt64
        Public Property 行李状态 As UInt64
        Public Property 保险箱状态 As UInt64
        Public Property 门磁状态 As UInt64
        Public Property 提示音状态 As UInt64
        Public Property 背光状态 As UInt64
        Public Property 季节状态 As UInt64
        Public Property 时间状态 As UInt64
        Public Property 起夜状态 As UInt64
        Public Property 锁定状态 As UInt64

        ''' <summary>
        ''' ORs each field into its slot and returns eight bytes, low byte first. 房态 2 with 勿扰状态 1
        ''' gives 4 + 256 = 260, bytes 04 01 00 00 00 00 00 00.
        ''' </summary>
        Public Function GetConditionData() As Byte()
            Dim value As UInt64 = 0
            value = value Or 动作输出使能 << CInt(ConditionBits.动作输出使能)
            value = value Or 房态 << CInt(ConditionBits.房态)
            value = value Or 控制取电服务 << CInt(ConditionBits.控制取电服务)
            value = value Or 取电状态 << CInt(ConditionBits.取电状态)
            value = value Or 勿扰状态 << CInt(ConditionBits.勿扰状态)
            value = value Or 清理状态 << CInt(ConditionBits.清理状态)
            value = value Or 呼叫状态 << CInt(ConditionBits.呼叫状态)
            value = value Or 洗衣状态 << CInt(ConditionBits.洗衣状态)
            value = value Or 退房状态 << CInt(ConditionBits.退房状态)
            value = value Or 稍后状态 << CInt(ConditionBits.稍后状态)
            value = value Or SOS状态 << CInt(ConditionBits.SOS状态)
            value = value Or 预约待租状态 << CInt(ConditionBits.预约待租状态)
            value = value Or 开锁状态 << CInt(ConditionBits.开锁状态)
            value = value Or 行李状态 << CInt(ConditionBits.行李状态)
            value = value Or 保险箱状态 << CInt(ConditionBits.保险箱状态)
            value = value Or 门磁状态 << CInt(ConditionBits.门磁状态)
            value = value Or 提示音状态 << CInt(ConditionBits.提示音状态)
            value = value Or 背光状态 << CInt(ConditionBits.背光状态)
            value = value Or 季节状态 << CInt(ConditionBits.季节状态)
            value = value Or 时间状态 << CInt(ConditionBits.时间状态)
            value = value Or 起夜状态 << CInt(ConditionBits.起夜状态)
            value = value Or 锁定状态 << CInt(ConditionBits.锁定状态)
            Return BitConverter.GetBytes(value)
        End Function

    End Class
End Class
