' Lets the user choose a serial port name and baud rate, and opens or closes the port held by the
' FrmCSeriesConfig passed to the constructor. On load it sets localized captions, lists the port
' names found on the computer and fills the baud list. Button19 checks that both values are set,
' then toggles the shared port based on whether it is open. While the port is open, both combo
' boxes are locked and the button caption and color change to match.
Imports System.IO.Ports
Public Class FrmSerialportSetting
    Private _baudItme As String() = New String(11) {"4800", "9600", "14400", "19200", "38400", "56000", "57600", "115200", "256000", "512000", "600000", "750000"}
    ''' <summary>
    ''' Counts calls to InitSerialPortBaud so that only the first call selects a default baud rate.
    ''' </summary>
    Private _portCount As Integer = 0
    Public FCsConfig As FrmCSeriesConfig
    Public Sub New(ByVal pathme As FrmCSeriesConfig)
        InitializeComponent()
        FCsConfig = pathme
    End Sub
    Private Sub MultiLanguageInfo()
        Text = LanguageData.StringList(13)
        LblSerialPortName.Text = LanguageData.StringList(32)
        LblSerialPortBaud.Text = LanguageData.StringList(33)
        Button19.Text = LanguageData.StringList(34)
    End Sub
    Private Sub FrmSerialportSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MultiLanguageInfo()
        GetSerialPort()
        InitSerialPortBaud()
    End Sub
    Private Sub GetSerialPort()
        Dim tmpPort As String() = SerialPort.GetPortNames()
        Array.Sort(tmpPort)
        ComboBox8.Items.Clear()
        ComboBox8.Items.AddRange(tmpPort)
    End Sub
    Private Sub InitSerialPortBaud()
        _portCount += 1
        ComboBox9.Items.Clear()
        ComboBox9.Items.AddRange(_baudItme)
        If _portCount > 1 Then
            Return
        Else
            If ComboBox9.Items.Count > 1 Then
                ' Index 1 makes "9600" the initial baud rate.
                ComboBox9.SelectedIndex = 1
            End If
        End If
    End Sub
    Private Sub SerialPortCommSwitch(ByVal portName As String, ByVal portBaud As String)

        ' One button does both jobs: an open port is closed, and a closed port is configured from
        ' the chosen values and then opened.
        If FCsConfig.SerialPort.IsOpen Then
            FCsConfig.SerialPort.Close()
            Call CloseSerialPort()
        Else
            Try
                Call ConfigSerialPort(portName, portBaud)
                FCsConfig.SerialPort.Open()
                _isSerialPort = True
                Call OpenSerialPort()
            Catch ex As Exception
                Console.WriteLine($"{LanguageData.StringList(165)}:{ex.Message}" & vbCrLf, Color.Red)
                MsgBox($"{LanguageData.StringList(165)}:{ex.Message}")
                FCsConfig.SerialPort.Close()
                _isSerialPort = False
                Call CloseSerialPort()
            End Try
        End If
    End Sub
    Private Sub CloseSerialPort()
        ComboBox8.Enabled = True
        ComboBox9.Enabled = True
        Button19.Text = $"{LanguageData.StringList(34)}"
        Button19.ForeColor = Color.Green
    End Sub
    Private Sub OpenSerialPort()
        ComboBox8.Enabled = False
        ComboBox9.Enabled = False
        Button19.Text = $"{LanguageData.StringList(35)}"
        Button19.ForeColor = Color.Red
    End Sub
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        If String.IsNullOrWhiteSpace(ComboBox8.Text) Then
            MsgBox($"{LanguageData.StringList(163)}!")
        ElseIf String.IsNullOrWhiteSpace(ComboBox9.Text) Then
            MsgBox($"{LanguageData.StringList(164)}!")
        Else
            Call SerialPortCommSwitch(ComboBox8.Text, ComboBox9.Text)
        End If
    End Sub
    Public Sub ConfigSerialPort(ByVal portName As String, ByVal portBaud As String)
        With FCsConfig.SerialPort
            .PortName = portName
            .BaudRate = CInt(portBaud)
            ' The framing is fixed at 8 data bits, one stop bit and no parity; only the name and
            ' baud rate come from the user.
            .DataBits = 8
            .StopBits = StopBits.One
            .Parity = Parity.None
            .RtsEnable = True
            ' A threshold of 1 raises DataReceived as soon as a single byte arrives.
            ' (1 is the default; not set, as Mono's ReceivedBytesThreshold throws NotImplementedException)
        End With
    End Sub
End Class
