' A tree node for the rows of a hierarchical grid. Each node carries row data (device, method,
' delay, parameters) plus links to its parent and a RowNodes child collection bound to it. Setting
' Action recomputes Compile down the subtree, and setting Lever pushes depth down. Expand and
' Collapse change VisibleNodesCount on the node and all its ancestors, then refresh the Visible
' flags below it. The move methods reposition a node through its parent's Nodes collection using
' its Index and ParentNode.
Option Strict On

Public NotInheritable Class RowNode
#Region "Public Properties"

    Public Enum RowTypeEnum
        RootNode = 0
        HotelGroup
        Hotel
        HotelRoomType
        Model
        ModelAttributes
        ModelAttributeGroup
        ModelAttribute
        DeviceGroup
        DeviceObject
        DeviceAttributes
        DeviceMothods
        DeviceEvents
        DeviceAttribute
        DeviceMothod
        DeviceEvent

        DeviceEventActionModeGroup
        DeviceEventActionMode

        DeviceEventConditionItem '--条件，原子
        DeviceEventAllConditions '--一个事件的所有条件
        DeviceEventConditions  '--多个条件集合
        DeviceEventAllActions    '所有动作
        DeviceEventActions '--多个动作集合
        DeviceEventAction  '动作，原子

        ContextualModels  '场景设置节点；
        ContextualModel '-场景设置 Model
        ExternalModel '-外部模板 Model
        ModelAttributes_XiaoBaoCMD
        ModelAttribute_XiaoBaoCMD
        ModelAttributes_DeviceExists
        ModelAttribute_DeviceExists
        ContextualModelActions
        ContextualModelAction
        DeviceEventCondition
        DeviceObjectItem
    End Enum

    Public Enum CfgTypeEnum
        CfgType_Default = 0
        CfgType_XiaoBaoCMD = 1
        CfgType_DeviceExists = 2
    End Enum

    Public Property eventId As String
    ''' <summary>
    ''' New nodes default to the atomic event-action type.
    ''' </summary>
    Public Property RowType As RowTypeEnum = RowTypeEnum.DeviceEventAction
    Public Property Name As String  'Model Name
    Public Property [Interface] As String
    Public Property Text As String
    Public Property Description As String = String.Empty  '描述
    Public Property DeviceAlias As String = String.Empty  '设备别名
    Public Property HasAlias As Boolean
    Public Property DeviceType As String  '设备类型
    Public Property DeviceName As String  '设备名称
    Public Property DeviceMothed As String  '设备方法
    Public Property DelayTime As String = "0"  '延迟执行时间
    Public Property DEV_TYPE_DATA As String
    Public Property PROTOCOL_VER As String
    Public Property DelayUnit As String = "ms" '延迟执行时间单位
    ''' <summary>
    ''' A public field rather than a property. It is created empty for each node.
    ''' </summary>
    Public Params As New List(Of AttributeRowNodeTag)  '执行方法 方法目前还要加上 设备类型（）一样需要（设备名称），设备方法，参数。

    ''' <summary>
    ''' Every set, even to the same value, recomputes Compile for this node and its whole subtree.
    ''' </summary>
    Public Property Action As Boolean '--功能
        Set(value As Boolean)
            _action = value
            UpdateCompile()
        End Set
        Get
            Return _action
        End Get
    End Property
    ''' <summary>
    ''' Kept by UpdateCompile so that a node compiles only when its own Action and every ancestor's
    ''' Action are True.
    ''' </summary>
    Public Property Compile As Boolean = True '--编译
    Public Property Tag As Object
    Public Property Expanded As Boolean '--设置记录的属性： 展开/闭合 状态
    Public Property Visible As Boolean

    ''' <summary>
    ''' Setting the depth pushes it down recursively. For example, setting a root to 0 gives its
    ''' children 1 and its grandchildren 2.
    ''' </summary>
    Public Property Lever As Integer
        Set(value As Integer)
            _lever = value
            For Each node As RowNode In Nodes
                node.Lever = _lever + 1
            Next
        End Set
        Get
            Return _lever
        End Get
    End Property

    Public Property Index As Integer

    Public ReadOnly Property Count As Integer
        Get
            Return Nodes.Count
        End Get
    End Property

    ''' <summary>
    ''' The number of descendant rows currently shown under this node, kept up to date only through
    ''' UpdateVisibleCount.
    ''' </summary>
    Public ReadOnly Property VisibleNodesCount As Integer
        Get
            Return _visibleCount
        End Get
    End Property

    Public Property AllChildCount As Integer

    Public Property HeadNode As RowNode
    Public Property ParentNode As RowNode      '<<< 关系位
    Public Property PrevNode As RowNode
    Public Property NextNode As RowNode
    Public Property RowListIndex As Integer
    Public Property RowList As List(Of RowNode)
    Public Property Nodes As RowNodes          '<<< 关系位

#End Region

#Region "---- Private Members ----"
    Friend _visibleCount As Integer
    Private _lever As Integer
    Private _action As Boolean = True
#End Region

    ''' <summary>
    ''' A new node starts expanded and visible at depth 0, with its own empty child collection. Its
    ''' RowList holds only itself, at index 0.
    ''' </summary>
    Sub New()
        Me.Expanded = True
        Me.Visible = True
        Me.AllChildCount = 0
        _lever = 0
        _visibleCount = 0
        Me.Nodes = New RowNodes(Me)
        Me.RowListIndex = 0
        Me.RowList = New List(Of RowNode)
        Me.RowList.Add(Me)
    End Sub

#Region "Update Compile"

    ''' <summary>
    ''' For example, with a root whose Action is True, a child whose Action is False and a
    ''' grandchild whose Action is True, the child and grandchild both end up with Compile False.
    ''' The value the loop assigns to each child is overwritten by that child's own UpdateCompile
    ''' call.
    ''' </summary>
    Friend Sub UpdateCompile()
        If Me.ParentNode Is Nothing Then
            Me.Compile = Me.Action
        Else
            Me.Compile = Me.Action AndAlso Me.ParentNode.Compile
        End If

        For Each node As RowNode In Me.Nodes
            node.Compile = Me.Action AndAlso node.ParentNode.Compile
            node.UpdateCompile()
        Next
    End Sub
#End Region

#Region "Update VisibleCount"

    ''' <summary>
    ''' Appends every descendant of argRowNode, but not argRowNode itself, in depth-first pre-order.
    ''' For example, A with children B (which has child C) and D yields B, C, D. Returns False, with
    ''' the list untouched, only when argRowNode has no children.
    ''' </summary>
    Friend Function GetAllChildsNodeList(argRowNode As RowNode, lstChildNodeList As List(Of RowNode)) As Boolean
        If argRowNode.Nodes.Count < 1 Then Return False
        For Each itemNode As RowNode In argRowNode.Nodes
            lstChildNodeList.Add(itemNode)
            If itemNode.Nodes.Count > 0 Then
                Dim ret As Boolean = GetAllChildsNodeList(itemNode, lstChildNodeList)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Adds the delta to this node and to each ancestor up to the root, so the root's count covers
    ''' the whole visible tree.
    ''' </summary>
    Friend Sub UpdateVisibleCount(count As Integer)
        Me._visibleCount += count

        Dim parent As RowNode = Me.ParentNode
        If parent IsNot Nothing Then
            parent.UpdateVisibleCount(count)
        End If
    End Sub
