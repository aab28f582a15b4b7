' Handles editing of a FlexCell grid that lays out devices and their actions. Double-clicks open
' an edit dialog chosen by where the clicked cell is, and cell changes check the new text, paint
' the cell white or orange-red and store the text in the row's data. Grid rows from 7 down are
' action rows tied by position to Dic_ActionConfiguration: row r pairs with entry r - 7, so
' removing a row must also remove its entry. Column 7 of an action row holds service lines of the
' form "first,second" separated by line feeds. Valid lines add HOSTSERVICE rows through
' grdInsertServerRow, and grdRemoveServerRow deletes those rows once no row uses them, keeping
' _ServerAction and _ServerInsertRows in step. Row 5 from column 8 holds column aliases kept in
' ColumnAnothername.
Option Compare Text

Imports FlexCell
Imports Newtonsoft.Json
Imports System.Data.SQLite

Partial Public Class TableInteraction

    ''' <summary>
    ''' Picks one dialog by the active cell's position. Branches are tested in order, so a cell that
    ''' matches two conditions only gets the first, and a cell outside every branch does nothing.
    ''' </summary>
    Private Sub Grid_DoubleClick(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        Console.WriteLine(String.Format("Grid_DoubleClick{0}", _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text))

        If _grd.ActiveCell.Row = 1 AndAlso _grd.ActiveCell.Col = 1 Then
            ' Cell (1,1) opens the power-supply dialog, which is handed the action list, the
            ' device models and the grid before it is shown.
            Dim Psforms = New PowerSupply
            Psforms.G_ActionConfiguration = Dic_ActionConfiguration
            Psforms.ParseDeviceList(Dic_Devicemodel, _grd)

            If Not Psforms.ShowDialog() = DialogResult.OK Then Exit Sub

        ElseIf _grd.ActiveCell.Row > 6 AndAlso _grd.ActiveCell.Col = 1 Then
            ' Column 1 of an action row and row 1 from column 8 both lead into the same
            ' device-property editor, with the device name looked up from the clicked position.
            Dim a = GetgrdRange(_grd.ActiveCell.Row, 1, tabRange.devname)
            ModifyingDeviceInformationGroup(a)

        ElseIf _grd.ActiveCell.Row = 1 AndAlso _grd.ActiveCell.Col >= 8 Then
            '修改设备类型
            Dim a = GetgrdRange(_grd.ActiveCell.Row, _grd.ActiveCell.Col, tabRange.devname)
            ModifyingDeviceInformationGroup(a)

        ElseIf _grd.ActiveCell.Row = 5 AndAlso _grd.ActiveCell.Col = 1 Then
            '修补设备名称表
            Dim fr As New DeviceListFrom
            ' The current name-table text seeds the dialog. It is replaced with the dialog result
            ' only on OK and left as it was on cancel.
            Dim a = Me._grd.Cell(5, 1).Text.Trim
            fr.SetDevnameTotable(a, Dic_Devicemodel)
            If Not fr.ShowDialog = DialogResult.OK Then
                Exit Sub
            Else
                Me._grd.Cell(5, 1).Text = fr.G_result
            End If

        ElseIf _grd.ActiveCell.Row >= 7 AndAlso _grd.ActiveCell.Col = 6 Then
            ' Condition cells (column 6 of action rows) open the dialog only when they already
            ' hold text.
            If String.IsNullOrEmpty(_grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text) Then Exit Sub
            Dim fc As New ExecutionCondition
            fc.DicDevicemodel = Dic_Devicemodel
            fc.G_grid = _grd
            fc.G_ActionConfiguration = Dic_ActionConfiguration
            fc.g_BasicClasses = BasicClasses
            fc.G_Row = _grd.ActiveCell.Row
            ' The cell's Tag keeps the condition details as a JSON object of string pairs. When
            ' that yields Nothing, an empty dictionary is used so the dialog always gets one to
            ' fill.
            fc.G_celltag = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(_grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Tag)

            If IsNothing(fc.G_celltag) Then
                fc.G_celltag = New Dictionary(Of String, String)
            End If
            fc.G_ConfigActionConcitons = Condictions
            fc.G_input = _grd.Cell(_grd.ActiveCell.Row, 6).Text
            ' Action row r reads entry r - 7 of the action list, e.g. row 9 uses entry 2, so the
            ' list must stay in the same order as the rows.
            fc.G_ModeDevType = Dic_ActionConfiguration(_grd.ActiveCell.Row - 7).G_KeyType.ToArray

            If Not fc.ShowDialog = DialogResult.OK Then
                Exit Sub
            Else
                ' On OK both the JSON Tag and the visible text are rewritten, keeping them in
                ' step.
                _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Tag = JsonConvert.SerializeObject(fc.G_celltag)
                _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text = fc.G_Result
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the service dialog for the host's HOSTSERVICE node and applies its result to the grid.
    ''' A valid empty result returns True with nothing inserted. A valid non-empty result inserts
    ''' one service row per line but still returns False, as do cancel and invalid data.
    ''' </summary>
    Public Function AddServiceRow() As Boolean
        Dim a = New ServiceAttribute
        a.G_input = ""
        a.G_hostNode = Nothing
        ' This loop keeps going after a match, so the last HOSTSERVICE node is handed to the
        ' dialog; the loop below stops at the first one.
        For Each Item As DeviceChildNodeClass In Dic_Devicemodel(hostname).Nodes
            If Item.Name.Equals("HOSTSERVICE") Then
                a.G_hostNode = Item
            End If
        Next


        If Not a.ShowDialog() = DialogResult.OK Then
            Return False
        End If
        Dim G_MODE As DeviceChildNodeClass = Nothing
        For Each Item As DeviceChildNodeClass In Dic_Devicemodel(hostname).Nodes
            If Item.Name.Equals("HOSTSERVICE") Then

                G_MODE = Item
                Exit For
            End If
        Next


        ' Validation against the HOSTSERVICE node decides whether anything is applied; invalid
        ' text changes nothing.
        If ServiceAttribute.CheckDataIsOk(a.G_result, G_MODE) Then
            If String.IsNullOrEmpty(a.G_result) Then
                Dim str2 = a.G_result.Trim.Split(vbLf)
                For Each ite In str2
                    grdRemoveServerRow(ite)
                Next
                Return True
            End If
            ' Each line is split at commas and its first two parts become the two service fields
            ' passed to grdInsertServerRow. A line without a comma makes sitem(1) raise an index
            ' error, which is not caught here.
            Dim srr = a.G_result.Split(vbLf)


            ''新增配置
            For Each Item As String In srr

                Dim sitem = Item.Split(",")
                grdInsertServerRow(hostname, "HOSTSERVICE", sitem(0), "SERVICE", sitem(1), G_MODE)

            Next

        End If
        Return False

    End Function

    ''' <summary>
    ''' Edits a device's properties through the AddPeripherals dialog. Before showing it, the method
    ''' links each DI loop address found in the device's rows to the DO column marked "对应场景" in that
    ''' row. After OK it renames the device in the grid and the action list, and moves the "对应场景"
    ''' marks to the columns chosen in the dialog. Nothing happens for an empty name, an empty host
    ''' name, the host itself or HOSTSERVICE.
    ''' </summary>
    Public Sub ModifyingDeviceInformationGroup(devname As String)
        '修改设备属性

        If String.IsNullOrEmpty(devname) OrElse String.IsNullOrEmpty(hostname) Then Exit Sub

        If devname.Equals(hostname) Then MsgBox("主机不可修改设备属性!!") : Exit Sub
        If devname.Equals("HOSTSERVICE") Then MsgBox("服务不可修改设备属性!!") : Exit Sub

        ' Maps each DO column index of the device to its row-4 text, which serves as the column's
        ' label when matching the dialog's choices.
        Dim ColumnInterlockAddr = New Dictionary(Of Integer, String) '对应场景序列

        ' Maps each action row of the device to the loop address in its column 4, when that
        ' address equals a DI child's LoopAddr.
        Dim InterlockAddrzhuozhao = New Dictionary(Of Integer, String) '对应
        ' Maps each DI loop address to the row-4 label of the DO column marked "对应场景" for it, or
        ' to "" when none is marked.
        Dim Altername = New Dictionary(Of String, String) '对应
        ' This is the device's column range in header row 1, searched from column 8. The DO block
        ' is then searched in row 2, starting at the device's first column, and kept only when it
        ' lies within the device's columns.
        Dim locationdicColumn = GetCoLDevNametabRange(devname, 1, 8)
        ' Holds the device's first column in row 1, not a row. It stays 0 when the device is not
        ' found in row 1.
        Dim OLDTriggerNumberRow As Integer
        Dim devlc As Integer
        ' In a single-line If every colon-separated statement is conditional, so the DO search
        ' only runs when the device was found, and it starts at the device's first column.
        If Not IsNothing(locationdicColumn) Then OLDTriggerNumberRow = locationdicColumn.fc : devlc = locationdicColumn.lc : locationdicColumn = GetCoLDevNametabRange("DO", 2, locationdicColumn.fc)
        ' A DO block that begins after the device's last column belongs to another device, so it
        ' is dropped.
        If Not IsNothing(locationdicColumn) AndAlso locationdicColumn.fc > devlc Then locationdicColumn = Nothing
        'DO指令
        If Not IsNothing(locationdicColumn) Then
            For index = locationdicColumn.fc To locationdicColumn.lc
                ColumnInterlockAddr.Add(index, _grd.Cell(4, index).Text)
            Next
        End If
        Dim Resultmodel = Dic_Devicemodel(devname)
        ' Finds the device's row range in column 1 of the action rows, searching from row 7.
        Dim locationdic = GetRowDevNametabRange(devname, 1, 7)
        Dim OPLDTriggerNumberRowR As Integer
        ' Stays 0 when the device has no action rows, which later code uses as its "no rows" test.
        If Not IsNothing(locationdic) Then OPLDTriggerNumberRowR = locationdic.fr
        If Not IsNothing(locationdic) Then
            For Each itemResultmodel As DeviceChildNodeClass In Resultmodel.Nodes
                ' Only the first node named "DI" is used; the Exit For below stops the search
                ' after it.
                If itemResultmodel.Name.Equals("DI") Then
                    For Each ItemDI As DeviceChildNode In itemResultmodel.Nodes
                        For index = locationdic.fr To locationdic.lr
                            Console.WriteLine(String.Format("{0}_{1}", _grd.Cell(index, 5).Text, ItemDI.Name))
                            ' A row is recorded when its column-4 text equals the loop address of
                            ' any DI child. A row already recorded is skipped, so each row keeps
                            ' the first address it matched.
                            If _grd.Cell(index, 4).Text.Equals(ItemDI.LoopAddr) Then
                                If InterlockAddrzhuozhao.ContainsKey(index) Then Continue For
                                InterlockAddrzhuozhao.Add(index, _grd.Cell(index, 4).Text)
                            End If
                        Next
                    Next
                    Exit For
                End If
            Next
            ' For each DI row, the DO columns are scanned and the first one whose cell in that row
            ' reads "对应场景" is taken. If an earlier row already mapped the same address, that
            ' earlier mapping is kept. Example: row 9 has address "3", column 12 reads "对应场景" and
            ' row 4 of column 12 holds "K2", giving Altername("3") = "K2".
            For Each ite In InterlockAddrzhuozhao
                For Each itme In ColumnInterlockAddr
                    If _grd.Cell(ite.Key, itme.Key).Text.Trim.Equals("对应场景") Then
                        If Altername.ContainsKey(ite.Value) Then Exit For

                        Altername.Add(ite.Value, itme.Value)

                        Exit For
                    End If
                Next
                If Not Altername.ContainsKey(ite.Value) Then Altername.Add(ite.Value, "")
            Next
        End If


        ' Using disposes the dialog on every exit path, including the early Exit Sub calls inside
        ' it.
        Using AddPeripheralsss As New AddPeripherals
        AddPeripheralsss.g_Devicemodel = Dic_Devicemodel
        AddPeripheralsss.g_grd = _grd
        ' These lookups read the grid as it stands before the dialog opens.
        AddPeripheralsss.g_Devintemp = GetDevLoopName("Temp", Nothing)
        AddPeripheralsss.g_DevRELAYrow = GetDevLoopName("RELAY", "PB_RELAY_DEVICE")
        AddPeripheralsss.g_Devinfraredrow = GetDevLoopName("INFRARED_FORWARD", Nothing)
        AddPeripheralsss.g_DevDimming = GetDevLoopName("Dimming", Nothing)

        AddPeripheralsss.g_Devin485fraredrow = GetDevLoopName("RS485_Curtain", Nothing)

        AddPeripheralsss.g_DevinCURTAINdrow = GetDevLoopName("CURTAIN", Nothing)
        AddPeripheralsss.g_Devservice = GetHOSTSERVICENumber()
        AddPeripheralsss.g_DevScenenumber = GetSceneNumbeAr()

        AddPeripheralsss.g_ColumnAnothername = Me.ColumnAnothername
        ' Passes the address-to-label mapping built above together with the device model, so the
        ' dialog starts from the current "对应场景" links.
        AddPeripheralsss.EditFeedbackLamp(Altername, Resultmodel)
        If Not AddPeripheralsss.ShowDialog = DialogResult.OK Then
            Exit Sub
        Else
            ' Writes the model's name into row 1 at the device's first column. When the device was
            ' not found in row 1, that column index is still 0.
            _grd.Cell(1, OLDTriggerNumberRow).Text = Resultmodel.Name
            ' Only when the device has action rows: every row in its range updates its action
            ' entry (row - 7), and column 1 of its first row gets the new name.
            If OPLDTriggerNumberRowR > 0 Then
                For index = locationdic.fr To locationdic.lr
                    Dic_ActionConfiguration(index - 7).G_DevModeName = Resultmodel.Name
                Next
                _grd.Cell(OPLDTriggerNumberRowR, 1).Text = Resultmodel.Name
            End If
            ' With no returned mapping, the renaming above is the whole change.
            If IsNothing(AddPeripheralsss.ResulDic) OrElse AddPeripheralsss.ResulDic.Count = 0 Then Exit Sub

            ' Redraw is held off while many cells and column flags change, and it is turned back
            ' on afterward.
            LockGridAutoRedraw()
            ' For each DI row whose address has a new choice, any column marked "对应场景" in that row
            ' is cleared, shown and unlocked. The column whose row-4 label equals the choice is
            ' then marked, hidden and locked. The clear comes before the mark in the same pass, so
            ' a column that is both old and new ends up marked. Visibility and lock apply to the
            ' whole column, not only this row.
            For Each ite In InterlockAddrzhuozhao
                If AddPeripheralsss.ResulDic.ContainsKey(ite.Value) Then
                    Dim resultAltername = AddPeripheralsss.ResulDic(ite.Value)
                    For Each itme In ColumnInterlockAddr
                        If _grd.Cell(ite.Key, itme.Key).Text.Trim.Equals("对应场景") Then
                            _grd.Cell(ite.Key, itme.Key).Text = ""
                            _grd.Column(itme.Key).Visible = True
                            _grd.Column(itme.Key).Locked = False
                        End If
                        If itme.Value.Equals(resultAltername) Then
                            _grd.Cell(ite.Key, itme.Key).Text = "对应场景"
                            _grd.Column(itme.Key).Visible = False
                            _grd.Column(itme.Key).Locked = True
                        End If
                    Next
                End If
            Next
            UnLockGridAutoRedraw()
        End If
        End Using
    End Sub
    ''' <summary>
    ''' Returns a code for the first node whose name matches, testing nodes in order: 1 for Temp, 2
    ''' for CURTAIN, 4 for either fresh-air or floor-heat name, 3 for "语音", and 0 when none matches.
    ''' Because of Option Compare Text, Select Case compares these names without regard to case.
    ''' Example: nodes CURTAIN then Temp give 2.
    ''' </summary>
    Private Function DetermineDeviceType(Resultmodel As DeviceModel) As Integer     '单独网关设备,需要单独配置
        Dim temptag As Integer = 0
        For Each itemResultmodel As DeviceChildNodeClass In Resultmodel.Nodes
            Select Case itemResultmodel.Name
                Case "Temp"
                    Return 1
                Case "CURTAIN"
                    Return 2
                Case "485FreshAir", "CLED_FRESHAIR"
                    Return 4 'FreshAir
                Case "485FloorHeat", "CLEDFLOORHEAT"
                    Return 4 'FloorHeat
                Case "语音"

                    Return 3

            End Select
        Next
        '无风机,无地暖

        Return temptag
    End Function

    Public Sub UnlockColumn(Resultmodel As DeviceModel, Optional mbool As Boolean = True)
        '解锁网关
        Select Case DetermineDeviceType(Resultmodel)
            Case 0

            Case 1

            Case 2

            Case 3

            Case 4

            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' Checks and stores a cell after it changes, chosen by row. Row 3 column 7 is clamped to a
    ''' whole number, action rows are checked per column, and row 5 from column 8 registers column
    ''' aliases. Any exception is caught and shown together with a, which records the stage reached:
    ''' 0 before any branch, 1 for action rows, 3 for column 6, 4 for column 7, 5 for device
    ''' columns. For example, a failure while handling column 7 shows "4_" followed by the message.
    ''' </summary>
    Private Sub Grid_CellChange(ByVal Sender As System.Object, ByVal e As FlexCell.Grid.CellChangeEventArgs)
        Console.WriteLine(String.Format("Grid_CellChange_{0}", _grd.Cell(e.Row, e.Col).Text))

        Dim a = 0
        Try

            ' Case 5 comes after Case Is >= 7 but is still reached, since 5 is below 7.
            Select Case e.Row
                Case 3

                    If 7 = e.Col Then

                        Dim I As Integer = 0
                        ' Text that is not a number, or a number outside -24 to 24, becomes 0.
                        ' CInt rounds a decimal such as "12.6" to 13 before the range test.
                        Try
                            I = CInt(_grd.Cell(3, 7).Text)
                            If I < -24 OrElse I > 24 Then I = 0
                        Catch ex As Exception
                            I = 0
                        End Try
                        _grd.Cell(3, 7).Text = I

                        ' Cell type and lock are set again each time the value is rewritten.
                        _grd.Cell(3, 7).CellType = CType(1, CellTypeEnum)
                        _grd.Cell(3, 7).Locked = False

                    End If

                Case Is >= 7
                    a = 1
                    '单个动作配置
                    If e.Col = 6 Then
                        '检查输入数据是否正确
                        a = 3

                        Dim tagtext = Dic_ActionConfiguration(e.Row - 7)
                        ' The text is judged against the condition list, the row's key types, its
                        ' action entry, the whole action list and the grid. Valid or not, the text
                        ' is stored in the row's data; only the colours differ.
                        If ExecutionCondition.CheckDataIsOk(_grd.Cell(e.Row, e.Col).Text, Condictions, Dic_ActionConfiguration(e.Row - 7).G_KeyType.ToArray, tagtext, Dic_ActionConfiguration, _grd) Then

                            _grd.Cell(e.Row, e.Col).BackColor = Color.White
                            Me.AddTableToTableRowTag(e.Row, e.Col, _grd.Cell(e.Row, e.Col).Text)
                            _grd.Cell(e.Row, e.Col).ForeColor = Color.Black

                        Else
                            _grd.Cell(e.Row, e.Col).BackColor = Color.OrangeRed
                            _grd.Cell(e.Row, e.Col).ForeColor = Color.DarkRed
                            Me.AddTableToTableRowTag(e.Row, e.Col, _grd.Cell(e.Row, e.Col).Text)
                        End If
                    ElseIf e.Col = 7 Then
                        a = 4
                        Dim G_MODE As DeviceChildNodeClass = Nothing

                        ' Services are checked against the first HOSTSERVICE node of the host
                        ' model.
                        For Each Item As DeviceChildNodeClass In Dic_Devicemodel(hostname).Nodes
                            If Item.Name.Equals("HOSTSERVICE") Then

                                G_MODE = Item
                                Exit For
                            End If
                        Next
                        If ServiceAttribute.CheckDataIsOk(_grd.Cell(e.Row, e.Col).Text, G_MODE) Then
                            _grd.Cell(e.Row, e.Col).BackColor = Color.White
                            _grd.Cell(e.Row, e.Col).ForeColor = Color.Black
                            ' The text returned here is what gets removed when the cell has been
                            ' emptied.
                            Dim WasteService = AddTableToTableRowTagX(e.Row, e.Col, _grd.Cell(e.Row, e.Col).Text)
                            ' An emptied service cell passes each line of that returned text to
                            ' grdRemoveServerRow, which keeps a service row while any action row
                            ' still lists it.
                            If String.IsNullOrEmpty(_grd.Cell(e.Row, e.Col).Text) Then

                                '没有新的数据、查找旧数据、移除数据
                                Dim str2 = WasteService.Trim.Split(vbLf)
                                For Each ite In str2
                                    grdRemoveServerRow(ite)
                                Next
                                Exit Sub
                            End If

                            ' Otherwise every line is inserted as a service row and no old lines
                            ' are removed on this path. As in AddServiceRow, a line without a
                            ' comma raises an index error.
                            Dim srr = _grd.Cell(e.Row, e.Col).Text.Split(vbLf)


                            ''新增配置
                            For Each Item As String In srr

                                Dim sitem = Item.Split(",")
                                grdInsertServerRow(hostname, "HOSTSERVICE", sitem(0), "SERVICE", sitem(1), G_MODE)

                            Next


                        Else
                            _grd.Cell(e.Row, e.Col).BackColor = Color.OrangeRed
                            _grd.Cell(e.Row, e.Col).ForeColor = Color.DarkRed
                            Me.AddTableToTableRowTagX(e.Row, e.Col, _grd.Cell(e.Row, e.Col).Text)
                        End If
                    ElseIf e.Col = 5 Then
                        ' Columns 5 and 2 are stored without any check.
                        Me.AddTableToTableRowTagtow(e.Row, e.Col, _grd.Cell(e.Row, e.Col).Text)
                    ElseIf e.Col = 2 Then
                        Me.AddTableToTableRowTagtow(e.Row, e.Col, _grd.Cell(e.Row, e.Col).Text)
                    ElseIf e.Col > 7 Then
                        a = 5

                        ' The device kind for a device column is read from header row 2.
                        Dim g_devname = New CtabRange(_grd, 2, e.Col)
                        Dim highpric = _grd.Cell(e.Row, e.Col).Text
                        Dim Tagdic = Dic_ActionConfiguration(e.Row - 7)

                        ' "DO" and "CURTAIN" headers are checked under the names LIGHT and
                        ' DRY_CURTAIN. String.Equals is case-sensitive here, since Option Compare
                        ' Text does not affect it.
                        If g_devname.devname.Equals("DO") Then

                            g_devname.devname = g_devname.devname.Replace("DO", "LIGHT")
                        ElseIf g_devname.devname.Equals("CURTAIN") Then

                            g_devname.devname = g_devname.devname.Replace("CURTAIN", "DRY_CURTAIN")
                        End If

                        '叠加值高级实现
                        If highpric.Equals("高级") Then
                            ' Typing "高级" opens the parameter dialog, seeded with the value stored
                            ' for this column (looked up by the column number as text, or "" when
                            ' none is stored). This path reads and writes the active cell rather
                            ' than e.Row and e.Col, so it relies on the changed cell being the
                            ' active one.
                            Dim actionParameters = New ActionParameter
                            actionParameters.g_DevNodename = Tagdic.G_DevNodeName

                            actionParameters.KeyName = _grd.Cell(_grd.ActiveCell.Row, 5).Text()

                            actionParameters.g_ExecutionMode = _grd.Cell(_grd.ActiveCell.Row, 6).Text
                            Dim ttext = String.Empty
                            Dim aas = String.Empty
                            If Tagdic.G_DicRow.ContainsKey(e.Col.ToString) Then
                                ttext = Tagdic.G_DicRow(e.Col.ToString)
                            Else
                                ttext = ""
                            End If
                            actionParameters.GetEquipmentParameter(g_devname.devname.ToUpper, ttext, BasicClasses)
                            ' On cancel, the stored value is checked again and put back; a value
                            ' containing "*" is shown through EstimateFilag, and other values are
                            ' shown as they are. On OK, the dialog result is checked and stored,
                            ' and its EstimateFilag form is shown. Both paths leave the Sub here,
                            ' skipping the check at the end of this case.
                            If Not actionParameters.ShowDialog() = DialogResult.OK Then
                                If ttext.Contains("*") Then
                                    highpric = EstimateFilag(ttext, g_devname.devname)
                                Else
                                    highpric = ttext
                                End If
                                CheckGridCellChangeIsOk(g_devname, ttext, e)
                                _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text = highpric
                                Exit Sub
                            Else
                                highpric = EstimateFilag(actionParameters.G_Result, g_devname.devname)
                                CheckGridCellChangeIsOk(g_devname, actionParameters.G_Result, e)
                                _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text = highpric
                                Exit Sub
                            End If
                        Else
                            ' When the typed text equals the display form of the stored value, the
                            ' full stored value is checked and kept instead of the shorter display
                            ' text. For example, a stored value containing "*" whose EstimateFilag
                            ' form equals the cell text is stored again unchanged. Any other text
                            ' is checked as typed.
                            If Tagdic.G_DicRow.ContainsKey(e.Col) Then
                                Dim highpric2 = Tagdic.G_DicRow(e.Col)
                                highpric2 = EstimateFilag(highpric2, g_devname.devname)
                                If Not String.IsNullOrEmpty(highpric) AndAlso highpric.Equals(highpric2) Then
                                    highpric = Tagdic.G_DicRow(e.Col)
                                End If
                            End If

                        End If
                        CheckGridCellChangeIsOk(g_devname, highpric, e)
                    End If


                Case 5
                    ' Row 5 holds an alias for a device column. Each column is identified as
                    ' "device*row-4 text*row-2 name", and its alias key is "device_alias".
                    ' Example: device "D1", row 4 "5", row 2 "DO" and alias "Lamp" store "D1_Lamp"
                    ' → "D1*5*DO".
                    If e.Col > 7 Then
                        Dim g_devname = New CtabRange(_grd, 1, e.Col)
                        Dim g_altername = New CtabRange(_grd, 2, e.Col)
                        Dim highpric = String.Format("{0}*{1}*{2}", g_devname.devname, _grd.Cell(4, e.Col).Text, g_altername.devname)
                        Dim lowpric = String.Format("{0}_{1}", g_devname.devname, _grd.Cell(5, e.Col).Text)
                        ' An alias key already in use is refused and the cell cleared, before the
                        ' column's old alias is removed. Retyping a column's current alias is
                        ' therefore also refused, and its old entry stays.
                        If Not String.IsNullOrEmpty(_grd.Cell(5, e.Col).Text) AndAlso ColumnAnothername.ContainsKey(lowpric) Then
                            MsgBox(String.Format("{0}:该别名已存在！请重新命名！", lowpric))
                            _grd.Cell(5, e.Col).Text = ""
                            Console.WriteLine(String.Format("{0}：{1}", e.Col, _grd.Cell(5, e.Col).Text))
                            Exit Sub
                        End If

                        ' Drops the column's previous alias. The Exit For right after Remove
                        ' matters, since changing a Dictionary while enumerating it throws on the
                        ' next step.
                        For Each ite In ColumnAnothername
                            If ite.Value.Equals(highpric) Then
                                ColumnAnothername.Remove(ite.Key)
                                Exit For
                            End If
                        Next
                        ' An emptied alias cell only removes the old alias.
                        If String.IsNullOrEmpty(_grd.Cell(5, e.Col).Text) Then Exit Sub
                        ColumnAnothername.Add(lowpric, highpric)

                    End If
            End Select


        Catch ex As Exception
            MsgBox(String.Format("{0}_{1}", a, ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Checks a device-column value and stores it in the row data whatever the outcome, painting
    ''' the cell white on success and orange-red otherwise. For the listed device kinds, compared in
    ''' upper case, ActionParameter.CheckDataIsOk is tried first and the unqualified CheckDataIsOk
    ''' is the fallback; other kinds use only the latter. The value stored is highpric, which may be
    ''' the full stored value rather than the cell text.
    ''' </summary>
    Sub CheckGridCellChangeIsOk(g_devname As CtabRange, highpric As String, e As FlexCell.Grid.CellChangeEventArgs)

        If (g_devname.devname.ToUpper.Equals("DIMMING") OrElse g_devname.devname.ToUpper.Equals("485MUSIC") OrElse g_devname.devname.ToUpper.Equals("INFRARED_FORWARD") OrElse g_devname.devname.ToUpper.Equals("PB_RELAY_DEVICE") OrElse g_devname.devname.ToUpper.Equals("PB_STRIP_DEVICE") OrElse g_devname.devname.ToUpper.Equals("PB_LED_DEVICE") OrElse g_devname.devname.ToUpper.Equals("DRY_CURTAIN") OrElse g_devname.devname.ToUpper.Equals("LIGHT") OrElse g_devname.devname.ToUpper.Equals("RELAY") OrElse g_devname.devname.ToUpper.Equals("TEMP") OrElse g_devname.devname.ToUpper.Equals("PB_LINE_CONTROL") OrElse g_devname.devname.ToUpper.Equals("485FloorHeat".ToUpper) OrElse g_devname.devname.ToUpper.Equals("485FreshAir".ToUpper) OrElse g_devname.devname.ToUpper.Equals("CLED_FRESHAIR".ToUpper) OrElse g_devname.devname.ToUpper.Equals("CLEDFLOORHEAT".ToUpper) OrElse g_devname.devname.ToUpper.Equals("DRY_NoCard".ToUpper) OrElse g_devname.devname.ToUpper.Equals("Dev_ColorTemp".ToUpper) OrElse g_devname.devname.ToUpper.Equals("RKEY".ToUpper) OrElse g_devname.devname.ToUpper.Equals("BLEMUSIC".ToUpper) OrElse g_devname.devname.ToUpper.Equals("RS485_Curtain".ToUpper) OrElse g_devname.devname.ToUpper.Equals("Carbon_Device".ToUpper) OrElse g_devname.devname.ToUpper.Equals("Dev_Energy_Monitor".ToUpper) OrElse g_devname.devname.ToUpper.Equals("Scene_Restore".ToUpper) OrElse g_devname.devname.ToUpper.Equals("Dev_VirtualGlobalSet".ToUpper) OrElse g_devname.devname.ToUpper.Equals("HOPO_Curtain".ToUpper) OrElse g_devname.devname.ToUpper.Equals("lock".ToUpper)) OrElse g_devname.devname.ToUpper.Equals("MUSIC".ToUpper) Then

            ' ActionParameter gets the upper-cased name, while the fallback gets the name as it
            ' stands.
            If ActionParameter.CheckDataIsOk(g_devname.devname.ToUpper, highpric, BasicClasses) Then

                _grd.Cell(e.Row, e.Col).BackColor = Color.White
                _grd.Cell(e.Row, e.Col).ForeColor = Color.Black
                Me.AddTableToTableRowTagtow(e.Row, e.Col, highpric)

            Else

                If (CheckDataIsOk(g_devname.devname, highpric)) Then

                    _grd.Cell(e.Row, e.Col).BackColor = Color.White
                    _grd.Cell(e.Row, e.Col).ForeColor = Color.Black
                    Me.AddTableToTableRowTagtow(e.Row, e.Col, highpric)
                Else
                    _grd.Cell(e.Row, e.Col).BackColor = Color.OrangeRed
                    _grd.Cell(e.Row, e.Col).ForeColor = Color.DarkRed
                    Me.AddTableToTableRowTagtow(e.Row, e.Col, highpric)
                End If

            End If
        Else
            If (CheckDataIsOk(g_devname.devname, highpric)) Then

                _grd.Cell(e.Row, e.Col).BackColor = Color.White
                _grd.Cell(e.Row, e.Col).ForeColor = Color.Black
                Me.AddTableToTableRowTagtow(e.Row, e.Col, highpric)
            Else
                _grd.Cell(e.Row, e.Col).BackColor = Color.OrangeRed
                _grd.Cell(e.Row, e.Col).ForeColor = Color.DarkRed
                Me.AddTableToTableRowTagtow(e.Row, e.Col, highpric)
            End If
        End If


    End Sub


#Region "服务删除"

    ''' <summary>
    ''' Removes the grid row of a service given as "first,second[,...]" once no action row still
    ''' uses it. The service key is the first two comma fields, and a string without a comma raises
    ''' an index error on str2(1).
    ''' </summary>
    Public Sub grdRemoveServerRow(serverstr As String)
        If String.IsNullOrEmpty(serverstr) Then Exit Sub
        Dim str2 = serverstr.Split(",")

        Dim serverhead = String.Format("{0},{1}", str2(0), str2(1))
        ' Any action row whose column 7 has a line beginning with the key keeps the service. This
        ' is a prefix test, so a line "S1,23" also counts as a use of "S1,2".
        For index = 7 To _grd.Rows - 1
            Dim onestr = _grd.Cell(index, 7).Text.Trim

            If String.IsNullOrEmpty(onestr.Trim) Then Continue For
            Dim Action() = onestr.Trim.Split(vbLf)

            For Each item In Action

                If item.Trim.IndexOf(serverhead) = 0 Then
                    Exit Sub
                End If
            Next
        Next
        ' _ServerAction maps a service key to its grid row; a key not found there is ignored.
        If _ServerAction.ContainsKey(serverhead) Then

            Dim ItemServerAction As Integer = _ServerAction(serverhead)
            ' The HOSTSERVICE block's range is read before the delete, so fr is its first row as
            ' it was.
            Dim locationdic = GetRowDevNametabRange("HOSTSERVICE", 1, 7)
            _grd.Row(ItemServerAction).Delete()
            ' If the deleted row was the block's first row and not the last grid row, the next row
            ' moves into its place and gets the "HOSTSERVICE" label. Column 1 is then merged again
            ' from there to the grid's last row, so the block is taken to run to the end. Example:
            ' in a 20-row grid, deleting row 19 leaves Rows = 19, equal to the index, so nothing
            ' is merged.
            If locationdic.fr = ItemServerAction AndAlso Not _grd.Rows = ItemServerAction Then
                '存在多行居中bug
                _grd.Cell(ItemServerAction, 1).Text = "HOSTSERVICE"


                _grd.Range(ItemServerAction, 1, _grd.Rows - 1, 1).Locked = False
                _grd.Range(ItemServerAction, 1, _grd.Rows - 1, 1).Merge()
                _grd.Range(ItemServerAction, 1, _grd.Rows - 1, 1).Merge()
                _grd.Range(ItemServerAction, 1, _grd.Rows - 1, 1).Locked = True
            End If

            ' Keeps the action list aligned with the rows, where row r is entry r - 7.
            Dic_ActionConfiguration.RemoveAt(ItemServerAction - 7)

            ' Each service whose row lies below the deleted one moves up one; deleting row 12
            ' turns an entry at 14 into 13.
            For index = 0 To _ServerAction.Count
                If _ServerAction.Values(index) > ItemServerAction Then
                    _ServerAction(_ServerAction.Keys(index)) -= 1
                End If
            Next
            _ServerAction.Remove(serverhead)

            ' Counts one fewer inserted service row.
            _ServerInsertRows -= 1



        End If
    End Sub
#End Region
End Class
