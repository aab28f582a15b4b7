' Describes one device object type for XML serialization: Name and Desc become XML attributes, and
' each list serializes as a wrapper element holding one child per item.
Imports System.Windows.Forms
Imports System.Xml.Serialization

Public Class DeviceObjectType

    <XmlAttribute("Name")>
    Public Property Name As String
    <XmlAttribute("Desc")>
    Public Property Desc As String

    ''' <summary>
    ''' Each list starts empty, so an instance built in code can take items at once, and
    ''' XmlSerializer adds items into it when reading.
    ''' </summary>
    <XmlArray("Attributes")>
    <XmlArrayItem("Attribute", GetType(DeviceChildNodeAttribute))>
    Public Attributes As New List(Of DeviceChildNodeAttribute)

    <XmlArray("Events")>
    <XmlArrayItem("Event", GetType(DeviceChildNodeEvent))>
    Public Events As New List(Of DeviceChildNodeEvent)

    <XmlArray("Methods")>
    <XmlArrayItem("Method", GetType(DeviceChildNodeMethod))>
    Public Methods As New List(Of DeviceChildNodeMethod)
End Class
