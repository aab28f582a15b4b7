''' <summary>
''' 添加设备对话框：确定返回 DialogResult.OK
''' </summary>
Public Class FrmAddDevice
End Class
