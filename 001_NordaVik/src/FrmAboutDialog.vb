''' <summary>
''' 关于：显示程序名称、版本与版权
''' </summary>
Public Class FrmAboutDialog
    Private Sub FrmAboutDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = LanguageData.StringList(16)
        LblInfo.Text = $"{My.Application.Info.ProductName}{vbCrLf}v{My.Application.Info.Version}{vbCrLf}{My.Application.Info.Copyright}"
    End Sub
End Class
