''' <summary>
''' One room type with its code, its name and a list of modal entries, created empty.
''' </summary>
Public Class BackstageRoomTypeListBLL
    Public ID As String
    Public Code As String

    Public Name As String

    Public Modals As New List(Of BackstageRoomTypeModalsListBLL)
End Class
