' Builds a tree of RowNode objects for a device configuration and mirrors it into a FlexCell grid,
' one grid row per node in depth-first order. The Append functions each return a detached node
' that the caller attaches. They descend from the room-type root through the host model, its
' attribute groups and device groups to device objects, whose attributes and events come from
' BasicClasses via FillDeviceObjectNode. The row methods map a node's subtree to a contiguous row
' range through RowListIndex and AllChildCount, and bracket grid edits with LockGridAutoRedraw and
' UnLockGridAutoRedraw. Option Compare Text makes the string checks on CFG_Type and Interface
' case-insensitive.
Option Compare Text

Imports System.Collections.Generic
Imports FlexCell
Imports System.Text.RegularExpressions
Imports DevComponents.DotNetBar
Imports System.Drawing.Drawing2D

Namespace GridModel

    Partial Public Class DeviceEventModel

        Public _isVisible_Attributes As Boolean
        Public _isVisible_Port As Boolean

        Public _isVisible_Action As Boolean
        Public _isVisible_Scenes As Boolean
        Public _isVisible_Conditions As Boolean

        Public _RcuModelName As String

        Public _rsmObject As RowNodeCompile

        Public _rsm_rootNode As New rsmTreeNode

        Public _rsm_node_objectGroups As New rsmTreeNode
        Public _rsm_node_actionGroups As New rsmTreeNode
        Public _rsm_node_contextualGroups As New rsmTreeNode
        Public _rsm_node_xiaobao As New rsmTreeNode

        Public _rsm_KeyPair_objectGroups As Dictionary(Of Integer, RowNode)
        Public _rsm_KeyPair_actionGroups As Dictionary(Of Integer, RowNode)
        Public _rsm_KeyPair_contextualGroups As Dictionary(Of Integer, RowNode)
        Public _rsm_KeyPair_xiaobao As Dictionary(Of Integer, RowNode)

        ''' <summary>
        ''' Win32 DrawIconEx flag value that draws both the image and the mask of an icon; it is
        ''' meant for the diFlags argument of the declaration below.
        ''' </summary>
        Const DI_NORMAL = 3
        Public Event TipChanged As TipChangedEventHandler
        Public Event OutputPrint As OutputPrintEventHandler

        Public _grdErrLst As Grid
        Public _ruleChk_ErrCnt As Integer
        Public _ruleChk_WarningCnt As Integer

        Public _tv As TreeView
        Public _tsp As ToolStripProgressBar

        Public _grd As Grid

        Public _rootNode As RowNode
        Private _undoManager As CommandManager
        Public _compiler As RowNodeCompile
        ''' <summary>
        ''' Registry of nodes whose device types are in use; nodes are added while filling device
        ''' objects and populating the grid, and removed when a device object's child rows are
        ''' deleted.
        ''' </summary>
        Private _usedDevTypes As UsedDeviceTypes
        Private _skipMouseMoveChange As Boolean

        Public _isCellChanged As Boolean

        Private _flgControl As Boolean

        Private ReadOnly _defaultRowHeight As Short
        Private ReadOnly _defaultFontSize As Single
        Private _autoRedraw As Integer
        Private _drawRow As Integer
        Private _drawCol As Integer
        Private _zoomNum As Single
        Private Const MaxParamCount As Integer = 6
        Private ReadOnly _defaultColumnWidths As List(Of Short)

        Property ShowNodeIcon As Boolean

        Protected Friend Property SkipCellChange As Boolean
        Property BasicClasses As DeviceObjectClasses
        Property Condictions As ConfigActionConcitons
        Public BasicClassFilename As String
        Public ConditionFileName As String

        Private _gIsFristMergeCell As Boolean
        Private _gIsLoading As Boolean
        Public _ConfigInfo As ConfigInfoStuct
        Private _isCellLeave_push As Boolean
        Public stCellNav_Prev As New Stack
        Public stCellNav_Next As New Stack
        Private _ruleCheckGobleErrList As Dictionary(Of Integer, RuleCheckErrList)
        Private _errIconKey As String()
        Private tmpErrorCellBackColor As Boolean
        Private _grdErrlst_mouseMove_event_lastRow As Integer
        Private _errCellList As Dictionary(Of Integer, ErrCellSturc)
        Public _gIsEnableGobleRuleCheck As Boolean = True
        Private gTimeLast As DateTime

        ''' <summary>
        ''' Win32 DrawIconEx from user32, which draws an icon handle onto a device context at the
        ''' given position and size.
        ''' </summary>
        Private Declare Function DrawIconEx Lib "user32" (ByVal hDC As IntPtr, ByVal xLeft As Integer, ByVal yTop As Integer, ByVal hIcon As IntPtr, ByVal cxWidth As Integer, ByVal cyWidth As Integer, ByVal istepIfAniCur As Integer, ByVal hbrFlickerFreeDraw As Integer, ByVal diFlags As Integer) As Integer

        ''' <summary>
        ''' The setter removes the handler before adding it, so assigning the same TreeView twice
        ''' still leaves a single DoubleClick subscription; Value must not be Nothing because
        ''' handlers are attached to it at once.
        ''' </summary>
        Public Property TV() As TreeView
            Get
                Return _tv
            End Get
            Set(ByVal Value As TreeView)
                _tv = Value
                RemoveHandler _tv.DoubleClick, AddressOf Tv_DoubleClick
                AddHandler _tv.DoubleClick, AddressOf Tv_DoubleClick
            End Set
        End Property

        ''' <summary>
        ''' Same remove-then-add pattern as TV, applied to the error-list grid's DoubleClick and
        ''' MouseMove so repeated assignment never doubles the handlers.
        ''' </summary>
        Public Property GridErrList() As Grid
            Get
                Return _grdErrLst
            End Get
            Set(ByVal Value As Grid)
                _grdErrLst = Value
                RemoveHandler _grdErrLst.DoubleClick, AddressOf GridErrLst_DoubleClick
                RemoveHandler _grdErrLst.MouseMove, AddressOf GridErrLst_MouseMove

                AddHandler _grdErrLst.MouseMove, AddressOf GridErrLst_MouseMove
                AddHandler _grdErrLst.DoubleClick, AddressOf GridErrLst_DoubleClick
            End Set
        End Property

        ''' <summary>
        ''' Wires fourteen grid events, each removed first and then added, so reassigning the same
        ''' grid keeps exactly one subscription per event; Value must not be Nothing.
        ''' </summary>
        Public Property Grid() As Grid
            Get
                Return _grd
            End Get
            Set(ByVal Value As Grid)
                _grd = Value

                RemoveHandler _grd.OwnerDrawCell, AddressOf Grid_OwnerDrawCell
                RemoveHandler _grd.Click, AddressOf Grid_Click

                RemoveHandler _grd.DoubleClick, AddressOf Grid_DoubleClick
                RemoveHandler _grd.ComboDropDown, AddressOf Grid_ComboDropDown
                RemoveHandler _grd.ComboClick, AddressOf Grid_ComboClick
                RemoveHandler _grd.CellChange, AddressOf Grid_CellChange
                RemoveHandler _grd.SelChange, AddressOf Grid_SelChange
                RemoveHandler _grd.KeyDown, AddressOf Grid_KeyDown
                RemoveHandler _grd.KeyUp, AddressOf Grid_KeyUp

                RemoveHandler _grd.MouseMove, AddressOf Grid_MouseMove
                RemoveHandler _grd.MouseWheel, AddressOf Grid_MouseWheel
                RemoveHandler _grd.LeaveCell, AddressOf Grid_LeaveCell
                RemoveHandler _grd.MouseDown, AddressOf Grid_MouseDown
                RemoveHandler _grd.MouseUp, AddressOf Grid_MouseUp

                AddHandler _grd.MouseWheel, AddressOf Grid_MouseWheel
                AddHandler _grd.MouseMove, AddressOf Grid_MouseMove
                AddHandler _grd.KeyUp, AddressOf Grid_KeyUp
                AddHandler _grd.KeyDown, AddressOf Grid_KeyDown
                AddHandler _grd.SelChange, AddressOf Grid_SelChange
                AddHandler _grd.CellChange, AddressOf Grid_CellChange
                AddHandler _grd.ComboDropDown, AddressOf Grid_ComboDropDown
                AddHandler _grd.ComboClick, AddressOf Grid_ComboClick
                AddHandler _grd.Click, AddressOf Grid_Click
                AddHandler _grd.DoubleClick, AddressOf Grid_DoubleClick
                AddHandler _grd.OwnerDrawCell, AddressOf Grid_OwnerDrawCell
                AddHandler _grd.LeaveCell, AddressOf Grid_LeaveCell
                AddHandler _grd.MouseDown, AddressOf Grid_MouseDown
                AddHandler _grd.MouseUp, AddressOf Grid_MouseUp
            End Set
        End Property


        ''' <summary>
        ''' Root of the tree; the order of the three AddNode calls below fixes the row order, since
        ''' the grid is filled depth-first. With HotelRoomType "A", VerdorName "V" and HotelName "H"
        ''' the text becomes "项目名称：A(V - H)".
        ''' </summary>
        Private Function AppendHotelRoomTypeNode(model As DeviceModel) As RowNode
            Dim node As RowNode = New RowNode()
            node.RowType = RowNode.RowTypeEnum.HotelRoomType
            node.Name = String.Format("{0}", model.HotelRoomType)
            node.Text = "项目名称：" & String.Format("{0}({1} - {2})", model.HotelRoomType, model.VerdorName, model.HotelName)
            node.Tag = New HotelRoomTypeRowNodeTag() With {
                .HotelName = model.HotelName,
                .HotelRoomType = model.HotelRoomType,
                .VerdorName = model.VerdorName
            }


            node.AddNode(AppendDeviceModelNode(model))
            node.AddNode(AppendContextualModels())
            node.AddNode(AppendAllActions())
            Return node
        End Function

        ''' <summary>
        ''' Container for scene modes, seeded with one child made by CreateRowNode for the
        ''' ContextualModel row type so the grid shows an editable entry from the start.
        ''' </summary>
        Private Function AppendContextualModels() As RowNode
            Dim node As RowNode = New RowNode()
            node.RowType = RowNode.RowTypeEnum.ContextualModels
            node.Name = "场景模式集"
            node.Text = "场景模式集："

            node.AddNode(CreateRowNode(RowNode.RowTypeEnum.ContextualModel))

            Return node
        End Function

        ''' <summary>
        ''' Container for action groups, seeded with one child of the DeviceEventActions row type,
        ''' the same way AppendContextualModels seeds its container.
        ''' </summary>
        Private Function AppendAllActions() As RowNode
            Dim node As RowNode = New RowNode()
            node.RowType = RowNode.RowTypeEnum.DeviceEventAllActions
            node.Name = "动作组集合"
            node.Text = "动作组集合："

            node.AddNode(CreateRowNode(RowNode.RowTypeEnum.DeviceEventActions))

            Return node
        End Function

        ''' <summary>
        ''' isInterval only picks the labels and row type, "外设" with ExternalModel versus "主机" with
        ''' Model; the rest of the build is shared. The attributes container is added before any
        ''' device group, so its rows always come first under the model. A missing Config or Nodes
        ''' simply leaves that part empty.
        ''' </summary>
        Private Function AppendDeviceModelNode(model As DeviceModel, Optional isInterval As Boolean = False) As RowNode
            Dim node As RowNode = New RowNode()
            Dim str_flg As String
            Dim nodetype As RowNode.RowTypeEnum
            If isInterval = True Then
                str_flg = "外设"
                nodetype = RowNode.RowTypeEnum.ExternalModel
            Else
                nodetype = RowNode.RowTypeEnum.Model
                str_flg = "主机"
            End If

            node.RowType = nodetype
            node.Name = model.Name
            node.Text = String.Format("{0}：{1}", str_flg, model.Name)
            node.Tag = New ModelRowNodeTag() With {
                .Desc = model.Desc
            }

            Dim attributesNode As RowNode = New RowNode()
            attributesNode.RowType = RowNode.RowTypeEnum.ModelAttributes
            attributesNode.Name = String.Format("{0}属性集合", str_flg)
            attributesNode.Text = String.Format("{0}属性", str_flg)

            ' Reassigned on every loop pass, and Case Else covers any string, so no value carries
            ' over from one config group to the next.
            Dim Attribute_CfgType As RowNode.CfgTypeEnum

            node.AddNode(attributesNode)
            If model.Config IsNot Nothing Then
                For Each group As DeviceModelConfigGroup In model.Config
                    ' Append Group
                    Dim groupNode = AppendDeviceModelAttributeGroupNode(group)
                    attributesNode.AddNode(groupNode)

                    ' This mapping has to agree with the one in
                    ' AppendDeviceModelAttributeGroupNode, so that a group and its attributes get
                    ' matching row types; unknown types fall back to the default kind.
                    Select Case group.CFG_Type
                        Case "XiaoBaoCMD"
                            Attribute_CfgType = RowNode.CfgTypeEnum.CfgType_XiaoBaoCMD
                        Case "DeviceExists"
                            Attribute_CfgType = RowNode.CfgTypeEnum.CfgType_DeviceExists
                        Case "Default"
                            Attribute_CfgType = RowNode.CfgTypeEnum.CfgType_Default
                        Case Else
                            Attribute_CfgType = RowNode.CfgTypeEnum.CfgType_Default
                    End Select

                    ' Append Attributes
                    For Each attr As DeviceChildNodeAttribute In group.Attributes
                        ' Each attribute receives the group's CFG_Value, which only the XiaoBaoCMD
                        ' kind stores in its tag.
                        groupNode.AddNode(AppendDeviceModelAttributeNode(attr, Attribute_CfgType, group.CFG_Value))
                    Next
                Next
            End If
            If model.Nodes IsNot Nothing Then
                For Each obj As DeviceChildNodeClass In model.Nodes
                    node.AddNode(AppendDeviceGroupNode(obj))
                Next
            End If

            Return node
        End Function

        ''' <summary>
        ''' Row type and label prefix come from CFG_Type; "Default" and any unrecognised value both
        ''' give an ordinary ModelAttributeGroup.
        ''' </summary>
        Private Function AppendDeviceModelAttributeGroupNode(model As DeviceModelConfigGroup) As RowNode
            Dim node As RowNode = New RowNode()
            node.Name = model.Name
            Select Case model.CFG_Type
                Case "XiaoBaoCMD"
                    node.RowType = RowNode.RowTypeEnum.ModelAttributes_XiaoBaoCMD
                    node.Text = String.Format("词条组:{0}", model.Name)
                Case "DeviceExists"
                    node.RowType = RowNode.RowTypeEnum.ModelAttributes_DeviceExists
                    node.Text = String.Format("设备存在组:{0}", model.Name)
                Case Else
                    node.RowType = RowNode.RowTypeEnum.ModelAttributeGroup
                    node.Text = String.Format("属性组:{0}", model.Name)
            End Select

            Return node
        End Function

        ''' <summary>
        ''' The XiaoBaoCMD kind keeps the group value and the default in an XiaoBaoRowNodeTag and
        ''' leaves DeviceType unset. The other two kinds set DeviceType to the default data value
        ''' and use AttributeRowNodeTag, differing only in row type and label prefix.
        ''' </summary>
        Private Function AppendDeviceModelAttributeNode(model As DeviceChildNodeAttribute, Optional Attribute_CfgType As RowNode.CfgTypeEnum = RowNode.CfgTypeEnum.CfgType_Default, Optional CFG_Value As String = "") As RowNode
            Dim node As RowNode = New RowNode()
            node.Name = model.Name

            Select Case Attribute_CfgType
                Case RowNode.CfgTypeEnum.CfgType_XiaoBaoCMD
                    node.RowType = RowNode.RowTypeEnum.ModelAttribute_XiaoBaoCMD
                    node.Text = String.Format("词条:{0}", model.Name)
                    node.Tag = New XiaoBaoRowNodeTag(CFG_Value, model.DataDefault)
                Case RowNode.CfgTypeEnum.CfgType_DeviceExists
                    node.RowType = RowNode.RowTypeEnum.ModelAttribute_DeviceExists
                    node.Text = String.Format("存在:{0}", model.Name)
                    node.DeviceType = model.DataDefault
                    node.Tag = New AttributeRowNodeTag(model.Name, model.DataType, model.DataRange, model.DataRangeValue, model.Desc, model.DataDefault)
                Case Else
                    node.RowType = RowNode.RowTypeEnum.ModelAttribute
                    node.Text = String.Format("属性:{0}", model.Name)
                    node.DeviceType = model.DataDefault
                    node.Tag = New AttributeRowNodeTag(model.Name, model.DataType, model.DataRange, model.DataRangeValue, model.Desc, model.DataDefault)
            End Select


            Return node
        End Function

        ''' <summary>
        ''' Copies the group's interface, device type data and protocol version onto the node; a
        ''' group whose Nodes is Nothing is returned with no children.
        ''' </summary>
        Private Function AppendDeviceGroupNode(model As DeviceChildNodeClass) As RowNode
            Dim node As RowNode = New RowNode()
            node.RowType = RowNode.RowTypeEnum.DeviceGroup
            node.Name = String.Format("{0}", model.Name)
            node.Text = "设备组：" & model.Name
            node.Interface = model.Interface
            node.DEV_TYPE_DATA = model.DEV_TYPE_DATA
            node.PROTOCOL_VER = model.PROTOCOL_VER

            If model.Nodes Is Nothing Then
                Return node
            End If

            For Each cls As DeviceChildNode In model.Nodes
                node.AddNode(AppendDeviceObjectNode(cls))
            Next

            Return node
        End Function

        Private Function AppendDeviceObjectNode(model As DeviceChildNode, Optional addChildNode As Boolean = True) As RowNode
            Dim node As RowNode = New RowNode()
            node.RowType = RowNode.RowTypeEnum.DeviceObject
            node.Name = model.Name
            node.DeviceAlias = model.DefaultAliasName
            node.Interface = model.Interface

            ' RS485 interfaces label the child as a device, "设备："; every other interface labels it
            ' as a port, "端口：".
            If model.Interface = "RS485Active" OrElse model.Interface = "RS485Polling" Then
                node.Text = "设备：" & model.Name
            Else
                node.Text = "端口：" & model.Name
            End If

            node.Tag = New DeviceObjectRowNodeTag() With {
                .Device = model
            }

            ' With addChildNode False the node is returned as a bare shell: no DeviceType, no
            ' children and no registration in _usedDevTypes.
            If addChildNode = False Then
                Return node
            End If

            ' An empty or missing DefaultClass leaves the object untyped and childless; otherwise
            ' the class name becomes DeviceType and drives FillDeviceObjectNode.
            If model.DefaultClass IsNot Nothing AndAlso Not String.IsNullOrEmpty(model.DefaultClass) Then
                node.DeviceType = model.DefaultClass

                FillDeviceObjectNode(node)
            End If

            Return node
        End Function

        ''' <summary>
        ''' Rebuilds a device object's children from the class found for its DeviceType. Clearing
        ''' first means a re-fill after a type change replaces the old children instead of appending
        ''' to them. An attributes container is added only when the class has attributes, and an
        ''' events container only when it has events, attributes first. If no class is found, the
        ''' node stays empty but is still registered when addUsed is True.
        ''' </summary>
        Protected Friend Sub FillDeviceObjectNode(node As RowNode, Optional addUsed As Boolean = True)
            node.Clear()

            Dim objectType As DeviceObjectType = BasicClasses.FindDeviceClass(node.DeviceType)
            If objectType IsNot Nothing Then
                If objectType.Attributes.Count > 0 Then
                    Dim attributeNode As RowNode = New RowNode()
                    attributeNode.RowType = RowNode.RowTypeEnum.DeviceAttributes
                    attributeNode.Name = "设备属性集合"
                    attributeNode.Text = "设备属性："
                    node.AddNode(attributeNode)

                    FillObjectAttributes(attributeNode, objectType)
                End If

                If objectType.Events.Count > 0 Then
                    Dim eventNode As RowNode = New RowNode()
                    eventNode.RowType = RowNode.RowTypeEnum.DeviceEvents
                    eventNode.Text = "设备事件："
                    node.AddNode(eventNode)

                    FillObjectEvents(eventNode, objectType)
                End If

            End If

            If addUsed Then
                _usedDevTypes.AddNode(node)
            End If
        End Sub

        Private Sub FillObjectAttributes(pNode As RowNode, objectType As DeviceObjectType)
            For Each child As DeviceChildNodeAttribute In objectType.Attributes
                pNode.AddNode(AppendObjectAttribute(child))
            Next
        End Sub

        ''' <summary>
        ''' DeviceType carries the attribute's default data value, and the tag holds the full
        ''' attribute definition, the same shape used for model attributes.
        ''' </summary>
        Private Function AppendObjectAttribute(model As DeviceChildNodeAttribute) As RowNode
            Dim node As RowNode = New RowNode()
            node.RowType = RowNode.RowTypeEnum.DeviceAttribute
            node.Name = model.Name
            node.Text = String.Format("属性：{0}", model.Name)
            node.DeviceType = model.DataDefault
            node.Tag = New AttributeRowNodeTag(model.Name, model.DataType, model.DataRange, model.DataRangeValue, model.Desc, model.DataDefault)

            Return node
        End Function

        Private Sub FillObjectEvents(pNode As RowNode, objectType As DeviceObjectType)
            For Each child As DeviceChildNodeEvent In objectType.Events
                pNode.AddNode(AppendObjectEvent(child))
            Next
        End Sub

        ''' <summary>
        ''' DeviceType is fixed to "场景" for every event. With addCondition True the event gets one
        ''' condition item child from CreateRowNode, giving the grid a row to edit right away.
        ''' </summary>
        Private Function AppendObjectEvent(model As DeviceChildNodeEvent, Optional addCondition As Boolean = True) As RowNode
            Dim node As RowNode = New RowNode()
            node.RowType = RowNode.RowTypeEnum.DeviceEvent
            node.Name = model.Name
            node.Text = String.Format("事件：{0}", model.Name)
            node.DeviceType = "场景"
            node.Tag = New DeviceEventRowNodeTag() With {
                .Name = model.Name,
                .DataValue = model.DataValue,
                .Description = model.Desc
            }

            If addCondition Then
                Dim child = CreateRowNode(RowNode.RowTypeEnum.DeviceEventConditionItem)
                node.AddNode(child)
            End If

            Return node
        End Function

        ''' <summary>
        ''' Builds a node from a Conction definition using the same fields as AppendActionCondition;
        ''' the two differ only in the row type.
        ''' </summary>
        Private Function AppendActionMode(exeMode As Conction) As RowNode

            Dim node As RowNode = New RowNode()

            node.RowType = RowNode.RowTypeEnum.DeviceEventActionMode
            node.Name = exeMode.Name
            node.Text = exeMode.Name
            node.DeviceType = exeMode.DataDefault
            node.Tag = New AttributeRowNodeTag(exeMode.Name, exeMode.DataType, exeMode.DataRange, exeMode.DataRangeValue, exeMode.Desc, exeMode.DataDefault)

            Return node
        End Function

        Private Function AppendActionCondition(condiction As Conction) As RowNode
            Dim node As RowNode = New RowNode()

            node.RowType = RowNode.RowTypeEnum.DeviceEventConditions
            node.Name = condiction.Name
            node.Text = condiction.Name
            node.DeviceType = condiction.DataDefault
            node.Tag = New AttributeRowNodeTag(condiction.Name, condiction.DataType, condiction.DataRange, condiction.DataRangeValue, condiction.Desc, condiction.DataDefault)

            Return node
        End Function


        ''' <summary>
        ''' Lets other code register a node in the used-type registry that FillDeviceObjectNode and
        ''' FillGridByRootNode also feed.
        ''' </summary>
        Public Sub AddUsedTypes(node As RowNode)
            _usedDevTypes.AddNode(node)
        End Sub

        ''' <summary>
        ''' Counterpart of AddUsedTypes; RemoveNodeChildRow calls the same registry for device
        ''' objects.
        ''' </summary>
        Public Sub RemoveUsedTypes(node As RowNode)
            _usedDevTypes.RemoveNode(node)
        End Sub

        ''' <summary>
        ''' Recursive pre-order walk: each node gets its row before any of its children, so a root
        ''' with children A (holding A1) and B yields rows root, A, A1, B in that order. With
        ''' isaddintem False no rows are appended and only registration and FillRowText run. Every
        ''' recursion level locks and unlocks redraw around its own work.
        ''' </summary>
        Private Sub FillGridByRootNode(node As RowNode, Optional isaddintem As Boolean = True)
            LockGridAutoRedraw()

            If isaddintem Then
                _grd.AddItem("", False)
            End If

            _usedDevTypes.AddNode(node)
            FillRowText(node)

            For Each child As RowNode In node.Nodes
                FillGridByRootNode(child, isaddintem)
            Next

            UnLockGridAutoRedraw()
        End Sub

        ''' <summary>
        ''' Deletes the node's row and all descendant rows in one range, relying on the subtree
        ''' occupying consecutive rows. A node at row 10 with AllChildCount 3 removes rows 10 to 13.
        ''' The rows go before node.Remove so that RowListIndex and AllChildCount are still valid
        ''' when the range is computed.
        ''' </summary>
        Protected Friend Sub RemoveNodeRow(node As RowNode)
            LockGridAutoRedraw()
            _grd.Range(node.RowListIndex, 1, node.RowListIndex + node.AllChildCount, 1).DeleteByRow()
            node.Remove()
            UnLockGridAutoRedraw()
        End Sub

        ''' <summary>
        ''' Nothing is done when the node sits on the last grid row or has no children. Only
        ''' DeviceObject nodes are taken out of the used-type registry. For a node at row 10 with 3
        ''' descendants, rows 11 to 13 are deleted, and the node's own row stays. node.Clear runs
        ''' after the deletion because the range depends on AllChildCount.
        ''' </summary>
        Protected Friend Sub RemoveNodeChildRow(node As RowNode)
            If node.RowListIndex = _grd.Rows - 1 Then
                Return
            End If

            If node.Count = 0 Then
                Return
            End If

            LockGridAutoRedraw()

            If node.RowType = RowNode.RowTypeEnum.DeviceObject Then
                _usedDevTypes.RemoveNode(node)
            End If

            _grd.Range(node.RowListIndex + 1, 1, node.RowListIndex + node.AllChildCount, 1).DeleteByRow()
            node.Clear()

            UnLockGridAutoRedraw()
        End Sub

        ''' <summary>
        ''' RowListIndex must lie between 0 and the current row count. With 20 rows, index 20
        ''' appends, index 12 inserts before the existing row 12, and index 21 throws. The new row
        ''' is made visible, then styled and filled. With containsChildNode True the whole subtree
        ''' is inserted below it.
        ''' </summary>
        Protected Friend Sub AddNodeRow(node As RowNode, Optional containsChildNode As Boolean = False)

            LockGridAutoRedraw()

            With _grd
                If node.RowListIndex = .Rows Then
                    .AddItem("", False)
                    .Row(node.RowListIndex).Visible = True
                ElseIf node.RowListIndex < .Rows Then
                    .InsertRow(node.RowListIndex, 1)
                    .Row(node.RowListIndex).Visible = True
                Else
                    Throw New Exception(String.Format("无效的行号：{0}", node.RowListIndex))
                End If
            End With

            Call FillRowStyle(node)
            FillRowText(node)

            If containsChildNode Then
                AddNodeChildRow(node, containsChildNode)
            End If

            UnLockGridAutoRedraw()
        End Sub

        ''' <summary>
        ''' Children are inserted in list order, so each child's RowListIndex must already reflect
        ''' its position once the earlier rows are in place. Passing containsChildNode down inserts
        ''' the full subtree in pre-order; False inserts only the direct children.
        ''' </summary>
        Protected Friend Sub AddNodeChildRow(node As RowNode, Optional containsChildNode As Boolean = False)
            LockGridAutoRedraw()
            For Each child As RowNode In node.Nodes
                AddNodeRow(child, containsChildNode)
            Next
            UnLockGridAutoRedraw()
        End Sub

    End Class
End Namespace