#End Region

#Region "Update Visible"

    ''' <summary>
    ''' Force mode sets only the direct children to isVisible. Deeper levels are always recomputed
    ''' from their parent's Expanded and Visible flags, because the recursive call passes False.
    ''' </summary>
    Friend Sub UpdateVisible(Optional isForceSetVisible As Boolean = False, Optional ByVal isVisible As Boolean = True)
        For Each node As RowNode In Me.Nodes
            If isForceSetVisible Then
                node.Visible = isVisible
            Else
                node.Visible = Me.Expanded AndAlso Me.Visible
            End If

            node.UpdateVisible(False, True)
        Next
    End Sub

#End Region

#Region "Expand"

    ''' <summary>
    ''' The early return keeps repeated calls from adding the count twice. The count adds each child
    ''' plus that child's visible descendants. For example, two children, one with 3 visible
    ''' descendants, give 5, which is added to this node and its ancestors.
    ''' </summary>
    Public Sub Expand()
        If Me.Expanded Then
            Return
        End If

        Me.Expanded = True

        Dim count As Integer
        For Each node As RowNode In Me.Nodes
            count += node.VisibleNodesCount + 1
        Next

        UpdateVisibleCount(count)
        UpdateVisible(False, True)
    End Sub

    ''' <summary>
    ''' This node is expanded before its children, and each child's subtree is expanded before the
    ''' child is marked Visible.
    ''' </summary>
    Public Sub ExpandAll()
        Expand()
        For Each node As RowNode In Me.Nodes
            node.ExpandAll()
            node.Visible = True
        Next
    End Sub

#End Region

#Region "Collapse"

    ''' <summary>
    ''' The same count as Expand, but subtracted. The guard keeps an already collapsed node from
    ''' being subtracted twice.
    ''' </summary>
    Public Sub Collapse()
        If Not Me.Expanded Then
            Return
        End If

        Me.Expanded = False

        Dim count As Integer
        For Each node As RowNode In Me.Nodes
            count += node.VisibleNodesCount + 1
        Next

        UpdateVisibleCount(-count)
        UpdateVisible(False, True)
    End Sub

    ''' <summary>
    ''' Children collapse first, so if the counts were consistent, each child's VisibleNodesCount is
    ''' 0 by then and this node subtracts only its number of direct children.
    ''' </summary>
    Public Sub CollapseAll()
        For Each node As RowNode In Me.Nodes
            node.CollapseAll()
        Next
        Collapse()
    End Sub

    Public Sub Toggle()
        If Me.Expanded Then
            Collapse()
        Else
            Expand()
        End If
    End Sub
#End Region

#Region " Add, Insert & Remove"

    Public Sub AddNode(ByVal node As RowNode)
        Nodes.Add(node)
    End Sub

    Public Sub InsertNode(ByVal index As Integer, ByVal childNode As RowNode)
        Nodes.Insert(index, childNode)
    End Sub

    Public Sub RemoveChildNode(ByVal childNode As RowNode)
        Nodes.Remove(childNode)
    End Sub

    ''' <summary>
    ''' An index at or past Count is ignored silently.
    ''' </summary>
    Public Sub RemoveChildAt(ByVal index As Integer)
        If index >= Nodes.Count Then
            Return
        End If

        Dim node As RowNode = CType(Nodes(index), RowNode)
        Nodes.RemoveAt(index)
    End Sub


