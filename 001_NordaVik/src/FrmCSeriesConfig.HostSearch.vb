' Builds and sends the command packets of a host configuration form: device list upload, MAC
' setting, serial test flags and the periodic host search, plus the grid, local address and
' upgrade-file selection that go with them. Payloads are assembled as byte lists, wrapped with a
' command code by FillSendData and sent over UDP, or through SendPortData for the test flags. Host
' searching runs on a background thread that sends a read command every few seconds and shows its
' countdown in Button25's text; Button25's TextChanged handler ends the search when the count
' reaches zero. Form fields such as _RemoteIP, _RemotePort, _localIP, _IsOK, _UpgradeType and the
' search flags carry state between the UI handlers and these senders. Option Compare Text makes
' String = and Select Case comparisons in this file case-insensitive.
Option Compare Text
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Text
Partial Public Class FrmCSeriesConfig
    Inherits System.Windows.Forms.Form
    '设置设备信息
    Private Function SelectDevListData(dtTable As DataTable)
        ' First header byte is the packet count, (Rows + 1) \ 2, so 5 rows gives 3 and 4 rows 2.
        ' The second byte is this packet's 1-based index, raised after each full pair.
        Dim ListNum As Integer = (dtTable.Rows.Count + 1) \ 2
        Dim ListIndex As Integer = 1
        Dim devSetList As New List(Of Byte)
        devSetList.Add(ListNum)
        devSetList.Add(ListIndex)
        Dim setIndex As Integer = 0

        ' Each row becomes a fixed 240-byte record: six single-byte fields, 64 reserved zero
        ' bytes, then 16 bytes of model text, 16 of name and 138 of remarks. Two records share one
        ' packet, so a full packet is 2 + 480 = 482 bytes.
        For Each row As DataRow In dtTable.Rows

            ' The leading byte of every record is fixed at zero.
            devSetList.Add(0)
            devSetList.Add(GetDevTypeToByte(row("DevType")))
            ' Address here and protocol below are added as Object and converted to Byte on the way
            ' in, so a value above 255 raises an OverflowException.
            devSetList.Add(row("DevAddress"))
            devSetList.Add(GetDevBaudToByte(row("DevBaud")))
            ' The port is sent as its position in _devPorts; a port not found there is sent as 0,
            ' the same byte as the first entry.
            If _devPorts.Contains(row("DevPort")) Then
                devSetList.Add(_devPorts.ToList.IndexOf(row("DevPort")))
            Else
                devSetList.Add(0)
            End If
            devSetList.Add(row("DevProtocol"))
            ' 64 zero bytes keep the text fields at fixed offsets in the record.
            For nIndex = 1 To 64
                devSetList.Add(0)
            Next
            Dim devTypeNumber(15) As Byte
            ' Text fields are UTF-8, cut at 16 bytes and zero-padded; a Chinese character takes 3
            ' bytes, so at most five fit whole.
            Dim devNum As Byte() = System.Text.Encoding.UTF8().GetBytes(row("DevTypeNumber"))
            Array.Copy(devNum, 0, devTypeNumber, 0, Math.Min(devNum.Length, 16))
            devSetList.AddRange(devTypeNumber)
            Dim devName(15) As Byte
            Dim devNameList As Byte() = System.Text.Encoding.UTF8().GetBytes(row("DevName"))
            Array.Copy(devNameList, 0, devName, 0, Math.Min(devNameList.Length, 16))
            devSetList.AddRange(devName)
            ' The remarks field is a fixed 138-byte block, zero-padded after the encoded text.
            Dim remarks(137) As Byte
            Dim remarksList As Byte() = System.Text.Encoding.UTF8().GetBytes(row("Remarks"))
            Array.Copy(remarksList, 0, remarks, 0, remarksList.Length)
            devSetList.AddRange(remarks)
            setIndex += 1
            ' After every second record the packet is sent and the list restarts with the same
            ' count byte and the next index; e.g. 3 rows send [2,1,two records] and then [2,2,one
            ' record].
            If setIndex = 2 Then
                SendDevlistData(devSetList.ToArray)
                setIndex = 0
                ListIndex += 1
                devSetList.Clear()
                devSetList.Add(ListNum)
                devSetList.Add(ListIndex)
            End If
        Next

        ' An odd row count leaves one record buffered, which goes out here as a shorter 242-byte
        ' packet. With zero rows ListNum is 0 and nothing is sent.
        If setIndex > 0 Then
            SendDevlistData(devSetList.ToArray)
        End If
        ' Returns the list as it ends: the last odd packet, or only the two header bytes after an
        ' even count, e.g. [0,1] for an empty table.
        Return devSetList
    End Function

    ''' <summary>
    ''' Frames one device-list packet under command &amp;HD2, sends it by UDP, and clears
    ''' _SetConfigSign after each packet.
    ''' </summary>
    Private Sub SendDevlistData(data As Byte())
        Dim cmd As Byte = &HD2
        Dim sendData As Byte() = FillSendData(cmd, data)
        SendUDPData(sendData)
        _SetConfigSign = False
    End Sub
    ''' <summary>
    ''' 设备类型转成字节
    ''' </summary>
    ''' <param name="devType"></param>
    ''' <returns></returns>
    Private Function GetDevTypeToByte(devType As String) As Byte
        ' Maps a device type's display text to its protocol byte; the number before the underscore
        ' equals the byte returned, e.g. "13_窗帘" gives &HD. Unknown text falls back to 0, the same
        ' byte as the invalid-device entry, and Latin letters such as RCU or PWM match in any
        ' case.
        Select Case devType
            Case "0_无效设备"
                Return &H0
            Case "1_电继电器"
                Return &H1
            Case "2_继电器输入状态"
                Return &H2
            Case "3_继电器输出状态"
                Return &H3
            Case "4_服务信息"
                Return &H4
            Case "5_干节点窗帘"
                Return &H5
            Case "6_开关指示灯"
                Return &H6
            Case "7_空调1"
                Return &H7
            Case "8_红外感应"
                Return &H8
            Case "9_空气质量检测设备"
                Return &H9
            Case "10_插卡取电"
                Return &HA
            Case "11_地暖"
                Return &HB
            Case "12_RCU设备网络"
                Return &HC
            Case "13_窗帘"
                Return &HD
            Case "14_继电器"
                Return &HE
            Case "15_红外发送"
                Return &HF
            Case "16_直流调光"
                Return &H10
            Case "17_可控硅调光"
                Return &H11
            Case "18_灯带"
                Return &H12
            Case "19_中控"
                Return &H13
            Case "20_微信锁"
                Return &H14
            Case "21_背景音乐"
                Return &H15
            Case "22_房态下发"
                Return &H16
            Case "23_主机本地调光"
                Return &H17
            Case "24_PWM调光"
                Return &H18
            Case "25_LED调光"
                Return &H19
            Case "26_RCU电源"
                Return &H1A
            Case "27_A9IO开关"
                Return &H1B
            Case "28_A9IO扩展"
                Return &H1C
            Case "29_A9IO电源"
                Return &H1D
            Case "30_无线网关轮询"
                Return &H1E
            Case "31_无线网关主动"
                Return &H1F
            Case Else
                Return &H0
        End Select
    End Function
    ''' <summary>
    ''' 设备类型转成字符串
    ''' </summary>
    ''' <param name="devTypeBy"></param>
    ''' <returns></returns>
    Private Function GetDevTypeToString(devTypeBy As Byte) As String
        ' Reverse lookup for display: the returned text has no numeric prefix, so it cannot be
        ' passed back into GetDevTypeToByte. Byte 0 and unmatched bytes keep the number in the
        ' text, e.g. &H25 shows as 未知设备-37. &HF1 and &HF2 have names here but no entry in the
        ' forward table.
        Select Case devTypeBy
            Case &H0
                Return $"无效设备-{devTypeBy}"
            Case &H1
                Return "电继电器"
            Case &H2
                Return "继电器输入状态"
            Case &H3
                Return "继电器输出状态"
            Case &H4
                Return "服务信息"
            Case &H5
                Return "干节点窗帘"
            Case &H6
                Return "开关指示灯"
            Case &H7
                Return "空调"
            Case &H8
                Return "红外感应"
            Case &H9
                Return "空气质量检测设备"
            Case &HA
                Return "插卡取电"
            Case &HC
                Return "RCU设备网络"
            Case &HD
                Return "窗帘"
            Case &HE
                Return "继电器"
            Case &HF
                Return "红外发送"
            Case &H10
                Return "直流调光"
            Case &H11
                Return "可控硅调光"
            Case &H12
                Return "灯带"
            Case &H13
                Return "中控"
            Case &H14
                Return "微信锁"
            Case &H15
                Return "背景音乐"
            Case &H16
                Return "房态下发"
            Case &H17
                Return "主机本地调光"
            Case &H18
                Return "PWM调光"
            Case &H19
                Return "LED调光"
            Case &H1A
                Return "RCU电源"
            Case &H1B
                Return "A9IO开关"
            Case &H1C
                Return "A9IO扩展"
            Case &H1D
                Return "A9IO电源"
            Case &H1E
                Return "无线网关轮询"
            Case &H1F
                Return "无线网关主动"
            Case &HF2
                Return "PC测试"
            Case &HF1
                Return "C5IO"
            Case Else
                Return $"未知设备-{devTypeBy}"
        End Select
    End Function
    ''' <summary>
    ''' 获取波特率转成字节
    ''' </summary>
    ''' <param name="devBaud"></param>
    ''' <returns></returns>
    Private Function GetDevBaudToByte(devBaud As String) As Byte
        ' Baud codes are not in rate order: 9600 through 115200 take 1 to 7, then 4800 is 8 and
        ' 2400 is 9. Any other text, including an empty one, gives 0.
        Select Case devBaud
            Case "9600"
                Return &H1
            Case "14400"
                Return &H2
            Case "19200"
                Return &H3
            Case "38400"
                Return &H4
            Case "56000"
                Return &H5
            Case "57600"
                Return &H6
            Case "115200"
                Return &H7
            Case "4800"
                Return &H8
            Case "2400"
                Return &H9
            Case Else
                Return &H0
        End Select
    End Function

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click

    End Sub

    ''' <summary>
    ''' 填充读取配置数据
    ''' </summary>
    ''' <returns></returns>
    Private Function FillReadConfigData() As Byte()
        ' Returns a constant 17-byte block with function code 4 first; it takes no input, and the
        ' field comments below name each byte.
        Dim functionCode As Byte = &H4
        Dim data As New List(Of Byte)
        data.Add(functionCode)
        '客户高8位
        data.Add(&H34)
        '客户低8位
        data.Add(&H0)
        '硬件版本高8位
        data.Add(&H0)
        '硬件版本低8位
        data.Add(&H0)
        '主板供应商
        data.Add(&H3C)
        '主板供应商
        data.Add(&H0)
        '主板供应商
        data.Add(&H0)
        '完整性状态
        data.Add(&H0)
        '入网模式
        data.Add(&H40)
        '入网模式
        data.Add(&H0)
        '入网模式
        data.Add(&H0)
        '入网模式
        data.Add(&H0)
        '通道设备开关状态都使能
        data.Add(&H44)
        data.Add(&H0)
        data.Add(&H0)
        data.Add(&H0)
        Return data.ToArray
    End Function
    ''' <summary>
    ''' _IsOK is read after the dialog closes, and only when it is True is the MAC sent under
    ''' command &amp;H31. Resetting it to False means the next dialog must set it again before
    ''' another send.
    ''' </summary>
    Private Sub SetMAC()
        Dim frmMAC As New FrmMACDialog(Me)
        frmMAC.ShowMyDialog()
        If _IsOK Then
            Dim macAddress As Byte() = frmMAC.GetMACAddress
            Dim functionCode As Byte = &H31
            Dim data As Byte() = FillMACIssuedData(macAddress)
            Dim sendData As Byte() = FillSendData(functionCode, data)
            SendUDPData(sendData)
            Console.WriteLine($"设置mac：{ByteToString(sendData)}")
            _IsOK = False
        End If
    End Sub
    ''' <summary>
    ''' 填充数据
    ''' </summary>
    ''' <returns></returns>
    Public Function FillMACIssuedData(data As Byte())
        ' Prefixes the MAC bytes with the fixed five bytes 01 14 00 00 00, so a 6-byte MAC yields
        ' an 11-byte payload.
        Dim packageData As New List(Of Byte)
        packageData.Add(&H1)
        packageData.Add(&H14)
        packageData.Add(&H0)
        packageData.Add(&H0)
        packageData.Add(&H0)
        packageData.AddRange(data)
        Return packageData.ToArray
    End Function
    ''' <summary>
    ''' BtnMAC and Button20 both run the same SetMAC flow.
    ''' </summary>
    Private Sub BtnMAC_Click(sender As Object, e As EventArgs) Handles BtnMAC.Click
        SetMAC()
    End Sub

    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        SetMAC()
    End Sub

    ''' <summary>
    ''' Each of the five test toggles sends command type 9 through the serial path with one flag
    ''' byte: 1, 2, 4, 8 or 16 for boxes 1 to 5, or 0 when unchecked. Every packet carries only its
    ''' own box's bit, so unchecking any box sends 0 whatever the other boxes show.
    ''' </summary>
    Private Sub SystemInfo()
        Dim commandType As Byte = &H9
        Dim data(0) As Byte
        If CheckBox1.Checked Then
            data(0) = &H1
        Else
            data(0) = &H0
        End If
        Dim commandData = FillModelsSerialPortTest(commandType, data)
        SendPortData(commandData)
    End Sub
    Private Sub NetworkInfo()
        Dim commandType As Byte = &H9
        Dim data(0) As Byte
        If CheckBox2.Checked Then
            data(0) = &H2
        Else
            data(0) = &H0
        End If
        Dim commandData = FillModelsSerialPortTest(commandType, data)
        SendPortData(commandData)
    End Sub


    Private Sub EquipmentInfo()
        Dim commandType As Byte = &H9
        Dim data(0) As Byte
        If CheckBox3.Checked Then
            data(0) = &H4
        Else
            data(0) = &H0
        End If
        Dim commandData = FillModelsSerialPortTest(commandType, data)
        SendPortData(commandData)
    End Sub
    Private Sub LogicalInfo()
        Dim commandType As Byte = &H9
        Dim data(0) As Byte
        If CheckBox4.Checked Then
            data(0) = &H8
        Else
            data(0) = &H0
        End If
        Dim commandData = FillModelsSerialPortTest(commandType, data)
        SendPortData(commandData)
    End Sub
    Private Sub TemporaryInfo()
        Dim commandType As Byte = &H9
        Dim data(0) As Byte
        If CheckBox5.Checked Then
            data(0) = &H10
        Else
            data(0) = &H0
        End If
        Dim commandData = FillModelsSerialPortTest(commandType, data)
        SendPortData(commandData)
    End Sub
    ''' <summary>
    ''' 勾选系统
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' CheckedChanged fires on any change of the box, so setting Checked from code also sends
        ' the flag.
        SystemInfo()
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        NetworkInfo()
    End Sub

    ''' <summary>
    ''' 勾选设备
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        EquipmentInfo()
    End Sub
    ''' <summary>
    ''' 勾选逻辑配置
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        LogicalInfo()
    End Sub
    ''' <summary>
    ''' 勾选临时添加配置
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged
        TemporaryInfo()
    End Sub
    ''' <summary>
    ''' 初始化主机列表
    ''' </summary>
    Private Sub InitRCUHostsTablesData()
        ' Resets GrdRCUHost to a single header row; the column count comes from _colNames, and
        ' because column 0 is the row-number column, header text starts at index 1.
        GrdRCUHost.DisplayRowNumber = True
        GrdRCUHost.Cols = _colNames.Length
        GrdRCUHost.Rows = 1

        Dim x As Integer
        For x = 1 To GrdRCUHost.Cols - 1 Step 1
            With GrdRCUHost.Cell(0, x)
                .Text = _colNames(x)
                .BackColor = Color.LightGray
                .ForeColor = Color.Blue
                .Font = New Font("Arial", 9, FontStyle.Bold)
            End With

            ' Optional columns are shown or hidden by zero width according to their checkboxes.
            ' This block runs on every pass, so a width set for one of these columns by the
            ' per-column branch below is overwritten on later passes, and the checkbox decides the
            ' final width unless that column is the last one.
            If CBoPort.Checked Then
                GrdRCUHost.Column(19).Width = 40
            Else
                GrdRCUHost.Column(19).Width = 0
            End If

            If CheckBox16.Checked Then
                GrdRCUHost.Column(23).Width = 90
            Else
                GrdRCUHost.Column(23).Width = 0
            End If

            If CheckBox21.Checked Then
                GrdRCUHost.Column(21).Width = 90
            Else
                GrdRCUHost.Column(21).Width = 0
            End If

            If CheckBox20.Checked Then
                GrdRCUHost.Column(20).Width = 90
            Else
                GrdRCUHost.Column(20).Width = 0
            End If

            If CheckBox19.Checked Then
                GrdRCUHost.Column(22).Width = 110
            Else
                GrdRCUHost.Column(22).Width = 0
            End If

            If CBoLock.Checked Then
                GrdRCUHost.Column(26).Width = 40
            Else
                GrdRCUHost.Column(26).Width = 0
            End If

            If CBoMandateDate.Checked Then
                GrdRCUHost.Column(27).Width = 120
            Else
                GrdRCUHost.Column(27).Width = 0
            End If

            If CBoMandateEnd.Checked Then
                GrdRCUHost.Column(28).Width = 120
            Else
                GrdRCUHost.Column(28).Width = 0
            End If

            If CheckBox18.Checked Then
                GrdRCUHost.Column(9).Width = 200 '所属房间
            Else
                GrdRCUHost.Column(9).Width = 0
            End If

            ' Width is chosen by column index, e.g. 14 and 15 get 240, 9 and 25 get 200, and
            ' unlisted columns 70; every column is centred.
            With GrdRCUHost.Column(x)
                If x = 6 Then
                    .Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter
                    .Width = 110
                ElseIf x = 13 OrElse x = 12 OrElse x = 29 OrElse x = 30 OrElse x = 27 OrElse x = 28 OrElse x = 24 Then
                    .Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter
                    .Width = 120
                ElseIf x = 9 OrElse x = 25 Then
                    .Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter
                    .Width = 200
                ElseIf x = 8 Then
                    .Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter
                    .Width = 90
                ElseIf x = 3 OrElse x = 11 Then
                    .Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter
                    .Width = 60
                ElseIf x = 2 Then
                    .Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter
                    .Width = 100
                ElseIf x = 1 Then
                    .Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter
                    .Width = 40
                ElseIf x = 31 Then
                    .Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter
                    .Width = 100
                ElseIf x = 14 Then
                    .Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter
                    .Width = 240
                ElseIf x = 15 Then
                    .Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter
                    .Width = 240
                Else
                    .Alignment = FlexCell.AlignmentEnum.flexAlignCenterCenter
                    .Width = 70
                End If
            End With
            ' Column 1 holds a checkbox in each row.
            If x = 1 Then
                With GrdRCUHost.Column(x)
                    .CellType = FlexCell.CellTypeEnum.flexCTCheckbox
                End With
            End If
        Next
        '设置序号栏的宽度
        GrdRCUHost.Column(0).Width = 25
        '设置不能选中行
        GrdRCUHost.SelectionMode = FlexCell.SelectionModeEnum.flexSelectionByCell
        '隐藏第十六列
        GrdRCUHost.Column(16).Visible = False
        '冻结列
        GrdRCUHost.FrozenCols = 7
        '客户允许排序
        GrdRCUHost.AllowUserSort = True
    End Sub

    ''' <summary>
    ''' Selecting the first entry changes the combo text, which runs CboLocalIPInfo_TextChanged, so
    ''' filling the list also picks a local port and resets the connection.
    ''' </summary>
    Private Sub InitLocalNetWorkInfo()
        CboLocalIPInfo.Items.Clear()
        CboLocalIPInfo.Items.AddRange(GetLocalIp().ToArray)
        If CboLocalIPInfo.Items.Count > 0 Then
            CboLocalIPInfo.SelectedIndex = 0
        End If
    End Sub


    ''' <summary>
    ''' IP地址选择
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CboLocalIPInfo_TextChanged(sender As Object, e As EventArgs) Handles CboLocalIPInfo.TextChanged
        ' TextChanged also fires on every typed character, so each edit picks a fresh random local
        ' port and closes the current socket through ConnNetWork.
        _localIP = CboLocalIPInfo.Text
        _localPort = GetRandomPort()
        ConnNetWork()
    End Sub

    ''' <summary>
    ''' Tears down only when a connection is marked and a socket exists; the flags are cleared
    ''' before Close, so code reading them sees the link as down first. UpdataConnectStatus runs in
    ''' every case.
    ''' </summary>
    Public Sub ConnNetWork()
        If _connectStatus AndAlso _socket IsNot Nothing Then
            _connectStatus = False
            _isReceiving = False
            _isNetWork = False
            If _socket.Connected Then _socket.Shutdown(SocketShutdown.Both)
            _socket.Close()
        End If
        UpdataConnectStatus()
    End Sub
    ''' <summary>
    ''' 勾选那个端口发送，就用哪个端口，如果不勾选那就用网口
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged
        ' Only the caption changes here; Button25_Click reads Checked to choose between broadcast
        ' and the selected local address.
        If CheckBox6.Checked Then
            CheckBox6.Text = LanguageData.StringList(38)
        Else
            CheckBox6.Text = LanguageData.StringList(39)
        End If
    End Sub
    ''' <summary>
    ''' 扫描主机，显示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        If CheckBox6.Checked Then
            _RemoteIP = IPAddress.Parse("255.255.255.255")
            _RemotePort = 3341
        Else
            Dim NetWorkIP = LocalIPInfo()
            _RemoteIP = NetWorkIP
            _RemotePort = 3341
        End If
        ShowTestModels("")
        _countMatching = 0
        Panel2.Visible = False
        Panel1.BringToFront()
        Panel1.Visible = True
        If Button25.Text = LanguageData.StringList(37) Then
            ' Starting closes the current socket, clears found hosts and the grid, sets the search
            ' flags, and runs SearchHosts on a new thread with the grid disabled until the search
            ' ends.
            ConnNetWork()
            _hostsList.Clear()
            '初始化
            InitRCUHostsTablesData()
            _RCUSearchIndex = 1
            _searchHost = False
            _searchHosts = True
            _isShowCol = True
            GrdRCUHost.Enabled = False
            Console.WriteLine($"SearchHosts")
            _BtnTextThread = New Threading.Thread(New Threading.ThreadStart(AddressOf SearchHosts))
            _BtnTextThread.Start()
        Else
            ' Stopping aborts that thread and shows the count as 0 of the data rows, Rows - 1
            ' because row 0 is the header.
            GrdRCUHost.Enabled = True
            _BtnTextThread.Abort()
            Button25.Text = LanguageData.StringList(37)
            LabelCount.Text = $"0/{GrdRCUHost.Rows - 1}"
        End If
        RichTextBox2.Clear()
    End Sub

    ''' <summary>
    ''' SearchHosts finishes by setting the text to "(0s)"; this handler then re-enables the grid,
    ''' aborts the search thread and restores the idle caption. Setting the caption raises this
    ''' event again, but the new text does not match, so it does not repeat.
    ''' </summary>
    Private Sub Button25_TextChanged(sender As Object, e As EventArgs) Handles Button25.TextChanged
        If Button25.Text = $"{LanguageData.StringList(214)}(0s)" Then
            GrdRCUHost.Enabled = True
            _BtnTextThread.Abort()
            Button25.Text = LanguageData.StringList(37)
        End If
    End Sub
    ''' <summary>
    ''' Counts down from 300 to 0, 301 one-second steps, sending the read command whenever the count
    ''' is a multiple of 10 (31 sends) and showing the remaining seconds on Button25 through
    ''' ChangeButtonText.
    ''' </summary>
    Private Sub SearchHosts()
        Dim searchHostSecond As Integer = 300
        Do While searchHostSecond >= 0
            If searchHostSecond Mod 10 = 0 Then
                ReadHostsParameterInfo()
            End If
            ChangeButtonText($"{LanguageData.StringList(214)}({searchHostSecond}s)")
            Threading.Thread.Sleep(1000)
            searchHostSecond -= 1
        Loop
    End Sub
    ''' <summary>
    ''' Binds its own UDP socket gsocket to the DirectConnectIP setting on port 21891 with broadcast
    ''' enabled, sends the read command until threadIsflag turns False, and then closes the socket.
    ''' </summary>
    Private Sub ThreadSearchHosts()
        Dim timeNum As Integer = 1
        Dim bindIP As IPAddress = IPAddress.Parse(My.Settings.DirectConnectIP)
        Dim localEndPoint As New IPEndPoint(bindIP, 21891)
        gsocket = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        gsocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.Broadcast, 1)
        gsocket.Bind(localEndPoint)
        Dim sendStartTime As Date = Now
        Do While threadIsflag
            ' timeNum cycles from 1 to 300, and a send happens when it is a multiple of
            ' SendIntervalTime. With 10 the sends are evenly spaced; with 7 they come at 7 through
            ' 294, and the wrap to 1 leaves 13 seconds before the next send at 7.
            If timeNum Mod SendIntervalTime = 0 Then
                sendStartTime = Now
                threadReadHostsParameterInfo()
            End If
            Threading.Thread.Sleep(1000)
            ' Logs the time since the last send once per second.
            Console.WriteLine($"发送时间隔：{(Now - sendStartTime).TotalMilliseconds}")
            If timeNum = 300 Then
                timeNum = 1
            Else
                timeNum += 1
            End If
        Loop
        gsocket.Close()
    End Sub
    ''' <summary>
    ''' Runs the same countdown as SearchHosts, but reads every SendIntervalTime seconds and leaves
    ''' the button text alone.
    ''' </summary>
    Private Sub NewSearchHosts()
        Dim searchHostSecond As Integer = 300
        Do While searchHostSecond >= 0
            If searchHostSecond Mod SendIntervalTime = 0 Then
                ReadHostsParameterInfo()
            End If
            Threading.Thread.Sleep(1000)
            searchHostSecond -= 1
        Loop
    End Sub
    ''' <summary>
    ''' Marshals to the UI thread with Invoke, which waits until the text is set, including any
    ''' TextChanged handler that the change triggers.
    ''' </summary>
    Private Sub ChangeButtonText(text As String)
        If Me.InvokeRequired Then
            Dim delegateChange As New delegate_Button_Text(AddressOf ChangeButtonText)
            Me.Invoke(delegateChange, text)
        Else
            Button25.Text = text
        End If
    End Sub

    ''' <summary>
    ''' _UpgradeType selects the flow in LoadTheFile: False for a .hex or .bin firmware file, True
    ''' for a .dat file.
    ''' </summary>
    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        _UpgradeType = False
        LoadTheFile()
    End Sub

    Private Sub Button35_Click(sender As Object, e As EventArgs) Handles Button35.Click
        _UpgradeType = True
        LoadTheFile()
    End Sub
    ''' <summary>
    ''' 加载控制器升级文件
    ''' </summary>
    Private Sub LoadTheFile()
        ' Clears previously parsed data for the chosen type, lets the user pick a file, and hands
        ' parsing to the thread pool with the path as its state argument.
        If _UpgradeType Then
            _ParseConfigData = Nothing
            StateLabelConfig($"{LanguageData.StringList(193)}......", Color.Blue, False)
        Else
            _ParseData = Nothing
            StateLabel($"{LanguageData.StringList(193)}......", Color.Blue, False)
        End If

        Dim ofd = New OpenFileDialog With {
            .InitialDirectory = Application.StartupPath()
        }
        If _UpgradeType Then
            ofd.Filter = "Issued File|*.dat"
        Else
            ofd.Filter = "Update File|*.hex|Update File|*.bin"
        End If
        ' When the path in TextBox7 exists, the dialog opens in its folder with that file
        ' preselected; otherwise it starts in the application folder.
        Dim file As String = TextBox7.Text
        If IO.File.Exists(file) Then
            ofd.InitialDirectory = IO.Path.GetDirectoryName(file)
            ofd.FileName = file
        Else
            ofd.InitialDirectory = Application.StartupPath
        End If
        If ofd.ShowDialog = DialogResult.OK Then
            If _UpgradeType Then
                TextBox61.Text = ofd.FileName
            Else
                TextBox7.Text = ofd.FileName
            End If
            _UpdateFileName = ofd.SafeFileName
        Else
            ' Cancelling resets the status, clears the path box and returns, so no parse is
            ' queued.
            If _UpgradeType Then
                StateLabelConfig($"{LanguageData.StringList(193)}......", Color.Blue, True)
                TextBox61.Text = vbNullString
            Else
                StateLabel($"{LanguageData.StringList(193)}......", Color.Blue, True)
                TextBox7.Text = vbNullString
            End If
            Exit Sub
        End If


        Dim filePath As String
        If _UpgradeType Then
            filePath = TextBox61.Text
            ' String.Contains is ordinal and not affected by Option Compare Text, so only "dat" or
            ' "Dat" in the path starts DealDatFile.
            If filePath.Contains("dat") OrElse filePath.Contains("Dat") Then
                '都要使用线程处理
                Threading.ThreadPool.QueueUserWorkItem(AddressOf DealDatFile, filePath)
            End If
        Else
            filePath = TextBox7.Text
            ' "hex" is tested before "bin", so a path containing both goes to DealHexFile; a path
            ' containing neither queues nothing.
            If filePath.Contains("hex") OrElse filePath.Contains("Hex") Then
                '都要使用线程处理
                Threading.ThreadPool.QueueUserWorkItem(AddressOf DealHexFile, filePath)
            ElseIf filePath.Contains("bin") OrElse filePath.Contains("Bin") Then
                '都要使用线程处理
                Threading.ThreadPool.QueueUserWorkItem(AddressOf DealBinFile, filePath)
            End If
        End If


    End Sub


    ''' <summary>
    ''' Frames the 5-byte read request under command &amp;HB1 and sends it on the form's UDP path.
    ''' </summary>
    Private Sub ReadHostsParameterInfo()
        Dim cmd As Byte = &HB1
        Dim sendData As Byte() = FillReadCmdData()
        Dim sendDataHex As Byte() = FillSendData(cmd, sendData)
        SendUDPData(sendDataHex)
        Console.WriteLine($"读取主机：{ByteToString(sendDataHex)}")
    End Sub
    ''' <summary>
    ''' Builds the same packet as ReadHostsParameterInfo but sends it through threadSendUDPData, for
    ''' the ThreadSearchHosts loop.
    ''' </summary>
    Private Sub threadReadHostsParameterInfo()
        Dim cmd As Byte = &HB1
        Dim sendData As Byte() = FillReadCmdData()
        Dim sendDataHex As Byte() = FillSendData(cmd, sendData)
        threadSendUDPData(sendDataHex)
        Console.WriteLine($"读取主机：{ByteToString(sendDataHex)}")
    End Sub

    ''' <summary>
    ''' Off the UI thread it calls itself again through Invoke. IPAddress.Parse throws a
    ''' FormatException when the combo text is empty or is not an address.
    ''' </summary>
    Public Function LocalIPInfo() As IPAddress
        If Me.InvokeRequired Then
            Dim delegateChange As New delegate_LocalIPInfo_Change(AddressOf LocalIPInfo)
            Return Me.Invoke(delegateChange)
        Else
            Dim NetWorkIP As IPAddress = IPAddress.Parse($"{CboLocalIPInfo.Text}")
            Return NetWorkIP
        End If
    End Function

    ''' <summary>
    ''' Builds the five-byte read payload: byte 0 is 0 when SendIntervalTime is 10 and 1 for any
    ''' other interval, and the rest are zero; e.g. an interval of 5 gives 01 00 00 00 00.
    ''' </summary>
    Public Function FillReadCmdData()
        Dim readData(4) As Byte

        If SendIntervalTime = 10 Then
            readData(0) = &H0
        Else
            readData(0) = &H1
        End If
        readData(1) = &H0
        readData(2) = &H0
        readData(3) = &H0
        readData(4) = &H0

        Return readData
    End Function

End Class
