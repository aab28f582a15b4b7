''' <summary>
''' Holds one record as public, mutable fields with no logic or validation; every field except
''' MFD_ID is a String.
''' </summary>
Public Class modedevtablenode
    Public MFD_ID As Integer
    Public Available As String
    Public Brand As String
    Public ModelNo As String
    Public ModelName As String
    Public Description As String
    Public Image As String
    Public Directory As String
    Public XML_FileName As String
    Public DAT_FileName As String
    Public Version As String
    ''' <summary>
    ''' Stored as text, so nothing here parses or checks its format.
    ''' </summary>
    Public UploadDateTime As String
    Public Author As String
    Public XLM_MD5 As String
    Public DAT_MD5 As String
    Public PartNumber As String
    Public Remark As String
End Class
