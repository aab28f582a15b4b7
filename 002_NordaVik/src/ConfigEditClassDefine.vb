' Defines the data classes that XmlSerializer maps to and from a device description document and
' its node, configuration, event and method definitions. DeviceDescription is the root
' "Description" element, and every other property of it is a child element. DeviceChildNodeClass
' holds repeated "Node" entries (DeviceChildNode), and each node may carry a "BaseClassSelect"
' holding repeated "BaseClass" entries. Lists marked XmlElement are written as repeated siblings
' with no wrapper, while method parameters sit inside a "Params" wrapper. Because DataRangeValue
' starts as an empty string rather than Nothing, it is written as an empty attribute even when
' never assigned. BaseClasses is the only class with behaviour: it collects the names of its
' entries and records how many there are.
Imports System.Xml
Imports System.Xml.Serialization
''' <summary>
''' 站点描述
''' </summary>
<XmlRoot(ElementName:="Description")>
Public Class DeviceDescription
    ''' <summary>站点名称</summary>
    <XmlElement("DEV_NAME")>
    Public Property Name As String
    ''' <summary>厂商</summary>
    <XmlElement("DEV_BRAND")>
    Public Property Brand As String
    ''' <summary>型号</summary>
    <XmlElement("DEV_MN")>
    Public Property Model As String
    ''' <summary>通信协议</summary>
    <XmlElement("PROTOCOL")>
    Public Property Protocol As String
    ''' <summary>协议数据信息</summary>
    <XmlElement("PROTOCOL_DATA")>
    Public Property ProtocolData As String
    ''' <summary>通信协议版本号</summary>
    <XmlElement("PROTOCOL_VER")>
    Public Property ProtocolVer As String
    ''' <summary>站点访问接口</summary>
    <XmlElement("DEV_INTERFACE")>
    Public Property DevInterface As String
    ''' <summary>设备类型</summary>
    <XmlElement("DEV_TYPE_DATA")>
    Public Property DevTypeData As String
    ''' <summary>数据模型版本号</summary>
    <XmlElement("DEV_DATA_MODEL_VER")>
    Public Property DevDataModelVer As String
    ''' <summary>描述文档</summary>
    <XmlElement("DEV_DESCRIPTION")>
    Public Property DevDescription As String
    ''' <summary>在线图标文件名</summary>
    <XmlElement("IconKey")>
    Public Property IconKey As String
    ''' <summary>基础设定文件名</summary>
    <XmlElement("DEV_BASIC_CLASS_FILENAME")>
    Public Property DevBasicClassFilename As String
    ''' <summary>系统初始条件文件名</summary>
    <XmlElement("DEV_CONDICTION_FILENAME")>
    Public Property DevCondictionFilename As String

End Class


''' <summary>
''' 站点子节点
''' </summary>
Public Class DeviceChildNodeClass
    ''' <summary>节点名称</summary>
    <XmlAttribute>
    Public Property Name As String
    ''' <summary>访问接口</summary>
    <XmlAttribute>
    Public Property [Interface] As String
    ''' <summary>设备类型</summary>
    <XmlAttribute>
    Public Property DEV_TYPE_DATA As String
    ''' <summary>协议版本号</summary>
    <XmlAttribute>
    Public Property PROTOCOL_VER As String
    ''' <summary>子节点</summary>
    <XmlElement("Node")>
    Public Nodes As New List(Of DeviceChildNode)
End Class
''' <summary>
''' 站点节点
''' </summary>
Public Class DeviceChildNode
    ''' <summary>节点名称</summary>
    <XmlAttribute>
    Public Property Name As String
    ''' <summary>节点默认命名</summary>
    <XmlAttribute>
    Public Property DefaultAliasName As String
    ''' <summary>访问接口</summary>
    <XmlAttribute>
    Public Property [Interface] As String
    ''' <summary>回路地址</summary>
    <XmlAttribute>
    Public Property LoopAddr As String
    ''' <summary>默认分类</summary>
    <XmlAttribute>
    Public Property DefaultClass As String
    ''' <summary>节点描述</summary>
    <XmlAttribute>
    Public Property Description As String
    ''' <summary>基本分类信息</summary>
    <XmlElement("BaseClassSelect")>
    Public Property BaseClasses As BaseClasses
End Class

