''' <summary>
''' XML-serializable root holding two Conction lists, Conction under CondictionGroup and ExeMode
''' under ExecludeMode, each item a Conction element whose six string fields are written as
''' attributes.
''' </summary>
<Serializable>
<System.Xml.Serialization.XmlRoot(ElementName:="ConfigConcitons")>
Public Class ConfigActionConcitons
    <System.Xml.Serialization.XmlArray("CondictionGroup")>
    <System.Xml.Serialization.XmlArrayItem("Conction", GetType(Conction))>
    Public Conction As New List(Of Conction)

    <System.Xml.Serialization.XmlArray("ExecludeMode")>
    <System.Xml.Serialization.XmlArrayItem("Conction", GetType(Conction))>
    Public ExeMode As New List(Of Conction)

End Class
''' <summary>
''' Values stay raw strings here; nothing in this class parses or checks DataType, DataRange or
''' DataDefault.
''' </summary>
Public Class Conction
    <System.Xml.Serialization.XmlAttribute>
    Public Name As String
    <System.Xml.Serialization.XmlAttribute()>
    Public DataType As String
    <System.Xml.Serialization.XmlAttribute()>
    Public DataRange As String
    <System.Xml.Serialization.XmlAttribute()>
    Public DataRangeValue As String
    <System.Xml.Serialization.XmlAttribute()>
    Public DataDefault As String
    <System.Xml.Serialization.XmlAttribute()>
    Public Desc As String

End Class
