''' <summary>
''' 日志服务设置：result 为 "启用,端口,间隔,服务器地址"
''' </summary>
Public Class LogInformation
    ''' <summary>
    ''' Raised by the Read button; the form leaves result unchanged when it raises this.
    ''' </summary>
    Public Event Readconfigdata()
    ''' <summary>
    ''' Raised by the Write button after result has been rebuilt, so a handler reads the current
    ''' control values.
    ''' </summary>
    Public Event Writeconfigdata()
    Public result As String

    Private Sub LogInformation_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        SetControl()
    End Sub

    '把 result 显示到界面
    Public Sub SetControl()
        ' A result of Nothing is treated as empty. Any string with fewer than four parts returns
        ' early and leaves the controls unchanged.
        Dim parts As String() = If(result, "").Split(","c)
        If parts.Length < 4 Then Return
        ' Both "1" and "True" in any case count as enabled, because GetResult writes the Boolean
        ' as "True" or "False".
        CheckBox1.Checked = parts(0) = "1" OrElse parts(0).Equals("True", StringComparison.OrdinalIgnoreCase)
        TextBox1.Text = parts(1)
        TextBox2.Text = parts(2)
        TextBox3.Text = parts(3)
    End Sub

    Private Sub GetResult()
        ' Commas are removed from the server address so that it stays a single field when
        ' SetControl splits on ",".
        result = String.Join(",", CheckBox1.Checked, TextBox1.Text.Trim(), TextBox2.Text.Trim(), TextBox3.Text.Trim().Replace(",", ""))
    End Sub

    Private Sub BtnRead_Click(sender As Object, e As EventArgs) Handles BtnRead.Click
        RaiseEvent Readconfigdata()
    End Sub

    Private Sub BtnWrite_Click(sender As Object, e As EventArgs) Handles BtnWrite.Click
        GetResult()
        RaiseEvent Writeconfigdata()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        GetResult()
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
