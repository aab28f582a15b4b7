' Test panel embedded in a host control that turns button clicks into test packets for relays,
' digital outputs, inputs, audio playback and a patrol test. Handlers build a payload, usually
' with FunctionModule.FillTestDatabuff, frame it in FillPacket according to the connection status,
' and pass it to SendData, which transmits through the FrmCSeriesConfig given to the constructor.
' Relay and output toggles keep per-channel state in two shared byte arrays, so each packet
' carries every channel of its kind.
Option Compare Text

Public Class FrmTest_C8
    Implements IFrmTest
    ''' <summary>
    ''' CTRL窗口
    ''' </summary>
    Public FCsConfig As FrmCSeriesConfig
    ''' <summary>
    ''' Every send and log call goes through FCsConfig, so it must be non-null before any button is
    ''' used.
    ''' </summary>
    Public Sub New(pathme As FrmCSeriesConfig)
        InitializeComponent()
        FCsConfig = pathme
    End Sub

    Private Sub MultiLanguageInfo()

    End Sub

    ''' <summary>
    ''' Fills the folder list so ComboBox10 has a selection before the audio test reads it.
    ''' </summary>
    Private Sub FrmTest_C5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MultiLanguageInfo()
        InitFolderItems()
    End Sub
    ''' <summary>
    ''' 显示主窗体
    ''' </summary>
    Public Sub ShowForm(ParentControl As Control) Implements IFrmTest.ShowForm
        ' TopLevel must be False before Parent is set, because Windows Forms rejects a top-level
        ' form as a child control.
        Me.FormBorderStyle = FormBorderStyle.None
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill
        Me.Parent = ParentControl
        Me.Show()
    End Sub
#Region "发送接口"
    ''' <summary>
    ''' Two bits per channel: 0 untouched, 1 on, 2 off; relay indexes outside 0 to 19 throw when the
    ''' array is read.
    ''' </summary>
    Private relayNumber As Byte() = {0, 0, 0, 0, 0} '继电器通道，每个字节表示4个通道
    ''' <summary>
    ''' Same two-bit encoding; only output indexes 0 to 7 fit in two bytes.
    ''' </summary>
    Private C12DONumber As Byte() = {0, 0} 'C12D0通道，每个字节表示4个通道
    ''' <summary>
    ''' Logs each packet in green as hex after it is handed to the configuration form.
    ''' </summary>
    Public Sub SendData(sendPacket As Byte())
        FCsConfig.SendTestData(sendPacket)
        FCsConfig.AppendTipText(String.Format("TX：{0}{1}", FunctionModule.ByteToString(sendPacket), vbCrLf), Color.Green)
    End Sub
    ''' <summary>
    ''' The cmd argument is ignored: when connected it becomes &amp;HD3 framed by
    ''' FCsConfig.FillSendData, otherwise &amp;H7 framed by FillModelsSerialPortTest; being ByVal,
    ''' the callers' cmd stays zero.
    ''' </summary>
    Public Function FillPacket(cmd As Byte, dataBuff As Byte()) As Byte()
        If FunctionModule._connectStatus Then
            cmd = &HD3
            dataBuff = FCsConfig.FillSendData(cmd, dataBuff)
        Else
            cmd = &H7
            dataBuff = FunctionModule.FillModelsSerialPortTest(cmd, dataBuff)
        End If
        Return dataBuff
    End Function

