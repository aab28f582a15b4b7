' Stand-in for DevComponents.DotNetBar's ElementStyle and enums, written for NordaVik from its callers: only the values the designers set.
Namespace DevComponents.DotNetBar
    Public Class ElementStyle
        Public Property [Class] As String
        Public Property CornerType As eCornerType
    End Class

    Public Enum eCornerType
        Square
    End Enum

    Public Enum eDotNetBarStyle
        Windows7
    End Enum

    Public Enum eButtonColor
        BlueWithBackground
    End Enum
End Namespace
