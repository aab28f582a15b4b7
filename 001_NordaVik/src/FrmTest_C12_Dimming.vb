''' <summary>
''' Builds a dimming test panel whose rows depend on the form title ("C12调光", "C8调光" or "V9调光") and
''' sends dimming packets through the owning config form. On load, one checkbox, scroll bar and
''' number box are created per channel and stored in a dictionary keyed by channel index. Moving a
''' slider or typing a number keeps the pair in step, and each slider change builds a frame from the
''' channel's value and sends it. The title string picks both the row count and which variant form's
''' FillPacket wraps the frame, so it must match one of those literals exactly.
''' </summary>
Public Class FrmTest_C12_Dimming
    Public FCsConfig As FrmCSeriesConfig
    Public Sub New(pathme As FrmCSeriesConfig, Optional frtile As String = "C12调光")

        Text = frtile
        ' 此为设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        FCsConfig = pathme
        ' InitializeComponent can overwrite Text with the designer value, so the title is set
        ' again here; every later branch compares against this title.
        Me.Text = frtile
    End Sub
    Private Sub MultiLanguageInfo()
        '  3   测试配置  			132
        ' 4  调光						133
        Me.Text = LanguageData.StringList(132) & LanguageData.StringList(133)
        GroupBox1.Text = LanguageData.StringList(133)
    End Sub
    Private _Dimming As New Dictionary(Of Integer, C12Test_DimmingBLL)
    Private Sub FrmTest_C12_Dimming_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitDimmingLoadInfo()
    End Sub
    Public Sub SendData(sendPacket() As Byte)
        ' Sends the packet, then logs it in the owner's tip box as green text ending in CR LF.
        FCsConfig.SendTestData(sendPacket)
        FCsConfig.AppendTipText($"TX：{ByteToString(sendPacket)}{Chr(13) & Chr(10)}", Color.Green)
    End Sub
    Private Sub InitDimmingLoadInfo()
        ' Rows are added with Dictionary.Add, so a second pass would throw on duplicate keys; this
        ' guard keeps the build to one run.
        If _Dimming.Count > 0 Then Exit Sub
        Dim number As Integer = 12  '默认创建12个
        If Me.Text.Equals("C12调光") Then
            number = 12
        ElseIf Me.Text.Equals("C8调光") Then
            number = 4
            C8_ComboBox.Visible = True
            C8_Label.Visible = True
            C8_TextBox1.Visible = True
            C8_ComboBox.SelectedIndex = 0
        ElseIf Me.Text.Equals("V9调光") Then
            number = 8
        End If
        ' Index 0 is an "ALL" row whose controls are hidden, and channels are numbered from 1.
        ' Each row sits at y = 56 + i * 32, so row 3 is at 152.
        For i As Integer = 0 To number
            Dim led As New CheckBox()
            led.Name = "LED_Tip" & i
            led.Parent = GroupBox1
            led.Size = New Size(40, 20)
            led.Location = New Point(26, 56 + i * (led.Height + 12))
            led.Font = New Font("Arial", 9, FontStyle.Bold)
            led.ForeColor = Color.Green
            If i = 0 Then
                led.Text = "ALL"
                led.Visible = False
            Else
                led.Text = $"L{i}"
            End If
            led.Tag = i

            Dim led_bar As New HScrollBar()
            If i = 0 Then
                led_bar.Visible = False
            End If
            led_bar.Name = "LED_Bar" & i
            led_bar.Parent = GroupBox1
            led_bar.Size = New Size(215, 20)
            led_bar.Location = New Point(75, 56 + i * (led.Height + 12))
            led_bar.Tag = i
            ' With the default LargeChange of 10, users can drag the bar up to 109 - 10 + 1 = 100,
            ' which matches the number box's default ceiling.
            led_bar.Maximum = 109
            AddHandler led_bar.ValueChanged, AddressOf HScrollBar1_ValueChanged

            Dim led_Input As New NumericUpDown()
            If i = 0 Then
                led_Input.Visible = False
            End If
            led_Input.Name = "LED_Num" & i
            led_Input.Parent = GroupBox1
            led_Input.Size = New Size(45, 21)
            led_Input.Location = New Point(304, 58 + i * (led.Height + 12))
            led_Input.Tag = i
            AddHandler led_Input.ValueChanged, AddressOf NumericUpDown1_ValueChanged

            ' The shared Tag value i is the key the change handlers use to find this row.
            _Dimming.Add(i, New C12Test_DimmingBLL() With {.Dimming = led, .DimmingVal = led_bar, .DimmingInputVal = led_Input})
        Next
    End Sub
    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs)
        Dim num As NumericUpDown = CType(sender, NumericUpDown)
        Dim index As Integer = sender.tag
        If Not _Dimming.ContainsKey(index) Then Exit Sub
        ' Setting the bar raises its own ValueChanged, and that handler sends the packet. Typing a
        ' number therefore also sends one.
        _Dimming(index).DimmingVal.Value = Convert.ToInt32(num.Value)
    End Sub
    Private Sub HScrollBar1_ValueChanged(sender As Object, e As EventArgs)
        Dim hscroll As HScrollBar = CType(sender, HScrollBar)
        Dim index As Integer = sender.tag
        If Not _Dimming.ContainsKey(index) Then Exit Sub
        ' The number box already holds this value when the change came from it, so no further
        ' event fires and the two controls don't loop.
        _Dimming(index).DimmingInputVal.Value = hscroll.Value
        SendDimming(index)
    End Sub

    Private Sub SendDimming(Index As Integer)
        ' Each send waits 200 ms on the calling thread before the frame is built.
        Threading.Thread.Sleep(200)
        If Not _Dimming.ContainsKey(Index) Then Exit Sub
        '    BC -1第76 77帧
        Call DimmingDataBuff(Index)
        uploadtimer_dimming = Now
    End Sub
    Private uploadtimer_dimming As DateTime
    Private Sub DimmingDataBuff(Index As Integer)
        '    BC -1第76 77帧
        Dim MotherDevice As Byte
        Dim FrameType As Byte = &H2
        Dim Command As Byte = &H18    'c12调光指令
        Dim ProtocolV As Byte = &H0
        Dim DeviceSN As Byte = &H21
        ' Starts from [channel, brightness, 1]; the C8 branches rearrange these three bytes.
        Dim Data() As Byte = DimmingParam(Index)
        Dim DeviceData() As Byte = FillTestDatabuff(FrameType, Command, ProtocolV, DeviceSN, Data)
        Dim newPacket() As Byte
        If Me.Text.Equals("C12调光") Then
            newPacket = FCsConfig._pelretiaC12TestForm.FillPacket(MotherDevice, DeviceData)
            Console.WriteLine($"C12调光测试：{ByteToString(newPacket)}")
        ElseIf Me.Text.Equals("V9调光") Then
            newPacket = FCsConfig._pelretiaV9TestForm.FillPacket(MotherDevice, DeviceData)
            Console.WriteLine($"C12调光测试：{ByteToString(newPacket)}")
        ElseIf Me.Text.Equals("C8调光") Then
            ' The combo handler writes "0" into the box whenever item 0 is chosen, so this branch
            ' runs for the first combo item.
            If C8_ComboBox.SelectedIndex = 0 AndAlso C8_TextBox1.Text.Equals("0") Then
                ' 原来的C12得调光指令 第一个byte 是 小于时总开关 大于时是调光时间 调光得时候加个1
                ' C8
                Command = &H30
                ProtocolV = &H1
                DeviceSN = CType(Index, Byte)
                ' With channel 3 at brightness 50, Data becomes [0, 1, 50].
                Data(0) = 0
                Data(2) = Data(1)
                Data(1) = 1
                DeviceData = FillTestDatabuff(FrameType, Command, ProtocolV, DeviceSN, Data)
                newPacket = FCsConfig._pelretiaC8TestForm.FillPacket(MotherDevice, DeviceData)
                Console.WriteLine($"C12调光测试：{ByteToString(newPacket)}")
            Else
                ' C8 独有的调光指令
                Command = &H32
                ProtocolV = &H0
                Dim _C8deviceid As Integer = ProtocolV
                ' If parsing fails, TryParse sets the value to 0. Addresses above 255 do not fit
                ' in one byte, so no packet is sent for them.
                Integer.TryParse(C8_TextBox1.Text, _C8deviceid)
                If _C8deviceid > Byte.MaxValue Then Exit Sub
                ProtocolV = CType(_C8deviceid, Byte)

                ' The channel index goes into the serial-number byte, and the typed address goes
                ' into the protocol byte.
                DeviceSN = CType(Index, Byte)
                Data(0) = 0
                Data(2) = Data(1)
                Data(1) = 0
                ' A checked row makes Data [0, 1, brightness]; an unchecked row makes it [0, 2,
                ' brightness].
                If _Dimming(Index).Dimming.Checked Then
                    Data(1) = 1
                Else
                    Data(1) = 2
                End If
                DeviceData = FillTestDatabuff(FrameType, Command, ProtocolV, DeviceSN, Data)
                newPacket = FCsConfig._pelretiaC8TestForm.FillPacket(MotherDevice, DeviceData)
                Console.WriteLine($"C12调光测试：{ByteToString(newPacket)}")
            End If
        Else
            ' This branch covers any title other than the three known ones, and it uses the C8
            ' form's packet wrapper.
            newPacket = FCsConfig._pelretiaC8TestForm.FillPacket(MotherDevice, DeviceData)
            Console.WriteLine($"C12调光测试：{ByteToString(newPacket)}")
        End If
        SendData(newPacket)
    End Sub

    Private Function DimmingParam(Index As Integer) As Byte()
        Dim num As Byte() = New Byte(2) {}  '路数号（0-255），亮度（越大越亮），模式
        ' Assigning the Integer to a Byte converts it implicitly and would overflow above 255.
        ' Channel indices here stay at 12 or below.
        num(0) = Index
        num(1) = Convert.ToByte(_Dimming(Index).DimmingInputVal.Value)
        num(2) = 1

        Return num
    End Function

    Private Sub FrmTest_C12_Dimming_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles C8_TextBox1.KeyPress
        ' Only digits and backspace get through. Pasted text isn't checked here, but a failed
        ' parse turns into 0 when the packet is built.
        e.Handled = Not ("0123456789" & vbBack).Contains(e.KeyChar)
    End Sub

    Private Sub C8_ComboBox_TextChanged(sender As Object, e As EventArgs) Handles C8_ComboBox.TextChanged
        If C8_ComboBox.SelectedIndex = 0 Then
            C8_TextBox1.Enabled = False
            ' The Integer 0 becomes the string "0", which is the exact text the send path checks.
            C8_TextBox1.Text = 0
        Else
            C8_TextBox1.Enabled = True
        End If
    End Sub
End Class