''' <summary>基本分类选择定义</summary>
Public Class BaseClasses
    ''' <summary>基本配置定义</summary>
    <XmlElement("BaseClass")>
    Public Classes As New List(Of BaseClass)
    ''' <summary>基本配置数量</summary>
    <XmlIgnore>
    Public ClassesLstCnt As Integer = 0
    ''' <summary>获取所有基本配置的名称</summary>
    Public Function GetAllClassName() As String()
        ' Builds the result in the order of Classes, which after deserialization is the document
        ' order of the BaseClass elements directly under BaseClassSelect. If Classes is empty, the
        ' result is an empty array and the count becomes 0.
        Dim lst As New List(Of String)
        For Each cla In Classes
            ' Each name comes from the Name attribute of its BaseClass. An entry without that
            ' attribute adds Nothing, and duplicate names are kept. For example, entries named A,
            ' B and A give {"A","B","A"} with a count of 3.
            lst.Add(cla.Name)
        Next
        ' ClassesLstCnt is XmlIgnore, so it is never read from or written to XML, and this is the
        ' only line that sets it. It stays 0 until the first call and does not follow later
        ' changes to Classes until this function runs again.
        ClassesLstCnt = lst.Count
        ' The caller gets a new array, so changing its elements leaves Classes untouched.
        Return lst.ToArray
    End Function
End Class
''' <summary>基本分类详情定义</summary>
Public Class BaseClass
    ''' <summary>名称</summary>
    <XmlAttribute>
    Public Property Name As String
    ''' <summary>访问接口</summary>
    <XmlAttribute>
    Public Property [Interface] As String
    ''' <summary>标识内容</summary>
    <XmlText>
    Public Property Value As String
End Class
''' <summary>
''' 组态定义组
''' </summary>
Public Class DeviceModelConfigGroup
    ''' <summary>组名称</summary>
    <XmlAttribute>
    Public Property Name As String
    ''' <summary>组类型</summary>
    <XmlAttribute>
    Public Property CFG_Type As String
    ''' <summary>组标识</summary>
    <XmlAttribute>
    Public Property CFG_Value As String
    ''' <summary>组描述</summary>
    <XmlElement("Configuration")>
    Public Attributes As New List(Of DeviceChildNodeAttribute)
End Class
''' <summary>
''' 站点属性节点
''' </summary>
Public Class DeviceChildNodeAttribute
    ''' <summary>属性项目名称</summary>
    <XmlAttribute("Name")>
    Public Property Name As String
    ''' <summary>属性值类型</summary>
    <XmlAttribute("DataType")>
    Public Property DataType As String
    ''' <summary>属性值范围</summary>
    <XmlAttribute("DataRange")>
    Public Property DataRange As String
    ''' <summary>属性值范围数据</summary>
    <XmlAttribute("DataRangeValue")>
    Public Property DataRangeValue As String = ""
    ''' <summary>默认值</summary>
    <XmlAttribute("DataDefault")>
    Public Property DataDefault As String
    ''' <summary>属性项目描述</summary>
    <XmlAttribute("Desc")>
    Public Property Desc As String
    ''' <summary>属性值</summary>
    <XmlText>
    Public Property Value As String
End Class
''' <summary>
''' 站点事件节点
''' </summary>
Public Class DeviceChildNodeEvent
    ''' <summary>事件名称</summary>
    <XmlAttribute("Name")>
    Public Property Name As String
    ''' <summary>事件类型值</summary>
    <XmlAttribute("DataValue")>
    Public Property DataValue As String
    ''' <summary>事件描述</summary>
    <XmlAttribute("Desc")>
    Public Property Desc As String
    ''' <summary>事件值 只有事件类型为 change 时 才存在该属性</summary>
    <XmlText>
    Public Property Value As String
End Class
''' <summary>
''' 站点方法节点
''' </summary>
Public Class DeviceChildNodeMethod
    ''' <summary>方法名称</summary>
    <XmlAttribute("Name")>
    Public Property Name As String
    ''' <summary>方法描述</summary>
    <XmlAttribute("Desc")>
    Public Property Desc As String
    ''' <summary>方法参数子节点</summary>
    <XmlArray("Params")>
    <XmlArrayItem("Param", GetType(DeviceChildNodeMethodParam))>
    Public Params As New List(Of DeviceChildNodeMethodParam)
End Class
''' <summary>
''' 站点方法参数
''' </summary>
Public Class DeviceChildNodeMethodParam
    ''' <summary>参数名称</summary>
    <XmlAttribute("Name")>
    Public Property Name As String
    ''' <summary>参数值类型</summary>
    <XmlAttribute("DataType")>
    Public Property DataType As String
    ''' <summary>参数范围</summary>
    <XmlAttribute("DataRange")>
    Public Property DataRange As String
    ''' <summary>参数值范围数据</summary>
    <XmlAttribute("DataRangeValue")>
    Public Property DataRangeValue As String = ""
    ''' <summary>默认值</summary>
    <XmlAttribute("DataDefault")>
    Public Property DataDefault As String
    ''' <summary>参数描述信息</summary>
    <XmlAttribute("Desc")>
    Public Property Desc As String
    ''' <summary>节点参数值</summary>
    <XmlText>
    Public Property Value As String
End Class
