' Stand-in for DevComponents.DotNetBar.ButtonX, written for NordaVik from its callers: the Windows Forms Button with the designer's ColorTable and Style.
Namespace DevComponents.DotNetBar
    Public Class ButtonX
        Inherits Button

        Public Property ColorTable As eButtonColor
        Public Property Style As eDotNetBarStyle
    End Class
End Namespace
