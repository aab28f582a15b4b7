' Keeps a tree of RowNode rows and a flattened view of it consistent, and holds the tag types that
' rows carry. RowNodes is one node's child list; every Add, Insert, Remove and Clear also updates
' sibling links, sibling Index values, AllChildCount on every ancestor, visible counts, and a
' RowList shared by the whole tree. In that RowList, each node sits at its RowListIndex and is
' followed directly by its AllChildCount descendants in pre-order. UsedDeviceTypes is a single
' shared registry of nodes grouped by device type. AttributeRowNodeTag parses its range strings
' into bounds or option lists and checks values against them.
Option Compare Text

Public Class RowNodes
    Implements IList
    Implements ICollection
    Implements IEnumerable

    ''' <summary>
    ''' The node whose children these are; each added child takes its parent, head node, level,
    ''' RowList and starting visibility from it.
    ''' </summary>
    Private ReadOnly _owner As RowNode
    Private nodes As List(Of RowNode)
    Friend Sub New(node As RowNode)
        _owner = node
        nodes = New List(Of RowNode)
    End Sub

    Default Public Property Item(index As Integer) As Object Implements IList.Item
        Get
            Return nodes.Item(index)
        End Get
        Set(value As Object)
            nodes.Item(index) = DirectCast(value, RowNode)
        End Set
    End Property

    Public ReadOnly Property Count As Integer Implements ICollection.Count
        Get
            Return nodes.Count
        End Get
    End Property

    Public ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsSynchronized As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsFixedSize As Boolean Implements IList.IsFixedSize
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Needs node.Index set and the node already placed in the parent's Nodes list; links the new
    ''' node and its left neighbour in both directions.
    ''' </summary>
    Private Sub AddNodeUpdatePrevNode(node As RowNode)
        If node.Index > 0 Then
            node.PrevNode = DirectCast(node.ParentNode.Nodes(node.Index - 1), RowNode)
            node.PrevNode.NextNode = node
        Else
            node.PrevNode = Nothing
        End If
    End Sub

    Private Sub AddNodeUpdateNextNode(node As RowNode)
        If (node.Index < node.ParentNode.Nodes.Count - 1) Then
            node.NextNode = DirectCast(node.ParentNode.Nodes(node.Index + 1), RowNode)
            node.NextNode.PrevNode = node
        Else
            node.NextNode = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Each ancestor gains the node plus its whole subtree. For example, adding a node that already
    ''' has 2 descendants adds 3 to the parent, the grandparent, and so on up to the root.
    ''' </summary>
    Private Sub AddNodeUpdateAllChildCount(node As RowNode)
        Dim parent As RowNode = node.ParentNode
        Do While parent IsNot Nothing
            parent.AllChildCount += node.AllChildCount + 1
            parent = parent.ParentNode
        Loop
    End Sub

    ''' <summary>
    ''' With include False, only the descendants are subtracted. Clear uses this because the owner
    ''' itself stays in the tree. For example, an owner with 4 descendants lowers each of its
    ''' ancestors by 4.
    ''' </summary>
    Private Sub DelNodeUpdateAllChildCount(node As RowNode, Optional include As Boolean = True)
        Dim count As Integer
        If include Then
            count = node.AllChildCount + 1
        Else
            count = node.AllChildCount
        End If
        Dim parent As RowNode = node.ParentNode
        Do While parent IsNot Nothing
            parent.AllChildCount -= count
            parent = parent.ParentNode
        Loop
    End Sub

    ''' <summary>
    ''' Keeps each sibling's Index equal to its position. If a node is inserted at 2, the old 2
    ''' becomes 3, the old 3 becomes 4, and so on along NextNode.
    ''' </summary>
    Private Sub AddNodeUpdateRowIndex(node As RowNode)
        Do While node.NextNode IsNot Nothing
            node.NextNode.Index = node.Index + 1
            node = node.NextNode
        Loop
    End Sub

    ''' <summary>
    ''' The removed node still holds its old NextNode, so the walk can start from it. The next
    ''' sibling takes the removed Index, and each later sibling is then renumbered as its
    ''' predecessor's Index plus 1.
    ''' </summary>
    Private Sub DelNodeUpdateRowIndex(node As RowNode)
        If node.NextNode Is Nothing Then Exit Sub
        node.NextNode.Index = node.Index
        node = node.NextNode
        Do While node.NextNode IsNot Nothing
            node.NextNode.Index = node.Index + 1
            node = node.NextNode
        Loop
    End Sub

    ''' <summary>
    ''' A first child goes directly after its parent. Any other child goes after the previous
    ''' sibling's whole block. For example, a previous sibling at 5 with 3 descendants puts this
    ''' node at 9. PrevNode must already be linked and current, which is why callers link siblings
    ''' before updating the RowList.
    ''' </summary>
    Private Function GetRowListIndex(node As RowNode) As Integer
        If node.Index = 0 Then
            Return node.ParentNode.RowListIndex + 1
        Else
            Return node.PrevNode.RowListIndex + node.PrevNode.AllChildCount + 1
        End If
    End Function

    ''' <summary>
    ''' Inserts recursively in pre-order, so a node added with existing children lands as one
    ''' contiguous block. Each child is placed after its previous sibling, which was just positioned
    ''' in this same loop.
    ''' </summary>
    Private Sub AddNodeUpdateRowList(pNode As RowNode, node As RowNode)
        node.RowList = pNode.RowList
        node.RowListIndex = GetRowListIndex(node)
        node.RowList.Insert(node.RowListIndex, node)
        For Each n As RowNode In node.Nodes
            AddNodeUpdateRowList(node, n)
        Next
    End Sub

    ''' <summary>
    ''' Removes at the same index repeatedly because later entries shift down after each removal.
    ''' The node's own AllChildCount must still hold the subtree size here; only the ancestors'
    ''' counts were reduced before this runs.
    ''' </summary>
    Private Sub DelNodeUpdateRowList(node As RowNode, Optional include As Boolean = True)
        Dim index As Integer
        If include Then
            index = node.RowListIndex
            node.RowList.RemoveAt(index)
        Else
            index = node.RowListIndex + 1
        End If
        Dim c As Integer = node.AllChildCount
        Do While c > 0
            node.RowList.RemoveAt(index)
            c -= 1
        Loop
    End Sub

    ''' <summary>
    ''' Entries before the inserted block did not move, and the block received its indices as it was
    ''' inserted. Only entries after it are renumbered. For example, a node at 4 with 2 descendants
    ''' causes renumbering from 7 to the end.
    ''' </summary>
    Private Sub AddNodeUpdateRowListIndex(node As RowNode)
        Dim index As Integer = node.RowListIndex + node.AllChildCount + 1
        For i As Integer = index To node.RowList.Count - 1
            node.RowList(i).RowListIndex = i
        Next
    End Sub

    ''' <summary>
    ''' After a removal, everything from the vacated position onward shifted down and is renumbered.
    ''' With include False, renumbering starts just past the owner. Both lists are the same object
    ''' because every added node takes its RowList from its owner.
    ''' </summary>
    Private Sub DelNodeUpdateRowListIndex(node As RowNode, Optional include As Boolean = True)
        Dim index As Integer = node.RowListIndex
        If include = False Then
            index += 1
        End If
        For i As Integer = index To node.RowList.Count - 1
            _owner.RowList(i).RowListIndex = i
        Next
    End Sub

    ''' <summary>
    ''' A value that is not a RowNode makes DirectCast throw; the exception is caught and -1 is
    ''' returned without changing anything.
    ''' </summary>
    Public Function Add(value As Object) As Integer Implements IList.Add
        Dim node As RowNode
        Try
            node = DirectCast(value, RowNode)
        Catch ex As Exception
            Return -1
        End Try
        nodes.Add(node)
        node.HeadNode = _owner.HeadNode
        node.ParentNode = _owner
        node.Lever = _owner.Lever + 1
        ' Index must be set before the sibling and RowList updates below, because they read it.
        node.Index = nodes.Count - 1
        node.RowList = _owner.RowList
        ' A child starts visible only if its owner is visible and expanded.
        node.Visible = _owner.Visible And _owner.Expanded
        node.UpdateVisible(False, True)
        node.UpdateCompile()
        ' The owner's visible count grows by the node plus its visible descendants.
        If node.Visible = True Then
            _owner.UpdateVisibleCount(1 + node.VisibleNodesCount)
        End If

        AddNodeUpdateAllChildCount(node)
        AddNodeUpdatePrevNode(node)
        ' An appended node is the last sibling, so it has no right neighbour and no later siblings
        ' need renumbering.
        node.NextNode = Nothing
        AddNodeUpdateRowList(_owner, node)
        AddNodeUpdateRowListIndex(node)

        Return nodes.Count - 1
    End Function

    ''' <summary>
    ''' Unlike Add, a value that is not a RowNode throws here. This method links both neighbours and
    ''' renumbers the following siblings before placing the subtree in the RowList.
    ''' </summary>
    Public Sub Insert(index As Integer, value As Object) Implements IList.Insert
        Dim node As RowNode = DirectCast(value, RowNode)
        nodes.Insert(index, node)
        node.HeadNode = _owner.HeadNode
        node.ParentNode = _owner
        node.Lever = _owner.Lever + 1
        node.Index = index
        node.RowList = _owner.RowList
        node.Visible = _owner.Visible And _owner.Expanded
        node.UpdateVisible(False, True)
        node.UpdateCompile()
        If node.Visible = True Then
            _owner.UpdateVisibleCount(1 + node.VisibleNodesCount)
        End If

        AddNodeUpdateAllChildCount(node)
        AddNodeUpdatePrevNode(node)
        AddNodeUpdateNextNode(node)
        AddNodeUpdateRowIndex(node)
        AddNodeUpdateRowList(_owner, node)
        AddNodeUpdateRowListIndex(node)
    End Sub

    ''' <summary>
    ''' Counts are adjusted while the node still has its ParentNode, and the siblings are bridged
    ''' around it. The removed node keeps its own PrevNode, NextNode and RowListIndex, because the
    ''' renumbering and RowList removal below start from them.
    ''' </summary>
    Public Sub Remove(value As Object) Implements IList.Remove
        Dim node As RowNode = DirectCast(value, RowNode)
        nodes.Remove(node)
        If node.Visible = True Then
            _owner.UpdateVisibleCount(-(1 + node.VisibleNodesCount))
        End If
        DelNodeUpdateAllChildCount(node)
        If node.PrevNode IsNot Nothing Then
            node.PrevNode.NextNode = node.NextNode
        End If
        If node.NextNode IsNot Nothing Then
            node.NextNode.PrevNode = node.PrevNode
        End If
        DelNodeUpdateRowIndex(node)
        DelNodeUpdateRowList(node)
        DelNodeUpdateRowListIndex(node)
    End Sub

    ''' <summary>
    ''' Does the same bookkeeping as Remove, but locates the node by its position.
    ''' </summary>
    Public Sub RemoveAt(index As Integer) Implements IList.RemoveAt
        Dim node As RowNode = nodes.Item(index)
        nodes.RemoveAt(index)
        If node.Visible = True Then
            _owner.UpdateVisibleCount(-(1 + node.VisibleNodesCount))
        End If
        DelNodeUpdateAllChildCount(node)
        If node.PrevNode IsNot Nothing Then
            node.PrevNode.NextNode = node.NextNode
        End If
        If node.NextNode IsNot Nothing Then
            node.NextNode.PrevNode = node.PrevNode
        End If
        DelNodeUpdateRowIndex(node)
        DelNodeUpdateRowList(node)
        DelNodeUpdateRowListIndex(node)
    End Sub

    ''' <summary>
    ''' The owner stays in the tree, so only its descendants are taken out of the visible counts,
    ''' the ancestors' counts and the RowList. AllChildCount is zeroed last because the RowList
    ''' removal loop reads it to know how many entries to drop.
    ''' </summary>
    Public Sub Clear() Implements IList.Clear
        _owner.UpdateVisibleCount(-_owner.VisibleNodesCount)
        nodes.Clear()
        DelNodeUpdateAllChildCount(_owner, False)
        DelNodeUpdateRowList(_owner, False)
        DelNodeUpdateRowListIndex(_owner, False)
        _owner.AllChildCount = 0
    End Sub

    Public Sub CopyTo(array As Array, index As Integer) Implements ICollection.CopyTo
        ' The target must be a RowNode() array; any other array type makes DirectCast throw.
        nodes.CopyTo(DirectCast(array, RowNode()), index)
    End Sub

    Public Function Contains(value As Object) As Boolean Implements IList.Contains
        Return nodes.Contains(DirectCast(value, RowNode))
    End Function

    Public Function IndexOf(value As Object) As Integer Implements IList.IndexOf
        Return nodes.IndexOf(DirectCast(value, RowNode))
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return nodes.GetEnumerator
    End Function
End Class

''' <summary>
''' One shared instance is created lazily. The check inside SyncLock ensures that concurrent first
''' calls build only one instance.
''' </summary>
Public Class UsedDeviceTypes
    Private Shared _object As UsedDeviceTypes
    Private Shared _lock As New Object()
    Public Shared Function CreateSingleton() As UsedDeviceTypes
        If _object Is Nothing Then
            SyncLock _lock
                If _object Is Nothing Then
                    System.Threading.Thread.MemoryBarrier()
                    _object = New UsedDeviceTypes()
                End If
            End SyncLock
        End If
        Return _object
    End Function

    ''' <summary>
    ''' Maps each device type to its distinct nodes. A key is removed when its list empties, so the
    ''' keys reflect only types that are currently in use.
    ''' </summary>
    Private _usedDevTypes As Dictionary(Of String, List(Of RowNode))
    Private Sub New()
        _usedDevTypes = New Dictionary(Of String, List(Of RowNode))
    End Sub

    ''' <summary>
    ''' All returns every key. Action leaves out the key equal to the literal 场景, and Xiaobao leaves
    ''' out the key equal to the literal 动作组. Any other value behaves like All.
    ''' </summary>
    Public Function GetAllDeviceTypes(Optional type As GetsEnum = GetsEnum.All) As String()
        Dim list As New List(Of String)
        Select Case type
            Case GetsEnum.All
                list.AddRange(_usedDevTypes.Keys.ToArray())
            Case GetsEnum.Action
                For Each t As String In _usedDevTypes.Keys
                    If t.CompareTo("场景") = 0 Then
                    Else
                        list.Add(t)
                    End If
                Next
            Case GetsEnum.Xiaobao
                For Each t As String In _usedDevTypes.Keys
                    If t.CompareTo("动作组") = 0 Then
                    Else
                        list.Add(t)
                    End If
                Next
            Case Else
                list.AddRange(_usedDevTypes.Keys.ToArray())
        End Select

        Return list.ToArray()
    End Function

    Public Function ContainsDeviceType(type As String) As Boolean
        Return _usedDevTypes.ContainsKey(type)
    End Function

    Public Function GetRowNodes(type As String) As RowNode()
        If _usedDevTypes.ContainsKey(type) Then
            Return _usedDevTypes(type).ToArray
        End If
        Return New RowNode() {}
    End Function

    ''' <summary>
    ''' Skips nodes with no DeviceType and nodes whose RowType is not one of the four listed. A node
    ''' appears at most once per type.
    ''' </summary>
    Public Sub AddNode(node As RowNode)
        If String.IsNullOrEmpty(node.DeviceType) Then Exit Sub
        If node.RowType <> RowNode.RowTypeEnum.DeviceObject AndAlso node.RowType <> RowNode.RowTypeEnum.DeviceEventActions AndAlso
                node.RowType <> RowNode.RowTypeEnum.DeviceEvent AndAlso node.RowType <> RowNode.RowTypeEnum.ContextualModel Then
            Exit Sub
        End If
        If _usedDevTypes.ContainsKey(node.DeviceType) = False Then
            _usedDevTypes.Add(node.DeviceType, New List(Of RowNode))
        End If
        If _usedDevTypes(node.DeviceType).Contains(node) = False Then
            _usedDevTypes(node.DeviceType).Add(node)
        End If
    End Sub

    ''' <summary>
    ''' Unlike AddNode, RowType is not checked here. The type's key is dropped once its last node is
    ''' removed.
    ''' </summary>
    Public Sub RemoveNode(node As RowNode)
        If String.IsNullOrEmpty(node.DeviceType) Then Exit Sub
        If _usedDevTypes.ContainsKey(node.DeviceType) Then
            _usedDevTypes(node.DeviceType).Remove(node)
            If _usedDevTypes(node.DeviceType).Count = 0 Then
                _usedDevTypes.Remove(node.DeviceType)
            End If
        End If
    End Sub

    Public Sub Clear()
        _usedDevTypes.Clear()
    End Sub

    Public Enum GetsEnum
        All
        Action
        Xiaobao
    End Enum
End Class

<System.Xml.Serialization.XmlRoot("ProjectInfo")>
Public Class ProjectInfo
    Public Property VerderIndex As String
    Public Property VerdorName As String

    Public Property HotelIndex As String
    Public Property HotelCode As String
    Public Property HotelName As String

    Public Property CurrentSelectedRoomTypeIdx As Int32

    Public Structure StrutRoomType
        Dim structRoomType_ID As Integer
        Dim structRoomType_Name As String
        Dim structRoomType_XML_Filename As String
        Dim structRoomType_RCU_MN As String
        Dim structRoomType_Description As String
        Dim structRoomType_ConfigVersion As Integer
        Dim structRoomType_Passwread As String

        Dim structRoomType_CfgCurrVer As String

        Dim structRoomType_HotelID As String

        'Newly add for L2/L4 config file.
        Dim structRoomType_App_Cfg_For_L2 As String
        Dim structRoomType_App_Cfg_For_L4 As String
    End Structure

    ''' <summary>
    ''' ReDim_RoomType(n) replaces the array with n + 1 empty elements, indexed 0 to n. Existing
    ''' entries are discarded because Preserve is not used.
    ''' </summary>
    Public RoomType() As StrutRoomType

    Public Sub ReDim_RoomType(intMaxNum As Int32)
        ReDim RoomType(0 To intMaxNum)
    End Sub
End Class

Public Class RowNodeTag

End Class

Public Class HotelRoomTypeRowNodeTag
    Inherits RowNodeTag

    Public Property VerdorName As String
    Public Property HotelName As String
    Public Property HotelRoomType As String
End Class

Public Class ModelRowNodeTag
    Inherits RowNodeTag

    Public Desc As DeviceDescription
End Class

''' <summary>
''' For the List type, _range holds the display options and _rangeValue holds their data values,
''' paired by position. Value is the chosen display text, and ValueData is the matching data value.
''' </summary>
Public Class AttributeRowNodeTag
    Inherits RowNodeTag

    ''' <summary>
    ''' The lists are created before DealRangeString because it calls Clear on them.
    ''' </summary>
    Public Sub New()
        Name = String.Empty
        Type = DataTypes.List
        RangeString = String.Empty
        Description = String.Empty
        DefalutValue = String.Empty
        DataRangeValue = String.Empty
        _selectIndex = -1
        _value = String.Empty
        _range = New List(Of String)
        _rangeValue = New List(Of String)
        DealRangeString()
    End Sub

    Private _selectIndex As Integer
    Private _lower As Integer
    Private _upper As Integer
    Private _value As String
    Private _range As List(Of String)
    Private _rangeValue As List(Of String)
    ''' <summary>
    ''' Builds both option lists directly from the arrays, without calling DealRangeString. Type is
    ''' set before Value, so the Value setter computes _selectIndex against the filled _range.
    ''' </summary>
    Public Sub New(name As String, rangeStr() As String, rangeValue() As String,
                   Optional argValue As String = "", Optional desc As String = "", Optional defalut As String = "")
        _range = New List(Of String)
        _range.AddRange(rangeStr)
        _rangeValue = New List(Of String)
        _rangeValue.AddRange(rangeValue)
        Me.Name = name
        Me.RangeString = String.Join(",", rangeStr)
        Me.DataRangeValue = String.Join(",", rangeValue)
        Me.Description = desc
        Me.DefalutValue = defalut
        Me.Type = AttributeRowNodeTag.DataTypes.List
        Me.Value = DefalutValue
    End Sub
    ''' <summary>
    ''' The type name is parsed with Enum.TryParse, and an unparsed name throws. _lower and _upper
    ''' are set only when the type is Integer.
    ''' </summary>
    Public Sub New(name As String, type As String, rangeStr As String, rangeValue As String,
                   Optional desc As String = "", Optional defalut As String = "")
        _range = New List(Of String)
        _rangeValue = New List(Of String)
        Me.Name = name
        Me.RangeString = rangeStr
        Me.DataRangeValue = rangeValue
        Me.Description = desc
        Me.DefalutValue = defalut
        If System.Enum.TryParse(type, Me.Type) Then
            DealRangeString()
        Else
            Throw New Exception($"未知DataType：{type}")
        End If

        Me.Value = DefalutValue
    End Sub

    ''' <summary>
    ''' Returns -1 when the current value is not among the options.
    ''' </summary>
    Private Function GetSelectIndex() As Integer
        Return _range.IndexOf(_value)
    End Function

    Public Enum DataTypes
        [Boolean]
        [DateTime]
        [Integer]
        [List]
        [String]
        [IPAddr]
    End Enum

    Public Property Name As String
    Public Property Type As DataTypes

    ''' <summary>
    ''' _selectIndex is recomputed only when Value is set. Calling DealRangeString later does not
    ''' refresh it.
    ''' </summary>
    Public Property Value As String
        Get
            Return _value
        End Get
        Set(value As String)
            _value = value
            If Me.Type = DataTypes.List Then
                _selectIndex = GetSelectIndex()
            End If
        End Set
    End Property
    ''' <summary>
    ''' For example, with RangeString "Off,On", DataRangeValue "0,1" and Value "On", the index is 1
    ''' and the result is "1". An unmatched value, or an index with no paired data entry, yields
    ''' "0". Non-List types return Value unchanged.
    ''' </summary>
    <Newtonsoft.Json.JsonIgnore>
    Public ReadOnly Property ValueData As String
        Get
            If Me.Type = DataTypes.List Then
                If _selectIndex > -1 AndAlso _selectIndex <= _rangeValue.Count - 1 Then
                    Return _rangeValue.Item(_selectIndex)
                End If
                Return "0"
            End If
            Return Me.Value
        End Get
    End Property

    Public Property RangeString As String
    Public Property DataRangeValue As String
    Public Property Description As String
    Public Property DefalutValue As String

    ''' <summary>
    ''' For Integer, "10,20" gives the inclusive range 10 to 20, and "5" allows only 5. An empty
    ''' string or more than two parts allows the full Integer range. CInt throws on a part that is
    ''' not numeric. Boolean, DateTime, String and IPAddr parse nothing.
    ''' </summary>
    Public Sub DealRangeString()
        Select Case Type
            Case DataTypes.Boolean
            Case DataTypes.DateTime
            Case DataTypes.Integer
                If String.IsNullOrEmpty(RangeString) Then
                    _lower = Integer.MinValue
                    _upper = Integer.MaxValue
                Else
                    Dim values() As String = RangeString.Split(","c)
                    If values.Length = 1 Then
                        _lower = CInt(values(0))
                        _upper = CInt(values(0))
                    ElseIf values.Length = 2 Then
                        _lower = CInt(values(0))
                        _upper = CInt(values(1))
                    Else
                        _lower = Integer.MinValue
                        _upper = Integer.MaxValue
                    End If
                End If
            Case DataTypes.List
                If String.IsNullOrEmpty(RangeString) Then
                    _range.Clear()
                Else
                    Dim values() As String = RangeString.Split(","c)
                    _range.Clear()
                    _range.AddRange(values)
                End If
                If String.IsNullOrEmpty(DataRangeValue) Then
                    _rangeValue.Clear()
                Else
                    Dim values() As String = DataRangeValue.Split(","c)
                    _rangeValue.Clear()
                    _rangeValue.AddRange(values)
                End If
            Case DataTypes.String
            Case DataTypes.IPAddr
            Case Else
                Throw New Exception($"未知的数据类型:{Type}")
        End Select
    End Sub

    Public Function GetRangeArray() As String()
        Return _range.ToArray
    End Function

    ''' <summary>
    ''' For Boolean, "true" and "false" are accepted in any letter case, and so are "1" and "0". For
    ''' Integer, the value must parse and fall within the inclusive bounds. For List, the value must
    ''' be one of the display options, not a data value.
    ''' </summary>
    Public Function IsRange(val As String) As Boolean
        Select Case Type
            Case DataTypes.Boolean
                Try
                    Dim b As Boolean = Boolean.Parse(val)
                    Return True
                Catch ex As Exception
                    If val = "1" OrElse val = "0" Then
                        Return True
                    End If
                    Return False
                End Try
            Case DataTypes.Integer
                Dim i As Integer
                If Integer.TryParse(val, i) Then
                    If i >= _lower AndAlso i <= _upper Then
                        Return True
                    End If
                    Return False
                End If
                Return False
            Case DataTypes.DateTime
                Dim d As Date
                Return Date.TryParse(val, d)
            Case DataTypes.List
                Return _range.Contains(val)
            Case DataTypes.String
                Return True
            Case DataTypes.IPAddr
                If String.IsNullOrEmpty(val) Then
                    Return False
                Else
                    Dim ok As Boolean = True
                    Dim vs() As String = val.Trim.Split("."c)
                    Dim i As Integer = -1
                    If vs.Length = 4 Then
                        For Each s As String In vs
                            If Integer.TryParse(s, i) Then
                                If i < 0 OrElse i > 255 Then
                                    ok = False
                                    Exit For
                                End If
                            Else
                                ok = False
                                Exit For
                            End If
                        Next
                    Else
                        ok = False
                    End If
                    Return ok
                End If
            Case Else
                Throw New Exception($"未知的数据类型:{Type}")
        End Select
    End Function
End Class

Public Class DeviceObjectRowNodeTag
    Inherits RowNodeTag

    Public Device As DeviceChildNode
End Class

Public Class DeviceEventRowNodeTag
    Inherits RowNodeTag

    Public Property Name As String
    Public Property DataValue As String
    Public Property Description As String
End Class

Public Class DeviceEventConditionRowNodeTag
    Inherits RowNodeTag

    ''' <summary>
    ''' Three attribute definitions carry the time, condition and action type of an event condition.
    ''' </summary>
    Public ActionTime As AttributeRowNodeTag
    Public ActionCondition As AttributeRowNodeTag
    Public ActionTypes As AttributeRowNodeTag
End Class

Public Class DeviceEventActionRowNodeTag
    Inherits RowNodeTag

End Class

Public Class XiaoBaoRowNodeTag
    Inherits RowNodeTag

    ''' <summary>
    ''' Stores the device type and address passed in, with no validation.
    ''' </summary>
    Public Sub New(type As String, addr As String)
        DevType = type
        Address = addr
    End Sub
    Public Property DevType As String
    Public Property Address As String
End Class
