''' <summary>
''' Pairs a success flag with host rows; the list is created empty with each instance.
''' </summary>
Public Class BackstageHostListResultBLL
    Public IsSuccess As Boolean
    Public Result As New List(Of BackstageHostListBLL)
End Class
