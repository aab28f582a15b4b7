' Validates the configuration tree before it is used, builds a resource tree that shows where each
' group is referenced, and picks icons and forwards output messages for the model.
' StartGobleRuleCheck runs SignalRowNode_RuleCheck on every row node and lists the failures in the
' _grdErrLst grid, counting errors and warnings separately. UpdateAllResourceList reads the group
' and where-used tables from _rsmObject and turns them into four sections under _rsm_rootNode.
' findFathersRowtype finds the ancestor used in reference labels, and GetDeviceTypeIcon picks
' group icons. Option Compare Text makes every string =, <> and Select Case here case-insensitive,
' including the device type keys and the fixed row labels.
Option Compare Text
Imports LanguageService.NetworkTraffic
Imports System.Drawing
Imports Newtonsoft.Json.Linq
Imports FlexCell
Imports System
Imports Newtonsoft.Json

Namespace GridModel
Partial Public Class DeviceEventModel



    ''' <summary>
    ''' Returns False only when at least one row is an error; warnings alone still give True. Both
    ''' ByRef counts are zeroed, then filled from the list that was just built. For example, one
    ''' error row and two warning rows give ErrCount 1, WarningCount 2, a four-row error grid and
    ''' False.
    ''' </summary>
    Public Function StartGobleRuleCheck(ByRef ErrCount As Integer, ByRef WarningCount As Integer) As Boolean

        ' When the global check is switched off, the counts and the error list are not touched and
        ' keep their previous values.
        If _gIsEnableGobleRuleCheck = False Then
            Return True
        End If

        ' A grid with fewer than two rows has no data rows, so there is nothing to check and the
        ' check passes.
        If _grd.Rows < 2 Then
            Return True
        End If

        Dim argErrMsg As String = ""
        Dim argErrType As RuleCheckErrTypeEnum
        Dim argErrCol As ColNames
        Dim argErrNode As RowNode
        Dim argSouyaCnt As Integer


        ' The counts are reset here, after the early returns, so those returns leave the caller's
        ' values as they were.
        ErrCount = 0
        WarningCount = 0

        ' Both lists are cleared so that each run reports only the current state of the tree.
        _ruleCheckGobleErrList.Clear()
        _errCellList.Clear()

        ' Nodes are visited in RowList order, and each node is checked on its own. At most one
        ' failure is recorded per node, because the check returns at its first problem.
        For Each __nd As RowNode In _rootNode.RowList
            argErrNode = __nd
            If SignalRowNode_RuleCheck(__nd, argErrType, argErrMsg, argErrCol) = False Then
                Dim asd As New RuleCheckErrList
                asd.err_rowRowIdx = argErrNode.RowListIndex
                asd.err_errType = argErrType
                asd.err_errMsg = argErrMsg
                asd.err_node = argErrNode
                asd.err_col = argErrCol
                ' Entries are keyed by the node's row index, and column 3 of the error grid shows
                ' that key.
                _ruleCheckGobleErrList.Add(asd.err_rowRowIdx, asd)

            Else
            End If

        Next

        ' Redraw is suspended while the rows are filled and turned back on after Refresh, so the
        ' grid repaints once instead of once per cell.
        _grdErrLst.AutoRedraw = False
        ' Setting the grid to a single row clears the previous results and keeps row 0, so data
        ' rows start at 1.
        _grdErrLst.Rows = 1
        argSouyaCnt = 0

        ' argSouyaCnt is the 1-based grid row number, and it also serves as the sequence number
        ' shown in column 1.
        For Each __idx As Integer In _ruleCheckGobleErrList.Keys
            argSouyaCnt += 1
            ' The row count is set to the total on every pass; the value is the same each time, so
            ' the grid size is fixed after the first entry.
            _grdErrLst.Rows = _ruleCheckGobleErrList.Count + 1
            Dim errType As RuleCheckErrTypeEnum = _ruleCheckGobleErrList(__idx).err_errType
            ' The icon key is chosen by the integer value of the error type, so _errIconKey must
            ' have an entry for every enum value.
            _grdErrLst.Cell(argSouyaCnt, 2).SetImage(_errIconKey(CInt(errType)))
            _grdErrLst.Cell(argSouyaCnt, 1).Text = argSouyaCnt
            _grdErrLst.Cell(argSouyaCnt, 4).Text = _ruleCheckGobleErrList(__idx).err_errMsg
            _grdErrLst.Cell(argSouyaCnt, 3).Text = __idx

            ' Columns 0 to 4 of the row are colored by severity, and only warnings and errors add
            ' to the counts.
            Select Case (_ruleCheckGobleErrList(__idx).err_errType)

                ' An entry whose type is still RuleCheck_OK is shown without color and is counted
                ' in neither total. This happens for a row type that has no case below, which
                ' returns False without setting a type.
                Case RuleCheckErrTypeEnum.RuleCheck_OK

                Case RuleCheckErrTypeEnum.RuleCheck_Warning
                    _grdErrLst.Range(argSouyaCnt, 0, argSouyaCnt, 4).ForeColor = Color.Teal
                    WarningCount = WarningCount + 1
                Case RuleCheckErrTypeEnum.RuleCheck_Error
                    _grdErrLst.Range(argSouyaCnt, 0, argSouyaCnt, 4).ForeColor = Color.Brown
                    ErrCount = ErrCount + 1
            End Select
        Next

        _grdErrLst.Refresh()
        _grdErrLst.AutoRedraw = True

        ' The totals are kept in the fields so that other code can read the last result without
        ' running the check again.
        _ruleChk_ErrCnt = ErrCount
        _ruleChk_WarningCnt = WarningCount
        If (ErrCount > 0) Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' 检查每一行数据输入规则
    ''' </summary> 
    ''' <remarks>为了效率，当发现错误的时候立即返回</remarks>
    Private Function SignalRowNode_RuleCheck(ByVal argRowNode As RowNode, ByRef ErrType As RuleCheckErrTypeEnum, ByRef ErrMsg As String, ByRef ErrCol As ColNames) As Boolean
        '0:通过检查 1:警告 2:错误 
        '检查对象 returnCode ErrMsg
        If argRowNode Is Nothing Then
            ' These guards return False before the ByRef outputs are assigned.
            Return False
        End If
        ' Only nodes whose row index lies inside the grid's data rows are checked.
        If argRowNode.RowListIndex < 0 OrElse argRowNode.RowListIndex > _grd.Rows - 1 Then
            Return False
        End If
        ' Defaults are set so that a passing row reports RuleCheck_OK, an empty message and the ID
        ' column.
        ErrType = RuleCheckErrTypeEnum.RuleCheck_OK
        ErrMsg = ""
        ErrCol = ColNames.ID

        ' Container and header row types always pass. Only rows that carry a user-entered value
        ' are checked, and most missing values are errors. Missing device types on device objects
        ' and missing aliases on contextual or external models are only warnings.
        Select Case argRowNode.RowType
            Case RowNode.RowTypeEnum.RootNode
                Return True

            Case RowNode.RowTypeEnum.HotelGroup
                Return True
            Case RowNode.RowTypeEnum.Hotel
                Return True
            Case RowNode.RowTypeEnum.HotelRoomType
                Return True '不用检查
            Case RowNode.RowTypeEnum.Model
                Return True
            Case RowNode.RowTypeEnum.ModelAttributes
                Return True
            Case RowNode.RowTypeEnum.ModelAttributeGroup
                Return True
            Case RowNode.RowTypeEnum.ModelAttribute
                ' For attribute rows, the DeviceType field holds the attribute value, so an empty
                ' DeviceType means the value was never entered.
                If String.IsNullOrEmpty(argRowNode.DeviceType) = True Then
                    ErrType = RuleCheckErrTypeEnum.RuleCheck_Error
                    ErrMsg = ":属性值为空，必须填入一个合法的属性值！"
                    ErrCol = ColNames.DeviceType
                    Return False
                End If
                Return True
            Case RowNode.RowTypeEnum.DeviceGroup
                Return True
            Case RowNode.RowTypeEnum.DeviceObject

                ' Three fixed port labels at level 4 skip the device type check; under Option
                ' Compare Text the match ignores case.
                If argRowNode.Lever = 4 AndAlso
                    (argRowNode.Text = "设备：RS485A" OrElse
                     argRowNode.Text = "设备：RS485P" OrElse
                     argRowNode.Text = "端口：虚拟设备") Then
                    '不用检查设备类型'
                    Return True
                End If

                ' A device object without a type is only a warning, so it does not make
                ' StartGobleRuleCheck return False.
                If String.IsNullOrEmpty(argRowNode.DeviceType) = True Then
                    ErrType = RuleCheckErrTypeEnum.RuleCheck_Warning
                    ErrMsg = argRowNode.Text & ":设备类型为空，只有指定类型的设备才能被正确配置！"
                    ErrCol = ColNames.DeviceType
                    Return False
                End If
                Return True

            Case RowNode.RowTypeEnum.DeviceAttributes
                Return True
            Case RowNode.RowTypeEnum.DeviceMothods
                Return True


            Case RowNode.RowTypeEnum.DeviceEvents
                Return True

            Case RowNode.RowTypeEnum.DeviceAttribute
                'notice:DeviceAttribute  ﹝DeviceType﹞ is the DeviceAttribute value
                If String.IsNullOrEmpty(argRowNode.DeviceType) = True Then
                    ErrType = RuleCheckErrTypeEnum.RuleCheck_Error
                    ErrMsg = argRowNode.Text & "属性为空，必须指定属性值！"
                    ErrCol = ColNames.DeviceType
                    Return False
                End If
                Return True

            Case RowNode.RowTypeEnum.DeviceMothod
                Return True

            Case RowNode.RowTypeEnum.DeviceEvent

                Return True

            Case RowNode.RowTypeEnum.DeviceEventActionModeGroup

                Return True

            ' The check fails on an empty DeviceType, the execution mode field, even though the
            ' note above says a blank value defaults to parallel.
            Case RowNode.RowTypeEnum.DeviceEventActionMode
                '检查字段
                '   ﹝DeviceType﹞为空：必须指定动作执行方式，串行方式或并行方式（空白默认并行方式）
                If String.IsNullOrEmpty(argRowNode.DeviceType) = True Then
                    ErrType = RuleCheckErrTypeEnum.RuleCheck_Error
                    ErrMsg = argRowNode.Text & "为空，必须指定动作执行方式！"
                    ErrCol = ColNames.DeviceType
                    Return False
                End If
                Return True

            Case RowNode.RowTypeEnum.DeviceEventConditionItem
                Return True

            Case RowNode.RowTypeEnum.DeviceEventAllConditions
                Return True

            Case RowNode.RowTypeEnum.DeviceEventConditions
                If String.IsNullOrEmpty(argRowNode.DeviceType) = True Then
                    ErrType = RuleCheckErrTypeEnum.RuleCheck_Error
                    ErrMsg = argRowNode.Text & "：参数为空，必须指定动作执行条件！"
                    ErrCol = ColNames.DeviceType
                    Return False
                End If
                Return True

            Case RowNode.RowTypeEnum.DeviceEventAllActions

                Return True

            Case RowNode.RowTypeEnum.DeviceEventActions
                Return True

            Case RowNode.RowTypeEnum.DeviceEventAction

                ' An action row with both type and name empty counts as a blank line and passes
                ' before any other field is checked.
                If String.IsNullOrEmpty(argRowNode.DeviceType) = True AndAlso String.IsNullOrEmpty(argRowNode.DeviceName) = True Then
                    '作为空行检查'
                    Return True
                End If

                ' Fields are checked in a fixed order: type, name, delay time, delay unit, then
                ' method. Only the first missing field is reported. For example, type "RELAY" with
                ' a name but no delay time reports the DelayTime column.
                If String.IsNullOrEmpty(argRowNode.DeviceType) = True Then
                    ErrType = RuleCheckErrTypeEnum.RuleCheck_Error
                    ErrMsg = argRowNode.DeviceName & "：设备类型为空，必须指定设备类型！"
                    ErrCol = ColNames.DeviceType
                    Return False
                End If
                If String.IsNullOrEmpty(argRowNode.DeviceName) = True Then
                    ErrType = RuleCheckErrTypeEnum.RuleCheck_Error
                    ' The name is empty here, so the message uses the device type to identify the
                    ' row.
                    ErrMsg = argRowNode.DeviceType & "：设备名称为空，必须指定设备名称！"
                    ErrCol = ColNames.DeviceName
                    Return False
                End If

                If String.IsNullOrEmpty(argRowNode.DelayTime) = True Then
                    ErrType = RuleCheckErrTypeEnum.RuleCheck_Error
                    ErrMsg = argRowNode.DeviceName & "：执行时间为空，必须指定执行时间！"
                    ErrCol = ColNames.DelayTime
                    Return False
                End If

                If String.IsNullOrEmpty(argRowNode.DelayUnit) = True Then
                    ErrType = RuleCheckErrTypeEnum.RuleCheck_Error
                    ErrMsg = argRowNode.DeviceName & "：执行时间单位为空，必须指定执行时间单位！"
                    ErrCol = ColNames.DelayUnit
                    Return False
                End If

                ' A method is required unless the type is "动作组". With `And`, both sides are always
                ' evaluated, which does no harm because IsNullOrEmpty has no side effects.
                If argRowNode.DeviceType <> "动作组" And String.IsNullOrEmpty(argRowNode.DeviceMothed) = True Then
                    ErrType = RuleCheckErrTypeEnum.RuleCheck_Error
                    ErrMsg = argRowNode.DeviceName & " ： 设备方法为空，必须指定设备方法！"
                    ErrCol = ColNames.DeviceMothed
                    Return False
                End If

                Return True

            Case RowNode.RowTypeEnum.ContextualModels
                Return True

            Case RowNode.RowTypeEnum.ContextualModel
                '检查字段
                '   别名为空：没有指定别名就没办法被调用，这个场景永远不会执行

                If String.IsNullOrEmpty(argRowNode.DeviceAlias) = True Then
                    ErrType = RuleCheckErrTypeEnum.RuleCheck_Warning
                    ErrMsg = argRowNode.Text & "：别名为空，没有指定别名就没办法被调用！"
                    ErrCol = ColNames.DeviceAlias
                    Return False
                End If

                Return True

            Case RowNode.RowTypeEnum.ExternalModel
                '检查字段
                '   别名为空：别名是非常有用的 否则不方便用脚本调用'
                If String.IsNullOrEmpty(argRowNode.DeviceAlias) = True Then
                    ErrType = RuleCheckErrTypeEnum.RuleCheck_Warning
                    ErrMsg = argRowNode.Text & "：别名为空，建议为外设设定别名以方便调用！"
                    ErrCol = ColNames.DeviceAlias
                    Return False
                End If

                Return True

            Case RowNode.RowTypeEnum.ModelAttributes_XiaoBaoCMD
                Return True

            Case RowNode.RowTypeEnum.ModelAttribute_XiaoBaoCMD
                Return True

            Case RowNode.RowTypeEnum.ModelAttributes_DeviceExists
                Return True

            Case RowNode.RowTypeEnum.ModelAttribute_DeviceExists
                If String.IsNullOrEmpty(argRowNode.DeviceType) = True Then
                    ErrType = RuleCheckErrTypeEnum.RuleCheck_Error
                    ErrMsg = argRowNode.Text & "：参数为空，必须指定参数！"
                    ErrCol = ColNames.DeviceType
                    Return False
                End If

                Return True

            ' A row type with no case here fails with ErrType still RuleCheck_OK and an empty
            ' message.
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Rebuilds the resource tree in four sections: devices, action groups, scenes and 小宝 entries.
    ''' Each group node lists the rows that reference it. Each _rsm_KeyPair_* map links a section's
    ''' child index to its RowNode for later lookup. FillActionGroups runs first so that the tables
    ''' read below are filled before use.
    ''' </summary>
    Public Sub UpdateAllResourceList()

        _rsmObject.FillActionGroups()
        tvNodeClear()

        Dim whereusedcnt As Integer = 0
        Dim whereUsebObjectGroupName = ""

        ' whereusedcnt counts groups with at least one reference, and it is reset for each
        ' section.
        _rsm_KeyPair_objectGroups.Clear()
        whereusedcnt = 0

        For Each __objGpname As String In _rsmObject._objectGroups.Keys

            Dim rn As RowNode = _rsmObject._objectGroups.Item(__objGpname)
            Dim tnGroupName As New rsmTreeNode

            ' The label starts as "row -(type)- name(text)"; the usage count is added later, only
            ' for groups found in the where-used table.
            tnGroupName.Text = rn.RowListIndex & " -(" & rn.DeviceType & ")- " & __objGpname & "(" & rn.Text & ")"
            tnGroupName.rowNodeIdx = rn.RowListIndex

            ' A group missing from the where-used table keeps its default color, no icon and no
            ' count suffix. A group that is present but has zero references is shown in silver.
            If _rsmObject._objectWhereUsed.ContainsKey(__objGpname) = True Then
                Dim cntUsage = _rsmObject._objectWhereUsed.Item(__objGpname).Count

                If cntUsage > 0 Then
                    For Each __refnode As RowNode In _rsmObject._objectWhereUsed.Item(__objGpname)

                        Dim refNode As New rsmTreeNode
                        refNode.ImageKey = "01087.ico"
                        refNode.rowNodeIdx = __refnode.RowListIndex
                        whereUsebObjectGroupName = ""
                        ' rnode is only a holder for findFathersRowtype's ByRef result, and it is
                        ' overwritten by each successful search.
                        Dim rnode As New RowNode

                        ' The context label is "object-event" when the reference sits under an
                        ' event, with the device object added in front if one is found. Otherwise
                        ' it is the enclosing scene. The DeviceEventActions ancestor is then added
                        ' to either label.
                        If findFathersRowtype(__refnode, RowNode.RowTypeEnum.DeviceEvent, rnode) = True Then
                            whereUsebObjectGroupName = rnode.DeviceAlias & "(" & rnode.Text & ")"
                            If findFathersRowtype(__refnode, RowNode.RowTypeEnum.DeviceObject, rnode) = True Then
                                whereUsebObjectGroupName = rnode.DeviceAlias & "(" & rnode.Text & ")" & "-" & whereUsebObjectGroupName
                            End If

                        ElseIf findFathersRowtype(__refnode, RowNode.RowTypeEnum.ContextualModel, rnode) = True Then
                            whereUsebObjectGroupName = rnode.DeviceAlias & "(" & rnode.Text & ")"

                        End If

                        If findFathersRowtype(__refnode, RowNode.RowTypeEnum.DeviceEventActions, rnode) = True Then
                            whereUsebObjectGroupName = whereUsebObjectGroupName & " - " & rnode.DeviceAlias & "(" & rnode.Text & ")"
                        End If

                        refNode.Text = __refnode.RowListIndex & " - " & __refnode.DeviceAlias & " : " & whereUsebObjectGroupName & " : " & __refnode.DeviceMothed
                        refNode.ForeColor = Color.Firebrick
                        tnGroupName.Nodes.Add(refNode)
                    Next

                    tnGroupName.ForeColor = Color.Black
                    whereusedcnt += 1
                Else
                    tnGroupName.ForeColor = Color.Silver
                End If

                ' The icon is colored when cntUsage is above zero and gray otherwise, so unused
                ' groups look disabled.
                tnGroupName.ImageKey = GetDeviceTypeIcon(rn, cntUsage)

                tnGroupName.Text = tnGroupName.Text & " (" & cntUsage & ")"
            End If

            ' In VB, + binds tighter than &, so Count + 1 is added first. The +1 counts the node
            ' about to be added, so after three groups with two in use the header reads "设备 (2 /
            ' 3)".
            _rsm_node_objectGroups.Text = "设备 (" & whereusedcnt & " / " & _rsm_node_objectGroups.Nodes.Count + 1 & ")"
            _rsm_node_objectGroups.Nodes.Add(tnGroupName)
            ' LastNode.Index is the position of the node just added, which becomes the key for
            ' finding its RowNode again.
            _rsm_KeyPair_objectGroups.Add(_rsm_node_objectGroups.LastNode.Index, rn)

        Next


        _rsm_KeyPair_actionGroups.Clear()
        whereusedcnt = 0

        For Each __objGpname As String In _rsmObject._actionGroups.Keys

            Dim rn As RowNode = _rsmObject._actionGroups.Item(__objGpname)
            Dim tnGroupName As New rsmTreeNode

            tnGroupName.Text = rn.RowListIndex & " -(" & rn.DeviceType & ")- " & __objGpname
            tnGroupName.rowNodeIdx = rn.RowListIndex

            If _rsmObject._actionGroupWhereUsed.ContainsKey(__objGpname) = True Then
                Dim cntUsage = _rsmObject._actionGroupWhereUsed.Item(__objGpname).Count

                If cntUsage > 0 Then
                    For Each __refnode As RowNode In _rsmObject._actionGroupWhereUsed.Item(__objGpname)

                        Dim refNode As New rsmTreeNode
                        refNode.ImageKey = "01087.ico"
                        refNode.rowNodeIdx = __refnode.RowListIndex
                        whereUsebObjectGroupName = ""
                        Dim rnode As New RowNode

                        ' Unlike the device section, the actions ancestor is used only when no
                        ' event ancestor is found. It replaces the label instead of being
                        ' appended.
                        If findFathersRowtype(__refnode, RowNode.RowTypeEnum.DeviceEvent, rnode) = True Then
                            whereUsebObjectGroupName = rnode.DeviceAlias & "(" & rnode.Text & ")"
                            If findFathersRowtype(__refnode, RowNode.RowTypeEnum.DeviceObject, rnode) = True Then
                                whereUsebObjectGroupName = rnode.DeviceAlias & "(" & rnode.Text & ")" & "-" & whereUsebObjectGroupName
                            End If

                        Else
                            If findFathersRowtype(__refnode, RowNode.RowTypeEnum.DeviceEventActions, rnode) = True Then
                                whereUsebObjectGroupName = rnode.DeviceAlias & "(" & rnode.Text & ")"
                            End If

                        End If


                        refNode.Text = __refnode.RowListIndex & " - " & __refnode.DeviceAlias & " : " & whereUsebObjectGroupName & " : " & __refnode.DeviceMothed
                        refNode.ForeColor = Color.Firebrick
                        tnGroupName.Nodes.Add(refNode)
                    Next

                    tnGroupName.ForeColor = Color.Black
                    whereusedcnt += 1
                Else
                    tnGroupName.ForeColor = Color.Silver
                End If

                tnGroupName.ImageKey = GetDeviceTypeIcon(rn, cntUsage)

                tnGroupName.Text = tnGroupName.Text & " (" & cntUsage & ")"

            End If

            _rsm_node_actionGroups.Text = "动作组 (" & whereusedcnt & " / " & _rsm_node_actionGroups.Nodes.Count + 1 & ")"
            _rsm_node_actionGroups.Nodes.Add(tnGroupName)

            _rsm_KeyPair_actionGroups.Add(_rsm_node_actionGroups.LastNode.Index, rn)

        Next


        _rsm_KeyPair_contextualGroups.Clear()
        whereusedcnt = 0

        For Each __objGpname As String In _rsmObject._contextualGroups.Keys

            Dim rn As RowNode = _rsmObject._contextualGroups.Item(__objGpname)
            Dim tnGroupName As New rsmTreeNode

            tnGroupName.Text = rn.RowListIndex & " -(" & rn.DeviceType & ")- " & __objGpname
            tnGroupName.rowNodeIdx = rn.RowListIndex

            If _rsmObject._contexualGroupsWhereUsed.ContainsKey(__objGpname) = True Then
                Dim cntUsage = _rsmObject._contexualGroupsWhereUsed.Item(__objGpname).Count

                If cntUsage > 0 Then
                    For Each __refnode As RowNode In _rsmObject._contexualGroupsWhereUsed.Item(__objGpname)

                        Dim refNode As New rsmTreeNode
                        ' Scene references are labelled with the referencing row's own text rather
                        ' than an ancestor path.
                        refNode.Text = __refnode.RowListIndex & " - " & __refnode.DeviceAlias & " : " & __refnode.Text
                        refNode.ImageKey = "01087.ico"
                        refNode.rowNodeIdx = __refnode.RowListIndex
                        tnGroupName.Nodes.Add(refNode)
                    Next

                    tnGroupName.ForeColor = Color.Black
                    whereusedcnt += 1

                Else
                    tnGroupName.ForeColor = Color.Silver
                End If


                tnGroupName.ImageKey = GetDeviceTypeIcon(rn, cntUsage)

                tnGroupName.Text = tnGroupName.Text & " (" & cntUsage & ")"

            End If

            _rsm_node_contextualGroups.Text = "场景 (" & whereusedcnt & " / " & _rsm_node_contextualGroups.Nodes.Count + 1 & ")"
            _rsm_node_contextualGroups.Nodes.Add(tnGroupName)

            _rsm_KeyPair_contextualGroups.Add(_rsm_node_contextualGroups.LastNode.Index, rn)

        Next
        _rsm_KeyPair_xiaobao.Clear()

        ' 小宝 entries are not grouped, so each referencing row becomes a direct child, and the
        ' header shows the plain child count.
        If _rsmObject._xiaobaoUsed.Count > 0 Then
            For Each __refnode As RowNode In _rsmObject._xiaobaoUsed
                Dim tnGroupName As New rsmTreeNode
                tnGroupName.Text = __refnode.RowListIndex & " -(" & __refnode.Text & ")- " & __refnode.DeviceType & " : " & __refnode.DeviceName
                tnGroupName.rowNodeIdx = __refnode.RowListIndex
                _rsm_node_xiaobao.Nodes.Add(tnGroupName)
                _rsm_KeyPair_xiaobao.Add(_rsm_node_xiaobao.LastNode.Index, __refnode)
            Next
        End If

        _rsm_node_xiaobao.Text = "小宝词条 (" & _rsm_node_xiaobao.Nodes.Count & ")"

        ' The tree is cleared and given the rebuilt root last, so the control shows the new
        ' structure in one step.
        _tv.ItemHeight = 18
        _tv.Nodes.Clear()
        _tv.Nodes.Add(_rsm_rootNode)
    End Sub

    ''' <summary>
    ''' Selects the device section node for a grid row that is a device object. Other row types, and
    ''' rows outside 1 to Rows-1, leave the selection unchanged. If several nodes share the row
    ''' index, the last match stays selected.
    ''' </summary>
    Private Sub rsmTreeViewSelectItem(argGridRowIdx As Integer)

        If argGridRowIdx < 1 Then
            Return
        End If

        If argGridRowIdx > _grd.Rows - 1 Then
            Return
        End If

        Dim rn As RowNode = FindRowNode(argGridRowIdx)
        Select Case rn.RowType

            Case RowNode.RowTypeEnum.DeviceObject

                For Each __tn As rsmTreeNode In _rsm_node_objectGroups.Nodes
                    If rn.RowListIndex = __tn.rowNodeIdx Then
                        _tv.SelectedNode = _rsm_node_objectGroups.Nodes(__tn.Index)
                    End If
                Next


        End Select

    End Sub

    ''' <summary>
    ''' Searches upward for the nearest row of the given type, starting with argNode itself, and
    ''' returns it through argFathersRownode. Nodes at level 2 or below are never tested, because
    ''' the loop stops once a level of 2 or less is reached. Rows outside 1 to Rows-1 return False
    ''' without searching.
    ''' </summary>
    Private Function findFathersRowtype(argNode As RowNode, argRowType As RowNode.RowTypeEnum, ByRef argFathersRownode As RowNode) As Boolean

        If argNode.Lever < 2 Then
            Return False
        End If

        If argNode.RowListIndex < 1 Then
            Return False
        End If

        If argNode.RowListIndex > _grd.Rows - 1 Then
            Return False
        End If

        Dim row = argNode
        ' Each step moves to ParentNode, so the search ends at the first match or when it reaches
        ' level 2.
        While row.Lever > 2
            If row.RowType = argRowType Then
                argFathersRownode = row
                Return True
            End If
            row = row.ParentNode
        End While
        Return False
    End Function


    ''' <summary>
    ''' Expands only the top two levels, the root and its section nodes. The group nodes inside each
    ''' section are left as they are.
    ''' </summary>
    Public Sub ExpandTreeView()
        For Each Node As TreeNode In _tv.Nodes
            Node.Expand()
            For Each oneNode As TreeNode In Node.Nodes
                oneNode.Expand()
            Next
        Next
    End Sub


    ''' <summary>
    ''' Maps a device type to an image key. Several types share a key: KEY, PIR, DRY and CARD use
    ''' DI, and TEMP, DIMMING, INFRARED_FORWARD, SERVICE and unknown types use OTHERS. The key has a
    ''' _gray suffix when argChildNodeCnt is zero or less. For example, "LIGHT" with count 0 returns
    ''' "PWM_gray" and sets DeviceType_LIGHT. The matching enum value is also written to the
    ''' optional ByRef argument.
    ''' </summary>
    Public Function GetDeviceTypeIcon(ByRef argNode As RowNode, argChildNodeCnt As Integer, Optional ByRef argDevTypeEnum As DeviceTypeEnum = DeviceTypeEnum.DeviceType_Others) As String
        ' A missing node returns the gray default and leaves argDevTypeEnum unchanged.
        If argNode Is Nothing Then
            Return "Others_gray"
        End If


        ' Under Option Compare Text these cases ignore case, so "relay" matches "RELAY".
        Select Case argNode.DeviceType
            Case "KEY"
                argDevTypeEnum = DeviceTypeEnum.DeviceType_KEY
                If argChildNodeCnt > 0 Then
                    Return "DI"
                Else
                    Return "DI_gray"
                End If

            Case "PIR"
                argDevTypeEnum = DeviceTypeEnum.DeviceType_PIR
                If argChildNodeCnt > 0 Then
                    Return "DI"
                Else
                    Return "DI_gray"
                End If

            Case "DRY"
                argDevTypeEnum = DeviceTypeEnum.DeviceType_DRY
                If argChildNodeCnt > 0 Then
                    Return "DI"
                Else
                    Return "DI_gray"
                End If

            Case "TEMP"
                argDevTypeEnum = DeviceTypeEnum.DeviceType_TEMP
                If argChildNodeCnt > 0 Then
                    Return "OTHERS"
                Else
                    Return "Others_gray"
                End If

            Case "CARD"
                argDevTypeEnum = DeviceTypeEnum.DeviceType_CARD
                If argChildNodeCnt > 0 Then
                    Return "DI"
                Else
                    Return "DI_gray"
                End If

            Case "RELAY"
                argDevTypeEnum = DeviceTypeEnum.DeviceType_RELAY
                If argChildNodeCnt > 0 Then
                    Return "RELAY"
                Else
                    Return "RELAY_gray"
                End If

            Case "LIGHT"
                argDevTypeEnum = DeviceTypeEnum.DeviceType_LIGHT
                If argChildNodeCnt > 0 Then
                    Return "PWM"
                Else
                    Return "PWM_gray"
                End If

            Case "DIMMING"
                argDevTypeEnum = DeviceTypeEnum.DeviceType_DIMMING
                If argChildNodeCnt > 0 Then
                    Return "OTHERS"
                Else
                    Return "Others_gray"
                End If
            Case "MUSIC"
                argDevTypeEnum = DeviceTypeEnum.DeviceType_MUSIC
                If argChildNodeCnt > 0 Then
                    Return "MUSIC"
                Else
                    Return "MUSIC_gray"
                End If

            Case "CURTAIN"
                argDevTypeEnum = DeviceTypeEnum.DeviceType_CURTAIN
                If argChildNodeCnt > 0 Then
                    Return "DOUT"
                Else
                    Return "DOUT_gray"
                End If
            Case "INFRARED_FORWARD"
                argDevTypeEnum = DeviceTypeEnum.DeviceType_INFRARED_FORWARD
                If argChildNodeCnt > 0 Then
                    Return "OTHERS"
                Else
                    Return "Others_gray"
                End If
            Case "SERVICE"
                argDevTypeEnum = DeviceTypeEnum.DeviceType_SERVICE
                If argChildNodeCnt > 0 Then
                    Return "OTHERS"
                Else
                    Return "Others_gray"
                End If
            Case Else
                argDevTypeEnum = DeviceTypeEnum.DeviceType_Others
                If argChildNodeCnt > 0 Then
                    Return "OTHERS"
                Else
                    Return "Others_gray"
                End If

        End Select
    End Function
    ''' <summary>
    ''' Passes on an output message from another source, keeping its original sender and arguments.
    ''' </summary>
    Private Sub CompilePrint(sender As Object, e As OutputPrintEventArgs)
        RaiseEvent OutputPrint(sender, e)
    End Sub

    ''' <summary>
    ''' Raises output with this model as the sender and the given message type.
    ''' </summary>
    Private Sub Print(type As OutputPrintEventArgs.Types, txt As String)
        RaiseEvent OutputPrint(Me, New OutputPrintEventArgs(type, txt))
    End Sub

    ''' <summary>
    ''' Shortcut that always raises output with the Info type.
    ''' </summary>
    Private Sub PrintInfo(txt As String)
        RaiseEvent OutputPrint(Me, New OutputPrintEventArgs(OutputPrintEventArgs.Types.Info, txt))
    End Sub
End Class

End Namespace
