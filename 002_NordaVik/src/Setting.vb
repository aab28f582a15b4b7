''' <summary>
''' 事件表树的层级设置
''' </summary>
Public Class Setting
    Public Const NODELEVEL_VDEVICE As Integer = 3 '设备对象节点层级
End Class
