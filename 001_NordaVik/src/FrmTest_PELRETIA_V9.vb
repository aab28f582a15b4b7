' Drives a device test panel from button clicks: relay and output toggles, an input query, a sound
' playback request, a single-byte test start and a dimming dialog. Most handlers build fields with
' FillTestDatabuff, wrap them with FillPacket, and pass the result to SendData, which sends
' through the owning FrmCSeriesConfig and logs the bytes. Toggle state lives in two byte arrays
' packing two bits per channel, and the whole array is resent on every toggle. Option Compare Text
' makes the folder-name matching in GetPlayFolder case-insensitive.
Option Compare Text

Public Class FrmTest_PELRETIA_V9
    Implements IFrmTest

    ''' <summary>
    ''' Supplies sending, framing and the log window, and is set only by the constructor, so every
    ''' send path depends on it being non-null.
    ''' </summary>
    Public FCsConfig As FrmCSeriesConfig
    Public Sub New(pathme As FrmCSeriesConfig)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        FCsConfig = pathme
    End Sub


    ''' <summary>
    ''' Five bytes with two bits per relay and four relays per byte, so relay indices 0 to 19 fit;
    ''' 01 means on, 10 means off, and 00 (never toggled) reads as off.
    ''' </summary>
    Private relayNumber(4) As Byte
    Private Sub MultiLanguageInfo() '多语言设置
        Label7.Text = "V9" & LanguageData.StringList(133)
        '调光测试
        BtnDimming.Text = "V9" & LanguageData.StringList(134)

        Label34.Text = "V9" & LanguageData.StringList(115) 'IO 继电器控制
        Label36.Text = "V9" & LanguageData.StringList(116) 'C12输出
        Label35.Text = "V9" & LanguageData.StringList(117) 'C12输入
        Label40.Text = "V9" & LanguageData.StringList(119) '巡回测试
        Label37.Text = "V9" & LanguageData.StringList(118) '播放音效
        BtnInputTest.Text = LanguageData.StringList(120) '输入检测
        Label38.Text = LanguageData.StringList(121) '播放文件夹
        Label39.Text = LanguageData.StringList(122) '播放文件序号
        Button21.Text = LanguageData.StringList(123) '播放
        Button23.Text = LanguageData.StringList(119) '巡回测试
    End Sub

    Private Sub FrmTest_C5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MultiLanguageInfo()

        InitFolderItems()
    End Sub

    ''' <summary>
    ''' TopLevel must be False before Parent is set, because a top-level form cannot be added to
    ''' another control.
    ''' </summary>
    Public Sub ShowForm(parentControl As Control) Implements IFrmTest.ShowForm
        Me.FormBorderStyle = FormBorderStyle.None
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill

        Me.Parent = parentControl

        Me.Show()
    End Sub

    Public Sub SendData(sendPacket() As Byte)
        FCsConfig.SendTestData(sendPacket)
        FCsConfig.AppendTipText($"TX：{ByteToString(sendPacket)}{vbCrLf}", Color.Green)
    End Sub

    ''' <summary>
    ''' The incoming cmd is ignored and replaced: with _connectStatus true the buffer is framed by
    ''' FCsConfig.FillSendData with 211, otherwise by FillModelsSerialPortTest with 7.
    ''' </summary>
    Public Function FillPacket(cmd As Byte, dataBuff() As Byte) As Byte()
        If _connectStatus Then
            cmd = 211
            dataBuff = FCsConfig.FillSendData(cmd, dataBuff)
        Else
            cmd = 7
            dataBuff = FillModelsSerialPortTest(cmd, dataBuff)
        End If
        Return dataBuff
    End Function

