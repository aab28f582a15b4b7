''' <summary>
''' Carries one host row for a backstage listing: hotel, room, status and room type identifiers and
''' names, MAC and IP addresses, and registration and binding dates, all held as plain strings.
''' </summary>
Public Class BackstageHostListBLL
    Public ID As String
    Public HotelID As String
    Public HotelName As String
    Public HostNumber As String
    Public RoomNumber As String
    Public Status As String
    Public RegisterDate As String
    Public RoomStatusID As String
    Public RoomStatusName As String
    Public RoomTypeID As String
    Public RoomTypeName As String
    Public MAC As String
    Public MACBindDate As String
    Public IP As String
    Public Remark As String
End Class
