''' <summary>
''' Pairs a success flag with hotel rows; the list is created empty with each instance.
''' </summary>
Public Class BackstageHotelListResultBLL
    Public IsSuccess As Boolean
    Public Result As New List(Of BackstageHotelListBLL)
End Class