#Region "C12 继电器测试"
    ''' <summary>
    ''' Toggles the relay whose index is the button's Tag, sends the entire packed state with
    ''' command type &amp;H21, then shows green for on.
    ''' </summary>
    Private Sub BtnRelay13_Click(sender As Object, e As EventArgs) Handles BtnRelay13.Click, BtnRelay12.Click, BtnRelay11.Click, BtnRelay10.Click, BtnRelay9.Click, BtnRelay8.Click, BtnRelay7.Click, BtnRelay6.Click, BtnRelay5.Click, BtnRelay4.Click, BtnRelay3.Click, BtnRelay2.Click, BtnRelay1.Click
        Dim cmd As Byte
        Dim btn As Button = sender
        ' Tag is converted late-bound, so each relay button needs a numeric Tag.
        Dim number As Integer = sender.tag
        Dim state As Boolean = Not GetRelayStatus(number)
        Dim sendData() As Byte = GetRelayNumber(number, state)

        Dim ctrl As Byte = &H2
        Dim targetAddr As Byte = &HF1
        Dim source As Byte = 0
        Dim cmdtype As Byte = &H21

        Dim cmdDataBuff() As Byte = FillTestDatabuff(ctrl, targetAddr, source, cmdtype, sendData)
        Dim sendPacket() As Byte = FillPacket(cmd, cmdDataBuff)
        Console.WriteLine($"C12继电器测试：{ByteToString(sendPacket)}")
        Me.SendData(sendPacket)

        If state = True Then
            btn.BackColor = Color.Green
        Else
            btn.BackColor = Color.Transparent
        End If
    End Sub

    Private Function GetRelayStatus(index As Integer) As Boolean '获取按钮状态
        ' Shift binds tighter than And, so this isolates the two bits for the index; only 01
        ' counts as on, so 00 and 10 both return False.
        Dim data As Byte = relayNumber(index \ 4) >> ((index Mod 4) * 2) And &H3
        If data = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function GetRelayNumber(number As Integer, start As Boolean) As Byte() '获取继电器测试数据
        If start Then
            ' Clears the two bits, then writes 01 (on) or 10 (off); e.g. number 6 uses byte 1 with
            ' shift 4, clearing &H30 and setting &H10 or &H20. The live array itself is returned
            ' and sent.
            relayNumber(number \ 4) = (relayNumber(number \ 4) And Not (&H3 << ((number Mod 4) * 2))) Or (&H1 << ((number Mod 4) * 2))
        Else
            relayNumber(number \ 4) = (relayNumber(number \ 4) And Not (&H3 << ((number Mod 4) * 2))) Or (&H2 << ((number Mod 4) * 2))
        End If
        Return relayNumber
    End Function
#End Region

#Region "IO输出测试"
    ''' <summary>
    ''' Two bytes using the same two-bit packing as relayNumber, room for output indices 0 to 7.
    ''' </summary>
    Dim C12DONumber(1) As Byte
    ''' <summary>
    ''' Same toggle flow as the relay handler, but on C12DONumber with command type &amp;H23.
    ''' </summary>
    Private Sub BtnOutput1_Click(sender As Object, e As EventArgs) Handles BtnOutput1.Click, BtnOutput2.Click, BtnOutput3.Click, BtnOutput4.Click, BtnOutput5.Click
        Dim cmd As Byte
        Dim btn As Button = sender
        Dim number As Integer = sender.tag
        Dim state As Boolean = Not GetC12DOStatus(number)
        Dim sendData() As Byte = GetC12DONumber(number, state)

        Dim ctrl As Byte = &H2
        Dim targetAddr As Byte = &HF1
        Dim source As Byte = 0
        Dim cmdtype As Byte = &H23

        Dim cmdDataBuff() As Byte = FillTestDatabuff(ctrl, targetAddr, source, cmdtype, sendData)
        Dim sendPacket() As Byte = FillPacket(cmd, cmdDataBuff)
        Console.WriteLine($"C12输出测试：{ByteToString(sendPacket)}")
        Me.SendData(sendPacket)

        If state = True Then
            btn.BackColor = Color.Green
        Else
            btn.BackColor = Color.Transparent
        End If
    End Sub

    Private Function GetC12DOStatus(index As Integer) As Boolean
        Dim data As Byte = C12DONumber(index \ 4) >> ((index Mod 4) * 2) And &H3
        If data = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function GetC12DONumber(number As Integer, start As Boolean) As Byte()
        If start Then
            C12DONumber(number \ 4) = (C12DONumber(number \ 4) And Not (&H3 << ((number Mod 4) * 2))) Or (&H1 << ((number Mod 4) * 2))
        Else
            C12DONumber(number \ 4) = (C12DONumber(number \ 4) And Not (&H3 << ((number Mod 4) * 2))) Or (&H2 << ((number Mod 4) * 2))
        End If
        Return C12DONumber
    End Function
