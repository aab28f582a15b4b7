' Reloads condition and device-class definitions from XML files into an event-configuration grid,
' and handles the grid and tree-view events that drive navigation, drawing, expansion and
' shortcuts. UpdateCondition and UpdateBaseClass each deserialize a file and store it with its
' file name. They then walk the grid rows and rebuild matching child rows from the new
' definitions, carrying an old value over by name only when the new tag's IsRange accepts it.
' Every rebuild and restyle is wrapped in LockGridAutoRedraw with SkipCellChange set True, and
' both are reset afterwards. OwnerDrawCell paints tree lines and an expander box in column
' _drawCol, and Grid_Click and Grid_DoubleClick hit-test that same box geometry to collapse or
' expand rows.
Imports NordaVik.EnumExtend
Imports System.IO
Imports FlexCell
Namespace GridModel
Partial Public Class DeviceEventModel

#Region "事件定义"
#End Region

#Region "动作/条件"
#Region "动作/条件相关,实际操作函数"

    ''' <summary>
    ''' 更新条件
    ''' </summary>
    ''' <param name="filePath"></param>
    ''' <exception cref="Exception"></exception>
    Public Sub UpdateCondition(filePath As String)
        ' The check runs before any state is touched, so a missing path leaves Condictions and
        ' ConditionFileName as they were and raises a plain Exception carrying the path.
        If File.Exists(filePath) = False Then Throw New Exception($"未查询到路径{filePath}")
        Dim dest = XmlSerializer.DeserializeFormXml(Of ConfigActionConcitons)(filePath)
        ' Condictions is assigned only after deserialization returns, so a failing parse also
        ' leaves the previous conditions in place.
        Condictions = dest
        ' Only the name part of the path is kept, e.g. "cfg\cond.xml" becomes "cond.xml".
        ConditionFileName = Path.GetFileName(filePath)

        ' Redraw is locked and cell-change handling is skipped while rows are removed and
        ' re-added, and both are restored at the end of the method.
        LockGridAutoRedraw()
        SkipCellChange = True
        Dim iRow As Integer = 0
        ' A Do While is used because _grd.Rows is re-read on each pass while group rebuilds change
        ' the row count. A For loop would fix the bound at the starting count. Rows added under a
        ' group are visited later and are acted on only if they match one of the two group types.
        Do While iRow < _grd.Rows
            Dim rowNode = _rootNode.RowList(iRow)
            iRow += 1
            Select Case rowNode.RowType
                Case Is = RowNode.RowTypeEnum.DeviceEventActionModeGroup
                    UpdateExecMode(rowNode, dest)
                Case Is = RowNode.RowTypeEnum.DeviceEventAllConditions
                    UpdateExecCondition(rowNode, dest)
                Case Else
            End Select
        Loop
        SkipCellChange = False
        UnLockGridAutoRedraw()
    End Sub

    ''' <summary>
    ''' Rebuilds an action-mode group's children in the order of dest.ExeMode. Children whose names
    ''' no longer appear in the file are dropped. A surviving name keeps its old DeviceType value
    ''' only when the new tag's range accepts it; otherwise the row keeps what AppendActionMode gave
    ''' it.
    ''' </summary>
    Private Sub UpdateExecMode(groupNode As RowNode, dest As ConfigActionConcitons)
        ' The existing children are copied aside before RemoveNodeChildRow runs, so their names
        ' and values are still available for matching after the group's rows are removed.
        Dim oldActions = New List(Of RowNode)
        For Each rowNode As RowNode In groupNode.Nodes
            oldActions.Add(rowNode)
        Next
        '删除该节点下所有子行
        RemoveNodeChildRow(groupNode)

        For Each action In dest.ExeMode
            Dim rowNode = AppendActionMode(action)
            Dim tag = CType(rowNode.Tag, AttributeRowNodeTag)
            ' Find returns the first old child with that name, so if names are duplicated only the
            ' first one's value is carried over.
            Dim find = oldActions.Find(Function(x) x.Name = action.Name)
            If find IsNot Nothing Then
                ' Example: an old child "Mode" holding "2", where the new definition's range no
                ' longer allows "2", gets the new row's default instead of "2".
                If tag.IsRange(find.DeviceType) Then
                    tag.Value = find.DeviceType
                    rowNode.DeviceType = find.DeviceType
                End If
            End If
            ' Children are attached to the node first, and AddNodeChildRow then inserts their grid
            ' rows under the group in one step.
            groupNode.AddNode(rowNode)
        Next
        '重新添加子行
        AddNodeChildRow(groupNode, True)
    End Sub

    ''' <summary>
    ''' Works the same way as UpdateExecMode, but for the condition group, building rows from
    ''' dest.Conction through AppendActionCondition.
    ''' </summary>
    Private Sub UpdateExecCondition(groupNode As RowNode, dest As ConfigActionConcitons)
        Dim oldActions = New List(Of RowNode)
        For Each rowNode As RowNode In groupNode.Nodes
            oldActions.Add(rowNode)
        Next
        '删除该节点下所有子行
        RemoveNodeChildRow(groupNode)

        For Each action In dest.Conction
            Dim rowNode = AppendActionCondition(action)
            Dim tag = CType(rowNode.Tag, AttributeRowNodeTag)
            Dim find = oldActions.Find(Function(x) x.Name = action.Name)
            If find IsNot Nothing Then
                If tag.IsRange(find.DeviceType) Then
                    tag.Value = find.DeviceType
                    rowNode.DeviceType = find.DeviceType
                End If
            End If
            groupNode.AddNode(rowNode)
        Next
        '重新添加子行
        AddNodeChildRow(groupNode, True)
    End Sub

    ''' <summary>
    ''' 更新动作
    ''' </summary>
    ''' <param name="filePath"></param>
    ''' <exception cref="Exception"></exception>
    Public Sub UpdateBaseClass(filePath As String)
        If File.Exists(filePath) = False Then Throw New Exception($"未查询到路径{filePath}")
        Dim dest = XmlSerializer.DeserializeFormXml(Of DeviceObjectClasses)(filePath)
        ' BasicClasses and its file name are replaced before the grid is touched. Object rows are
        ' then updated before action rows, each pass locking redraw separately.
        BasicClasses = dest
        BasicClassFilename = Path.GetFileName(filePath)
        UpdateDeviceObjectBaseClass(dest)
        UpdateObjectAction(dest)
    End Sub

    ''' <summary>
    ''' Updates every typed DeviceObject row against the new class list. Rows whose type still
    ''' exists have their attributes and events rebuilt. Rows whose type has vanished lose all child
    ''' rows and their type, so they show as untyped.
    ''' </summary>
    Private Sub UpdateDeviceObjectBaseClass(dest As DeviceObjectClasses)
        LockGridAutoRedraw()
        SkipCellChange = True
        Dim dictDeviceClasses = New Dictionary(Of String, DeviceObjectType)
        ' Dictionary.Add throws on a duplicate key, so class names in the file must be unique for
        ' the update to proceed.
        For Each cls In dest.DeviceClass
            dictDeviceClasses.Add(cls.Name, cls)
        Next
        Dim iRow As Integer = 0
        ' The row count is re-read each pass because removing or rebuilding children changes the
        ' number of grid rows.
        Do While iRow < _grd.Rows
            Dim rowNode = _rootNode.RowList(iRow)
            iRow += 1
            If rowNode.RowType <> RowNode.RowTypeEnum.DeviceObject Then Continue Do
            If String.IsNullOrEmpty(rowNode.DeviceType) Then Continue Do
            If String.IsNullOrEmpty(rowNode.DeviceType) Then Continue Do
            If dictDeviceClasses.ContainsKey(rowNode.DeviceType) Then
                UpdateObjectAttributes(rowNode, dictDeviceClasses(rowNode.DeviceType))
                UpdateObjectEvents(rowNode, dictDeviceClasses(rowNode.DeviceType))
                ' Style and text are refilled after the children change, so the object row
                ' reflects its current state.
                FillRowStyle(rowNode)
                FillRowText(rowNode)
            Else
                RemoveNodeChildRow(rowNode)
                '删除对象属性，事件
                rowNode.DeviceType = ""
                FillRowStyle(rowNode)
                FillRowText(rowNode)
            End If
        Loop
        SkipCellChange = False
        UnLockGridAutoRedraw()
    End Sub

    ''' <summary>
    ''' Under each DeviceAttributes child of the object, rebuilds the attribute rows from
    ''' objectType.Attributes in definition order. For a name that still exists, the value and
    ''' DeviceAlias are carried over together, and only when the value passes IsRange. An
    ''' out-of-range value therefore also loses its alias.
    ''' </summary>
    Public Sub UpdateObjectAttributes(objectNode As RowNode, objectType As DeviceObjectType)
        For Each objectAttribute As RowNode In objectNode.Nodes
            If objectAttribute.RowType <> RowNode.RowTypeEnum.DeviceAttributes Then Continue For
            Dim oldAttributes = New List(Of RowNode)
            For Each r As RowNode In objectAttribute.Nodes
                oldAttributes.Add(r)
            Next
            '删除该节点下所有子行
            RemoveNodeChildRow(objectAttribute)
            For Each attributeType In objectType.Attributes
                Dim rowNode = AppendObjectAttribute(attributeType)
                Dim tag = CType(rowNode.Tag, AttributeRowNodeTag)
                Dim find = oldAttributes.Find(Function(x) x.Name = attributeType.Name)
                If find IsNot Nothing Then
                    If tag.IsRange(find.DeviceType) Then
                        tag.Value = find.DeviceType
                        rowNode.DeviceType = find.DeviceType
                        rowNode.DeviceAlias = find.DeviceAlias
                    End If
                End If
                objectAttribute.AddNode(rowNode)
            Next
            '重新添加子行
            AddNodeChildRow(objectAttribute, True)
        Next
    End Sub

    ''' <summary>
    ''' Under each DeviceEvents child, rebuilds one row per event in objectType.Events. Unlike
    ''' attributes, a matching old event keeps its alias with no range check, and the child rows
    ''' under it are added to the new event row. An event new to the file gets a single empty
    ''' DeviceEventConditionItem row instead.
    ''' </summary>
    Public Sub UpdateObjectEvents(objectNode As RowNode, objectType As DeviceObjectType)
        For Each objectEvent As RowNode In objectNode.Nodes
            If objectEvent.RowType <> RowNode.RowTypeEnum.DeviceEvents Then Continue For
            Dim oldEvents = New List(Of RowNode)
            For Each r As RowNode In objectEvent.Nodes
                oldEvents.Add(r)
            Next
            '删除该节点下所有子行
            RemoveNodeChildRow(objectEvent)
            For Each eventType In objectType.Events

                Dim childRowNode = AppendObjectEvent(eventType, False)
                Dim find = oldEvents.Find(Function(x) x.Name = eventType.Name)
                If find Is Nothing Then
                    childRowNode.AddNode(CreateRowNode(RowNode.RowTypeEnum.DeviceEventConditionItem))
                Else
                    childRowNode.DeviceAlias = find.DeviceAlias
                    ' These are the condition rows that hung under the old event. Adding them here
                    ' preserves each event's configured conditions across a class reload.
                    For Each r As RowNode In find.Nodes
                        childRowNode.AddNode(r)
                    Next
                End If

                objectEvent.AddNode(childRowNode)
            Next
            '重新添加子行
            AddNodeChildRow(objectEvent, True)

        Next
    End Sub

    ''' <summary>
    ''' Re-validates each DeviceEventAction row that has both a type and a method. If the type is
    ''' unknown, type, method, name and parameters are all cleared. If the method is missing from
    ''' the type, only the type is kept. If the method exists, the parameter list is rebuilt from
    ''' the method's definition.
    ''' </summary>
    Public Sub UpdateObjectAction(dest As DeviceObjectClasses)
        LockGridAutoRedraw()
        SkipCellChange = True
        Dim dictDeviceClasses = New Dictionary(Of String, DeviceObjectType)
        For Each cls In dest.DeviceClass
            dictDeviceClasses.Add(cls.Name, cls)
        Next

        ' This loop walks RowList directly rather than grid indices; action rows are edited in
        ' place and no rows are added or removed here.
        For Each rowNode In _rootNode.RowList
            If rowNode.RowType <> RowNode.RowTypeEnum.DeviceEventAction Then Continue For
            If String.IsNullOrEmpty(rowNode.DeviceType) Then Continue For
            If String.IsNullOrEmpty(rowNode.DeviceMothed) Then Continue For
            If dictDeviceClasses.ContainsKey(rowNode.DeviceType) Then
                Dim objectType = dictDeviceClasses(rowNode.DeviceType)
                Dim objectMethodIdx = objectType.Methods.FindIndex(Function(x) x.Name = rowNode.DeviceMothed)
                If objectMethodIdx >= 0 Then
                    Dim objectMethod = objectType.Methods(objectMethodIdx)
                    ' The old parameters are copied aside before Params.Clear so their values can
                    ' be matched by name.
                    Dim oldParams = New List(Of AttributeRowNodeTag)
                    For Each param As AttributeRowNodeTag In rowNode.Params
                        oldParams.Add(param)
                    Next
                    rowNode.Params.Clear()
                    For idx = 0 To objectMethod.Params.Count - 1
                        ' Example: method params [A, B] and old params [B="3", C="1"] produce A
                        ' with its default, B keeping "3" if IsRange accepts it, and C dropped.
                        Dim tag = New AttributeRowNodeTag(objectMethod.Params(idx).Name, objectMethod.Params(idx).DataType, objectMethod.Params(idx).DataRange, objectMethod.Params(idx).DataRangeValue, objectMethod.Params(idx).Desc, objectMethod.Params(idx).DataDefault)
                        Dim find = oldParams.Find(Function(x) x.Name = tag.Name)
                        If find IsNot Nothing Then
                            If tag.IsRange(find.Value) Then
                                tag.Value = find.Value
                            End If
                        End If
                        rowNode.Params.Add(tag)
                    Next
                    FillRowStyle(rowNode)
                    FillRowText(rowNode)
                Else
                    ' The DeviceType is left as set, so the row stays bound to its type but needs
                    ' a method chosen again.
                    rowNode.DeviceMothed = ""
                    rowNode.DeviceName = ""
                    rowNode.Params.Clear()
                    FillRowStyle(rowNode)
                    FillRowText(rowNode)
                End If
            Else
                rowNode.DeviceType = ""
                rowNode.DeviceMothed = ""
                rowNode.DeviceName = ""
                rowNode.Params.Clear()
                FillRowStyle(rowNode)
                FillRowText(rowNode)
            End If

        Next
        SkipCellChange = False
        UnLockGridAutoRedraw()


    End Sub
#End Region

#Region "动作/条件相关,事件"

    ''' <summary>
    ''' Tree nodes at levels 0 and 1 are ignored. The selected node's rowNodeIdx serves both as the
    ''' grid row to focus and as the key for FindRowNode.
    ''' </summary>
    Private Sub Tv_DoubleClick(sender As Object, e As EventArgs)
        If _tv.SelectedNode.Level < 2 Then Exit Sub
        Dim selNode = CType(_tv.SelectedNode, rsmTreeNode)
        Dim i = selNode.rowNodeIdx
        Dim node = FindRowNode(i)
        LockGridAutoRedraw()
        SkipCellChange = True
        SetRowFamilyExpand(node)
        _grd.Cell(i, 2).SetFocus()
        ' Columns 2 to 8 of the target row are selected so the whole entry is highlighted after
        ' the jump.
        _grd.Range(i, 2, i, 8).SelectCells()
        ' Every row is restyled because SetRowFamilyExpand may have changed which rows are shown.
        For Each r In _rootNode.RowList
            FillRowStyle(r)
        Next
        '过滤器，进行字段隐藏
        SetRowsVisible(RowNode.RowTypeEnum.DeviceAttribute, False)
        '过滤器，进行字段隐藏
        SetRowsVisible(RowNode.RowTypeEnum.DeviceEventAllConditions, False)

        SkipCellChange = False
        UnLockGridAutoRedraw()
    End Sub

    Private Sub Grid_MouseUp(Sender As Object, e As MouseEventArgs)
        ' _isCellLeave_push is True only while a mouse button is down. Grid_LeaveCell therefore
        ' records a cell only when the move comes from a mouse press, not from keyboard
        ' navigation.
        _isCellLeave_push = False
    End Sub

    Private Sub Grid_MouseDown(Sender As Object, e As MouseEventArgs)
        _isCellLeave_push = True
    End Sub

    Private Sub Grid_LeaveCell(Sender As Object, e As Grid.LeaveCellEventArgs)
        If _isCellLeave_push Then
            Dim loc As GridCellLocation
            loc.row = e.Row
            loc.col = e.Col
            ' The location of the cell being left is pushed onto stCellNav_Next.
            stCellNav_Next.Push(loc)
        End If
    End Sub



    Private Sub Grid_ComboClick(Sender As Object, e As Grid.ComboClickEventArgs)
        _skipMouseMoveChange = False
    End Sub

    ''' <summary>
    ''' Custom-paints only the tree column (_drawCol) at or below _drawRow. The grid row maps to
    ''' RowList index e.Row - _drawRow + 1, so with _drawRow = 1, grid row 1 uses RowList(1). Each
    ''' level is indented ptStartX pixels, and lines sit widImage pixels into each step.
    ''' </summary>
    Private Sub Grid_OwnerDrawCell(Sender As Object, e As Grid.OwnerDrawCellEventArgs)

        If e.Row < _drawRow OrElse e.Col <> _drawCol Then Exit Sub
        Dim iSubRow, iSubCol, widImage, ptStartX As Integer
        If ShowNodeIcon Then
            ptStartX = 20
            widImage = 26
        Else
            ptStartX = 10
            widImage = 6
        End If
        Dim iRowNode = e.Row - _drawRow + 1
        If iRowNode >= _rootNode.RowList.Count Then Exit Sub
        Dim rNode = _rootNode.RowList(e.Row - _drawRow + 1)
        If rNode Is Nothing Then Exit Sub

        ' iLever is the zero-based depth used for every x offset below. Example with icons: Lever
        ' 3 gives iLever 2. Column 0 draws a full line at Left+26 if the parent has a next node,
        ' column 1 draws at Left+46, and column 2 draws a child stub at Left+66.
        Dim iLever = rNode.Lever - 1

        Dim p As New Pen(Color.CornflowerBlue, 1)
        Try
            p.DashStyle = Drawing2D.DashStyle.Solid
            For iSubCol = 0 To iLever

                ' For an ancestor column, the code walks up iLever-1-iSubCol parents and draws a
                ' full-height line only when that ancestor has a next sibling, so a finished
                ' branch leaves a blank column.
                If iSubCol < iLever - 1 Then
                    Dim bIsLast As Boolean = True
                    Dim tmpRowNode = rNode
                    For iSubRow = iSubCol To iLever - 2
                        tmpRowNode = tmpRowNode.ParentNode
                    Next
                    If tmpRowNode.NextNode Is Nothing Then bIsLast = False

                    If bIsLast = True Then
                        e.Graphics.DrawLine(p, e.Bounds.Left + ptStartX * iSubCol + widImage, e.Bounds.Top - 1, e.Bounds.Left + ptStartX * iSubCol + widImage, e.Bounds.Bottom + 1)
                    End If

                ElseIf iSubCol = iLever - 1 Then
                    e.Graphics.DrawLine(p, e.Bounds.Left + ptStartX * iSubCol + widImage, e.Bounds.Top - 1, e.Bounds.Left + ptStartX * iSubCol + widImage, e.Bounds.Top + e.Bounds.Height / 2)
                    If rNode.NextNode IsNot Nothing Then
                        e.Graphics.DrawLine(p, e.Bounds.Left + ptStartX * iSubCol + widImage, e.Bounds.Top + e.Bounds.Height / 2, e.Bounds.Left + ptStartX * iSubCol + widImage, e.Bounds.Bottom + 1)
                    End If
                ElseIf iSubCol = iLever Then
                    ' In the node's own column, a stub runs down to its visible children. With
                    ' icons it starts 7 px lower to clear the icon.
                    If rNode.VisibleNodesCount >= 1 Then
                        If ShowNodeIcon Then
                            e.Graphics.DrawLine(p, e.Bounds.Left + ptStartX * iSubCol + widImage, CInt(e.Bounds.Top + e.Bounds.Height / 2) + 7, e.Bounds.Left + ptStartX * iSubCol + widImage, e.Bounds.Bottom + 1)
                        Else
                            e.Graphics.DrawLine(p, e.Bounds.Left + ptStartX * iSubCol + widImage, e.Bounds.Top + e.Bounds.Height / 2, e.Bounds.Left + ptStartX * iSubCol + widImage, e.Bounds.Bottom + 1)
                        End If
                    End If
                End If

                ' The horizontal connector runs 10 px from the parent's vertical line at
                ' mid-height.
                If iLever > 0 Then
                    e.Graphics.DrawLine(p, e.Bounds.Left + ptStartX * (iLever - 1) + widImage, e.Bounds.Top + e.Bounds.Height / 2, e.Bounds.Left + ptStartX * (iLever - 1) + widImage + 10, e.Bounds.Top + e.Bounds.Height / 2)
                End If
            Next
            p.Dispose()

            ' The 8x8 expander box is drawn only for rows with children: a minus sign when
            ' expanded, a plus sign when collapsed. Grid_Click and Grid_DoubleClick rebuild this
            ' rectangle with the same offsets to hit-test it.
            If rNode.Count > 0 Then
                Dim rectP As New Rectangle(e.Bounds.Left + 2 + (iLever) * ptStartX, e.Bounds.Top + (e.Bounds.Height - 9) / 2, 8, 8)
                e.Graphics.FillRectangle(Brushes.White, rectP)
                e.Graphics.DrawRectangle(Pens.Black, rectP)
                If rNode.Expanded Then
                    e.Graphics.DrawLine(Pens.Black, rectP.Left + 2, rectP.Top + 4, rectP.Right - 2, rectP.Top + 4)
                Else
                    e.Graphics.DrawLine(Pens.Black, rectP.Left + 2, rectP.Top + 4, rectP.Right - 2, rectP.Top + 4)
                    e.Graphics.DrawLine(Pens.Black, rectP.Left + 4, rectP.Top + 2, rectP.Left + 4, rectP.Bottom - 2)
                End If
            End If

            Dim brush As New SolidBrush(_grd.Cell(e.Row, e.Col).ForeColor)
            ' A fully transparent fore colour (alpha 0) is replaced with black so the text stays
            ' visible.
            If brush.Color.A = 0 Then brush.Color = Color.Black
            With _grd.Cell(e.Row, e.Col)
                ' Text starts 35 px past the indent with icons and 12 px without, and is
                ' vertically centred using MeasureString.
                If ShowNodeIcon Then
                    e.Graphics.DrawString(.Text, .Font, brush, e.Bounds.Left + ptStartX * iLever + 35, e.Bounds.Top + (e.Bounds.Height - e.Graphics.MeasureString(.Text, .Font).Height) / 2 + 1)

                Else
                    e.Graphics.DrawString(.Text, .Font, brush, e.Bounds.Left + ptStartX * iLever + 12, e.Bounds.Top + (e.Bounds.Height - e.Graphics.MeasureString(.Text, .Font).Height) / 2 + 1)

                End If
            End With

        Catch ex As Exception
        End Try
        ' Any drawing exception is swallowed above, and Handled is still set, so the grid never
        ' paints this cell itself.
        e.Handled = True
    End Sub

    Private Sub Grid_KeyUp(sender As Object, e As KeyEventArgs)
        ' Modifiers must equal Control exactly, so Ctrl+Shift leaves _flgControl False.
        ' Grid_DoubleClick reads this flag.
        _flgControl = If(e.Modifiers = Keys.Control, True, False)
    End Sub

    Private Sub Grid_KeyDown(sender As Object, e As KeyEventArgs)
        _flgControl = If(e.Modifiers = Keys.Control, True, False)
        ' Paste, copy and cut mark the key as handled. Undo, redo and zoom reset leave Handled
        ' unset.
        If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.V Then
            e.Handled = True
            '在此处粘贴表格数据
            PasteRows()
        ElseIf e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.C Then
            e.Handled = True
            CopyRows()
        ElseIf e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.X Then
            e.Handled = True
            CutRows()
        ElseIf e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.Z Then
            '撤销
            Undo()
        ElseIf e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.Y Then
            '恢复
            Redo()
        ElseIf e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.D0 Then
            '恢复原始大小
            Zoom(1)
        End If
    End Sub

    ''' <summary>
    ''' Clicks are ignored while a cell editor is open. The tree selection follows any clicked row
    ''' before the column check, and expansion toggles only when the cursor lies inside the expander
    ''' box.
    ''' </summary>
    Private Sub Grid_Click(sender As Object, e As EventArgs)
        If _grd.EditorVisible Then Exit Sub
        Try
            Dim pt = _grd.PointToClient(Cursor.Position)
            Dim cell = _grd.HitTest(pt.X, pt.Y)
            If cell Is Nothing Then Exit Sub
            rsmTreeViewSelectItem(cell.Row)
            If cell.Row < _drawRow OrElse cell.Col <> _drawCol Then Exit Sub
            If _rootNode Is Nothing Then Exit Sub
            Dim rNode = _rootNode.RowList(cell.Row - _drawRow + 1)
            If rNode Is Nothing Then Exit Sub
            Dim widImage As Integer = IIf(ShowNodeIcon, 20, 10)

            ' This box matches the one OwnerDrawCell paints, since widImage here equals ptStartX
            ' there and Lever - 1 equals iLever.
            Dim rectP As New Rectangle(cell.Bounds.Left + 2 + (rNode.Lever - 1) * widImage, cell.Bounds.Top + (cell.Bounds.Height - 9) \ 2, 8, 8)
            If Not rectP.Contains(pt) Then Return
            If rNode.Expanded Then
                LockGridAutoRedraw()
                CollapseRows(rNode)
                UnLockGridAutoRedraw()
            Else
                LockGridAutoRedraw()
                ExpandRows(rNode)
                UnLockGridAutoRedraw()
            End If
        Catch ex As Exception
            Console.WriteLine($"Grid_Click Error:{ex.Message}")
        End Try
    End Sub


    ''' <summary>
    ''' Ctrl plus double-click first resets zoom to 1 and then continues. Expansion toggles only
    ''' when the point lies outside the expander box, because Grid_Click already handles clicks on
    ''' the box.
    ''' </summary>
    Private Sub Grid_DoubleClick(Sender As Object, e As EventArgs)
        If _grd.EditorVisible Then Exit Sub
        If _flgControl Then
            _zoomNum = 1
            Zoom(_zoomNum)

        End If

        Try
            Dim pt = _grd.PointToClient(Cursor.Position)
            Dim cell = _grd.HitTest(pt.X, pt.Y)
            If cell Is Nothing Then Exit Sub
            If cell.Row < _drawRow OrElse cell.Col <> _drawCol Then Exit Sub
            If _rootNode Is Nothing Then Exit Sub
            Dim rNode = _rootNode.RowList(cell.Row - _drawRow + 1)

            If rNode Is Nothing Then Exit Sub
            Dim widImage As Integer = IIf(ShowNodeIcon, 20, 10)

            Dim rectP As New Rectangle(cell.Bounds.Left + 2 + (rNode.Lever - 1) * widImage, cell.Bounds.Top + (cell.Bounds.Height - 9) \ 2, 8, 8)
            If rectP.Contains(pt) Then Return
            LockGridAutoRedraw()
            If rNode.Expanded Then
                CollapseRows(rNode)
            Else
                ExpandRows(rNode)
            End If
            UnLockGridAutoRedraw()
        Catch ex As Exception
            Console.WriteLine($"Grid_DoubleClick Error:{ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the header captions in row 0 and colours header ranges green and gray according to
    ''' the selected row's type, then raises TipChanged with FillTipString for the selected column.
    ''' </summary>
    Private Sub Grid_SelChange(Sender As Object, e As Grid.SelChangeEventArgs)

        ' The static values remember the last handled top-left cell, e.g. re-selecting (5,3) exits
        ' at once, while moving to (5,4) refreshes. They are updated only after a full pass, so
        ' early exits leave them unchanged.
        Static lastFirstRow As Integer = 0
        Static lastFirstCol As Integer = 0

        Dim firstRow As Integer = e.FirstRow
        If firstRow < _drawRow Then Exit Sub
        If e.FirstRow = lastFirstRow AndAlso e.FirstCol = lastFirstCol Then Exit Sub
        Dim rNode = FindRowNode(firstRow)
        If rNode Is Nothing Then Exit Sub
        LockGridAutoRedraw()
        With _grd
            Select Case rNode.RowType
                Case Is = RowNode.RowTypeEnum.ModelAttribute
                    .Cell(0, 4).Text = "模型属性"
                    .Range(0, 1, 0, 4).ForeColor = Color.Green
                    .Range(0, 5, 0, 20).ForeColor = Color.Gray
                Case Is = RowNode.RowTypeEnum.DeviceObject
                    _grd.Cell(0, 4).Text = ColNames.DeviceType.GetEnumDescription
                    _grd.Cell(0, 5).Text = ColNames.DeviceName.GetEnumDescription
                    _grd.Cell(0, 6).Text = ColNames.DeviceMothed.GetEnumDescription
                    .Range(0, 1, 0, 4).ForeColor = Color.Green
                    .Range(0, 5, 0, 20).ForeColor = Color.Gray
                Case Is = RowNode.RowTypeEnum.DeviceAttribute
                    _grd.Cell(0, 4).Text = "设备属性"
                    .Range(0, 1, 0, 4).ForeColor = Color.Green
                    .Range(0, 5, 0, 20).ForeColor = Color.Gray
                Case Is = RowNode.RowTypeEnum.DeviceEventConditions
                    _grd.Cell(0, 4).Text = "条件参数"
                    .Range(0, 1, 0, 6).ForeColor = Color.Green
                    .Range(0, 7, 0, 20).ForeColor = Color.Gray
                Case Is = RowNode.RowTypeEnum.DeviceEventActionMode
                    _grd.Cell(0, 4).Text = "执行方式"
                    .Range(0, 1, 0, 6).ForeColor = Color.Green
                    .Range(0, 7, 0, 20).ForeColor = Color.Gray
                Case Is = RowNode.RowTypeEnum.DeviceEventAction
                    _grd.Cell(0, 4).Text = ColNames.DeviceType.GetEnumDescription
                    _grd.Cell(0, 5).Text = ColNames.DeviceName.GetEnumDescription
                    _grd.Cell(0, 6).Text = ColNames.DeviceMothed.GetEnumDescription
                    .Range(0, 1, 0, 20).ForeColor = Color.Green
                Case Else
                    _grd.Cell(0, 4).Text = ColNames.DeviceType.GetEnumDescription
                    _grd.Cell(0, 5).Text = ColNames.DeviceName.GetEnumDescription
                    _grd.Cell(0, 6).Text = ColNames.DeviceMothed.GetEnumDescription
                    .Range(0, 1, 0, 3).ForeColor = Color.Green
                    .Range(0, 4, 0, 20).ForeColor = Color.Gray
            End Select

        End With
        UnLockGridAutoRedraw()
        ' The tip is raised after redraw is unlocked, using the first column of the new selection
        ' and the row's node.
        RaiseEvent TipChanged(_grd, FillTipString(e.FirstCol, rNode))
        lastFirstRow = e.FirstRow
        lastFirstCol = e.FirstCol
    End Sub
#End Region
#End Region

End Class
End Namespace
