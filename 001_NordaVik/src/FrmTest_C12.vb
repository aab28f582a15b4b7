' Embeds a test panel that sends hand-triggered test commands for relays, digital outputs, inputs,
' audio playback and a sweep test through the owning configuration form. Each button handler
' builds a payload, usually wrapped by FillTestDatabuff, and passes it to FillPacket, which picks
' the outer command and framing from _connectStatus. SendData then transmits the packet through
' FCsConfig and logs it in green. Relay and output on/off states live in two packed byte arrays
' that persist across clicks, so every such packet carries the full current state of its channels.
' Option Compare Text makes the folder-name matching in GetPlayFolder case-insensitive.
Option Compare Text


Public Class FrmTest_C12
    Inherits Form
    Implements IFrmTest

    Public FCsConfig As FrmCSeriesConfig
    ''' <summary>
    ''' Packed relay states, four channels per byte at two bits each: 01 means on, 10 means off, and
    ''' 00 (never clicked) reads as off; five bytes give room for 20 channels.
    ''' </summary>
    Private relayNumber(4) As Byte
    ''' <summary>
    ''' Same packing as relayNumber for the digital outputs; two bytes give room for eight channels.
    ''' </summary>
    Private C12DONumber(1) As Byte
    ''' <summary>
    ''' The form passed in is used for sending, logging and the dimming dialog, so it must be set
    ''' before any button is clicked.
    ''' </summary>
    Public Sub New(pathme As FrmCSeriesConfig)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        FCsConfig = pathme
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub

    ''' <summary>
    ''' 多语言显示文本
    ''' </summary>
    Private Sub MultiLanguageInfo()
        Label7.Text = $"{LanguageData.StringList(132)}{LanguageData.StringList(133)}"
        BtnDimming.Text = $"{LanguageData.StringList(132)}{LanguageData.StringList(134)}"

        Label34.Text = $"{LanguageData.StringList(132)}{LanguageData.StringList(115)}"
        Label36.Text = $"{LanguageData.StringList(132)}{LanguageData.StringList(116)}"
        Label35.Text = $"{LanguageData.StringList(132)}{LanguageData.StringList(117)}"
        Label40.Text = $"{LanguageData.StringList(132)}{LanguageData.StringList(119)}"

        Label37.Text = $"{LanguageData.StringList(132)}{LanguageData.StringList(118)}"
        BtnInputTest.Text = $"{LanguageData.StringList(120)}"
        Label38.Text = $"{LanguageData.StringList(121)}"
        Label39.Text = $"{LanguageData.StringList(122)}"
        Button21.Text = $"{LanguageData.StringList(123)}"
        Button23.Text = $"{LanguageData.StringList(119)}"
    End Sub
    Private Sub FrmTest_C5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MultiLanguageInfo()
        InitFolderItems()
    End Sub

    Public Sub ShowForm(parentControl As Control) Implements IFrmTest.ShowForm
        ' TopLevel must be False before Parent is set to a control, because WinForms rejects a
        ' top-level form as a child; Fill docking sizes the panel to its host.
        Me.FormBorderStyle = FormBorderStyle.None
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill
        Me.Parent = parentControl
        Show()
    End Sub
    ''' <summary>
    ''' The ftext argument is ignored; this only embeds the form as ShowForm does.
    ''' </summary>
    Public Sub ShowForm1(parentControl As Control, ftext As String) Implements IFrmTest.ShowForm1
        ShowForm(parentControl)
    End Sub

    Public Sub SendData(sendPacket() As Byte)

        FCsConfig.SendTestData(sendPacket)
        FCsConfig.AppendTipText($"TX：{ByteToString(sendPacket)}{vbCrLf}", Color.Green)
    End Sub
    ''' <summary>
    ''' The caller's cmd value is discarded: connected mode uses &amp;HD3 framed by
    ''' FCsConfig.FillSendData, otherwise &amp;H7 framed by FillModelsSerialPortTest, which is why
    ''' callers pass an unset Byte.
    ''' </summary>
    Public Function FillPacket(cmd As Byte, dataBuff() As Byte) As Byte()
        If _connectStatus Then
            cmd = &HD3
            dataBuff = FCsConfig.FillSendData(cmd, dataBuff)
        Else
            cmd = &H7
            dataBuff = FillModelsSerialPortTest(cmd, dataBuff)
        End If
        Return dataBuff
    End Function
    Private Sub BtnRelay13_Click(sender As Object, e As EventArgs) Handles BtnRelay1.Click, BtnRelay13.Click, BtnRelay12.Click, BtnRelay11.Click, BtnRelay10.Click, BtnRelay9.Click, BtnRelay8.Click, BtnRelay7.Click, BtnRelay6.Click, BtnRelay5.Click, BtnRelay4.Click, BtnRelay3.Click, BtnRelay2.Click
        Dim cmd As Byte
        Dim objB As Button = sender
        ' The button's Tag holds the channel index that locates its two-bit slot, so it must
        ' convert to an integer within relayNumber's 20 slots.
        Dim relayIndex As Integer = CInt(sender.tag)
        ' A click toggles: an on channel is switched off, and an off or never-set channel is
        ' switched on.
        Dim start As Boolean = Not GetRelayStatus(relayIndex)
        ' The returned array is the whole relayNumber state, so the device receives every relay's
        ' state in one payload, not just the clicked one.
        Dim dataBuff As Byte() = GetRelayNumber(relayIndex, start)

        Dim model As Byte = &H2
        Dim func1 As Byte = &HF1
        Dim func2 As Byte = &H0
        Dim packetNo As Byte = &H21
        Dim sendPacket As Byte() = FillTestDatabuff(model, func1, func2, packetNo, dataBuff)

        Dim sendbuff As Byte() = FillPacket(cmd, sendPacket)
        Console.WriteLine($"C12继电器测试：{ByteToString(sendbuff)}")
        SendData(sendbuff)
        If start Then
            objB.BackColor = Color.Green
        Else
            objB.BackColor = Color.Transparent
        End If
    End Sub
    Private Function GetRelayStatus(index As Integer) As Boolean
        ' For index 6 the slot is in byte 6 \ 4 = 1 at shift (6 Mod 4) * 2 = 4; the byte is
        ' shifted right by 4 and masked with &H3 to isolate that channel's two bits.
        Dim value As Byte = (relayNumber(index \ 4) >> ((index Mod 4) * 2)) And &H3
        If value = 1 Then Return True
        Return False
    End Function
    Private Function GetRelayNumber(number As Integer, start As Boolean) As Byte()

        If start Then
            ' And binds tighter than Or, so the slot is first cleared with Not mask and then 01 is
            ' ORed in; for index 6 on an empty byte, mask &H30 clears bits 4-5 and &H10 is set.
            relayNumber(number \ 4) = relayNumber(number \ 4) And Not (&H3 << ((number Mod 4) * 2)) Or (&H1 << ((number Mod 4) * 2))
        Else
            ' Same clearing but writes 10, so for index 6 the byte becomes &H20; off is stored
            ' explicitly rather than as 00.
            relayNumber(number \ 4) = relayNumber(number \ 4) And Not (&H3 << ((number Mod 4) * 2)) Or (&H2 << ((number Mod 4) * 2))
        End If
        Return relayNumber
    End Function
    Private Sub BtnOutput1_Click(sender As Object, e As EventArgs) Handles _
        BtnOutput1.Click, BtnOutput2.Click, BtnOutput3.Click, BtnOutput4.Click, BtnOutput5.Click
        Dim cmd As Byte
        Dim objB As Button = sender
        Dim changeIndex As Integer = CInt(sender.tag)
        ' Toggle logic and bit layout match the relay handler, using C12DONumber instead.
        Dim start As Boolean = Not GetC12DOStatus(changeIndex)
        Dim dataBuff As Byte() = GetC12DONumber(changeIndex, start)

        Dim model As Byte = &H2
        Dim func1 As Byte = &HF1
        Dim func2 As Byte = &H0
        ' Packet number &H23 separates this output payload from the relay one (&H21); both share
        ' model &H2 and function &HF1.
        Dim packetNo As Byte = &H23
        Dim sendPacket As Byte() = FillTestDatabuff(model, func1, func2, packetNo, dataBuff)

        Dim sendbuff As Byte() = FillPacket(cmd, sendPacket)
        Console.WriteLine($"C12输出测试：{ByteToString(sendbuff)}")
        SendData(sendbuff)
        If start Then
            objB.BackColor = Color.Green
        Else
            objB.BackColor = Color.Transparent
        End If
    End Sub
    Private Function GetC12DOStatus(index As Integer) As Boolean
        Dim value As Byte = (C12DONumber(index \ 4) >> ((index Mod 4) * 2)) And &H3
        If value = 1 Then Return True
        Return False
    End Function
    Private Function GetC12DONumber(number As Integer, start As Boolean) As Byte()

        If start Then
            C12DONumber(number \ 4) = C12DONumber(number \ 4) And Not (&H3 << ((number Mod 4) * 2)) Or (&H1 << ((number Mod 4) * 2))
        Else
            C12DONumber(number \ 4) = C12DONumber(number \ 4) And Not (&H3 << ((number Mod 4) * 2)) Or (&H2 << ((number Mod 4) * 2))
        End If
        Return C12DONumber
    End Function
    Private Sub BtnInputTest_Click(sender As Object, e As EventArgs) Handles BtnInputTest.Click
        Dim cmd As Byte
        Dim model As Byte = &H1
        Dim func1 As Byte = &HF1
        Dim func2 As Byte = &H0
        Dim packNo As Byte = &H3
        ' The input request carries only header fields and no data bytes.
        Dim sendPacket As Byte() = FillTestDatabuff(model, func1, func2, packNo)

        Dim dataBuff As Byte() = FillPacket(cmd, sendPacket)
        Console.WriteLine($"C12输入测试：{ByteToString(dataBuff)}")
        SendData(dataBuff)
    End Sub

    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        Dim cmd As Byte
        Dim model As Byte = &H2
        Dim func1 As Byte = &H15
        Dim func2 As Byte = &H1
        Dim packetNo As Byte = &H22
        ' Payload is &H7, the folder code, then the track number from NumericUpDown1.
        Dim dataBuff As Byte() = C5MusicTest()

        Dim sendPacket As Byte() = FillTestDatabuff(model, func1, func2, packetNo, dataBuff)

        Dim sendbuff As Byte() = FillPacket(cmd, sendPacket)
        Console.WriteLine($"音频测试：{ByteToString(sendbuff)}")
        SendData(sendbuff)
    End Sub
    ''' <summary>
    ''' Built once when the form object is created, from the language strings current at that time;
    ''' item order matches the codes returned by GetPlayFolder.
    ''' </summary>
    Private ReadOnly _PlayFolder As String() =
        {$"{LanguageData.StringList(124)}",
         $"{LanguageData.StringList(125)}",
         $"{LanguageData.StringList(126)}",
         $"{LanguageData.StringList(127)}",
         $"{LanguageData.StringList(128)}",
         $"{LanguageData.StringList(129)}",
         $"{LanguageData.StringList(130)}",
         $"{LanguageData.StringList(131)}"}
    Private Sub InitFolderItems()
        ComboBox10.Items.Clear()
        ComboBox10.Items.AddRange(_PlayFolder)
        ' Defaults to the fifth folder, whose code is &H4.
        If ComboBox10.Items.Count > 4 Then
            ComboBox10.SelectedIndex = 4
        End If
    End Sub
    Private Function C5MusicTest()
        Dim folder As Byte = GetPlayFolder(ComboBox10.Text)
        ' The value round-trips through a hex literal string back to Byte, so 12 becomes "&HC" and
        ' then 12 again; values above 255 cannot fit in a Byte.
        Dim index As Byte = $"&H{Hex(NumericUpDown1.Value)}"
        Dim buffList As New List(Of Byte) From {&H7, folder, index}
        Return buffList.ToArray
    End Function
    ''' <summary>
    ''' Compares the selected text with the same localized strings as _PlayFolder to recover its
    ''' position 0 to 7; text that matches none falls through the Select, and the function returns
    ''' the Byte default 0, the first folder.
    ''' </summary>
    Private Function GetPlayFolder(text As String) As Byte
        Select Case text
            Case $"{LanguageData.StringList(124)}"
                Return &H0
            Case $"{LanguageData.StringList(125)}"
                Return &H1
            Case $"{LanguageData.StringList(126)}"
                Return &H2
            Case $"{LanguageData.StringList(127)}"
                Return &H3
            Case $"{LanguageData.StringList(128)}"
                Return &H4
            Case $"{LanguageData.StringList(129)}"
                Return &H5
            Case $"{LanguageData.StringList(130)}"
                Return &H6
            Case $"{LanguageData.StringList(131)}"
                Return &H7
        End Select

    End Function

    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        ' The result label is reset to black with a progress message before the request goes out.
        Label48.ForeColor = Color.Black
        Label48.Text = $"{LanguageData.StringList(212)}..."
        Dim filterCmd As Byte
        Dim dataBuff(0) As Byte
        dataBuff(0) = &H3

        ' Unlike the other tests, the single byte &H3 goes straight to FillPacket without the
        ' FillTestDatabuff header.
        Dim dataSend As Byte() = FillPacket(filterCmd, dataBuff)
        Console.WriteLine($"C12巡回测试：{ByteToString(dataSend)}")
        SendData(dataSend)
    End Sub

    Private Sub BtnDimming_Click(sender As Object, e As EventArgs) Handles BtnDimming.Click
        ' The dialog shares FCsConfig so it sends through the same connection; it is shown modally
        ' and disposed once closed.
        Dim frmTemp As New FrmTest_C12_Dimming(FCsConfig, "C12调光")

        frmTemp.ShowDialog()
        frmTemp.Dispose()
    End Sub

End Class
