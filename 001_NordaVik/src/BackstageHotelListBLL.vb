''' <summary>
''' Holds one hotel record from a backstage listing, with several language variants of its name,
''' contact details, validity and creation dates, approval state and hotel group, all as strings.
''' </summary>
Public Class BackstageHotelListBLL
    Public ID As String
    Public Code As String
    Public Name As String
    Public EName As String
    Public TWName As String
    Public Contact As String
    Public Phone As String
    Public Address As String
    Public ValidateDate As String
    Public CreatDate As String
    Public Remark As String
    Public Status As String
    Public IsApprove As String
    Public SysHotelGroupID As String
    Public SysHotelGroupName As String
End Class
