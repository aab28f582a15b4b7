''' <summary>
''' Describes one modal entry of a room type: its address, its names in several languages and its
''' type name.
''' </summary>
Public Class BackstageRoomTypeModalsListBLL
    Public ModalAddress As String
    Public Name As String
    Public EnglishName As String
    Public TWName As String
    Public TypeName As String
End Class
