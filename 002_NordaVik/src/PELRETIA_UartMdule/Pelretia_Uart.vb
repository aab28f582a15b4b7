' Serial port subclass that carries a title and tip string alongside the inherited port settings.
Imports System.IO.Ports

Namespace PELRETIA_UartMdule
    Public Class Pelretia_Uart
        Inherits SerialPort

        Public Property Title As String

        Public Property TipString As String

        Public Sub New(title As String, tip As String)
            Me.Title = title
            Me.TipString = tip
        End Sub


        Private Sub InitializeComponent()

        End Sub
    End Class


End Namespace
