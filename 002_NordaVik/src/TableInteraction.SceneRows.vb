' Handles the scene rows of a FlexCell grid whose data rows start at row 7. Each grid row is
' paired with the TableRowTag at index row minus 7 in Dic_ActionConfiguration. Dropdown and dialog
' editing, value checks, copying and pasting a scene row, and deleting rows or whole device
' columns all rely on that pairing and keep it in step. Deletions remove grid rows and list
' entries together from the bottom up, then shift stored column keys and unlock relay columns tied
' to the removed device. Option Compare Text makes Select Case string matching case-insensitive,
' but .Equals calls stay case-sensitive.
Option Compare Text
Imports NordaVik.ConstantData
Imports FlexCell
Imports Newtonsoft.Json

Partial Public Class TableInteraction

    ''' <summary>
    ''' Stores a cell's text in the row's G_DicRow under the column number, replacing any earlier
    ''' value. Empty or null text is ignored, so an existing value is kept.
    ''' </summary>
    Private Sub AddTableToTableRowTag(ByVal row As Integer, ByVal col As Integer, ByVal text As String) ''0是行号减7是集合索引，1是列 2是数据
        If (String.IsNullOrEmpty(text)) Then
            Return
        End If
        ' The grid row maps to list index row minus 7, so row 7 is entry 0 and any row below 7
        ' gives a negative index.
        Dim tablerowclass As TableRowTag = Dic_ActionConfiguration(row - 7)
        If (tablerowclass.G_DicRow.ContainsKey(col.ToString())) Then
            tablerowclass.G_DicRow(col.ToString()) = text
        Else
            tablerowclass.G_DicRow.Add(col.ToString(), text)
        End If


    End Sub

    ''' <summary>
    ''' Same as AddTableToTableRowTag, but writes empty or null text too, so it can blank a stored
    ''' value.
    ''' </summary>
    Private Sub AddTableToTableRowTagtow(ByVal row As Integer, ByVal col As Integer, ByVal text As String) ''0是行号减7是集合索引，1是列 2是数据

        Dim tablerowclass As TableRowTag = Dic_ActionConfiguration(row - 7)
        If (tablerowclass.G_DicRow.ContainsKey(col.ToString())) Then
            tablerowclass.G_DicRow(col.ToString()) = text
        Else
            tablerowclass.G_DicRow.Add(col.ToString(), text)
        End If


    End Sub


    ''' <summary>
    ''' Stores text under the column key and returns the value it replaces. If the key is new, it
    ''' returns String.Empty. For example, if column 8 held "开" and text is "关", it returns "开" and
    ''' stores "关".
    ''' </summary>
    Private Function AddTableToTableRowTagX(ByVal row As Integer, ByVal col As Integer, ByVal text As String) As String ''0是行号减7是集合索引，1是列 2是数据
        Dim tablerowclass As TableRowTag = Dic_ActionConfiguration(row - 7)
        Dim tablerowtext As String = String.Empty
        If (String.IsNullOrEmpty(text)) Then
            If (tablerowclass.G_DicRow.ContainsKey(col.ToString())) Then
                tablerowtext = tablerowclass.G_DicRow(col.ToString())
            End If

        End If

        If (tablerowclass.G_DicRow.ContainsKey(col.ToString())) Then
            tablerowtext = tablerowclass.G_DicRow(col.ToString())
            tablerowclass.G_DicRow(col.ToString()) = text
        Else

            tablerowclass.G_DicRow.Add(col.ToString(), text)
        End If
        Return tablerowtext
    End Function
    ''' <summary>
    ''' Maps each upper-case device type to its dropdown choices. Every listed type matches a Case,
    ''' so every list ends with "高级". For example, "LIGHT" gives 开, 关, 闪, 高级.
    ''' </summary>
    Public Function GetComboDropDownDic() As Dictionary(Of String, List(Of String)) '设备 对应下拉内容

        Dim _dicResult As New Dictionary(Of String, List(Of String))

        Dim arraystr = New String() {"RELAY", "RS485_Curtain".ToUpper, "LIGHT", "CURTAIN", "DRY_CURTAIN", "DIMMING", "TEMP", "DO", "INFRARED_FORWARD", "CLED_FRESHAIR", "CLEDFLOORHEAT", "485FreshAir".ToUpper, "485FloorHeat".ToUpper}
        For Each value In arraystr

            Dim _keytype As New List(Of String)
            Select Case value
                Case "RELAY"
                    For Each item As TableColSwitchKeyDate In [Enum].GetValues(GetType(TableColSwitchKeyDate))
                        ' RELAY choices are the characters whose codes are the
                        ' TableColSwitchKeyDate enum values, in enum order.
                        _keytype.Add(Chr(item))
                    Next
                Case "RS485_Curtain".ToUpper, "CURTAIN", "DRY_CURTAIN"

                    Dim arrytypePambda As String() = New String() {"开", "关", "停", "互切"}
                    _keytype.AddRange(arrytypePambda)
                Case "DIMMING"

                    Dim arrytypePambda As String() = New String() {"0", "5", "20", "50", "80"}
                    _keytype.AddRange(arrytypePambda)
                Case "TEMP", "CLEDFLOORHEAT", "485FloorHeat".ToUpper
                    Dim arrytypePambda As String() = New String() {"开26度", "关"}
                    _keytype.AddRange(arrytypePambda)
                Case "INFRARED_FORWARD"   '红外转发器
                    Dim arrytypePambda As String() = New String() {"开电视", "关电视", "静音", "加音量", "减音量"}
                    _keytype.AddRange(arrytypePambda)
                Case "485FreshAir".ToUpper, "CLED_FRESHAIR"  '485新风
                    Dim arrytypePambda As String() = New String() {"开", "关"}
                    _keytype.AddRange(arrytypePambda)
                Case "DO", "LIGHT"
                    Dim arrytypePambda As String() = New String() {"开", "关", "闪"}
                    _keytype.AddRange(arrytypePambda)

            End Select
            If (_keytype.Count > 0) Then
                _keytype.Add("高级")
            End If
            _dicResult.Add(value, _keytype)

        Next
        Return _dicResult
    End Function
    ''' <summary>
    ''' Fills the grid's shared ComboBox(0) for the cell being opened, or opens a dialog for columns
    ''' 6, 7 and music devices. The list is cleared first, so dialog paths leave the dropdown empty
    ''' and stale items never carry over from another column.
    ''' </summary>
    Private Sub Grid_ComboDropDown(ByVal Sender As Object, ByVal e As FlexCell.Grid.ComboDropDownEventArgs)
        _grd.ComboBox(0).Items.Clear()

        Dim _dicConbox = GetComboDropDownDic()

        If e.Row >= 7 Then
            Console.WriteLine()

            ' Column 6 edits the execution condition. The dialog gets the grid, the row list,
            ' shared objects, the current text, the row's key types and the cell's JSON tag.
            If _grd.ActiveCell.Col = 6 Then
                Dim _execucondition As New ExecutionCondition()
                _execucondition.G_grid = _grd
                _execucondition.G_ActionConfiguration = Dic_ActionConfiguration
                _execucondition.g_BasicClasses = BasicClasses

                _execucondition.G_Row = _grd.ActiveCell.Row

                _execucondition.G_celltag = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(_grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Tag)
                ' A blank or missing tag deserializes to Nothing, so an empty dictionary is used
                ' and the dialog always has one to fill.
                If (IsNothing(_execucondition.G_celltag)) Then

                    _execucondition.G_celltag = New Dictionary(Of String, String)

                End If

                _execucondition.G_ConfigActionConcitons = Condictions

                _execucondition.G_input = _grd.Cell(_grd.ActiveCell.Row, 6).Text
                _execucondition.G_ModeDevType = Dic_ActionConfiguration(_grd.ActiveCell.Row - 7).G_KeyType.ToArray()

                If (_execucondition.ShowDialog() <> DialogResult.OK) Then
                    Return
                End If
                _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text = _execucondition.G_Result
                ' The dialog's tag dictionary is written back as JSON, so the next open of this
                ' cell starts from it.
                _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Tag = JsonConvert.SerializeObject(_execucondition.G_celltag)
            ElseIf _grd.ActiveCell.Col = 7 Then ''含义描述
                Dim _serv As New ServiceAttribute

                _serv.G_input = _grd.Cell(_grd.ActiveCell.Row, 7).Text
                _serv.G_hostNode = Nothing
                ' If more than one node is named HOSTSERVICE, the last one found is used. If none
                ' is, G_hostNode stays Nothing.
                For Each _des In Dic_Devicemodel(hostname).Nodes
                    If (_des.Name.Equals("HOSTSERVICE")) Then
                        _serv.G_hostNode = _des
                    End If

                Next

                If _serv.ShowDialog() <> DialogResult.OK Then
                    Return
                End If
                _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text = _serv.G_result

            ElseIf _grd.ActiveCell.Col > 7 Then
                ' The device name for a dynamic column is read from its header block that starts
                ' at grid row 2.
                Dim _ctabrang As New CtabRange(_grd, 2, _grd.ActiveCell.Col)  ''动态代码起始行


                If _ctabrang.devname.ToUpper.Equals("485MUSIC") OrElse _ctabrang.devname.ToUpper.Equals("MUSIC".ToUpper) Then


                    Dim _actionparmeter As New ActionParameter  ''动作参数

                    _actionparmeter.g_ExecutionMode = _grd.Cell(_grd.ActiveCell.Row, 6).Text
                    _actionparmeter.GetEquipmentParameter(_ctabrang.devname.ToUpper, _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text, BasicClasses)

                    If _actionparmeter.ShowDialog <> DialogResult.OK Then
                        Return
                    End If
                    _grd.Cell(_grd.ActiveCell.Row, _grd.ActiveCell.Col).Text = _actionparmeter.G_Result

                Else
                    ' Known device types get their lists from GetComboDropDownDic. Any other type
                    ' falls back to the plain enum character choices.
                    If _dicConbox.ContainsKey(_ctabrang.devname.ToUpper) Then

                        Dim _list As List(Of String) = _dicConbox(_ctabrang.devname.ToUpper)
                        If IsNothing(_list) Then
                            Return
                        End If
                        _grd.ComboBox(0).Items.AddRange(_list.ToArray)
                    Else

                        For Each item As TableColSwitchKeyDate In [Enum].GetValues(GetType(TableColSwitchKeyDate))

                            _grd.ComboBox(0).Items.Add(Chr(item))

                        Next

                    End If

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks a value typed for a device type. Empty text is always accepted.
    ''' </summary>
    Public Function CheckDataIsOk(devname As String, datastr As String) As Boolean

        If (String.IsNullOrEmpty(datastr)) Then

            Return True
        Else
            Dim _dicConbox = GetComboDropDownDic()

            Select Case devname.ToUpper
                Case "DIMMING"
                    Dim resultopen As Integer = -1
                    ' DIMMING accepts any whole number from 0 to 100, not just the dropdown steps.
                    ' "50" passes. "150" parses, skips the inner Return and reaches the final
                    ' False. "abc" and "高级" return False here.
                    If (Integer.TryParse(datastr, resultopen)) Then
                        If (resultopen > -1 AndAlso resultopen < 101) Then
                            Return True
                        End If
                    Else
                        Return False
                    End If
                Case "485MUSIC"

                ' These types accept only an exact, case-sensitive match with one of their
                ' dropdown entries, including "高级".
                Case "TEMP", "RS485_Curtain".ToUpper, "CURTAIN", "DRY_CURTAIN", "485FloorHeat".ToUpper, "485FreshAir".ToUpper, "INFRARED_FORWARD", "RELAY", "DO", "LIGHT", "CLED_FRESHAIR", "CLEDFLOORHEAT"
                    For Each item As String In _dicConbox(devname.ToUpper)
                        If (item.Equals(datastr)) Then
                            Return True
                        End If
                    Next
                    Return False
                ' MUSIC and 485MUSIC have no check here, so non-empty text for them reaches the
                ' closing False.
                Case "MUSIC".ToUpper
                Case Else
                    ' Types not named above accept only a single enum character, the same choices
                    ' the dropdown falls back to.
                    For Each item As TableColSwitchKeyDate In [Enum].GetValues(GetType(TableColSwitchKeyDate))

                        If (datastr.Equals(Chr(item).ToString)) Then

                            Return True
                        End If

                    Next
            End Select
        End If

        Return False

    End Function

    ''' <summary>
    ''' 添加一场景行
    ''' </summary>
    Public Function AddSceneLine() As Boolean


        ' Copies the active scene row into a new row within the same device block and returns
        ' whether a row was added.
        If _grd.ActiveCell.Row >= 7 And _grd.ActiveCell.Col >= 2 Then

            If _grd.Cell(_grd.ActiveCell.Row, 1).Text.Equals("HOSTSERVICE") Then
                MsgBox("复制场景失败，服务场景不可复制！")
                Return False
            End If

            Dim newTabletag As New TableRowTag

            ' The new tag takes the device identity from the source row. Its cell values are
            ' filled in below as the grid cells are written.
            Dim oldTabletag = Dic_ActionConfiguration(_grd.ActiveCell.Row - 7)


            newTabletag.G_DevModeName = oldTabletag.G_DevModeName
            newTabletag.G_DevNodeName = oldTabletag.G_DevNodeName
            newTabletag.G_DevNodeIndex = oldTabletag.G_DevNodeIndex
            newTabletag.G_KeyType = oldTabletag.G_KeyType
            Dim sceneNanme = _grd.Cell(_grd.ActiveCell.Row, 3).Text


            ' Reads the bounds of the column-1 block that holds the active row. These bounds are
            ' taken before the insert so the block can be re-merged one row longer.
            Dim _rang = _grd.Range(_grd.ActiveCell.Row, 1, _grd.ActiveCell.Row, 1)
            Dim _frt = _rang.FirstRow
            Dim _fc = _rang.FirstCol
            Dim _lc As Integer = _rang.LastCol
            Dim _lr As Integer = _rang.LastRow
            _rang = Nothing


            ' The list insert and the grid insert use the same position, so row minus 7 still maps
            ' each row to its tag.
            Dic_ActionConfiguration.Insert(_grd.ActiveCell.Row - 7, newTabletag)
            _grd.InsertRow(_grd.ActiveCell.Row, 1)

            For Each item As KeyValuePair(Of Integer, String) In oldTabletag.G_DicRow

                ' Column 3 holds the scene name. The active row gets the copied name, and the row
                ' below gets the current _SceneID, which is then raised by one.
                If (item.Key = 3) Then
                    newTabletag.G_DicRow.Add(item.Key, sceneNanme)
                    _grd.Cell(_grd.ActiveCell.Row, item.Key).Text = sceneNanme
                    _grd.Cell(_grd.ActiveCell.Row + 1, item.Key).Text = _SceneID  '设置递增的场景编号

                Else
                    newTabletag.G_DicRow.Add(item.Key, item.Value)
                    _grd.Cell(_grd.ActiveCell.Row, item.Key).Text = item.Value

                End If

            Next
            _SceneID = _SceneID + 1  '设置递增的场景编号
            ' When the copied row was the first row of its block, that row's input cells are set
            ' up again: columns 2 to 9 unlocked, column 6 onward as comboboxes, column 2 as a
            ' checkbox, and columns 3 and 4 locked.
            If _frt = _grd.ActiveCell.Row Then

                _grd.Range(_frt, 2, _frt, 9).Locked = False   '输入
                _grd.Range(_frt, 6, _frt, _grd.Cols - 1).CellType = CellTypeEnum.ComboBox
                _grd.Range(_frt, 2, _frt, 2).CellType = CellTypeEnum.CheckBox
                _grd.Range(_frt, 3, _frt, 4).Locked = True
            End If

            ' The column-1 range now reaches _lr + 1 for the added row. It is unlocked for the
            ' merge and locked again afterwards.
            _grd.Range(_grd.ActiveCell.Row, _fc, _lr + 1, _lc).Locked = False
            _grd.Range(_grd.ActiveCell.Row, _fc, _lr + 1, _lc).Merge()
            _grd.Range(_grd.ActiveCell.Row, _fc, _lr + 1, _lc).Locked = True
            ChangeTheServiceLineNumber()
            Return True
        Else
            MsgBox("复制场景失败，未选中需要复制的场景！")
            Return False
        End If
    End Function

    ''' <summary>
    ''' 打开服务场景功能
    ''' </summary>
    Public Sub LaunchService()

        ' Finds the rows of the HOSTSERVICE block through column 1 from row 7. Nothing means the
        ' block is absent and nothing changes.
        Dim _tablerange = GetRowDevNametabRange("HOSTSERVICE", 1, 7) ''row
        If IsNothing(_tablerange) Then
            Return
        End If

        Dim _irowfr As Integer = _tablerange.fr
        Dim _lr As Integer = _tablerange.lr
        For _irowindex As Integer = _irowfr To _lr


            ' Each row is toggled on its own between hidden (height 0) and 19, so calling this
            ' twice restores the original view.
            If _grd.Row(_irowindex).Height > 0 Then
                _grd.Row(_irowindex).Height = 0
            Else
                _grd.Row(_irowindex).Height = 19
            End If
        Next


    End Sub


    ''' <summary>
    ''' 复制场景信息
    ''' </summary>
    Public Sub CopySceneActionData()

        ' The previous copy is cleared even when the selection is invalid, so a failed copy leaves
        ' nothing to paste.
        CopyActionData.Clear()
        If _grd.ActiveCell.Row > 6 Then
            ' Saves trimmed text from column 5 to the last column, keyed by column number, for
            ' GlueSceneActionData.
            For _istart As Integer = 5 To _grd.Cols - 1
                CopyActionData.Add(_istart, _grd.Cell(_grd.ActiveCell.Row, _istart).Text.Trim)
            Next
        Else
            MsgBox("非场景动作数据不可复制!")
        End If

    End Sub

    ''' <summary>
    ''' 粘贴场景信息
    ''' </summary>
    Public Sub GlueSceneActionData()
        ' Pastes only when a copy exists and AddSceneLine succeeds. Values go to the row below the
        ' active row, and column 5 gets the suffix "(复制)". Only grid text is written here; the
        ' row's TableRowTag is not updated in this method.
        If CopyActionData.Count = 0 Then
            Return
        End If

        If _grd.ActiveCell.Row > 6 Then

            If AddSceneLine() Then
                For Each kvp As KeyValuePair(Of Integer, String) In CopyActionData

                    If (kvp.Key = 5) Then

                        _grd.Cell(_grd.ActiveCell.Row + 1, kvp.Key).Text = kvp.Value.Trim + "(复制)"
                    Else
                        _grd.Cell(_grd.ActiveCell.Row + 1, kvp.Key).Text = kvp.Value
                    End If
                Next
            End If


        Else

        End If

    End Sub
    ''' <summary>
    ''' 健值对应删除行
    ''' </summary>
    Public Sub SelectRowNode()

        ' Clicking column 1 of a data row deletes the whole device: its rows, its model entry and
        ' its dynamic columns. Clicking another column deletes only that row.
        If _grd.ActiveCell.Row > 6 Then
            If _grd.ActiveCell.Col = 1 Then

                Dim _rang = _grd.Range(_grd.ActiveCell.Row, 1, _grd.ActiveCell.Row, 1)
                Dim _frt = _rang.FirstRow
                Dim _lr = _rang.LastRow
                Dim _fc = _rang.FirstCol
                Dim _lc = _rang.LastCol
                _rang = Nothing

                Dim _devname = _grd.Cell(_frt, 1).Text.Trim
                If _devname.Trim.Equals(hostname) Then
                    MsgBox("主机设备不可删除!!!")

                    Return
                End If


                ' The model is kept in _dev before its removal so Unboundrelay can read its
                ' protocol data at the end.
                Dim _dev As DeviceModel = Nothing
                If Dic_Devicemodel.ContainsKey(_devname) Then _dev = Dic_Devicemodel(_devname)
                Dic_Devicemodel.Remove((_devname))  '删除在设备模型视图中的colunm



                Dim strList = New List(Of String)

                For _irowIndex As Integer = _frt To _lr

                    ' Rows are deleted from the bottom up so the indexes still to be deleted do
                    ' not shift. For example, with _frt 10 and _lr 12, the order is 12, 11, 10.
                    ' Each list entry is removed at the same index minus 7.
                    Dim _iremoveIndex As Integer = (_lr - _irowIndex + _frt)  ''动态的索引
                    _grd.Row(_iremoveIndex).Delete()


                    Dim _tablerowtag1 As TableRowTag = Dic_ActionConfiguration(_iremoveIndex - 7)
                    Dic_ActionConfiguration.RemoveAt(_iremoveIndex - 7)

                    ' Column 7 may hold several lines. They are gathered here and handed to
                    ' grdRemoveServerRow only after every row and tag is gone.
                    If _tablerowtag1.G_DicRow.ContainsKey(7) Then

                        Dim _tablerowstr = _tablerowtag1.G_DicRow(7)
                        If Not String.IsNullOrEmpty(_tablerowstr) Then
                            strList.Add(_tablerowstr)  '列表 集合
                        End If
                    End If

                Next
                ChangeTheServiceLineNumber()
                For Each item As String In strList
                    Dim strss = item.Trim.Split(vbLf)
                    ''HOSTSERVICE删除的时候恢复入侵
                    For Each sts In strss
                        grdRemoveServerRow(sts)
                    Next
                Next


                Dim serverstr As String = String.Empty
                Dim _clm As Integer = _grd.Cols - 2

                ' Scans row-1 header blocks from column 8 up to the second-to-last column for the
                ' device's columns.
                For _colindex As Integer = 8 To _clm
                    Dim _tacolrang = _grd.Range(1, _colindex, 1, _colindex)   '删除整列创建的动态代码
                    _frt = _tacolrang.FirstRow
                    _lr = _tacolrang.LastRow
                    _fc = _tacolrang.FirstCol
                    _lc = _tacolrang.LastCol
                    _tacolrang = Nothing


                    If (_devname.Equals(_grd.Cell(_frt, _fc).Text.Trim)) Then

                        ' Tag keys are shifted before the grid columns are removed, while the row
                        ' count still matches the list. _ColumnStartLoad then drops by the number
                        ' of deleted columns.
                        DeleteTableClunm(_fc, _lc)

                        _grd.Range(0, _fc, _grd.Rows - 1, _lc).DeleteByCol


                        _ColumnStartLoad = _ColumnStartLoad - (_lc - _fc + 1)

                        Exit For

                    End If

                    ' Jumps to the end of the merged header block. Next then moves to the first
                    ' column of the following block, so columns 8 to 10 are checked once.
                    _colindex = _lc
                Next
                Unboundrelay(_dev)


            Else

                ''上行为动态行 下行删除
                Dim _devupname As String = _grd.Cell(_grd.ActiveCell.Row - 1, 4).Text.Trim    '设备   加遮阳 赋值输入时候 带上编号 
                Dim _devname As String = _grd.Cell(_grd.ActiveCell.Row, 4).Text.Trim
                Dim _devDownname As String
                ' On the last grid row there is no row below, so an empty name is compared
                ' instead.
                If _grd.ActiveCell.Row + 1 > _grd.Rows - 1 Then
                    _devDownname = String.Empty
                Else
                    _devDownname = _grd.Cell(_grd.ActiveCell.Row + 1, 4).Text.Trim

                End If

                Dim _tablerowtag As TableRowTag = Dic_ActionConfiguration(_grd.ActiveCell.Row - 7)

                If Not String.IsNullOrEmpty(_devname) Then
                    If _devupname.Equals(_devname) OrElse _devDownname.Equals(_devname) Then  '删除动态代码

                        Dim _index As Integer = _grd.ActiveCell.Row

                        ' The device block is looked up before the deletion, so its fr and lr
                        ' still show the old extent.
                        Dim _devtabrange = GetRowDevNametabRange(_tablerowtag.G_DevModeName, 1, 7)

                        _grd.Row(_index).Delete()

                        Dic_ActionConfiguration.RemoveAt(_index - 7)

                        ' If the first row of the block was deleted, the row that moves up into
                        ' its place has no device name. The name is written again and the block is
                        ' re-merged down to lr - 1, one row shorter than before.
                        If (_devtabrange.fr = _index) Then  ''需要合并

                            _grd.Cell(_index, 1).Text = _tablerowtag.G_DevModeName
                            _grd.Range(_index, 1, _devtabrange.lr - 1, 1).Merge()
                            _grd.Range(_index, 1, _devtabrange.lr - 1, 1).Locked = True
                        End If

                        If _tablerowtag.G_DicRow.ContainsKey(7) Then ''并发动作
                            Dim _tablerowstr = _tablerowtag.G_DicRow(7)
                            If Not String.IsNullOrEmpty(_tablerowstr) Then
                                Dim strss = _tablerowstr.Trim.Split(vbLf)
                                ''HOSTSERVICE删除的时候恢复入侵
                                For Each sts In strss
                                    grdRemoveServerRow(sts)
                                Next


                            End If

                        End If

                        ChangeTheServiceLineNumber()
                    Else
                        MsgBox("设备固定输入不可删除")

                    End If

                End If


            End If

        ElseIf _grd.ActiveCell.Row = 1 AndAlso _grd.ActiveCell.Col >= 8 AndAlso _grd.ActiveCell.Col < _grd.Cols - 1 Then ''删除某一列设备数据

            Dim _ctabrang As New CtabRange(_grd, 1, _grd.ActiveCell.Col)

            ' The row block is looked up before the host check, but nothing is changed until that
            ' check passes.
            Dim _devtabrange = GetRowDevNametabRange(_ctabrang.devname, 1, 7) ''row

            If _ctabrang.devname.Trim.Equals(hostname) Then
                MsgBox("主机设备不可删除!!!")
                Return
            End If


            Dim _dev As DeviceModel = Dic_Devicemodel(_ctabrang.devname)
            Dic_Devicemodel.Remove(_ctabrang.devname)  ''删除设备模型集合


            If Not IsNothing(_devtabrange) Then
                Dim strList = New List(Of String)
                ' Rows are deleted bottom-up in the same way as the column-1 path, so grid rows
                ' and list entries stay aligned.
                For _irowIndex As Integer = _devtabrange.fr To _devtabrange.lr
                    Dim _iremoveIndex As Integer = (_devtabrange.lr - _irowIndex + _devtabrange.fr)  ''动态的索引
                    _grd.Row(_iremoveIndex).Delete()


                    Dim _tablerowtag1 As TableRowTag = Dic_ActionConfiguration(_iremoveIndex - 7)
                    Dic_ActionConfiguration.RemoveAt(_iremoveIndex - 7)
                    If _tablerowtag1.G_DicRow.ContainsKey(7) Then

                        Dim _tablerowstr = _tablerowtag1.G_DicRow(7)
                        If Not String.IsNullOrEmpty(_tablerowstr) Then
                            strList.Add(_tablerowstr)  '列表 集合
                        End If


                    End If
                Next
                ChangeTheServiceLineNumber()
                For Each item As String In strList
                    Dim strss = item.Trim.Split(vbLf)
                    For Each sts In strss
                        grdRemoveServerRow(sts)
                    Next
                Next


            End If


            ' Tag keys are shifted first, then the grid columns from fc to lc are removed and
            ' _ColumnStartLoad is reduced by their count.
            DeleteTableClunm(_ctabrang.fc, _ctabrang.lc)

            _grd.Range(0, _ctabrang.fc, _grd.Rows - 1, _ctabrang.lc).DeleteByCol()
            _ColumnStartLoad = _ColumnStartLoad - (_ctabrang.lc - _ctabrang.fc + 1)
            Unboundrelay(_dev)
        End If
        ' Redraw is restored at the end of each path. The early host-device Returns leave before
        ' this line.
        UnLockGridAutoRedraw()

    End Sub


    ''' <summary>
    ''' Unlocks the relay columns that the removed device's protocol data names. Nothing happens
    ''' when there is no model.
    ''' </summary>
    Public Sub Unboundrelay(devmode As DeviceModel)

        If IsNothing(devmode) Then
            Return
        End If

        ' The first branch runs when the first node is CURTAIN (matched case-sensitively),
        ' 485FreshAir, 485FloorHeat, CLED_FreshAir or CLEDFLOORHEAT. Any other first node goes to
        ' the TEMP handling.
        If Not (Not devmode.Nodes(0).Name.Equals("CURTAIN") AndAlso Not devmode.Nodes(0).Name.ToUpper.Equals("485FreshAir".ToUpper) AndAlso Not devmode.Nodes(0).Name.ToUpper.Equals("485FloorHeat".ToUpper) AndAlso Not devmode.Nodes(0).Name.ToUpper.Equals("CLED_FRESHAIR".ToUpper)) OrElse devmode.Nodes(0).Name.ToUpper.Equals("CLEDFLOORHEAT".ToUpper) Then

            Dim loopstr As String() = devmode.Desc.ProtocolData.Split(",")

            If Not IsNothing(loopstr) AndAlso loopstr.Length > 0 Then
                For Each item As String In loopstr

                    Dim _dickey = GetDevLoopName("RELAY")
                    If (String.IsNullOrEmpty(item)) Then
                    Else
                        ' Each non-empty entry is expected to have at least three '*'-separated
                        ' parts. Only the first three form the relay key, so "a*b*c*d" looks up
                        ' "a*b*c".
                        Dim strss = item.Split("*")
                        Dim str_relayname As String = String.Format("{0}*{1}*{2}", strss(0), strss(1), strss(2))
                        If _dickey.ContainsKey(str_relayname) Then
                            ' The stored column index may lie beyond the current column count
                            ' after deletions, so it is checked before unlocking.
                            If _grd.Cols > _dickey(str_relayname) Then
                                _grd.Column(_dickey(str_relayname)).Locked = False
                            End If
                        End If

                    End If

                Next
            End If

        Else
            ''处理温控器 子节点有温控器的问题
            For Each Item As DeviceChildNodeClass In devmode.Nodes

                If Item.Name.ToUpper.Equals("TEMP") Then
                    ' For a TEMP node, the protocol data is read as a JSON string map, and each
                    ' value is used as a relay key.
                    Dim _tepdic = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(devmode.Desc.ProtocolData)

                    If Not IsNothing(_tepdic) AndAlso _tepdic.Count > 0 Then

                        For Each kvp As KeyValuePair(Of String, String) In _tepdic
                            Dim _dickey = GetDevLoopName("RELAY")
                            If _dickey.ContainsKey(kvp.Value) Then
                                If _grd.Cols > _dickey(kvp.Value) Then
                                    _grd.Column(_dickey(kvp.Value)).Locked = False
                                End If
                            End If

                        Next
                    End If


                End If
            Next


        End If

    End Sub

    ''' <summary>
    ''' Rewrites every row's G_DicRow after columns startindex to endtindex are deleted. Keys in
    ''' that range are dropped, and keys beyond it move down by the number of deleted columns.
    ''' </summary>
    Private Sub DeleteTableClunm(startindex As Integer, endtindex As Integer)
        Dim sumNumber As Integer = endtindex - startindex + 1
        Dim tablelist = New SortedDictionary(Of Integer, String)
        ' Rows run from 7 to the last grid row, so the list must hold an entry for each of them.
        For _Rowindex As Integer = 7 To _grd.Rows - 1
            Dim tabletag As TableRowTag = Dic_ActionConfiguration(_Rowindex - 7)
            tablelist.Clear()
            ' Changes are first recorded in a separate sorted map, because the dictionary cannot
            ' be changed while it is enumerated.
            For Each item As KeyValuePair(Of Integer, String) In tabletag.G_DicRow

                If (item.Key >= startindex AndAlso item.Key <= endtindex) Then
                    tablelist.Add(item.Key, "Remove")
                End If
                If (item.Key > endtindex) Then
                    tablelist.Add(item.Key, "Alter")
                End If
            Next

            ' Keys are handled in ascending order, so removals come before moves and each move
            ' lands on a key that is already free. For example, deleting 8 to 10 (three columns)
            ' with keys 9, 11 and 14 removes 9, then moves 11 to 8 and 14 to 11.
            For Each kvp As KeyValuePair(Of Integer, String) In tablelist
                Select Case kvp.Value
                    Case "Alter"
                        tabletag.G_DicRow.Add(kvp.Key - sumNumber, tabletag.G_DicRow(kvp.Key))
                        tabletag.G_DicRow.Remove(kvp.Key)
                    Case "Remove"
                        tabletag.G_DicRow.Remove(kvp.Key)
                End Select

            Next

        Next

    End Sub
End Class
