''' <summary>
''' 文件下载中提示窗体
''' </summary>
Public Class Downoading
    Inherits Form

    Public Sub New()
        Text = "下载"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(240, 60)
        Controls.Add(New Label With {.Text = "文件下载中，请稍候...", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub

    '下载在界面线程上同步进行，显示时立即绘制
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Refresh paints the form at once, even though the blocking work would otherwise delay its
        ' painting.
        Refresh()
    End Sub
End Class