#End Region
#Region "C12_命令接口"
    Private Sub BtnRelay13_Click(sender As Object, e As EventArgs) Handles BtnRelay1.Click, BtnRelay2.Click, BtnRelay3.Click, BtnRelay4.Click, BtnRelay5.Click, BtnRelay6.Click, BtnRelay7.Click, BtnRelay8.Click, BtnRelay9.Click, BtnRelay10.Click, BtnRelay11.Click, BtnRelay12.Click, BtnRelay13.Click
        Dim btn = DirectCast(sender, Button)
        ' Channel index comes from the button's Tag by late binding, so each Tag must convert to
        ' Integer.
        Dim index As Integer = sender.tag
        ' Bits 0 or 2 read as off, so the first click on a relay switches it on.
        Dim status As Boolean = Not Me.GetRelayStatus(index)
        ' The whole shared array is returned and sent, so relays never clicked go out as 0.
        Dim number As Byte() = Me.GetRelayNumber(index, status)
        Dim model As Byte = &H2
        Dim group As Byte = &HF1
        Dim dataType As Byte = &H0
        Dim emSub As Byte = &H21

        Dim dataBuff As Byte() = FunctionModule.FillTestDatabuff(model, group, dataType, emSub, number)

        Dim cmd As Byte
        Dim sendPacket As Byte() = FillPacket(cmd, dataBuff)
        Console.WriteLine(String.Format("C12继电器测试：{0}", FunctionModule.ByteToString(sendPacket)))
        SendData(sendPacket)
        If status Then
            btn.BackColor = Color.Green
        Else
            btn.BackColor = Color.Transparent
        End If
    End Sub
    Private Function GetRelayStatus(index As Integer) As Boolean
        ' Shift binds tighter than And; for index 5 this reads byte 1, shifts it right by 2 and
        ' masks with 3.
        Dim value As Byte = (relayNumber(index \ 4) >> ((index Mod 4) * 2) And &H3)
        If value = 1 Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Function GetRelayNumber(number As Integer, start As Boolean) As Byte()
        If start Then
            ' Not binds tighter than And, and And tighter than Or, so this clears the channel's
            ' two bits then sets 01; index 5 on a zero byte gives &H04, and the off branch gives
            ' &H08.
            relayNumber(number \ 4) = relayNumber(number \ 4) And Not (3 << ((number Mod 4) * 2)) Or (1 << ((number Mod 4) * 2))
        Else
            relayNumber(number \ 4) = relayNumber(number \ 4) And Not (3 << ((number Mod 4) * 2)) Or (2 << ((number Mod 4) * 2))
        End If
        Return relayNumber
    End Function
    Private Sub BtnOutput1_Click(sender As Object, e As EventArgs) Handles BtnOutput1.Click, BtnOutput2.Click, BtnOutput3.Click, BtnOutput4.Click, BtnOutput5.Click
        Dim btn = DirectCast(sender, Button)
        Dim index As Integer = sender.tag
        ' Same toggle as the relays, on C12DONumber with emSub &H23.
        Dim status As Boolean = Not Me.GetC12DOStatus(index)
        Dim number As Byte() = Me.GetC12DONumber(index, status)
        Dim model As Byte = &H2
        Dim group As Byte = &HF1
        Dim dataType As Byte = &H0
        Dim emSub As Byte = &H23

        Dim dataBuff As Byte() = FunctionModule.FillTestDatabuff(model, group, dataType, emSub, number)

        Dim cmd As Byte
        Dim sendPacket As Byte() = FillPacket(cmd, dataBuff)
        Console.WriteLine(String.Format("C12输出测试：{0}", FunctionModule.ByteToString(sendPacket)))
        SendData(sendPacket)
        If status Then
            btn.BackColor = Color.Green
        Else
            btn.BackColor = Color.Transparent
        End If
    End Sub
    Private Function GetC12DOStatus(index As Integer) As Boolean
        Dim value As Byte = (C12DONumber(index \ 4) >> ((index Mod 4) * 2) And &H3)
        If value = 1 Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Function GetC12DONumber(number As Integer, start As Boolean) As Byte()
        If start Then
            C12DONumber(number \ 4) = C12DONumber(number \ 4) And Not (3 << ((number Mod 4) * 2)) Or (1 << ((number Mod 4) * 2))
        Else
            C12DONumber(number \ 4) = C12DONumber(number \ 4) And Not (3 << ((number Mod 4) * 2)) Or (2 << ((number Mod 4) * 2))
        End If
        Return C12DONumber
    End Function
    Private Sub BtnInputTest_Click(sender As Object, e As EventArgs) Handles BtnInputTest.Click
        Dim model As Byte = &H1
        Dim group As Byte = &HF1
        Dim dtType As Byte = 0
        Dim emSub As Byte = &H3
        ' Sends the header fields only, with no channel data.
        Dim dataBuff As Byte() = FunctionModule.FillTestDatabuff(model, group, dtType, emSub)

        Dim cmd As Byte
        Dim sendPacket As Byte() = FillPacket(cmd, dataBuff)
        Console.WriteLine(String.Format("C12输入测试：{0}", FunctionModule.ByteToString(sendPacket)))
        SendData(sendPacket)

    End Sub

    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        Dim model As Byte = 2
        ' C5MusicTest returns Object, so the result is cast back to a byte array.
        Dim sendData As Byte() = CType(C5MusicTest(), Byte())
        Dim dtype As Byte = &H15
        Dim group As Byte = &H1
        Dim dataBuff As Byte() = FunctionModule.FillTestDatabuff(model, dtype, group, &H22, sendData)

        Dim cmd As Byte
        Dim sendPacket As Byte() = FillPacket(cmd, dataBuff)
        Console.WriteLine(String.Format("音频测试：{0}", FunctionModule.ByteToString(sendPacket)))
        Me.SendData(sendPacket)
    End Sub

