' Drives a FlexCell grid whose rows 0 to 6 are headers and whose rows from 7 down each pair with
' the TableRowTag at index row minus 7 in Dic_ActionConfiguration. Column 1 holds merged
' device-name blocks, and header rows 1 and 2 hold merged device and node-type blocks over the
' action columns from 8. Device node rows are inserted above the HOSTSERVICE block, while host
' service rows are appended at the end and tracked in _ServerAction by an "index,type" key so they
' can be removed or renumbered. Click, double-click and cell-change handlers highlight the
' selection, open editing dialogs and validate edits before storing them in the row's tag.
' LockGridAutoRedraw and UnLockGridAutoRedraw must be called in pairs around bulk changes.
Imports NordaVik.TableInteraction
Imports FlexCell
Imports Newtonsoft.Json
Partial Public Class TableInteraction
    ''' <summary>
    ''' Adds one grid row per child node of each given node class and writes the same values into
    ''' the row's cells and a new TableRowTag, so the grid and the tag list stay aligned. Rows go
    ''' directly above the HOSTSERVICE block when it exists, otherwise at the end. OPTdic maps a
    ''' node's LoopAddr to an action column number; a matching node gets "开" in that column, and the
    ''' column is hidden and locked. Every row consumes one _SceneID.
    ''' </summary>
    Public Sub ShowSwitch2(moduStrName As String, nterace_DI As List(Of DeviceChildNodeClass), Optional OPTdic As Dictionary(Of String, String) = Nothing)
        Dim DiOrDOrow, FirstRow, SyncRow As Integer
        DiOrDOrow = _grd.Rows
        For i = 0 To nterace_DI.Count - 1
            Dim DItag As DeviceChildNodeClass = nterace_DI(i)
            ' The HOSTSERVICE block is searched again for each node class because the rows
            ' inserted for the previous class push it down. Inserting at its current first row
            ' keeps the new rows contiguous and the service rows last.
            Dim ctab = GetRowDevNametabRange("HOSTSERVICE", 1)
            If IsNothing(ctab) Then
                DiOrDOrow = _grd.Rows
            Else
                DiOrDOrow = ctab.fr
            End If
            SyncRow = DiOrDOrow
            For nN = 0 To DItag.Nodes.Count - 1
                ' Example: with HOSTSERVICE starting at row 12, a class of three nodes fills rows
                ' 12, 13 and 14, and the service block moves down to 15.
                SyncRow = DiOrDOrow + nN
                Dim jtag As New TableRowTag
                jtag.G_DevNodeName = DItag.Name
                jtag.G_DevNodeIndex = nN + 1
                jtag.G_DevModeName = moduStrName
                ' Tag keys 2 to 6 mirror the cells of columns 2 to 6 written further down:
                ' checkbox value, scene ID, node number, alias and default execution condition.
                jtag.G_DicRow.Add(2, "1")
                jtag.G_DicRow.Add(6, "1,1,0")
                jtag.G_DicRow.Add(3, _SceneID)
                jtag.G_DicRow.Add(4, (nN + 1).ToString)
                jtag.G_DicRow.Add(5, DItag.Nodes(nN).DefaultAliasName)
                ' Rows for the host module get attribute class DRY; other nodes use their
                ' DefaultClass, or KEY when it is empty.
                If moduStrName.Equals(hostname) Then
                    jtag.Set_G_Attributes("DRY", BasicClasses)
                Else
                    If String.IsNullOrEmpty(DItag.Nodes((nN)).DefaultClass) Then
                        jtag.Set_G_Attributes("KEY", BasicClasses)
                    Else
                        jtag.Set_G_Attributes(DItag.Nodes((nN)).DefaultClass, BasicClasses)
                    End If
                End If
                ' Inserting into the grid and at SyncRow - 7 in Dic_ActionConfiguration together
                ' keeps the row-minus-7 mapping that every handler relies on; the append branch
                ' does the same at the end.
                If SyncRow < _grd.Rows Then
                    _grd.InsertRow(SyncRow, 1)
                    Dic_ActionConfiguration.Insert(SyncRow - 7, jtag)

                Else
                    _grd.AddItem("", True)
                    Dic_ActionConfiguration.Add(jtag)
                End If


                ' Only the very first row written gets the module name in column 1; that row
                ' becomes the top of the merged block formed after the loops.
                If i = 0 AndAlso nN = 0 Then
                    _grd.Cell(SyncRow, 1).Text = moduStrName
                    _grd.Cell(SyncRow, 1).WrapText = True
                    FirstRow = SyncRow
                End If
                If Not IsNothing(OPTdic) AndAlso Not OPTdic.Count = 0 Then
                    If OPTdic.ContainsKey(DItag.Nodes(nN).LoopAddr) Then
                        Dim ctl = -1
                        ' A value that does not parse as an integer is skipped, so that node gets
                        ' no preset action column.
                        If Integer.TryParse(OPTdic(DItag.Nodes(nN).LoopAddr), ctl) Then
                            jtag.G_DicRow.Add(ctl, "开")

                            _grd.Cell(SyncRow, ctl).Text = "开"
                            _grd.Column(ctl).Visible = False
                            _grd.Column(ctl).Locked = True
                        End If
                    End If
                End If
                _grd.Cell(SyncRow, 3).Text = _SceneID.ToString
                _grd.Cell(SyncRow, 4).Text = (nN + 1).ToString
                _grd.Cell(SyncRow, 5).Text = DItag.Nodes(nN).DefaultAliasName
                _grd.Cell(SyncRow, 2).Text = "1"
                _grd.Cell(SyncRow, 6).Text = "1,1,0"
                ' The scene counter advances once per row, after the cell has shown the current
                ' value, so consecutive rows get consecutive IDs.
                _SceneID += 1
                _grd.Cell(SyncRow, 7).WrapText = True
                ' Rows of the node class named "语音" are locked and get an empty execution
                ' condition in both the cell and the tag.
                If DItag.Name.Equals("语音") Then
                    _grd.Row(SyncRow).Locked = True
                    _grd.Cell(SyncRow, 6).Text = ""
                    jtag.G_DicRow.Item(6) = ""
                End If

            Next
        Next
        ' Merges column 1 from the first to the last written row under the module name, unlocking
        ' the range for the merge and locking it again. Any exception from the merge is discarded,
        ' so a failed merge leaves the rows in place but unmerged.
        If nterace_DI.Count > 0 Then
            Try
                _grd.Range(FirstRow, 1, SyncRow, 1).Locked = False
                _grd.Range(FirstRow, 1, SyncRow, 1).Merge()
                _grd.Range(FirstRow, 1, SyncRow, 1).Locked = True

            Catch ex As Exception

            End Try


        End If
        ' Formatting is reapplied over the whole grid because rows were inserted: cells are
        ' centered from row 6, condition and action columns from 6 become combo boxes, and column
        ' 2 of data rows becomes checkboxes.
        _grd.Range(6, 0, _grd.Rows - 1, _grd.Cols - 1).Alignment = AlignmentEnum.CenterCenter
        _grd.Range(7, 6, _grd.Rows - 1, _grd.Cols - 1).CellType = CellTypeEnum.ComboBox
        _grd.Range(7, 2, _grd.Rows - 1, 2).CellType = CellTypeEnum.CheckBox
    End Sub
    ''' <summary>
    ''' Builds a one-cell range at (r, c) and returns either that cell's text or one of the range's
    ''' bounds, depending on selectstr. Numeric bounds come back converted to strings, and an
    ''' unmatched selectstr returns an empty string.
    ''' </summary>
    Public Function GetgrdRange(r As Integer, c As Integer, selectstr As tabRange) As String
        Dim str = String.Empty
        Dim range As FlexCell.Range = _grd.Range(r, c, r, c)
        Select Case selectstr
            Case tabRange.devname
                str = _grd.Cell(range.FirstRow, range.FirstCol).Text
            Case tabRange.fc
                str = range.FirstCol
            Case tabRange.lc
                str = range.LastCol
            Case tabRange.fr
                str = range.FirstRow
            Case tabRange.lr
                str = range.LastRow
        End Select
        Return str
    End Function
    ''' <summary>
    ''' Walks column colint from startcrow and returns the first CtabRange whose devname equals
    ''' devname, or Nothing. After each miss, the loop index jumps to the range's last row, so Next
    ''' lands on the row after the block and each merged block is read once. For example, a block
    ''' spanning rows 7 to 9 is read at 7, and the scan continues at 10.
    ''' </summary>
    Private Function GetRowDevNametabRange(devname As String, colint As Integer, Optional startcrow As Integer = 7) As CtabRange
        Dim re As CtabRange = Nothing
        Dim ctabRange As CtabRange
        For i = startcrow To _grd.Rows - 1
            ctabRange = New CtabRange(_grd, i, colint)
            If devname.Equals(ctabRange.devname) Then
                re = ctabRange
                Exit For
            End If
            i = ctabRange.lr
        Next
        Return re
    End Function
    ''' <summary>
    ''' Does the same walk across columns. Here colint is the header row to read (1 for device
    ''' names, 2 for node types), the scan starts at column startcol, and after each miss it jumps
    ''' to the block's last column.
    ''' </summary>
    Private Function GetCoLDevNametabRange(devname As String, colint As Integer, Optional startcol As Integer = 8) As CtabRange
        Dim re As CtabRange = Nothing
        Dim ctabRange As CtabRange
        For i = startcol To _grd.Cols - 1
            ctabRange = New CtabRange(_grd, colint, i)
            If devname.Equals(ctabRange.devname) Then
                re = ctabRange
                Exit For
            End If
            i = ctabRange.lc
        Next
        Return re
    End Function
    ''' <summary>
    ''' Uses a nesting counter: only the outermost lock turns AutoRedraw off, and only the unlock
    ''' that brings _autoRedraw back to 0 turns it on and refreshes. Every lock therefore needs
    ''' exactly one unlock.
    ''' </summary>
    Protected Friend Sub LockGridAutoRedraw()
        If _grd Is Nothing Then Exit Sub
        If _autoRedraw = 0 Then _grd.AutoRedraw = False
        _autoRedraw += 1
    End Sub

    Protected Friend Sub UnLockGridAutoRedraw()
        If _grd Is Nothing Then Exit Sub
        _autoRedraw -= 1
        If _autoRedraw = 0 Then
            _grd.AutoRedraw = True
            _grd.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Clears the previous highlight by painting the remembered row and column white. It then
    ''' highlights the new selection only inside the editable area: the row from column 2, the
    ''' column from row 4 when it is an action column, and the cell itself in pink. Remembered
    ''' coordinates beyond the grid size, as after rows were removed, are first reset to 0 so the
    ''' white repaint stays in range.
    ''' </summary>
    Private Sub Grid_Click(ByVal Sender As Object, ByVal e As EventArgs)
        Dim r, c As Integer
        r = _grd.ActiveCell.Row
        c = _grd.ActiveCell.Col

        If Cell_x >= _grd.Rows OrElse Cell_y >= _grd.Cols Then
            Cell_x = 0 : Cell_y = 0
        End If

        _grd.Range(Cell_x, 0, Cell_x, _grd.Cols - 1).BackColor = Color.White
        _grd.Range(0, Cell_y, _grd.Rows - 1, Cell_y).BackColor = Color.White
        If r >= 7 AndAlso c >= 3 Then
            _grd.Range(r, 2, r, _grd.Cols - 1).BackColor = Color.LightBlue
            If c >= 8 Then
                _grd.Range(4, c, _grd.Rows - 1, c).BackColor = Color.LightBlue
            End If
            _grd.Cell(r, c).BackColor = Color.LightPink
            Cell_x = r
            Cell_y = c
        End If
    End Sub
    ''' <summary>
    ''' Dispatches on the clicked cell. A device-name cell in column 1 or in header row 1 opens the
    ''' device edit, and cell (5, 1) opens the device list dialog and stores its result. A non-empty
    ''' execution condition in column 6 of a data row opens the condition editor.
    ''' </summary>
    Private Sub Grid_DoubleClick(ByVal Sender As Object, ByVal e As EventArgs)
        If _grd.ActiveCell.Row > 6 AndAlso _grd.ActiveCell.Col = 1 Then
            Dim devname As String = GetgrdRange(_grd.ActiveCell.Row, 1, tabRange.devname)
            ModifyingDeviceInformationGroup(devname)
        ElseIf _grd.ActiveCell.Row = 1 AndAlso _grd.ActiveCell.Col >= 8 Then
            Dim devname As String = GetgrdRange(_grd.ActiveCell.Row, _grd.ActiveCell.Col, tabRange.devname)
            ModifyingDeviceInformationGroup(devname)
        ElseIf _grd.ActiveCell.Row = 5 AndAlso _grd.ActiveCell.Col = 1 Then
            Dim NewDeviceListFrom As New DeviceListFrom
            Dim str As String = _grd.Cell(5, 1).Text.Trim
            NewDeviceListFrom.SetDevnameTotable(str, Dic_Devicemodel)
            If NewDeviceListFrom.ShowDialog = DialogResult.OK Then
                _grd.Cell(5, 1).Text = NewDeviceListFrom.G_result
            End If
        ElseIf _grd.ActiveCell.Row >= 7 AndAlso _grd.ActiveCell.Col = 6 Then
            If String.IsNullOrEmpty(_grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text) Then Exit Sub

            Dim C As New ExecutionCondition
            C.G_grid = _grd
            C.G_ActionConfiguration = Dic_ActionConfiguration
            C.g_BasicClasses = BasicClasses
            C.G_Row = _grd.ActiveCell.Row
            ' The cell Tag carries a JSON string-to-string dictionary. When it is absent or
            ' deserializes to nothing, an empty dictionary is used so the dialog always gets one;
            ' on OK, the edited dictionary is serialized back into the Tag along with the new
            ' text.
            C.G_celltag = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(_grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Tag)
            If IsNothing(C.G_celltag) Then C.G_celltag = New Dictionary(Of String, String)

            C.G_ConfigActionConcitons = Condictions

            C.G_input = _grd.Cell(_grd.ActiveCell.Row, 6).Text
            ' Key types come from the TableRowTag at row minus 7, which must exist for every data
            ' row.
            C.G_ModeDevType = Dic_ActionConfiguration(_grd.ActiveCell.Row - 7).G_KeyType.ToArray
            If C.ShowDialog() = DialogResult.OK Then
                _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text = C.G_Result
                _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Tag = JsonConvert.SerializeObject(C.G_celltag)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lets the user edit a device other than the host or HOSTSERVICE and re-points its feedback
    ''' lamps. Before the dialog opens, it builds three maps: DO column to node index from row 4, DI
    ''' row to node index from column 4, and DI node index to the DO node index whose column holds
    ''' "开" in that row, or an empty string. After OK, it renames the device in the headers and row
    ''' tags and moves each "开" marker to the DO column the dialog chose.
    ''' </summary>
    Public Sub ModifyingDeviceInformationGroup(devname As String)
        If String.IsNullOrEmpty(devname) OrElse String.IsNullOrEmpty(hostname) Then Exit Sub

        If devname.Equals(hostname) Then
            MsgBox("主机不可修改设备属性!!")

            Exit Sub
        End If

        If devname.Equals("HOSTSERVICE") Then
            MsgBox("服务不可修改设备属性!!")
            Exit Sub
        End If

        Dim DonodeIndexDic As New Dictionary(Of Integer, String)
        Dim diNodeIndexlDic As New Dictionary(Of Integer, String)
        Dim FeedbackLampDic As New Dictionary(Of String, String)
        Dim fr As Integer
        Dim fc As Integer
        Dim ctabRange = GetCoLDevNametabRange(devname, 1)
        If Not IsNothing(ctabRange) Then
            fc = ctabRange.fc
            Dim devlc As Integer = ctabRange.lc
            ' The DO block search starts at the device's first column, so a DO block found beyond
            ' the device's last column belongs to a later device and is discarded.
            ctabRange = GetCoLDevNametabRange("DO", 2, ctabRange.fc)
            If Not IsNothing(ctabRange) AndAlso ctabRange.fc > devlc Then ctabRange = Nothing

        End If
        If Not IsNothing(ctabRange) Then
            For i = ctabRange.fc To ctabRange.lc
                DonodeIndexDic.Add(i, _grd.Cell(4, i).Text)
            Next
        End If
        ' After OK, this object's Name is written back to the grid and the row tags, so a rename
        ' made by the dialog must be made on this same object.
        Dim devmood = Dic_Devicemodel(devname)

        ctabRange = GetRowDevNametabRange(devname, 1)
        If Not IsNothing(ctabRange) Then
            fr = ctabRange.fr
            For Each CNode As DeviceChildNodeClass In devmood.Nodes
                ' Only the first child class named DI is used. A data row counts as a DI row when
                ' its alias in column 5 equals a DI node's DefaultAliasName, and a row matching
                ' several nodes is recorded once.
                If CNode.Name.Equals("DI") Then
                    For Each jnode As DeviceChildNode In CNode.Nodes
                        For jn = ctabRange.fr To ctabRange.lr
                            Console.WriteLine($"{_grd.Cell(jn, 5).Text}_{jnode.Name}")
                            If _grd.Cell(jn, 5).Text.Equals(jnode.DefaultAliasName) Then
                                If diNodeIndexlDic.ContainsKey(jn) Then Continue For
                                diNodeIndexlDic.Add(jn, _grd.Cell(jn, 4).Text)
                            End If
                        Next
                    Next
                    Exit For
                End If
            Next
            ' For each DI row, the first DO column showing "开" wins. DI rows with no marked column
            ' get an empty entry, so the dialog sees every DI index. Example: DI row 10 with index
            ' 2 and "开" under a DO column whose row-4 index is 5 gives the pair 2 -> 5.
            For Each r In diNodeIndexlDic
                For Each nodeIndex In DonodeIndexDic
                    If _grd.Cell(r.Key, nodeIndex.Key).Text.Trim.Equals("开") Then
                        If FeedbackLampDic.ContainsKey(r.Value) Then
                            Exit For
                        Else
                            FeedbackLampDic.Add(r.Value, nodeIndex.Value)
                            Exit For
                        End If
                    End If
                Next
                If Not FeedbackLampDic.ContainsKey(r.Value) Then FeedbackLampDic.Add(r.Value, "")
            Next
        End If
        ' The Using block disposes the dialog on every path, including the early Exit Sub when
        ' ResulDic is empty.
        Using EditDeviceDialog As New AddPeripherals
        EditDeviceDialog.g_Devicemodel = Dic_Devicemodel
        EditDeviceDialog.g_grd = _grd
        EditDeviceDialog.g_Devintemp = GetDevLoopName("Temp")
        EditDeviceDialog.g_DevRELAYrow = GetDevLoopName("RELAY")

        EditDeviceDialog.g_Devinfraredrow = GetDevLoopName("INFRARED_FORWARD")

        EditDeviceDialog.g_DevDimming = GetDevLoopName("Dimming")

        EditDeviceDialog.g_Devin485fraredrow = GetDevLoopName("RS485_Curtain")

        EditDeviceDialog.g_DevinCURTAINdrow = GetDevLoopName("CURTAIN")
        EditDeviceDialog.g_Devservice = GetHOSTSERVICENumber()
        EditDeviceDialog.g_DevScenenumber = GetSceneNumbeAr()
        EditDeviceDialog.g_ColumnAnothername = ColumnAnothername
        EditDeviceDialog.EditFeedbackLamp(FeedbackLampDic, devmood)
        If EditDeviceDialog.ShowDialog() = DialogResult.OK Then
            ' fr stays 0 when the device has no row block, which skips both the tag rename and the
            ' column-1 rename. At this point ctabRange is that row block, whose rows map to tags
            ' at row minus 7.
            _grd.Cell(1, fc).Text = devmood.Name
            If fr > 0 Then
                For i = ctabRange.fr To ctabRange.lr
                    Dic_ActionConfiguration(i - 7).G_DevModeName = devmood.Name
                Next
                _grd.Cell(fr, 1).Text = devmood.Name
            End If
            If IsNothing(EditDeviceDialog.ResulDic) OrElse EditDeviceDialog.ResulDic.Count = 0 Then Exit Sub
            ' ResulDic maps a DI node index to the new DO node index. For each affected DI row,
            ' every existing "开" is cleared and its column shown and unlocked. Then the DO column
            ' with the matching index gets the marker and is hidden and locked again, so a column
            ' that keeps its marker ends up hidden.
            For Each Diinr In diNodeIndexlDic
                If EditDeviceDialog.ResulDic.ContainsKey(Diinr.Value) Then
                    Dim newNodeIndex = EditDeviceDialog.ResulDic(Diinr.Value)
                    For Each DONODEINDEX In DonodeIndexDic
                        If _grd.Cell(Diinr.Key, DONODEINDEX.Key).Text.Trim.Equals("开") Then
                            _grd.Cell(Diinr.Key, DONODEINDEX.Key).Text = ""
                            _grd.Column(DONODEINDEX.Key).Visible = True
                            _grd.Column(DONODEINDEX.Key).Locked = False
                        End If
                        If DONODEINDEX.Value.Equals(newNodeIndex) Then
                            _grd.Cell(Diinr.Key, DONODEINDEX.Key).Text = "开"
                            _grd.Column(DONODEINDEX.Key).Visible = False
                            _grd.Column(DONODEINDEX.Key).Locked = True
                        End If
                    Next
                End If
            Next

        End If
        End Using
    End Sub
    ''' <summary>
    ''' Validates an edited cell and stores accepted text in the row's tag. Rejected text stays in
    ''' the cell with an OrangeRed background, and the tag keeps its old value. Stepint records
    ''' which branch was reached, so the error box shows it before the exception message.
    ''' </summary>
    Private Sub Grid_CellChange(ByVal Sender As Object, ByVal e As FlexCell.Grid.CellChangeEventArgs)
        Dim Stepint As Integer = 0
        Try


            If e.Row >= 7 Then
                Stepint = 1
                Console.WriteLine()
                If e.Col = 6 Then
                    Stepint = 3
                    If (ExecutionCondition.CheckDataIsOk(_grd.Cell(e.Row, e.Col).Text, Condictions, Dic_ActionConfiguration(e.Row - 7).G_KeyType.ToArray)) Then
                        _grd.Cell(e.Row, e.Col).BackColor = Color.White
                        AddTableToTableRowTag(e.Row, e.Col, _grd.Cell(e.Row, e.Col).Text)
                    Else
                        _grd.Cell(e.Row, e.Col).BackColor = Color.OrangeRed
                    End If
                ElseIf e.Col = 7 Then
                    Stepint = 4
                    Dim HOSTSERVICE As DeviceChildNodeClass = Nothing
                    ' The host model's HOSTSERVICE node class supplies the valid services; if the
                    ' host has none, Nothing is passed to the check.
                    For Each child As DeviceChildNodeClass In Dic_Devicemodel(hostname).Nodes
                        If child.Name.Equals("HOSTSERVICE") Then
                            HOSTSERVICE = child
                            Exit For
                        End If
                    Next
                    If ServiceAttribute.CheckDataIsOk(_grd.Cell(e.Row, e.Col).Text, HOSTSERVICE) Then
                        _grd.Cell(e.Row, e.Col).BackColor = Color.White
                        ' When the service cell is emptied, each line of the string returned by
                        ' AddTableToTableRowTagX is treated as an "index,type" entry whose service
                        ' row may be removed. Otherwise, every line inserts a service row, and
                        ' keys already in _ServerAction are ignored there. Only clearing the cell
                        ' removes rows in this handler.
                        Dim changeWcell As String = AddTableToTableRowTagX(e.Row, e.Col, _grd.Cell(e.Row, e.Col).Text)
                        If String.IsNullOrEmpty(_grd.Cell(e.Row, e.Col).Text) Then
                            Dim sdisc = changeWcell.Trim.Split(Chr(10))
                            For Each S In sdisc
                                grdRemoveServerRow(S)
                            Next
                            Exit Sub
                        End If
                        ' Example: the text "3,X", a line feed, then "4,Y" inserts rows keyed
                        ' "3,X" and "4,Y". A line without a comma, or with a non-numeric first
                        ' part, throws and is reported with step 4.
                        Dim arr = _grd.Cell(e.Row, e.Col).Text.Split(Chr(10))
                        For Each scell In arr
                            Dim sdisc = scell.Split(",")
                            grdInsertServerRow(hostname, "HOSTSERVICE", CInt(sdisc(0)), "SERVICE", sdisc(1), HOSTSERVICE)
                        Next

                    Else
                        _grd.Cell(e.Row, e.Col).BackColor = Color.OrangeRed
                    End If
                ElseIf e.Col = 5 Then
                    AddTableToTableRowTagtow(e.Row, e.Col, _grd.Cell(e.Row, e.Col).Text)
                ElseIf e.Col > 7 Then
                    Stepint = 5
                    ' The node type comes from header row 2 over this column. DO and CURTAIN are
                    ' mapped to LIGHT and DRY_CURTAIN, the names the parameter checks use.
                    Dim Actrange = New CtabRange(_grd, 2, e.Col)
                    Dim actscell = _grd.Cell(e.Row, e.Col).Text
                    If Actrange.devname.Equals("DO") Then
                        Actrange.devname = Actrange.devname.Replace("DO", "LIGHT")
                    ElseIf Actrange.devname.Equals("CURTAIN") Then
                        Actrange.devname = Actrange.devname.Replace("CURTAIN", "DRY_CURTAIN")
                    End If

                    ' The "高级" choice opens the parameter dialog for the active cell instead of
                    ' being stored. On cancel, the cell gets back the value saved in the row tag
                    ' for this column, or an empty string; on OK, the dialog's result is written
                    ' into the cell.
                    If actscell.Equals("高级") Then
                        Dim actpar As New ActionParameter
                        actpar.g_ExecutionMode = _grd.Cell(_grd.ActiveCell.Row, 6).Text
                        actpar.GetEquipmentParameter(Actrange.devname.ToUpper, _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text, BasicClasses)
                        If actpar.ShowDialog <> DialogResult.OK Then
                            Dim TableRowTag As TableRowTag = Dic_ActionConfiguration(e.Row - 7)
                            Dim str As String = String.Empty
                            If TableRowTag.G_DicRow.ContainsKey(e.Col.ToString) Then
                                str = TableRowTag.G_DicRow.Item(e.Col.ToString)
                            Else
                                str = ""
                            End If
                            _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text = str
                            Exit Sub
                        Else
                            _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text = actpar.G_Result
                            Exit Sub
                        End If
                    ElseIf Actrange.devname.ToUpper.Equals("DIMMING") OrElse
                        Actrange.devname.ToUpper.Equals("485MUSIC") OrElse
                        Actrange.devname.ToUpper.Equals("INFRARED_FORWARD") OrElse
                        Actrange.devname.ToUpper.Equals("DRY_CURTAIN") OrElse
                        Actrange.devname.ToUpper.Equals("LIGHT") OrElse
                        Actrange.devname.ToUpper.Equals("RELAY") OrElse
                        Actrange.devname.ToUpper.Equals("TEMP") OrElse
                        Actrange.devname.ToUpper.Equals("485FloorHeat".ToUpper) OrElse
                        Actrange.devname.ToUpper.Equals("485FreshAir".ToUpper) OrElse
                        Actrange.devname.ToUpper.Equals("CLED_FRESHAIR".ToUpper) OrElse
                        Actrange.devname.ToUpper.Equals("CLEDFLOORHEAT".ToUpper) OrElse
                        Actrange.devname.ToUpper.Equals("MUSIC".ToUpper) Then
                        ' For these types, ActionParameter's check is tried first, with this
                        ' class's CheckDataIsOk as the fallback; all other types use only the
                        ' latter.
                        If ActionParameter.CheckDataIsOk(Actrange.devname.ToUpper, _grd.Cell(e.Row, e.Col).Text, BasicClasses) Then
                            _grd.Cell(e.Row, e.Col).BackColor = Color.White
                            AddTableToTableRowTagtow(e.Row, e.Col, _grd.Cell(e.Row, e.Col).Text)
                        Else
                            If CheckDataIsOk(Actrange.devname, _grd.Cell(e.Row, e.Col).Text) Then
                                _grd.Cell(e.Row, e.Col).BackColor = Color.White
                                AddTableToTableRowTagtow(e.Row, e.Col, _grd.Cell(e.Row, e.Col).Text)
                            Else
                                _grd.Cell(e.Row, e.Col).BackColor = Color.OrangeRed
                            End If
                        End If
                    Else
                        If CheckDataIsOk(Actrange.devname, _grd.Cell(e.Row, e.Col).Text) Then
                            _grd.Cell(e.Row, e.Col).BackColor = Color.White
                            AddTableToTableRowTagtow(e.Row, e.Col, _grd.Cell(e.Row, e.Col).Text)
                        Else
                            _grd.Cell(e.Row, e.Col).BackColor = Color.OrangeRed
                        End If
                    End If

                End If
            ElseIf e.Row = 5 Then
                If e.Col > 7 Then

                    ' Row 5 holds column aliases. ColumnAnothername is keyed "device_alias" with
                    ' the value "device*index*type"; for example, alias Hall on a DO column with
                    ' index 3 under device D1 gives key D1_Hall and value D1*3*DO. A duplicate
                    ' alias for the same device is rejected and cleared. Otherwise, the column's
                    ' old entry is dropped and the new one added, unless the alias is empty.
                    Dim Dvicerange = New CtabRange(_grd, 1, e.Col)
                    Dim Actrange = New CtabRange(_grd, 2, e.Col)
                    Dim nodetype = $"{Dvicerange.devname}*{_grd.Cell(4, e.Col).Text}*{Actrange.devname}"
                    Dim namestr = $"{Dvicerange.devname}_{_grd.Cell(5, e.Col).Text}"
                    If Not String.IsNullOrEmpty(_grd.Cell(5, e.Col).Text) AndAlso ColumnAnothername.ContainsKey(namestr) Then
                        MsgBox("该别名已存在！请重新命名！")
                        _grd.Cell(5, e.Col).Text = ""
                        Exit Sub
                    Else
                        For Each str In ColumnAnothername
                            If str.Value.Equals(nodetype) Then
                                ColumnAnothername.Remove(str.Key)
                                ' Leaving the loop right after Remove means the enumeration never
                                ' continues over the changed collection.
                                Exit For
                            End If
                        Next
                        If String.IsNullOrEmpty(_grd.Cell(5, e.Col).Text) Then Exit Sub
                        ColumnAnothername.Add(namestr, nodetype)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox($"{Stepint}_{ex.Message}")
        End Try
    End Sub
    ''' <summary>
    ''' Removes the service row for the "index,type" prefix of serverstr, unless some data row's
    ''' column 7 still has a line starting with that prefix. The row is found through _ServerAction.
    ''' After the row and its tag at row minus 7 are deleted, every mapped row below moves up by
    ''' one, the key is dropped, and _ServerInsertRows is reduced by one.
    ''' </summary>
    Public Sub grdRemoveServerRow(serverstr As String)
        If String.IsNullOrEmpty(serverstr) Then Exit Sub
        Dim sdisc = serverstr.Split(",")
        Dim scenestr = $"{sdisc(0)},{sdisc(1)}"
        For n = 7 To _grd.Rows - 1
            If String.IsNullOrEmpty(_grd.Cell(n, 7).Text.Trim) Then
                Continue For
            End If
            Dim findserverstr = _grd.Cell(n, 7).Text.Trim
            Dim arr = findserverstr.Split(Chr(10))
            For Each S In arr
                If S.Trim.IndexOf(scenestr) = 0 Then
                    Exit Sub
                End If
            Next
        Next
        If _ServerAction.ContainsKey(scenestr) Then
            Dim nowroe = _ServerAction(scenestr)
            Dim ctr = GetRowDevNametabRange("HOSTSERVICE", 1)
            ' When the row being deleted is the first row of the HOSTSERVICE block, the label is
            ' written into it and column 1 is re-merged from there to the last row before the
            ' delete.
            If ctr.fr = nowroe Then
                _grd.Cell(nowroe, 1).Text = "HOSTSERVICE"
                _grd.Range(nowroe, 1, _grd.Rows - 1, 1).Locked = False
                _grd.Range(nowroe, 1, _grd.Rows - 1, 1).Merge()
                _grd.Range(nowroe, 1, _grd.Rows - 1, 1).Merge()
                _grd.Range(nowroe, 1, _grd.Rows - 1, 1).Locked = True
            End If
            _grd.Row(nowroe).Delete()
            Dic_ActionConfiguration.RemoveAt(nowroe - 7)

            For i = 0 To _ServerAction.Count
                If _ServerAction.Values(i) > nowroe Then
                    _ServerAction(_ServerAction.Keys(i)) = _ServerAction.Values(i) - 1
                End If
            Next
            _ServerAction.Remove(scenestr)
            _ServerInsertRows -= 1
        End If
    End Sub
    ''' <summary>
    ''' Appends a service row at the end of the grid for the key "DevNodeIndex,Keytype", unless that
    ''' key is already mapped. The recorded row number is the row count before appending, which is
    ''' the index the new row gets: with 20 rows, key "3,X" maps to row 20. The execution condition
    ''' starts as "Keytype,1,0", whose first field ChangeTheServiceLineNumber reads back to rebuild
    ''' the same key.
    ''' </summary>
    Public Sub grdInsertServerRow(DevModeName As String, DevNodeName As String, DevNodeIndex As Integer, rowtype As String, Keytype As String, hostNode As DeviceChildNodeClass)
        Dim scenestr = $"{DevNodeIndex},{Keytype}"
        If _ServerAction.ContainsKey(scenestr) Then Exit Sub
        Dim fre = _grd.Rows
        _ServerAction.Add(scenestr, fre)
        Dim one As New TableRowTag

        Dim Sername As String = ServiceAttribute.Getservername(DevNodeIndex, hostNode)
        one.G_DevNodeName = DevNodeName
        one.G_DevNodeIndex = DevNodeIndex
        one.G_DevModeName = DevModeName
        one.Set_G_Attributes(rowtype, BasicClasses, Keytype)
        one.G_DicRow.Add(2, "1")
        one.G_DicRow.Add(6, $"{Keytype},1,0")
        one.G_DicRow.Add(3, _SceneID)
        one.G_DicRow.Add(4, DevNodeIndex.ToString)
        one.G_DicRow.Add(5, Sername)
        ' The HOSTSERVICE block is looked up before appending. When it exists, column 1 is merged
        ' from its first row through the new row so the service rows share one label; otherwise,
        ' the new row keeps its own DevNodeName label.
        Dim ctr = GetRowDevNametabRange("HOSTSERVICE", 1)
        _grd.AddItem("", True)
        Dic_ActionConfiguration.Add(one)
        Dim targetrow = _grd.Rows - 1
        _grd.Cell(targetrow, 1).Text = $"{DevNodeName}"
        _grd.Cell(targetrow, 3).Text = _SceneID.ToString
        _grd.Cell(targetrow, 4).Text = DevNodeIndex.ToString
        _grd.Cell(targetrow, 5).Text = Sername
        _grd.Cell(targetrow, 2).Text = "1"
        _grd.Cell(targetrow, 6).Text = $"{Keytype},1,0"
        _SceneID += 1
        If IsNothing(ctr) Then
        Else
            _grd.Range(ctr.fr, 1, targetrow, 1).Locked = False
            _grd.Range(ctr.fr, 1, targetrow, 1).Merge()
            _grd.Range(ctr.fr, 1, targetrow, 1).Locked = True
        End If
        _ServerInsertRows += 1

        ' Formatting is reapplied so it covers the appended row.
        _grd.Range(6, 0, _grd.Rows - 1, _grd.Cols - 1).Alignment = AlignmentEnum.CenterCenter

        _grd.Range(7, 6, _grd.Rows - 1, _grd.Cols - 1).CellType = CellTypeEnum.ComboBox
        _grd.Range(7, 2, _grd.Rows - 1, 2).CellType = CellTypeEnum.CheckBox
    End Sub
    ''' <summary>
    ''' Rewrites _ServerAction from the rows currently inside the HOSTSERVICE block, building each
    ''' key from column 4 and the first field of column 6; for example, 3 and "X,1,0" give "3,X".
    ''' Existing keys are overwritten or added, and keys with no row in the block are left as they
    ''' were.
    ''' </summary>
    Public Sub ChangeTheServiceLineNumber()
        Dim ctr = GetRowDevNametabRange("HOSTSERVICE", 1)
        If IsNothing(ctr) Then Exit Sub
        For i = ctr.fr To ctr.lr
            Dim str As String = _grd.Cell(i, 4).Text.Trim
            Dim arr = _grd.Cell(i, 6).Text.Trim.Split(",")
            str = $"{str},{arr(0)}"
            _ServerAction.Item(str) = i
        Next

    End Sub
End Class
