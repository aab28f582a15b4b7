' Records one cell edit in the device-event grid for undo and redo: the constructor keeps the row,
' column and new text, and reads the previous text from the row's RowNode. Undo and Redo run the
' same steps with opposite values: raise SkipCellChange, lock redraw, write the cell, copy the
' text into the RowNode field chosen by the column, then run the global rule check, restyle the
' row and unlock. For a device-type edit on a DeviceObject row, _nodes holds the replacement child
' rows and is exchanged with the detached ones on each such call.
Option Compare Text
Imports DevComponents.DotNetBar
Imports FlexCell

Public Class TextChangedCommand
    Inherits GridCommand
    ''' <summary>
    ''' Model that owns the grid and the RowNode tree; every lookup, restyle and resource refresh
    ''' below goes through it.
    ''' </summary>
    Private _model As GridModel.DeviceEventModel
    ''' <summary>
    ''' _beforText is read from the RowNode when the command is built, so the command must be
    ''' constructed before the new text is stored in the node, or Undo would restore the new value.
    ''' </summary>
    Private _row As Integer, _col As Integer, _afterText As String, _beforText As String
    Private _grd As Grid
    ''' <summary>
    ''' Child rows to attach on the next DeviceObject type swap: first the children generated for
    ''' the new type, then after each swap the children just taken off the node.
    ''' </summary>
    Private _nodes As New List(Of RowNode)
    Public Sub New(model As GridModel.DeviceEventModel, row As Integer, col As Integer, text As String)
        _model = model
        _grd = model.Grid
        _row = row
        _col = col
        _afterText = text
        _beforText = FindNodeTextByCol(_row, _col)

        ' Column 4 is the device type; only a DeviceObject row needs its children rebuilt, and
        ' they are generated once here so Undo and Redo reuse the same RowNode objects.
        If col = 4 Then
            Dim recode = _model.FindRowNode(_row)
            If recode.RowType = RowNode.RowTypeEnum.DeviceObject Then
                ' A throwaway node carrying the new type and the current row's alias fields is
                ' filled by FillDeviceObjectNode; only its children are kept.
                Dim node = New RowNode With {.RowType = recode.RowType, .DeviceType = text, .DeviceAlias = recode.DeviceAlias, .HasAlias = recode.HasAlias}
                _model.FillDeviceObjectNode(node, False)
                For i = 0 To node.Count - 1
                    _nodes.Add(node.Nodes(i))
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a grid column to the RowNode field it shows and returns that field's text; a missing
    ''' node, the parameter-name columns 9 to 19 and any unmapped column give an empty string.
    ''' </summary>
    Public Function FindNodeTextByCol(row As Integer, col As Integer) As String
        Dim txt As String = ""
        Dim node As RowNode = _model.FindRowNode(row)
        If node Is Nothing Then Return txt
        Select Case col
            Case 1
                txt = node.Action
            Case 2
                txt = node.DeviceAlias
            Case 3
                txt = node.Text
            Case 4
                txt = node.DeviceType
            Case 5
                txt = node.DeviceName
            Case 6
                txt = node.DeviceMothed
            Case 7
                txt = node.DelayTime
            Case 8
                txt = node.DelayUnit
            Case 10, 12, 14, 16, 18, 20
                ' Value columns sit at even positions from 10, so the parameter index is (_col -
                ' 10) \ 2: column 14 gives index 2. The index comes from _col, which the
                ' constructor has already set to col.
                Dim idx = (_col - 10) \ 2
                ' A column beyond the node's parameter list leaves txt empty instead of throwing.
                If idx >= node.Params.Count Then Exit Select
                txt = node.Params(idx).Value
            Case Else
                txt = ""
        End Select
        Return txt
    End Function

    ''' <summary>
    ''' Restores _beforText into the cell and node; the branches match Redo except for the order of
    ''' the alias steps and the argument order passed to UpdateDeviceAliceName.
    ''' </summary>
    Public Overrides Sub Undo()
        ' SkipCellChange stays True for every programmatic cell write below and is cleared on both
        ' exits, the early return and the end.
        _model.SkipCellChange = True
        Dim node As RowNode = _model.FindRowNode(_row)
        ' Exiting before LockGridAutoRedraw keeps the lock and unlock calls paired when the row no
        ' longer has a node.
        If node Is Nothing Then _model.SkipCellChange = False : Exit Sub
        _model.LockGridAutoRedraw()
        ' The cell is written first because column 1 reads its value back through BooleanValue;
        ' the background is reset to white.
        _grd.Cell(_row, _col).Text = _beforText
        _grd.Cell(_row, _col).BackColor = Color.White
        Select Case _col
            Case 1
                node.Action = _grd.Cell(_row, _col).BooleanValue
                ' An unchecked state is kept only for the six row types listed; any other row type
                ' is forced back to checked in both the node and the cell.
                If node.Action = False Then
                    Select Case node.RowType
                        Case RowNode.RowTypeEnum.DeviceGroup,
                             RowNode.RowTypeEnum.DeviceObject,
                             RowNode.RowTypeEnum.DeviceEvent,
                             RowNode.RowTypeEnum.DeviceEventActions,
                             RowNode.RowTypeEnum.DeviceEventAction,
                             RowNode.RowTypeEnum.ContextualModel
                        Case Else
                            node.Action = 1
                            _grd.Cell(_row, _col).Text = "1"
                    End Select
                End If
                _model.FillRowStyle(node)
                ' Descendant rows are taken to follow the node contiguously: a node on row 10 with
                ' AllChildCount 3 restyles rows 11, 12 and 13.
                Dim childCnt = node.AllChildCount
                For i = 1 To childCnt
                    _model.FillRowStyle(_model.FindRowNode(_row + i))
                Next
            Case 2 '别名:
                node.DeviceAlias = _beforText
                node.HasAlias = Not String.IsNullOrEmpty(node.DeviceAlias)
                ' Four row types show their alias inside the column 3 label, so that label is
                ' rebuilt and written back; other types keep their Text.
                Select Case node.RowType
                    Case RowNode.RowTypeEnum.ContextualModel
                        node.Text = $"场景：{node.DeviceAlias}"
                    Case RowNode.RowTypeEnum.DeviceEventActions
                        node.Text = $"动作组：{node.DeviceAlias}"
                    Case RowNode.RowTypeEnum.DeviceEventConditionItem
                        node.Text = $"条件：{node.DeviceAlias}"
                    Case RowNode.RowTypeEnum.DeviceEventAction
                        node.Text = $"动作：{node.DeviceAlias}"
                    Case RowNode.RowTypeEnum.ContextualModels
                End Select
                _grd.Cell(_row, 3).Text = node.Text
                ' The new alias is passed first and the restored one second, the reverse of Redo;
                ' a count above zero is shown to the user as the number of affected items.
                Dim dic = _model.UpdateDeviceAliceName(node, _afterText, _beforText)
                If dic > 0 Then
                    Dim txt = $"别名修改：

    位置：{node.RowListIndex} - {node.Text} - {node.DeviceType} - {node.DeviceName}
  修改前： {_afterText}
  修改后： {_beforText}

  影响修改项：{dic}"
                    Dim capture = "别名修改"
                    MsgBox(txt, MsgBoxStyle.Information, capture)
                End If
                ' Resource lists are refreshed after every alias, type or name change so they
                ' reflect the restored value.
                _model.UpdateAllResourceList()
            Case 4 '设备类型
                Dim newV = _beforText
                Select Case node.RowType
                    Case RowNode.RowTypeEnum.DeviceAttribute,
                         RowNode.RowTypeEnum.ModelAttribute,
                         RowNode.RowTypeEnum.DeviceEventActionMode,
                         RowNode.RowTypeEnum.DeviceEventConditions
                        node.DeviceType = newV
                        ' For these four row types the value also lives in an AttributeRowNodeTag,
                        ' so Tag must hold one; CType throws on any other object type.
                        Dim tag = CType(node.Tag, AttributeRowNodeTag)
                        tag.Value = node.DeviceType
                    Case RowNode.RowTypeEnum.DeviceObject ''---对象->事件-动作->动作组->规则

                        ' The comparison ignores case, so a target type differing only in case
                        ' leaves the node, its children and _nodes as they are.
                        If String.Compare(newV, node.DeviceType, True) = 0 Then Exit Select
                        ' The children currently attached are copied before RemoveNodeChildRow so
                        ' they can be kept for the opposite call.
                        Dim nodes As New List(Of RowNode)
                        For i = 0 To node.Count - 1
                            nodes.Add(node.Nodes(i))
                        Next
                        '当前节点集合
                        '从根节点的用户列表中删除节点记录，之后再增加回来
                        _model.RemoveNodeChildRow(node)
                        '设置类型为新值
                        node.DeviceType = newV
                        ' RemoveNodeChildRow runs while the node still has the old type, and
                        ' AddNodeChildRow only after the new type and its children are in place.
                        _model.AddUsedTypes(node) ''用户列表类型
                        '复制新值的节点集合数据
                        For i = 0 To _nodes.Count - 1
                            node.AddNode(_nodes(i))
                        Next
                        '将当前节点重新增加到根节点用户列表中
                        _model.AddNodeChildRow(node, True)
                        ' Swap: _nodes now holds the children just removed, so the next opposite
                        ' call puts them back. Example: edited from type A to B, Redo attaches B's
                        ' rows and keeps A's; Undo then attaches A's and keeps B's.
                        _nodes.Clear()
                        _nodes.AddRange(nodes.ToArray)
                    Case RowNode.RowTypeEnum.DeviceEventAction,
                         RowNode.RowTypeEnum.ModelAttribute_XiaoBaoCMD

                        ' Changing an action's type invalidates its name, method and parameters,
                        ' so they are cleared in the node and in columns 5, 6 and 9 onward before
                        ' the action count is updated.
                        node.DeviceType = newV
                        node.DeviceName = ""
                        _grd.Cell(_row, 5).Text = ""
                        node.DeviceMothed = ""
                        _grd.Cell(_row, 6).Text = ""
                        node.Params.Clear()
                        For i = 9 To _grd.Cols - 1
                            _grd.Cell(_row, i).Text = ""
                        Next
                        _model.UpdateActionCnt(node)
                    Case Else
                        node.DeviceType = newV
                End Select
                _model.UpdateAllResourceList()
            Case 5 '设备名
                ' Only these three row types have their action count recomputed after a name
                ' change.
                node.DeviceName = _beforText
                Select Case node.RowType
                    Case RowNode.RowTypeEnum.DeviceEvent,
                         RowNode.RowTypeEnum.DeviceEventCondition,
                         RowNode.RowTypeEnum.DeviceObjectItem
                        _model.UpdateActionCnt(node)
                End Select
                _model.UpdateAllResourceList()
            Case 6 '动作
                ' For an action row the parameter slots are rebuilt from the device class method
                ' matching the method name; an empty type or method, or an unknown class, leaves
                ' them empty.
                node.DeviceMothed = _beforText
                Select Case node.RowType
                    Case RowNode.RowTypeEnum.DeviceEventAction
                        node.Params.Clear()
                        For i = 9 To _grd.Cols - 1
                            _grd.Cell(_row, i).Text = ""
                        Next
                        If String.IsNullOrEmpty(node.DeviceType) Then Exit Select
                        If String.IsNullOrEmpty(node.DeviceMothed) Then Exit Select
                        Dim dev = _model.BasicClasses.FindDeviceClass(node.DeviceType)
                        If dev Is Nothing Then Exit Select
                        For Each item In dev.Methods
                            ' Option Compare Text makes this match case-insensitive, and the first
                            ' matching method wins through Exit For.
                            If item.Name = node.DeviceMothed Then
                                ' Six parameter slots, each a name column 9 + 2j and a value
                                ' column 10 + 2j: j = 0 uses 9 and 10, j = 5 uses 19 and 20,
                                ' matching the value columns 10 to 20 handled elsewhere;
                                ' parameters past the sixth are ignored.
                                For j = 0 To 5
                                    If j < item.Params.Count Then
                                        Dim tag As New AttributeRowNodeTag(item.Params(j).Name, item.Params(j).DataType, item.Params(j).DataRange, item.Params(j).DataRangeValue, item.Params(j).Desc, item.Params(j).DataDefault)
                                        node.Params.Add(tag)
                                        _grd.Cell(_row, 9 + j * 2).Text = tag.Name
                                        _grd.Cell(_row, 9 + j * 2).Locked = True
                                        If tag.Type = AttributeRowNodeTag.DataTypes.List Then
                                            _grd.Cell(_row, 10 + j * 2).CellType = CellTypeEnum.ComboBox
                                            Dim cb = _grd.ComboBox(0)
                                            cb.Locked = True
                                            cb.Sorted = True
                                            cb.DropDownWidth = 124
                                        ElseIf tag.Type = AttributeRowNodeTag.DataTypes.Boolean Then
                                            _grd.Cell(_row, 10 + j * 2).CellType = CellTypeEnum.CheckBox
                                        Else
                                            _grd.Cell(_row, 10 + j * 2).CellType = CellTypeEnum.DefaultType
                                        End If
                                        _grd.Cell(_row, 10 + j * 2).Text = tag.DefalutValue
                                    Else
                                        _grd.Cell(_row, 10 + j * 2).CellType = CellTypeEnum.DefaultType
                                        _grd.Cell(_row, 10 + j * 2).Text = ""
                                        _grd.Cell(_row, 9 + j * 2).Text = ""
                                    End If
                                Next
                                Exit For
                            End If
                        Next
                End Select
            Case 7 '延时
                node.DelayTime = _beforText
            Case 8 '延时单元
                node.DelayUnit = _beforText
            ' A value is stored only when IsRange accepts it; otherwise the cell shows the node's
            ' current value again and a message gives the allowed range. Column 12 maps to index 1
            ' and is skipped when the node has a single parameter.
            Case 10, 12, 14, 16, 18, 20
                Dim idx = (_col - 10) \ 2
                If idx >= node.Params.Count Then Exit Select
                Dim newT = _beforText
                If node.Params(idx).IsRange(newT) Then
                    node.Params(idx).Value = newT
                Else
                    _grd.Cell(_row, _col).Text = node.Params(idx).Value
                    MsgBox($"当前数值[{newT}]，不在范围[{node.Params(idx).RangeString}]中，设置失败")
                End If
        End Select
        ' The rule check runs whichever branch ran, even one that exited early; cnt and retcode
        ' are not read afterwards.
        Dim cnt = 0, retcode = 0
        _model.StartGobleRuleCheck(cnt, retcode)
        _model.FillRowStyle(node)
        _model.UnLockGridAutoRedraw()
        _model.SkipCellChange = False
    End Sub

    ''' <summary>
    ''' Applies _afterText with the same steps as Undo; in the DeviceObject type swap, _nodes
    ''' initially holds the children prebuilt for this new type.
    ''' </summary>
    Public Overrides Sub Redo()
        _model.SkipCellChange = True
        Dim node As RowNode = _model.FindRowNode(_row)
        ' Same early exit as Undo: the flag is cleared and redraw is never locked.
        If node Is Nothing Then _model.SkipCellChange = False : Exit Sub
        _model.LockGridAutoRedraw()
        _grd.Cell(_row, _col).Text = _afterText
        _grd.Cell(_row, _col).BackColor = Color.White
        Select Case _col
            Case 1
                ' Same checkbox rule as Undo: only the listed row types may end unchecked.
                node.Action = _grd.Cell(_row, _col).BooleanValue
                If node.Action = False Then
                    Select Case node.RowType
                        Case RowNode.RowTypeEnum.DeviceGroup,
                             RowNode.RowTypeEnum.DeviceObject,
                             RowNode.RowTypeEnum.DeviceEvent,
                             RowNode.RowTypeEnum.DeviceEventActions,
                             RowNode.RowTypeEnum.DeviceEventAction,
                             RowNode.RowTypeEnum.ContextualModel
                        Case Else
                            node.Action = 1
                            _grd.Cell(_row, _col).Text = "1"
                    End Select
                End If
                _model.FillRowStyle(node)
                Dim childCnt = node.AllChildCount
                For i = 1 To childCnt
                    _model.FillRowStyle(_model.FindRowNode(_row + i))
                Next
            Case 2 '别名:
                node.DeviceAlias = _afterText
                node.HasAlias = Not String.IsNullOrEmpty(node.DeviceAlias)
                ' Old alias first, new alias second; unlike Undo, the rename and resource refresh
                ' happen before the label text is rebuilt, and the message shows the numeric row
                ' type.
                Dim dic = _model.UpdateDeviceAliceName(node, _beforText, _afterText)
                If dic > 0 Then
                    Dim txt = $"别名修改：

    位置：{node.RowListIndex} - {node.Text} - {CInt(node.RowType)}
  修改前： {_beforText}
  修改后： {_afterText}

  影响修改项：{dic}"
                    Dim capture = "别名修改"
                    MsgBox(txt, MsgBoxStyle.Information, capture)
                End If
                _model.UpdateAllResourceList()
                Select Case node.RowType
                    Case RowNode.RowTypeEnum.ContextualModel
                        node.Text = $"场景：{node.DeviceAlias}"
                    Case RowNode.RowTypeEnum.DeviceEventActions
                        node.Text = $"动作组：{node.DeviceAlias}"
                    Case RowNode.RowTypeEnum.DeviceEventConditionItem
                        node.Text = $"条件：{node.DeviceAlias}"
                    Case RowNode.RowTypeEnum.DeviceEventAction
                        node.Text = $"动作：{node.DeviceAlias}"
                    Case RowNode.RowTypeEnum.ContextualModels
                End Select

                _grd.Cell(_row, 3).Text = node.Text

            Case 4 '设备类型
                Dim newV = _afterText
                Select Case node.RowType
                    Case RowNode.RowTypeEnum.DeviceAttribute,
                         RowNode.RowTypeEnum.ModelAttribute,
                         RowNode.RowTypeEnum.DeviceEventActionMode,
                         RowNode.RowTypeEnum.DeviceEventConditions
                        node.DeviceType = newV
                        ' Same Tag requirement as Undo: the node's Tag must be an
                        ' AttributeRowNodeTag.
                        Dim tag = CType(node.Tag, AttributeRowNodeTag)
                        tag.Value = node.DeviceType
                    Case RowNode.RowTypeEnum.DeviceObject ''---对象->事件-动作->动作组->规则

                        ' A type differing only in case leaves the node, including its DeviceType,
                        ' unchanged.
                        If String.Compare(newV, node.DeviceType, True) = 0 Then Exit Select
                        Dim nodes As New List(Of RowNode)
                        For i = 0 To node.Count - 1
                            nodes.Add(node.Nodes(i))
                        Next
                        '当前节点集合
                        '从根节点的用户列表中删除节点记录，之后再增加回来
                        _model.RemoveNodeChildRow(node)
                        '设置类型为新值
                        node.DeviceType = newV
                        _model.AddUsedTypes(node) ''用户列表类型
                        '复制新值的节点集合数据
                        For i = 0 To _nodes.Count - 1
                            node.AddNode(_nodes(i))
                        Next
                        '将当前节点重新增加到根节点用户列表中
                        _model.AddNodeChildRow(node, True)
                        ' After this swap _nodes holds the old type's children, ready for Undo.
                        _nodes.Clear()
                        _nodes.AddRange(nodes.ToArray)
                    Case RowNode.RowTypeEnum.DeviceEventAction,
                         RowNode.RowTypeEnum.ModelAttribute_XiaoBaoCMD

                        ' Same reset as Undo: name, method and parameter cells are cleared for the
                        ' new action type.
                        node.DeviceType = newV
                        node.DeviceName = ""
                        _grd.Cell(_row, 5).Text = ""
                        node.DeviceMothed = ""
                        _grd.Cell(_row, 6).Text = ""
                        node.Params.Clear()
                        For i = 9 To _grd.Cols - 1
                            _grd.Cell(_row, i).Text = ""
                        Next
                        _model.UpdateActionCnt(node)
                    Case Else
                        node.DeviceType = newV
                End Select
                _model.UpdateAllResourceList()
            Case 5 '设备名
                node.DeviceName = _afterText
                Select Case node.RowType
                    Case RowNode.RowTypeEnum.DeviceEvent,
                         RowNode.RowTypeEnum.DeviceEventCondition,
                         RowNode.RowTypeEnum.DeviceObjectItem
                        _model.UpdateActionCnt(node)
                End Select
                _model.UpdateAllResourceList()
            Case 6 '动作
                node.DeviceMothed = _afterText
                Select Case node.RowType
                    Case RowNode.RowTypeEnum.DeviceEventAction
                        node.Params.Clear()
                        For i = 9 To _grd.Cols - 1
                            _grd.Cell(_row, i).Text = ""
                        Next
                        If String.IsNullOrEmpty(node.DeviceType) Then Exit Select
                        If String.IsNullOrEmpty(node.DeviceMothed) Then Exit Select
                        Dim dev = _model.BasicClasses.FindDeviceClass(node.DeviceType)
                        If dev Is Nothing Then Exit Select
                        For Each item In dev.Methods
                            If item.Name = node.DeviceMothed Then
                                For j = 0 To 5
                                    If j < item.Params.Count Then
                                        Dim tag As New AttributeRowNodeTag(item.Params(j).Name, item.Params(j).DataType, item.Params(j).DataRange, item.Params(j).DataRangeValue, item.Params(j).Desc, item.Params(j).DataDefault)
                                        node.Params.Add(tag)
                                        _grd.Cell(_row, 9 + j * 2).Text = tag.Name
                                        _grd.Cell(_row, 9 + j * 2).Locked = True
                                        If tag.Type = AttributeRowNodeTag.DataTypes.List Then
                                            _grd.Cell(_row, 10 + j * 2).CellType = CellTypeEnum.ComboBox
                                            Dim cb = _grd.ComboBox(0)
                                            cb.Locked = True
                                            cb.Sorted = True
                                            cb.DropDownWidth = 124
                                        ElseIf tag.Type = AttributeRowNodeTag.DataTypes.Boolean Then
                                            _grd.Cell(_row, 10 + j * 2).CellType = CellTypeEnum.CheckBox
                                        Else
                                            _grd.Cell(_row, 10 + j * 2).CellType = CellTypeEnum.DefaultType
                                        End If
                                        _grd.Cell(_row, 10 + j * 2).Text = tag.DefalutValue
                                    Else
                                        _grd.Cell(_row, 10 + j * 2).CellType = CellTypeEnum.DefaultType
                                        _grd.Cell(_row, 10 + j * 2).Text = ""
                                        _grd.Cell(_row, 9 + j * 2).Text = ""
                                    End If
                                Next
                                Exit For
                            End If
                        Next
                End Select
            Case 7 '延时
                node.DelayTime = _afterText
            Case 8 '延时单元
                node.DelayUnit = _afterText
            Case 10, 12, 14, 16, 18, 20
                Dim idx = (_col - 10) \ 2
                ' An out-of-range slot, such as column 20 on a node with fewer than six
                ' parameters, is skipped.
                If idx >= node.Params.Count Then Exit Select
                Dim newT = _afterText
                If node.Params(idx).IsRange(newT) Then
                    node.Params(idx).Value = newT
                Else
                    _grd.Cell(_row, _col).Text = node.Params(idx).Value
                    MsgBox($"当前数值[{newT}]，不在范围[{node.Params(idx).RangeString}]中，设置失败")
                End If
        End Select
        Dim cnt = 0, retcode = 0
        ' Runs after every column branch, then the row is restyled, redraw unlocked and the flag
        ' cleared.
        _model.StartGobleRuleCheck(cnt, retcode)
        _model.FillRowStyle(node)
        _model.UnLockGridAutoRedraw()
        _model.SkipCellChange = False
    End Sub
End Class
