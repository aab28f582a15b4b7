''' <summary>
''' Pairs a success flag with room type rows; the list is created empty with each instance.
''' </summary>
Public Class BackstageRoomTypeListResultBLL
    Public IsSuccess As Boolean
    Public Result As New List(Of BackstageRoomTypeListBLL)
End Class
