' Provides the grid's editing events (combo lists, undoable text edits, Ctrl+wheel zoom) and saves
' and loads the RowNode tree as XML. Load resets the grid, error list and tree view, then parses
' the RcuConfig root. LoadRowNodes, LoadRowNode and StringToTag rebuild the tree recursively, with
' each node's Tag stored as JSON in an attribute. The grid is then filled with redraw locked and
' SkipCellChange raised, so the fill creates no undo commands. Save and ExportRowNode write the
' same structure through WriteRowNodeToXml. Option Compare Text makes the "=" and Select Case
' string tests here case-insensitive.
Option Compare Text
Imports System.IO
Imports System.Text
Imports System.Xml
Imports FlexCell
Imports Newtonsoft.Json
Namespace GridModel
Partial Public Class DeviceEventModel
    
#Region "字段"
    '对应 ModelXml->ExternalModel->Model Name
    ' 命令管理器实例
    '已使用设备对象类型实例

#End Region

#Region "事件/代理"
#End Region

#Region "Grid控件"

#End Region

#Region "Grid相关事件"
    'Grid ComboDropDown事件
    Private Sub Grid_ComboDropDown(Sender As Object, e As Grid.ComboDropDownEventArgs)
        Dim rownode As RowNode
        ' Maps the grid row back to its RowNode; rows with no node get no list at all.
        rownode = FindRowNode(e.Row)
        If rownode Is Nothing Then Return

        _skipMouseMoveChange = True
        ' Column layout used below: 4 is the attribute or type, 5 the device alias, 6 the method,
        ' and the even columns 10 to 20 hold up to six parameters.
        Select Case e.Col
            ' Column 4 shares ComboBox 0 across row types, so it is cleared and refilled on every
            ' drop-down for the current row's type.
            Case 4  '设备属性
                '对DataRange字符串中的每一个值都在ComboxBox中显示
                _grd.ComboBox(0).Items.Clear()
                ' Attribute-like rows take their choices from the range array parsed out of their
                ' AttributeRowNodeTag.
                If rownode.RowType = RowNode.RowTypeEnum.ModelAttribute Then
                    Dim tag As AttributeRowNodeTag = rownode.Tag
                    _grd.ComboBox(0).Items.AddRange(tag.GetRangeArray)
                ElseIf rownode.RowType = RowNode.RowTypeEnum.ModelAttribute_DeviceExists Then
                    Dim tag As AttributeRowNodeTag = rownode.Tag
                    _grd.ComboBox(0).Items.AddRange(tag.GetRangeArray)
                ElseIf rownode.RowType = RowNode.RowTypeEnum.DeviceAttribute Then
                    Dim tag As AttributeRowNodeTag = rownode.Tag
                    _grd.ComboBox(0).Items.AddRange(tag.GetRangeArray)
                ElseIf rownode.RowType = RowNode.RowTypeEnum.DeviceObject Then
                    ' A device object row offers the names of the base classes configured on that
                    ' device instead of a value range.
                    Dim tag As DeviceObjectRowNodeTag = rownode.Tag
                    For Each devClass As BaseClass In tag.Device.BaseClasses.Classes
                        _grd.ComboBox(0).Items.Add(devClass.Name)
                    Next
                ElseIf rownode.RowType = RowNode.RowTypeEnum.DeviceEventConditions Then
                    Dim tag As AttributeRowNodeTag = rownode.Tag
                    _grd.ComboBox(0).Items.AddRange(tag.GetRangeArray)
                ElseIf rownode.RowType = RowNode.RowTypeEnum.DeviceEventActionMode Then
                    Dim tag As AttributeRowNodeTag = rownode.Tag
                    _grd.ComboBox(0).Items.AddRange(tag.GetRangeArray)
                ElseIf (rownode.RowType = RowNode.RowTypeEnum.DeviceEventAction) Then
                    ' Action rows offer only device types already in use that count as action
                    ' types; the Xiaobao command row below uses the Xiaobao set instead.
                    _grd.ComboBox(0).Items.AddRange(_usedDevTypes.GetAllDeviceTypes(UsedDeviceTypes.GetsEnum.Action))
                ElseIf rownode.RowType = RowNode.RowTypeEnum.ModelAttribute_XiaoBaoCMD Then
                    _grd.ComboBox(0).Items.AddRange(_usedDevTypes.GetAllDeviceTypes(UsedDeviceTypes.GetsEnum.Xiaobao))
                End If
            Case 5  '设备
                _grd.ComboBox(5).Items.Clear()
                ' The alias list depends on the type already chosen in column 4 of the same row;
                ' with no type the list stays empty.
                If (rownode.RowType = RowNode.RowTypeEnum.DeviceEventAction) OrElse (rownode.RowType = RowNode.RowTypeEnum.ModelAttribute_XiaoBaoCMD) Then
                    Dim type As String = _grd.Cell(e.Row, 4).Text
                    If String.IsNullOrEmpty(type) = True Then Return

                    Dim devNodes As RowNode() = _usedDevTypes.GetRowNodes(type)
                    For Each devNode As RowNode In devNodes
                        ' Devices without an alias are skipped because the alias is the text shown
                        ' and picked.
                        If String.IsNullOrEmpty(devNode.DeviceAlias) Then Continue For
                        _grd.ComboBox(5).Items.Add(devNode.DeviceAlias)
                    Next
                End If
            Case 6  '方法
                _grd.ComboBox(6).Items.Clear()
                ' Only action rows get methods; any other row type leaves column 6's list empty.
                Select Case rownode.RowType
                    Case RowNode.RowTypeEnum.DeviceEventAction
                        '根据统计设备动作类型个数后找到的DeviceObjectRowNodes重新选择直读BasicClasses节点（改为在ComstructRowNodes时建立对象引用）
                        Dim type As String = _grd.Cell(e.Row, 4).Text
                        If String.IsNullOrEmpty(type) = True Then Return
                        ' The method list comes from the class configuration for the chosen type,
                        ' e.g. a type found in BasicClasses lists each of its Methods by name.
                        Dim deviceClass As DeviceObjectType = BasicClasses.FindDeviceClass(type)
                        '如果根据设备型号找不到设备配置则退出
                        If deviceClass Is Nothing Then Return

                        For Each item As DeviceChildNodeMethod In deviceClass.Methods
                            _grd.ComboBox(6).Items.Add(item.Name)
                        Next
                End Select
            Case 10, 12, 14, 16, 18, 20
                ' Maps the column to a parameter index: column 10 gives 0, 14 gives 2, 20 gives 5.
                Dim i As Integer = (e.Col - 10) \ 2
                ' A row with fewer parameters than the column needs returns before ComboBox 0 is
                ' cleared or filled.
                If rownode.Params.Count <= i Then Return

                _grd.ComboBox(0).Items.Clear()
                Dim tagAttri As AttributeRowNodeTag = rownode.Params(i)
                _grd.ComboBox(0).Items.AddRange(tagAttri.GetRangeArray)
            Case Else
                Console.WriteLine($"Grid_ComboDropDown without Col:{e.Col}")
        End Select
    End Sub

    ' Grid CellChange 事件
    Private Sub Grid_CellChange(Sender As Object, e As Grid.CellChangeEventArgs)
        ' Edits on rows before _drawRow are ignored.
        If e.Row < _drawRow Then Return
        ' SkipCellChange is raised while code writes cells itself (load, fill, the command below),
        ' so those writes do not turn into new commands.
        If SkipCellChange Then Return
        _isCellChanged = True   '修改存在改变状态
        ' Raised before the command runs because the command can write cells back, which would
        ' raise this event again.
        SkipCellChange = True
        '执行文本改变命令
        Dim strNewText As String = _grd.Cell(e.Row, e.Col).Text
        ' The new text goes through the undo manager as a TextChangedCommand so the edit can be
        ' undone; the dirty flag is set before this.
        Me._undoManager.RunCommand(New TextChangedCommand(Me, e.Row, e.Col, strNewText))

        SkipCellChange = False
    End Sub

    ' Grid MouseMove 事件
    Private Sub Grid_MouseMove(Sender As Object, e As Windows.Forms.MouseEventArgs)
        Static skipOneTime As Integer = 0
    End Sub

    ' Grid MouseWheel 事件
    Private Sub Grid_MouseWheel(Sender As Object, e As Windows.Forms.MouseEventArgs)
        '使用乐观锁阻止因事件被不断触发而造成的死锁
        Static flgLock As Boolean = False
        '按住Control并滚动滚轮时，才执行
        If Me._flgControl = False Then Exit Sub
        ' Static flag that drops wheel events arriving while a zoom is still redrawing.
        If flgLock = True Then Exit Sub
        flgLock = True
        ' Each notch changes the factor by 0.05 within 0.6 to 4; e.g. 3.98 plus 0.05 gives 4.03,
        ' which is clamped to 4.
        If e.Delta > 0 Then '如果鼠标滚轮上滑，则放大
            If _zoomNum < 4 Then '最大尺寸设为4,即大一倍
                _zoomNum += 0.05
                If _zoomNum > 4 Then _zoomNum = 4
                Me.Zoom(_zoomNum)
            End If
        Else
            If _zoomNum > 0.6 Then '最小尺寸设为0.6，即小一倍
                _zoomNum += -0.05
                If _zoomNum < 0.6 Then _zoomNum = 0.6
                Me.Zoom(_zoomNum)
            End If
        End If
        flgLock = False
    End Sub

