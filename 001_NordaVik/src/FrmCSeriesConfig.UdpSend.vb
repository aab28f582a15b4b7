Option Compare Text

Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Partial Public Class FrmCSeriesConfig
    Inherits Form

#Region "网络收发"
    ''' <summary>
    ''' 网络帧：AA 55，总长度(低字节在前)，T3SA，命令，帧序号(2)，主机地址 FF FF FF FF，数据，CRC16
    ''' </summary>
    Public Function FillSendData(cmd As Byte, dataBuff As Byte()) As Byte()
        Dim frame As New List(Of Byte)(_fixedHead)
        frame.AddRange({0, 0})
        frame.AddRange(_t3sa)
        frame.Add(cmd)
        frame.AddRange(IntToByteHB(_frameNumber))
        frame.AddRange(_fixeHostAddr)
        frame.AddRange(dataBuff)
        ' The length counts every byte already in the frame plus the CRC still to be added. For
        ' example, 18 bytes built so far with a _dataCRCLength of 2 gives a length of 20.
        Dim len As Byte() = IntToByteHB(frame.Count + _dataCRCLength)
        frame(2) = len(0) : frame(3) = len(1)
        ' The CRC covers the whole frame, including the head and the length bytes just written.
        ' This is why the length must be patched in before the checksum is taken.
        frame.AddRange(GetCRC16CheckSum(frame.ToArray(), frame.Count))
        ' Every built frame uses up a sequence number, even if the caller never sends it.
        _frameNumber += 1
        Return frame.ToArray()
    End Function

    '打开本机 UDP 端口并开始接收
    Public Sub UpdataConnectStatus()
        Try
            ' Any earlier receive loop is stopped before a new socket replaces _socket.
            If _receiveThread IsNot Nothing Then _receiveThread.Abort()
            _socket = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
            _socket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.Broadcast, True)
            ' A bad _localIP or a port that is already bound throws here. The Catch then leaves
            ' _connectStatus False and shows the error, and no receive thread is started.
            _socket.Bind(New IPEndPoint(IPAddress.Parse(_localIP), _localPort))
            ' These flags are set only after the bind succeeds.
            _connectStatus = True
            _isNetWork = True
            _isReceiving = True
            ' As a background thread, the receive loop does not keep the process alive when the
            ' form closes.
            _receiveThread = New Thread(AddressOf UdpRecviveData) With {.IsBackground = True}
            _receiveThread.Start()
        Catch ex As Exception
            _connectStatus = False
            RefreshSearchTipInfo($"{LanguageData.StringList(218)}：{ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' This wrapper catches send failures and logs them at level 3, so callers never see the
    ''' exception. SendUDPData1 lets the exception reach its caller.
    ''' </summary>
    Public Sub SendUDPData(dataBuff As Byte())
        Try
            SendUDPData1(dataBuff)
        Catch ex As Exception
            SetRegistData($"UDP发送失败：{ex.Message}", 3)
        End Try
    End Sub

    Public Sub SendUDPData1(dataBuff As Byte())
        ' The endpoint is rebuilt from _RemoteIP and _RemotePort on each call, so a change to
        ' either one takes effect on the next send.
        SendUpdateData(dataBuff, New IPEndPoint(_RemoteIP, _RemotePort))
    End Sub

    Private Sub SendUpdateData(dataBuff As Byte(), remoteEP As IPEndPoint)
        ' This needs the socket that UpdataConnectStatus created. The log line below runs only if
        ' SendTo did not throw.
        _socket.SendTo(dataBuff, remoteEP)
        SetRegistData($"TX:远程IP地址:{remoteEP.Address}-{remoteEP.Port} 发送数据【{dataBuff.Length}】：{ByteToString(dataBuff)}", 4)
    End Sub

    ''' <summary>
    ''' Holds the gsocket instance whose receive work item has already been queued, so each socket
    ''' instance gets only one receive loop.
    ''' </summary>
    Private _gsocketRecv As Socket

    '直连模式：从 gsocket 广播，回复由同一 socket 接收
    Private Sub threadSendUDPData(dataBuff As Byte())
        ' A receive loop is queued only when gsocket has changed since the last send. Replies to
        ' the broadcast then arrive on the same socket.
        If _gsocketRecv IsNot gsocket Then
            _gsocketRecv = gsocket
            ThreadPool.QueueUserWorkItem(AddressOf UdpRecvSocketData, New CommSocketBLL With {.Sockets = gsocket, .ReomteEP = New IPEndPoint(IPAddress.Any, 0)})
        End If
        gsocket.SendTo(dataBuff, New IPEndPoint(IPAddress.Broadcast, 3341))
    End Sub
#End Region

#Region "机型测试回复"
    Private Sub DealInputReplyData(ParamArray inputs As Boolean())
        ShowInputReply(_pelretiaC5TestForm, inputs)
    End Sub
    Private Sub DealC12InputReplyData(ParamArray inputs As Boolean())
        ShowInputReply(_pelretiaC12TestForm, inputs)
    End Sub
    Private Sub DealC8InputReplyData(ParamArray inputs As Boolean())
        ShowInputReply(_pelretiaC8TestForm, inputs)
    End Sub
    Private Sub DealV9InputReplyData(ParamArray inputs As Boolean())
        ShowInputReply(_pelretiaV9TestForm, inputs)
    End Sub

    '输入有效的序号标签显示绿色（C5 的 1~7 路为 Label41~Label47）
    Private Sub ShowInputReply(frm As Form, inputs As Boolean())
        ' A test form that was never opened or was already closed is skipped without error.
        If frm Is Nothing OrElse frm.IsDisposed Then Return
        If frm.InvokeRequired Then
            ' When called from a background thread, this re-enters the same method on the form's
            ' UI thread and returns.
            frm.Invoke(New Action(Of Form, Boolean())(AddressOf ShowInputReply), frm, inputs)
            Return
        End If
        For i As Integer = 1 To inputs.Length
            ' Input i comes from inputs(i-1). On the C5 form, inputs 1 to 7 map to Label41 to
            ' Label47, and input 8 onward maps to LblInput8 and up. Other forms always use
            ' LblInput{i}. Find searches nested containers, and a missing label is skipped.
            For Each c As Control In frm.Controls.Find(If(TypeOf frm Is FrmTest_C5 AndAlso i < 8, $"Label{40 + i}", $"LblInput{i}"), True)
                c.BackColor = If(inputs(i - 1), Color.Lime, Color.Transparent)
            Next
        Next
    End Sub

    Private Sub DealTourTestData(txt As String, col As Color)
        ShowTourReply(_pelretiaC5TestForm, txt, col)
    End Sub
    Private Sub DealC12TourTestData(txt As String, col As Color)
        ShowTourReply(_pelretiaC12TestForm, txt, col)
    End Sub
    Private Sub DealC8TourTestData(txt As String, col As Color)
        ShowTourReply(_pelretiaC8TestForm, txt, col)
    End Sub
    Private Sub DealV9TourTestData(txt As String, col As Color)
        ShowTourReply(_pelretiaV9TestForm, txt, col)
    End Sub

    '巡回测试结果写入测试页的 Label48
    Private Sub ShowTourReply(frm As Form, txt As String, col As Color)
        If frm Is Nothing OrElse frm.IsDisposed Then Return
        ' Each control named Label48, at any depth, is passed to RebootPrompt with the text and
        ' colour.
        For Each c As Control In frm.Controls.Find("Label48", True)
            RebootPrompt(c, txt, col)
        Next
    End Sub
#End Region

#Region "研发：MQTT 读取、核心参数"
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        FunctionModule._isNetWork = True
        ' 每个勾选项读取一次：数量 1 + 地址，回复由 DealCmdReadMQTTData 处理
        For Each item In {(CheckBox8, _aliProductKey), (CheckBox9, _aliDevName), (CheckBox10, _aliDevKey), (CheckBox14, _aliReSession), (CheckBox13, _aliSubSession), (CheckBox11, _onlineTime),
                          (CheckBox22, _reSsession), (CheckBox17, _subSession), (CheckBox15, _domainName), (CheckBox29, _clientID), (CheckBox28, _userName), (CheckBox27, _password)}
            ' The payload is a count byte of 1 followed by that item's address bytes, so each
            ' ticked box sends its own 0xD5 read.
            If item.Item1.Checked Then SendPacket(FillReadPacket(&HD5, New Byte() {1}.Concat(item.Item2).ToArray()))
        Next
    End Sub

    Private Sub CheckBoxMQTT_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox8.CheckedChanged, CheckBox9.CheckedChanged, CheckBox10.CheckedChanged, CheckBox11.CheckedChanged,
            CheckBox13.CheckedChanged, CheckBox14.CheckedChanged, CheckBox15.CheckedChanged, CheckBox17.CheckedChanged, CheckBox22.CheckedChanged
        ' Each edit box is enabled only while its checkbox is ticked. Every state is recomputed on
        ' each change, so the order of events does not matter.
        TextBox28.Enabled = CheckBox8.Checked
        TextBox31.Enabled = CheckBox9.Checked
        TextBox32.Enabled = CheckBox10.Checked
        NumericUpDown1.Enabled = CheckBox11.Checked
        TextBox34.Enabled = CheckBox13.Checked
        TextBox33.Enabled = CheckBox14.Checked
        TextBox54.Enabled = CheckBox15.Checked
        TextBox53.Enabled = CheckBox17.Checked
        TextBox52.Enabled = CheckBox22.Checked
    End Sub

    ' 核心参数：主机模块型号在地址 0x54，主板型号在 0x58；回复显示在 Label58、Label56
    Private Sub Button30_Click(sender As Object, e As EventArgs) Handles Button30.Click
        Dim data As New List(Of Byte) From {2}
        ' The Integer &H54 gives four bytes. On a little-endian machine the payload is 02 54 00 00
        ' 00 58 00 00 00, which is 9 bytes.
        data.AddRange(BitConverter.GetBytes(&H54))
        data.AddRange(BitConverter.GetBytes(&H58))
        FunctionModule._isNetWork = True
        SendPacket(FillPacket(48, data.ToArray()))
    End Sub

    Private Sub Button31_Click(sender As Object, e As EventArgs) Handles Button31.Click
        Dim data As New List(Of Byte) From {0}
        Dim value As UInteger
        ' Each ticked item adds a 4-byte address and a 4-byte UInteger value. With both ticked and
        ' values 3 and 7, the payload is 02, 54 00 00 00, 03 00 00 00, 58 00 00 00, 07 00 00 00,
        ' which is 17 bytes.
        For Each item In {(CheckBox34, ComboBox9, &H54), (CheckBox35, ComboBox8, &H58)}
            If Not item.Item1.Checked Then Continue For
            ' One unparsable value cancels the whole write, so nothing is sent.
            If Not UInteger.TryParse(item.Item2.Text.Trim(), value) Then
                MsgBox("请输入正确的参数")
                Return
            End If
            data(0) += 1
            data.AddRange(BitConverter.GetBytes(item.Item3))
            data.AddRange(BitConverter.GetBytes(value))
        Next
        ' Nothing is sent when no box is ticked.
        If data(0) = 0 Then Return
        FunctionModule._isNetWork = True
        SendPacket(FillPacket(49, data.ToArray()))
    End Sub
#End Region

#Region "批量云数据"
    Private Sub InitBatchIssuedTableData()
        ' The grid is reset to the header row only. Header texts start at column 1, and column 0
        ' is left untouched.
        GrdBatchData.Cols = _batchDataCols.Length
        GrdBatchData.Rows = 1
        For i As Integer = 1 To GrdBatchData.Cols - 1
            GrdBatchData.Cell(0, i).Text = _batchDataCols(i)
            GrdBatchData.Column(i).Width = If(i = EnBatchData.IsCheck, 40, 120)
        Next
        GrdBatchData.Column(EnBatchData.IsCheck).CellType = FlexCell.CellTypeEnum.CheckBox
    End Sub

    '刷新云数据：当前项目在后台登记的房号、MAC、IP
    Private Sub Button29_Click(sender As Object, e As EventArgs) Handles Button29.Click
        InitBatchIssuedTableData()
        InitHostsInfo()
        ' OrElse looks up the entry only when the key exists. A missing project or a failed host
        ' query leaves the table empty.
        If Not _hotelListData.ContainsKey(TextBox9.Text) OrElse Not DealHostListInterfaceInfo(TextBox9.Text, _hotelListData(TextBox9.Text).CreatDate) Then
            MsgBox($"{LanguageData.StringList(158)}！")
            Return
        End If
        For Each host In _hostListData.Values
            AddBatchRow({host.RoomNumber, host.MAC, host.IP}, Color.LightCyan)
        Next
    End Sub

    Private Sub AddBatchRow(values As String(), col As Color)
        GrdBatchData.AddItem("", True)
        Dim r As Integer = GrdBatchData.Rows - 1
        For k As Integer = 0 To 2
            ' The three values go into RoomNumber and the two columns after it, so values needs at
            ' least three entries.
            GrdBatchData.Cell(r, EnBatchData.RoomNumber + k).Text = values(k)
        Next
        GrdBatchData.Range(r, 1, r, GrdBatchData.Cols - 1).BackColor = col
    End Sub

    '对比：云数据按主机表顺序按 MAC 对齐并同时勾选，未匹配的行标红
    Private Sub Button32_Click(sender As Object, e As EventArgs) Handles Button32.Click
        Dim cloud As New List(Of String())
        For r As Integer = 1 To GrdBatchData.Rows - 1
            ' The existing rows are captured from fixed columns 2 to 4 before the grid is cleared.
            ' c(1) is then treated as the MAC, so these must be the columns that AddBatchRow
            ' fills.
            cloud.Add({GrdBatchData.Cell(r, 2).Text, GrdBatchData.Cell(r, 3).Text, GrdBatchData.Cell(r, 4).Text})
        Next
        InitBatchIssuedTableData()
        For i As Integer = 1 To GrdRCUHost.Rows - 1
            Dim hostMac As String = GrdRCUHost.Cell(i, 6).Text
            Dim found = cloud.FirstOrDefault(Function(c) GetComparison(hostMac, c(1)))
            If found Is Nothing Then
                ' An unmatched host still gets a blank row to keep that alignment.
                AddBatchRow({"", "", ""}, Color.MistyRose)
            Else
                ' Removing the match stops one cloud record from pairing with two hosts. Cloud
                ' records that match no host are left out of the rebuilt table.
                cloud.Remove(found)
                AddBatchRow(found, Color.LightCyan)
                GrdBatchData.Cell(i, EnBatchData.IsCheck).Text = "1"
                GrdRCUHost.Cell(i, 1).Text = "1"
            End If
        Next
    End Sub

    Private Sub CheckBox30_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox30.CheckedChanged
        For r As Integer = 1 To GrdBatchData.Rows - 1
            GrdBatchData.Cell(r, EnBatchData.IsCheck).Text = If(CheckBox30.Checked, "1", "0")
        Next
    End Sub

    '点击云数据行，标出主机表中 MAC 相同的主机
    Private Sub GrdBatchData_Click(sender As Object, e As EventArgs) Handles GrdBatchData.Click
        Dim row As Integer = GrdBatchData.ActiveCell.Row
        ' A click on the header row (row 0) does nothing.
        If row <= 0 Then Exit Sub
        For i As Integer = 1 To GrdRCUHost.Rows - 1
            If GetComparison(GrdRCUHost.Cell(i, 6).Text, GrdBatchData.Cell(row, EnBatchData.MAC).Text) Then
                ' _rcu is the host row highlighted last. Its colour is restored only if that row
                ' still exists, and only the first matching host is highlighted.
                If _rcu > 0 AndAlso _rcu < GrdRCUHost.Rows Then GrdRCUHost.Range(_rcu, 1, _rcu, GrdRCUHost.Cols - 1).BackColor = Color.LightCyan
                GrdRCUHost.Range(i, 1, i, GrdRCUHost.Cols - 1).BackColor = Color.LightSkyBlue
                _rcu = i
                Exit For
            End If
        Next
    End Sub
#End Region
End Class
