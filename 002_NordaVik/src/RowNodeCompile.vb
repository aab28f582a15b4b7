' Compiles a tree of configuration rows into a binary .dat file made of framed records, each
' checked by a CRC. FillActionGroups first indexes the rows by type and alias into shared
' dictionaries and lists. Complie then emits payloads in a fixed order: config info, device-exists
' records, device-object actions, scene-model actions, XiaoBao bindings and scene-to-action
' tables. Scene and action numbers come from shared counters, and later payloads read those
' numbers back, so device objects must compile before scenes and scene records. Option Compare
' Text makes every = and Select Case string test here case-insensitive.
Option Compare Text

Imports System.Text

''' <summary>
''' State is kept per instance and is rebuilt only by FillActionGroups and Complie. The Dictionary
''' fields use their default case-sensitive key comparison, even though = comparisons in this file
''' ignore case. Two aliases that differ only in case can therefore coexist as keys, yet still match
''' each other in the where-used scans.
''' </summary>
Public Class RowNodeCompile

    ''' <summary>
    ''' Raised synchronously by Print and its Info/Warning/Error helpers for every progress and
    ''' diagnostic line. The compile result does not depend on any handler being attached.
    ''' </summary>
    Public Event OutputPrint(ByVal sender As Object, ByVal e As GridModel.OutputPrintEventArgs)
    ''' <summary>
    ''' Tree root whose RowList supplies every row as a flat list. All scans in FillActionGroups
    ''' walk this list instead of recursing through Nodes.
    ''' </summary>
    Public _rootNode As RowNode
    ''' <summary>
    ''' Assigned at the start of Complie and read only by FillConfigInfo, so the config payload
    ''' always reflects the configInfo passed to the current compile.
    ''' </summary>
    Public _configInfo As GridModel.DeviceEventModel.ConfigInfoStuct
    ''' <summary>
    ''' Next scene number to hand out, starting at 1. Events that produce actions draw from this
    ''' counter first, while device objects compile. Compiled scene models then continue the same
    ''' numbering.
    ''' </summary>
    Public _sceneIndex As UInt16
    ''' <summary>
    ''' Next action number, starting at 1. It is stamped into each action frame and incremented once
    ''' per frame emitted by GetComplieDataUnderDeviceObject and FillSceneModel.
    ''' </summary>
    Public _actionIndex As UInt16
    Dim _tempActionIndex As UInt16
    ''' <summary>
    ''' Maps each action number to the event-condition row that produced it, for the summary printed
    ''' at the end of Complie. A repeated number overwrites the earlier row.
    ''' </summary>
    Public _eventRowNode As Dictionary(Of UInt16, RowNode)
    ''' <summary>
    ''' Keyed by alias; each list holds the rows whose DeviceName names that alias. For objects and
    ''' action groups, the row's DeviceType must also equal the aliased row's DeviceType.
    ''' FillActionGroups fills these.
    ''' </summary>
    Public _objectWhereUsed As Dictionary(Of String, List(Of RowNode))
    Public _actionGroupWhereUsed As Dictionary(Of String, List(Of RowNode))
    Public _contexualGroupsWhereUsed As Dictionary(Of String, List(Of RowNode))
    ''' <summary>
    ''' ModelAttribute_XiaoBaoCMD rows that have both DeviceType and DeviceName set.
    ''' </summary>
    Public _xiaobaoUsed As List(Of RowNode)

    ''' <summary>
    ''' Alias of each DeviceEventActions row, mapped to that row. GetActionCount and
    ''' GetActionDataByActionGroup resolve nested action-group references through this map.
    ''' </summary>
    Public _actionGroups As Dictionary(Of String, RowNode)
    ''' <summary>
    ''' Maps an alias to the model that owns it. A device object maps to its grandparent row; an
    ''' event or scene model maps to the Model row seen most recently before it. The name-based
    ''' GetActionDeviceType and GetActionDeviceAddr branch on that owner's row type.
    ''' </summary>
    Public _modelGroups As Dictionary(Of String, RowNode)
    ''' <summary>
    ''' Same owner mapping as _modelGroups, but keyed by RowListIndex and covering every device
    ''' object, with or without an alias. The index-based overloads read it.
    ''' </summary>
    Public _modelGroups2 As Dictionary(Of Integer, RowNode)
    ''' <summary>
    ''' Alias to device-object row. Action targets, XiaoBao bindings and loop lookups resolve
    ''' DeviceName through this map, so an unknown name throws KeyNotFoundException.
    ''' </summary>
    Public _objectGroups As Dictionary(Of String, RowNode)
    ''' <summary>
    ''' Aliases of DeviceEvent and ContextualModel rows; used here to build
    ''' _contexualGroupsWhereUsed.
    ''' </summary>
    Public _contextualGroups As Dictionary(Of String, RowNode)
    ''' <summary>
    ''' Every DeviceObject row in row order, with or without an alias; FillDeviceObject compiles
    ''' from this list.
    ''' </summary>
    Public _objectLst As List(Of RowNode)
    ''' <summary>
    ''' Every ContextualModel row in row order; FillSceneModel compiles from this list.
    ''' </summary>
    Public _contexualLst As List(Of RowNode)
    ''' <summary>
    ''' Model, ExternalModel and ModelAttributes_DeviceExists rows in row order. Each becomes one or
    ''' more type-3 device-exists payloads.
    ''' </summary>
    Public _deviceExists As List(Of RowNode)
    ''' <summary>
    ''' ModelAttributes_XiaoBaoCMD container rows. FillXiaobaoData emits one type-5 payload per
    ''' usable child of each.
    ''' </summary>
    Public _xiaobao As List(Of RowNode)
    ''' <summary>
    ''' Last Model row found in row order. Complie refuses to run without it. The scene device type
    ''' and address, and the model name in the config payload, come from this row.
    ''' </summary>
    Public _modelNode As RowNode

    ''' <summary>
    ''' Encoding for every alias and text field written into the file, GBK by default. Padding and
    ''' truncation go by encoded byte length, not character count, so a two-byte character takes two
    ''' of a field's slots.
    ''' </summary>
    Public Property AliasEncoding As Encoding

    ''' <summary>
    ''' Upper limit on the actions under one event condition, nested groups included. It is checked
    ''' before the count is written as a single byte.
    ''' </summary>
    Public Property MaxActionCount As Integer

    ''' <summary>
    ''' Maps a scene alias to its scene number, for XiaoBao bindings that target a scene. Add throws
    ''' on a repeated alias, so event and scene-model aliases must be unique across both kinds.
    ''' </summary>
    Dim _dicScese As Dictionary(Of String, UInt16)
    ''' <summary>
    ''' Maps a scene number to its record of alias, row and action numbers. FillSceneData writes one
    ''' type-6 payload per entry.
    ''' </summary>
    Dim _lstScese As Dictionary(Of UInt16, tmpClass)

    ''' <summary>
    ''' Collects the action numbers belonging to one scene, so FillSceneData can list them after
    ''' every action frame has been numbered.
    ''' </summary>
    Public Class tmpClass

        Public rowNode As RowNode
        Public AliasName As String
        Public Actions As List(Of UInt16)

        Sub New(ByVal name As String, ByVal node As RowNode)
            Actions = New List(Of UInt16)
            AliasName = name
            rowNode = node

        End Sub

        ''' <summary>
        ''' Serializes Actions as consecutive UInt16 values in BitConverter order. For Actions {5,
        ''' 300} the result is 05 00 2C 01; an empty list gives an empty array.
        ''' </summary>
        Public Function GetActionNums() As Byte()

            Dim _lst As New List(Of Byte)
            For Each item In Actions
                _lst.AddRange(System.BitConverter.GetBytes(item))
            Next
            Return _lst.ToArray

        End Function

    End Class


    ''' <summary>
    ''' Counters start at 1 because 1 is the first scene and action number handed out. Nothing is
    ''' read from the root until FillActionGroups or Complie runs.
    ''' </summary>
    Public Sub New(ByVal root As RowNode)
        Me._rootNode = root
        Me._sceneIndex = 1
        Me._actionIndex = 1
        Me._tempActionIndex = 1
        Me._actionGroups = New Dictionary(Of String, RowNode)
        Me._modelGroups = New Dictionary(Of String, RowNode)
        Me._modelGroups2 = New Dictionary(Of Integer, RowNode)
        Me._objectGroups = New Dictionary(Of String, RowNode)
        Me._contextualGroups = New Dictionary(Of String, RowNode)
        Me._objectWhereUsed = New Dictionary(Of String, List(Of RowNode))
        Me._actionGroupWhereUsed = New Dictionary(Of String, List(Of RowNode))
        Me._contexualGroupsWhereUsed = New Dictionary(Of String, List(Of RowNode))
        Me._eventRowNode = New Dictionary(Of UInt16, RowNode)
        Me._objectLst = New List(Of RowNode)
        Me._deviceExists = New List(Of RowNode)
        Me._xiaobao = New List(Of RowNode)
        Me._xiaobaoUsed = New List(Of RowNode)
        Me._contexualLst = New List(Of RowNode)
        AliasEncoding = Encoding.GetEncoding("GBK")
        MaxActionCount = 80
        Me._dicScese = New Dictionary(Of String, UInt16)
        Me._lstScese = New Dictionary(Of UInt16, tmpClass)
    End Sub

    ''' <summary>
    ''' Wraps the text in OutputPrintEventArgs with the given severity and raises OutputPrint on the
    ''' caller's thread.
    ''' </summary>
    Private Sub Print(ByVal type As GridModel.OutputPrintEventArgs.Types, ByVal txt As String)
        RaiseEvent OutputPrint(Me, New GridModel.OutputPrintEventArgs(type, txt))
    End Sub
    Private Sub PrintInfo(ByVal txt As String)
        RaiseEvent OutputPrint(Me, New GridModel.OutputPrintEventArgs(GridModel.OutputPrintEventArgs.Types.Info, txt))
    End Sub
    Private Sub PrintWarning(ByVal txt As String)
        RaiseEvent OutputPrint(Me, New GridModel.OutputPrintEventArgs(GridModel.OutputPrintEventArgs.Types.Warn, txt))
    End Sub
    Private Sub PrintError(ByVal txt As String)
        RaiseEvent OutputPrint(Me, New GridModel.OutputPrintEventArgs(GridModel.OutputPrintEventArgs.Types.Error, txt))
    End Sub

    ''' <summary>
    ''' Rebuilds every lookup table from RowList in three steps. It classifies each row by type,
    ''' indexes the rows that have an alias, then rescans all rows for each action-group,
    ''' scene/event and object alias to find where it is referenced. With rethrow False, an error
    ''' leaves the tables partly filled and only shows a message box. Complie passes True, so a bad
    ''' tree stops compilation.
    ''' </summary>
    Public Sub FillActionGroups(Optional ByVal rethrow As Boolean = False)

        Me._objectLst.Clear()
        Me._modelNode = Nothing
        Me._actionGroups.Clear()
        Me._modelGroups.Clear()
        Me._modelGroups2.Clear()
        Me._objectGroups.Clear()
        Me._contextualGroups.Clear()
        Me._deviceExists.Clear()
        Me._xiaobao.Clear()

        Me._objectWhereUsed.Clear()
        Me._actionGroupWhereUsed.Clear()
        Me._contexualGroupsWhereUsed.Clear()
        Me._xiaobaoUsed.Clear()
        Me._contexualLst.Clear()
        Me._eventRowNode.Clear()
        Dim tmpStringLine As String = 0
        Try
            For Each _row In Me._rootNode.RowList
                ' Row number, text and alias of the row being processed, kept so the message box
                ' in the Catch can point at the failing row.
                tmpStringLine = "  行号: " & _row.RowListIndex & vbCrLf &
                    "  节点: " & _row.Text & vbCrLf &
                    "  别名: " & _row.DeviceAlias & vbCrLf
                Select Case _row.RowType
                    Case RowNode.RowTypeEnum.DeviceObject
                        Me._objectLst.Add(_row)
                        ' The grandparent of a device object is taken as its owning model.
                        ' GetActionDeviceType and GetActionDeviceAddr (Integer) later branch on
                        ' whether that owner is a Model or an ExternalModel row.
                        Me._modelGroups2.Add(_row.RowListIndex, _row.ParentNode.ParentNode)

                    Case RowNode.RowTypeEnum.Model
                        ' A later Model row replaces an earlier one. With several models, the last
                        ' one wins for the config payload and scene attributes.
                        Me._modelNode = _row
                        Me._deviceExists.Add(_row)

                    Case RowNode.RowTypeEnum.ExternalModel
                        Me._deviceExists.Add(_row)
                    Case RowNode.RowTypeEnum.ModelAttributes_DeviceExists
                        Me._deviceExists.Add(_row)
                    Case RowNode.RowTypeEnum.ModelAttributes_XiaoBaoCMD
                        Me._xiaobao.Add(_row)
                    Case RowNode.RowTypeEnum.ModelAttribute_XiaoBaoCMD

                        ' Only bindings with both a target type and a target name are recorded;
                        ' FillXiaoBaoGroupData applies the same test when emitting.
                        If Not (String.IsNullOrEmpty(_row.DeviceType) OrElse
                            String.IsNullOrEmpty(_row.DeviceName)) Then
                            Me._xiaobaoUsed.Add(_row)
                        End If

                    Case RowNode.RowTypeEnum.ContextualModel
                        Me._contexualLst.Add(_row)
                End Select
                ' Rows without an alias cannot be referenced by name, so the alias tables below
                ' skip them.
                If String.IsNullOrEmpty(_row.DeviceAlias) Then
                    Continue For
                End If
                Select Case _row.RowType
                    Case RowNode.RowTypeEnum.DeviceObject
                        ' Dictionary.Add throws ArgumentException on a repeated alias, and the
                        ' Catch reports it with this row's details. An alias shared by a device
                        ' object and an event or scene also collides in _modelGroups.
                        Me._objectGroups.Add(_row.DeviceAlias, _row)
                        Me._modelGroups.Add(_row.DeviceAlias, _row.ParentNode.ParentNode)
                    Case RowNode.RowTypeEnum.DeviceEventActions
                        Me._actionGroups.Add(_row.DeviceAlias, _row)
                    Case RowNode.RowTypeEnum.DeviceEvent
                        Me._contextualGroups.Add(_row.DeviceAlias, _row)
                        ' Events and scene models are tied to the most recent Model row. That
                        ' owner is Nothing if no Model row comes before them.
                        Me._modelGroups.Add(_row.DeviceAlias, Me._modelNode)
                    Case RowNode.RowTypeEnum.ContextualModel
                        Me._contextualGroups.Add(_row.DeviceAlias, _row)
                        Me._modelGroups.Add(_row.DeviceAlias, Me._modelNode)
                End Select
            Next
            ' A row counts as using an action group only if its DeviceType equals the group row's
            ' DeviceType and its DeviceName equals the alias. A reference with the right name but
            ' another type is not listed.
            If Me._actionGroups.Count > 0 Then
                For Each Key In Me._actionGroups.Keys
                    Dim _deviceNode As RowNode = Me._actionGroups.Item(Key)
                    Dim lst As New List(Of RowNode)
                    lst.Clear()
                    For Each _row In Me._rootNode.RowList
                        If _row.DeviceType = _deviceNode.DeviceType AndAlso
                            _row.DeviceName = Key Then
                            lst.Add(_row)
                        End If
                    Next

                    Me._actionGroupWhereUsed.Add(Key, lst)
                Next
            End If

            ' Scene and event usage is matched on DeviceName alone, so any row type that names the
            ' alias is listed.
            If Me._contextualGroups.Count > 0 Then
                For Each Key In Me._contextualGroups.Keys
                    Dim _deviceNode As RowNode = Me._contextualGroups.Item(Key)
                    Dim lst As New List(Of RowNode)
                    lst.Clear()
                    For Each _row In Me._rootNode.RowList
                        If _row.DeviceName = Key Then
                            lst.Add(_row)
                        End If
                    Next

                    Me._contexualGroupsWhereUsed.Add(Key, lst)
                Next
            End If


            If Me._objectGroups.Count > 0 Then
                For Each Key In Me._objectGroups.Keys
                    Dim _deviceNode As RowNode = Me._objectGroups.Item(Key)
                    Dim lst As New List(Of RowNode)
                    lst.Clear()
                    For Each _row In Me._rootNode.RowList
                        If _row.DeviceType = _deviceNode.DeviceType AndAlso
                            _row.DeviceName = Key Then
                            lst.Add(_row)
                        End If
                    Next

                    Me._objectWhereUsed.Add(Key, lst)
                Next
            End If
        Catch ex As Exception
            ' Shows the error and the current row in a blocking message box whether or not rethrow
            ' is set. Errors raised after the row loop still show the last row's details.
            MsgBox(ex.Message & vbNewLine & vbCrLf & tmpStringLine)
            If rethrow Then Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs a full compile. It refreshes the tables, checks that a model exists, resets the
    ''' counters, builds the payload list, frames it and writes it beside datPath. It returns True
    ''' on success, and every failure surfaces as an exception. argEffMsg is only cleared. tsp
    ''' advances once per device object and once per child row of each compiled object, so its
    ''' Maximum must cover that total or setting Value throws.
    ''' </summary>
    Public Function Complie(ByRef argEffMsg As String, ByVal configInfo As GridModel.DeviceEventModel.ConfigInfoStuct, ByRef tsp As ToolStripProgressBar, ByVal datPath As String, Optional ByVal dic As System.Collections.Generic.List(Of System.Collections.Generic.Dictionary(Of System.String, System.String)) = Nothing) As Boolean

        PrintInfo("开始编译")
        Me._configInfo = configInfo
        argEffMsg = ""
        ' FillActionGroups shows its own exceptions in a message box and then rethrows them, so
        ' compilation stops there.
        Me.FillActionGroups(True)
        If Me._modelNode Is Nothing Then
            Throw New Exception("请选择模型后重试")
        End If

        ' Counters are reset on every compile, so the scene and action numbers in each .dat file
        ' start at 1 regardless of earlier runs.
        Me._sceneIndex = 1
        Me._actionIndex = 1

        Me._dicScese.Clear()
        Me._lstScese.Clear()
        _eventRowNode.Clear()

        Dim _fullData As New List(Of Byte())
        Dim _lstData As New List(Of Byte())
        Dim _retBytes() As Byte

        ' Frame order is config info, device-exists, device objects, scenes, voice commands, scene
        ' records; frame numbers follow this order.
        Dim _configInfoData As List(Of Byte) = Me.FillConfigInfo
        ' The config payload is one 211-byte array, so it becomes frame 1.
        _retBytes = _configInfoData.ToArray()
        _lstData = New List(Of Byte())
        _lstData.Add(_retBytes)
        _fullData.AddRange(_lstData.ToArray)
        PrintInfo("配置信息编译完成，长度：" & _configInfoData.Count & " Bytes")


        Dim _deviceExistsData As List(Of Byte) = New List(Of Byte)
        Dim _RetList_deviceeEist As List(Of Byte())
        ' Produces one payload per Model row and per device-exists attribute row, plus one per
        ' distinct device-type/protocol pair in each external model.
        _RetList_deviceeEist = Me.FillDeviceExistsData(dic)
        _fullData.AddRange(_RetList_deviceeEist.ToArray)
        Dim _objectData As New List(Of Byte())
        ' Device objects must compile before FillSceneModel. They take the first scene and action
        ' numbers, and they create the _lstScese records that their event actions attach to.
        _objectData.AddRange(Me.FillDeviceObject(tsp))
        _objectData.AddRange(Me.FillSceneModel)
        _fullData.AddRange(_objectData.ToArray)
        ' XiaoBao bindings come after both action steps because scene targets resolve through
        ' _dicScese, which FillDeviceObject and FillSceneModel fill.
        Dim _xiaobaoData As List(Of Byte()) = Me.FillXiaobaoData()
        _fullData.AddRange(_xiaobaoData.ToArray)
        ' Scene records come last so each can list every action number the earlier steps assigned
        ' to it.
        Dim _sceneData As List(Of Byte()) = Me.FillSceneData()
        _fullData.AddRange(_sceneData.ToArray)

        ' Frame numbers 1..N follow the order of _fullData built above.
        Dim datas As List(Of Byte()) = Me.FillDataFrames(_fullData)

        ' The output path is datPath with ".xml" replaced by ".dat", so room.xml becomes room.dat.
        ' String.Replace compares case-sensitively; Option Compare Text does not affect it.
        Dim _datFilePath As String = datPath.Replace(".xml", ".dat")
        ' The old file is deleted first because FileMode.OpenOrCreate would otherwise keep the
        ' tail of a longer earlier file after the new bytes.
        If IO.File.Exists(_datFilePath) Then
            IO.File.Delete(_datFilePath)
        End If


        Using fsss As New IO.FileStream(_datFilePath, IO.FileMode.OpenOrCreate)

            For Each _data In datas

                fsss.Write(_data, 0, _data.Length)
                Console.WriteLine(String.Format("Length:{0:D4} Data:{1}", _data.Length, BitConverter.ToString(_data).Replace("-", " ")))
            Next
            fsss.Flush()
            fsss.Close()
        End Using
        ' The file is read back and padded with zero bytes up to a multiple of four. A 1021-byte
        ' file has remainder 1 and gains 3 bytes, reaching 1024. A length already divisible by
        ' four gains 4 bytes.
        Dim tmpBuffes As Byte() = IO.File.ReadAllBytes(_datFilePath)
        Dim _cnt = tmpBuffes.Length Mod 4

        Dim _nullbuffers As New List(Of Byte)
        _nullbuffers.AddRange(tmpBuffes)
        For index = 1 To (4 - _cnt)
            _nullbuffers.Add(0)
        Next
        IO.File.WriteAllBytes(_datFilePath, _nullbuffers.ToArray)

        PrintInfo("编译完成")
        PrintInfo("事件键值对：")
        ' Reports each action number with the row that produced it, then each scene number with
        ' its row, both taken from the maps filled during compilation.
        For Each _key In Me._eventRowNode.Keys
            Dim _node As RowNode = Me._eventRowNode.Item(_key)
            Dim _temp As String = "      事件编号：" & _key & "  ,行号：" & _node.RowListIndex & "  ,事件名称：" & _node.Text & "  ,事件别名：" & _node.DeviceAlias
            PrintInfo(_temp)
        Next
        PrintInfo("")
        PrintInfo("")
        PrintInfo("场景键值对：")
        For Each _key In Me._lstScese.Keys
            Dim _node As RowNode = Me._lstScese.Item(_key).rowNode
            Dim _temp As String = "      场景编号：" & _key & "  ,行号：" & _node.RowListIndex & "  ,场景名称：" & _node.Text & "  ,场景别名：" & _node.DeviceAlias
            PrintInfo(_temp)
        Next
        Return True
    End Function

    ''' <summary>
    ''' 设备列表更新至数据库
    ''' </summary>
    ''' <param name="HotellD">酒店ID</param>
    ''' <param name="RoomID">房间ID</param>
    ''' <param name="dic">设备列表</param>
    Public Sub DevlistToSQL(ByVal HotellD As String, ByVal RoomID As String, ByVal dic As System.Collections.Generic.Dictionary(Of System.String, System.String))

    End Sub


    ''' <summary>
    ''' 设备下载
    ''' </summary>
    Public Sub Download()

    End Sub

    ''' <summary>
    ''' 规则检查
    ''' </summary>
    Public Sub RuleCheck()

    End Sub
    ''' <summary>
    ''' Wraps each payload in a 10-byte header: CC C0, Int16 total frame length, two CRC bytes,
    ''' Int16 frame number from 1, and Int16 total frame count, with integers in BitConverter order.
    ''' A 211-byte config payload as frame 1 of 40 gets the header CC C0 DD 00 crc crc 01 00 28 00,
    ''' since 211 + 10 = 221 = 0xDD.
    ''' </summary>
    Private Function FillDataFrames(ByVal data As List(Of Byte())) As List(Of Byte()) '返回到dat的所有帧列表
        Dim _lst As New List(Of Byte())
        Dim CMDID As Int16 = 1
        ' Total frame count, repeated in every frame. It is an Int16, so more than 32767 payloads
        ' throw OverflowException here.
        Dim tmpID As Int16 = data.Count
        Dim buff As List(Of Byte)
        Dim _packageLen As Int16

        Dim _length As Integer = 0
        For Each _data In data
            _length = _length + _data.Length
            buff = New List(Of Byte)

            buff.Add(&HCC)
            buff.Add(&HC0)
            ' The length includes the header. A payload longer than 32757 bytes pushes it past
            ' Int16 and throws OverflowException.
            _packageLen = _data.Length + 10
            buff.AddRange(System.BitConverter.GetBytes(_packageLen))
            ' Zero placeholder at offsets 4-5, so the CRC below is computed with the CRC field
            ' zeroed and then written over it.
            buff.AddRange(New Byte(1) {}) 'CRC校验码
            buff.AddRange(System.BitConverter.GetBytes(CMDID))
            buff.AddRange(System.BitConverter.GetBytes(tmpID))
            buff.AddRange(_data)

            ' The CRC covers the whole frame, header and payload. Its first returned byte goes to
            ' offset 4 and the second to offset 5.
            Dim _crcBuff() As Byte = Me.GetCRC16CheckSum(buff.ToArray, buff.Count)
            buff(4) = _crcBuff(0)
            buff(5) = _crcBuff(1)
            CMDID = CMDID + 1
            _lst.Add(buff.ToArray)

        Next
        Return _lst
    End Function
    ''' <summary>
    ''' Computes CRC-16 with initial value FFFF and the reflected polynomial A001, processing each
    ''' byte from its least significant bit (the Modbus variant). Only the first length bytes of
    ''' dataBuff are used. The 16-bit result is returned via BitConverter, so on little-endian hosts
    ''' the low byte comes first.
    ''' </summary>
    Public Function GetCRC16CheckSum(ByVal dataBuff As Byte(), ByVal length As Integer) As [Byte]()
        Dim crc As UInt32 = &HFFFF

        For i As Integer = 0 To length - 1
            ' The mask keeps the running value within 16 bits before each byte is mixed in.
            crc = crc And &HFFFF
            crc = crc Xor dataBuff(i)
            For j As Integer = 0 To 7
                crc = CUInt(IIf((crc And &H1) = 0, (crc >> 1), (crc >> 1) Xor &HA001))
            Next
        Next
        crc = crc And &HFFFF

        ' crc is converted to text and parsed back into a UInt16. After the final mask it is at
        ' most 65535, so the parse cannot overflow.
        Dim _crcBuff As Byte() = System.BitConverter.GetBytes(UInt16.Parse(crc))
        Return _crcBuff
    End Function
    Private Function FindModelDeviceGroupUnderModel_By_Interface(ByVal pNode As RowNode, ByVal strInterface As String) As RowNode
        Dim resultNode As RowNode = Nothing

        For Each node As RowNode In pNode.Nodes

            If node.RowType = RowNode.RowTypeEnum.DeviceGroup Then
                If String.Compare(node.Interface, strInterface, True) = 0 Then
                    resultNode = node
                    Exit For
                End If

            End If
        Next

        Return resultNode
    End Function


    ''' <summary>
    ''' Returns the first direct DeviceGroup child whose Name matches case-insensitively, or
    ''' Nothing; deeper descendants are not searched.
    ''' </summary>
    Private Function FindModelDeviceGroupUnderModel(ByVal pNode As RowNode, ByVal name As String) As RowNode
        Dim resultNode As RowNode = Nothing

        For Each node As RowNode In pNode.Nodes

            If node.RowType = RowNode.RowTypeEnum.DeviceGroup Then
                If String.Compare(node.Name, name, True) = 0 Then
                    resultNode = node
                    Exit For
                End If

            End If
        Next

        Return resultNode
    End Function

    ''' <summary>
    ''' Returns the first direct ModelAttributes child, or Nothing when the model has none.
    ''' </summary>
    Private Function FindModelAttributesUnderModel(ByVal pNode As RowNode) As RowNode
        Dim resultNode As RowNode = Nothing

        For Each subNode As RowNode In pNode.Nodes
            If subNode.RowType = RowNode.RowTypeEnum.ModelAttributes Then
                resultNode = subNode
                Exit For
            End If
        Next

        Return resultNode
    End Function

    ''' <summary>
    ''' Attribute groups may be ModelAttributeGroup rows or ModelAttributes_DeviceExists rows. A
    ''' child of any other type is ignored even if its name matches.
    ''' </summary>
    Private Function FindAttributeGroupUnderAttributes(ByVal pNode As RowNode, ByVal name As String) As RowNode
        Dim resultNode As RowNode = Nothing

        For Each subNode As RowNode In pNode.Nodes

            If subNode.RowType <> RowNode.RowTypeEnum.ModelAttributeGroup AndAlso
                subNode.RowType <> RowNode.RowTypeEnum.ModelAttributes_DeviceExists Then Continue For

            If String.Compare(subNode.Name, name, True) = 0 Then
                resultNode = subNode
                Exit For
            End If

        Next


        Return resultNode
    End Function


    ''' <summary>
    ''' Matches any direct child by Name, case-insensitively, without checking its row type.
    ''' </summary>
    Private Function FindAttributeUnderAttributeGroup(ByVal pNode As RowNode,
                                                      ByVal name As String) As RowNode
        Dim resultNode As RowNode = Nothing

        For Each subNode As RowNode In pNode.Nodes

            If String.Compare(subNode.Name, name, True) = 0 Then
                resultNode = subNode
                Exit For
            End If

        Next


        Return resultNode
    End Function

    ''' <summary>
    ''' Returns the ValueData text of the node's AttributeRowNodeTag. A Tag of another type makes
    ''' the implicit cast throw, and FindAttributeValueUnderModel rewraps that error with the
    ''' model's row and name.
    ''' </summary>
    Private Function GetNodeSelectStringValue(ByVal node As RowNode) As String

        Dim _tag As AttributeRowNodeTag = node.Tag
        Dim _result As String = _tag.ValueData
        If node.Text.Contains("判断锁定状态") Then
            Console.WriteLine(String.Format("{0}", node.ParentNode.ParentNode.ParentNode.ParentNode.ParentNode.Text))
            Console.WriteLine(String.Format("{0}", node.ParentNode.ParentNode.ParentNode.Text))
            Console.WriteLine(String.Format("判断锁定状态{0}", _result))

        End If
        _result = _tag.ValueData
        Return _result

    End Function

    ''' <summary>
    ''' Walks model, then ModelAttributes, then the named attribute group, then the named attribute.
    ''' It returns Nothing at the first missing level, including when the model itself is Nothing.
    ''' </summary>
    Private Function FindAttributeUnderModel(ByVal pNode As RowNode,
                                             ByVal groupName As String,
                                             ByVal attributeName As String) As RowNode

        Dim resultNode As RowNode = Nothing

        If pNode Is Nothing Then
            Return resultNode
        End If

        Dim xmlModelAttributes As RowNode = FindModelAttributesUnderModel(pNode)
        If xmlModelAttributes Is Nothing Then Return resultNode

        Dim xmlAttributeGroup As RowNode = FindAttributeGroupUnderAttributes(xmlModelAttributes, groupName)
        If xmlAttributeGroup Is Nothing Then Return resultNode

        resultNode = FindAttributeUnderAttributeGroup(xmlAttributeGroup, attributeName)
        Return resultNode
    End Function
    ''' <summary>
    ''' Strict lookup. A missing attribute, or a value that cannot be read, throws with the model's
    ''' row number and name in the message, so callers never get Nothing back.
    ''' </summary>
    Private Function FindAttributeValueUnderModel(ByVal pNode As RowNode,
                                                  ByVal groupName As String,
                                                  ByVal attributeName As String) As String

        Dim xmlAttributeNode As RowNode = FindAttributeUnderModel(pNode, groupName, attributeName)
        If xmlAttributeNode Is Nothing Then
            Throw New Exception(String.Format("{0}:{1} 未查询属性组[{2}]下属性[{3}]节点", pNode.RowListIndex, pNode.Name, groupName, attributeName))
        End If
        Dim result As String
        Try
            result = GetNodeSelectStringValue(xmlAttributeNode)
        Catch ex As Exception
            Throw New Exception(String.Format("{0}:{1} 查询属性值失败，{2}", pNode.RowListIndex, pNode.Name, ex.Message))
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Lenient version of FindAttributeValueUnderModel for optional attributes. It returns an empty
    ''' string when the attribute is missing or its value cannot be read; GetXMLdevList uses it for
    ''' the BLE flag.
    ''' </summary>
    Private Function TheFindAttributeValueUnderModel(ByVal pNode As RowNode,
                                                  ByVal groupName As String,
                                                  ByVal attributeName As String) As String

        Dim xmlAttributeNode As RowNode = FindAttributeUnderModel(pNode, groupName, attributeName)
        If xmlAttributeNode Is Nothing Then
            Return String.Empty
        End If
        Dim result As String
        Try
            result = GetNodeSelectStringValue(xmlAttributeNode)
        Catch ex As Exception
            Return String.Empty
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Looks only one level down, for ModelAttributes_DeviceExists rows that hold their attributes
    ''' directly. The named attribute is a precondition; if it is absent, GetNodeSelectStringValue
    ''' fails with an exception.
    ''' </summary>
    Private Function FindAttributeValueUnderGroup(ByVal pNode As RowNode,
                                                  ByVal attributeName As String) As String

        Dim pAttributeNode As RowNode = FindAttributeUnderAttributeGroup(pNode, attributeName)

        Dim result As String = GetNodeSelectStringValue(pAttributeNode)

        Return result
    End Function

    Private Function FindDeviceGroupUnderModel(ByVal pNode As RowNode, ByVal name As String) As RowNode
        Dim resultNode As RowNode = Nothing

        For Each node As RowNode In pNode.Nodes

            If node.RowType = RowNode.RowTypeEnum.DeviceGroup Then
                If String.Compare(node.Name, name, True) = 0 Then
                    resultNode = node
                    Exit For
                End If

            End If
        Next

        Return resultNode
    End Function

    ''' <summary>
    ''' Emits one type-6 payload per scene record: type byte, UInt16 scene number, the alias in 16
    ''' bytes, then the scene's action numbers as UInt16 values. Scene 3 with actions 5 and 6 gives
    ''' 1 + 2 + 16 + 4 = 23 bytes.
    ''' </summary>
    Private Function FillSceneData() As List(Of Byte())
        Dim _lstData As New List(Of Byte())
        Dim _length As Integer = 0
        Dim _retBytes() As Byte
        Dim _type As Byte = 6
        For Each Key In Me._lstScese.Keys

            Dim buff As New List(Of Byte)
            buff.Add(_type)
            buff.AddRange(System.BitConverter.GetBytes(Key))

            Dim tmpBuff() As Byte = AliasEncoding.GetBytes(Me._lstScese.Item(Key).AliasName)
            ' ReDim Preserve fixes the alias at 16 bytes: shorter encodings are zero-padded and
            ' longer ones keep only their first 16 bytes.
            ReDim Preserve tmpBuff(15)
            buff.AddRange(tmpBuff)

            buff.AddRange(Me._lstScese(Key).GetActionNums)
            _length = _length + buff.Count
            _lstData.Add(buff.ToArray)

        Next
        PrintInfo("场景编译完成，长度：" & _length & "Bytes")
        Return _lstData
    End Function


    ''' <summary>
    ''' Prefixes each six-byte binding from FillXiaoBaoGroupData with type byte 5, giving 7-byte
    ''' payloads, and logs the total length.
    ''' </summary>
    Private Function FillXiaobaoData() As List(Of Byte())
        Dim _lstData As New List(Of Byte())
        Dim _length As Integer = 0
        Dim _retBytes() As Byte
        Dim _type As Byte = 5

        PrintInfo("开始编译小宝数据")

        For Each _row In Me._xiaobao
            PrintInfo("  - 行号：" & _row.RowListIndex & "  " & _row.Text)
            For Each _groupdata In Me.FillXiaoBaoGroupData(_row)

                Dim buff As New List(Of Byte)
                buff.Add(_type)
                buff.AddRange(_groupdata)
                _lstData.Add(buff.ToArray)
                _length = _length + buff.Count
            Next

        Next
        PrintInfo("小宝编译完成，长度：" & _length & "Bytes")
        Return _lstData
    End Function

    ''' <summary>
    ''' Turns each child binding of a ModelAttributes_XiaoBaoCMD row into six bytes: the tag's own
    ''' device type and address, then the target's device type, address and a two-byte value.
    ''' Children missing DeviceType or DeviceName are skipped, and a container of any other row type
    ''' throws.
    ''' </summary>
    Private Function FillXiaoBaoGroupData(ByVal pNode As RowNode) As List(Of Byte())
        Dim _lst As New List(Of Byte())
        Dim buff As List(Of Byte)

        If pNode.RowType <> RowNode.RowTypeEnum.ModelAttributes_XiaoBaoCMD Then
            Throw New Exception(String.Format("未知的小宝类型：{0}", pNode.RowListIndex))
        End If

        For Each _node As RowNode In pNode.Nodes
            If String.IsNullOrEmpty(_node.DeviceType) OrElse
              String.IsNullOrEmpty(_node.DeviceName) Then

                Continue For
            End If
            buff = New List(Of Byte)
            Dim tag As XiaoBaoRowNodeTag = _node.Tag
            buff.Add(CByte(CInt(tag.DevType))) '1、设备类型	1	PELRETIA_CxIO类型对应的整数值
            buff.Add(CByte(CInt(tag.Address))) '2、设备地址	1	可拨码开关的值


            '3、设备循环和4、设备类型（动作序号）
            If _node.DeviceType = "场景" Then
                buff.Add(Me.GetContextualModelDeviceType)
                buff.Add(Me.GetContextualModelDeviceAddr)

                If Me._dicScese.ContainsKey(_node.DeviceName) Then
                    Dim type = _dicScese(_node.DeviceName)

                    buff.AddRange(System.BitConverter.GetBytes(_dicScese(_node.DeviceName)))
                    PrintInfo("     行号：" & _node.RowListIndex & " 小宝命令：" & _node.Text & " ,场景别名：" & _node.DeviceName & " ,场景编号：" & type)
                Else

                    ' An unknown scene alias stops compilation instead of writing a binding to a
                    ' scene number that does not exist.
                    Throw New Exception(String.Format("无效的场景名{0}", _node.DeviceName))
                End If

            Else
                buff.Add(Me.GetActionDeviceType(_node.DeviceName))
                buff.Add(Me.GetActionDeviceAddr(_node.DeviceName))
                buff.AddRange(Me.GetActionDeviceLoop(_node.DeviceName))
            End If

            _lst.Add(buff.ToArray)
        Next
        Return _lst
    End Function

    ''' <summary>
    ''' Builds the type-1 payload: author 32 bytes, tool version 4, release time 7, project name 32,
    ''' project code 4, group name 32, room type name 32, config file version 3, and model name 64.
    ''' With the type byte that is 211 bytes. Text fields are trimmed, encoded with AliasEncoding,
    ''' then cut or zero-padded to their size.
    ''' </summary>
    Private Function FillConfigInfo() As List(Of Byte)
        Dim _retBytes() As Byte
        Dim _lstData As New List(Of Byte())
        Dim type As Byte = 1
        Dim buff As New List(Of Byte)
        Dim _tmpSize As Integer = 0
        buff.Add(type)

        '7、制作人,32字节，内容为拼音，不足处补(0x00)
        Dim tempName = AliasEncoding.GetBytes(Me._configInfo.Author.Trim)
        Dim tempNameLen = New Byte(31) {}
        If tempName.Length > 32 Then
            _tmpSize = 32
        Else
            _tmpSize = tempName.Length
        End If
        Array.Copy(tempName, tempNameLen, _tmpSize)
        buff.AddRange(tempNameLen)


        '8、软件版本号,4字节
        Dim _version() As String = Me._configInfo.ConfigToolVersion.Split(".")
        Dim tempVer() As Byte = New Byte(3) {}
        tempVer(0) = Val(_version(0))
        tempVer(1) = Val(_version(1))
        tempVer(2) = Val(_version(2))
        tempVer(3) = Val(_version(3))

        buff.AddRange(tempVer)


        '9、发布日期,7字节,前2字节表示年
        Dim _tmpReleaseDate() As Byte = New Byte(6) {}
        ' The year is split high byte first (Year \ 256, then Year Mod 256), the reverse of the
        ' BitConverter integers elsewhere. Month, day, hour, minute and second follow as single
        ' bytes.
        _tmpReleaseDate(0) = Me._configInfo.ReleaseDate.Year \ 256
        _tmpReleaseDate(1) = Me._configInfo.ReleaseDate.Year Mod 256
        _tmpReleaseDate(2) = Me._configInfo.ReleaseDate.Month
        _tmpReleaseDate(3) = Me._configInfo.ReleaseDate.Day
        _tmpReleaseDate(4) = Me._configInfo.ReleaseDate.Hour
        _tmpReleaseDate(5) = Me._configInfo.ReleaseDate.Minute
        _tmpReleaseDate(6) = Me._configInfo.ReleaseDate.Second
        buff.AddRange(_tmpReleaseDate)

        '10、工程名称,32字节,内容为拼音,不足处补(0x00)
        Dim _tmpHotelName = AliasEncoding.GetBytes(Me._configInfo.HotelName.Trim)
        Dim _tmpHotelNameArray = New Byte(31) {}
        If _tmpHotelName.Length > 32 Then
            _tmpSize = 32
        Else
            _tmpSize = _tmpHotelName.Length
        End If
        Array.Copy(_tmpHotelName, _tmpHotelNameArray, _tmpSize)
        buff.AddRange(_tmpHotelNameArray)


        '11、项目编号,4字节,用于唯一标识一个项目,为整型数字
        Dim _tmpHotelCode = Me.iByte4(Me._configInfo.HotelCode)
        buff.AddRange(_tmpHotelCode)


        '12、工程组信息,共32字节
        '12.1、工程组名称,内容为拼音,不足处补(0x00)
        Dim _tmpHotelGroup = AliasEncoding.GetBytes(Me._configInfo.HotelGroupName.Trim)
        Dim _tmpHotelGroupArray = New Byte(31) {}
        If _tmpHotelGroup.Length > 32 Then
            _tmpSize = 32
        Else
            _tmpSize = _tmpHotelGroup.Length
        End If
        Array.Copy(_tmpHotelGroup, _tmpHotelGroupArray, _tmpSize)
        buff.AddRange(_tmpHotelGroupArray)

        '13、房型信息,共32字节
        '13.1、房型名称,内容为拼音,不足处补(0x00)
        Dim _tmpRoomTypeName = AliasEncoding.GetBytes(Me._configInfo.RoomTypeName.Trim)
        Dim _tmpRoomTypeNameArray = New Byte(31) {}
        If _tmpRoomTypeName.Length > 32 Then
            _tmpSize = 32
        Else
            _tmpSize = _tmpRoomTypeName.Length
        End If
        Array.Copy(_tmpRoomTypeName, _tmpRoomTypeNameArray, _tmpSize)
        buff.AddRange(_tmpRoomTypeNameArray)


        '19、配置文件版本号,3字节
        Dim _tmpCfgVer = Me.iByte3(Me._configInfo.CfgFileVersion)
        buff.AddRange(_tmpCfgVer)


        ' 模型对象名
        Dim tempModelName = Me._modelNode.Name.Trim
        Dim description = "模型对象名称"

        Dim tempNameBytes = AliasEncoding.GetBytes(tempModelName)
        Dim tempNameByteArray = New Byte(63) {}
        If tempNameBytes.Length > 64 Then
            _tmpSize = 64
        Else
            _tmpSize = tempNameBytes.Length
        End If
        Array.Copy(tempNameBytes, tempNameByteArray, _tmpSize)
        buff.AddRange(tempNameByteArray)



        Return buff
    End Function

    ''' <summary>
    ''' Produces the type-3 payloads for _deviceExists in row order. An external model may yield
    ''' several finished payloads that already start with the 03 type byte. A Model row and each
    ''' device-exists attribute row yield one body each, and this method prefixes it with 03. Any
    ''' other row type is reported and thrown.
    ''' </summary>
    Private Function FillDeviceExistsData(ByRef OutDevlist As System.Collections.Generic.List(Of System.Collections.Generic.Dictionary(Of System.String, System.String))) As List(Of Byte())
        Dim _listData As New List(Of Byte())
        Dim _dataType As Byte = &H3
        Dim buff As List(Of Byte)

        For Each _row In Me._deviceExists
            buff = New List(Of Byte)
            PrintInfo("[行号：" & _row.RowListIndex & "] - 开始编译节点：" & _row.Text)
            If _row.RowType = RowNode.RowTypeEnum.ExternalModel Then
                Dim _buffDat As List(Of Byte()) = FillExternalModelDeviceExsist(_row, OutDevlist)
                Dim bufftmp As Byte()
                For index = 0 To _buffDat.Count - 1
                    bufftmp = _buffDat(index).ToArray
                    Console.WriteLine("FillDeviceExistsData.outBuff( " & index & ": " & System.BitConverter.ToString(bufftmp).Replace("-", " "))
                    _listData.Add(bufftmp.ToArray)
                    PrintInfo("     编译完成，长度：" & bufftmp.Count & " Bytes")
                Next
            Else
                If _row.RowType = RowNode.RowTypeEnum.ModelAttributes_DeviceExists Then
                    buff.Add(_dataType)
                    Dim _deviceExistsBuff = Me.FillModeDeviceExsist(_row)
                    buff.AddRange(_deviceExistsBuff)
                    PrintInfo("     设备存在 编译完成，长度：" & _deviceExistsBuff.Count & " Bytes")
                ElseIf _row.RowType = RowNode.RowTypeEnum.Model Then
                    buff.Add(_dataType)
                    Dim _deviceExistsBuff = Me.FillRCUModelDeviceExsist(_row)
                    buff.AddRange(_deviceExistsBuff)
                    PrintInfo("     主机模型 编译完成，长度：" & _deviceExistsBuff.Count & " Bytes")
                Else
                    Me.PrintError("未知的设备存在类型：" & _row.Text)
                    Throw New Exception(String.Format("FillDeviceExistsData : 未处理的设备存在类型行：{0}", _row.RowListIndex))
                End If
                _listData.Add(buff.ToArray)
            End If
        Next
        Return _listData
    End Function

    Private Function FillModeDeviceExsist2(ByVal pNode As RowNode) As Byte()

        If pNode.RowType <> RowNode.RowTypeEnum.ModelAttributes_DeviceExists Then
            Return Nothing
        End If
        Dim pModelNode As RowNode = pNode.ParentNode.ParentNode
        Dim tag As ModelRowNodeTag = pModelNode.Tag


        Dim _buff(62) As Byte
        _buff(0) = CByte(FindAttributeValueUnderGroup(pNode, "DeviceType"))
        _buff(1) = CByte(FindAttributeValueUnderGroup(pNode, "DeviceAddr"))
        _buff(2) = CByte(FindAttributeValueUnderGroup(pNode, "DevicePort"))
        Dim tempData = System.BitConverter.GetBytes(CInt(FindAttributeValueUnderGroup(pNode, "DeviceBaud")))
        Array.Copy(tempData, 0, _buff, 3, tempData.Length)
        _buff(7) = CByte(tag.Desc.ProtocolVer)
        _buff(8) = CByte(FindAttributeValueUnderGroup(pNode, "DeviceRetryNum"))
        tempData = System.BitConverter.GetBytes(CShort(FindAttributeValueUnderGroup(pNode, "DeviceRetryTime")))
        Array.Copy(tempData, 0, _buff, 9, tempData.Length)
        _buff(11) = 0 'RCU保留字

        Dim index = pNode.Name.IndexOf("设备组信息")
        Dim Name As String = pNode.Name.Substring(0, index)

        Dim DI_count As Short
        Dim DO_count As Short
        Select Case Name
            Case "DI"
                DI_count = CShort(FindModelDeviceGroupUnderModel(pModelNode, "DI").Count)
                DO_count = 0
            Case "DO"
                DI_count = 0
                DO_count = CShort(FindModelDeviceGroupUnderModel(pModelNode, "DO").Count)
            Case "RELAY"
                DI_count = CShort(FindModelDeviceGroupUnderModel(pModelNode, "RELAY").Count)
                DO_count = 0
            Case "MUSIC"
                DI_count = CShort(FindModelDeviceGroupUnderModel(pModelNode, "MUSIC").Count)
                DO_count = 0

        End Select

        tempData = System.BitConverter.GetBytes(DI_count)

        Array.Copy(tempData, 0, _buff, 43, tempData.Length)

        tempData = System.BitConverter.GetBytes(DO_count)
        Array.Copy(tempData, 0, _buff, 45, tempData.Length)

        tempData = AliasEncoding.GetBytes(pNode.DeviceAlias)
        If tempData.Length > 16 Then
            Throw New Exception(String.Format("当前行：{0},超过上限长度上限", pNode.RowListIndex))
        End If
        Array.Copy(tempData, 0, _buff, 47, tempData.Length)

        Return _buff
    End Function


    ''' <summary>
    ''' Builds the body for a device-exists attribute row. It holds type, address, port, Int32 baud,
    ''' version, retry count, Int16 retry time, 64 reserved zero bytes, then UInt16 input and output
    ''' counts. Four setting bytes follow per compiled input object, then a 32-byte alias per
    ''' compiled output object. With the 03 prefix, the counts sit at payload offset 76, the same
    ''' offset as in external-model payloads.
    ''' </summary>
    Private Function FillModeDeviceExsist(ByVal pNode As RowNode) As Byte()

        If pNode.RowType <> RowNode.RowTypeEnum.ModelAttributes_DeviceExists Then
            Throw New Exception(String.Format("行号：{0} 不为设备存在模型属性类型", pNode.RowListIndex))
        End If
        ' The owning model is two levels up, above the ModelAttributes row that contains this
        ' attribute row.
        Dim pModelNode As RowNode = pNode.ParentNode.ParentNode
        Dim tag As ModelRowNodeTag = pModelNode.Tag

        Dim buff As New List(Of Byte)
        buff.Add(CByte(FindAttributeValueUnderGroup(pNode, "DeviceType")))
        buff.Add(CByte(FindAttributeValueUnderGroup(pNode, "DeviceAddr")))
        buff.Add(CByte(FindAttributeValueUnderGroup(pNode, "DevicePort")))
        Dim tempData = System.BitConverter.GetBytes(CInt(FindAttributeValueUnderGroup(pNode, "DeviceBaud")))
        buff.AddRange(tempData)
        buff.Add(CByte(FindAttributeValueUnderGroup(pNode, "DeviceVer")))
        buff.Add(CByte(FindAttributeValueUnderGroup(pNode, "DeviceRetryNum")))
        tempData = System.BitConverter.GetBytes(CShort(FindAttributeValueUnderGroup(pNode, "DeviceRetryTime")))
        buff.AddRange(tempData)
        tempData = New Byte(63) {}
        buff.AddRange(tempData)


        ' The group name is the part of Name before 设备组信息, so DI设备组信息 gives DI. A Name without
        ' that suffix makes IndexOf return -1, and Substring then throws.
        Dim index = pNode.Name.IndexOf("设备组信息")
        Dim Name As String = pNode.Name.Substring(0, index)

        Dim DI_count As UInt16
        Dim DO_count As UInt16

        Dim DIbuff As New List(Of Byte)
        Dim DOBuff As New List(Of Byte)

        Dim DI_group As RowNode = Nothing
        Dim DO_group As RowNode = Nothing

        ' Only DI is treated as an input group, matched case-insensitively; every other name, such
        ' as RELAY, is looked up as an output group. A group that is not found leaves its count at
        ' 0 with no entries.
        Select Case Name
            Case "DI"
                DI_group = FindModelDeviceGroupUnderModel(pModelNode, "DI")
            Case Else
                DO_group = FindModelDeviceGroupUnderModel(pModelNode, Name)
        End Select

        If DI_group Is Nothing Then
            DI_count = 0
        Else
            ' Only compiled DeviceObject children are counted, so each count always equals the
            ' number of 4-byte or 32-byte entries that follow it.
            For Each item As RowNode In DI_group.Nodes
                If item.RowType <> RowNode.RowTypeEnum.DeviceObject Then
                    Continue For
                End If

                If Not item.Compile Then
                    Continue For
                End If
                DI_count = CType(DI_count + 1, UInt16)
                DIbuff.AddRange(Me.GetDeviceObjectSetting(item))
            Next
        End If

        If DO_group Is Nothing Then
            DO_count = 0
        Else
            For Each item As RowNode In DO_group.Nodes
                If item.RowType <> RowNode.RowTypeEnum.DeviceObject Then
                    Continue For
                End If
                If Not item.Compile Then
                    Continue For
                End If
                DO_count = CType(DO_count + 1, UInt16)
                Dim _datas() As Byte = Nothing
                If Not String.IsNullOrEmpty(item.DeviceAlias) Then
                    _datas = AliasEncoding.GetBytes(item.DeviceAlias)

                End If

                ' ReDim Preserve on Nothing creates a zeroed 32-byte array, so an output object
                ' without an alias still gets a blank 32-byte slot. Longer aliases keep only their
                ' first 32 bytes.
                ReDim Preserve _datas(31)
                DOBuff.AddRange(_datas)
            Next
        End If

        buff.AddRange(System.BitConverter.GetBytes(DI_count))
        buff.AddRange(System.BitConverter.GetBytes(DO_count))
        buff.AddRange(DIbuff.ToArray)
        buff.AddRange(DOBuff.ToArray)
        Return buff.ToArray

    End Function

    ''' <summary>
    ''' Reads the first four attribute values under each DeviceAttributes child as one byte each;
    ''' unused slots stay 0, so three attributes 1, 0, 5 give 01 00 05 00. With several
    ''' DeviceAttributes children, each later one overwrites from slot 0. A value whose text does
    ''' not convert to a byte throws.
    ''' </summary>
    Private Function GetDeviceObjectSetting(ByVal pNode As RowNode) As Byte()
        Dim _datas(3) As Byte
        For Each _cNode As RowNode In pNode.Nodes
            If _cNode.RowType <> RowNode.RowTypeEnum.DeviceAttributes Then
                Continue For
            End If
            Dim index As Integer = 0
            For Each _itemNode As RowNode In _cNode.Nodes
                Dim cAttributeRowNodeTag As AttributeRowNodeTag = _itemNode.Tag
                _datas(index) = cAttributeRowNodeTag.ValueData

                index = index + 1
                If index >= 4 Then
                    Exit For
                End If
            Next
        Next

        Return _datas
    End Function

    Private Function FillExternalModelDeviceExsist2(ByVal pNode As RowNode) As Byte()

        If pNode.RowType <> RowNode.RowTypeEnum.ExternalModel Then Return Nothing

        Dim buff(62) As Byte

        Dim _tag As ModelRowNodeTag = pNode.Tag

        buff(0) = _tag.Desc.DevTypeData '设备类型
        buff(1) = CByte(CInt(FindAttributeValueUnderModel(pNode, "设备存在", "拨码地址"))) '设备地址
        Dim _deviceNodeTag As DeviceObjectRowNodeTag = pNode.ParentNode.Tag
        buff(2) = CByte(_deviceNodeTag.Device.LoopAddr)  '设备端口[485] '本地0，716用1
        Dim tempData = System.BitConverter.GetBytes(CInt(FindAttributeValueUnderModel(pNode, "设备存在", "波特率")))
        Array.Copy(tempData, 0, buff, 3, tempData.Length)

        buff(7) = _tag.Desc.ProtocolVer
        buff(8) = CByte(CInt(FindAttributeValueUnderModel(pNode, "设备存在", "重发次数")))
        tempData = System.BitConverter.GetBytes(CShort(FindAttributeValueUnderModel(pNode, "设备存在", "重发时间")))
        Array.Copy(tempData, 0, buff, 9, tempData.Length)
        buff(11) = 0

        Dim pInputGroupNode As RowNode = FindModelDeviceGroupUnderModel(pNode, "DI")
        If pInputGroupNode Is Nothing Then
            buff(43) = 0
        Else
            buff(43) = CType(pInputGroupNode.Count, Byte)
        End If

        pInputGroupNode = FindModelDeviceGroupUnderModel(pNode, "DO")
        If pInputGroupNode Is Nothing Then
            buff(45) = 0
        Else
            buff(45) = CType(pInputGroupNode.Count, Byte)
        End If


        For Each item As RowNode In pInputGroupNode.Nodes

            tempData = AliasEncoding.GetBytes(pNode.DeviceAlias)
            If tempData.Length > 16 Then
                Throw New Exception(String.Format("当前行：{0},超过上限长度上限", pNode.RowListIndex))
            End If
            Array.Copy(tempData, 0, buff, 47, tempData.Length)


        Next

        Return buff
    End Function


    ''' <summary>
    ''' A Model row gets a fixed body: the model's type and protocol version, zeros everywhere else,
    ''' and zero input and output counts. That is 1+1+1+4+1+1+2+64+2+2 = 79 bytes, the
    ''' FillModeDeviceExsist layout with no entries.
    ''' </summary>
    Private Function FillRCUModelDeviceExsist(ByVal pNode As RowNode) As Byte()
        If pNode.RowType <> RowNode.RowTypeEnum.Model Then
            Throw New Exception(String.Format("行号：{0} 不为RCU模型类型", pNode.RowListIndex))
        End If


        Dim buff As New List(Of Byte)

        Dim _tag As ModelRowNodeTag = pNode.Tag

        buff.Add(_tag.Desc.DevTypeData) '设备类型
        buff.Add(CByte(0)) '拨码地址
        buff.Add(CByte(0)) '设备端口[485] '本地0，716用1

        Dim tempInt = 0
        Dim tempData = System.BitConverter.GetBytes(tempInt)
        buff.AddRange(tempData)
        buff.Add(_tag.Desc.ProtocolVer)
        buff.Add(CByte(0))
        Dim tempShort = CShort(0)
        tempData = System.BitConverter.GetBytes(tempShort)
        buff.AddRange(tempData)

        Dim Datatemp As Byte() = New Byte(63) {}
        buff.AddRange(Datatemp)

        Dim DI_count As Short = CShort(0)
        Dim DO_count As Short = CShort(0)

        buff.AddRange(System.BitConverter.GetBytes(DI_count))
        buff.AddRange(System.BitConverter.GetBytes(DO_count))

        Return buff.ToArray
    End Function

    ''' <summary>
    ''' Merges the compiled device groups of one external model by the key
    ''' DEV_TYPE_DATA,PROTOCOL_VER and returns one complete type-3 payload per key. Baud, retry
    ''' settings and dial address come from the model's 设备存在 attributes and are the same for every
    ''' key; only type and protocol differ. Inputs add 4 setting bytes each and outputs a 32-byte
    ''' alias, counted per key.
    ''' </summary>
    Private Function FillExternalModelDeviceExsist(ByVal pNode As RowNode, ByRef OutDevlist As System.Collections.Generic.List(Of System.Collections.Generic.Dictionary(Of System.String, System.String))) As List(Of Byte())


        If pNode.RowType <> RowNode.RowTypeEnum.ExternalModel Then
            Throw New Exception(String.Format("行号：{0} 不为外接设备类型", pNode.RowListIndex))
        End If

        Dim lstData As New List(Of Byte())

        Dim _deviceNodeTag As DeviceObjectRowNodeTag = pNode.ParentNode.Tag

        Dim baudratetemp As Byte() = New Byte(3) {}
        Dim waittimetemp As Byte() = New Byte(1) {}
        Dim kepparamstemp As Byte() = New Byte(59) {}
        Dim IP0add As Byte() = New Byte(3) {}
        Dim _currentDataList As New Dictionary(Of String, List(Of Byte))
        Dim _currentKey As String = String.Empty
        Dim _currentImportInput As New Dictionary(Of String, UInt16)
        Dim _currentExportInput As New Dictionary(Of String, UInt16)
        Dim _inputSetting As New Dictionary(Of String, List(Of Byte))
        Dim _outputSetting As New Dictionary(Of String, List(Of Byte))

        Dim _currentInterface As String = ""

        For Each _deviceGroup As RowNode In pNode.Nodes
            If _deviceGroup.RowType <> RowNode.RowTypeEnum.DeviceGroup Then
                Continue For
            End If
            If Not _deviceGroup.Compile Then Continue For

            _currentKey = _deviceGroup.DEV_TYPE_DATA + "," + _deviceGroup.PROTOCOL_VER
            _currentInterface = _deviceGroup.Interface
            PrintInfo("  开始遍历：" & _deviceGroup.Text & " (" & _currentKey & "," & _currentInterface & ")")
            ' The header is written once per key; a second group with the same type and protocol
            ' only adds to that key's counts and lists. The header is 03, type, dial address, loop
            ' address, Int32 baud, protocol, retry count, Int16 retry time, 4 IP bytes and 60
            ' reserved bytes: 76 bytes in all. DEV_TYPE_DATA and PROTOCOL_VER text is converted to
            ' single bytes.
            If Not _currentDataList.ContainsKey(_currentKey) Then
                _currentImportInput.Add(_currentKey, 0)
                _currentExportInput.Add(_currentKey, 0)
                _inputSetting.Add(_currentKey, New List(Of Byte))
                _outputSetting.Add(_currentKey, New List(Of Byte))
                _currentDataList.Add(_currentKey, New List(Of Byte))

                baudratetemp = System.BitConverter.GetBytes(CInt(FindAttributeValueUnderModel(pNode, "设备存在", "波特率")))
                waittimetemp = System.BitConverter.GetBytes(CShort(FindAttributeValueUnderModel(pNode, "设备存在", "重发时间")))
                Dim _dippingadd As Byte = CByte(CInt(FindAttributeValueUnderModel(pNode, "设备存在", "拨码地址")))
                With _currentDataList(_currentKey)
                    .Add(&H3)
                    .Add(_deviceGroup.DEV_TYPE_DATA)
                    .Add(_dippingadd)
                    PrintInfo("  *** 设备地址：" & _dippingadd.ToString())
                    .Add(_deviceNodeTag.Device.LoopAddr)
                    .AddRange(baudratetemp)
                    .Add(_deviceGroup.PROTOCOL_VER)
                    .Add(CByte(CInt(FindAttributeValueUnderModel(pNode, "设备存在", "重发次数"))))
                    .AddRange(waittimetemp)
                    IP0add = New Byte(3) {}
                    ' Type codes 42 and 43 carry an IP address read from their own attribute and
                    ' parsed by IPAddress.Parse, which throws on malformed text. Other types leave
                    ' the four bytes zero.
                    If _deviceGroup.DEV_TYPE_DATA.Equals("42") Then

                        Dim ip As System.Net.IPAddress = System.Net.IPAddress.Parse(FindAttributeValueUnderModel(pNode, "设备存在", "中控IP地址"))
                        IP0add = ip.GetAddressBytes
                        PrintInfo(" 中控IP地址    IPadd :" & ip.ToString())
                    ElseIf _deviceGroup.DEV_TYPE_DATA.Equals("43") Then

                        Dim ip As System.Net.IPAddress = System.Net.IPAddress.Parse(FindAttributeValueUnderModel(pNode, "设备存在", "域控IP地址"))
                        IP0add = ip.GetAddressBytes
                        PrintInfo(" 域控IP地址    IPadd :" & ip.ToString())
                    End If
                    .AddRange(IP0add)
                    .AddRange(kepparamstemp)
                End With
            End If


            For Each _row In _deviceGroup.Nodes

                If _row.RowType <> RowNode.RowTypeEnum.DeviceObject Then Continue For
                If Not _row.Compile Then Continue For
                ' An object counts as input or output by its own Interface, compared
                ' case-insensitively. Any other interface is left out of the counts and lists.
                Select Case _row.Interface
                    Case "DI"
                        _currentImportInput(_currentKey) += 1

                        _inputSetting(_currentKey).AddRange(Me.GetDeviceObjectSetting(_row))
                    Case "DO"
                        Dim DO_Alias As String = _row.DeviceAlias
                        If (String.IsNullOrEmpty(DO_Alias)) Then
                            DO_Alias = String.Empty
                        End If


                        ' A missing alias becomes an empty string, which ReDim Preserve turns into
                        ' 32 zero bytes.
                        Dim _datas = AliasEncoding.GetBytes(DO_Alias)
                        ReDim Preserve _datas(31)

                        _currentExportInput(_currentKey) += 1
                        _outputSetting(_currentKey).AddRange(_datas)
                    Case Else
                        Continue For

                End Select
            Next
        Next
        Me.PrintInfo("  设备组遍历结束，合并后设备组数据如下：")
        ' After all groups are merged, the two UInt16 counts are appended, then the input
        ' settings, then the output aliases. For two inputs and one output the payload is 76 + 4 +
        ' 8 + 32 = 120 bytes.
        For Each Key In _currentDataList.Keys

            Dim insum = _currentImportInput.Item(Key)
            Dim outsum = _currentExportInput.Item(Key)
            Dim indatas = _inputSetting(Key).ToArray
            Dim outdatas = _outputSetting(Key).ToArray

            _currentDataList(Key).AddRange(System.BitConverter.GetBytes(insum))
            _currentDataList(Key).AddRange(System.BitConverter.GetBytes(outsum))
            _currentDataList(Key).AddRange(indatas)
            _currentDataList(Key).AddRange(outdatas)
            PrintInfo("      DevType and Protocol:" & Key)
            PrintInfo("         Input :" & insum & ", Len=" & indatas.Length)
            PrintInfo("         Output:" & outsum & ", Len=" & outdatas.Length)
            lstData.Add(_currentDataList(Key).ToArray)

        Next
        Return lstData
    End Function

    ''' <summary>
    ''' Lists BLE devices for the caller. After refreshing the tables, it looks at each external
    ''' model and its compiled groups. For each distinct type/protocol key it adds one dictionary
    ''' when the optional BLE flag attribute contains "1". Each entry holds BleName (the model's
    ''' alias), DeviceAdd (the dial address as text) and BleType. Indexing errors are only shown in
    ''' a message box, and the scan continues with whatever tables were built.
    ''' </summary>
    Public Sub GetXMLdevList(ByRef OutDevlist As System.Collections.Generic.List(Of System.Collections.Generic.Dictionary(Of System.String, System.String)))

        Me.FillActionGroups()


        For Each _deviceNode As RowNode In Me._deviceExists
            If _deviceNode.RowType <> RowNode.RowTypeEnum.ExternalModel Then
                Continue For
            End If


            If _deviceNode.RowType <> RowNode.RowTypeEnum.ExternalModel Then
                Return
            End If
            Dim _currentDataList As New Dictionary(Of String, List(Of Byte))
            Dim _currentKey As String = String.Empty

            For Each _deviceGroup As RowNode In _deviceNode.Nodes
                If _deviceGroup.RowType <> RowNode.RowTypeEnum.DeviceGroup Then
                    Continue For
                End If

                If Not _deviceGroup.Compile Then Continue For

                _currentKey = _deviceGroup.DEV_TYPE_DATA + "," + _deviceGroup.PROTOCOL_VER

                If Not _currentDataList.ContainsKey(_currentKey) Then
                    _currentDataList.Add(_currentKey, New List(Of Byte))

                    Dim _dippingadd As Byte = CByte(CInt(FindAttributeValueUnderModel(_deviceNode, "设备存在", "拨码地址")))
                    Dim isBLE As String = TheFindAttributeValueUnderModel(_deviceNode, "设备存在", "是否为BLE设备")
                    Dim pDevice As System.Collections.Generic.Dictionary(Of System.String, System.String) = New System.Collections.Generic.Dictionary(Of System.String, System.String)
                    ' The flag test is a substring check, so any value containing the character 1
                    ' enables the entry. The BLE type attribute is then required, and its absence
                    ' throws.
                    If (isBLE.Contains("1") AndAlso Not IsNothing(OutDevlist)) Then

                        pDevice.Add("BleName", _deviceNode.DeviceAlias)
                        pDevice.Add("DeviceAdd", _dippingadd)
                        isBLE = FindAttributeValueUnderModel(_deviceNode, "设备存在", "BLE设备类型")
                        pDevice.Add("BleType", isBLE) '(2679 BLE遥控器，2676 BLE定位器,2677 BLE触摸屏，2678 BLE温度计）


                        OutDevlist.Add(pDevice)

                    End If

                End If
            Next
        Next

    End Sub

    Private Function GetActionModeUnderEventCondition(ByVal pNode As RowNode) As RowNode
        Dim resultNode As RowNode = Nothing

        For Each node As RowNode In pNode.Nodes
            If node.RowType <> RowNode.RowTypeEnum.DeviceEventActionModeGroup Then Continue For

            resultNode = node
            Exit For
        Next

        Return resultNode
    End Function

    Private Function GetActionModeUnderActionModeGroup(ByVal pNode As RowNode, ByVal name As String) As RowNode
        Dim resultNode As RowNode = Nothing

        For Each node As RowNode In pNode.Nodes
            If node.RowType <> RowNode.RowTypeEnum.DeviceEventActionMode Then Continue For

            If String.Compare(node.Name, name, True) = 0 Then
                resultNode = node
                Exit For
            End If
        Next

        Return resultNode
    End Function

    Private Function GetDataUnderEventCondition(ByVal pNode As RowNode) As List(Of Byte())
        Dim lstData As New List(Of Byte())
        Return lstData
    End Function

    ''' <summary>
    ''' Returns the loop address of the object's device as a two-byte Int16 in BitConverter order;
    ''' the row must be a DeviceObject.
    ''' </summary>
    Private Function GetDeviceObjectData(ByVal node As RowNode) As Byte()
        If node.RowType <> RowNode.RowTypeEnum.DeviceObject Then
            Throw New Exception(String.Format("行号:{0},文本:{1}不为设备对象节点", node.RowListIndex, node.Text))
        End If

        Dim tag As DeviceObjectRowNodeTag = node.Tag

        Return System.BitConverter.GetBytes(CShort(tag.Device.LoopAddr))
    End Function

    ''' <summary>
    ''' An action-mode group must hold exactly one child, whose value becomes the single
    ''' execution-mode byte; zero or several children throw.
    ''' </summary>
    Private Function GetExecModeDataUnderCondtion(ByVal pNode As RowNode) As Byte
        If pNode.RowType <> RowNode.RowTypeEnum.DeviceEventActionModeGroup Then
            Throw New Exception("转换执行方式时无效的类型")
        End If

        If pNode.Count <> 1 Then
            Throw New Exception("执行方式数量异常")
        End If

        Dim result As Byte = CByte(GetNodeSelectStringValue(pNode.Nodes(0)))

        Return result
    End Function

    ''' <summary>
    ''' Copies each condition child's value into the ConditionConverter property chosen by its Name,
    ''' then packs them into 8 bytes. Names must match exactly apart from letter case, including the
    ''' leading space on names 1 to 9. Conditions that are absent stay 0, and a name outside the
    ''' list throws.
    ''' </summary>
    Private Function GetConditionDataUnderConditionGroup(ByVal pNode As RowNode) As Byte()
        If pNode.RowType <> RowNode.RowTypeEnum.DeviceEventAllConditions Then
            Throw New Exception("转换条件时无效的类型")
        End If


        Dim reslutData As New ConditionConverter

        For Each pSubNode As RowNode In pNode.Nodes

            Select Case pSubNode.Name
                Case " 1 动作输出使能"
                    reslutData.动作输出使能 = CInt(GetNodeSelectStringValue(pSubNode))
                Case " 2 判断房态"
                    reslutData.房态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case " 3 控制取电服务"
                    reslutData.控制取电服务 = CInt(GetNodeSelectStringValue(pSubNode))
                Case " 4 判断取电状态"
                    reslutData.取电状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case " 5 判断勿扰状态"
                    reslutData.勿扰状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case " 6 判断清理状态"
                    reslutData.清理状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case " 7 判断呼叫状态"
                    reslutData.呼叫状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case " 8 判断洗衣状态"
                    reslutData.洗衣状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case " 9 判断退房状态"
                    reslutData.退房状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case "10 判断稍后状态"
                    reslutData.稍后状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case "11 判断SOS状态"
                    reslutData.SOS状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case "12 判断送餐状态"
                    reslutData.预约待租状态 = CInt(GetNodeSelectStringValue(pSubNode))


                Case "13 判断开锁状态"
                    reslutData.开锁状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case "14 判断行李状态"
                    reslutData.行李状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case "15 判断保险箱状态"
                    reslutData.保险箱状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case "16 判断门磁状态"
                    reslutData.门磁状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case "17 判断提示音状态"
                    reslutData.提示音状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case "18 判断背光状态"
                    reslutData.背光状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case "19 判断季节状态"
                    reslutData.季节状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case "20 判断时间状态"
                    reslutData.时间状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case "21 判断起夜状态"
                    reslutData.起夜状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case "22 判断锁定状态"
                    reslutData.锁定状态 = CInt(GetNodeSelectStringValue(pSubNode))
                Case Else
                    Throw New Exception(String.Format("未知条件属性名:{0}", pSubNode.Name))
            End Select
        Next

        Return reslutData.GetConditionData()
    End Function

    ''' <summary>
    ''' Walks every device object in row order and advances the progress bar once per object before
    ''' filtering. Disabled objects and objects without DeviceType contribute nothing; the rest
    ''' append their frames from GetComplieDataUnderDeviceObject.
    ''' </summary>
    Private Function FillDeviceObject(ByRef tsp As ToolStripProgressBar) As List(Of Byte())
        Dim _lst As New List(Of Byte())
        Dim _length As Integer = 0
        PrintInfo("开始编译设备对象")
        For Each _row As RowNode In Me._objectLst
            tsp.Value = tsp.Value + 1
            If Not _row.Compile Then Continue For

            If String.IsNullOrEmpty(_row.DeviceType) Then
                Continue For
            End If
            For Each _data In Me.GetComplieDataUnderDeviceObject(_row, tsp)
                _lst.Add(_data)
                _length = _length + _data.Length
            Next
        Next

        PrintInfo("设备对象编译完成，长度：" & _length & "Bytes")
        Return _lst
    End Function

    ''' <summary>
    ''' For each compiled scene model, emits one type-4 payload per event condition that yields
    ''' actions. The payload is 04, scene device type, scene device address, UInt16 action number,
    ''' UInt16 per-scene sequence number, then the action stream. Each action number goes into the
    ''' scene's _lstScese record and, paired with its condition row, into _eventRowNode. The scene
    ''' number advances once per compiled scene model, even one that produced nothing.
    ''' </summary>
    Private Function FillSceneModel() As List(Of Byte())
        Dim _lst As New List(Of Byte())
        Dim _length As Integer = 0
        Dim datas As List(Of Byte())
        If Me._modelNode Is Nothing Then Return _lst
        Dim _type As Byte = 4
        Dim _setFlag As Byte = 4
        ' Scene device type and address are read once from the model's 场景设备组信息 group and shared by
        ' every scene payload; missing attributes throw before any scene compiles.
        Dim _stdType = CByte(FindAttributeValueUnderModel(Me._modelNode, "场景设备组信息", "DeviceType"))
        Dim _stdaddr = CByte(FindAttributeValueUnderModel(Me._modelNode, "场景设备组信息", "DeviceAddr"))
        Dim buff As List(Of Byte)
        Dim _actionNum As UInt16 = 1
        PrintInfo("开始编译场景")
        Dim _eventLst As List(Of RowNode)
        For Each _row As RowNode In Me._contexualLst
            If _row.RowType <> RowNode.RowTypeEnum.ContextualModel Then Continue For
            If Not _row.Compile Then Continue For
            _eventLst = New List(Of RowNode)
            Dim index As Integer = 0
            ' GetComplieDataUnderSceneModel fills _eventLst in step with the streams it returns,
            ' so _eventLst(index) is the condition row of the current stream.
            For Each _dataType In Me.GetComplieDataUnderSceneModel(_row, _eventLst)
                If _dataType.Length = 0 Then Continue For

                buff = New List(Of Byte)
                buff.Add(_type)
                buff.Add(_stdType)
                buff.Add(_stdaddr)
                buff.AddRange(System.BitConverter.GetBytes(Me._actionIndex))
                buff.AddRange(System.BitConverter.GetBytes(_actionNum))
                buff.AddRange(_dataType)
                _length = _length + buff.Count
                _lst.Add(buff.ToArray)
                ' The scene record is created on its first payload. A scene model with no usable
                ' conditions therefore gets a scene number, but no record and no type-6 payload.
                If (Not Me._lstScese.ContainsKey(Me._sceneIndex)) Then
                    Me._lstScese.Add(Me._sceneIndex, New tmpClass(_row.DeviceAlias, _row))
                End If
                Me._lstScese(Me._sceneIndex).Actions.Add(Me._actionIndex)
                If _eventLst.Count > index Then
                    Dim _rw As RowNode = _eventLst(index)

                    PrintInfo("        --- 行号：" & _rw.RowListIndex & " ，事件编号：" & Me._actionIndex & " ，事件名称：" & _rw.Text & " ，事件别名：" & _rw.DeviceAlias)

                    If (Not Me._eventRowNode.ContainsKey(Me._actionIndex)) Then
                        Me._eventRowNode.Add(Me._actionIndex, _rw)
                    Else
                        Me._eventRowNode(Me._actionIndex) = _rw
                    End If
                End If

                Me._actionIndex += 1
                index = index + 1
            Next

            ' _actionNum counts compiled scene models from 1, separately from _sceneIndex. If
            ' events took scenes 1 and 2, the first scene model carries scene 3 but _actionNum 1.
            _actionNum = _actionNum + 1
            If Not String.IsNullOrEmpty(_row.DeviceAlias) Then
                ' The scene model's alias maps to its scene number for XiaoBao bindings. Add
                ' throws if an event or another scene already uses the alias.
                Me._dicScese.Add(_row.DeviceAlias, Me._sceneIndex)
            End If
            PrintInfo("     行号：" & _row.RowListIndex & " 场景编号：" & Me._sceneIndex & " ,场景名称：" & _row.DeviceAlias)
            Me._sceneIndex += 1
        Next
        PrintInfo("场景动作编译完成，长度：" & _length & "Bytes")
        Return _lst
    End Function

    ''' <summary>
    ''' For one device object, emits a type-4 frame per action stream from its DeviceEvents
    ''' children: 04, type, address, UInt16 action number, two-byte loop address, then the stream.
    ''' Type and address come from the RowListIndex overloads, so objects without an alias still
    ''' resolve.
    ''' </summary>
    Private Function GetComplieDataUnderDeviceObject(ByVal pNode As RowNode, ByRef tsp As ToolStripProgressBar) As List(Of Byte())
        If pNode.RowType <> RowNode.RowTypeEnum.DeviceObject Then
            Throw New Exception(String.Format("行号:{0},文本:{1}不为设备对象节点", pNode.RowListIndex, pNode.Text))
        End If

        If Not pNode.Compile Then Return New List(Of Byte())

        Dim lstData As New List(Of Byte())

        Dim actionHead As Byte = 4 '高4位写入为0x4，低4位最多可以写入15种动作类型，目前暂且只有一种数据类型，即事件动作数据类型, 4为事件动作数据标识
        Dim action_device_type As Byte = Me.GetActionDeviceType(pNode.RowListIndex) '1、设备类型	1	PELRETIA_CxIO类型对应的整数值
        Dim action_device_addr As Byte = Me.GetActionDeviceAddr(pNode.RowListIndex) ' 2、设备地址	1	可拨码开关的值
        Dim deviceData As Byte() = Me.GetDeviceObjectData(pNode)


        Dim actionData As List(Of Byte)

        Dim actionEventNodeLst As New List(Of RowNode)

        Dim index As Integer = 0
        For Each pSubNode As RowNode In pNode.Nodes
            ' The progress bar also advances once per child row of the object, on top of the step
            ' taken in FillDeviceObject.
            tsp.Value = tsp.Value + 1

            Select Case pSubNode.RowType
                Case RowNode.RowTypeEnum.DeviceEvents

                    For Each stream In Me.GetCompliDataUnderEvents(pSubNode, actionEventNodeLst)
                        actionData = New List(Of Byte)
                        actionData.Add(actionHead)
                        actionData.Add(action_device_type)
                        actionData.Add(action_device_addr)
                        actionData.AddRange(System.BitConverter.GetBytes(Me._actionIndex))
                        actionData.AddRange(deviceData)
                        actionData.AddRange(stream)

                        lstData.Add(actionData.ToArray)

                        ' Every stream stores its scene number at offset 75, after 2 command
                        ' bytes, the mode byte, 32 zero bytes, 8 condition bytes and 32 alias
                        ' bytes. The action number joins that scene's record, which
                        ' GetCompliDataUnderEvents has already created.
                        Dim _sceno As Integer = System.BitConverter.ToUInt16(stream, 75)
                        Me._lstScese(_sceno).Actions.Add(Me._actionIndex)

                        ' actionEventNodeLst holds one condition row per returned stream in the
                        ' same order, so index pairs each action number with its source row.
                        If actionEventNodeLst.Count > index Then
                            Dim _row As RowNode = actionEventNodeLst(index)
                            PrintInfo("        --- 行号：" & _row.RowListIndex & " ，事件编号：" & Me._actionIndex & " ，事件名称：" & _row.Text & " ，事件别名：" & _row.DeviceAlias)

                            If (Not Me._eventRowNode.ContainsKey(Me._actionIndex)) Then
                                Me._eventRowNode.Add(Me._actionIndex, _row)
                            Else
                                Me._eventRowNode(Me._actionIndex) = _row
                            End If
                        End If
                        Me._actionIndex += 1
                        index = index + 1
                    Next

                Case RowNode.RowTypeEnum.DeviceAttributes
            End Select
        Next

        Return lstData
    End Function

    ''' <summary>
    ''' Collects the streams of each compiled event under a DeviceEvents row. Each event that
    ''' produced at least one stream gets its own scene number, its alias in _dicScese and a scene
    ''' record in _lstScese. Events without streams take no scene number. The output list is
    ''' cleared, then filled with condition rows in stream order.
    ''' </summary>
    Private Function GetCompliDataUnderEvents(ByVal pNode As RowNode, ByRef allCondictionsEventNodeLst As List(Of RowNode)) As List(Of Byte())
        If pNode.RowType <> RowNode.RowTypeEnum.DeviceEvents Then
            Throw New Exception(String.Format("行号:{0},文本:{1}不为事件组节点", pNode.RowListIndex, pNode.Text))
        End If

        Dim lstData As New List(Of Byte())
        allCondictionsEventNodeLst.Clear()
        For Each node As RowNode In pNode.Nodes
            If Not node.Compile Then Continue For

            Dim tmpEventLst As New List(Of RowNode)
            Dim tmpCompliDatas As List(Of Byte()) = Me.GetComplieDataUnderEvent(node, tmpEventLst)
            If tmpCompliDatas.Count = 0 Then
                Continue For
            End If
            allCondictionsEventNodeLst.AddRange(tmpEventLst)
            lstData.AddRange(tmpCompliDatas)
            If Not String.IsNullOrEmpty(node.DeviceAlias) Then
                Me._dicScese.Add(node.DeviceAlias, Me._sceneIndex)
            End If
            If (Not Me._lstScese.ContainsKey(Me._sceneIndex)) Then
                Me._lstScese.Add(Me._sceneIndex, New tmpClass(node.DeviceAlias, node))
            End If
            PrintInfo("     *行号：" & node.RowListIndex & " 场景编号：" & Me._sceneIndex & " ,场景名称：" & node.DeviceAlias)
            Me._sceneIndex += 1
        Next

        Return lstData
    End Function

    ''' <summary>
    ''' Builds one action stream per event-condition child of a scene model, with command value 0
    ''' and the current _sceneIndex as the scene number. Conditions that return no data are skipped
    ''' and left out of eventNodeLst.
    ''' </summary>
    Private Function GetComplieDataUnderSceneModel(ByVal pNode As RowNode, ByRef eventNodeLst As List(Of RowNode)) As List(Of Byte())
        If pNode.RowType <> RowNode.RowTypeEnum.ContextualModel Then
            Throw New Exception(String.Format("行号:{0},文本:{1}不为场景节点", pNode.RowListIndex, pNode.Text))
        End If

        If Not pNode.Compile Then Return New List(Of Byte())
        Dim lstData As New List(Of Byte())
        Dim cmdacion As Byte() = System.BitConverter.GetBytes(CType(0, UInt16))
        Dim scenoData As Byte() = System.BitConverter.GetBytes(Me._sceneIndex)

        eventNodeLst.Clear()
        For Each node As RowNode In pNode.Nodes

            Dim stream1 As New List(Of Byte)
            Dim CustomAlias As Byte() = New Byte(31) {}

            stream1.AddRange(cmdacion)

            Dim pData = Me.GetCompileDataUnderEventCondition(node)
            If pData.Count = 0 Then
                Continue For
            End If

            eventNodeLst.Add(node)

            ' pData indexes follow GetCompileDataUnderEventCondition: 0 is the alias, 1 the zero
            ' block, then the condition row's children in their order. Index 2 is the 8 condition
            ' bytes, 3 the mode byte, 4 the count and 5 the actions only when the children are
            ' conditions, mode group, actions. Stream offsets: 0 command, 2 mode, 3 zeros, 35
            ' conditions, 43 alias, 75 scene, 77 zeros, 109 count, 110 actions.
            stream1.AddRange(pData(3))       '执行模式
            stream1.AddRange(CustomAlias)    '自定义别名
            stream1.AddRange(pData(2))       '动作设备列表
            stream1.AddRange(pData(0))       '动作条件
            stream1.AddRange(scenoData)      '场景号
            stream1.AddRange(pData(1))
            stream1.AddRange(pData(4))       '动作列表
            stream1.AddRange(pData(5))       '动作数据
            lstData.Add(stream1.ToArray)
        Next

        Return lstData
    End Function

    ''' <summary>
    ''' Uses the same stream layout as scene models, but the two command bytes are the event tag's
    ''' DataValue. Every stream carries the scene number current when the event started. A disabled
    ''' event returns an empty list, so the caller assigns it no scene.
    ''' </summary>
    Private Function GetComplieDataUnderEvent(ByVal pNode As RowNode, ByRef eventNodeLst As List(Of RowNode)) As List(Of Byte())
        If pNode.RowType <> RowNode.RowTypeEnum.DeviceEvent Then
            Throw New Exception(String.Format("行号:{0},文本:{1}不为事件节点", pNode.RowListIndex, pNode.Text))
        End If

        If Not pNode.Compile Then Return New List(Of Byte())
        eventNodeLst.Clear()


        Dim lstData As New List(Of Byte())

        Dim tag As DeviceEventRowNodeTag = pNode.Tag
        ' DataValue must convert to 0-65535, or CUShort throws.
        Dim action_data_type As UInt16 = CUShort(tag.DataValue) 'UInt16
        Dim cmdaction As Byte() = System.BitConverter.GetBytes(action_data_type)
        Dim scenoData As Byte() = System.BitConverter.GetBytes(Me._sceneIndex)

        Dim actionData As List(Of Byte)

        For Each node As RowNode In pNode.Nodes
            actionData = New List(Of Byte)

            Dim CustomAlias As Byte() = New Byte(31) {}

            actionData.AddRange(cmdaction)

            Dim pData = Me.GetCompileDataUnderEventCondition(node)
            If pData.Count = 0 Then
                Continue For
            End If
            eventNodeLst.Add(node)
            actionData.AddRange(pData(3))   '执行模式
            actionData.AddRange(CustomAlias)  '自定义别名 19:自定义别名
            actionData.AddRange(pData(2))   '动作设备列表
            actionData.AddRange(pData(0))   '动作条件          
            actionData.AddRange(scenoData) '5、场景号
            actionData.AddRange(pData(1))
            actionData.AddRange(pData(4))
            actionData.AddRange(pData(5))   '动作数据

            lstData.Add(actionData.ToArray)


        Next

        Return lstData
    End Function

    ''' <summary>
    ''' Returns the parts of one condition's stream: its alias in 32 bytes (cut if longer), a
    ''' 32-byte zero block, then one entry per child in child order. An empty list means the
    ''' condition is skipped. That happens when the action group is disabled, counts zero actions,
    ''' or yields no action bytes. A child of any other type throws.
    ''' </summary>
    Private Function GetCompileDataUnderEventCondition(ByVal pNode As RowNode) As List(Of Byte())
        Dim cmdcount = 0
        Dim lstData As New List(Of Byte())
        Dim customerdata As Byte() = New Byte(31) {}
        If Not String.IsNullOrEmpty(pNode.DeviceAlias) Then
            Dim _datas = AliasEncoding.GetBytes(pNode.DeviceAlias)
            If _datas.Length > customerdata.Length Then
                Array.Copy(_datas, 0, customerdata, 0, customerdata.Length)
            Else
                Array.Copy(_datas, 0, customerdata, 0, _datas.Length)
            End If
        End If
        lstData.Add(customerdata)
        Dim _cmniostd As Byte() = New Byte(31) {}

        lstData.Add(_cmniostd)

        For Each subNode As RowNode In pNode.Nodes

            If subNode.Text.Contains("睡眠场景") OrElse
                subNode.Text.Contains("睡眠模式") Then

                Console.WriteLine(subNode.Text)
            End If

            If subNode.RowListIndex > 575 Then
                Console.WriteLine("")
            End If
            Select Case subNode.RowType
                Case RowNode.RowTypeEnum.DeviceEventAllConditions
                    lstData.Add(Me.GetConditionDataUnderConditionGroup(subNode))
                Case RowNode.RowTypeEnum.DeviceEventActionModeGroup
                    lstData.Add(New Byte() {Me.GetExecModeDataUnderCondtion(subNode)})
                Case RowNode.RowTypeEnum.DeviceEventActions
                    If subNode.Compile Then
                        ' The count is taken before encoding. GetActionCount throws on a recursive
                        ' group reference, which keeps the recursive GetActionDataByActionGroup
                        ' call below from looping.
                        Dim count As Integer = Me.GetActionCount(subNode, New List(Of String))
                        If count = 0 Then Return New List(Of Byte())
                        ' With the default MaxActionCount of 80, 81 actions throw. The stored
                        ' count matches the number of 8-byte records because both walks skip the
                        ' same rows.
                        If count > Me.MaxActionCount Then
                            Throw New Exception(String.Format("当前动作总数({0})超过上限({1})", count, Me.MaxActionCount))
                        End If
                        lstData.Add(New Byte() {CByte(count)})

                        Dim _actiondata() As Byte = Me.GetActionDataByActionGroup(subNode)

                        If _actiondata.Length = 0 Then Return New List(Of Byte())
                        lstData.Add(_actiondata)
                    Else
                        Return New List(Of Byte())
                    End If
                Case Else
                    Throw New Exception(String.Format("[{0}]:[{1}]无效的事件条件节点", subNode.RowListIndex, subNode.Text))
            End Select
        Next
        Return lstData
    End Function

    ''' <summary>
    ''' Returns the loop address of the aliased device object as an Int16 in BitConverter order; the
    ''' alias must be in _objectGroups.
    ''' </summary>
    Private Function GetActionDeviceLoop(ByVal name As String) As Byte()
        Dim pDeviceNode As RowNode = Me._objectGroups.Item(name)
        Dim tag As DeviceObjectRowNodeTag = pDeviceNode.Tag

        Return System.BitConverter.GetBytes(CShort(tag.Device.LoopAddr))
    End Function

    ''' <summary>
    ''' Scene type and address for XiaoBao scene bindings, read from the same model attributes that
    ''' FillSceneModel uses.
    ''' </summary>
    Private Function GetContextualModelDeviceType() As Byte
        Dim _stdType = CByte(CInt(FindAttributeValueUnderModel(Me._modelNode, "场景设备组信息", "DeviceType")))
        Return _stdType
    End Function
    Private Function GetContextualModelDeviceAddr() As Byte
        Dim _stdaddr = CByte(CInt(FindAttributeValueUnderModel(Me._modelNode, "场景设备组信息", "DeviceAddr")))
        Return _stdaddr
    End Function

    ''' <summary>
    ''' Resolves by row index through _modelGroups2. For a Model owner, the type is the DeviceType
    ''' attribute of the group named after the object's device group; an object under DO reads
    ''' DO设备组信息. For an ExternalModel owner, it is the parent device group's DEV_TYPE_DATA, and that
    ''' parent must be a compiled DeviceGroup. Any other owner throws.
    ''' </summary>
    Private Function GetActionDeviceType(ByVal index As Integer) As Byte
        Dim pGroupNode As RowNode = Me._modelGroups2.Item(index)
        Select Case pGroupNode.RowType
            Case RowNode.RowTypeEnum.Model
                Dim groupName As String = Me._rootNode.RowList(index).ParentNode.Name
                Return CByte(CInt(FindAttributeValueUnderModel(pGroupNode, String.Format("{0}设备组信息", groupName), "DeviceType")))

            Case RowNode.RowTypeEnum.ExternalModel
                Dim deviceGroupNode As RowNode = Me._rootNode.RowList(index).ParentNode
                If deviceGroupNode.RowType <> RowNode.RowTypeEnum.DeviceGroup Then
                    Throw New Exception("获取设备类型意料之外的情况 - 未找到模型外设组")
                End If
                If Not deviceGroupNode.Compile Then
                    Throw New Exception("获取设备类型意料之外的结果 - 动作未使能")
                End If

                Return CByte(deviceGroupNode.DEV_TYPE_DATA)
            Case Else
                Throw New Exception("获取设备类型意料之外的结果")
        End Select
    End Function
    ''' <summary>
    ''' Name-based version of the index overload, for action targets and XiaoBao bindings. The name
    ''' must be a device-object alias, because both _modelGroups and _objectGroups are read.
    ''' </summary>
    Private Function GetActionDeviceType(ByVal name As String) As Byte

        Dim pGroupNode As RowNode = Me._modelGroups.Item(name)
        Select Case pGroupNode.RowType
            Case RowNode.RowTypeEnum.Model
                Dim groupName As String = Me._objectGroups.Item(name).ParentNode.Name
                Return CByte(CInt(FindAttributeValueUnderModel(pGroupNode, String.Format("{0}设备组信息", groupName), "DeviceType")))
            Case RowNode.RowTypeEnum.ExternalModel
                Dim deviceGroupNode As RowNode = Me._objectGroups.Item(name).ParentNode
                If deviceGroupNode.RowType <> RowNode.RowTypeEnum.DeviceGroup Then
                    Throw New Exception("获取设备类型意料之外的情况 - 未找到模型外设组")
                End If
                If Not deviceGroupNode.Compile Then
                    Throw New Exception("获取设备类型意料之外的结果 - 动作未使能")
                End If

                Return CByte(deviceGroupNode.DEV_TYPE_DATA)
            Case Else
                Throw New Exception("获取设备类型意料之外的结果")
        End Select
    End Function
    ''' <summary>
    ''' For a Model owner, the address is the DeviceAddr attribute of the object's group. For an
    ''' ExternalModel owner, it is the model's dial address, shared by all of its groups.
    ''' </summary>
    Private Function GetActionDeviceAddr(ByVal index As Integer) As Byte

        Dim pGroupNode As RowNode = Me._modelGroups2.Item(index)

        Select Case pGroupNode.RowType
            Case RowNode.RowTypeEnum.Model
                Dim groupName As String = Me._rootNode.RowList(index).ParentNode.Name
                Return CByte(CInt(FindAttributeValueUnderModel(pGroupNode, String.Format("{0}设备组信息", groupName), "DeviceAddr")))
            Case RowNode.RowTypeEnum.ExternalModel
                Return CByte(CInt(FindAttributeValueUnderModel(pGroupNode, "设备存在", "拨码地址")))
            Case Else
                Throw New Exception("获取设备地址意料之外的结果")
        End Select
    End Function
    ''' <summary>
    ''' Same rules as the index overload, keyed by device-object alias instead of row index.
    ''' </summary>
    Private Function GetActionDeviceAddr(ByVal name As String) As Byte

        Dim pGroupNode As RowNode = Me._modelGroups.Item(name)

        Select Case pGroupNode.RowType
            Case RowNode.RowTypeEnum.Model
                Dim groupName As String = Me._objectGroups.Item(name).ParentNode.Name
                Return CByte(CInt(FindAttributeValueUnderModel(pGroupNode, String.Format("{0}设备组信息", groupName), "DeviceAddr")))
            Case RowNode.RowTypeEnum.ExternalModel
                Return CByte(CInt(FindAttributeValueUnderModel(pGroupNode, "设备存在", "拨码地址")))
            Case Else
                Throw New Exception("获取设备地址意料之外的结果")
        End Select
    End Function

    ''' <summary>
    ''' Concatenates the 8-byte records of the group's actions in child order, expanding nested
    ''' group references in place. It skips disabled rows, rows without DeviceType or DeviceName,
    ''' and plain actions without DeviceMothed. An unknown nested group throws, and a failing action
    ''' is rethrown with its row number.
    ''' </summary>
    Private Function GetActionDataByActionGroup(ByVal pNode As RowNode) As Byte()
        If pNode.RowType <> RowNode.RowTypeEnum.DeviceEventActions Then
            Throw New Exception(String.Format("行号:{0},文本:{1}不为动作组节点", pNode.RowListIndex, pNode.Text))
        End If

        If Not pNode.Compile Then Return New Byte() {}

        Dim result As New List(Of Byte)

        For Each node As RowNode In pNode.Nodes
            If Not node.Compile Then Continue For
            If String.IsNullOrEmpty(node.DeviceType) Then Continue For
            If String.IsNullOrEmpty(node.DeviceName) Then Continue For

            If node.DeviceType = "动作组" Then
                If Me._actionGroups.ContainsKey(node.DeviceName) Then
                    result.AddRange(GetActionDataByActionGroup(Me._actionGroups.Item(node.DeviceName)))
                Else
                    Throw New Exception(String.Format("行号：[{0}] ,动作组中不包含：[{1}]", node.RowListIndex, node.DeviceName))
                End If
            Else
                If String.IsNullOrEmpty(node.DeviceMothed) Then
                    Continue For
                End If
                Try
                    result.AddRange(GetActionData(node))
                Catch ex As Exception
                    Throw New Exception(String.Format("行号：{0} 动作编译异常：{1}", node.RowListIndex, ex.Message))
                End Try
            End If
        Next
        Return result.ToArray()
    End Function
    Public Event updanodetext(ByVal node As RowNode)
    ''' <summary>
    ''' Builds one 8-byte action record: target type, address, two-byte loop, two execution bytes,
    ''' delay value and delay unit. The execution bytes depend on the target's type code, so the
    ''' same parameters can encode differently for different types.
    ''' </summary>
    Private Function GetActionData(ByVal node As RowNode) As Byte()
        If node.RowType <> RowNode.RowTypeEnum.DeviceEventAction Then
            Throw New Exception(String.Format("行号:{0},文本:{1}不为动作节点", node.RowListIndex, node.Text))
        End If

        Dim result(7) As Byte
        result(0) = Me.GetActionDeviceType(node.DeviceName)
        result(1) = Me.GetActionDeviceAddr(node.DeviceName)
        Dim loopData = Me.GetActionDeviceLoop(node.DeviceName)
        Array.Copy(loopData, 0, result, 2, loopData.Length)

        Dim execData = Me.GetExecMode(result(0), node)
        result(4) = execData(0)
        result(5) = execData(1)
        result(6) = Me.GetDelayTime(node.DelayTime)
        result(7) = Me.GetDelayUnit(node.DelayUnit)

        Dim debugStr = System.BitConverter.ToString(result).Replace("-", " ")
        PrintInfo("      [行号:" & node.RowListIndex & "] - > 动作数据：" & debugStr)
        Return result
    End Function

    ''' <summary>
    ''' Chooses how an action's parameters become two bytes, based on the device type code (see
    ''' DeviceTypes). Most types put the first parameter in byte 0 and an optional second in byte 1.
    ''' Types with no encoding here throw with the row number. Values that do not fit a byte make
    ''' CByte throw.
    ''' </summary>
    Private Function GetExecMode(ByVal devType As Byte, ByVal node As RowNode) As Byte()
        Dim result(1) As Byte

        Select Case devType
            Case 0 '场景
                result(0) = CByte(node.Params.Item(0).ValueData)
            Case 1 '强电继电器
                Dim value As Integer = CInt(node.Params.Item(0).ValueData)
                result(0) = CByte(value)
            Case 2 '弱电输入
                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 3 '弱电输出
                result(0) = CByte(CInt(node.Params.Item(0).ValueData))
                If node.Params.Count >= 2 Then
                    result(1) = CByte(CInt(node.Params.Item(1).ValueData))
                End If
            Case 4 '服务信息
                Dim value As Integer = CInt(node.Params.Item(0).ValueData)
                result(0) = CByte(value)

            Case 5 '干点窗帘
                result(0) = CByte(CInt(node.Params.Item(0).ValueData))
            Case 6 '开关
                result(0) = CByte(CInt(node.Params.Item(0).ValueData))
            Case 7 '空调
                ' Byte 1 packs four 2-bit fields: ExecDir in bits 0-1, ExecFan 2-3, ExecTemp 4-5,
                ' ExecState 6-7. Byte 0 holds ExecTmp. State 1, temp 2, fan 3, dir 0 gives 64 + 32
                ' + 12 = 108 (0x6C). Five parameters are required, and a field value above 3
                ' overlaps the next field or overflows the byte.
                Dim ExecState As Integer = CInt(node.Params.Item(0).ValueData)
                Dim ExecTemp As Integer = CInt(node.Params.Item(1).ValueData)
                Dim ExecFan As Integer = CInt(node.Params.Item(2).ValueData)
                Dim ExecDir As Integer = CInt(node.Params.Item(3).ValueData)
                Dim ExecTmp As Integer = CInt(node.Params.Item(4).ValueData)
                result(1) = CByte(ExecDir)
                result(1) = CByte(result(1) Or (ExecFan << 2))
                result(1) = CByte(result(1) Or (ExecTemp << 4))
                result(1) = CByte(result(1) Or (ExecState << 6))
                result(0) = CByte(ExecTmp)
            Case 8 '红外感应
                Dim _execCtrl As Integer = CInt(node.Params.Item(0).ValueData)
                result(0) = CByte(_execCtrl)
            Case 9 '空气质量检测设备

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 10 '插卡取电
                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 11 '地暖
                result(0) = CByte(node.Params.Item(0).ValueData)
                If (node.Params.Count > 1) Then
                    result(1) = CByte(node.Params.Item(1).ValueData)
                End If
            Case 12 'RCU设备网络
                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 13 '窗帘

                result(0) = CByte(node.Params.Item(0).ValueData)
            Case 14 '继电器
                Dim value As Integer = CInt(node.Params.Item(0).ValueData)
                result(0) = CByte(value)
            Case 15 '红外发送
                result(0) = CByte(node.Params.Item(0).ValueData)
                If (node.Params.Count > 1) Then
                    result(1) = CByte(node.Params.Item(1).ValueData)
                End If
            Case 16 '直流调光
                result(0) = CByte(node.Params.Item(0).ValueData)
                If (node.Params.Count > 1) Then
                    result(1) = CByte(node.Params.Item(1).ValueData)
                End If
            Case 17 '可控硅调光
                result(0) = CByte(node.Params.Item(0).ValueData)
                If (node.Params.Count > 1) Then
                    result(1) = CByte(node.Params.Item(1).ValueData)
                End If
            Case 18 '灯带
                result(0) = CByte(node.Params.Item(0).ValueData)
                If (node.Params.Count > 1) Then
                    result(1) = CByte(node.Params.Item(1).ValueData)
                End If
            Case 19 '中控
                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 20 '微信锁
                result(0) = CByte(node.Params.Item(0).ValueData)
            Case 21 '背景音乐
                ' Byte 0 holds the volume in its low bits and the source shifted left by four;
                ' byte 1 holds mute. Volume 5 and source 2 give 5 Or 32 = 37 (0x25). One to three
                ' parameters are read in that order, missing ones stay 0, and a volume above 15
                ' overlaps the source bits.
                Dim Execvolume As Integer = 0
                Dim Execsource As Integer = 0
                Dim ExecMute As Integer = 0
                Select Case node.Params.Count
                    Case 1
                        Execvolume = CInt(node.Params.Item(0).ValueData)
                    Case 2
                        Execvolume = CInt(node.Params.Item(0).ValueData)
                        Execsource = CInt(node.Params.Item(1).ValueData)
                    Case 3
                        Execvolume = CInt(node.Params.Item(0).ValueData)
                        Execsource = CInt(node.Params.Item(1).ValueData)
                        ExecMute = CInt(node.Params.Item(2).ValueData)
                End Select

                result(0) = CByte(result(0) Or (Execvolume << 0))
                result(0) = CByte(result(0) Or (Execsource << 4))
                result(1) = CByte(ExecMute)
            Case 40 '新风设备
                result(0) = CByte(node.Params.Item(0).ValueData)
                If (node.Params.Count > 1) Then
                    result(1) = CByte(node.Params.Item(1).ValueData)
                End If
            Case 22 '房态下发

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 23 '主机本地调光

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 24 'PWM调光
                result(0) = CByte(node.Params.Item(0).ValueData)
                If (node.Params.Count > 1) Then
                    result(1) = CByte(node.Params.Item(1).ValueData)
                End If
            Case 25 '总线调光

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 26 'RCU电源

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 27 'A9IO开关

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 28 'A9IO扩展

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 29 'A9IO电源

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 30 '无线网关轮询

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 31 '无线网关主动

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 32 '无线门磁

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 33 '空气参数显示设备

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 34 '无线继电器红外

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 35 '时间同步

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 36 '监控控制

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 37 '旋钮开关

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 38 'PELRETIA_CxIO类型

                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))
            Case 42 '中控管道
                result(0) = CByte(CInt(node.Params.Item(0).ValueData))
            Case 43 '域控管道
                result(0) = CByte(CInt(node.Params.Item(0).ValueData))
            Case Else
                Throw New Exception(String.Format("行号:{0},未处理的设备类型", node.RowListIndex))

        End Select
        Return result
    End Function

    ''' <summary>
    ''' Returns the lowest three bytes of i in BitConverter order, so 0x00ABCDEF gives EF CD AB.
    ''' </summary>
    Public Function iByte3(ByVal i As Integer) As Byte()
        Dim result(2) As Byte
        Dim buff() As Byte = System.BitConverter.GetBytes(i)

        result(2) = buff(2)
        result(1) = buff(1)
        result(0) = buff(0)

        Return result
    End Function
    ''' <summary>
    ''' Returns all four bytes of i in BitConverter order; 1000 gives E8 03 00 00.
    ''' </summary>
    Public Function iByte4(ByVal i As Integer) As Byte()
        Dim result(3) As Byte
        Dim buff() As Byte = System.BitConverter.GetBytes(i)

        result(3) = buff(3)
        result(2) = buff(2)
        result(1) = buff(1)
        result(0) = buff(0)

        Return result
    End Function
    ''' <summary>
    ''' Maps unit text to a code: ms 1, s 2, m 3, h 4, d 5. Under Option Compare Text, MS or H match
    ''' as well. Any other text, including empty, falls back to 1.
    ''' </summary>
    Private Function GetDelayUnit(ByVal str As String) As Byte
        Dim result As Integer
        Select Case str
            Case "ms"
                result = 1
            Case "s"
                result = 2
            Case "m"
                result = 3
            Case "h"
                result = 4
            Case "d"
                result = 5
            Case Else
                result = 1
        End Select

        Return CByte(result)
    End Function

    ''' <summary>
    ''' Converts delay text to one byte clamped to 0-255: "300" gives 255, "-5" gives 0, and empty
    ''' or non-integer text such as "1.5" gives 0.
    ''' </summary>
    Private Function GetDelayTime(ByVal str As String) As Byte
        If String.IsNullOrEmpty(str) Then
            Return 0
        End If
        Dim retValue As Integer

        If Integer.TryParse(str, retValue) Then
            If retValue > 255 Then
                retValue = 255
            ElseIf retValue < 0 Then
                retValue = 0
            End If
        Else
            retValue = 0
        End If

        Return CByte(retValue)

    End Function

    ''' <summary>
    ''' Counts the actions a group will emit, recursing into nested groups with the same skip rules
    ''' as GetActionDataByActionGroup. groupStack holds the aliases on the current path; meeting one
    ''' again throws with the path, e.g. A-&gt;B-&gt;A. Each alias is removed on the way out, so a
    ''' group used by two siblings is counted twice without error. A disabled group returns 0.
    ''' </summary>
    Private Function GetActionCount(ByVal pNode As RowNode, ByVal groupStack As List(Of String)) As Byte
        If Not pNode.Compile Then Return 0
        If Not String.IsNullOrEmpty(pNode.DeviceAlias) Then
            If groupStack.Contains(pNode.DeviceAlias) Then
                Throw New Exception(String.Format("行号:[{0}]:[{1}]动作组递归调用,递归调用过程:{2}->{3}", pNode.RowListIndex, pNode.DeviceAlias, String.Join("->", groupStack), pNode.DeviceAlias))
            End If
            groupStack.Add(pNode.DeviceAlias)
        End If


        ' sum is a Byte, so a total above 255 throws OverflowException before MaxActionCount is
        ' checked.
        Dim sum As Byte
        For Each node As RowNode In pNode.Nodes
            If Not node.Compile Then Continue For
            If String.IsNullOrEmpty(node.DeviceType) Then Continue For
            If String.IsNullOrEmpty(node.DeviceName) Then Continue For


            If node.DeviceType = "动作组" Then
                If Me._actionGroups.ContainsKey(node.DeviceName) Then
                    sum += Me.GetActionCount(Me._actionGroups.Item(node.DeviceName), groupStack)
                Else
                    Throw New Exception(String.Format("行号:{0},文本:{1}不为设备对象节点", node.RowListIndex, node.Text))
                End If
            Else
                If String.IsNullOrEmpty(node.DeviceMothed) Then Continue For
                sum += 1

            End If
        Next

        If Not String.IsNullOrEmpty(pNode.DeviceAlias) Then
            groupStack.Remove(pNode.DeviceAlias)
        End If
        Return sum
    End Function

    Public Enum ConfigParam As Integer
        ConfigReleaseAuthor = 0 '0:配置版本发布者
        ConfigSoftwareVer
        ReleaseDate
        UserName
        ProjectIndex
        RoomTypeID
        RommTypeAlias
        ConfigDataVer
    End Enum

    Public Enum DeviceExsistParam As Integer
        DeviceType = 0        't1:设备类型
        DeviceAddr            't1:设备地址
        Port_485              't1: 端口
        BaudRate = 3          't4:波特率
        ProtocolVer = 7        't1:协议版本
        RetryCount            '重发次数
        WaitTime              '重发时间
        KeepParams = 11             't1:保留字段
        InputLoopCount = 43         't2:输入循环数
        OutputLoopCount = 45        't2:输出循环数
        LoopAlias = 47             '别名
    End Enum

    Public Enum ActionParam As Integer
        DeviceType = 0          't1 :设备类型
        DeviceAddr              't1 :设备地址
        DeviceActionNum         't2 :设备类型+设备地址+设备循环+设备端口
        DeviceInputLoop = 4     't2 :输入循环
        DeviceInputType = 6     't2 :输入类型
        ActionCondition = 8     't8 :动作条件
        ActionMode = 16          '一字节动作方式不同的位有不同的意义,例如，位0：场景“动作模式”
        ActionAlias = 17        '动作别名
        KeepParam = 33           't32:保留字段
        ActionCount = 65        't1 :动作数
        ActionParams = 66          't6 :动作列表
    End Enum

    ''' <summary>
    ''' Byte offsets inside the 8-byte action record that GetActionData builds; ExecMode and
    ''' ExecInfo are the two bytes from GetExecMode.
    ''' </summary>
    Public Enum ActionDataParam As Integer
        DeviceType = 0           't1 :设备类型
        DeviceAddr              't1 :设备地址
        DeviceLoop = 2           't2 :设备循环
        ExecMode = 4             '设备接口的执行模式
        ExecInfo = 5             '设备接口的执行信息
        DelayTime = 6             't1 :延时时间长度
        DelayUnit = 7             't1 :延时单位
    End Enum

    ''' <summary>
    ''' Device type codes by position, 0 to 43. GetExecMode's case labels use these same numbers,
    ''' and the two IP-carrying external types 42 and 43 are the last two members.
    ''' </summary>
    Public Enum DeviceTypes As Integer
        指令场景 '0
        强电继电器 '1
        弱电输入 '2
        弱电输出 '3
        服务信息 '4    
        干接点窗帘 '5  
        开关 '6
        空调 '7
        红外感应 '8
        空气质量检测设备 '9
        插卡取电 '10
        地暖 '11
        RCU设备网络 '12
        窗帘 '13
        继电器 '14
        红外发送 '15
        直流调光 '16 
        可控硅调光 '17
        灯带 '18
        中控 '19
        微信锁 '20
        背景音乐 '21
        房态下发 '22
        主机本地调光 '23
        PWM调光 '24
        总线调光 '25
        RCU电源 '26
        A9IO开关 '27
        A9IO扩展 '28
        A9IO电源 '29
        无线网关轮询 '30
        无线网关主动 '31
        无线门磁 '32
        空气参数显示设备 '33
        无线继电器红外 '34
        时间同步 '35
        监控控制 '36
        旋钮开关 '37
        PELRETIA_CxIO类型 '38
        插卡状态虚拟设备 '39
        新风设备 '40
        人脸机 '41
        中控管道 '42
        域控管道 '43
    End Enum

    ''' <summary>
    ''' Holds the value of each condition check and packs them into one 64-bit bit field; each
    ''' property goes at the start bit of its ConditionBits member.
    ''' </summary>
    Public Class ConditionConverter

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
        ''' Start bit of each field. Bit 0 is one bit wide, the field at 1 spans three bits, and 4
        ''' is one bit. From 5 on, each field spans three bits up to 59-61, leaving 62-63 for the
        ''' reserved member.
        ''' </summary>
        Public Enum ConditionBits As Integer
            动作输出使能 = 0
            房态 = 1
            控制取电服务 = 4
            取电状态 = 5

            勿扰状态 = 8
            清理状态 = 11

            呼叫状态 = 14
            洗衣状态 = 17
            退房状态 = 20
            稍后状态 = 23
            SOS状态 = 26
            预约待租状态 = 29

            开锁状态 = 32
            行李状态 = 35
            保险箱状态 = 38
            门磁状态 = 41
            提示音状态 = 44
            背光状态 = 47

            季节状态 = 50
            时间状态 = 53
            起夜状态 = 56
            锁定状态 = 59
            保留字段 = 62
        End Enum

        ''' <summary>
        ''' ORs each property shifted to its start bit and returns the UInt64 as 8 bytes in
        ''' BitConverter order. Values are not masked, so one wider than its field spills into the
        ''' next. 动作输出使能 1, 房态 2 and 取电状态 1 give 1 + 4 + 32 = 37, written 25 00 00 00 00 00 00 00.
        ''' </summary>
        Public Function GetConditionData() As Byte()

            Dim result As UInt64 = 0

            result = result Or (Me.动作输出使能 << ConditionBits.动作输出使能)
            result = result Or (Me.房态 << ConditionBits.房态)
            result = result Or (Me.控制取电服务 << ConditionBits.控制取电服务)
            result = result Or (Me.取电状态 << ConditionBits.取电状态)

            result = result Or (Me.勿扰状态 << ConditionBits.勿扰状态)
            result = result Or (Me.清理状态 << ConditionBits.清理状态)

            result = result Or (Me.呼叫状态 << ConditionBits.呼叫状态)
            result = result Or (Me.洗衣状态 << ConditionBits.洗衣状态)
            result = result Or (Me.退房状态 << ConditionBits.退房状态)
            result = result Or (Me.稍后状态 << ConditionBits.稍后状态)
            result = result Or (Me.SOS状态 << ConditionBits.SOS状态)
            result = result Or (Me.预约待租状态 << ConditionBits.预约待租状态)

            result = result Or (Me.开锁状态 << ConditionBits.开锁状态)
            result = result Or (Me.行李状态 << ConditionBits.行李状态)
            result = result Or (Me.保险箱状态 << ConditionBits.保险箱状态)
            result = result Or (Me.门磁状态 << ConditionBits.门磁状态)
            result = result Or (Me.提示音状态 << ConditionBits.提示音状态)
            result = result Or (Me.背光状态 << ConditionBits.背光状态)

            result = result Or (Me.季节状态 << ConditionBits.季节状态)
            result = result Or (Me.时间状态 << ConditionBits.时间状态)
            result = result Or (Me.起夜状态 << ConditionBits.起夜状态)
            result = result Or (Me.锁定状态 << ConditionBits.锁定状态)

            Return System.BitConverter.GetBytes(result)
        End Function
    End Class
End Class
