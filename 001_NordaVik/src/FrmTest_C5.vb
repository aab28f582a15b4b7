' Runs the C5 test panel. Each button builds a test payload, wraps it with FillPacket or
' FillSetMACPacket according to _connectStatus, and passes it to SendData, which sends it through
' the owning FrmCSeriesConfig and logs it. The relay and digital-output buttons keep a 2-bit state
' per channel in byte arrays, so each click toggles one channel and then sends the state of every
' channel. The audio test turns the combo text back into a folder index, so the combo items and
' GetPlayFolder must use the same localized strings. Option Compare Text makes string comparisons
' case-insensitive, including the Select Case in GetPlayFolder.
Option Compare Text

Public Class FrmTest_C5
    Implements IFrmTest
    ''' <summary>
    ''' This is the owning config form. Every packet is built and sent through it, and its _IsOK
    ''' flag decides whether the MAC packet is sent.
    ''' </summary>
    Public FCsConfig As FrmCSeriesConfig
    Public Sub New(pathme As FrmCSeriesConfig)
        InitializeComponent()
        FCsConfig = pathme
    End Sub
    
    ''' <summary>
    ''' Holds relay states, four relays per byte in 2-bit fields: 1 means on, 2 means off, and 0
    ''' means never touched and reads as off. Six bytes cover relay indexes 0–23.
    ''' </summary>
    Dim _relayNumber(5) As Byte
    ''' <summary>
    ''' Holds digital-output states in the same 2-bit layout as _relayNumber. Two bytes cover
    ''' indexes 0–7.
    ''' </summary>
    Dim C5DONumber(1) As Byte
    ''' <summary>
    ''' The order of these names must match the numbers GetPlayFolder returns. Field initializers
    ''' run when the form is constructed, so LanguageData.StringList must already be loaded by then.
    ''' </summary>
    Dim _PlayFolder() As String = {$"{LanguageData.StringList(124)}",$"{LanguageData.StringList(125)}",
                    $"{LanguageData.StringList(126)}",$"{LanguageData.StringList(127)}",
                    $"{LanguageData.StringList(128)}",$"{LanguageData.StringList(129)}",
                    $"{LanguageData.StringList(130)}",$"{LanguageData.StringList(131)}"}
    Private _startTime As DateTime
    Private Sub MultiLanguageInfo()
        ' These labels are prefixed with the form's Text. ShowForm1 sets Text before calling Show,
        ' and Load runs on Show, so the caption passed there appears in these labels.
        Label34.Text = Text & LanguageData.StringList(115)
        Label36.Text = Text & LanguageData.StringList(116)
        Label35.Text = Text & LanguageData.StringList(117)
        Label37.Text = Text & LanguageData.StringList(118)
        Label40.Text = LanguageData.StringList(114) & LanguageData.StringList(119)
        Button22.Text = LanguageData.StringList(120)
        Label38.Text = LanguageData.StringList(121)
        Label39.Text = LanguageData.StringList(122)
        Button21.Text = LanguageData.StringList(123)
        Button23.Text = LanguageData.StringList(119)
        Label50.Text = LanguageData.StringList(50)
        Button20.Text = LanguageData.StringList(97)
    End Sub
    Private Sub FrmTest_C5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MultiLanguageInfo()
        InitFolderItems()
    End Sub
    ''' <summary>
    ''' 显示界面
    ''' </summary>
    ''' <param name="parentControl">父控件</param>
    ''' <remarks></remarks>
    Public Sub ShowForm(ByVal parentControl As Control) Implements IFrmTest.ShowForm
        Me.FormBorderStyle = FormBorderStyle.None
        ' TopLevel must be False before Parent is assigned, because a top-level form cannot become
        ' a child control.
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill
        Me.Parent = parentControl
        Me.Show()
    End Sub
    Public Sub SendData(ByVal sendPacket() As Byte)
        ' Every outgoing packet is logged as a green TX line in the config form.
        FCsConfig.SendTestData(sendPacket)
        FCsConfig.AppendTipText($"TX：{ByteToString(sendPacket)}{vbCrLf}", Color.Green)
    End Sub
    ''' <summary>
    ''' 组报文
    ''' </summary>
    ''' <param name="cmd">命令码</param>
    ''' <param name="dataBuff">数据字节数组</param>
    ''' <returns></returns>
    Public Function FillPacket(ByVal cmd As Byte, ByVal dataBuff() As Byte) As Byte()
        ' The cmd argument is replaced in both branches, so the value a caller passes is ignored.
        ' The connected path uses 0xD3 with FillSendData, and the other path uses 7 with
        ' FillModelsSerialPortTest.
        If _connectStatus Then
            cmd = &HD3
            dataBuff = FCsConfig.FillSendData(cmd, dataBuff)
        Else
            cmd = 7
            dataBuff = FillModelsSerialPortTest(cmd, dataBuff)
        End If
        Return dataBuff
    End Function
    ''' <summary>
    ''' Shared by 24 relay buttons. Each button's Tag is its relay index and must stay within 0–23
    ''' to index inside _relayNumber. The state is read before it is updated, so a relay at 0 or 2
    ''' turns on and a relay at 1 turns off.
    ''' </summary>
    Private Sub Button63_Click(sender As Object, e As EventArgs) Handles Button63.Click,
         Button47.Click, Button54.Click, Button55.Click,
         Button56.Click, Button57.Click, Button58.Click,
         Button59.Click, Button60.Click, Button61.Click,
         Button62.Click, Button72.Click, Button71.Click,
         Button70.Click, Button69.Click, Button68.Click,
         Button67.Click, Button66.Click, Button65.Click,
         Button1.Click, Button2.Click, Button3.Click,
         Button4.Click, Button64.Click
        Dim cmd As Byte
        Dim dataBuff(0) As Byte
        Dim stbtn As Button = CType(sender, Button)
        Dim index As Integer = sender.tag
        Dim isRelay As Boolean = Not GetRelayStatus(index)
        Dim numberArr As Byte() = GetRelayNumber(index, isRelay)
        ' The payload is the whole _relayNumber array, so every click resends the state of all
        ' relays, not only the one that changed.
        dataBuff = FillTestDatabuff(2, &HF1, 0, 33, numberArr)
        dataBuff = FillPacket(cmd, dataBuff)
        Console.WriteLine($"继电器测试：{ByteToString(dataBuff)}")
        SendData(dataBuff)
        If (isRelay) Then
            stbtn.BackColor = Color.Green
        Else
            stbtn.BackColor = Color.Transparent
        End If
    End Sub
    Private Function GetRelayNumber(ByVal number As Integer, ByVal start As Boolean) As Byte()
        If start Then
            ' Clears the relay's two bits and then sets 01 for on or 10 for off. Example: index 5
            ' is byte 1 at shift 2, so the mask is 0xFF − 0x0C = 0xF3, and the code ORs in 0x04
            ' for on or 0x08 for off. The method returns the field array itself.
            _relayNumber(number \ 4) = _relayNumber(number \ 4) And &HFF - (&H3 << (number Mod 4) * 2) Or &H1 << (number Mod 4) * 2
        Else
            _relayNumber(number \ 4) = _relayNumber(number \ 4) And &HFF - (&H3 << (number Mod 4) * 2) Or &H2 << (number Mod 4) * 2
        End If
        Return _relayNumber
    End Function
    ''' <summary>
    ''' 获取继电器开关状态
    ''' </summary>
    ''' <param name="index">继电器序号</param>
    ''' <returns>开：true 关：false</returns>
    Private Function GetRelayStatus(ByVal index As Integer) As Boolean
        ' Shifts the relay's field down to bits 0–1 and compares it with 1. For example, index 6
        ' reads bits 4–5 of byte 1.
        Dim Value = (_relayNumber(index \ 4) >> ((index Mod 4) * 2) And &H3)
        If (Value = 1) Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub Button22_Click_1(sender As Object, e As EventArgs) Handles Button22.Click
        Dim cmd As Byte
        Dim dataBuff(0) As Byte
        ' The input test sends a fixed payload with no data array.
        dataBuff = FillTestDatabuff(1, &HF1, 0, 3)
        dataBuff = FillPacket(cmd, dataBuff)
        Console.WriteLine($"输入测试：{ByteToString(dataBuff)}")
        SendData(dataBuff)
    End Sub
    ''' <summary>
    ''' Handles five output buttons whose Tags index C5DONumber, valid range 0–7. Toggling and
    ''' colouring work as in the relay handler.
    ''' </summary>
    Private Sub Button79_Click_1(sender As Object, e As EventArgs) Handles Button79.Click, Button80.Click,
                                                                           Button81.Click, Button82.Click,
                                                                           Button83.Click
        Dim cmd As Byte
        Dim dataBuff(0) As Byte
        Dim stbtn As Button = CType(sender, Button)
        Dim index As Integer = sender.tag
        Dim isRelay As Boolean = Not GetC5DOStatus(index)
        Dim numberArr As Byte() = GetC5DONumber(index, isRelay)
        dataBuff = FillTestDatabuff(2, &HF1, 0, 35, numberArr)
        dataBuff = FillPacket(cmd, dataBuff)
        Console.WriteLine($"输出测试：{ByteToString(dataBuff)}")
        SendData(dataBuff)
        If (isRelay) Then
            stbtn.BackColor = Color.Green
        Else
            stbtn.BackColor = Color.Transparent
        End If
    End Sub
    Private Function GetC5DOStatus(ByVal index As Integer) As Boolean
        Dim Value = (C5DONumber(index \ 4) >> ((index Mod 4) * 2) And &H3)
        If (Value = 1) Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Function GetC5DONumber(ByVal number As Integer, ByVal start As Boolean) As Byte()
        If start Then
            ' Uses the same bit layout as GetRelayNumber. For example, index 2 sets bits 4–5 of
            ' byte 0 to 0x10 for on or 0x20 for off.
            C5DONumber(number \ 4) = C5DONumber(number \ 4) And &HFF - (&H3 << (number Mod 4) * 2) Or &H1 << (number Mod 4) * 2
        Else
            C5DONumber(number \ 4) = C5DONumber(number \ 4) And &HFF - (&H3 << (number Mod 4) * 2) Or &H2 << (number Mod 4) * 2
        End If
        Return C5DONumber
    End Function
    Private Sub InitFolderItems()
        ComboBox10.Items.Clear()
        ComboBox10.Items.AddRange(_PlayFolder)
        ' Selects the fifth folder, which GetPlayFolder maps to 4, as the default. With eight
        ' fixed names this guard always passes.
        If (ComboBox10.Items.Count > 4) Then
            ComboBox10.SelectedIndex = 4
        End If
    End Sub
    Private Sub Button21_Click_1(sender As Object, e As EventArgs) Handles Button21.Click
        Dim cmd As Byte
        Dim dataBuff(0) As Byte
        dataBuff = FillTestDatabuff(2, &H15, 1, 34, C5MusicTest())
        dataBuff = FillPacket(cmd, dataBuff)
        Console.WriteLine($"音频测试：{ByteToString(dataBuff)}")
        SendData(dataBuff)
    End Sub
    ''' <summary>
    ''' No return type is declared, so the result is an Object. The array holds three bytes: 7, the
    ''' folder index and the track number.
    ''' </summary>
    Private Function C5MusicTest()
        Dim plysnum As Byte = GetPlayFolder(ComboBox10.Text)
        ' The Hex text is parsed back with the &H prefix, so the value round-trips: 12 becomes
        ' "C", then "&HC", then 12 again. Values above 255 do not fit a Byte, and the conversion
        ' fails.
        Dim no As Byte = CType($"&H{Hex(NumericUpDown1.Value)}", Byte)
        Dim Music As New List(Of Byte)
        Music.Add(7)
        Music.Add(plysnum)
        Music.Add(no)
        Return Music.ToArray
    End Function
    Private Function GetPlayFolder(ByVal text As String) As Byte
        Dim result As Byte
        ' Text that matches no name, such as text typed into the combo, leaves result at 0, the
        ' first folder.
        Select Case text
            Case $"{LanguageData.StringList(124)}"
                result = 0
            Case $"{LanguageData.StringList(125)}"
                result = 1
            Case $"{LanguageData.StringList(126)}"
                result = 2
            Case $"{LanguageData.StringList(127)}"
                result = 3
            Case $"{LanguageData.StringList(128)}"
                result = 4
            Case $"{LanguageData.StringList(129)}"
                result = 5
            Case $"{LanguageData.StringList(130)}"
                result = 6
            Case $"{LanguageData.StringList(131)}"
                result = 7
        End Select
        Return result
    End Function
    Private Sub Button23_Click_1(sender As Object, e As EventArgs) Handles Button23.Click
        ' Shows an in-progress message, then sends the single byte 3 as the patrol test.
        Label48.ForeColor = Color.Black
        Label48.Text = $"{LanguageData.StringList(212)}..."
        Dim cmd As Byte
        Dim dataBuffer(0) As Byte
        dataBuffer(0) = 3
        Dim sendPacket() As Byte = FillPacket(cmd, dataBuffer)
        Console.WriteLine($"巡回测试：{ByteToString(sendPacket)}")
        SendData(sendPacket)
    End Sub
    Private Sub Button20_Click_1(sender As Object, e As EventArgs) Handles Button20.Click
        Dim d As FrmMACDialog = New FrmMACDialog(FCsConfig)
        ' The dialog collects the MAC address. Label51 shows the in-progress text even when the
        ' dialog is cancelled.
        d.ShowMyDialog()
        Label51.ForeColor = Color.Black
        Label51.Text = $"{LanguageData.StringList(212)}..."
        If FCsConfig._IsOK Then
            Dim MACAddress() As Byte = d.GetMACAddress
            Dim cmd As Byte = &H6
            Dim buff() As Byte = FCsConfig.FillMACIssuedData(MACAddress)
            Dim sendPacket() As Byte = FillSetMACPacket(cmd, buff)
            Console.WriteLine($"串口设置MAC：{ByteToString(sendPacket)}")
            SendData(sendPacket)
            ' Resetting the flag stops a later cancelled dialog from resending a MAC address.
            FCsConfig._IsOK = False
        End If
    End Sub
    Public Function FillSetMACPacket(ByVal cmd As Byte, ByVal dataBuff() As Byte) As Byte()
        ' Unlike FillPacket, this keeps the caller's cmd on the serial path, which is 0x06 from
        ' Button20. Only the connected path replaces it with 0x31.
        If _connectStatus Then
            cmd = &H31
            dataBuff = FCsConfig.FillSendData(cmd, dataBuff)
        Else
            dataBuff = FillModelsSerialPortTest(cmd, dataBuff)
        End If
        Return dataBuff
    End Function
    ''' <summary>
    ''' 显示界面
    ''' </summary>
    ''' <param name="parentControl">父控件</param>
    ''' <remarks></remarks>
    Public Sub ShowForm1(ByVal parentControl As Control, ByVal ftext As String) Implements IFrmTest.ShowForm1
        Me.FormBorderStyle = FormBorderStyle.None
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill
        Me.Parent = parentControl
        ' A null or empty ftext keeps the current caption.
        If Not String.IsNullOrEmpty(ftext) Then
            Me.Text = ftext
        End If
        Me.Show()
    End Sub
End Class
