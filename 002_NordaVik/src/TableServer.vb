''' <summary>
''' 服务器定义，主要定区域 前台表别
''' </summary>
''' <remarks>
''' 计算每个【服务器】 的表位置
''' </remarks>
Public Class TableServer
    Dim ServerRow As Integer
    Dim Invokecnt As Integer
    Public Sub New(ByVal addr As Integer)
        ServerRow = addr
        Invokecnt = 1
    End Sub
    ''' <summary>
    ''' Moves down only when the row is added at or above this server's row.
    ''' </summary>
    Public Sub AddRow(ByVal addrow As Integer)
        If ServerRow >= addrow Then
            ServerRow += 1
        End If
    End Sub
    ''' <summary>
    ''' Moves up only when the deleted row lies above this server's row.
    ''' </summary>
    Public Sub DelRow(ByVal addrow As Integer)
        If ServerRow > addrow Then
            ServerRow -= 1
        End If
    End Sub

    Public Sub CallingBase()
        Invokecnt += 1
    End Sub
End Class
