' Stand-in for DevComponents.DotNetBar.LabelX, written for NordaVik from its callers: the Windows Forms Label with the designer's BackgroundStyle.
Namespace DevComponents.DotNetBar
    Public Class LabelX
        Inherits Label

        Public ReadOnly Property BackgroundStyle As New ElementStyle
    End Class
End Namespace
