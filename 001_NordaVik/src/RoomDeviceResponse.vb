''' <summary>
''' 云端 LoadRoomTypeModalsWithPage 的返回：回路总数和各回路信息。
''' </summary>
Public Class RoomDeviceResponse
    ''' <summary>
    ''' Taken as sent by the server and not checked against rows.Count.
    ''' </summary>
    Public total As Integer
    ''' <summary>
    ''' Starts as an empty list, so a response without a rows field leaves zero entries rather than
    ''' Nothing.
    ''' </summary>
    Public rows As New List(Of RoomDevice)

    ''' <summary>
    ''' One circuit. Newtonsoft fills fields by name, and most values arrive as strings, even when
    ''' they hold numbers.
    ''' </summary>
    Public Class RoomDevice
        Public ModalAddress As String
        Public Name As String
        Public IsUploadBaoJing As Boolean
        Public EnglishName As String
        Public TWName As String
        Public AliasName As String
        Public Power As String
        Public LowPower As String
        Public ActiveIndicator As String
        Public OfflineDisplay As String
        Public LowPowerDisplay As String
        Public Beep As String
        Public Abnormal As String
        Public Sort As String
        Public TCLDeviceName As String
        Public MultipleGroupID As String
        Public MultipleTCLName As String
    End Class
End Class
