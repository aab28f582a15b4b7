' Builds binary event records for the two relay-driven cases of a device's protocol data (Tdevtype
' 1 and 2), and provides the helpers that pack single relay actions. Rs485DeviceObject reads the
' device's ProtocolData and resolves each listed relay loop to a module in DeviceModuleDic. It
' then emits one record per state: a fixed header, a parent event ID, an 8-byte condition,
' reserved blocks, an event ID and 8-byte actions built by GetActionData. GetActionData and
' GetActionDatagather both rely on GetActionDeviceType and GetActionDeviceAddr, which find the
' module by name and read either the host's config groups or a node entry. The class-wide
' _actionIndex and the caller's Eventnumber advance with every record written, so later calls
' continue the numbering.
Partial Public Class TableInteraction

    ''' <summary>
    ''' 地暖 新风
    ''' </summary>
    Private Function Rs485DeviceObject(Tdevtype As Integer, ByRef Eventnumber As Integer, DeviceModuleDic As Dictionary(Of String, DeviceModel), DevName As String, DevNodeName As String) As List(Of Byte())
        ' ActionList1 collects finished records and is the return value; ActionList is reused as
        ' scratch space for each record's actions.
        Dim ActionList1 As New List(Of Byte())
        Dim ActionList As New List(Of Byte())
        Dim Handletype As Byte = &H4
        Console.WriteLine("Rs485DeviceObject 3729")
        ' Type and address come from the module named DevName and the node DevNodeName; either is
        ' 0 when no matching entry is found.
        Dim ActionDevtype As Byte = GetActionDeviceType(DeviceModuleDic, DevName, DevNodeName)
        Dim ActionDevtypeAddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevName, DevNodeName)

        ' The condition count is 1, written as two bytes (01 00 on a little-endian machine).
        Dim Conditionnumber As Byte() = BitConverter.GetBytes(CShort(1))
        Dim _ParentEventID As UInt16 = 1
        UInt16.TryParse(1, _ParentEventID)
        Dim Parenteventid As Byte() = BitConverter.GetBytes(_ParentEventID)

        ' The Long 2^60 is converted to the string "1152921504606846976" for the helper, parsed
        ' back to UInt64 and written as 8 bytes, which on little-endian is 00 00 00 00 00 00 00
        ' 10.
        Dim ConditionData As Byte() = GetConditionDataUnderConditionGroup(1L << 60)
        Dim ExecMode As Byte = GetExecModeDataUnderCondtion(1)
        Dim Reserve1(31) As Byte
        Dim EventId As Byte()
        Dim ParentaddeventData As Byte() = New Byte(31) {}
        Dim ReserveBuffer As Byte() = New Byte(31) {}
        ' Throws KeyNotFoundException if DevName is not a key of the dictionary.
        Dim protocoldata As DeviceModel = DeviceModuleDic(DevName)



        ' Without protocol data there are no relay loops to act on, so the method returns Nothing
        ' rather than an empty list.
        If String.IsNullOrEmpty(protocoldata.Desc.ProtocolData) Then
            Return Nothing
        End If
        ' By default ProtocolData is read as a comma-separated list of loop entries.
        Dim datalayer As String() = protocoldata.Desc.ProtocolData.Split(",")
        ' When the text contains the key "地暖_阀开", it is parsed as a JSON object instead, and only
        ' this Tdevtype's entries are kept: the valve entry, or the low, medium and high fan-speed
        ' entries in that order. A missing key throws from Item, and any other Tdevtype leaves the
        ' list empty.
        If protocoldata.Desc.ProtocolData.Contains("地暖_阀开") Then
            Dim vals As Dictionary(Of String, String) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(protocoldata.Desc.ProtocolData)
            Dim list As New List(Of String)
            Select Case Tdevtype
                Case 1
                    If String.IsNullOrEmpty(vals.Item("地暖_阀开")) Then
                        Return Nothing
                    End If
                    list.Add(vals.Item("地暖_阀开"))

                Case 2
                    ' And does not short-circuit, and the check returns only when all three speeds
                    ' are empty. If just one is empty, its empty string is still added and then
                    ' fails the module lookup below with a message.
                    If String.IsNullOrEmpty(vals.Item("新风_风速低")) And String.IsNullOrEmpty(vals.Item("新风_风速中")) And String.IsNullOrEmpty(vals.Item("新风_风速高")) Then
                        Return Nothing
                    End If
                    list.Add(vals.Item("新风_风速低"))
                    list.Add(vals.Item("新风_风速中"))
                    list.Add(vals.Item("新风_风速高"))

            End Select
            datalayer = list.ToArray
        End If
        Dim newrs As New List(Of String())

        ' Each entry splits on "*". Field 0 must name a module in DeviceModuleDic, field 1 is
        ' passed as the loop number and field 2 as the node name. Later code indexes newrs(0) to
        ' newrs(2), so Tdevtype 2 needs three entries.
        For i = 0 To datalayer.Length - 1
            Dim result As String() = datalayer(i).Split("*")
            If Not DeviceModuleDic.ContainsKey(result(0)) Then
                If Tdevtype = 1 Then
                    MsgBox(" 地暖阀开继电器回路未找到！！")
                    Return Nothing
                Else
                    ' The index i tells which speed loop (low, medium, high) was missing; any
                    ' failed lookup aborts the whole build with Nothing.
                    Select Case i
                        Case 0
                            MsgBox("新风 风速低 继电器回路未找到！！")
                        Case 1
                            MsgBox("新风 风速中 继电器回路未找到！！")
                        Case 2
                            MsgBox("新风 风速高 继电器回路未找到！！")
                    End Select
                    Return Nothing
                End If

            End If
            newrs.Add(result)
        Next

        ' Incremented once before any record is built, so the first record's ID is one above the
        ' caller's value on entry.
        Eventnumber += 1
        Dim param As String() = protocoldata.Desc.DevDescription.Split(",")
        ' When the first DevDescription field is "1", the condition becomes 2^60 + 32. On
        ' little-endian this only changes the lowest byte, to 0x20.
        If param(0).Equals("1") Then
            ConditionData = GetConditionDataUnderConditionGroup((1L << 60) + 32)
        End If

        Select Case Tdevtype

            Case 1
                ' Two records. The first has parent 256 (bytes 00 01) and puts &HA1CC on the valve
                ' loop; the second has parent 0 and puts &HA3D8 on it.
                For idx = 1 To 2
                    ' CUShort throws OverflowException once Eventnumber passes 65535.
                    Dim eventnum As UInt16 = CUShort(Eventnumber)
                    EventId = BitConverter.GetBytes(eventnum)
                    ActionList.Clear()
                    Select Case idx
                        Case 1
                            UInt16.TryParse(256, _ParentEventID)

                            Parenteventid = BitConverter.GetBytes(_ParentEventID)
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(0)(0), newrs(0)(2), newrs(0)(1), Chr(&HA1CCS).ToString, 0, 1))

                        Case 2
                            UInt16.TryParse(0, _ParentEventID)
                            Parenteventid = BitConverter.GetBytes(_ParentEventID)
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(0)(0), newrs(0)(2), newrs(0)(1), Chr(&HA3D8S).ToString, 0, 1))
                    End Select

                    If ActionList.Count > 0 Then

                        ' Record layout, in order: handle type 4, device type, address, action
                        ' index, condition count, parent ID, 8-byte condition, 32 reserved bytes,
                        ' exec mode, 32 reserved bytes, event ID, 32 zero bytes, action count as
                        ' one byte, then each 8-byte action.
                        Dim bytelist As New List(Of Byte)
                        bytelist.Add(Handletype)
                        bytelist.Add(ActionDevtype)
                        bytelist.Add(ActionDevtypeAddr)
                        ' _actionIndex is class-wide state, so indices keep rising across calls
                        ' and across both device cases.
                        bytelist.AddRange(BitConverter.GetBytes(_actionIndex)) : _actionIndex += 1

                        bytelist.AddRange(Conditionnumber)
                        bytelist.AddRange(Parenteventid)
                        bytelist.AddRange(ConditionData)
                        bytelist.AddRange(ReserveBuffer)
                        bytelist.Add(ExecMode)
                        bytelist.AddRange(Reserve1)
                        bytelist.AddRange(EventId)
                        ' Eventnumber advances per record written, so the caller gets back the
                        ' next unused ID.
                        Eventnumber += 1

                        bytelist.AddRange(ParentaddeventData)
                        ' The count is narrowed to a single byte; with at most three actions it
                        ' fits.
                        Dim count As UInt16 = ActionList.Count
                        bytelist.Add(count)
                        For Each relay In ActionList
                            bytelist.AddRange(relay)
                        Next
                        ActionList1.Add(bytelist.ToArray)
                    End If
                Next
            Case 2

                ' Four records. Parent 0 sets all three loops to &HA3D8. Parents 769, 513 and 257
                ' (bytes 01 03, 01 02, 01 01) each give &HA1CC to one of low, medium and high, and
                ' &HA3D8 to the other two.
                For idx = 1 To 4
                    Dim eventnum As UInt16 = CUShort(Eventnumber)
                    EventId = BitConverter.GetBytes(eventnum)
                    ActionList.Clear()
                    Select Case idx
                        Case 1
                            UInt16.TryParse(0, _ParentEventID)
                            Parenteventid = BitConverter.GetBytes(_ParentEventID)
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(0)(0), newrs(0)(2), newrs(0)(1), Chr(&HA3D8S).ToString, 0, 1))
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(1)(0), newrs(1)(2), newrs(1)(1), Chr(&HA3D8S).ToString, 0, 1))
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(2)(0), newrs(2)(2), newrs(2)(1), Chr(&HA3D8S).ToString, 0, 1))
                        Case 2
                            UInt16.TryParse(769, _ParentEventID)
                            Parenteventid = BitConverter.GetBytes(_ParentEventID)
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(0)(0), newrs(0)(2), newrs(0)(1), Chr(&HA1CCS).ToString, 0, 1))
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(1)(0), newrs(1)(2), newrs(1)(1), Chr(&HA3D8S).ToString, 0, 1))
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(2)(0), newrs(2)(2), newrs(2)(1), Chr(&HA3D8S).ToString, 0, 1))
                        Case 3
                            UInt16.TryParse(513, _ParentEventID)
                            Parenteventid = BitConverter.GetBytes(_ParentEventID)
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(0)(0), newrs(0)(2), newrs(0)(1), Chr(&HA3D8S).ToString, 0, 1))
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(1)(0), newrs(1)(2), newrs(1)(1), Chr(&HA1CCS).ToString, 0, 1))
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(2)(0), newrs(2)(2), newrs(2)(1), Chr(&HA3D8S).ToString, 0, 1))
                        Case 4
                            UInt16.TryParse(257, _ParentEventID)
                            Parenteventid = BitConverter.GetBytes(_ParentEventID)
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(0)(0), newrs(0)(2), newrs(0)(1), Chr(&HA3D8S).ToString, 0, 1))
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(1)(0), newrs(1)(2), newrs(1)(1), Chr(&HA3D8S).ToString, 0, 1))
                            ActionList.Add(GetActionData(DeviceModuleDic, newrs(2)(0), newrs(2)(2), newrs(2)(1), Chr(&HA1CCS).ToString, 0, 1))
                    End Select

                    If ActionList.Count > 0 Then

                        Dim bytelist As New List(Of Byte)
                        bytelist.Add(Handletype)
                        bytelist.Add(ActionDevtype)
                        bytelist.Add(ActionDevtypeAddr)
                        bytelist.AddRange(BitConverter.GetBytes(_actionIndex)) : _actionIndex += 1

                        bytelist.AddRange(Conditionnumber)
                        bytelist.AddRange(Parenteventid)
                        bytelist.AddRange(ConditionData)
                        bytelist.AddRange(ReserveBuffer)
                        bytelist.Add(ExecMode)
                        bytelist.AddRange(Reserve1)
                        bytelist.AddRange(EventId)
                        Eventnumber += 1

                        bytelist.AddRange(ParentaddeventData)
                        Dim count As UInt16 = ActionList.Count
                        bytelist.Add(count)
                        For Each relay In ActionList
                            bytelist.AddRange(relay)
                        Next
                        ActionList1.Add(bytelist.ToArray)
                    End If
                Next
        End Select


        ' The list is empty when Tdevtype is neither 1 nor 2.
        Return ActionList1
    End Function

    ''' <summary>
    ''' Resolves the device-type byte. For the host module (DevName equal to hostname), it reads
    ''' DataDefault of the "DeviceType" attribute in the config group named DevNodeName followed by
    ''' "设备组信息". For other modules it reads DEV_TYPE_DATA of the node named DevNodeName. The first
    ''' match wins via GoTo; no match leaves 0, and a value above 255 overflows on conversion to
    ''' Byte.
    ''' </summary>
    Private Function GetActionDeviceType(DeviceModuleDic As Dictionary(Of String, DeviceModel), DevName As String, DevNodeName As String) As Byte
        Dim rs As Byte = 0
        Dim devmod As DeviceModel = DeviceModuleDic.Item(DevName)
        If DevName.Equals(hostname) Then
            For Each item In devmod.Config
                If item.Name.Equals($"{DevNodeName}设备组信息") Then
                    For Each node In item.Attributes
                        If node.Name.Equals("DeviceType") Then
                            rs = CInt(node.DataDefault)
                            GoTo L1
                        End If
                    Next
                End If
            Next
        Else
            For Each item In devmod.Nodes
                If item.Name.Equals($"{DevNodeName}") Then
                    rs = CInt(item.DEV_TYPE_DATA)
                    GoTo L1
                End If
            Next
        End If

L1:
        Return rs
    End Function

    ''' <summary>
    ''' Resolves the address byte. Host modules read "DeviceAddr" DataDefault from the DevNodeName
    ''' config group; other modules read the Value of the "拨码地址" attribute in the "设备存在" group,
    ''' whatever DevNodeName is. Returns 0 if nothing matches.
    ''' </summary>
    Private Function GetActionDeviceAddr(DeviceModuleDic As Dictionary(Of String, DeviceModel), DevName As String, DevNodeName As String) As Byte
        Dim rs As Byte = 0
        Dim devmod As DeviceModel = DeviceModuleDic.Item(DevName)
        For Each item In devmod.Config
            If DevName.Equals(hostname) = True Then
                If item.Name.Equals($"{DevNodeName}设备组信息") Then
                    For Each node In item.Attributes
                        If node.Name.Equals("DeviceAddr") Then
                            rs = CInt(node.DataDefault)
                            GoTo L1
                        End If
                    Next
                End If
            Else
                If item.Name.Equals("设备存在") Then
                    For Each node In item.Attributes
                        If node.Name.Equals("拨码地址") Then
                            rs = CInt(node.Value)

                            GoTo L1
                        End If
                    Next
                End If
            End If

        Next
L1:
        Return rs
    End Function

    ''' <summary>
    ''' Parses the decimal string into a UInt64 and returns its 8 bytes in machine order; unparsable
    ''' text yields 0 and so eight zero bytes.
    ''' </summary>
    Private Function GetConditionDataUnderConditionGroup(u64 As String) As Byte()
        Dim res As UInt64 = 0
        UInt64.TryParse(u64, res)

        Return BitConverter.GetBytes(res)
    End Function

    ''' <summary>
    ''' Builds one 8-byte action for each symbolic action of each LF-separated line of textval:
    ''' type, address, two loop bytes, the two symbolic bytes, delay and unit. Returns Nothing on
    ''' empty text, or if any line yields no symbolic action, discarding actions already built.
    ''' </summary>
    Private Function GetActionDatagather(DeviceModuleDic As Dictionary(Of String, DeviceModel), DevModeName As String, colname As String, DeviceLoop As String, textval As String, tagdic As Dictionary(Of String, String), Optional delaytime As Integer = 0, Optional unit As Integer = 1) As List(Of Byte())
        If String.IsNullOrEmpty(textval) Then
            Return Nothing
        End If
        Dim res As New List(Of Byte())
        Dim list As String() = textval.Split(vbLf)

        For Each key In list
            Dim SymAct As List(Of Byte()) = GetSymbolicAction(colname, key, tagdic)

            If IsNothing(SymAct) OrElse SymAct.Count = 0 Then
                Return Nothing
            End If

            For Each item In SymAct

                Dim onecmddata As Byte() = New Byte(7) {}
                Dim devtype As Byte = GetActionDeviceType(DeviceModuleDic, DevModeName, colname)
                Dim devaddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevModeName, colname)
                onecmddata(0) = devtype
                onecmddata(1) = devaddr
                ' CShort of the loop string, for example "3", gives bytes 03 00 at offsets 2 and 3
                ' on little-endian; non-numeric text throws.
                Dim codeLoop As Byte() = BitConverter.GetBytes(CShort(DeviceLoop))
                Array.Copy(codeLoop, 0, onecmddata, 2, codeLoop.Length)
                ' A line with a comma supplies delay and unit from its first two fields: "5,2"
                ' gives delay 5 and unit 2, and a non-numeric field sets 0. These overwrite the
                ' parameters, so later lines without a comma keep them.
                Dim delay() As String = key.Split(",")
                If delay.Length > 1 Then
                    Integer.TryParse(delay(0), delaytime)
                    Integer.TryParse(delay(1), unit)
                End If

                onecmddata(4) = item(0)
                onecmddata(5) = item(1)
                ' Delay and unit are stored in single bytes and must lie in 0–255.
                onecmddata(6) = delaytime
                onecmddata(7) = unit
                res.Add(onecmddata)
            Next
        Next

        Return res
    End Function

    ''' <summary>
    ''' Single-action form of GetActionDatagather: textval goes to GetSymbolicAction whole, and only
    ''' the first result's two bytes are used. Returns Nothing on empty text or when no symbolic
    ''' action is found.
    ''' </summary>
    Private Function GetActionData(DeviceModuleDic As Dictionary(Of String, DeviceModel), DevModeName As String, colname As String, DeviceLoop As String, textval As String, Optional delaytime As Integer = 0, Optional unit As Integer = 1) As Byte()
        If String.IsNullOrEmpty(textval) Then
            Return Nothing
        End If
        Dim SymAct As List(Of Byte()) = GetSymbolicAction(colname, textval, Nothing)
        If IsNothing(SymAct) OrElse SymAct.Count = 0 Then
            Return Nothing
        End If

        Dim onecmddata As Byte() = New Byte(7) {}
        Dim devtype As Byte = GetActionDeviceType(DeviceModuleDic, DevModeName, colname)
        Dim devaddr As Byte = GetActionDeviceAddr(DeviceModuleDic, DevModeName, colname)
        onecmddata(0) = devtype
        onecmddata(1) = devaddr
        Dim codeLoop As Byte() = BitConverter.GetBytes(CShort(DeviceLoop))
        Array.Copy(codeLoop, 0, onecmddata, 2, codeLoop.Length)
        ' Rs485DeviceObject passes a one-character textval, which has no comma, so the defaults of
        ' delay 0 and unit 1 hold there.
        Dim delay() As String = textval.Split(",")
        If delay.Length > 1 Then
            Integer.TryParse(delay(0), delaytime)
            Integer.TryParse(delay(1), unit)
        End If

        onecmddata(4) = SymAct(0)(0)
        onecmddata(5) = SymAct(0)(1)
        onecmddata(6) = delaytime
        onecmddata(7) = unit

        Return onecmddata
    End Function
End Class
