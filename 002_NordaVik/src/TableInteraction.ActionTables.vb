' Compiles the action table held in the grid into a binary configuration file. TableCompiletoByte
' joins, in order, a config header, device-presence data, the per-row action records from
' FillDeviceObject and the voice-device records, then frames them through TableCompile and writes
' the frames, zero-padded, to Shipment\test.dat under the startup folder. FillDeviceObject reads
' each enabled row's tag dictionary and the grid cells around it. It calls ParallelScenario and
' AdditionalFeedbackLamp to pull header fields and DO outputs from other rows, which it finds by
' matching grid column 3. The shared _actionIndex counter numbers each record emitted, so
' TableCompiletoByte resets it before building.
Option Compare Text
Imports System.IO
Imports NordaVik.GridModel.DeviceEventModel
Imports FlexCell
Imports Newtonsoft.Json

Partial Public Class TableInteraction

    ''' <summary>
    ''' Always returns Nothing; the result is the file on disk and the completion message box.
    ''' </summary>
    Public Function TableCompiletoByte() As Byte()
        Dim lst_byte As New List(Of Byte())
        ' Record numbering restarts at 1 so repeated compilations give the same action indices;
        ' FillDeviceObject advances this counter once per record it emits.
        _actionIndex = 1
        Dim tabconpile As New TableCompile
        Dim cofig_head As New List(Of Byte())
        ' With no room type selected (Author unset), nothing is compiled and the caller gets
        ' Nothing.
        If IsNothing(ConfigInfo.Author) Then
            MsgBox("未选中房型！！！")
            Return Nothing
        End If
        ' The header comes from the room configuration plus the current hostname and is logged as
        ' hex text.
        Dim cofigdata = FillConfigInfo(ConfigInfo, hostname).ToArray
        cofig_head.Add(cofigdata)
        Console.WriteLine(String.Format("编译配置信息：{0}", ByteToString(cofigdata)))
        lst_byte.AddRange(cofig_head.ToArray)
        Dim lst_byte_devobject As New List(Of Byte())
        lst_byte_devobject = FillDeviceExistsData(Dic_Devicemodel)
        lst_byte.AddRange(lst_byte_devobject.ToArray)
        ' Table action records, built from the device models, row tags and grid cells.
        Dim arrobject = FillDeviceObject(Dic_Devicemodel, Dic_ActionConfiguration, _grd)
        For Each toitem In arrobject
            lst_byte.Add(toitem)
        Next
        ' Voice device records are appended after the table records.
        arrobject = VoicementDeviceObject()
        For Each toitem In arrobject
            lst_byte.Add(toitem)
        Next
        ' FillDataFrames turns the flat record list into the frames written below; the file holds
        ' exactly these frames followed by padding.
        Dim frames As List(Of Byte()) = tabconpile.FillDataFrames(lst_byte)
        Dim path As String = Application.StartupPath & "\Shipment\test.dat"

        If Not Directory.Exists(Application.StartupPath & "\Shipment\") Then
            Directory.CreateDirectory(Application.StartupPath & "\Shipment\")
        End If

        ' Deleting first keeps bytes from a longer earlier build out of the file, since
        ' FileMode.OpenOrCreate alone overwrites in place without truncating.
        If File.Exists(path) Then
            '文件存在则删除
            File.Delete(path)
        End If
        '// Use a file stream to write the data to the file
        Using fs As New FileStream(path, FileMode.OpenOrCreate)
            For Each Fram As Byte() In frames
                '// Write each byte array to the file
                fs.Write(Fram, 0, Fram.Length)
                Console.WriteLine($"Length:{Fram.Length:D4} Data:{BitConverter.ToString(Fram).Replace("-", " ")}")
            Next

            fs.Flush()
            fs.Close()
        End Using
        ' The file is read back so the padding can be worked out from the total bytes written.
        Dim data As Byte() = IO.File.ReadAllBytes(path)

        '写文件时补充4字节数据 在末尾填充0，使其可以总长度x是4的整数倍
        Dim modulus As Integer = data.Length Mod 4

        Dim datalist As New List(Of Byte)
        datalist.AddRange(data)
        ' Example: 1030 bytes gives modulus 2, so two zero bytes are appended and the file becomes
        ' 1032 bytes.
        For i = 1 To 4 - modulus : datalist.Add(Byte.MinValue) : Next
        File.WriteAllBytes(path, datalist.ToArray)
        MsgBox(String.Format("编译完成：{0}", path))
        Return Nothing

    End Function

    ''' <summary>
    ''' 填充设备对象
    ''' </summary>
    ''' <param name="DeviceModuleDic">设备模型字典：键为设备名称(模型名称)</param>
    ''' <returns></returns>
    Public Function FillDeviceObject(ByRef DeviceModuleDic As Dictionary(Of String, DeviceModel), SwitchConfig As List(Of TableRowTag), Grid1 As Grid) As List(Of Byte())
        Dim result As New List(Of Byte())
        ' Every record starts with this byte; one row can yield a music record, its main record
        ' and one record per referenced parallel row.
        Dim ObjectLength As Byte = 4
        Dim SwitchIndex As Integer = 1

        ' SwitchConfig index r corresponds to grid row r + 7, so this list must stay aligned with
        ' the grid's data rows.
        For r = 0 To SwitchConfig.Count - 1
            Dim TagRow As TableRowTag = SwitchConfig(r)
            '字典为空则跳出  行不被激活行跳出
            If TagRow.G_DicRow.Count <= 0 OrElse TagRow.G_DicRow(2).Equals("1") = False OrElse String.IsNullOrEmpty(TagRow.G_DicRow(6)) = True Then Continue For

            ' Type and address of the device that owns the row, looked up by model and node name;
            ' the node index is written as a 2-byte short.
            Dim DevType As Byte = GetActionDeviceType(DeviceModuleDic, TagRow.G_DevModeName, TagRow.G_DevNodeName)
            Dim DevAddr As Byte = GetActionDeviceAddr(DeviceModuleDic, TagRow.G_DevModeName, TagRow.G_DevNodeName)
            Dim DevIndex As Byte() = BitConverter.GetBytes(CType(TagRow.G_DevNodeIndex, Short))

            ' Column 6 is a comma list: field 0 the action number, field 1 the execution mode,
            ' field 2 the condition group, so it needs at least three fields.
            Dim ControlCondition = TagRow.G_DicRow(6).Split(",")

            Dim ActionNumberValue As UShort = 1
            UShort.TryParse(ControlCondition(0), ActionNumberValue)
            Dim ActionNumberArr As Byte() = BitConverter.GetBytes(ActionNumberValue)

            '条件序列
            Dim ConditionGroup As Byte() = GetConditionDataUnderConditionGroup(ControlCondition(2))

            '执行模式
            Dim ExecMode As Byte = GetExecModeDataUnderCondtion(ControlCondition(1))

            '动作结果
            Dim ActionResult As Byte() = New Byte(31) {}

            '动作序列 这是按顺序执行的
            Dim ActionNumber = CType(TagRow.G_DicRow(3), UShort)
            ' Column 3 of the row tag is the sequence; ParallelScenario and AdditionalFeedbackLamp
            ' find referenced rows by matching grid column 3 text.
            Dim ActionSeq As Byte() = BitConverter.GetBytes(ActionNumber)
            '条件参数
            Dim ConditionParameter As Byte() = New Byte(31) {}
            Dim ReservedData As Byte() = New Byte(31) {}

            '动作数据
            Dim ArrActionData As New List(Of Byte())
            ' Outputdata feeds only the music record, while ArrActionData feeds the main and
            ' parallel records.
            Dim Outputdata As New List(Of Byte())

            ' Each entry is ParallelScenario's four-part list: type, address, 2-byte index, 2-byte
            ' sequence.
            Dim DimmingData As New List(Of List(Of Byte()))

            Dim DetectionIndex As Integer = -1
            Dim DetectionDevInfo As Integer = -1
            Dim DevName As String = String.Empty
            Dim Hostname_ As String = String.Empty
            Dim ismusic As Boolean = False

            Dim GridRow As Integer = r + 7

            Dim ReplaceCellTag_ As Dictionary(Of String, String), ReplaceExecutionTime_ As String
            Dim DevNameTemp_ As DeviceModel, Typealias_ As String
            ' The column 6 cell tag is parsed as a JSON string dictionary; a Nothing result skips
            ' every tag-driven branch below.
            ReplaceCellTag_ = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(_grd.Cell(GridRow, 6).Tag)

            ' A row whose tag holds CallRow emits no records at all.
            If Not IsNothing(ReplaceCellTag_) AndAlso ReplaceCellTag_.ContainsKey("CallRow") Then Continue For
            '（之前是在dimming设备上加个渐变时间，几个小时后改成`可同时调光`会逐个调光，因此又改回来了）
            If Not IsNothing(ReplaceCellTag_) AndAlso ReplaceCellTag_.ContainsKey("34 A8PB调光渐变时间") Then
                ' When the tag holds the A8PB fade key, a Dimming action is added for each device
                ' model of one of the five dimmable kinds, using that kind's own fade-time entry
                ' read directly from the tag.
                Dim ReplaceCellTag = New Dictionary(Of String, String)
                ReplaceExecutionTime_ = String.Empty
                For Each DevNameTemp_ In DeviceModuleDic.Values
                    ReplaceCellTag.Clear()
                    Typealias_ = DevNameTemp_.Desc.Name
                    Select Case Typealias_
                        Case "灯带"
                            ' ReplaceCellTag maps DIMMING to the fade key for GetActionDatagather
                            ' and is cleared for each device.
                            ReplaceCellTag.Add("Dimming".ToUpper, "36 RGB调光渐变时间")
                            ReplaceExecutionTime_ = ReplaceCellTag_("36 RGB调光渐变时间")
                        Case "1到10V调光"
                            ReplaceCellTag.Add("Dimming".ToUpper, "32 PWM调光渐变时间")
                            ReplaceExecutionTime_ = ReplaceCellTag_("32 PWM调光渐变时间")
                        Case "A9调光"
                            ReplaceCellTag.Add("Dimming".ToUpper, "33 A9LD调光渐变时间")
                            ReplaceExecutionTime_ = ReplaceCellTag_("33 A9LD调光渐变时间")
                        Case "A8PB调光"
                            ReplaceCellTag.Add("Dimming".ToUpper, "34 A8PB调光渐变时间")
                            ReplaceExecutionTime_ = ReplaceCellTag_("34 A8PB调光渐变时间")
                        Case "PELRETIA_C12"
                            ReplaceCellTag.Add("Dimming".ToUpper, "35 C12调光渐变时间")
                            ReplaceExecutionTime_ = ReplaceCellTag_("35 C12调光渐变时间")
                        Case Else
                            Continue For
                    End Select
                    ' An empty fade time adds nothing for that device.
                    If String.IsNullOrEmpty(ReplaceExecutionTime_) Then Continue For
                    ' Example: a fade time of 500 gives the parameter string 0,0,1,500.
                    Dim OutputTemp As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, DevNameTemp_.Name, "Dimming", 1, String.Format("0,0,1,{0}", ReplaceExecutionTime_), ReplaceCellTag, 0, 1)
                    If IsNothing(OutputTemp) Then
                        Continue For
                    End If
                    ArrActionData.AddRange(OutputTemp.ToArray)
                Next
            End If

            '回路状态反馈灯
            If TagRow.G_DicRow.ContainsKey(7) AndAlso Not String.IsNullOrEmpty(TagRow.G_DicRow(7)) Then
                ' Column 7 holds one LF-separated entry per line, each with four comma fields; the
                ' first two are passed as text and the last two are parsed as integers, all for
                ' the HOSTSERVICE device of the current hostname.
                Dim DevContent = TagRow.G_DicRow(7).Split(ChrW(10))
                For Each itemdata In DevContent
                    Dim DevData = itemdata.Split(",")
                    Dim ipaddress_ As String = hostname
                    Dim Name_ = "HOSTSERVICE"
                    Dim OutputTemp As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, ipaddress_, Name_, DevData(0), DevData(1), Nothing, CInt(DevData(2)), CInt(DevData(3)))
                    If IsNothing(OutputTemp) Then
                        Continue For
                    End If

                    ArrActionData.AddRange(OutputTemp.ToArray)
                    ' Feedback outputs go into both lists, so they appear in the music record as
                    ' well as the main record.
                    Outputdata.AddRange(OutputTemp.ToArray)
                Next
            End If

            '回路状态灯
            If Not IsNothing(ReplaceCellTag_) AndAlso ReplaceCellTag_.ContainsKey("CallRowA") Then
                ' CallRowA lists row numbers matched against column 3; each adds that row's DO
                ' outputs here and queues a parallel record from its header.
                Dim ReplaceCellTagAData = ReplaceCellTag_("CallRowA")
                For Each counnumberA In ReplaceCellTagAData.Split(",")
                    Dim OutputTemp As List(Of Byte()) = AdditionalFeedbackLamp(counnumberA, DeviceModuleDic, ReplaceCellTag_)
                    If IsNothing(OutputTemp) Then
                        Continue For
                    End If

                    ArrActionData.AddRange(OutputTemp.ToArray)
                    Outputdata.AddRange(OutputTemp.ToArray)

                    ' An unmatched number yields an empty list, and only a non-empty result is
                    ' queued.
                    OutputTemp = ParallelScenario(counnumberA, DeviceModuleDic, SwitchConfig)
                    If Not IsNothing(OutputTemp) AndAlso OutputTemp.Count > 0 Then
                        DimmingData.Add(OutputTemp)
                    End If
                Next
            End If

            '动态添加的列
            For Each cvalue In TagRow.G_DicRow
                ' Keys above 7 are dynamically added device columns; a key that does not parse as
                ' an integer leaves DetectionIndex at 0 and is skipped.
                Int32.TryParse(cvalue.Key, DetectionIndex)
                If DetectionIndex > 7 Then
                    Int32.TryParse(Grid1.Cell(4, DetectionIndex).Text, DetectionDevInfo)                 '查询4行设备数量
                    ' Example: column 12 with 3 in row 4 reads the device name from row 2, column
                    ' 10.
                    DevName = Grid1.Cell(2, DetectionIndex - DetectionDevInfo + 1).Text                  '查询2行设备名称
                    ' The hostname comes from row 1 at the first column of the range containing
                    ' this column.
                    Hostname_ = Grid1.Cell(1, Grid1.Range(1, DetectionIndex, 1, DetectionIndex).FirstCol).Text        '查询1行hostname
                    ' MUSIC columns only set the flag, while other devices also add their output
                    ' to Outputdata.
                    If DevName.ToUpper.Equals("MUSIC") Then
                        ismusic = True
                    Else
                        Dim OutputTemp As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, Hostname_, DevName, DetectionDevInfo, cvalue.Value, ReplaceCellTag_, 0, 1)
                        If IsNothing(OutputTemp) Then
                            Continue For
                        End If

                        Outputdata.AddRange(OutputTemp.ToArray)
                    End If
                    ' Each dynamic column, music or not, builds its action again here for
                    ' ArrActionData.
                    Dim OutputTemp_ As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, Hostname_, DevName, DetectionDevInfo, cvalue.Value, ReplaceCellTag_, 0, 1)
                    If IsNothing(OutputTemp_) Then
                        Continue For
                    End If
                    ArrActionData.AddRange(OutputTemp_.ToArray)

                End If
            Next

            ' Music record: type and address are 0, the running SwitchIndex takes the device index
            ' slot and a zero short takes the action number slot.
            If ismusic And Outputdata.Count > 0 Then

                Dim bytearr As New List(Of Byte)
                bytearr.Add(ObjectLength)
                bytearr.Add(0)
                bytearr.Add(0)
                bytearr.AddRange(BitConverter.GetBytes(_actionIndex)) : _actionIndex += 1
                bytearr.AddRange(BitConverter.GetBytes(CType(SwitchIndex, Int16)))

                SwitchIndex += 1

                bytearr.AddRange(BitConverter.GetBytes(CType(0, Int16)))
                bytearr.AddRange(ConditionGroup)
                bytearr.AddRange(ReservedData)
                bytearr.Add(ExecMode)
                bytearr.AddRange(ActionResult)
                bytearr.AddRange(ActionSeq)
                bytearr.AddRange(ConditionParameter)
                ' The entry count is written as a single byte ahead of the entries.
                Dim len_ As UShort = CType(Outputdata.Count, UShort)
                bytearr.Add(len_)

                For Each callitem As Byte() In Outputdata
                    bytearr.AddRange(callitem)
                Next
                result.Add(bytearr.ToArray)

            End If
            ' Main record: ObjectLength, DevType, DevAddr, action index, DevIndex, action number,
            ' condition group, 32 reserved bytes, exec mode, 32-byte result, 2-byte sequence,
            ' 32-byte condition parameter, one count byte, then the entries.
            If ArrActionData.Count > 0 Then
                Dim bytearr As New List(Of Byte)
                bytearr.Add(ObjectLength)
                bytearr.Add(DevType)
                bytearr.Add(DevAddr)
                bytearr.AddRange(BitConverter.GetBytes(_actionIndex)) : _actionIndex += 1
                bytearr.AddRange(DevIndex)
                bytearr.AddRange(ActionNumberArr)
                bytearr.AddRange(ConditionGroup)
                bytearr.AddRange(ReservedData)
                bytearr.Add(ExecMode)
                bytearr.AddRange(ActionResult)
                Dim len_ As UShort
                ' With music present, the sequence is offset by 30000, so sequence 5 is written as
                ' 30005.
                If ismusic Then
                    len_ = CType(ActionNumber + 30000, UShort)
                Else
                    len_ = ActionNumber
                End If
                bytearr.AddRange(BitConverter.GetBytes(len_))
                bytearr.AddRange(ConditionParameter)
                len_ = CType(ArrActionData.Count, UShort)

                bytearr.Add(len_)

                For Each callitem As Byte() In ArrActionData
                    bytearr.AddRange(callitem)
                Next
                result.Add(bytearr.ToArray)
            End If

            ' Each parallel record takes type, address, index and sequence from the referenced
            ' row, but the action number, conditions and the full ArrActionData from the current
            ' row.
            For Each parallel In DimmingData
                Dim bytearr As New List(Of Byte)
                bytearr.Add(ObjectLength)
                bytearr.Add(parallel(0)(0))
                bytearr.Add(parallel(1)(0))

                bytearr.AddRange(BitConverter.GetBytes(_actionIndex)) : _actionIndex += 1

                bytearr.AddRange(parallel(2))
                bytearr.AddRange(ActionNumberArr)
                bytearr.AddRange(ConditionGroup)
                bytearr.AddRange(ReservedData)
                bytearr.Add(ExecMode)
                bytearr.AddRange(ActionResult)
                bytearr.AddRange(parallel(3))
                bytearr.AddRange(ConditionParameter)
                Dim len_ As UShort = CType(ArrActionData.Count, UShort)
                bytearr.Add(len_)

                For Each callitem As Byte() In ArrActionData
                    bytearr.AddRange(callitem)
                Next
                result.Add(bytearr.ToArray)
            Next
        Next

        ' Records come out in row order; within a row the order is music, main, then parallel,
        ' matching the order in which _actionIndex was assigned.
        Return result
    End Function

    ''' <summary>
    ''' Finds the first grid row from row 7 whose column 3 text equals number and returns its header
    ''' fields as four arrays, which FillDeviceObject reads by position.
    ''' </summary>
    Public Function ParallelScenario(number As String, ByRef DeviceModuleDic As Dictionary(Of String, DeviceModel), SwitchConfig As List(Of TableRowTag)) As List(Of Byte())
        Dim result As New List(Of Byte())
        Dim indeprow As Integer = 0
        For i = 7 To _grd.Rows - 1
            If _grd.Cell(i, 3).Text.Equals(number) Then
                indeprow = i
                Exit For
            End If
        Next
        ' With no match indeprow stays 0, and the empty list tells the caller to queue nothing.
        If indeprow < 7 Then
            Return result
        End If
        ' Grid row to SwitchConfig index, the inverse of the r + 7 mapping in FillDeviceObject.
        Dim TagRow As TableRowTag = SwitchConfig(indeprow - 7)

        Dim DevType As Byte = GetActionDeviceType(DeviceModuleDic, TagRow.G_DevModeName, TagRow.G_DevNodeName)
        result.Add({DevType})

        Dim DevAddr As Byte = GetActionDeviceAddr(DeviceModuleDic, TagRow.G_DevModeName, TagRow.G_DevNodeName)
        result.Add({DevAddr})

        Dim DevIndex As Byte() = BitConverter.GetBytes(CType(TagRow.G_DevNodeIndex, Short))
        result.Add(DevIndex)

        Dim ActionNumber = CType(TagRow.G_DicRow(3), UShort)
        Dim ActionSeq As Byte() = BitConverter.GetBytes(ActionNumber)
        result.Add(ActionSeq)

        Return result
    End Function


    ''' <summary>
    ''' Collects DO output actions from the grid row whose column 3 equals number, under that row's
    ''' hostname.
    ''' </summary>
    Public Function AdditionalFeedbackLamp(number As String, ByRef DeviceModuleDic As Dictionary(Of String, DeviceModel), celltag As Dictionary(Of String, String)) As List(Of Byte())
        Dim result As New List(Of Byte())

        Dim indeprow As Integer

        For i = 7 To _grd.Rows - 1
            If _grd.Cell(i, 3).Text.Equals(number) Then
                indeprow = i
                Exit For
            End If
        Next
        ' Unlike ParallelScenario, no match returns Nothing, which FillDeviceObject treats as
        ' nothing to add.
        If indeprow = 0 Then Return Nothing
        Dim hostname_ As String = GetgrdRange(indeprow, 1, tabRange.devname)

        ' The lookup takes two steps: the host name range in row 1 searched from column 8, then
        ' the DO range in row 2 from that range's first column.
        Dim DOrg As CtabRange = GetCoLDevNametabRange(hostname_, 1, 8)
        DOrg = GetCoLDevNametabRange("DO", 2, DOrg.fc)

        ' Each non-empty cell in the DO columns becomes one DO action, passing the row 4 text and
        ' the cell text.
        For ColInt = DOrg.fc To DOrg.lc
            If String.IsNullOrEmpty(_grd.Cell(indeprow, ColInt).Text) Then Continue For
            Dim OutputTemp As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, hostname_, "DO", _grd.Cell(4, ColInt).Text, _grd.Cell(indeprow, ColInt).Text, celltag, 0, 1)
            If IsNothing(OutputTemp) Then Continue For
            result.AddRange(OutputTemp.ToArray)
        Next

        ' A row with no DO values returns an empty list, so the caller adds nothing.
        Return result
    End Function
End Class