#End Region

#Region "缩放"
    ''' <summary>
    ''' Scales from the stored defaults, not from current sizes, so repeated zooms do not compound;
    ''' e.g. a default row height of 20 at factor 1.5 gives 30.
    ''' </summary>
    Private Sub Zoom(num As Single)
        Me.LockGridAutoRedraw() '不自动刷新
        _grd.DefaultFont = New Font("宋体", _defaultFontSize * num)  '缩放字体
        _grd.DefaultRowHeight = _defaultRowHeight * num
        For i = 0 To _grd.Rows - 1  '缩放行高
            _grd.Row(i).Height = _defaultRowHeight * num
        Next
        For i = 0 To _grd.Cols - 1
            ' _defaultColumnWidths must hold an entry for every grid column or this indexing
            ' fails.
            _grd.Column(i).Width = _defaultColumnWidths(i) * num
        Next
        ' Each cell's FontSize is also set so cells with their own size scale too; this touches
        ' Rows × Cols cells, hence the redraw lock around it.
        For row = 0 To _grd.Rows - 1
            For col = 0 To _grd.Cols - 1
                _grd.Cell(row, col).FontSize = _defaultFontSize * num
            Next
        Next
        Me.UnLockGridAutoRedraw() '刷新
    End Sub

#End Region

    '从XML到文件加载
