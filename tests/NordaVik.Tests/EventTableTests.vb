Imports NordaVik.GridModel

''' <summary>
''' The room's device-event table driven through FrmMain's buttons on the model files the
''' program syncs into its data folder.
''' </summary>
Public Class EventTableTests
    Implements IDisposable

    ''' <summary>
    ''' An absolute, rooted folder that the program fills with model files at start-up; the tests
    ''' only read from it and write their own copies into _dir.
    ''' </summary>
    Private Const ModelDir As String = "/NordaVik/Data/Model/"
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own empty temp folder for
    ''' saved tables, exports and edited model copies.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "evt-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deletes the folder recursively, so every file a test wrote is removed even when the test
        ' fails.
        Directory.Delete(_dir, True)
    End Sub

    ' Answers Mono's file dialog the way a user does: types the path and presses Open/Save.
    Private Shared Function Pick(target As String) As Func(Of Form, DialogResult)
        ' The returned callback is given each modal form; it uses reflection through Ui.Member to
        ' find the file dialog behind the form and drive its own controls.
        Return Function(f)
                   Dim owner = Ui.Member(f, "owner")
                   ' AndAlso binds tighter than OrElse, so this cancels any form that is not a
                   ' file dialog, and an open dialog whose target file does not exist; a save
                   ' dialog always goes ahead, even for a new file.
                   If Not TypeOf owner Is FileDialog OrElse TypeOf owner Is OpenFileDialog AndAlso Not File.Exists(target) Then Return DialogResult.Cancel
                   DirectCast(Ui.Member(owner, "fileNameComboBox"), ComboBox).Text = target
                   DirectCast(Ui.Member(owner, "openSaveButton"), Button).PerformClick()
                   ' None leaves the form's result to the Open/Save click above instead of closing
                   ' the form from here.
                   Return DialogResult.None
               End Function
    End Function

    ' Waits for the start-up model sync, then makes a new table from the RCU model.
    Private Shared Function NewTable(main As FrmMain) As DeviceEventModel
        ' Polls every 200 ms for up to 60 seconds; the assert below turns a timeout into a clear
        ' failure instead of a later missing-file error.
        Dim until = Now.AddSeconds(60)
        Do Until File.Exists(ModelDir & "485Model/Relay485.xml") OrElse Now > until
            Thread.Sleep(200)
        Loop
        Assert.True(File.Exists(ModelDir & "485Model/Relay485.xml"), "the model files were not synced into the data folder")
        ' The new-file button opens a file dialog, which Pick answers with the RCU model.
        Ui.Run(Sub() Ui.Click(main, "TsBtnNewFile"), Pick(ModelDir & "RCUModel/RCU-01.xml"))
        ' The model is read from FrmMain's field after the click, so a second call gives the new
        ' table and callers must drop nodes taken from the old one.
        Return DirectCast(Ui.Member(main, "_grdModel"), DeviceEventModel)
    End Function

    Private Shared Function Nodes(model As DeviceEventModel, type As RowNode.RowTypeEnum) As List(Of RowNode)
        ' Skips the first entry of the flat row list and keeps row-list order, so First and Last
        ' give the topmost and lowest row of a type.
        Return model._rootNode.RowList.Skip(1).Where(Function(n) n.RowType = type).ToList()
    End Function

    Private Shared Function EventOf(model As DeviceEventModel, deviceAlias As String, name As String) As RowNode
        ' The event's grandparent carries the device alias; First throws when no event matches,
        ' failing the test at the lookup.
        Return Nodes(model, RowNode.RowTypeEnum.DeviceEvent).First(Function(n) n.ParentNode.ParentNode.DeviceAlias = deviceAlias AndAlso n.Name = name)
    End Function

    Private Shared Function Child(node As RowNode, type As RowNode.RowTypeEnum) As RowNode
        ' Takes the last child of the type, so after a node has been added it returns the newest
        ' one.
        Return node.Nodes.Cast(Of RowNode).Last(Function(n) n.RowType = type)
    End Function

    Private Shared Sub Sel(model As DeviceEventModel, node As RowNode, Optional col As Integer = 3)
        ' RowListIndex is used directly as the grid row, the same mapping the asserts rely on;
        ' column 3 is the default focus column.
        model.Grid.Cell(node.RowListIndex, col).SetFocus()
    End Sub

    Private Shared Sub Edit(model As DeviceEventModel, node As RowNode, ParamArray colText() As Object)
        ' Arguments come in column/text pairs, e.g. (4, "继电器", 5, "灯1") sets column 4 and then
        ' column 5; an odd count throws at colText(i + 1).
        For i = 0 To colText.Length - 1 Step 2
            model.Grid.Cell(node.RowListIndex, CInt(colText(i))).Text = CStr(colText(i + 1))
        Next
    End Sub

    Private Shared Sub Key(grid As Control, keys As Keys)
        ' OnKeyDown is protected, so it is invoked through reflection to run the grid's own key
        ' handling (copy, cut, paste, undo, redo) without real keyboard input.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New KeyEventArgs(keys)})
    End Sub

    Private Shared Function ErrorList(main As FrmMain) As List(Of String)
        Dim el = DirectCast(Ui.Member(main, "Grid_ErrList"), FlexCell.Grid)
        ' Row 0 is skipped, and Range(1, Rows - 1) yields rows 1 to Rows - 1; each entry is
        ' "column 3:column 4", e.g. "12:text", and a grid with only one row gives an empty list.
        Return Enumerable.Range(1, el.Rows - 1).Select(Function(r) el.Cell(r, 3).Text & ":" & el.Cell(r, 4).Text).ToList()
    End Function

    <Fact>
    Public Sub NewTableIsMadeFromTheRcuModelSavedReopenedAndExported()
        ' Every test logs in first and closes the session in Finally, so a failing assert still
        ' shuts the main form down.
        Dim main = Session.Login()
        Try
            Dim model = NewTable(main)
            Assert.Equal("主机：RCU-01", Nodes(model, RowNode.RowTypeEnum.Model).Single().Text)
            Assert.Equal({"灯1", "灯2"}, Nodes(model, RowNode.RowTypeEnum.DeviceObject).Where(Function(n) n.DeviceType = "继电器").Select(Function(n) n.DeviceAlias))
            ' The first child of the event is the condition group whose all-conditions node lists
            ' the default conditions in order.
            Assert.Equal({" 1 动作输出使能", "22 判断锁定状态"}, Child(EventOf(model, "灯1", "打开").Nodes(0), RowNode.RowTypeEnum.DeviceEventAllConditions).Nodes.Cast(Of RowNode).Select(Function(n) n.Name))

            Ui.Run(Sub() Ui.Click(main, "tsb_OpenFileFolder"))
            ' Opening the folder of an unsaved table only shows a message; after the save below
            ' the same click shows none.
            Assert.Equal({"文件尚未保存，必须保存后才能通过目录打开!"}, Ui.Messages)

            Dim xml = Path.Combine(_dir, "room.xml")
            Ui.Run(Sub() Ui.Click(main, "TsBtnSaveAs"), Pick(xml))
            Dim root = XElement.Load(xml)
            ' The saved root is checked together with the two child elements that name the
            ' base-class and condition files.
            Assert.Equal({"RcuConfig", "BaseClass.xml", "Condition.xml"}, {root.Name.LocalName, root.<BasicClassFilename>.Value, root.<ConctionFilename>.Value})
            Ui.Run(Sub() Ui.Click(main, "tsb_OpenFileFolder"))
            Assert.Empty(Ui.Messages)

            Ui.Run(Sub()
                       ' Column 2 of the scene row holds its alias; the save right after must
                       ' report the path it wrote to.
                       Edit(model, Nodes(model, RowNode.RowTypeEnum.ContextualModel).Single(), 2, "迎宾")
                       Ui.Click(main, "tsb_SaveFile")
                   End Sub)
            Assert.Equal({"保存成功！" & xml}, Ui.Messages)
            ' Save As onto the open file keeps the .dat beside it.
            File.WriteAllText(xml.Replace(".xml", ".dat"), "dat")
            ' The dialog's own overwrite prompt opens from its Save button, so the button is pressed from the dialog's loop.
            Dim pressed = False
            ' The first callback call sees the file dialog and queues Pick with BeginInvoke, so
            ' the Save click runs inside the dialog's own loop; there the overwrite prompt is
            ' answered Yes, the third argument.
            Ui.Run(Sub() Ui.Click(main, "TsBtnSaveAs"), Function(f)
                                                            If pressed OrElse Not TypeOf Ui.Member(f, "owner") Is FileDialog Then Return DialogResult.None
                                                            ' The flag makes sure the dialog is answered only
                                                            ' once, even though the callback is called for every
                                                            ' form that opens.
                                                            pressed = True
                                                            f.BeginInvoke(Sub() Pick(xml)(f))
                                                            Return DialogResult.None
                                                        End Function, DialogResult.Yes)
            ' The .dat written beside the file must survive the overwrite untouched.
            Assert.Equal("dat", File.ReadAllText(xml.Replace(".xml", ".dat")))

            ' A fresh table is made before loading, so the alias can only come from the saved
            ' file.
            model = NewTable(main)
            Ui.Run(Sub() Ui.Click(main, "TsBtnLoad"), Pick(xml))
            Assert.Equal("场景：迎宾", Nodes(model, RowNode.RowTypeEnum.ContextualModel).Single().Text)

            Dim xls = Path.Combine(_dir, "room.xls")
            Ui.Run(Sub() Ui.Click(main, "tsb_ExportToExcel"), Pick(xls))
            ' The export is read as plain text, so the scene title must appear literally in the
            ' file.
            Assert.Contains("场景：迎宾", File.ReadAllText(xls))
            ' A load cancelled at the save prompt gives the cursor back.
            Ui.Run(Sub()
                       ' The unsaved edit makes the load ask about saving; answering Cancel stops
                       ' the load.
                       Edit(model, Nodes(model, RowNode.RowTypeEnum.ContextualModel).Single(), 2, "迎宾2")
                       Ui.Click(main, "TsBtnLoad")
                   End Sub, messageResult:=DialogResult.Cancel)
            ' The cursor must be back to the default after the cancelled load.
            Assert.Equal(Cursors.Default, main.Cursor)
        Finally
            Session.Close(main)
        End Try
    End Sub

    <Fact>
    Public Sub NodesAreAddedByTheButtonsAndTheGridMenu()
        Dim main = Session.Login()
        Try
            Dim model = NewTable(main)
            Dim openEvent = EventOf(model, "灯1", "打开")
            Ui.Run(Sub()
                       ' Each click uses the row selected just before it, so the Sel and Click
                       ' steps must stay in pairs and in this order.
                       Sel(model, Nodes(model, RowNode.RowTypeEnum.ContextualModels).Single())
                       Ui.Click(main, "TsBtnAddModel")
                       Ui.Click(main, "TsmiAddMode")
                       Sel(model, Nodes(model, RowNode.RowTypeEnum.DeviceEventAllActions).Single())
                       Ui.Click(main, "TsBtnAddActions")
                       Sel(model, openEvent)
                       Ui.Click(main, "TsBtnAddCondition")
                       ' The second child of the event is the condition group that the
                       ' add-condition click just created.
                       Sel(model, Child(openEvent.Nodes(1), RowNode.RowTypeEnum.DeviceEventActions))
                       Ui.Click(main, "TsmiAddAction")
                   End Sub)
            Ui.Run(Sub()
                       ' Appending a Relay485 peripheral under the RS485P device works, because
                       ' both sides use the same interface.
                       Sel(model, Nodes(model, RowNode.RowTypeEnum.DeviceObject).First(Function(n) n.Text = "设备：RS485P"))
                       Ui.Click(main, "TsmiAppDev")
                   End Sub, Pick(ModelDir & "485Model/Relay485.xml"))
            Ui.Run(Sub()
                       Sel(model, Nodes(model, RowNode.RowTypeEnum.DeviceObject).First(Function(n) n.DeviceAlias = "灯1"))
                       ' Adding the same peripheral under 灯1 fails, because 灯1 uses the RELAY
                       ' interface; the assert below checks the refusal message.
                       Ui.Click(main, "TsBtnAddDev")
                   End Sub, Pick(ModelDir & "485Model/Relay485.xml"))

            ' Ui.Messages holds only what the last Run showed, so this is the refusal from the add
            ' under 灯1.
            Assert.Equal({"添加节点失败，父节点接口类型[RELAY]与新增节点接口类型[RS485Polling]不匹配"}, Ui.Messages)
            ' Two scene additions (button and grid menu) bring the scenes to three; the one new
            ' action group brings the groups to two.
            Assert.Equal(3, Nodes(model, RowNode.RowTypeEnum.ContextualModels).Single().Count)
            Assert.Equal(2, Nodes(model, RowNode.RowTypeEnum.DeviceEventAllActions).Single().Count)
            Assert.Equal(2, openEvent.Count)
            Assert.Equal(2, Child(openEvent.Nodes(1), RowNode.RowTypeEnum.DeviceEventActions).Count)
            Dim device = Nodes(model, RowNode.RowTypeEnum.ExternalModel).Single()
            Assert.Equal({"外设：Relay485", "设备：RS485P"}, {device.Text, device.ParentNode.Text})
            ' The device-group label is read from grid column 3 of the new peripheral's second
            ' child.
            Assert.Equal("设备组：DO", model.Grid.Cell(device.Nodes(1).RowListIndex, 3).Text)
        Finally
            Session.Close(main)
        End Try
    End Sub

    <Fact>
    Public Sub RowsAreInsertedMovedCopiedCutDisabledDeletedAndUndone()
        Dim main = Session.Login()
        Try
            Dim model = NewTable(main)
            Dim g = model.Grid
            Dim group As RowNode = Nodes(model, RowNode.RowTypeEnum.DeviceEventAllActions).Single().Nodes(0)
            Dim a1 As RowNode = group.Nodes(0)
            Dim a2 As RowNode = Nothing
            ' Formats type/name/method, so a row with all three cells empty shows as "//".
            Dim shown = Function(n As RowNode) $"{n.DeviceType}/{n.DeviceName}/{n.DeviceMothed}"
            Ui.Run(Sub()
                       Sel(model, a1)
                       Ui.Click(main, "tsb_InsertRows")
                       ' The inserted row lands right after a1 in the same group.
                       a2 = group.Nodes(1)
                       Edit(model, a1, 4, "继电器", 5, "灯1", 6, "开关")
                       ' Only columns 4 to 6 are copied; pasting with a2's column 4 focused fills
                       ' the same three columns.
                       g.Range(a1.RowListIndex, 4, a1.RowListIndex, 6).SelectCells()
                       Key(g, Keys.Control Or Keys.C)
                       Sel(model, a2, 4)
                       Key(g, Keys.Control Or Keys.V)
                   End Sub)
            Assert.Equal("继电器/灯1/开关", shown(a2))
            ' Undo removes the paste, and redo brings it back.
            Ui.Run(Sub() Key(g, Keys.Control Or Keys.Z))
            Assert.Equal("//", shown(a2))
            Ui.Run(Sub() Key(g, Keys.Control Or Keys.Y))
            Assert.Equal("继电器/灯1/开关", shown(a2))

            Ui.Run(Sub()
                       Edit(model, a2, 5, "灯2")
                       Sel(model, a2)
                       Ui.Click(main, "tsb_MoveUp")
                   End Sub)
            Assert.Same(a2, group.Nodes(0))
            ' After the move the row just below the group row shows a2's value, so grid rows
            ' follow the node order.
            Assert.Equal("灯2", g.Cell(group.RowListIndex + 1, 5).Text)
            ' Moving the first row up moves nothing, so undoing it moves nothing either.
            Ui.Run(Sub()
                       Sel(model, a2)
                       Ui.Click(main, "tsb_MoveUp")
                       ' The undo after a move that changed nothing must not undo the earlier move
                       ' either, so a2 stays first.
                       Ui.Click(main, "tsb_Undo")
                   End Sub)
            Assert.Equal({a2, a1}, group.Nodes.Cast(Of RowNode))
            Ui.Run(Sub()
                       Sel(model, a2)
                       Ui.Click(main, "tsb_MoveDown")
                       g.Range(a2.RowListIndex, 4, a2.RowListIndex, 6).SelectCells()
                       ' Cutting empties the cells and puts them on the clipboard as tab-separated
                       ' text ending with CRLF.
                       Key(g, Keys.Control Or Keys.X)
                   End Sub)
            Assert.Same(a2, group.Nodes(1))
            Assert.Equal("//", shown(a2))
            Dim clip As String = Nothing
            ' The clipboard is read inside Ui.Run, on the form's thread.
            Ui.Run(Sub() clip = Clipboard.GetText())
            Assert.Equal("继电器" & vbTab & "灯2" & vbTab & "开关" & vbCrLf, clip)

            Ui.Run(Sub()
                       Ui.Click(main, "tsb_Undo")
                       Sel(model, a2)
                       ' The undo restores the cut cells first; disabling then clears a2's Compile
                       ' flag, and enabling sets it again with a2 still selected.
                       Ui.Click(main, "tsb_RowsDisable")
                   End Sub)
            Assert.Equal("继电器/灯2/开关", shown(a2))
            Assert.False(a2.Compile)
            Ui.Run(Sub() Ui.Click(main, "tsb_RowsEnable"))
            Assert.True(a2.Compile)

            Ui.Run(Sub()
                       Sel(model, a2)
                       Ui.Click(main, "tsb_DeleteRows")
                   End Sub, messageResult:=DialogResult.Yes)
            Assert.Equal({a1}, group.Nodes.Cast(Of RowNode))
            Ui.Run(Sub() Ui.Click(main, "tsb_Undo"))
            Assert.Equal({a1, a2}, group.Nodes.Cast(Of RowNode))
            Ui.Run(Sub()
                       Sel(model, a1)
                       ' Removing a node through the grid menu also asks for confirmation and
                       ' removes a1.
                       Ui.Click(main, "TsmiRemoveNode")
                   End Sub, messageResult:=DialogResult.Yes)
            Assert.Equal({a2}, group.Nodes.Cast(Of RowNode))
        Finally
            Session.Close(main)
        End Try
    End Sub

    <Fact>
    Public Sub ViewOptionsShowAndHideRowsAndJumpFromTheResourceTree()
        Dim main = Session.Login()
        ' The hotel picked here is reported later by ToolStripButton2.
        Session.PickHotel(main, "DemoGroup", "DemoHotel")
        Try
            Dim model = NewTable(main)
            Dim g = model.Grid
            ' Visibility is read from the grid row, not from the node.
            Dim visible = Function(n As RowNode) g.Row(n.RowListIndex).Visible
            Dim attr = Nodes(model, RowNode.RowTypeEnum.DeviceAttribute).First()
            Dim cond = Nodes(model, RowNode.RowTypeEnum.DeviceEventConditions).Last()
            Dim evt = EventOf(model, "灯2", "关闭")
            Dim group As RowNode = Nodes(model, RowNode.RowTypeEnum.DeviceEventAllActions).Single().Nodes(0)
            ' Attribute rows start hidden; each view button below changes which row types are
            ' shown.
            Assert.False(visible(attr))

            Ui.Run(Sub() Ui.Click(main, "tsb_HideAttributesRows"))
            Assert.True(visible(attr))
            Ui.Run(Sub() Ui.Click(main, "tsb_HideCondictions"))
            Assert.True(visible(cond))
            Ui.Run(Sub() Ui.Click(main, "tsb_DefaultView"))
            ' The default view hides attributes and conditions again but keeps events shown.
            Assert.Equal({False, False, True}, {visible(attr), visible(cond), visible(evt)})
            Ui.Run(Sub() Ui.Click(main, "tsb_ShowObject"))
            ' The object view shows the device row (the event's grandparent) and hides its events.
            Assert.Equal({True, False}, {visible(evt.ParentNode.ParentNode), visible(evt)})
            Ui.Run(Sub() Ui.Click(main, "tbn_ExpandAll"))
            Assert.True(visible(cond))

            Ui.Run(Sub()
                       Edit(model, group, 2, "全开")
                       ' The alias is set in column 2 before the action-group view shows the
                       ' group; that view hides the events.
                       Ui.Click(main, "tsb_ActionGroup")
                   End Sub)
            Assert.Equal({True, False}, {visible(group), visible(evt)})
            Ui.Run(Sub()
                       Ui.Click(main, "tsb_ActionGroup")
                       Ui.Click(main, "tbn_ExpandAll")
                       ' With column 1 of the group's first action set to "0", toggling
                       ' disabled-item display off and on again leaves that action hidden while
                       ' its group stays visible.
                       Edit(model, group.Nodes(0), 1, "0")
                       Ui.Click(main, "tsb_IsDisableItemShow")
                       Ui.Click(main, "tsb_IsDisableItemShow")
                   End Sub)
            Assert.Equal({True, False}, {visible(group), visible(group.Nodes(0))})

            Ui.Run(Sub() Ui.Click(main, "ToolStripButton2"))
            ' The report is a single message that names both the RCU model and the picked hotel.
            Assert.Contains("RCU_ModelName = RCU-01", Ui.Messages.Single())
            Assert.Contains("HotelName = DemoHotel", Ui.Messages.Single())

            Dim tv = DirectCast(Ui.Member(main, "tv_ResourceTree"), TreeView)
            Ui.Run(Sub()
                       Ui.Click(main, "tsb_UpdateAllResourceList")
                       Dim devices = tv.Nodes(0).Nodes(0)
                       ' The tree is rebuilt first; the first child of the top node holds the
                       ' device entries searched for 灯2.
                       tv.SelectedNode = devices.Nodes.Cast(Of TreeNode).First(Function(n) n.Text.Contains("灯2"))
                       ' OnDoubleClick is protected and is invoked through reflection; the
                       ' double-click moves the grid's active cell to the device row of 灯2.
                       GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tv, {EventArgs.Empty})
                   End Sub)
            Assert.Equal(evt.ParentNode.ParentNode.RowListIndex, g.ActiveCell.Row)
        Finally
            Session.Close(main)
        End Try
    End Sub

    <Fact>
    Public Sub ModelUpdatesKeepTheTablesValuesAndNodesAreExportedAndImported()
        Dim main = Session.Login()
        Session.PickHotel(main, "DemoGroup", "DemoHotel")
        Try
            Dim model = NewTable(main)
            ' These edits must survive the four model updates below: an address attribute, a lock
            ' condition and an action.
            Dim addr = Nodes(model, RowNode.RowTypeEnum.ModelAttribute).Last()
            Dim lockCond = Nodes(model, RowNode.RowTypeEnum.DeviceEventConditions).First(Function(n) n.Name = "22 判断锁定状态")
            Dim from = Child(EventOf(model, "灯1", "打开").Nodes(0), RowNode.RowTypeEnum.DeviceEventActions)
            Dim into = Child(EventOf(model, "灯2", "打开").Nodes(0), RowNode.RowTypeEnum.DeviceEventActions)
            Ui.Run(Sub()
                       Edit(model, addr, 4, "5")
                       Edit(model, lockCond, 4, "1 锁定")
                       Edit(model, from.Nodes(0), 4, "继电器", 5, "灯2", 6, "开关")
                       Sel(model, Nodes(model, RowNode.RowTypeEnum.DeviceObject).First(Function(n) n.Text = "设备：RS485P"))
                   End Sub)
            Ui.Run(Sub() Ui.Click(main, "TsBtnAddDev"), Pick(ModelDir & "485Model/Relay485.xml"))
            ' The DIP address belongs to the peripheral just added, so it is looked up after that
            ' add.
            Dim dip = Nodes(model, RowNode.RowTypeEnum.ModelAttribute).First(Function(n) n.Name = "拨码地址")
            Ui.Run(Sub() Edit(model, dip, 4, "7"))

            Dim messages As New List(Of String)
            For Each item In {("更新RCU模型ToolStripMenuItem", "RCUModel/RCU-01.xml"), ("更新外设模型ToolStripMenuItem", "485Model/Relay485.xml"),
                               ("更新基类ToolStripMenuItem", "BaseModel/BaseClass.xml"), ("更新条件ToolStripMenuItem", "BaseModel/Condition.xml")}
                ' The loop variable is copied into s before the lambda uses it.
                Dim s = item
                Ui.Run(Sub() Ui.Click(main, s.Item1), Pick(ModelDir & s.Item2))
                messages.AddRange(Ui.Messages)
            Next
            Assert.Equal({"更新RCU模型完成", "更新外设模型完成", "更新基类模型完成", "更新条件模型完成"}, messages)
            ' The grid values are read back through DeviceType, which holds the column-4 value of
            ' these rows.
            Assert.Equal({"5", "7", "1 锁定"}, {
                Nodes(model, RowNode.RowTypeEnum.ModelAttribute).First(Function(n) n.ParentNode.Name = "RELAY设备组信息" AndAlso n.Name = "DeviceAddr").DeviceType,
                Nodes(model, RowNode.RowTypeEnum.ModelAttribute).First(Function(n) n.Name = "拨码地址").DeviceType,
                Nodes(model, RowNode.RowTypeEnum.DeviceEventConditions).First(Function(n) n.Name = "22 判断锁定状态").DeviceType})

            Dim exported = Path.Combine(_dir, "node.xml")
            ' Both action nodes are fetched again, so the export and import work on the nodes
            ' present after the updates.
            from = Child(EventOf(model, "灯1", "打开").Nodes(0), RowNode.RowTypeEnum.DeviceEventActions)
            into = Child(EventOf(model, "灯2", "打开").Nodes(0), RowNode.RowTypeEnum.DeviceEventActions)
            Ui.Run(Sub()
                       Sel(model, from)
                       Ui.Click(main, "导出节点ToolStripMenuItem")
                   End Sub, Pick(exported))
            ' The export's root element must be ExportNode; the import then appends the node as
            ' the second action of 灯2 打开.
            Assert.Equal("ExportNode", XElement.Load(exported).Name.LocalName)
            Ui.Run(Sub()
                       Sel(model, into)
                       Ui.Click(main, "导入节点ToolStripMenuItem")
                   End Sub, Pick(exported))
            Assert.Equal({"导入节点完成"}, Ui.Messages)
            Assert.Equal("继电器/灯2/开关", $"{into.Nodes(1).DeviceType}/{into.Nodes(1).DeviceName}/{into.Nodes(1).DeviceMothed}")

            ' Back to files with fewer entries (no event 关闭, no condition 22; a peripheral with loop 2,
            ' then without it), then an edit still reaches the saved table and its .dat.
            messages.Clear()
            Dim relay = File.ReadAllText(ModelDir & "485Model/Relay485.xml")
            ' The copy in _dir gets an extra loop-2 node, so the first peripheral update adds a
            ' loop and the second removes it.
            File.WriteAllText(Path.Combine(_dir, "Relay485.xml"), relay.Replace("</DeviceClass>", "<Node Name=""回路2"" Interface=""DO"" LoopAddr=""2"" DefaultClass=""继电器"" /></DeviceClass>"))
            For Each item In {("更新基类ToolStripMenuItem", "BaseClass.xml", "关闭"), ("更新条件ToolStripMenuItem", "Condition.xml", "22 判断"),
                              ("更新外设模型ToolStripMenuItem", "Relay485.xml", Nothing), ("更新外设模型ToolStripMenuItem", ModelDir & "485Model/Relay485.xml", Nothing)}
                ' Path.Combine returns its second argument when that argument is rooted, so for
                ' the last entry fewer is the original model file.
                Dim s = item, fewer = Path.Combine(_dir, item.Item2)
                ' Only entries with a filter text get a copy: each line holding that text is
                ' dropped from the base-model file; both Relay485 entries leave their files as
                ' they are.
                If s.Item3 IsNot Nothing Then File.WriteAllLines(fewer, File.ReadAllLines(ModelDir & "BaseModel/" & item.Item2).Where(Function(l) Not l.Contains(s.Item3)))
                Ui.Run(Sub() Ui.Click(main, s.Item1), Pick(fewer))
                messages.AddRange(Ui.Messages)
            Next
            Dim xml = Path.Combine(_dir, "room.xml")
            Ui.Run(Sub() Ui.Click(main, "TsBtnSaveAs"), Pick(xml))
            Ui.Run(Sub() Ui.Click(main, "tsb_Compile"))
            ' The .dat from the first compile is kept so the second compile can be shown to
            ' rewrite it.
            Dim dat = File.ReadAllBytes(Path.ChangeExtension(xml, ".dat"))
            Ui.Run(Sub()
                       Edit(model, from.Nodes(0), 10, "关")
                       Ui.Click(main, "tsb_Compile")
                   End Sub)
            ' Only the last Run's messages are added, so the expected save and compile messages
            ' come from the second compile.
            messages.AddRange(Ui.Messages)
            Assert.Equal({"更新基类模型完成", "更新条件模型完成", "更新外设模型完成", "更新外设模型完成", "保存文件成功" & xml, "编译完成， 配置版本号：0"}, messages)
            ' The saved table must hold exactly one Param 状态 with the edited value.
            Assert.Single(XElement.Load(xml).Descendants("Param"), Function(p) p.@Name = "状态" AndAlso p.Value = "关")
            Assert.NotEqual(dat, File.ReadAllBytes(Path.ChangeExtension(xml, ".dat")))
            ' After the base-class update without 关闭, no event with that name remains in the
            ' table.
            Assert.False(Nodes(model, RowNode.RowTypeEnum.DeviceEvent).Any(Function(n) n.Name = "关闭"))
        Finally
            Session.Close(main)
        End Try
    End Sub

    <Fact>
    Public Sub LockButtonSetsEveryLockConditionToTheChosenState()
        Dim main = Session.Login()
        Try
            Dim model = NewTable(main)
            Ui.Run(Sub()
                       Ui.Click(main, "ToolStripMenuItem8")
                       ' The menu item picks the lock state, and the button then applies it to
                       ' every lock condition in the table.
                       Ui.Click(main, "ToolStripButton1")
                   End Sub)
            Dim locks = Nodes(model, RowNode.RowTypeEnum.DeviceEventConditions).Where(Function(n) n.Name = "22 判断锁定状态").ToList()
            Assert.Equal(5, locks.Count)
            Assert.All(locks, Sub(n)
                                  Assert.Equal("1 锁定", model.Grid.Cell(n.RowListIndex, 4).Text)
                                  ' Both the grid text and the node tag's ValueData must be
                                  ' updated.
                                  Assert.Equal("1", DirectCast(n.Tag, AttributeRowNodeTag).ValueData)
                              End Sub)
        Finally
            Session.Close(main)
        End Try
    End Sub

    <Fact>
    Public Sub RuleCheckListsAnEmptyConditionAndItsRowJumpsToIt()
        Dim main = Session.Login()
        Try
            Dim model = NewTable(main)
            Dim cond = Nodes(model, RowNode.RowTypeEnum.DeviceEventConditions).Last()
            Dim el = DirectCast(Ui.Member(main, "Grid_ErrList"), FlexCell.Grid)
            Ui.Run(Sub()
                       Edit(model, cond, 4, "")
                       Ui.Click(main, "tsb_RuleCheck")
                   End Sub)
            Assert.Contains($"{cond.RowListIndex}:22 判断锁定状态：参数为空，必须指定动作执行条件！", ErrorList(main))
            ' The rule check switches the project tabs to the third page, where the error list is.
            Assert.Same(DirectCast(Ui.Member(main, "TabProject"), TabControl).TabPages(2), DirectCast(Ui.Member(main, "TabProject"), TabControl).SelectedTab)
            Ui.Run(Sub()
                       ' ErrorList starts at grid row 1, so the list index plus one is the error
                       ' grid's row.
                       Dim r = ErrorList(main).FindIndex(Function(t) t.StartsWith(cond.RowListIndex & ":")) + 1
                       Dim b = el.Cell(r, 3).Bounds
                       ' OnMouseMove is protected; the mouse is moved over the cell before the
                       ' click, just as a user would do it.
                       GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(el, {New MouseEventArgs(MouseButtons.None, 0, b.X + 2, b.Y + 2, 0)})
                       Ui.ClickCell(el, r, 3, 2)
                   End Sub)
            Assert.Equal(cond.RowListIndex, model.Grid.ActiveCell.Row)
        Finally
            Session.Close(main)
        End Try
    End Sub

    <Fact>
    Public Sub RuleCheckFlagsEachEmptyRequiredCellAndCompileRefusesErrors()
        Dim main = Session.Login()
        Session.PickHotel(main, "DemoGroup", "DemoHotel")
        Try
            Dim model = NewTable(main)
            Dim attr = Nodes(model, RowNode.RowTypeEnum.ModelAttribute).First()
            Dim devAttr = Nodes(model, RowNode.RowTypeEnum.DeviceAttribute).First()
            Dim mode = Nodes(model, RowNode.RowTypeEnum.DeviceEventActionMode).First()
            ' The first four action rows get their cells filled step by step, so each one lacks a
            ' different required cell.
            Dim actions = Nodes(model, RowNode.RowTypeEnum.DeviceEventAction).Take(4).ToList()
            Dim scene = Nodes(model, RowNode.RowTypeEnum.ContextualModel).Single()
            Dim xml = Path.Combine(_dir, "room.xml")
            Ui.Run(Sub() Ui.Click(main, "TsBtnSaveAs"), Pick(xml))
            Ui.Run(Sub()
                       Edit(model, attr, 4, "")
                       Edit(model, devAttr, 4, "")
                       Edit(model, mode, 4, "")
                       Edit(model, actions(0), 4, "继电器")
                       Edit(model, actions(1), 4, "继电器", 5, "灯1")
                       Edit(model, actions(2), 4, "继电器", 5, "灯1", 6, "开关", 7, "")
                       ' The fully filled action gives no entry; every other edited row gives
                       ' exactly one message, in grid order.
                       Edit(model, actions(3), 4, "继电器", 5, "灯1", 6, "开关")
                       Ui.Click(main, "tsb_RuleCheck")
                   End Sub)
            Assert.Equal({
                $"{attr.RowListIndex}::属性值为空，必须填入一个合法的属性值！",
                $"{devAttr.RowListIndex}:属性：上电状态属性为空，必须指定属性值！",
                $"{mode.RowListIndex}:执行方式为空，必须指定动作执行方式！",
                $"{actions(0).RowListIndex}:继电器：设备名称为空，必须指定设备名称！",
                $"{actions(1).RowListIndex}:灯1 ： 设备方法为空，必须指定设备方法！",
                $"{actions(2).RowListIndex}:灯1：执行时间为空，必须指定执行时间！",
                $"{scene.RowListIndex}:{scene.Text}：别名为空，没有指定别名就没办法被调用！"}, ErrorList(main))
            ' The seven entries are counted as six errors and one warning.
            Assert.Equal({6, 1}, {model._ruleChk_ErrCnt, model._ruleChk_WarningCnt})

            ' Compile first saves and then refuses after the failed rule check, so no .dat is
            ' written.
            Ui.Run(Sub() Ui.Click(main, "tsb_Compile"))
            Assert.Equal({"保存文件成功" & xml, "规则检测不通过，请逐项处理后重新编译！"}, Ui.Messages)
            Assert.False(File.Exists(Path.ChangeExtension(xml, ".dat")))
        Finally
            Session.Close(main)
        End Try
    End Sub

    <Fact>
    Public Sub TableBuiltFromTheModelIsSavedReopenedCheckedAndCompiledToItsDat()
        Dim main = Session.Login()
        Session.PickHotel(main, "DemoGroup", "DemoHotel")
        Try
            Dim model = NewTable(main)
            Dim g = model.Grid
            Ui.Run(Sub() Sel(model, Nodes(model, RowNode.RowTypeEnum.DeviceObject).First(Function(n) n.Text = "设备：RS485P")))
            ' The selection is made in its own Run before the click that opens the file dialog.
            Ui.Run(Sub() Ui.Click(main, "TsBtnAddDev"), Pick(ModelDir & "485Model/Relay485.xml"))
            Dim evt = EventOf(model, "灯1", "打开")
            Dim action As RowNode = Nothing
            Ui.Run(Sub()
                       Sel(model, evt)
                       Ui.Click(main, "TsBtnAddCondition")
                       Dim actions = Child(evt.Nodes(1), RowNode.RowTypeEnum.DeviceEventActions)
                       Sel(model, actions)
                       Ui.Click(main, "TsBtnAddAction")
                       action = actions.Nodes(1)
                       Edit(model, action, 4, "继电器", 5, "灯2", 6, "开关", 10, "关")
                       ' One undo only reverts the last cell edit (column 10), so the parameter
                       ' goes back to 开 while the other three cells keep their edits.
                       Ui.Click(main, "tsb_Undo")
                   End Sub)
            Assert.Equal("开", action.Params(0).Value)
            Ui.Run(Sub()
                       Ui.Click(main, "tsb_Redo")
                       ' Redo then undo brings back the same state, checked from the node fields
                       ' and grid column 10.
                       Ui.Click(main, "tsb_Undo")
                   End Sub)
            Assert.Equal("继电器/灯2/开关/开", $"{action.DeviceType}/{action.DeviceName}/{action.DeviceMothed}/{g.Cell(action.RowListIndex, 10).Text}")

            Dim xml = Path.Combine(_dir, "room.xml")
            Ui.Run(Sub() Ui.Click(main, "TsBtnSaveAs"), Pick(xml))
            model = NewTable(main)
            Ui.Run(Sub() Ui.Click(main, "TsBtnLoad"), Pick(xml))
            evt = EventOf(model, "灯1", "打开")
            Dim cond = Child(evt.Nodes(1), RowNode.RowTypeEnum.DeviceEventAllConditions).Nodes(0)
            Ui.Run(Sub()
                       ' The emptied condition shows in the rule check after reload, which proves
                       ' the condition was saved and loaded.
                       Edit(model, cond, 4, "")
                       Ui.Click(main, "tsb_RuleCheck")
                   End Sub)
            Assert.Contains($"{cond.RowListIndex}: 1 动作输出使能：参数为空，必须指定动作执行条件！", ErrorList(main))

            Ui.Run(Sub()
                       Ui.Click(main, "tsb_Undo")
                       ' Undo refills the condition, so compile now saves, passes and writes the
                       ' .dat.
                       Ui.Click(main, "tsb_Compile")
                   End Sub)
            Assert.Equal({"保存文件成功" & xml, "编译完成， 配置版本号：0"}, Ui.Messages)

            ' Frames: CC C0, length, CRC-16/MODBUS over the frame with its CRC zeroed, number, count.
            Dim dat = File.ReadAllBytes(Path.ChangeExtension(xml, ".dat"))
            ' The whole file length must be a multiple of 4; the loop stops at the first position
            ' without the CC C0 marker.
            Assert.Equal(0, dat.Length Mod 4)
            Dim frames As New List(Of Byte())
            Dim at = 0
            Do While at + 1 < dat.Length AndAlso dat(at) = &HCC AndAlso dat(at + 1) = &HC0
                ' The Int16 at offset 2 is the frame's full length, header included, so Take gives
                ' the whole frame and at moves to the next one.
                Dim frame = dat.Skip(at).Take(BitConverter.ToInt16(dat, at + 2)).ToArray()
                Dim crc = BitConverter.ToUInt16(frame, 4)
                ' The CRC is computed over the frame with its own two CRC bytes zeroed, so they
                ' are cleared before the check.
                frame(4) = 0 : frame(5) = 0
                Assert.Equal(crc, Crc16(frame))
                ' The frame number counts up from 1, and every frame states the same total of 5.
                Assert.Equal({frames.Count + 1, 5}, {BitConverter.ToInt16(frame, 6), BitConverter.ToInt16(frame, 8)})
                ' The payload starts after the 10-byte header.
                frames.Add(frame.Skip(10).ToArray())
                at += frame.Length
            Loop
            ' Exactly five frames must be found, so the marker scan must not stop early or run on
            ' into further data.
            Assert.Equal(5, frames.Count)
            Assert.Contains("DemoHotel", Text.Encoding.ASCII.GetString(frames(0)))
            Assert.Contains("RCU-01", Text.Encoding.ASCII.GetString(frames(0)))

            ' Device event 灯1 打开 (type 1, address 0, loop 1, event 1) with one action: 继电器 灯2 开.
            Dim record As New List(Of Byte) From {4, 1, 0, 1, 0, 1, 0, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0}
            ' New Byte(31) {} gives 32 zero bytes, because VB array bounds are upper indexes.
            record.AddRange(New Byte(31) {})
            record.Add(0)
            record.AddRange(New Byte(31) {})
            record.AddRange({1, 0})
            record.AddRange(New Byte(31) {})
            record.AddRange({1, 1, 0, 2, 0, 1, 0, 0, 1})
            ' The fourth payload is compared byte for byte with the record built above.
            Assert.Equal(record.ToArray(), frames(3))
        Finally
            Session.Close(main)
        End Try
    End Sub

    Private Shared Function Crc16(data As Byte()) As UShort
        ' Starts from &HFFFF and shifts right, XOR-ing with &HA001 when the low bit was set, eight
        ' times per byte; empty data returns &HFFFF.
        Dim crc As Integer = &HFFFF
        For Each b In data
            crc = crc Xor b
            For i = 1 To 8
                crc = If((crc And 1) = 1, (crc >> 1) Xor &HA001, crc >> 1)
            Next
        Next
        ' crc never grows past 16 bits, so CUShort cannot overflow.
        Return CUShort(crc)
    End Function
End Class
