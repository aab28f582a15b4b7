' On load, fills the port combo box with the serial port names present at that moment and sets up
' the data text box.
Imports System.IO.Ports
Public Class UartForm1
    Private Sub UartForm1_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' These names are read only once, during load.
        UartPort_cob.Items.AddRange(SerialPort.GetPortNames())
        CommunicationData_txt.Select()
        CommunicationData_txt.ScrollBars = ScrollBars.Vertical
        CommunicationData_txt.AllowDrop = False
        CommunicationData_txt.ScrollToCaret()
    End Sub

    Private Sub RefreshSerialPort_btn_Click(sender As Object, e As EventArgs) Handles RefreshSerialPort_btn.Click

    End Sub
End Class
