''' <summary>
''' 后台接口返回的房间网络设置：Result 每行为 IPType、IP、SubnetMask、Gateway、ServerIP、ServerPort、DNS、Port
''' </summary>
Public Class APIRoomNode
    Public IsSuccess As Boolean
    Public Result As New List(Of Dictionary(Of String, String))
End Class
