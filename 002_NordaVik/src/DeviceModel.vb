' Describes one device model for XML serialization under the root element DeviceModeInfo. The
' vendor, hotel, room type and file name fields stay out of the XML. The model name is written as
' an attribute and the description as an element. Configuration groups and node classes are
' written as wrapped arrays.
Imports System.Collections.Generic
Imports System.Xml.Serialization
''' <summary>
''' 设备类型
''' </summary>
<Serializable()> _
<XmlRoot(ElementName:="DeviceModeInfo")> _
Public Class DeviceModel
    ' 设备厂商名称
    <XmlIgnore()> _
    Public Property VerdorName As String
    ' 设备属于哪个酒店，不同的酒店显示腻子不一样
    <XmlIgnore()> _
    Public Property HotelName As String
    ' 酒店房型
    <XmlIgnore()> _
    Public Property HotelRoomType As String
    ' 设备型号名称
    <XmlAttribute()> _
    Public Name As String
    ' 设备模型文件名（不含扩展名），发布时用它查询设备固件
    <XmlIgnore()> _
    Public filename As String


    ' 设备的描述
    <XmlElement("Description")> _
    Public Desc As New DeviceDescription


    ' 共有配置信息，数据使用对象TAG串口等信号进行关联
    <XmlArray("Common_Configuration")> _
    <XmlArrayItem("ConfigurationGroup", GetType(DeviceModelConfigGroup))> _
    Public Config As List(Of DeviceModelConfigGroup)


    ' 设备的节点类型
    <XmlArray("DeviceObjectNodes")> _
    <XmlArrayItem("DeviceClass", GetType(DeviceChildNodeClass))> _
    Public Nodes As List(Of DeviceChildNodeClass)

    ''' <summary>
    ''' Both lists are created up front, so callers can add items without null checks.
    ''' </summary>
    Sub New()
        Config = New List(Of DeviceModelConfigGroup)
        Nodes = New List(Of DeviceChildNodeClass)
    End Sub
End Class
