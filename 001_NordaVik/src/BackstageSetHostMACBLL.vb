''' <summary>
''' Outcome of setting a host MAC: a success flag and a string result.
''' </summary>
Public Class BackstageSetHostMACBLL
    Public IsSuccess As Boolean
    Public Result As String
End Class