#End Region
#Region "C5-5G显示音频延时设置"
    ''' <summary>
    ''' Built at construction from localized strings 124 to 131; GetPlayFolder maps the same
    ''' strings, in this order, to codes 0 to 7.
    ''' </summary>
    Private _PlayFolder As String() =
           {String.Format("{0}", LanguageData.StringList(124)),
                   String.Format("{0}", LanguageData.StringList(125)),
                   String.Format("{0}", LanguageData.StringList(126)),
                   String.Format("{0}", LanguageData.StringList(127)),
                   String.Format("{0}", LanguageData.StringList(128)),
                   String.Format("{0}", LanguageData.StringList(129)),
                   String.Format("{0}", LanguageData.StringList(130)),
                   String.Format("{0}", LanguageData.StringList(131))
           }
    Private Sub InitFolderItems()
        ComboBox10.Items.Clear()
        ComboBox10.Items.AddRange(_PlayFolder)
        ' With eight entries loaded, the fifth (code 4) becomes the default.
        If ComboBox10.Items.Count > 4 Then ComboBox10.SelectedIndex = 4
    End Sub
    Private Function C5MusicTest()
        Dim folderText = GetPlayFolder(ComboBox10.Text)
        ' The hex round trip keeps the value, e.g. 12 becomes "&HC" and back to 12; values above
        ' 255 make CByte throw.
        Dim fileText = CByte(String.Format("&H{0}", Hex(NumericUpDown1.Value)))
        Dim sendData As New List(Of Byte)
        ' Payload is three bytes: &H7, folder code, file number.
        sendData.Add(&H7)
        sendData.Add(folderText)
        sendData.Add(fileText)
        Return sendData.ToArray
    End Function
    Private Function GetPlayFolder(text As String) As Byte
        ' Matching is case-insensitive under Option Compare Text; unmatched text returns the Byte
        ' default 0, the first folder's code.
        Select Case text
            Case String.Format("{0}", LanguageData.StringList(124))
                Return &H0
            Case String.Format("{0}", LanguageData.StringList(125))
                Return &H1
            Case String.Format("{0}", LanguageData.StringList(126))
                Return &H2
            Case String.Format("{0}", LanguageData.StringList(127))
                Return &H3
            Case String.Format("{0}", LanguageData.StringList(128))
                Return &H4
            Case String.Format("{0}", LanguageData.StringList(129))
                Return &H5
            Case String.Format("{0}", LanguageData.StringList(130))
                Return &H6
            Case String.Format("{0}", LanguageData.StringList(131))
                Return &H7
        End Select
    End Function
#End Region
#Region "C12巡回测试命令"
    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        Label48.ForeColor = Color.Black
        Label48.Text = String.Format("{0}...", LanguageData.StringList(212))
        Dim cmd As Byte
        ' This payload is the single byte 3, framed directly without FillTestDatabuff.
        Dim dataBuff(0) As Byte
        dataBuff(0) = 3
        Dim sendPacket As Byte() = FillPacket(cmd, dataBuff)
        Console.WriteLine(String.Format("C12巡回测试：{0}", FunctionModule.ByteToString(sendPacket)))
        SendData(sendPacket)
    End Sub

    Private Sub BtnDimming_Click(sender As Object, e As EventArgs) Handles BtnDimming.Click
        ' Modal dialog sharing this panel's configuration form; Using disposes it once closed.
        Using frmDm As New FrmTest_C12_Dimming(FCsConfig, "C8调光")
            frmDm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Required by IFrmTest; empty here.
    ''' </summary>
    Public Sub ShowForm1(parentControl As Control, ftext As String) Implements IFrmTest.ShowForm1
    End Sub
#End Region
End Class