#Region "XML文件操作和RowNode <--> Xml转换"

    ''' <summary>
    ''' Returns False instead of throwing on any failure. The grid and tree are already reset by
    ''' then, and _rootNode may hold whatever was read before the error.
    ''' </summary>
    Public Function Load(path As String) As Boolean
        Try
            ' Kept True for the whole load and cleared on both the success and failure paths.
            _gIsLoading = True
            InitGrid(Nothing)
            InitGridErrList()
            InitTreeView()
            Dim xml As New XmlDocument
            xml.Load(path)
            ' A document without an RcuConfig root yields Nothing here, and the resulting
            ' exception makes Load return False.
            Dim nodes As XmlNodeList = xml.SelectSingleNode("RcuConfig").ChildNodes
            Dim element As XmlElement
            For Each node As XmlNode In nodes
                ' Each child must be an element; any other node type fails this cast and aborts
                ' the load.
                element = node
                Select Case element.LocalName
                    Case "RowNodes"
                        ' The old tree is cleared only when a RowNodes section is met, just before
                        ' the new nodes are read into it.
                        _rootNode.Clear()
                        LoadRowNodes(element.ChildNodes, _rootNode.Nodes)
                    Case "BasicClassFilename"
                        BasicClassFilename = element.InnerText
                    Case "ConctionFilename"
                        ConditionFileName = element.InnerText
                    Case Else
                        ' Any unexpected top-level element aborts the whole load.
                        Throw New Exception($"LoadXml untreated localName:{element.LocalName}")
                End Select
            Next

            Me.LockGridAutoRedraw()
            ' Stops the fill below from producing undo commands; the Finally restores it and
            ' redraw even if the fill throws.
            SkipCellChange = True
            Try
                ' Only the first top-level node is drawn, so a file needs at least one RowNode or
                ' this indexing throws.
                Me.FillGridByRootNode(_rootNode.Nodes(0), True)
            Finally
                SkipCellChange = False
                Me.UnLockGridAutoRedraw()
            End Try
            ' A freshly loaded document starts out unchanged, so the fill's cell writes must not
            ' mark it dirty.
            Me._isCellChanged = False   '刚加载完时没有改变
            CellNav_Clear()
            _gIsLoading = False
            _gIsFristMergeCell = True
            Return True
        Catch ex As Exception
            CellNav_Clear()
            _gIsLoading = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a RowNode for each RowNode element, parses its type and Tag, reads its child elements
    ''' and nested rows, then appends it to the given collection.
    ''' </summary>
    Public Sub LoadRowNodes(ByVal xmlNodes As XmlNodeList, nodes As RowNodes, Optional ByRef ModelName As String = "", Optional ByRef IsModelName As Boolean = False)
        For Each innerNode As XmlNode In xmlNodes
            Console.WriteLine($"{innerNode.GetType.Name}--{innerNode.GetType.Name}")
            Dim element As XmlElement = innerNode
            Select Case element.LocalName
                Case "RowNode"
                    Dim rownode As New RowNode
                    rownode.Name = element.GetAttribute("Name")
                    Dim type As String = element.GetAttribute("RowType")
                    ' When several nodes have the "Model" row type, the last one read sets
                    ' _RcuModelName.
                    If type = "Model" Then _RcuModelName = rownode.Name
                    ' The RowType attribute must be an enum member name as Save writes it; any
                    ' other text makes Enum.Parse throw and the load fail.
                    Dim rowType As RowNode.RowTypeEnum = CInt([Enum].Parse(GetType(RowNode.RowTypeEnum), type))
                    rownode.RowType = rowType
                    Dim tagString As String = element.GetAttribute("Tag")
                    Dim tag As Object = StringToTag(rowType, tagString)
                    rownode.Tag = tag
                    ' The whole subtree is read before the node is added to its parent list.
                    LoadRowNode(element, rownode)
                    nodes.Add(rownode)
                Case Else
                    Throw New Exception($"LoadRowNodes Unknown LocalName:{element.LocalName}")
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Turns a node's JSON Tag into the tag class for its row type. An empty string, or a row type
    ''' not listed, gives Nothing, so any JSON stored for such rows is dropped.
    ''' </summary>
    Private Function StringToTag(type As RowNode.RowTypeEnum, tagString As String) As Object
        If String.IsNullOrEmpty(tagString) Then Return Nothing
        Select Case type
            Case RowNode.RowTypeEnum.HotelRoomType
                Return JsonConvert.DeserializeObject(Of HotelRoomTypeRowNodeTag)(tagString)
            Case RowNode.RowTypeEnum.ExternalModel
                Return JsonConvert.DeserializeObject(Of ModelRowNodeTag)(tagString)
            Case RowNode.RowTypeEnum.Model
                Return JsonConvert.DeserializeObject(Of ModelRowNodeTag)(tagString)
            Case RowNode.RowTypeEnum.ModelAttribute,
                 RowNode.RowTypeEnum.DeviceAttribute
                Dim tag As AttributeRowNodeTag = (JsonConvert.DeserializeObject(Of AttributeRowNodeTag)(tagString))
                ' The range string is processed first; assigning Value to itself then passes the
                ' loaded value through the property setter again after the range is in place.
                tag.DealRangeString()
                tag.Value = tag.Value
                Return tag
            Case RowNode.RowTypeEnum.ModelAttribute_DeviceExists
                Dim tag As AttributeRowNodeTag = (JsonConvert.DeserializeObject(Of AttributeRowNodeTag)(tagString))
                tag.DealRangeString()
                tag.Value = tag.Value
                Return tag
            Case RowNode.RowTypeEnum.ModelAttribute_XiaoBaoCMD
                Return JsonConvert.DeserializeObject(Of XiaoBaoRowNodeTag)(tagString)
            Case RowNode.RowTypeEnum.DeviceObject
                Return JsonConvert.DeserializeObject(Of DeviceObjectRowNodeTag)(tagString)
            Case RowNode.RowTypeEnum.DeviceEvent
                Return JsonConvert.DeserializeObject(Of DeviceEventRowNodeTag)(tagString)
            Case RowNode.RowTypeEnum.DeviceEventActionMode
                Dim tag As AttributeRowNodeTag = (JsonConvert.DeserializeObject(Of AttributeRowNodeTag)(tagString))
                tag.DealRangeString()
                tag.Value = tag.Value
                Return tag
            Case RowNode.RowTypeEnum.DeviceEventConditions
                Dim tag As AttributeRowNodeTag = (JsonConvert.DeserializeObject(Of AttributeRowNodeTag)(tagString))
                tag.DealRangeString()
                tag.Value = tag.Value
                Return tag
            Case RowNode.RowTypeEnum.DeviceEventAction
                Return JsonConvert.DeserializeObject(Of DeviceEventActionRowNodeTag)(tagString)
            Case Else
                Return Nothing
        End Select
    End Function


    ''' <summary>
    ''' Copies known child elements into node properties; unknown element names are silently
    ''' skipped, unlike LoadRowNodes, which throws on them.
    ''' </summary>
    Public Sub LoadRowNode(xmlElement As XmlElement, node As RowNode)
        For Each innerNode As XmlNode In xmlElement.ChildNodes
            Dim element As XmlElement = innerNode
            Select Case element.LocalName
                Case "Action" '动作
                    ' Boolean.Parse accepts the "True"/"False" text Save writes and throws on
                    ' anything else.
                    node.Action = Boolean.Parse(element.InnerText)
                Case "Expanded"
                    node.Expanded = Boolean.Parse(element.InnerText)
                Case "Visible"
                    node.Visible = Boolean.Parse(element.InnerText)
                Case "Text"
                    node.Text = element.InnerText
                Case "Attribute" '属性
                    ' "Attribute" and "DeviceType" both fill DeviceType; Save writes DeviceType
                    ' under "Attribute" for attribute rows, and this reverses that.
                    node.DeviceType = element.InnerText
                Case "DeviceAlias" '非设备组
                    node.DeviceAlias = element.InnerText
                Case "DeviceType" '非设备组
                    node.DeviceType = element.InnerText
                Case "Interface"
                    node.Interface = element.InnerText
                Case "DEV_TYPE_DATA"
                    node.DEV_TYPE_DATA = element.InnerText
                Case "PROTOCOL_VER"
                    node.PROTOCOL_VER = element.InnerText
                Case "DeviceName"
                    node.DeviceName = element.InnerText
                Case "DeviceMothed"
                    node.DeviceMothed = element.InnerText
                Case "DelayTime"
                    node.DelayTime = element.InnerText
                Case "DelayUnit"
                    node.DelayUnit = element.InnerText
                Case "Param"
                    ' Missing attributes read as empty strings from GetAttribute.
                    Dim aryValue As String() = {element.GetAttribute("Name"),
                                                element.GetAttribute("DataType"),
                                                element.GetAttribute("DataRange"),
                                                element.GetAttribute("DataRangeValue"),
                                                element.GetAttribute("DataDefault"),
                                                element.GetAttribute("Desc")}
                    ' The constructor takes the description (index 5) before the default value
                    ' (index 4), so the array order differs from the argument order.
                    Dim param As New AttributeRowNodeTag(aryValue(0), aryValue(1), aryValue(2), aryValue(3), aryValue(5), aryValue(4))
                    ' The parameter's current value is the element's text, set after construction.
                    param.Value = element.InnerText
                    node.Params.Add(param)
                Case "RowNodes"
                    ' Nested rows are loaded recursively into this node's own child collection.
                    LoadRowNodes(element.ChildNodes, node.Nodes)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' 保存文件
    ''' </summary>
    ''' <param name="OuputFullName">绝对路径+文件名+后缀名</param>
    ''' <returns></returns>
    Public Function Save(OuputFullName As String) As Boolean
        Dim settings As New XmlWriterSettings()
        With settings
            '自动缩进
            .Indent = True
            '指定用于属性的换行字符
            .NewLineOnAttributes = False
            ' UTF-8 without a byte-order mark.
            .Encoding = New UTF8Encoding(False)
        End With
        Try
            '创建目标目录
            Directory.CreateDirectory(Path.GetDirectoryName(OuputFullName))
            Using xw As XmlWriter = XmlWriter.Create(OuputFullName, settings)
                xw.WriteStartDocument()
                ' Element names and order match what Load accepts, including the
                ' "ConctionFilename" spelling, which must stay identical on both sides.
                xw.WriteStartElement("RcuConfig")

                xw.WriteStartElement("BasicClassFilename")
                xw.WriteString(Me.BasicClassFilename)
                xw.WriteEndElement()

                xw.WriteStartElement("ConctionFilename")
                xw.WriteString(Me.ConditionFileName)
                xw.WriteEndElement()

                xw.WriteStartElement("RowNodes")
                ' Every top-level node is written, though Load draws only the first one.
                For Each node As RowNode In _rootNode.Nodes
                    WriteRowNodeToXml(xw, node)
                Next
                xw.WriteEndElement()
                xw.WriteEndElement()
                xw.WriteEndDocument()
            End Using
            ' Cleared only after the Using block has closed the file without error; on failure the
            ' document stays marked as changed.
            Me._isCellChanged = False   '保存成功后即修改框的状态设成没有新的改动
            Return True
        Catch ex As Exception
            ' Failure is shown to the user in a message box and reported as False.
            MsgBox($"保存文件失败，{ex.Message}")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sets DeviceType to the given state on every row whose text contains the lock-state marker,
    ''' then redraws those rows and copies the state into each row's tag Value.
    ''' </summary>
    Public Sub SetLockingState(Islockstate As String)
        '全部是判断锁定状态的节点
        Dim cntAll As New List(Of RowNode)
        For Each parentNode As RowNode In _rootNode.RowList
            ' Rows with empty or null text are skipped before Contains, which would throw on
            ' Nothing. Contains is an ordinal .NET test, unaffected by Option Compare Text.
            If String.IsNullOrEmpty(parentNode.Text) Then
            ElseIf parentNode.Text.Contains("判断锁定状态") Then
                parentNode.DeviceType = Islockstate
                cntAll.Add(parentNode)
            End If
        Next
        Me.LockGridAutoRedraw()
        ' The row refresh writes cells, so cell-change handling is suppressed to keep it out of
        ' the undo history.
        SkipCellChange = True
        For Each parentNode As RowNode In cntAll
            Me.FillRowText(parentNode)
            ' Each matching row's Tag is treated as an AttributeRowNodeTag and its Value is synced
            ' after the row text is redrawn.
            Dim attriTag As AttributeRowNodeTag = parentNode.Tag
            attriTag.Value = parentNode.DeviceType

        Next
        SkipCellChange = False
        Me.UnLockGridAutoRedraw()
    End Sub
    ''' <summary>
    ''' 将节点写入Xml中
    ''' </summary>
    ''' <param name="xw"></param>
    ''' <param name="node"></param>
    Private Sub WriteRowNodeToXml(xw As XmlWriter, node As RowNode)
        xw.WriteStartElement("RowNode")
        ' The enum member name is written so that Enum.Parse in LoadRowNodes can read it back.
        xw.WriteAttributeString("RowType", $"{node.RowType}")
        xw.WriteAttributeString("Name", $"{node.Name}")
        ' Nothing serializes to the text "null"; the writer escapes the JSON's quotes within the
        ' attribute.
        xw.WriteAttributeString("Tag", $"{JsonConvert.SerializeObject(node.Tag)}")
        xw.WriteElementString("Action", $"{node.Action}")
        xw.WriteElementString("Expanded", $"{node.Expanded}")
        xw.WriteElementString("Visible", $"{node.Visible}")
        xw.WriteElementString("DeviceAlias", $"{node.DeviceAlias}")
        '根据不同类型添加不同的属性
        '动作文本
        xw.WriteElementString("Text", $"{node.Text}")
        Select Case node.RowType
            Case RowNode.RowTypeEnum.HotelRoomType
            Case RowNode.RowTypeEnum.Model
            Case RowNode.RowTypeEnum.ModelAttributes
            Case RowNode.RowTypeEnum.ModelAttribute
                ' Attribute rows keep DeviceType under the element name "Attribute"; LoadRowNode
                ' maps it back.
                xw.WriteElementString("Attribute", $"{node.DeviceType}")
            Case RowNode.RowTypeEnum.DeviceGroup
                xw.WriteElementString("Interface", $"{node.Interface}")
                xw.WriteElementString("DEV_TYPE_DATA", $"{node.DEV_TYPE_DATA}")
                xw.WriteElementString("PROTOCOL_VER", $"{node.PROTOCOL_VER}")
            Case RowNode.RowTypeEnum.DeviceObject
                xw.WriteElementString("DeviceType", $"{node.DeviceType}")
                xw.WriteElementString("Interface", $"{node.Interface}")
            Case RowNode.RowTypeEnum.DeviceAttributes
            Case RowNode.RowTypeEnum.DeviceAttribute
                xw.WriteElementString("Attribute", $"{node.DeviceType}")
            Case RowNode.RowTypeEnum.DeviceEvents
            Case RowNode.RowTypeEnum.DeviceEvent
                xw.WriteElementString("DeviceType", $"{node.DeviceType}")
            Case RowNode.RowTypeEnum.DeviceEventActionMode
                xw.WriteElementString("DeviceType", $"{node.DeviceType}")
            Case RowNode.RowTypeEnum.DeviceEventConditions
                xw.WriteElementString("DeviceType", $"{node.DeviceType}")
            Case RowNode.RowTypeEnum.ModelAttribute_DeviceExists
                xw.WriteElementString("DeviceType", $"{node.DeviceType}")
            Case RowNode.RowTypeEnum.ModelAttribute_XiaoBaoCMD
                xw.WriteElementString("DeviceType", $"{node.DeviceType}")
                xw.WriteElementString("DeviceName", $"{node.DeviceName}")
            Case RowNode.RowTypeEnum.DeviceEventAction
                xw.WriteElementString("DeviceType", $"{node.DeviceType}")
                xw.WriteElementString("DeviceName", $"{node.DeviceName}")
                xw.WriteElementString("DeviceMothed", $"{node.DeviceMothed}")
                xw.WriteElementString("DelayTime", $"{node.DelayTime}")
                xw.WriteElementString("DelayUnit", $"{node.DelayUnit}")
                ' Param elements are written only for DeviceEventAction rows, as attributes plus
                ' the value as element text, matching what LoadRowNode reads.
                For Each param As AttributeRowNodeTag In node.Params
                    xw.WriteStartElement("Param")
                    xw.WriteAttributeString("Name", param.Name)
                    xw.WriteAttributeString("DataType", $"{param.Type}")
                    xw.WriteAttributeString("DataRange", param.RangeString)
                    xw.WriteAttributeString("DataRangeValue", param.DataRangeValue)
                    xw.WriteAttributeString("DataDefault", param.DefalutValue)
                    xw.WriteAttributeString("Desc", param.Description)
                    xw.WriteString($"{param.Value}")
                    xw.WriteEndElement()
                Next
            Case RowNode.RowTypeEnum.ContextualModel
                xw.WriteElementString("DeviceType", $"{node.DeviceType}")
            Case RowNode.RowTypeEnum.DeviceEventActions
                xw.WriteElementString("DeviceType", $"{node.DeviceType}")
        End Select
        ' An empty RowNodes element is still written for leaf nodes, so the loader just finds no
        ' children.
        xw.WriteStartElement("RowNodes")
        For Each child As RowNode In node.Nodes
            WriteRowNodeToXml(xw, child)
        Next
        xw.WriteEndElement()
        xw.WriteEndElement()
    End Sub

