' Wraps one SerialPort built from the constructor arguments and reports whether opening it
' succeeded.
Imports System.IO.Ports
Public Class UartServer
    Public Uart As SerialPort

    Public Sub New(UartPort As String, UartBaud As Long, Uartdata As Long, UartParity As System.IO.Ports.Parity, dataBits As Integer, UartStop As Integer)
        ' The stop-bit integer maps straight onto StopBits: 1 gives One and 2 gives Two. Baud
        ' values above Int32 range make CInt throw.
        Uart = New SerialPort(UartPort, CInt(UartBaud), UartParity, dataBits, CType(UartStop, StopBits))
    End Sub

    Public Function UartOPen() As Boolean
        Try
            Uart.Open()

        Catch ex As Exception

        End Try
        ' Exceptions from Open are swallowed, so False is the only failure signal.
        Return Uart.IsOpen
    End Function

    Public Function UartSenddata(sendbuff As Byte())
        Try

        Catch ex As Exception

        End Try

    End Function


End Class
