' Builds the FlexCell grid for one device: output interfaces become blocks of header columns and
' input interfaces become data rows. ShowRelay sorts a module's child interfaces and calls
' AddColumnConfig for each output block in a fixed order, advancing a shared column index. It then
' calls ShowSwitch2 for the inputs. AddColumnConfig records in OPTdic the column of each matching
' loop address, which ShowSwitch2 reads back to mark rows. Rows below 7 hold headers, data starts
' at row 7, and Dic_ActionConfiguration entry i matches grid row i+7. Option Compare Text makes
' Select Case and = comparisons ignore case, while the .Equals calls stay case-sensitive.
Option Compare Text
Imports FlexCell
Partial Public Class TableInteraction


    Public Sub ShowRelay(ByVal moduStr As DeviceModel, Optional ByVal OPTdic As Dictionary(Of String, String) = Nothing)
        LockGridAutoRedraw()
        Dim ColumnIndex As Integer = _ColumnStartLoad
        Dim Interface_DO As New List(Of DeviceChildNodeClass)
        Dim Interface_DI As New List(Of DeviceChildNodeClass)
        Dim ModuleFre_PWM As DeviceChildNodeClass = Nothing
        Dim ModuleFre_Relay As DeviceChildNodeClass = Nothing
        Dim ModuleFre_BG As DeviceChildNodeClass = Nothing
        Dim ModuleFre_Music As DeviceChildNodeClass = Nothing
        Dim Module_RS485_Curtain As DeviceChildNodeClass = Nothing
        Dim ModuleFre_RS485Music As DeviceChildNodeClass = Nothing
        Dim ModuleFre_RS485Curtain As DeviceChildNodeClass = Nothing
        Dim ModuleFre_Curtain As DeviceChildNodeClass = Nothing
        Dim ModuleFre_Infrared As DeviceChildNodeClass = Nothing
        Dim ModuleFre_RS485Temp As DeviceChildNodeClass = Nothing
        Dim ModuleFre_RS485FreshAir As DeviceChildNodeClass = Nothing '新风
        Dim ModuleFre_RS485FloorHeat As DeviceChildNodeClass = Nothing '地暖
        Dim ModuleFre_Float As DeviceChildNodeClass = Nothing
        Dim ModuleFre_ColorTemp As DeviceChildNodeClass = Nothing

        ' A module with one child that has no nodes, or whose DEV_TYPE_DATA is "48" or "46", gets
        ' no columns. Its name is only appended, comma-separated, to cell (5,1), so modules "A"
        ' then "B" leave "A,B". The redraw lock is released before leaving.
        If moduStr.Nodes.Count = 1 AndAlso (moduStr.Nodes(0).Nodes.Count = 0 OrElse moduStr.Nodes(0).DEV_TYPE_DATA.Equals("48") OrElse moduStr.Nodes(0).DEV_TYPE_DATA.Equals("46")) Then
            Dim DevNames As String = _grd.Cell(5, 1).Text
            If String.IsNullOrEmpty(DevNames) Then
                DevNames = moduStr.Name
            Else
                DevNames = DevNames & "," & moduStr.Name
            End If
            _grd.Cell(5, 1).Text = DevNames
            UnLockGridAutoRedraw()
            Exit Sub
        End If

        ' Each child fills at most one slot, tested in this order. A later child matching the same
        ' slot replaces the earlier one; for example, DO and DRY_NoCard both fill ModuleFre_BG. DO
        ' interfaces not matched by name, except Virtual_Card, are collected into a list, and DI
        ' interfaces become rows.
        For Each ModuFre As DeviceChildNodeClass In moduStr.Nodes
            If ModuFre.Name.Equals("Dimming") Then
                ModuleFre_PWM = ModuFre
            ElseIf ModuFre.Name.Equals("RELAY") Then
                ModuleFre_Relay = ModuFre
            ElseIf ModuFre.Name.Equals("Dev_ColorTemp") Then
                ModuleFre_ColorTemp = ModuFre
            ElseIf ModuFre.Name.Equals("DO") Then
                ModuleFre_BG = ModuFre
            ElseIf ModuFre.Name.Equals("RKEY") AndAlso ModuFre.Interface.Equals("DO") Then
                ModuleFre_Music = ModuFre
            ElseIf ModuFre.Name.Equals("DRY_NoCard") Then
                ModuleFre_BG = ModuFre
            ElseIf ModuFre.Name.Equals("MUSIC") AndAlso ModuFre.PROTOCOL_VER.Equals("1") Then '添加485音乐load
                ModuleFre_RS485Music = ModuFre
            ElseIf ModuFre.Name.Equals("485MUSIC") Then '添加485音乐load
                Module_RS485_Curtain = ModuFre
            ElseIf ModuFre.Name.Equals("RS485_Curtain") Then '添加485窗帘load
                ModuleFre_RS485Curtain = ModuFre
            ElseIf ModuFre.Name.Equals("CURTAIN") Then '添加窗帘load
                ModuleFre_Curtain = ModuFre
            ElseIf ModuFre.Name.Equals("INFRARED_FORWARD") Then  '添加红外load
                ModuleFre_Infrared = ModuFre
            ElseIf ModuFre.Name.Equals("Temp") Then '添加485空调load
                ModuleFre_RS485Temp = ModuFre
            ElseIf ModuFre.Name.Equals("485FreshAir") Then '添加485新风load(风机)
                ModuleFre_RS485FreshAir = ModuFre
            ElseIf ModuFre.Name.Equals("CLED_FRESHAIR") Then '添加485新风load(风机)
                ModuleFre_RS485FreshAir = ModuFre
            ElseIf ModuFre.Name.Equals("CLEDFLOORHEAT") Then '添加485地暖控制器
                ModuleFre_RS485FloorHeat = ModuFre
            ElseIf ModuFre.Name.Equals("485FloorHeat") Then '添加485地暖控制器
                ModuleFre_RS485FloorHeat = ModuFre
            ElseIf ModuFre.Name.Equals("PB_LED") OrElse ModuFre.Name.Equals("PB_RELAY_DEVICE") Then '主机恒压
                ModuleFre_Float = ModuFre
            ElseIf ModuFre.Name.Equals("PB_STRIP_DEVICE") Then '主机恒压
                ModuleFre_Float = ModuFre
            ElseIf ModuFre.Interface.Equals("DO") AndAlso Not ModuFre.Name.Equals("Virtual_Card") Then
                Interface_DO.Add(ModuFre)
            ElseIf ModuFre.Interface.Equals("DI") Then
                Interface_DI.Add(ModuFre)
            End If

        Next

        ' ColumnIndex is passed by reference and advanced by each block's width, so call order is
        ' left-to-right column order. With a start of 8, a two-node music block takes 8–9 and a
        ' three-node BG block then takes 10–12. Null or empty slots add nothing. Only the BG call
        ' passes OPTdic, so only its loop addresses get column positions.
        AddColumnConfig(ModuleFre_RS485Music, ColumnIndex, _ColumnStartLoad, moduStr) '添加485音乐
        AddColumnConfig(ModuleFre_BG, ColumnIndex, _ColumnStartLoad, moduStr, OPTdic)
        AddColumnConfig(ModuleFre_PWM, ColumnIndex, _ColumnStartLoad, moduStr)
        AddColumnConfig(ModuleFre_Relay, ColumnIndex, _ColumnStartLoad, moduStr)
        AddColumnConfig(ModuleFre_Music, ColumnIndex, _ColumnStartLoad, moduStr)
        AddColumnConfig(ModuleFre_Float, ColumnIndex, _ColumnStartLoad, moduStr)
        AddColumnConfig(ModuleFre_RS485Curtain, ColumnIndex, _ColumnStartLoad, moduStr) '添加485Curtain
        AddColumnConfig(Module_RS485_Curtain, ColumnIndex, _ColumnStartLoad, moduStr) '添加485音乐
        AddColumnConfig(ModuleFre_Curtain, ColumnIndex, _ColumnStartLoad, moduStr) '添加窗帘
        AddColumnConfig(ModuleFre_Infrared, ColumnIndex, _ColumnStartLoad, moduStr) '添加红外
        AddColumnConfig(ModuleFre_RS485Temp, ColumnIndex, _ColumnStartLoad, moduStr) '添加485空调
        AddColumnConfig(ModuleFre_RS485FloorHeat, ColumnIndex, _ColumnStartLoad, moduStr) '添加485地暖
        AddColumnConfig(ModuleFre_RS485FreshAir, ColumnIndex, _ColumnStartLoad, moduStr) '添加485新风
        For Each ModuFre As DeviceChildNodeClass In Interface_DO
            AddColumnConfig(ModuFre, ColumnIndex, _ColumnStartLoad, moduStr)
        Next
        ' The colour-temperature block's width comes from the module description parsed as an
        ' integer, not from its node count.
        If Not IsNothing(ModuleFre_ColorTemp) Then
            AddColumnConfig(ModuleFre_ColorTemp, ColumnIndex, _ColumnStartLoad, moduStr, , CInt(moduStr.Desc.DevDescription))
        End If
        ' Storing the advanced index makes the next module's columns start after this one's.
        _ColumnStartLoad = ColumnIndex
        ' Runs after the columns exist, because ShowSwitch2 reads the column numbers that
        ' AddColumnConfig wrote into OPTdic.
        ShowSwitch2(moduStr.Name, Interface_DI, OPTdic)
        ChangeTheServiceLineNumber()
        UnLockGridAutoRedraw()
    End Sub

    ''' <summary>
    ''' Maps an internal interface name to the display label used in header row 3. Null or empty
    ''' input gives a fixed unknown label, and unlisted names come back unchanged. Under Option
    ''' Compare Text the Select Case match ignores case, so "relay" maps like "RELAY".
    ''' </summary>
    Public Shared Function GetAnotherName(ByVal str As String) As String
        Dim strtemp As String = String.Empty
        If String.IsNullOrEmpty(str) Then
            strtemp = "未知"
            Return strtemp
        End If
        Select Case str
            Case "CLED_FRESHAIR"
                strtemp = "CLED新风"
            Case "CLEDFLOORHEAT"
                strtemp = "CLED地暖"
            Case "485FloorHeat"
                strtemp = "地暖"
            Case "485FreshAir"
                strtemp = "新风"
            Case "485MUSIC"
                strtemp = "485音乐"
            Case "CURTAIN"
                strtemp = "干接点窗帘"
            Case "INFRARED_FORWARD"
                strtemp = "红外"
            Case "RS485_Curtain"
                strtemp = "485窗帘"
            Case "RELAY"
                strtemp = "继电器"
            Case "MUSIC"
                strtemp = "音乐"
            Case "Dimming"
                strtemp = "调光"
            Case "DO"
                strtemp = "输出"
            Case "Temp"
                strtemp = "空调"
            Case "PB_LINE_CONTROL" '主机恒压
                strtemp = "主机恒压调光"
            Case "PB_STRIP_DEVICE"
                strtemp = "PLC恒压调光"
            Case "PB_RELAY_DEVICE"
                strtemp = "PLC继电器"
            Case "Dev_ColorTemp"
                strtemp = "色温调节"
            Case "BLEMUSIC" '蓝牙
                strtemp = "蓝牙"
            Case "Carbon_Device" '碳达人
                strtemp = "碳达人"
            Case "DRY_NoCard" '无卡断电
                strtemp = "无卡断电"
            Case "RKEY" '旋钮背光
                strtemp = "旋钮背光"
            Case "Scene_Restore"
                strtemp = "场景还原"
            Case "Dev_Energy_Monitor"
                strtemp = "能耗监测"
            Case Else
                strtemp = String.Format("{0}", str)
        End Select
        Return strtemp
    End Function
    '    DRY
    'KEY
    'CARD
    'SLIDER
    'CURTAIN
    'INFRARED_FORWARD
    'Dimming 调光
    ''' <summary>
    ''' Adds the column configuration.
    ''' </summary>
    ''' <param name="ModuleFre">The module fre.</param>
    ''' <param name="demoindex">The demoindex.</param>
    ''' <param name="Startid">The startid.</param>
    ''' <param name="OPTdic">为NULL不计算可视位置</param>
    ''' <param name="len">The length.</param>
    Public Sub AddColumnConfig(ModuleFre As DeviceChildNodeClass, ByRef demoindex As Integer, Startid As Integer, moduStr As DeviceModel, Optional ByRef OPTdic As Dictionary(Of String, String) = Nothing, Optional len As Integer = 0)
        ' Null interfaces and interfaces without nodes are skipped and demoindex is left
        ' unchanged. A zero len then falls back to one column per node.
        If IsNothing(ModuleFre) OrElse ModuleFre.Nodes.Count = 0 Then
            Exit Sub
        End If
        If len = 0 Then
            len = ModuleFre.Nodes.Count
        End If
        ' Inserts len columns at demoindex and writes the header band. Row 2 gets the internal
        ' name, which is read back when saving. Row 3 gets the display label, row 4 the ordinal,
        ' and rows 5–6 each node's alias.
        _grd.InsertCol(demoindex, len)
        _grd.Column(demoindex).Visible = True
        _grd.Range(0, demoindex, _grd.Rows - 1, demoindex).BackColor = Color.White
        _grd.Range(0, demoindex, _grd.Rows - 1, demoindex).ForeColor = Color.Black
        _grd.Cell(2, demoindex).Text = ModuleFre.Name '定义接口的名称，用于后期保存
        _grd.Cell(3, demoindex).Text = GetAnotherName(ModuleFre.Name)
        ' Each header range is unlocked for the merge and then relocked, so the merged cells stay
        ' read-only.
        _grd.Range(2, demoindex, 2, demoindex + len - 1).Locked = False
        Console.WriteLine(String.Format("R:{0}  V:{1}", TableRowNumber.FunctionName, _grd.Row(2).Locked))
        _grd.Range(2, demoindex, 2, demoindex + len - 1).Merge
        _grd.Range(2, demoindex, 2, demoindex + len - 1).Locked = True
        _grd.Range(3, demoindex, 3, demoindex + len - 1).Locked = False
        _grd.Range(3, demoindex, 3, demoindex + len - 1).Merge
        _grd.Range(3, demoindex, 3, demoindex + len - 1).Locked = True
        ' Row 1 is re-merged on every call from Startid, the module's first column, to the end of
        ' this block, so the module name spans all its interfaces. With Startid 8 it covers 8–9
        ' after a two-column block and 8–12 after a further three.
        _grd.Range(1, Startid, 1, demoindex + len - 1).Locked = False
        _grd.Range(1, Startid, 1, demoindex + len - 1).Merge
        _grd.Range(1, Startid, 1, demoindex + len - 1).Locked = True
        _grd.Cell(1, Startid).Text = moduStr.Name
        _grd.Range(1, Startid, 5, demoindex + len - 1).Alignment = AlignmentEnum.CenterCenter
        For mm As Integer = 0 To len - 1
            Dim k As Integer = demoindex + mm
            _grd.Cell(4, k).Text = (mm + 1).ToString
            _grd.Cell(5, k).Text = ModuleFre.Nodes(mm).DefaultAliasName
            _grd.Cell(5, k).WrapText = True
            _grd.Column(k).Width = 30
            _grd.Column(k).Visible = True
            With _grd.Range(5, k, 6, k)
                .Locked = False
                .Merge
            End With
            ' With no OPTdic, or an empty one, nothing is hidden or recorded.
            If IsNothing(OPTdic) OrElse OPTdic.Count = 0 Then
            Else '计算可视的RE屏蔽位置
                ' This applies to columns whose alias is not that specific label. The block's last
                ' column is hidden unless that node is named RKEY. Every OPTdic key equal to the
                ' node's LoopAddr gets this column number as text; for example, loop "2" placed at
                ' column 11 stores "11".
                If Not _grd.Cell(5, k).Text.Equals("可视") Then
                    If mm = len - 1 AndAlso Not ModuleFre.Nodes(mm).Name.Equals("RKEY") Then
                        _grd.Column(k).Visible = False
                    End If
                    For jj As Integer = 0 To OPTdic.Count - 1 Step 1
                        If OPTdic.Keys(jj).Equals(ModuleFre.Nodes(mm).LoopAddr) Then
                            OPTdic(OPTdic.Keys(jj)) = k.ToString
                        End If
                    Next
                End If
            End If

        Next
        ' Advancing the caller's index by len is what lets successive calls place blocks side by
        ' side.
        demoindex += len
    End Sub

    ''' <summary>
    ''' ShowSwitch(modnam, modfre_DO, modfre_DI)
    ''' </summary>
    ''' <param name="moduStrName"></param>
    ''' <param name="nterace_DI"></param>
    Public Sub ShowSwitch(moduStrName As String, nterace_DI As List(Of DeviceChildNodeClass), Optional OPTdic As Dictionary(Of String, String) = Nothing)
        ' Appends one row per node of each input interface at the bottom of the grid. The module
        ' name is written only in the first interface's rows, and column 1 is merged over all rows
        ' added. For the host module, _ServerInsertRows ends up as the node count of the last
        ' interface.
        Dim RowC As Integer
        Dim BeginRowC As Integer
        BeginRowC = _grd.Rows
        Dim DIModuFre As DeviceChildNodeClass
        Dim defenAction As String = "1,1,0"
        For Jj As Integer = 0 To nterace_DI.Count - 1 Step 1
            DIModuFre = nterace_DI(Jj)
            RowC = _grd.Rows
            If moduStrName.Equals(hostname) Then
                _ServerInsertRows = DIModuFre.Nodes.Count
            End If
            For Kkr As Integer = 0 To DIModuFre.Nodes.Count - 1 Step 1
                _grd.AddItem("", True)
                If Jj = 0 Then
                    _grd.Cell(RowC, 1).Text = moduStrName
                    _grd.Cell(RowC, 1).WrapText = True
                End If
                Dim tg As New TableRowTag
                tg.G_DevNodeName = DIModuFre.Name
                tg.G_DevNodeIndex = Kkr + 1
                tg.G_DevModeName = moduStrName
                ' G_DicRow is keyed by grid column and mirrors the cells written below. Key 6
                ' first takes the action carried over from the previous row and is then replaced
                ' with the host or key default.
                tg.G_DicRow.Add(2, "1")
                tg.G_DicRow.Add(6, defenAction)
                tg.G_DicRow.Add(3, _SceneID)
                tg.G_DicRow.Add(4, (Kkr + 1).ToString)
                tg.G_DicRow.Add(5, DIModuFre.Nodes(Kkr).Name)
                If moduStrName.Equals(hostname) Then
                    tg.Set_G_Attributes("DRY", BasicClasses)
                    defenAction = "1,1,1152921504606846976"
                Else
                    tg.Set_G_Attributes("KEY", BasicClasses)
                    defenAction = "1,2,1224996690830819360"
                End If
                tg.G_DicRow.Item(6) = defenAction
                ' Appending keeps each Dic_ActionConfiguration entry aligned with its newly added
                ' row.
                Dic_ActionConfiguration.Add(tg)
                If Not IsNothing(OPTdic) AndAlso OPTdic.Count <> 0 Then
                    If OPTdic.ContainsKey(DIModuFre.Nodes(Kkr).LoopAddr) Then
                        Dim t As Integer = -1
                        If Integer.TryParse(OPTdic(DIModuFre.Nodes(Kkr).LoopAddr), t) Then
                            ' A loop address found in OPTdic marks the column AddColumnConfig
                            ' recorded for it, in both the tag and the cell.
                            tg.G_DicRow.Add(t, "对应场景")
                            _grd.Cell(RowC + Kkr, t).Text = "对应场景"
                        End If
                    End If
                End If
                _grd.Cell(RowC + Kkr, 3).Text = _SceneID.ToString
                _grd.Cell(RowC + Kkr, 4).Text = (Kkr + 1).ToString
                _grd.Cell(RowC + Kkr, 5).Text = DIModuFre.Nodes(Kkr).Name
                _grd.Cell(RowC + Kkr, 2).Text = "1"
                _grd.Cell(RowC + Kkr, 6).Text = defenAction
                ' _SceneID is shared across calls and rises by one per row. Starting at 5, three
                ' rows get 5, 6 and 7, and the next call starts at 8.
                _SceneID += 1
                _grd.Cell(RowC + Kkr, 7).WrapText = True
            Next
        Next
        ' The column-1 merge runs only if interfaces were given, and spans from the first new row
        ' to the last grid row.
        If nterace_DI.Count > 0 Then
            _grd.Range(BeginRowC, 1, _grd.Rows - 1, 1).Merge()
            _grd.Range(BeginRowC, 1, _grd.Rows - 1, 1).Locked = True
        End If

        ' Alignment starts at row 6, but combo boxes from column 6 and check boxes in column 2
        ' start at row 7, the first data row.
        _grd.Range(6, 0, _grd.Rows - 1, _grd.Cols - 1).Alignment = AlignmentEnum.CenterCenter
        _grd.Range(7, 6, _grd.Rows - 1, _grd.Cols - 1).CellType = CellTypeEnum.ComboBox
        _grd.Range(7, 2, _grd.Rows - 1, 2).CellType = CellTypeEnum.CheckBox
    End Sub

    ''' <summary>
    ''' 2023添加设备结构创建展示
    ''' </summary>
    ''' <param name="moduStrName"></param>
    ''' <param name="nterace_DI"></param>
    ''' <param name="OPTdic"></param>
    Public Sub ShowSwitch2(moduStrName As String, nterace_DI As List(Of DeviceChildNodeClass), Optional OPTdic As Dictionary(Of String, String) = Nothing)
        ' Places one row per node of each input interface. When a HOSTSERVICE block exists in
        ' column 1, rows are inserted at its first row so they sit above it; otherwise they are
        ' appended.
        Dim RowC As Integer
        Dim BeginRowC As Integer
        BeginRowC = _grd.Rows
        Dim DIModuFre As DeviceChildNodeClass
        Dim FirstRowC As Integer
        Dim defenAction As String = "1,1,0"
        For Jj As Integer = 0 To nterace_DI.Count - 1 Step 1
            DIModuFre = nterace_DI(Jj)
            ' The HOSTSERVICE block is looked up again for each interface. Earlier insertions push
            ' it down, so the next interface's rows land after the previous ones.
            Dim tabRangefirstrowNAME As CtabRange = GetRowDevNametabRange("HOSTSERVICE", 1)
            If IsNothing(tabRangefirstrowNAME) Then
                BeginRowC = _grd.Rows
            Else
                BeginRowC = tabRangefirstrowNAME.fr
            End If
            RowC = BeginRowC
            For Kkr As Integer = 0 To DIModuFre.Nodes.Count - 1 Step 1
                RowC = BeginRowC + Kkr
                Dim tg As New TableRowTag
                ' Host modules use DRY and also overwrite the node's DefaultClass with it. Other
                ' modules take the class and default action from the node's DefaultClass, and
                ' PROTOCOL_VER "003" changes the KEY action.
                If moduStrName.Equals(hostname) Then
                    tg.Set_G_Attributes("DRY", BasicClasses)
                    DIModuFre.Nodes(Kkr).DefaultClass = "DRY"
                    defenAction = "1,1,1152921504606846976"
                Else
                    If DIModuFre.Nodes(Kkr).DefaultClass.Equals("KEY") Then
                        tg.Set_G_Attributes("KEY", BasicClasses)
                        defenAction = "1,2,1224996690830819360"
                        If DIModuFre.PROTOCOL_VER.Equals("003") Then
                            defenAction = "1,2,1152921504606846976"
                        End If
                    ElseIf DIModuFre.Nodes(Kkr).DefaultClass.Equals("CARD") Then
                        tg.Set_G_Attributes(DIModuFre.Nodes(Kkr).DefaultClass, BasicClasses)
                        defenAction = "1365,1,1152921504606846976"
                    ElseIf DIModuFre.Nodes(Kkr).DefaultClass.Equals("SLIDER") Then
                        tg.Set_G_Attributes(DIModuFre.Nodes(Kkr).DefaultClass, BasicClasses)
                        defenAction = "2,1,1152921504606847008"
                    ElseIf DIModuFre.Nodes(Kkr).DefaultClass.Equals("RKEY") Then
                        tg.Set_G_Attributes(DIModuFre.Nodes(Kkr).DefaultClass, BasicClasses)
                        defenAction = "4,12,1152921504606847008"
                    Else
                        tg.Set_G_Attributes(DIModuFre.Nodes(Kkr).DefaultClass, BasicClasses)
                        defenAction = "1,1,1152921504606846976"
                    End If

                End If
                tg.G_DevNodeName = DIModuFre.Name
                ' LoopAddr must be integer text here because CInt converts it; "3" gives node
                ' index 3, and the same text fills column 4.
                tg.G_DevNodeIndex = CInt(DIModuFre.Nodes(Kkr).LoopAddr)
                tg.G_DevModeName = moduStrName
                tg.G_DicRow.Add(2, "1")
                tg.G_DicRow.Add(6, defenAction)
                tg.G_DicRow.Add(3, _SceneID)
                tg.G_DicRow.Add(4, DIModuFre.Nodes(Kkr).LoopAddr)
                tg.G_DicRow.Add(5, DIModuFre.Nodes(Kkr).DefaultAliasName)

                ' Appending past the end adds the tag to the end of the list. Inserting inside the
                ' grid puts it at RowC - 7, which keeps list index i matched to grid row i+7.
                If RowC >= _grd.Rows Then
                    _grd.AddItem("", True)
                    Dic_ActionConfiguration.Add(tg)
                Else
                    ' The row's lock state is saved, cleared so InsertRow can run, and then
                    ' restored onto the pushed-down original row.
                    Dim rowread As Boolean = _grd.Row(RowC).Locked
                    _grd.Row(RowC).Locked = False
                    _grd.InsertRow(RowC, 1)
                    _grd.Row(RowC + 1).Locked = rowread
                    Dic_ActionConfiguration.Insert(RowC - 7, tg)
                End If
                ' FirstRowC is set only for the first row added and anchors the
                ' column-1 merge.
                If FirstRowC = 0 Then
                    _grd.Cell(RowC, 1).Text = moduStrName
                    _grd.Cell(RowC, 1).WrapText = True
                    FirstRowC = RowC
                End If
                ' Only recorded columns numbered 9 or higher are marked, and that column is then
                ' hidden and locked.
                If Not IsNothing(OPTdic) AndAlso OPTdic.Count <> 0 Then
                    If OPTdic.ContainsKey(DIModuFre.Nodes(Kkr).LoopAddr) Then
                        Dim t As Integer = -1
                        If Integer.TryParse(OPTdic(DIModuFre.Nodes(Kkr).LoopAddr), t) Then
                            If t >= 9 Then
                                tg.G_DicRow.Add(t, "对应场景")
                                _grd.Cell(RowC, t).Text = "对应场景"
                                _grd.Column(t).Visible = False
                                _grd.Column(t).Locked = True
                            End If

                        End If
                    End If
                End If
                _grd.Cell(RowC, 3).Text = _SceneID.ToString
                _grd.Cell(RowC, 4).Text = DIModuFre.Nodes(Kkr).LoopAddr
                _grd.Cell(RowC, 5).Text = DIModuFre.Nodes(Kkr).DefaultAliasName
                _grd.Cell(RowC, 2).Text = "1"
                _grd.Cell(RowC, 6).Text = defenAction
                _SceneID += 1
                _grd.Cell(RowC, 7).WrapText = True

                ' Rows of an interface with this name are locked and get an empty action in both
                ' the cell and the tag.
                If DIModuFre.Name.Equals("语音") Then
                    _grd.Row(RowC).Locked = True
                    _grd.Cell(RowC, 6).Text = ""
                    tg.G_DicRow.Item(6) = ""
                End If


            Next
        Next
        ' The merge spans from the first row added to the last row written, which leaves any
        ' pushed-down HOSTSERVICE rows outside it. Any exception from the merge is ignored.
        If nterace_DI.Count > 0 Then
            Try
                _grd.Range(FirstRowC, 1, RowC, 1).Locked = False '跳过已经存在的设备
                _grd.Range(FirstRowC, 1, RowC, 1).Merge()
                _grd.Range(FirstRowC, 1, RowC, 1).Locked = True
            Catch ex As Exception

            End Try
        End If

        _grd.Range(6, 0, _grd.Rows - 1, _grd.Cols - 1).Alignment = AlignmentEnum.CenterCenter
        _grd.Range(7, 6, _grd.Rows - 1, _grd.Cols - 1).CellType = CellTypeEnum.ComboBox
        _grd.Range(7, 2, _grd.Rows - 1, 2).CellType = CellTypeEnum.CheckBox
    End Sub

    ''' <summary>
    ''' Takes the cell range at (r, c) and, according to selectstr, returns its first cell's text or
    ''' one of its bounds as text. Any other selector returns an empty string.
    ''' </summary>
    Public Function GetgrdRange(ByVal r As Integer, ByVal c As Integer, selectstr As tabRange) As String
        Dim valuestr As String = String.Empty
        Dim d As FlexCell.Range = _grd.Range(r, c, r, c)
        Select Case selectstr
            Case TableInteraction.tabRange.devname
                valuestr = _grd.Cell(d.FirstRow, d.FirstCol).Text '返回当前所在区域起始单元格的文本
            Case TableInteraction.tabRange.fc '返回当前所在区域起始列的列号
                valuestr = d.FirstCol
            Case TableInteraction.tabRange.lc
                valuestr = d.LastCol
            Case TableInteraction.tabRange.fr
                valuestr = d.FirstRow '返回当前所在区域起始行的行号
            Case TableInteraction.tabRange.lr
                valuestr = d.LastRow
            Case Else
        End Select
        Return valuestr
    End Function

    ''' <summary>
    ''' Walks column colint downward from startcrow. After a non-matching block, j jumps to that
    ''' block's last row, so the next step starts below it. The comparison uses String.Equals, which
    ''' stays case-sensitive under Option Compare Text. Returns Nothing when no block's name
    ''' matches.
    ''' </summary>
    Private Function GetRowDevNametabRange(ByVal devname As String, colint As Integer, Optional ByVal startcrow As Integer = 7) As CtabRange
        Dim crang As CtabRange = Nothing, cc As CtabRange
        For j As Integer = startcrow To _grd.Rows - 1 Step 1
            cc = New CtabRange(_grd, j, colint)
            If devname.Equals(cc.devname) Then
                crang = cc
                Exit For
            End If
            j = cc.lr
        Next
        Return crang
    End Function

    ''' <summary>
    ''' Does the same walk across row colint from column startcol, jumping to each block's last
    ''' column. Returns Nothing when no block matches.
    ''' </summary>
    Private Function GetCoLDevNametabRange(ByVal devname As String, colint As Integer, Optional ByVal startcol As Integer = 8) As CtabRange
        Dim crang As CtabRange = Nothing, cc As CtabRange
        For j As Integer = startcol To _grd.Cols - 1 Step 1
            cc = New CtabRange(_grd, colint, j)
            If devname.Equals(cc.devname) Then
                crang = cc
                Exit For
            End If
            j = cc.lc
        Next
        Return crang
    End Function


    ''' <summary>
    ''' 锁定表格自动刷新
    ''' </summary>
    Protected Friend Sub LockGridAutoRedraw()
        ' Calls nest: the first lock turns redraw off and inner ones only count. For example,
        ' lock, lock, unlock, unlock moves the count 1, 2, 1, 0, and the grid redraws only at the
        ' last unlock.
        If _grd Is Nothing Then Exit Sub
        If _autoRedraw = 0 Then _grd.AutoRedraw = False
        _autoRedraw += 1
    End Sub

    ''' <summary>
    ''' 解锁表格自动刷新
    ''' </summary>
    Protected Friend Sub UnLockGridAutoRedraw()
        If _grd Is Nothing Then Exit Sub
        _autoRedraw -= 1
        ' Redraw and refresh happen only when the count reaches exactly zero; a negative result
        ' sets the count back to zero.
        If _autoRedraw = 0 Then
            _grd.AutoRedraw = True
            _grd.Refresh()
        ElseIf _autoRedraw < 0 Then
            _autoRedraw = 0
        End If
    End Sub

    ''' <summary>
    ''' Highlights the clicked data row and column. Cell_x and Cell_y hold the previous click, whose
    ''' row and column are cleared to white first.
    ''' </summary>
    Private Sub Grid_Click(Sender As Object, e As EventArgs)
        Console.WriteLine(String.Format("Grid_Click{0}", _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text))

        Dim intx As Integer = _grd.ActiveCell.Row
        Dim inty As Integer = _grd.ActiveCell.Col

        If intx < 7 Then Exit Sub

        ' Clicks in header rows are ignored, and a repeated click on the same cell in column 5
        ' does nothing.
        If inty = 5 Then
            If Cell_x = intx AndAlso Cell_y = inty Then
                Exit Sub
            End If
        End If

        ' A stored position outside a grid that has since shrunk falls back to (0,0) before
        ' clearing.
        If Cell_x >= _grd.Rows OrElse Cell_y >= _grd.Cols Then Cell_x = 0 : Cell_y = 0
        _grd.Range(Cell_x, 0, Cell_x, _grd.Cols - 1).BackColor = Color.White
        _grd.Range(0, Cell_y, _grd.Rows - 1, Cell_y).BackColor = Color.White

        ' Clicks in columns 0–2 only clear the old highlight and do not become the stored
        ' position.
        If intx < 7 OrElse inty < 3 Then
            Exit Sub
        End If
        _grd.Range(intx, 2, intx, _grd.Cols - 1).BackColor = Color.LightBlue

        ' Only columns from 8 onward also get a column highlight, from row 4 down.
        If inty >= 8 Then _grd.Range(4, inty, _grd.Rows - 1, inty).BackColor = Color.LightBlue

        ' Checking after the blue fill lets invalid cells show their error colour over it. The
        ' active cell is painted pink last so it stays visible.
        CheckGridData()
        _grd.Cell(intx, inty).BackColor = Color.LightPink
        Cell_x = intx
        Cell_y = inty
    End Sub

    ''' <summary>
    ''' 检查数据格式
    ''' </summary>
    ''' <returns></returns>
    Public Function CheckGridData() As Boolean
        ' Scans data rows from row 7 and columns from column 6. Any cell whose text colour is
        ' DarkRed is painted OrangeRed and logged, and the result is False if at least one such
        ' cell is found.
        Dim re As Boolean = True
        Dim rint As Integer = _grd.Rows - 1
        For ir As Integer = 7 To rint
            For jj As Integer = 6 To _grd.Cols - 1
                If _grd.Cell(ir, jj).ForeColor = Color.DarkRed Then
                    _grd.Cell(ir, jj).BackColor = Color.OrangeRed
                    Console.WriteLine(String.Format("   r:{0} c:{1}  colname ：{2}  text：{3}", ir, jj, _grd.Cell(ir, 3).Text, _grd.Cell(ir, jj).Text))
                    re = False
                End If

            Next
        Next
        Return re
    End Function

End Class
