' Stand-in for DevComponents.DotNetBar.Controls.TextBoxX, written for NordaVik from its callers: the Windows Forms TextBox with Border and PreventEnterBeep.
Namespace DevComponents.DotNetBar.Controls
    Public Class TextBoxX
        Inherits TextBox

        Public ReadOnly Property Border As New ElementStyle
        Public Property PreventEnterBeep As Boolean

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If PreventEnterBeep AndAlso e.KeyChar = ChrW(13) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub
    End Class
End Namespace
