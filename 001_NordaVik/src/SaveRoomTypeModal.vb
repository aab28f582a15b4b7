''' <summary>
''' 上传到云端 Partner/SaveRoomTypeModal 的一个回路（JSON 数组元素）。
''' </summary>
Public Class SaveRoomTypeModal
    ''' <summary>
    ''' Newtonsoft writes each field under its declared name, so the mixed casing of the JSON keys
    ''' follows these declarations.
    ''' </summary>
    Public id As Integer
    Public roomTypeID As Integer
    Public modalAddress As String
    Public name As String
    Public englishName As String
    Public twName As String
    Public aliasName As String
    Public power As String
    Public LowPower As String
    Public ActiveIndicator As String
    Public OfflineDisplay As String
    Public LowPowerDisplay As String
    Public Beep As String
    Public Abnormal As String
    Public sort As String
    Public TCLDeviceName As String
    Public MultipleGroupID As String
    Public MultipleTCLName As String
    ''' <summary>
    ''' Apart from the two Integer ids, this is the only non-string field. String fields left as
    ''' Nothing are written as JSON null.
    ''' </summary>
    Public IsUploadBaoJing As Boolean
    Public outlet As String
    Public type As String
    Public color As String
End Class
