''' <summary>
''' Data classes shaped like a login reply: a status and message, plus account data holding user
''' info and a tree of hotel groups, hotels and per-hotel authorities.
''' </summary>
Public Class LoginReturn
    Public Data As AccountAuth
    Public Status As String
    Public Message As String
End Class

Public Class AccountAuth
    Public UserInfo As UserInfo
    ''' <summary>
    ''' The lists are created up front, so they start empty instead of Nothing.
    ''' </summary>
    Public HotelData As New List(Of HotelGroup)
End Class

Public Class HotelAuth
    Public AuthotypeId As Integer
    Public AuthorityId As Integer
    Public AuthorityName As String
End Class


Public Class HotelGroup
    Public HotelGroupsId As String
    Public HotelGroupsName As String
    Public Hotels As New List(Of Hotel)
End Class

Public Class Hotel
    Public HotelId As String
    Public Code As String
    Public HotelName As String
    Public Auth As New List(Of HotelAuth)
End Class

Public Class UserInfo
    Public HeadImg As String
End Class
