''' <summary>
''' Records which of three buttons closed the form: Button1 sets _isMACRetry and closes without
''' setting a dialog result, OK sets _isMACUnbundle and returns OK, and Cancel returns Cancel.
''' </summary>
Public Class FrmMACBindingResults
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        _isMACRetry = True
        Close()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        _isMACUnbundle = True
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
