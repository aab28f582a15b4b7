''' <summary>
''' XML 序列化（本命名空间内 New XmlSerializer 亦用此类），读写沿用 MultiLanguageDAL
''' </summary>
Public Class XmlSerializer
    Inherits Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' Only passes the type to the framework base class, so instances serialize exactly as
    ''' System.Xml.Serialization.XmlSerializer does.
    ''' </summary>
    Public Sub New(type As Type)
        MyBase.New(type)
    End Sub

    Public Shared Sub SerializeToXml(Of T)(path As String, srcObject As T)
        MultiLanguageDAL.SerializeToXml(path, srcObject)
    End Sub

    Public Shared Function DeserializeFormXml(Of T)(path As String) As T
        Return MultiLanguageDAL.DeserializeFormXml(Of T)(path)
    End Function
End Class
