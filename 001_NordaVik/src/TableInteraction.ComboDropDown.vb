' Drives editing of a FlexCell grid where every row from 7 down is a data row, and grid row r is
' paired with the TableRowTag at Dic_ActionConfiguration(r - 7). Host-service rows are also
' tracked in _ServerAction under the key "node index,key type". grdInsertServerRow appends these
' rows, and ChangeTheServiceLineNumber re-derives their row numbers after rows move.
' GetComboDropDownDic builds per-device option lists, which Grid_ComboDropDown uses to fill the
' drop-down and CheckDataIsOk uses to validate typed values. Dropping a column 6 or 7 cell instead
' opens a dialog whose result is written back. SpecifySetting writes preset trigger codes and
' paired release rows, and Option Compare Text makes its Select Case text matches
' case-insensitive.
Option Compare Text
Imports ARSoft.Tools.Net
Imports ARSoft.Tools.Net.Dns
Imports Newtonsoft.Json
Imports System.Linq
Imports FlexCell

Partial Public Class TableInteraction
    ''' <summary>
    ''' Appends one host-service row unless _ServerAction already holds "DevNodeIndex,Keytype". For
    ''' example, index 3 with key type 12 gives "3,12", and a repeat call with that pair does
    ''' nothing. The recorded row is _grd.Rows before AddItem, which is the index the new row
    ''' receives.
    ''' </summary>
    Sub grdInsertServerRow(DevModeName As String, DevNodeName As String, DevNodeIndex As Integer, rowtype As String, Keytype As String, hostNode As DeviceChildNodeClass)
        Dim str As String = String.Format("{0},{1}", DevNodeIndex, Keytype)
        If _ServerAction.ContainsKey(str) Then
            Return
        Else
            Dim row As Integer
            row = _grd.Rows
            _ServerAction.Add(str, row)

        End If

        ' The tag mirrors the values written below into columns 2 to 6, so tag and grid start out
        ' equal.
        Dim RowTaghost As New TableRowTag

        Dim Servername As String = ServiceAttribute.Getservername(DevNodeIndex, hostNode)
        RowTaghost.G_DevNodeName = DevNodeName
        RowTaghost.G_DevNodeIndex = DevNodeIndex

        RowTaghost.G_DevModeName = DevModeName
        RowTaghost.Set_G_Attributes(rowtype, BasicClasses, Keytype)
        RowTaghost.G_DicRow.Add(2, "1")
        RowTaghost.G_DicRow.Add(6, String.Format("{0},1,0", Keytype))
        RowTaghost.G_DicRow.Add(3, _SceneID)

        RowTaghost.G_DicRow.Add(4, DevNodeIndex.ToString)
        RowTaghost.G_DicRow.Add(5, Servername)

        ' Looked up before AddItem, so it covers only the HOSTSERVICE rows that already exist. It
        ' is Nothing for the first such row, and then column 1 is left unmerged.
        Dim tabrange As CtabRange = GetRowDevNametabRange("HOSTSERVICE", 1, 7)
        _grd.AddItem("", True)
        ' Added right after AddItem so grid row r keeps matching Dic_ActionConfiguration(r - 7).
        Dic_ActionConfiguration.Add(RowTaghost)
        Dim iserverrow As Integer = _grd.Rows - 1
        _grd.Cell(iserverrow, 1).Text = String.Format("{0}", DevNodeName)

        _grd.Cell(iserverrow, 3).Text = _SceneID.ToString
        _grd.Cell(iserverrow, 4).Text = DevNodeIndex.ToString
        _grd.Cell(iserverrow, 5).Text = Servername

        _grd.Cell(iserverrow, 2).Text = "1"
        _grd.Cell(iserverrow, 6).Text = String.Format("{0},1,0", Keytype)
        ' Each inserted row takes the current _SceneID, so consecutive inserts get consecutive
        ' ids.
        _SceneID = _SceneID + 1
        If Not IsNothing(tabrange) Then
            ' Column 1 is unlocked only for the merge and then relocked, so all service rows share
            ' one device-name cell that stays read-only.
            _grd.Range(tabrange.fr, 1, iserverrow, 1).Locked = False
            _grd.Range(tabrange.fr, 1, iserverrow, 1).Merge()
            _grd.Range(tabrange.fr, 1, iserverrow, 1).Locked = True

        End If

        _ServerInsertRows += 1
        ' Reapplies formatting over every row, including the new one: centering from row 6, text
        ' boxes from column 6, and combo boxes in column 2 from row 7.
        _grd.Range(6, 0, _grd.Rows - 1, _grd.Cols - 1).Alignment = AlignmentEnum.CenterCenter
        _grd.Range(7, 6, _grd.Rows - 1, _grd.Cols - 1).CellType = CellTypeEnum.TextBox
        _grd.Range(7, 2, _grd.Rows - 1, 2).CellType = CellTypeEnum.ComboBox
    End Sub
    ''' <summary>
    ''' For each row in the HOSTSERVICE range, joins column 4 with the first comma part of column 6
    ''' and maps the result to that row. For example, "3" and "12,1,0" give "3,12", the same key
    ''' grdInsertServerRow builds. Entries are added or overwritten.
    ''' </summary>
    Public Sub ChangeTheServiceLineNumber()
        Dim tabrange As CtabRange = GetRowDevNametabRange("HOSTSERVICE", 1, 7)
        If IsNothing(tabrange) Then
            Return
        End If
        Dim str As String
        Dim strspit As String()
        For i As Integer = tabrange.fr To tabrange.lr
            str = _grd.Cell(i, 4).Text.Trim
            strspit = _grd.Cell(i, 6).Text.Trim.Split(",")
            str = String.Format("{0},{1}", str, strspit(0))
            _ServerAction(str) = i
        Next
    End Sub
    ''' <summary>
    ''' Copies text into the tag of grid row `row`, found at index row - 7. Empty or Nothing text is
    ''' ignored, so this never clears a stored value.
    ''' </summary>
    Private Sub AddTableToTableRowTag(row As Integer, col As Integer, text As String)
        If String.IsNullOrEmpty(text) Then
            Return
        End If
        Dim rowtaga As TableRowTag = Dic_ActionConfiguration(row - 7)
        If rowtaga.G_DicRow.ContainsKey(col.ToString) Then
            rowtaga.G_DicRow(col.ToString) = text
        Else
            rowtaga.G_DicRow.Add(col.ToString, text)
        End If

    End Sub
    ''' <summary>
    ''' Same lookup as AddTableToTableRowTag, but empty text is stored too, so it can blank a stored
    ''' value.
    ''' </summary>
    Private Sub AddTableToTableRowTagtow(row As Integer, col As Integer, text As String)

        Dim rowtaga As TableRowTag = Dic_ActionConfiguration(row - 7)
        If rowtaga.G_DicRow.ContainsKey(col.ToString) Then
            rowtaga.G_DicRow(col.ToString) = text
        Else
            rowtaga.G_DicRow.Add(col.ToString, text)
        End If
    End Sub
    ''' <summary>
    ''' Stores text like AddTableToTableRowTagtow and returns the value it replaced, or an empty
    ''' string when the column had no entry.
    ''' </summary>
    Private Function AddTableToTableRowTagX(row As Integer, col As Integer, text As String) As String
        Dim rowtaga As TableRowTag = Dic_ActionConfiguration(row - 7)
        Dim oldstr As String = String.Empty
        If String.IsNullOrEmpty(text) Then
            If rowtaga.G_DicRow.ContainsKey(col.ToString) Then
                oldstr = rowtaga.G_DicRow(col.ToString)
            End If
        End If
        If rowtaga.G_DicRow.ContainsKey(col.ToString) Then
            oldstr = rowtaga.G_DicRow(col.ToString)
            rowtaga.G_DicRow(col.ToString) = text
        Else
            rowtaga.G_DicRow.Add(col.ToString, text)
        End If
        Return oldstr
    End Function
    ''' <summary>
    ''' Builds a fresh map from upper-case device type to its drop-down options. Grid_ComboDropDown
    ''' and CheckDataIsOk each rebuild it on every call.
    ''' </summary>
    Public Function GetComboDropDownDic() As Dictionary(Of String, List(Of String))
        Dim rtD As New Dictionary(Of String, List(Of String))
        Dim hDeviceNames() As String = {"RELAY", "RS485_Curtain".ToUpper, "LIGHT", "CURTAIN", "DRY_CURTAIN", "DIMMING", "TEMP", "DO", "INFRARED_FORWARD", "CLED_FRESHAIR", "CLEDFLOORHEAT", "485FreshAir".ToUpper, "485FloorHeat".ToUpper, "PB_LINE_CONTROL", "PB_LED_DEVICE", "PB_STRIP_DEVICE", "PB_RELAY_DEVICE", "DRY_NoCard".ToUpper, "Dev_ColorTemp".ToUpper, "RKEY".ToUpper,
             "Dev_Energy_Monitor".ToUpper, "BLEMUSIC".ToUpper, "Carbon_Device".ToUpper, "HOPO_Curtain".ToUpper, "Scene_Restore".ToUpper, "Dev_VirtualGlobalSet".ToUpper, "LOCK".ToUpper}
        For Each str As String In hDeviceNames
            Dim strlist As New List(Of String)
            Select Case str
                Case "RELAY", "PB_RELAY_DEVICE"
                    ' Each enum value becomes one single-character option through Chr.
                    For Each iitem In [Enum].GetValues(GetType(TableInteraction.TableColSwitchKeyDate))
                        strlist.Add(Chr(iitem))
                    Next
                Case "RS485_Curtain".ToUpper, "CURTAIN", "DRY_CURTAIN"
                    Dim strarray() As String = {"开", "关", "停", "互切"}
                    strlist.AddRange(strarray)
                Case "DIMMING", "PB_LINE_CONTROL", "PB_STRIP_DEVICE", "PB_LED_DEVICE"
                    ' The first and last entries are characters made from fixed codes;
                    ' CheckDataIsOk accepts exactly these two alongside the integers 0 to 100.
                    Dim strarray() As String = {Chr(-23592).ToString, "5", "20", "50", Chr(-24116).ToString}
                    strlist.AddRange(strarray)
                Case "TEMP", "CLEDFLOORHEAT", "485FloorHeat".ToUpper
                    Dim strarray() As String = {"开26度", "关"}
                    strlist.AddRange(strarray)
                Case "INFRARED_FORWARD"
                    Dim strarray() As String = {"开电视", "关电视", "静音", "加音量", "减音量"}
                    strlist.AddRange(strarray)
                Case "485FreshAir".ToUpper, "CLED_FRESHAIR"
                    Dim strarray() As String = {"开", "关"}
                    strlist.AddRange(strarray)
                Case "DO", "LIGHT"
                    Dim strarray() As String = {"开", "关", "闪", "对应场景"}
                    strlist.AddRange(strarray)
            End Select
            ' Checked case by case, every device ends with 高级. Types with a Case branch get it
            ' after their options, and each type without one is either in the exclusion list or is
            ' LOCK, so its list holds only 高级.
            If Not (strlist.Count <= 0 AndAlso Not str.Equals("DRY_NoCard".ToUpper) AndAlso Not str.Equals("HOPO_Curtain".ToUpper) AndAlso Not str.Equals("Dev_ColorTemp".ToUpper) AndAlso Not str.Equals("Carbon_Device".ToUpper) AndAlso
                Not str.Equals("RKEY".ToUpper) AndAlso Not str.Equals("BLEMUSIC".ToUpper) AndAlso Not str.Equals("Scene_Restore".ToUpper) AndAlso Not str.Equals("Dev_VirtualGlobalSet".ToUpper) AndAlso Not str.Equals("Dev_Energy_Monitor".ToUpper)) OrElse str.Equals("LOCK".ToUpper) Then
                strlist.Add("高级")
            End If

            rtD.Add(str, strlist)
        Next

        Return rtD
    End Function
    ''' <summary>
    ''' Every drop-down starts from an emptied first combo box; what follows depends on the row and
    ''' the active column.
    ''' </summary>
    Private Sub Grid_ComboDropDown(ByVal Sender As Object, ByVal e As Grid.ComboDropDownEventArgs)
        Console.WriteLine(String.Format("Grid_ComboDropDown{0}", _grd.Cell(e.Row, e.Col).Text))
        _grd.ComboBox(0).Items.Clear()
        Dim rtd As Dictionary(Of String, List(Of String)) = GetComboDropDownDic()
        Select Case e.Row
            ' Row 3 offers the integers -24 to 24, which is 49 items.
            Case 3
                Dim hh24 As Boolean = True
                For iitem = -24 To 24
                    _grd.ComboBox(0).Items.Add(iitem)
                Next
            ' On data rows, columns 6 and 7 open a dialog instead of filling the list, and any
            ' result other than OK leaves the cell unchanged.
            Case Is >= 7   'rowモード
                Console.WriteLine()
                If _grd.ActiveCell.Col = 6 Then
                    Dim fcExcutionCondtion As New ExecutionCondition
                    fcExcutionCondtion.G_grid = _grd
                    fcExcutionCondtion.DicDevicemodel = Dic_Devicemodel
                    fcExcutionCondtion.G_ActionConfiguration = Dic_ActionConfiguration
                    fcExcutionCondtion.g_BasicClasses = BasicClasses
                    fcExcutionCondtion.G_Row = _grd.ActiveCell.Row
                    ' The cell tag holds condition settings as JSON; SpecifySetting seeds row 7's
                    ' tag with defaults in the same format.
                    fcExcutionCondtion.G_celltag = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(_grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Tag)

                    If IsNothing(fcExcutionCondtion.G_celltag) Then
                        fcExcutionCondtion.G_celltag = New Dictionary(Of String, String)
                    End If
                    fcExcutionCondtion.G_ConfigActionConcitons = Me.Condictions
                    fcExcutionCondtion.G_input = _grd.Cell(_grd.ActiveCell.Row, 6).Text

                    ' The row's key types come from its tag at index row - 7.
                    fcExcutionCondtion.G_ModeDevType = Dic_ActionConfiguration(_grd.ActiveCell.Row - 7).G_KeyType.ToArray
                    If fcExcutionCondtion.ShowDialog <> DialogResult.OK Then
                        Return
                    End If
                    _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text = fcExcutionCondtion.G_Result
                    _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Tag = JsonConvert.SerializeObject(fcExcutionCondtion.G_celltag)

                ElseIf _grd.ActiveCell.Col = 7 Then
                    Dim ServiceAttribute As New ServiceAttribute
                    ServiceAttribute.G_input = _grd.Cell(_grd.ActiveCell.Row, 7).Text
                    ServiceAttribute.G_hostNode = Nothing
                    ' If several child nodes are named HOSTSERVICE, the last one is passed; if
                    ' none are, G_hostNode stays Nothing.
                    For Each itemdevnode As DeviceChildNodeClass In Dic_Devicemodel.Item(hostname).Nodes
                        If itemdevnode.Name.Equals("HOSTSERVICE") Then
                            ServiceAttribute.G_hostNode = itemdevnode
                        End If
                    Next
                    If ServiceAttribute.ShowDialog <> DialogResult.OK Then
                        Return
                    End If
                    _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text = ServiceAttribute.G_result
                ElseIf _grd.ActiveCell.Col > 7 Then  '拓朴图上操作
                    ' The device type of a column is read from header row 2, so a column under a
                    ' DIMMING header gets the dimming list.
                    Dim tabrange As New CtabRange(_grd, 2, _grd.ActiveCell.Col)
                    ' Music columns use a parameter dialog that gets column 5 as the key name and
                    ' column 6 as the execution mode.
                    If tabrange.devname.ToUpper.Equals("485MUSIC") OrElse tabrange.devname.ToUpper.Equals("MUSIC".ToUpper) Then  '音乐的
                        Dim fca As New ActionParameter
                        fca.KeyName = _grd.Cell(_grd.ActiveCell.Row, 5).Text
                        Dim dngNode As TableRowTag = Dic_ActionConfiguration(e.Row - 7)
                        fca.g_DevNodename = dngNode.G_DevNodeName
                        fca.g_ExecutionMode = _grd.Cell(_grd.ActiveCell.Row, 6).Text
                        fca.GetEquipmentParameter(tabrange.devname.ToUpper, _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text, Me.BasicClasses)
                        If fca.ShowDialog <> DialogResult.OK Then
                            Return
                        End If
                        _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text = fca.G_Result
                    Else
                        If rtd.ContainsKey(tabrange.devname.ToUpper) Then

                            Dim strlist As List(Of String) = rtd(tabrange.devname.ToUpper)
                            If IsNothing(strlist) Then
                                Return
                            End If
                            _grd.ComboBox(0).Items.AddRange(strlist.ToArray)
                        Else
                            ' Device types absent from the map fall back to the switch-key
                            ' characters, matching the Case Else branch of CheckDataIsOk.
                            For Each iitem In [Enum].GetValues(GetType(TableInteraction.TableColSwitchKeyDate))
                                _grd.ComboBox(0).Items.Add(Chr(iitem))

                            Next
                        End If

                    End If


                End If


        End Select
    End Sub

    ''' <summary>
    ''' Validates a typed value against the device's allowed values; an empty or Nothing value
    ''' always passes.
    ''' </summary>
    Public Function CheckDataIsOk(devname As String, datastr As String) As Boolean
        If String.IsNullOrEmpty(datastr) Then
            Return True
        End If
        Dim rtD As Dictionary(Of String, List(Of String)) = GetComboDropDownDic()
        Select Case devname.ToUpper
            Case "DIMMING", "PB_LINE_CONTROL", "PB_LED_DEVICE", "PB_STRIP_DEVICE"
                Dim val As Integer = -1
                ' "50" returns True and "abc" returns False. "101" parses but fails the 0 to 100
                ' range, leaves the Select and reaches the final Return False.
                If datastr.Equals(Chr(-23592).ToString) OrElse datastr.Equals(Chr(-24116).ToString) Then

                    Return True
                End If
                If Integer.TryParse(datastr, val) Then
                    If val > -1 AndAlso val < 101 Then
                        Return True
                    End If
                Else
                    Return False
                End If


            ' Types with an empty branch, here and in the branches below, leave the Select without
            ' returning, so any non-empty value for them reaches the final Return False.
            Case "485MUSIC"


            Case "TEMP", "RS485_Curtain".ToUpper, "CURTAIN", "DRY_CURTAIN", "485FloorHeat".ToUpper, "485FreshAir".ToUpper, "INFRARED_FORWARD", "RELAY", "DO", "LIGHT", "CLED_FRESHAIR", "CLEDFLOORHEAT"
                ' String.Equals is ordinal and ignores Option Compare, so the match is exact; 高级
                ' also passes because every list ends with it.
                For Each strsc As String In rtD(devname.ToUpper)
                    If strsc.Equals(datastr) Then
                        Return True
                    End If
                Next
                Return False
            Case "MUSIC".ToUpper
            Case "DRY_NoCard".ToUpper
            Case "Dev_ColorTemp".ToUpper
            Case "BLEMUSIC".ToUpper
            Case "HOPO_Curtain".ToUpper
            Case "Carbon_Device".ToUpper
            Case "Dev_Energy_Monitor".ToUpper
            Case "Scene_Restore".ToUpper
            Case "Dev_VirtualGlobalSet".ToUpper
            ' PB_RELAY_DEVICE is not listed above, so it is checked here against
            ' the switch-key characters.
            Case Else
                For Each iitem In [Enum].GetValues(GetType(TableInteraction.TableColSwitchKeyDate))
                    If datastr.Equals(Chr(iitem).ToString) Then
                        Return True
                    End If
                Next
        End Select
        Return False
    End Function

    Public Sub SpecifySetting(devname As String, cand As String)
        Dim tabrange As CtabRange = GetRowDevNametabRange(devname, 1, 7)

        If IsNothing(tabrange) Then
            Return
        End If
        Dim offsetrows As Integer = 0
        Dim dic As New Dictionary(Of String, String)
        ' Integer values are converted to strings on Add. Only row 7 receives this dictionary, as
        ' JSON in its column 6 tag, which the condition dialog then reads as G_celltag.
        dic.Add("50 可调下限设置(0-100)", 10)
        dic.Add("49 可调上限设置(0-100)", 90)
        dic.Add("48 主机调光百分比值(0-100)", 90)
        dic.Add("32 1-10V调光渐变时间", 21)
        dic.Add("33 A9恒压调光渐变时间", 21)
        dic.Add("34 A9PB调光渐变时间", 21)
        dic.Add("35 C12调光渐变时间", 21)
        dic.Add("36 灯带调光渐变时间", 21)
        dic.Add("C8PLC自带恒压调光渐变时间", 21)
        dic.Add("C8PLC外设恒压调光渐变时间", 21)
        dic.Add("7 设定音乐音量", 6)
        dic.Add("8 设定提示音音量", 6)
        dic.Add("9 设定门铃和欢迎词音量", 6)
        dic.Add("12 设定助眠音量", 6)
        dic.Add("10 设定全局音量上限", 6)
        ' Each paired case adds a companion row below the current one, so later original rows are
        ' reached at i + offsetrows. The loop still runs once per original row.
        For i = tabrange.fr To tabrange.lr
            Dim currentrow As Integer = i + offsetrows
            Dim mode As String = _grd.Cell(currentrow, 5).Text.Trim
            If currentrow = 7 Then
                _grd.Cell(currentrow, 6).Tag = JsonConvert.SerializeObject(dic)
            End If
            ' The trimmed column 5 text picks the preset, compared case-insensitively under Option
            ' Compare Text.
            Select Case mode
                Case "插卡"
                    _grd.Cell(currentrow, 7).Text = "1,1,0,1,"
                    _grd.Range(currentrow, 5, currentrow, 5).SelectCells()
                    ' AddSceneLine runs with the current row's column 5 selected, and the lines
                    ' after it fill currentrow + 1 as the card-removal row.
                    AddSceneLine("插卡", "")
                    _grd.Cell(currentrow + 1, 5).Text = "拔卡"
                    _grd.Cell(currentrow + 1, 7).Text = "1,2,1,2,"
                    If _grd.Cell(currentrow + 1, 6).Text.Contains("1365,1") Then  '去掉0，1，2，3的恒亮
                        _grd.Cell(currentrow + 1, 6).Text = "2730,1,1152921504606846976" '2730 除开所有的灭，2，  1152921504606846976 取消上次场景
                    Else
                        _grd.Cell(currentrow + 1, 6).Text = "2,1,1152921504606846976"   '1152921504606846976 取消上次场景
                    End If
                    offsetrows += 1
                Case "门铃"
                    ' The doorbell only gets a column 6 code; no row is added, so offsetrows is
                    ' unchanged.
                    _grd.Cell(currentrow, 6).Text = "1,1,1152921504606847520"
                Case "SOS按下"
                    ' The SOS press and release codes in column 7 differ only in the second field,
                    ' 1 versus 2, as in the card pair.
                    _grd.Range(currentrow, 5, currentrow, 5).SelectCells()
                    _grd.Cell(currentrow, 7).Text = "8,1,0,1,"
                    AddSceneLine("SOS按下", "")
                    _grd.Cell(currentrow + 1, 7).Text = "8,2,0,1,"
                    _grd.Cell(currentrow + 1, 5).Text = "SOS松开"
                    _grd.Cell(currentrow + 1, 6).Text = "2,1,1152921504606846976" '取消上次场景
                    offsetrows += 1
                Case "开门磁"
                    ' The door-sensor pair follows the same pattern, with 13 as the first field of
                    ' both codes.
                    _grd.Range(currentrow, 5, currentrow, 5).SelectCells()
                    _grd.Cell(currentrow, 7).Text = "13,1,0,1,"
                    AddSceneLine("开门磁", "")
                    _grd.Cell(currentrow + 1, 7).Text = "13,2,0,1,"
                    _grd.Cell(currentrow + 1, 5).Text = "关门磁"
                    _grd.Cell(currentrow + 1, 6).Text = "2,1,1152921504606846976" '取消上次场景
                    offsetrows += 1
                Case Else
                    ' Any other mode containing 滑动 becomes a left/right slide pair. Modes that
                    ' match nothing are left unchanged and add no row.
                    If _grd.Cell(currentrow, 5).Text.Contains("滑动") Then
                        _grd.Range(currentrow, 5, currentrow, 5).SelectCells()
                        AddSceneLine("左滑", "")
                        _grd.Cell(currentrow + 1, 5).Text = "右滑"
                        _grd.Cell(currentrow + 1, 6).Text = "1,1,1152921504606847008"
                        offsetrows += 1
                    End If

            End Select


        Next
    End Sub
End Class
