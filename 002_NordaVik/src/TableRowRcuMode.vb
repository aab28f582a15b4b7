''' <summary>
''' 表装订时，表行参数
''' </summary>
''' <remarks></remarks>
Public Class TableRowRcuMode

End Class