#End Region

    ''' <summary>
    ''' A query with ctrl 1 and no data payload, unlike the toggle commands that use ctrl 2.
    ''' </summary>
    Private Sub BtnInputTest_Click(sender As Object, e As EventArgs) Handles BtnInputTest.Click
        Dim cmd As Byte

        Dim ctrl As Byte = &H1
        Dim targetAddr As Byte = &HF1
        Dim source As Byte = 0
        Dim cmdtype As Byte = &H3

        Dim cmdDataBuff() As Byte = FillTestDatabuff(ctrl, targetAddr, source, cmdtype)
        Dim sendPacket() As Byte = FillPacket(cmd, cmdDataBuff)
        Console.WriteLine($"C12输入测试：{ByteToString(sendPacket)}")
        SendData(sendPacket)
    End Sub

    ''' <summary>
    ''' Sends the playback request to address &amp;H15 from source 1 with command type &amp;H22,
    ''' carrying the three bytes from C5MusicTest.
    ''' </summary>
    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        Dim cmd As Byte


        Dim ctrl As Byte = &H2
        Dim targetAddr As Byte = &H15
        Dim source As Byte = &H1
        Dim cmdtype As Byte = &H22

        Dim playMusic() As Byte = C5MusicTest()

        Dim cmdDataBuff() As Byte = FillTestDatabuff(ctrl, targetAddr, source, cmdtype, playMusic)
        Dim sendPacket() As Byte = FillPacket(cmd, cmdDataBuff)
        Console.WriteLine($"音频测试：{ByteToString(sendPacket)}")
        SendData(sendPacket)
    End Sub

#Region "音效文件测试"
    Private Sub InitFolderItems()
        ComboBox10.Items.Clear()
        ComboBox10.Items.AddRange(_PlayFolder)
        ' Preselects the fifth folder; with the eight entries of _PlayFolder this check always
        ' passes.
        If ComboBox10.Items.Count > 4 Then
            ComboBox10.SelectedIndex = 4
        End If
    End Sub

    ''' <summary>
    ''' Each entry's position matches the folder code GetPlayFolder returns, so the order here must
    ''' stay aligned with that Select Case.
    ''' </summary>
    Private _PlayFolder() As String = New String() {$"{LanguageData.StringList(124)}",
                                                    $"{LanguageData.StringList(125)}",
                                                    $"{LanguageData.StringList(126)}",
                                                    $"{LanguageData.StringList(127)}",
                                                    $"{LanguageData.StringList(128)}",
                                                    $"{LanguageData.StringList(129)}",
                                                    $"{LanguageData.StringList(130)}",
                                                    $"{LanguageData.StringList(131)}"}

    ''' <summary>
    ''' Declared without a return type, so it returns Object holding a Byte array of marker 7,
    ''' folder code and file number.
    ''' </summary>
    Private Function C5MusicTest()
        Dim folder As Byte = GetPlayFolder(ComboBox10.Text)
        ' Formatting as hex and parsing back as a hex literal keeps the value, e.g. 12 becomes
        ' "&HC" and then 12; values above 255 make CByte throw.
        Dim num As Byte = CByte($"&H{Hex(NumericUpDown1.Value)}")

        Dim data As New List(Of Byte)
        data.Add(7)
        data.Add(folder)
        data.Add(num)

        Return data.ToArray
    End Function

    ''' <summary>
    ''' Text matching no entry leaves result at 0, the same code as the first folder.
    ''' </summary>
    Private Function GetPlayFolder(text As String) As Byte
        Dim result As Byte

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
#End Region

    ''' <summary>
    ''' Shows the in-progress text, then sends a one-byte payload &amp;H3 through FillPacket
    ''' directly, without the FillTestDatabuff fields.
    ''' </summary>
    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        Label48.ForeColor = Color.Black
        Label48.Text = $"{LanguageData.StringList(212)}..."

        Dim cmd As Byte
        Dim DataBuff(0) As Byte
        DataBuff(0) = &H3
        Dim sendPacket() As Byte = FillPacket(cmd, DataBuff)
        Console.WriteLine($"C12巡回测试：{ByteToString(sendPacket)}")
        SendData(sendPacket)
    End Sub

    ''' <summary>
    ''' The modal dialog shares FCsConfig for sending; it is disposed explicitly because closing a
    ''' ShowDialog form does not dispose it.
    ''' </summary>
    Private Sub BtnDimming_Click(sender As Object, e As EventArgs) Handles BtnDimming.Click
        Dim testForm As New FrmTest_C12_Dimming(FCsConfig, "V9调光")
        testForm.ShowDialog()
        testForm.Dispose()
    End Sub

    Public Sub ShowForm1(parentControl As Control, ftext As String) Implements IFrmTest.ShowForm1
    End Sub
End Class