#End Region

    ''' <summary>
    ''' Needs a ParentNode. It returns True whenever it returns, so the Remove checks in the move
    ''' methods do not stop a move.
    ''' </summary>
    Public Function Remove() As Boolean
        ParentNode.Nodes.Remove(Me)
        Return True
    End Function

    Public Sub Clear()
        Nodes.Clear()
    End Sub

#Region "Move Up, Down, Left & Right"

    ''' <summary>
    ''' A first child stays where it is. Otherwise the node is removed and inserted at Index - 1,
    ''' using Index and ParentNode as they stand after the removal. For example, Index 3 goes to
    ''' position 2.
    ''' </summary>
    Public Sub MoveUp()
        If Me.Index = 0 Then
            Return
        End If

        If Not Me.Remove() Then
            Return
        End If

        ParentNode.Nodes.Insert(Index - 1, Me)
    End Sub

    ''' <summary>
    ''' A last child stays where it is. Otherwise the node is reinserted at Index + 1 in the same
    ''' parent.
    ''' </summary>
    Public Sub MoveDown()
        If Me.Index = ParentNode.Nodes.Count - 1 Then
            Return
        End If

        If Not Me.Remove() Then
            Return
        End If

        ParentNode.Nodes.Insert(Index + 1, Me)
    End Sub

    ''' <summary>
    ''' Outdents the node: it becomes a sibling of its parent, placed right after it. For example,
    ''' if the parent sits at index 1 under the grandparent, the node is inserted at 2. A node with
    ''' no grandparent is left unchanged.
    ''' </summary>
    Public Sub MoveLeft()
        If Me._lever = 0 OrElse ParentNode.ParentNode Is Nothing Then
            Return
        End If

        If Not Me.Remove() Then
            Return
        End If

        ParentNode.ParentNode.Nodes.Insert(ParentNode.Index + 1, Me)
    End Sub

    ''' <summary>
    ''' Indents the node by appending it as the last child of the sibling just before it. A first
    ''' child has no such sibling and is left unchanged.
    ''' </summary>
    Public Sub MoveRight()
        If Me.Index = 0 Then
            Return
        End If

        If Not Me.Remove() Then
            Return
        End If

        Dim previousNode As RowNode = CType(ParentNode.Nodes.Item(Index - 1), RowNode)
        previousNode.Nodes.Add(Me)
    End Sub


#End Region

    ''' <summary>
    ''' Copies only RowType and Action and gives the copy a fresh empty child collection, so the
    ''' other row data keeps its defaults. Setting Action runs UpdateCompile on the parentless copy,
    ''' which makes Compile equal Action.
    ''' </summary>
    Public Function Clone() As RowNode
        Dim node As New RowNode
        With node
            .RowType = Me.RowType
            .Action = Me.Action
            .Nodes = New RowNodes(node)
        End With
        Return node
    End Function

End Class
