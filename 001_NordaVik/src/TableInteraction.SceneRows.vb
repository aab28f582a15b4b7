' Edits a scene table grid in which each row from 7 down pairs with the entry at index row-7 of
' Dic_ActionConfiguration, and column 1 merges the rows of one device. The methods insert copied
' action rows, copy and paste a row's values, and delete a whole device or a single action row.
' Every change keeps the grid, the action list, Dic_Devicemodel, service rows and the column maps
' in step. When a device is removed, relay columns it had bound are shown again.
' TableCompiletoByte turns the current device and scene state into a framed .dat file padded with
' zero bytes.
Option Compare Text
Imports FlexCell
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.IO
Imports NordaVik.GridModel

Partial Public Class TableInteraction

    ''' <summary>
    ''' 在表格里选中的行后面追加复制的场景动作
    ''' </summary>
    Public Function AddSceneLine(Optional valname As String = "", Optional condition As String = "") As Boolean
        ' Only action rows (7 and below) outside column 1 can be copied; grid row r pairs with
        ' Dic_ActionConfiguration(r - 7), so row 7 is index 0, and every insert or delete here
        ' keeps that pairing.
        If _grd.ActiveCell.Row >= 7 And _grd.ActiveCell.Col >= 2 Then '表示选中的行大于第7行开始为选中场景列表动作数据    
            '选中行记录
            Dim Currentaction As TableRowTag = Dic_ActionConfiguration(_grd.ActiveCell.Row - 7)
            If Currentaction.G_DevNodeName.Equals("HOSTSERVICE") And 0 Then
                MsgBox("复制场景失败，服务场景不可复制！")
                Return False
            End If

            '创建复制动作记录
            Dim ActionRow As New TableRowTag
            ' Only the device identity fields are copied up front; the per-column values in
            ' G_DicRow are filled by the loop below, after the grid row exists.
            ActionRow.G_DevModeName = Currentaction.G_DevModeName
            ActionRow.G_DevNodeName = Currentaction.G_DevNodeName
            ActionRow.G_DevNodeIndex = Currentaction.G_DevNodeIndex
            ActionRow.G_KeyType = Currentaction.G_KeyType
            '获取拷贝行的第3列的值
            Dim _sceneName As String = _grd.Cell(_grd.ActiveCell.Row, 3).Text
            ' The code treats FirstRow..LastRow of this column-1 range as the device's merged
            ' block; the bounds are kept so the block can be merged again once a row is added.
            Dim _rng = _grd.Range(_grd.ActiveCell.Row, 1, _grd.ActiveCell.Row, 1)
            Dim firstrow As Integer = _rng.FirstRow
            Dim firstcol As Integer = _rng.FirstCol
            Dim lastrow As Integer = _rng.LastRow
            Dim lastcol As Integer = _rng.LastCol
            _rng = Nothing

            '把复制动作添加到动作集合里
            Dic_ActionConfiguration.Insert(_grd.ActiveCell.Row - 7, ActionRow)

            ' Inserting at list index row-7 puts the copy before the original, matching the grid
            ' row inserted at the active row, which pushes the original down to row+1; the
            ' original's locked state is captured first and given to the new row.
            Dim blooc = _grd.Row(_grd.ActiveCell.Row).Locked
            '在表格里插入相应的行
            _grd.InsertRow(_grd.ActiveCell.Row, 1)
            _grd.Row(_grd.ActiveCell.Row).Locked = blooc

            '赋值最新拷贝行的值
            For Each item As KeyValuePair(Of Integer, String) In Currentaction.G_DicRow
                ' With the active row at 10 and _SceneID at 25, row 10 (the copy) shows the old
                ' scene name and row 11 (the original) shows 25.
                If item.Key = 3 Then
                    ActionRow.G_DicRow.Add(item.Key, _sceneName)
                    _grd.Cell(_grd.ActiveCell.Row, item.Key).Text = _sceneName
                    _grd.Cell(_grd.ActiveCell.Row + 1, item.Key).Text = CStr(_SceneID)
                Else
                    ' Columns 5 and 6 take valname and condition only when those are non-empty;
                    ' otherwise the original value is copied, as for every other column.
                    If item.Key = 5 AndAlso Not String.IsNullOrEmpty(valname) Then
                        ActionRow.G_DicRow.Add(item.Key, valname)
                        _grd.Cell(_grd.ActiveCell.Row, item.Key).Text = valname
                    ElseIf item.Key = 6 AndAlso Not String.IsNullOrEmpty(condition) Then
                        ActionRow.G_DicRow.Add(item.Key, condition)
                        _grd.Cell(_grd.ActiveCell.Row, item.Key).Text = condition
                    Else
                        '将原复制条件赋值到需要新增的行
                        ActionRow.G_DicRow.Add(item.Key, item.Value)
                        _grd.Cell(_grd.ActiveCell.Row, item.Key).Text = item.Value
                    End If


                    ' Column 6 holds a JSON condition in its Tag, which IsAssociatedButtons reads,
                    ' so the copy takes the original's Tag as well as its text.
                    If item.Key = 6 Then
                        _grd.Cell(_grd.ActiveCell.Row, item.Key).Tag = _grd.Cell(_grd.ActiveCell.Row + 1, item.Key).Tag
                    End If
                End If

            Next

            ' The original's record gets the same ID shown in its grid cell, and the counter then
            ' advances, so successive calls hand out distinct IDs.
            Currentaction.G_DicRow(3) = CStr(_SceneID)
            _SceneID = _SceneID + 1
            ' Only when the copied row was the first row of its device block does the new row sit
            ' above the old merged block, so the cells are set up and the block is merged again.
            If firstrow = _grd.ActiveCell.Row Then '表示选中的是单个行
                '单个选中的行刚好等于要拷贝行
                _grd.Range(firstrow, 2, firstrow, 9).Locked = False
                ' Columns 6 to the last become combo boxes and column 2 a check box, while columns
                ' 3 and 4 stay locked as in the other action rows.
                _grd.Range(firstrow, 6, firstrow, _grd.Cols - 1).CellType = CellTypeEnum.ComboBox
                _grd.Range(firstrow, 2, firstrow, 2).CellType = CellTypeEnum.CheckBox
                _grd.Range(firstrow, 3, firstrow, 4).Locked = True


                ' Rows in the span that are locked are unlocked before the merge and recorded, so
                ' their original lock state can be restored afterwards.
                Dim lock_rowlist As New List(Of Integer)
                For i As Integer = _grd.ActiveCell.Row To lastrow + 1
                    If _grd.Row(i).Locked = True Then
                        _grd.Row(i).Locked = False
                        lock_rowlist.Add(i)
                    End If
                Next

                ' The device name moves from the old top row (now firstrow + 1) into the new top
                ' row before merging, so the merged cell keeps that text.
                _grd.Cell(_grd.ActiveCell.Row, 1).Text = _grd.Cell(firstrow + 1, 1).Text
                ' The merge covers lastrow + 1 because the block has grown by one row; for a block
                ' of rows 10–12 copied at row 10, rows 10–13 are merged.
                _grd.Range(_grd.ActiveCell.Row, firstcol, lastrow + 1, lastcol).Locked = False
                _grd.Range(_grd.ActiveCell.Row, firstcol, lastrow + 1, lastcol).Merge()
                _grd.Range(_grd.ActiveCell.Row, firstcol, lastrow + 1, lastcol).Locked = True

                For Each r In lock_rowlist
                    _grd.Row(r).Locked = True
                Next


            End If

            ' Called after every change to the row set, as in the deletion paths.
            ChangeTheServiceLineNumber()
            Return True
        Else
            ' Reached when the active cell is above row 7 or in column 1.
            MsgBox("复制场景失败，未选中需要复制的场景！")
            Return False
        End If
    End Function


    Public Sub LaunchService()
        ' Shows every column on the first call and restores the saved visibility on the next,
        ' through DisplayDicCol.
        DisplayDicCol()
    End Sub

    ''' <summary>
    ''' 用于将列头标灰的列没的应该显示出来
    ''' </summary>
    Public Sub DisplayDicCol()
        ' Does nothing when there is no grid or it has no columns.
        If IsNothing(_grd) OrElse _grd.Cols = 0 Then
            Exit Sub
        End If
        If IsNothing(oldColDisplayDic) Then
            oldColDisplayDic = New Dictionary(Of Integer, Boolean)
        End If
        ' An empty map means nothing is saved yet, so this call records visibility and shows all
        ' columns; otherwise it restores what was saved. With column 2 hidden, the first call
        ' saves {1:True, 2:False, 3:True} and shows all three, and the second hides column 2 again
        ' and empties the map.
        Dim lastnuber As Integer = oldColDisplayDic.Count
        For c As Integer = 1 To _grd.Cols - 1
            If lastnuber = 0 Then
                If _grd.Column(c).Visible Then
                    If oldColDisplayDic.ContainsKey(c) Then
                        oldColDisplayDic(c) = True
                    Else
                        oldColDisplayDic.Add(c, True)
                    End If
                Else
                    oldColDisplayDic.Add(c, False)
                End If
                _grd.Column(c).Visible = True
            Else
                ' Each restored column's entry is removed, so the map is empty once every saved
                ' column is restored; columns added after the save have no entry and keep their
                ' current visibility.
                If oldColDisplayDic.ContainsKey(c) Then
                    _grd.Column(c).Visible = oldColDisplayDic(c)
                    oldColDisplayDic.Remove(c)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' 复制场景动作数据
    ''' </summary>
    Public Sub CopySceneActionData()
        ' The buffer is cleared before the row check, so a failed copy leaves it empty and a later
        ' paste does nothing.
        CopyActionData.Clear()
        If _grd.ActiveCell.Row > 6 Then
            '记录从第5列的数据
            For col As Integer = 5 To _grd.Cols - 1
                ' Values are keyed by column number from column 5 onward, trimmed, and written
                ' back to the same columns by GlueSceneActionData.
                CopyActionData.Add(col, _grd.Cell(_grd.ActiveCell.Row, col).Text.Trim())
            Next
        Else
            MsgBox("非场景动作数据不可复制!")
        End If
    End Sub

    ''' <summary>
    ''' 粘贴场景动作数据
    ''' </summary>
    Public Sub GlueSceneActionData()
        ' With nothing copied there is nothing to paste.
        If CopyActionData.Count = 0 Then
            Exit Sub
        End If

        If _grd.ActiveCell.Row > 6 Then
            ' AddSceneLine first inserts a copy of the active row; after the insert the original
            ' sits at row + 1, and that row receives the buffered values.
            If AddSceneLine() Then
                For Each item As KeyValuePair(Of Integer, String) In CopyActionData
                    If item.Key = 5 Then
                        ' Column 5 gets "(复制)" appended to the trimmed copied value, so the pasted
                        ' row can be told apart from its source.
                        _grd.Cell(_grd.ActiveCell.Row + 1, item.Key).Text = item.Value.Trim + "(复制)"
                    Else
                        _grd.Cell(_grd.ActiveCell.Row + 1, item.Key).Text = item.Value
                    End If
                Next item
            End If

        Else

        End If
    End Sub

    '判断一行中的复制场景是否属于条件分支场景
    Public Function IsAssociatedButtons(fr As Integer, lr As Integer) As Boolean
        Dim condition As Dictionary(Of String, String)
        ' Each row's column 6 Tag is read as a JSON object of string pairs; rows that give no
        ' object are skipped.
        For ArowIndex As Integer = fr To lr
            condition = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(_grd.Cell(ArowIndex, 6).Tag)
            If IsNothing(condition) Then
                Continue For
            End If
            ' A non-empty CallRowA or CallRow value links the row to another button, and one such
            ' row is enough to return True.
            If condition.ContainsKey("CallRowA") AndAlso Not String.IsNullOrEmpty(condition("CallRowA")) Then
                Return True
            End If
            If condition.ContainsKey("CallRow") AndAlso Not String.IsNullOrEmpty(condition("CallRow")) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' 选中行并删除右键里的节点事件
    ''' </summary>
    Public Sub SelectRowNode()
        ' Two cases delete things: on an action row, column 1 deletes the whole device block and
        ' any other column deletes one action row; on header row 1, a device's column block
        ' deletes the device.
        If _grd.ActiveCell.Row > 6 Then '表示选中的行大于第7行开始为选中场景列表动作数据
            If _grd.ActiveCell.Col = 1 Then '表示选中的行是第一列

                ' The column-1 range gives the merged block holding every action row of the
                ' clicked device.
                Dim _rng = _grd.Range(_grd.ActiveCell.Row, 1, _grd.ActiveCell.Row, 1)
                Dim firstrow As Integer = _rng.FirstRow
                Dim lastrow As Integer = _rng.LastRow
                Dim firstcol As Integer = _rng.FirstCol
                Dim lastcol As Integer = _rng.LastCol
                _rng = Nothing

                Dim devname As String = _grd.Cell(firstrow, 1).Text.Trim
                ' The host device, the service module and any device whose rows are linked to
                ' other buttons are refused before anything is removed.
                If devname.Trim.Equals(hostname) Then
                    MsgBox("主机设备不可删除!!!")
                    Exit Sub
                End If
                If devname.Trim.Equals("HOSTSERVICE") Then
                    MsgBox("服務模块不可删除!!!")
                    Exit Sub
                End If
                If IsAssociatedButtons(firstrow, lastrow) Then
                    MsgBox("该设备已并联其他按键，请先解除并联再进行删除!!!")
                    Exit Sub
                End If

                ' The device model is kept in temp so Unboundrelay can show its relay columns
                ' again once the rows and columns are gone.
                Dim temp As DeviceModel = Dic_Devicemodel(devname)
                Dic_Devicemodel.Remove(devname)
                Dim serverlist As New List(Of String)
                For i As Integer = firstrow To lastrow '删除行数
                    ' Rows are deleted bottom-up so the indices of rows not yet deleted don't
                    ' shift and j - 7 still points at the matching action; for rows 10–12, j runs
                    ' 12, 11, 10.
                    Dim j As Integer = lastrow - i + firstrow '删除的行号
                    _grd.Row(j).Delete()

                    Dim action As TableRowTag = Dic_ActionConfiguration(j - 7)
                    Dic_ActionConfiguration.RemoveAt(j - 7)
                    ' Column 7 holds service names, one per line, which are collected and removed
                    ' after renumbering.
                    If action.G_DicRow.ContainsKey(7) Then
                        Dim servername As String = action.G_DicRow(7)
                        If Not String.IsNullOrEmpty(servername) Then
                            serverlist.Add(servername)
                        End If

                    End If
                Next
                ChangeTheServiceLineNumber()
                For Each SN In serverlist
                    ' Each line-feed-separated name is removed on its own.
                    For Each anname In SN.Trim.Split(ChrW(&HA))

                        grdRemoveServerRow(anname)

                    Next

                Next

                Dim coltxt As String = String.Empty
                ' Header row 1 is scanned block by block for the device's own column group;
                ' setting col to lastcol makes the Next step jump to the following block.
                For col As Integer = 8 To _grd.Cols - 2
                    Dim _rng2 = _grd.Range(1, col, 1, col)
                    firstrow = _rng2.FirstRow
                    lastrow = _rng2.LastRow
                    firstcol = _rng2.FirstCol
                    lastcol = _rng2.LastCol
                    _rng2 = Nothing
                    ' Removing the device's columns needs the action keys shifted first
                    ' (DeleteTableClunm), then the alias entries whose key contains the device
                    ' name, then the grid columns.
                    If devname.Equals(_grd.Cell(firstrow, firstcol).Text.Trim) Then
                        '表示已经到底这个设备了，所以要删除整个设备对应的带电量
                        DeleteTableClunm(firstcol, lastcol)
                        ' Keys are visited from last to first, so removing one doesn't shift keys
                        ' still to be visited.
                        Dim keycount As Integer = ColumnAnothername.Count
                        For i As Integer = 0 To keycount - 1
                            If ColumnAnothername.Keys(keycount - 1 - i).Contains(devname) Then
                                ColumnAnothername.Remove(ColumnAnothername.Keys(keycount - 1 - i))
                            End If

                        Next
                        ' The column-load start moves back by the width removed; deleting columns
                        ' 12–15 lowers it by 4.
                        _grd.Range(0, firstcol, _grd.Rows - 1, lastcol).DeleteByCol()
                        _ColumnStartLoad -= lastcol - firstcol + 1
                        Exit For
                    End If

                    col = lastcol
                Next
                Unboundrelay(temp)
            Else
                ' Column 4 of the rows above, at and below the active row is compared; nd is empty
                ' on the last row so the lookup stays within the grid.
                Dim td As String = _grd.Cell(_grd.ActiveCell.Row - 1, 4).Text.Trim()
                Dim cd As String = _grd.Cell(_grd.ActiveCell.Row, 4).Text.Trim()
                Dim nd As String
                If _grd.ActiveCell.Row + 1 > _grd.Rows - 1 Then
                    nd = String.Empty
                Else
                    nd = _grd.Cell(_grd.ActiveCell.Row + 1, 4).Text.Trim()
                End If

                Dim _actiontag As TableRowTag = Dic_ActionConfiguration(_grd.ActiveCell.Row - 7)
                Dim ctab As New CtabRange(_grd, _grd.ActiveCell.Row, 1)
                If ctab.devname.Trim.Equals("HOSTSERVICE") Then
                    MsgBox("服務模块不可删除!!!")
                    Exit Sub
                End If

                ' A row is deleted only when its column 4 value is non-empty and matches a
                ' neighbour, so the last row of an input can't go; an empty value leaves the row
                ' silently.
                If Not String.IsNullOrEmpty(cd) Then
                    If td.Equals(cd) OrElse nd.Equals(cd) Then
                        Dim rownumber As Integer = _grd.ActiveCell.Row
                        ' The device block's extent is read before the delete, because the delete
                        ' changes it.
                        Dim rang = GetRowDevNametabRange(_actiontag.G_DevModeName, 1, 7)
                        _grd.Row(rownumber).Delete()
                        Dic_ActionConfiguration.RemoveAt(rownumber - 7)
                        ' If the top row of the block was deleted, the row that moved up takes the
                        ' device name and the block is merged again one row shorter; for a block
                        ' of 10–13, deleting row 10 merges 10–12.
                        If rang.fr = rownumber Then
                            _grd.Cell(rownumber, 1).Text = _actiontag.G_DevModeName
                            _grd.Range(rownumber, 1, rang.lr - 1, 1).Merge()
                            _grd.Range(rownumber, 1, rang.lr - 1, 1).Locked = True
                        End If

                        ' Service rows named in the deleted row's column 7 are removed one line at
                        ' a time.
                        If _actiontag.G_DicRow.ContainsKey(7) Then
                            Dim servername As String = _actiontag.G_DicRow(7)
                            If Not String.IsNullOrEmpty(servername) Then
                                For Each anname In servername.Trim.Split(ChrW(&HA))
                                    grdRemoveServerRow(anname)
                                Next

                            End If
                        End If
                        ChangeTheServiceLineNumber()
                    Else
                        MsgBox("设备固定输入不可删除")
                    End If

                End If

            End If
        ElseIf _grd.ActiveCell.Row = 1 Then '表示选中的行大于第2行场景行
            ' Only device column blocks can be deleted from header row 1, from column 8 up to the
            ' one before the last.
            If _grd.ActiveCell.Col >= 8 AndAlso _grd.ActiveCell.Col < _grd.Cols - 1 Then
                Dim ctab As New CtabRange(_grd, 1, _grd.ActiveCell.Col)
                Dim rang = GetRowDevNametabRange(ctab.devname, 1, 7)
                If ctab.devname.Trim.Equals(hostname) Then
                    MsgBox("主机设备不可删除!!!")
                    Exit Sub
                End If
                ' rang is Nothing when the device has no action rows; row deletion is then
                ' skipped, but its columns and model are still removed.
                If Not IsNothing(rang) AndAlso IsAssociatedButtons(rang.fr, rang.lr) Then
                    MsgBox("该设备已并联其他按键，请先解除并联再进行删除!!!")
                    Exit Sub
                End If

                Dim temp As DeviceModel = Dic_Devicemodel(ctab.devname)
                Dic_Devicemodel.Remove(ctab.devname)
                If Not IsNothing(rang) Then

                    Dim serverlist As New List(Of String)
                    For i As Integer = rang.fr To rang.lr '删除行数
                        Dim j As Integer = rang.lr - i + rang.fr '删除的行号
                        _grd.Row(j).Delete()

                        Dim action As TableRowTag = Dic_ActionConfiguration(j - 7)
                        Dic_ActionConfiguration.RemoveAt(j - 7)
                        If action.G_DicRow.ContainsKey(7) Then
                            Dim servername As String = action.G_DicRow(7)
                            If Not String.IsNullOrEmpty(servername) Then
                                serverlist.Add(servername)
                            End If
                        End If
                    Next
                    ChangeTheServiceLineNumber()
                    For Each SN In serverlist
                        For Each anname In SN.Trim.Split(ChrW(&HA))
                            grdRemoveServerRow(anname)
                        Next
                    Next
                End If
                ' As in the column-1 path, action keys are shifted before the grid columns are
                ' deleted, so the key numbers match the columns that remain.
                DeleteTableClunm(ctab.fc, ctab.lc)
                Dim keycount As Integer = ColumnAnothername.Count
                For i As Integer = 0 To keycount - 1
                    If ColumnAnothername.Keys(keycount - 1 - i).Contains(ctab.devname) Then
                        ColumnAnothername.Remove(ColumnAnothername.Keys(keycount - 1 - i))
                    End If

                Next
                _grd.Range(0, ctab.fc, _grd.Rows - 1, ctab.lc).DeleteByCol()
                _ColumnStartLoad -= ctab.lc - ctab.fc + 1
                Unboundrelay(temp)

            End If
        End If

        ' Reached by every path except the early Exit Sub returns, which skip this call.
        UnLockGridAutoRedraw()
    End Sub

    ''' <summary>
    ''' 解绑关联的参数,移除显示的带电量的列
    ''' </summary>
    ''' <param name="devmode"></param>
    Public Sub Unboundrelay(devmode As DeviceModel)
        ' Nothing to unbind without a model.
        If IsNothing(devmode) Then
            Exit Sub
        End If
        ' String.Equals is ordinal whatever Option Compare Text says, so CURTAIN must match
        ' exactly while the other names are upper-cased on both sides; these device kinds list
        ' their relay loops as comma-separated text, and every other kind goes to the Else branch.
        If Not (devmode.Nodes(0).Name.Equals("CURTAIN") = False _
            AndAlso devmode.Nodes(0).Name.ToUpper.Equals("485FreshAir".ToUpper) = False _
            AndAlso devmode.Nodes(0).Name.ToUpper.Equals("485FloorHeat".ToUpper) = False _
            AndAlso devmode.Nodes(0).Name.ToUpper.Equals("CLED_FRESHAIR".ToUpper) = False) _
            OrElse devmode.Nodes(0).Name.ToUpper.Equals("CLEDFLOORHEAT".ToUpper) Then

            Dim setting As String() = devmode.Desc.ProtocolData.Split(New Char() {","c})
            If IsNothing(setting) OrElse setting.Length <= 0 Then
                Exit Sub
            End If

            For Each s In setting
                '获取所有设置相关设备参数
                Dim describestruct = GetDevLoopName("RELAY", "PB_RELAY_DEVICE")
                If String.IsNullOrEmpty(s) Then
                    Continue For
                End If
                ' Only the first three star-separated parts form the lookup key, so an entry
                ' "A*1*2*x" is looked up as "A*1*2".
                Dim devloop As String() = s.Split(New Char() {"*"c})
                Dim key As String = String.Format("{0}*{1}*{2}", devloop(0), devloop(1), devloop(2))
                '设备参数已加载的状态下，删除的时候把相关的列设置为显示
                If describestruct.ContainsKey(key) AndAlso _grd.Cols > describestruct(key) Then
                    _grd.Column(describestruct(key)).Visible = True
                    _grd.Column(describestruct(key)).Locked = False
                End If
            Next
        Else

            ' TEMP nodes (matched in any case) keep loop keys as the values of a JSON object in
            ' ProtocolData; Dev_ColorTemp nodes keep them in their children's Description.
            For Each devnodes As DeviceChildNodeClass In devmode.Nodes
                If devnodes.Name.ToUpper.Equals("TEMP") Then
                    Dim temp = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(devmode.Desc.ProtocolData)
                    If IsNothing(temp) OrElse temp.Count <= 0 Then
                        Continue For
                    End If
                    For Each item As KeyValuePair(Of String, String) In temp
                        Dim describestruct = GetDevLoopName("RELAY", "PB_RELAY_DEVICE")
                        If describestruct.ContainsKey(item.Value) AndAlso _grd.Cols > describestruct(item.Value) Then
                            _grd.Column(describestruct(item.Value)).Visible = True
                            _grd.Column(describestruct(item.Value)).Locked = False
                        End If

                    Next
                ElseIf devnodes.Name.Equals("Dev_ColorTemp") Then
                    For index As Integer = 1 To devnodes.Nodes.Count
                        Dim labelchildnode = devnodes.Nodes(index - 1)
                        If labelchildnode.DefaultClass.Equals("Dev_ColorTemp") Then
                            ' Each child description is a JSON list of string lists; an inner list
                            ' is used only if it has at least five items, giving device name (4),
                            ' node type (0) and loop (2).
                            Dim temp As List(Of List(Of String)) = JsonConvert.DeserializeObject(Of List(Of List(Of String)))(labelchildnode.Description)
                            If IsNothing(temp) OrElse temp.Count <= 0 Then
                                Continue For
                            End If

                            For Each labell In temp
                                If IsNothing(labell) OrElse labell.Count <= 4 Then
                                    Continue For
                                End If
                                '该节点的节点类型是 Dev_ColorTemp
                                SetColumnBind(labell(4), labell(0), labell(2), True)
                            Next
                        End If
                    Next

                End If

            Next
        End If

    End Sub

    Public Sub SetColumnBind(devname As String, nodetype As String, devloop As String, istrue As Boolean)
        If String.IsNullOrEmpty(devloop) Then
            Exit Sub
        End If

        ' Header row 1 names the device of each column block, row 3 the node type block and row 4
        ' the loop of each column.
        For x As Integer = 8 To _grd.Cols - 1
            Dim ctab1 As CtabRange = New CtabRange(_grd, 1, x) '获取列的范围   
            If ctab1.devname.Equals(devname) Then
                For k As Integer = ctab1.fc To ctab1.lc '通道循环

                    '大循环匹配节点
                    Dim ctab2 As CtabRange = New CtabRange(_grd, 3, x) '获取列的范围   
                    If ctab2.devname.Equals(nodetype) Then
                        For l As Integer = ctab2.fc To ctab2.lc '小循环匹配节点
                            ' Only the first column whose loop text matches is changed, and the
                            ' method returns at once.
                            If _grd.Cell(4, l).Text.Equals(devloop) Then
                                _grd.Column(l).Visible = istrue
                                Console.WriteLine($"Column{l},Visible{istrue}")
                                Exit Sub
                            End If
                        Next
                    End If
                Next
            End If
        Next
    End Sub


    ''' <summary>
    ''' Shifts each action record's column keys to match a grid where columns startindex..endtindex
    ''' are gone: keys inside the range are dropped and keys after it move down by the width.
    ''' </summary>
    Private Sub DeleteTableClunm(startindex As Integer, endtindex As Integer)
        Dim offset As Integer = endtindex - startindex + 1
        Dim list As New List(Of (Integer, String))
        Dim colindex As String
        Dim alterindex = -1
        ' Walks every action row, using the row-7 pairing with Dic_ActionConfiguration.
        For r As Integer = 7 To _grd.Rows - 1
            Dim ActionRow As TableRowTag = Dic_ActionConfiguration(r - 7)
            list.Clear()
            alterindex = ActionRow.G_DicRow.Count - 1
            For i As Integer = 0 To alterindex
                colindex = ActionRow.G_DicRow.Keys(i)
                Dim value = ActionRow.G_DicRow.Values(i)
                If colindex >= startindex AndAlso colindex <= endtindex Then
                    list.Add((colindex, "Remove"))
                End If

                If colindex > endtindex Then
                    list.Add((colindex, "Alter"))
                End If
            Next

            If list.Count > 2 Then
                Console.WriteLine("")

            End If

            ' Sorting by column in ascending order removes the deleted keys first and moves lower
            ' keys before higher ones, so a moved key never lands on one still present. Deleting
            ' 10–11 from keys 9–13 removes 10 and 11, then moves 12 to 10 and 13 to 11, leaving 9.
            list.Sort()
            For Each c In list
                Select Case c.Item2
                    Case "Alter"
                        Dim temp = ActionRow.G_DicRow(c.Item1)
                        ActionRow.G_DicRow.Add(c.Item1 - offset, ActionRow.G_DicRow(c.Item1))
                        ActionRow.G_DicRow.Remove(c.Item1)
                    Case "Remove"
                        ActionRow.G_DicRow.Remove(c.Item1)
                End Select
            Next

        Next
    End Sub

    ''' <summary>
    ''' 编译表格为模拟器二进制文件
    ''' </summary>
    ''' <param name="savePath"></param>
    ''' <param name="IsShowCompileResult"></param>
    ''' <returns></returns>
    Public Function TableCompiletoByte(Optional savePath As String = "", Optional IsShowCompileResult As Boolean = False, Optional ifCfgVerPlusPlus As Boolean = False) As Boolean
        Dim alllist As New List(Of Byte())
        ' The action counter restarts at 1 for each compile.
        _actionIndex = 1
        Dim compile As New TableCompile
        Dim ConfigBytes As New List(Of Byte())

        ' A compile needs a selected room type, shown here by ConfigInfo.Author being set.
        If IsNothing(ConfigInfo.Author) Then
            MsgBox("未选中房型！！！")
            Return False
        End If

        '配置信息
        Dim data As Byte() = FillConfigInfo(ConfigInfo, hostname).ToArray()
        ConfigBytes.Add(data)
        Console.WriteLine($"编译配置信息：{ByteToString(data)}")
        alllist.AddRange(ConfigBytes.ToArray())

        '设备
        Dim DeviceBytes As New List(Of Byte)
        Dim deviceParam As List(Of Byte()) = FillDeviceExistsData(Dic_Devicemodel)

        alllist.AddRange(deviceParam.ToArray())

        Dim deviceObject = FillDeviceObject(Dic_Devicemodel, Dic_ActionConfiguration, _grd)

        For Each item In deviceObject
            alllist.Add(item)
        Next

        deviceObject = VoicementDeviceObject()
        For Each item In deviceObject
            alllist.Add(item)
        Next

        Dim DeviceObjects = GetNoCardData()
        For Each item In DeviceObjects
            alllist.Add(item)
        Next


        Dim sceneBytes As List(Of Byte())
        sceneBytes = FillSceneData(Dic_ActionConfiguration)

        alllist.AddRange(sceneBytes.ToArray())

        '尾部帧数据
        Dim allfrmamebytes As List(Of Byte()) = compile.FillDataFrames(alllist)

        '编译数据写入文件
        Dim p As String = savePath.Replace(".pelretia", ".dat")
        ' The output path is savePath with .pelretia replaced by .dat; any old file is deleted so
        ' the frames are written to a new one.
        If File.Exists(p) Then
            File.Delete(p)
        End If

        Using fs As New FileStream(p, FileMode.OpenOrCreate)
            For Each databyte As Byte() In allfrmamebytes
                fs.Write(databyte, 0, databyte.Length)
                Console.WriteLine($"Length:{databyte.Length:D4} Data:{BitConverter.ToString(databyte).Replace("-", " ")}")
            Next
            fs.Flush()
            fs.Close()
        End Using
        '读取文件长度不在时4的倍数时，末位补齐
        Dim filedata = File.ReadAllBytes(p)
        ' The file is read back and 4 - (length Mod 4) zero bytes are appended; a 1021-byte file
        ' gets 3 and ends at 1024.
        Dim ch = filedata.Length Mod 4
        Dim asList As New List(Of Byte)
        asList.AddRange(filedata)
        For i As Integer = 1 To 4 - ch
            asList.Add(0)
        Next
        File.WriteAllBytes(p, asList.ToArray())

        If IsShowCompileResult Then
            MsgBox($"编译完成：{p}")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Collects compile data for every Virtual_Card node of every device, in the order
    ''' Dic_Devicemodel lists its devices.
    ''' </summary>
    Public Function GetNoCardData() As List(Of Byte())
        Dim list As New List(Of Byte())
        For Each dev In Dic_Devicemodel.Values
            For Each devservice In dev.Nodes
                If devservice.Name.Equals("Virtual_Card") Then
                    Dim MyDevice As DeviceModel = dev
                    Dim MyNode As DeviceChildNodeClass = devservice
                    ' Models whose data version contains "1.0" use PortInformation,
                    ' ConditionalInformation and EquipmentCommonStats; others use the variants
                    ' ending in 1 and add no common body.
                    If MyDevice.Desc.DevDataModelVer.Contains("1.0") Then
                        Dim port As List(Of Byte()) = PortInformation(MyNode)
                        Dim cond As List(Of Byte()) = ConditionalInformation(MyDevice)
                        Dim body As Byte() = EquipmentCommonStats(MyDevice)

                        ' Port and condition blocks are added only when the port list is
                        ' non-empty; the body is added after them only when it has bytes.
                        If Not IsNothing(port) AndAlso port.Count > 0 AndAlso Not IsNothing(port) AndAlso port.Count > 0 Then
                            list.AddRange(port)
                            list.AddRange(cond)
                            If Not IsNothing(body) AndAlso body.Count > 0 Then
                                list.Add(body)
                            End If
                        End If
                    Else
                        Dim port As List(Of Byte()) = PortInformation1(MyNode)
                        Dim cond As List(Of Byte()) = ConditionalInformation1(MyDevice)

                        If Not IsNothing(port) AndAlso port.Count > 0 AndAlso Not IsNothing(port) AndAlso port.Count > 0 Then
                            list.AddRange(port)
                            list.AddRange(cond)
                        End If
                    End If

                End If
            Next
        Next
        Return list
    End Function

End Class