#End Region

#Region "导出EXCEL"
    Public Sub ExportToXls(strXlsFileName As String)
        ' Exports what the grid currently shows, not the RowNode tree.
        _grd.ExportToExcel(strXlsFileName, False, False)
    End Sub

#End Region

#Region "导出选中节点XML"
    ''' <summary>
    ''' Writes the subtree of the active row to its own file; unlike Save it throws instead of
    ''' returning False.
    ''' </summary>
    Public Sub ExportRowNode(path As String)
        If _grd Is Nothing Then Throw New Exception("当前未绑定表格")
        If _grd.ActiveCell Is Nothing Then Throw New Exception("当前未选择表格单元")

        '获取活动单元格的行号
        Dim row As Integer = _grd.ActiveCell.Row
        Dim rownode As RowNode = FindRowNode(row)
        If rownode Is Nothing Then Throw New Exception("当前行节点不支持导出")
        ' Only event-related rows (the events group, an event, an action group, an action) can be
        ' exported.
        Select Case rownode.RowType
            Case RowNode.RowTypeEnum.DeviceEvents,
                         RowNode.RowTypeEnum.DeviceEvent,
                         RowNode.RowTypeEnum.DeviceEventActions,
                         RowNode.RowTypeEnum.DeviceEventAction
                Dim settings As New XmlWriterSettings()
                With settings
                    '自动缩进
                    .Indent = True
                    '指定用于属性的换行字符
                    .NewLineOnAttributes = False
                    .Encoding = New UTF8Encoding(False)
                End With
                ' No directory is created here, so the target folder must already exist.
                Using xw As XmlWriter = XmlWriter.Create(path, settings)
                    xw.WriteStartDocument()
                    ' The root is ExportNode rather than RcuConfig, so Load will not accept this
                    ' file.
                    xw.WriteStartElement("ExportNode")

                    xw.WriteStartElement("RowNodes")
                    ' The node is written with its full subtree in the same format Save uses.
                    WriteRowNodeToXml(xw, rownode)
                    xw.WriteEndElement()
                    xw.WriteEndElement()
                    xw.WriteEndDocument()
                End Using
            Case Else
                Throw New Exception("当前行节点不支持导出")
        End Select
    End Sub

#End Region

End Class
End Namespace
