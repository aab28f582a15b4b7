' Upgrades the hosts ticked in GrdRCUHost over UDP. For each ticked row, StartUpdate sends an
' upgrade or configuration command and waits for a reply. It then pushes _ParseConfigData or
' _ParseData (chosen by _UpgradeType) as a TFTP write request followed by 512-byte DATA blocks. On
' the B/B5 path, SendUpdateData finishes with check and reset commands. StartUpdate runs on the
' worker thread that ConfigurationIssued starts. The Wait* methods poll shared Boolean reply
' flags, which this code only clears before each send, while a thread-pool loop hands every
' received datagram to ReceivingDataProcessing. The file also holds the network/serial panel
' switches and the framing helpers that pick a transport from them.
Option Compare Text

Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Text
Imports DevComponents.Editors.IntegerInput.OperationManager
Imports System.IO.Ports
Imports NordaVik.BLL
Imports NordaVik.DAL
Imports NordaVik.Model

Partial Public Class FrmCSeriesConfig
    Inherits System.Windows.Forms.Form

#Region "Nova主机配置设置"
#End Region

    ''' <summary>
    ''' Walks every data row (row 0 is the header). flag True checks firmware compatibility and
    ''' False checks the configuration model name. A row passes only if column 1 reads "1". Each row
    ''' is handled fully, including the whole block transfer, before the next row starts.
    ''' </summary>
    Private Sub StartUpdate(ByVal flag As Boolean)
        ' The "ip:port" to row-index map is rebuilt for each batch, so keys from an earlier run do
        ' not carry over.
        _newupgrade.Clear()
        Try
            If GrdRCUHost.Rows > 1 Then
                For i As Integer = 1 To GrdRCUHost.Rows - 1
                    If GrdRCUHost.Cell(i, 1).Text = "1" Then
                        If flag Then
                            If Not UpdateMatching(i) Then
                                Continue For
                            End If
                            ' Column 31 holds the host's launch version, which CompareVersions
                            ' must accept against _UpdateFileName or the host is skipped with a
                            ' message.
                            If Not CompareVersions(_UpdateFileName, GrdRCUHost.Cell(i, 31).Text) Then
                                MsgBox("该文件launch版本与主机launch不匹配请更换升级文件")
                                Continue For
                            End If
                        Else
                            If String.IsNullOrEmpty(_DatPath) Then Return
                            ' NUL characters are stripped so that the text search in
                            ' ComparisonModelNames can run across a file padded with zero bytes.
                            Dim fileText As String = IO.File.ReadAllText(_DatPath).Replace(vbNullChar, "")
                            Dim modelName As String = GrdRCUHost.Cell(i, 30).Text
                            ' An empty configuration file also lands here, so the same "model not
                            ' set" message covers both cases.
                            If String.IsNullOrEmpty(modelName) OrElse String.IsNullOrEmpty(fileText) Then
                                MsgBox("该主机未设置机型,请先设置机型再升级配置")
                                Continue For
                            End If
                            If Not ComparisonModelNames(fileText, modelName) Then
                                ' A model mismatch is not fatal: the user may confirm with Yes,
                                ' and any other answer skips only this host.
                                If MsgBox("该配置文件主机型与当前主机机型不一致,是否继续升级？", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                                    Continue For
                                End If
                            End If
                        End If

                        Dim hostIp As String = GrdRCUHost.Cell(i, 8).Text
                        Dim hostPort As String = GrdRCUHost.Cell(i, 19).Text
                        Dim localIp As IPAddress = LocalIPInfo()
                        Dim localPort As Integer = CInt(GetRandomPort())
                        Dim localEP As New IPEndPoint(localIp, localPort)
                        Dim remoteEP As New IPEndPoint(IPAddress.Parse(hostIp), CInt(hostPort))
                        Dim udpSocket As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
                        Dim udpCsb As New CommSocketBLL()
                        udpCsb.Sockets = udpSocket
                        udpCsb.LocalEP = localEP
                        udpCsb.ReomteEP = remoteEP
                        udpCsb.ConnSocket = False
                        ' _endPort is the port that CheckCmd and ResetCmd later target after the
                        ' last data block. _RemoteIP and _RemotePort are set to the same host
                        ' before the command goes out.
                        _RemoteIP = IPAddress.Parse(hostIp)
                        _RemotePort = CInt(hostPort)
                        _endPort = CInt(hostPort)
                        ' Cleared before the command is sent, so only a reply that arrives after
                        ' this send can end WaitReplyUpdate early.
                        _isUpdateReply = False
                        ' When _UpgradeType is True, the B5 configuration command is sent;
                        ' otherwise the B2 command is sent. Both carry the payload built by
                        ' FillUpdateCmdData.
                        If _UpgradeType Then
                            ConfigIssuedCmd(hostIp, hostPort)
                        Else
                            UpdateBCmd(hostIp, hostPort)
                        End If
                        WaitReplyUpdate(500)

                        Dim tftpLocalPort As Integer = CInt(GetRandomPort())
                        Dim tftpLocalEP As New IPEndPoint(localIp, tftpLocalPort)
                        ' The write request goes to the fixed _TftpPort on the host, while the
                        ' data blocks later go to _TftpNewPort on the same address.
                        Dim tftpRemoteEP As New IPEndPoint(IPAddress.Parse(hostIp), _TftpPort)
                        Dim tftpSocket As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
                        Dim tftpCsb As New CommSocketBLL()
                        tftpCsb.Sockets = tftpSocket
                        tftpCsb.LocalEP = tftpLocalEP
                        tftpCsb.ReomteEP = tftpRemoteEP
                        tftpCsb.ConnSocket = False

                        ' A reply to the B2/B5 command sets _updateWay, which makes SendUpdateData
                        ' run the check and reset sequence after the last block. The A-command
                        ' fallback below never sets it here.
                        If _isUpdateReply Then
                            _updateWay = True
                            ' Binding succeeds only while ConnSocket is False. It also starts the
                            ' receive loop for this socket, which must run before the write
                            ' request so that the reply can be seen.
                            If CommSocket(tftpCsb) = True Then
                                tftpCsb.ConnSocket = True
                                TftpSendWRQ(tftpCsb, tftpRemoteEP)
                                WaitReplyWrite(500)
                                ' The write request is retried exactly once; a second silence
                                ' skips the data transfer for this host.
                                If Not _isUpdateWRQReply Then
                                    TftpSendWRQ(tftpCsb, tftpRemoteEP)
                                    WaitReplyWrite(500)
                                End If
                                _isTftpSendReply = False
                                ' Sets the bar to 2 % for a single-host upgrade only, marking that
                                ' the handshake is over.
                                IsBatchPrgAirBurnValueChange(2, _upgradeCount)
                                If _isUpdateWRQReply Then
                                    Dim upgrade As New UpgradeBLL()
                                    upgrade.Index = i
                                    upgrade.ReomteEP = New IPEndPoint(tftpCsb.ReomteEP.Address, _TftpNewPort)
                                    upgrade.socket = tftpSocket
                                    Dim hostEP As New IPEndPoint(tftpCsb.ReomteEP.Address, CInt(hostPort))
                                    ' The key is "address:hostPort" and the value is the grid row
                                    ' as text, e.g. row 3 gives the value "3". A second identical
                                    ' key within one batch goes into the same map.
                                    Dim hostKey As String = tftpCsb.ReomteEP.Address.ToString() & ":" & hostPort
                                    _newupgrade.Add(hostKey, CStr(i))
                                    ' tftpCsb.ReomteEP is the same IPEndPoint object as
                                    ' tftpRemoteEP, so both now point at _TftpNewPort.
                                    tftpCsb.ReomteEP.Port = _TftpNewPort
                                    SendUpdateData(upgrade, tftpCsb)
                                Else
                                    MsgBox("主机写请求未回复，请检查网络是否通畅、电脑防火墙是否拦截！")
                                End If
                            End If
                        Else
                            ' Fallback when the B2/B5 command got no reply within 500 ms: the 0x0A
                            ' command is tried with a shorter 200 ms wait, and the check/reset
                            ' stage is left out.
                            _isUpdateReply = False
                            UpdateACmd(hostIp, hostPort)
                            WaitReplyUpdate(200)
                            If _isUpdateReply Then
                                If CommSocket(tftpCsb) = True Then
                                    tftpCsb.ConnSocket = True
                                    TftpSendWRQ(tftpCsb, tftpRemoteEP)
                                    ' The first wait on this path is 200 ms and the retry wait is
                                    ' 500 ms.
                                    WaitReplyWrite(200)
                                    If Not _isUpdateWRQReply Then
                                        TftpSendWRQ(tftpCsb, tftpRemoteEP)
                                        WaitReplyWrite(500)
                                    End If
                                    _isTftpSendReply = False
                                    IsBatchPrgAirBurnValueChange(2, _upgradeCount)
                                    If _isUpdateWRQReply Then
                                        Dim upgrade As New UpgradeBLL()
                                        upgrade.Index = i
                                        upgrade.ReomteEP = New IPEndPoint(tftpCsb.ReomteEP.Address, _TftpNewPort)
                                        upgrade.socket = tftpSocket
                                        Dim hostEP As New IPEndPoint(tftpCsb.ReomteEP.Address, CInt(hostPort))
                                        Dim hostKey As String = tftpCsb.ReomteEP.Address.ToString() & ":" & hostPort
                                        _newupgrade.Add(hostKey, CStr(i))
                                        tftpCsb.ReomteEP.Port = _TftpNewPort
                                        SendUpdateData(upgrade, tftpCsb)
                                    Else
                                        MsgBox("主机写请求未回复！！！")
                                    End If
                                End If
                            End If
                        End If
                        ' Closing the socket makes the blocked ReceiveFrom in UdpRecvSocketData
                        ' throw, which ends that receive loop for this host.
                        tftpSocket.Close()
                    End If
                Next
            Else
                ' Reached when the grid has only its header row.
                MsgBox(String.Format("{0}!", LanguageData.StringList(199)))
            End If
        Catch ex As Exception
            ' Any exception aborts the rest of the batch, so hosts after the failing row are not
            ' attempted.
            MsgBox(String.Format("升级下发异常：{0}！", ex.Message))
        End Try
        ' Re-enables the start button once all rows are done or the batch is aborted.
        BtnEnabledChange(Button25, True)
    End Sub

    ''' <summary>
    ''' Hyphens in the grid's model name are turned into underscores before the substring test. For
    ''' example, "AB-12" matches a file containing "AB_12".
    ''' </summary>
    Private Function ComparisonModelNames(ByVal filetxt As String, ByVal tabletxt As String) As Boolean
        tabletxt = tabletxt.Replace("-", "_")
        Return filetxt.Contains(tabletxt)
    End Function

    ''' <summary>
    ''' Returns the Boolean from UpdataConnUdpSocket boxed as Object. Callers compare the result
    ''' with True.
    ''' </summary>
    Private Function CommSocket(ByVal csb As CommSocketBLL) As Object
        If UpdataConnUdpSocket(csb) = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Enables broadcast, binds to csb.LocalEP and queues UdpRecvSocketData on the thread pool. It
    ''' returns False without binding when ConnSocket is already True, and also when Bind fails (for
    ''' example if the port is taken).
    ''' </summary>
    Public Function UpdataConnUdpSocket(ByVal csb As CommSocketBLL) As Object
        Try
            Dim localEP As New IPEndPoint(csb.LocalEP.Address, csb.LocalEP.Port)
            If Not csb.ConnSocket Then
                csb.Sockets.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.Broadcast, 1)
                csb.Sockets.Bind(localEP)
                ThreadPool.QueueUserWorkItem(AddressOf UdpRecvSocketData, csb)
                Return True
            End If
            Return False
        Catch ex As Exception
            Console.WriteLine(String.Format("网络异常! {0}", ex.Message))
            Return False
        End Try
    End Function

    Private Sub UdpRecvSocketData(ByVal csb As CommSocketBLL)
        ' The endpoint starts as Any on the remote's port. ReceiveFrom replaces it with each
        ' datagram's actual sender, which is then passed on with the data.
        Dim remoteEP As New IPEndPoint(IPAddress.Any, csb.ReomteEP.Port)
        Dim length As Integer
        ' The bound 2048 gives 2049 bytes. Only the first length bytes belong to the current
        ' datagram, because the buffer is reused.
        Dim buffer(2048) As Byte
        ' _connectStatus is checked only between receives. A blocked ReceiveFrom returns only on
        ' data or a socket error, such as the Close at the end of StartUpdate.
        While _connectStatus
            Try
                length = csb.Sockets.ReceiveFrom(buffer, remoteEP)
            Catch ex As Exception
                Console.WriteLine(String.Format("Socket Error:{0}", ex.Message))
                Return
            End Try
            ReceivingDataProcessing(buffer, length, remoteEP)
        End While
    End Sub

    ''' <summary>
    ''' Calls itself back through Invoke when it runs off the UI thread, so it is usable from the
    ''' upgrade worker.
    ''' </summary>
    Private Sub BtnEnabledChange(ByVal btn As System.Windows.Forms.Button, ByVal enab As Boolean)
        If Me.InvokeRequired Then
            Dim d As New Delegate_BtnEnabled_Change(AddressOf BtnEnabledChange)
            Me.Invoke(d, New Object() {btn, enab})
        Else
            btn.Enabled = enab
        End If
    End Sub

    ''' <summary>
    ''' Frames the 0x0A command around FillUpdateCmdData's payload and sends it on a given socket to
    ''' a given endpoint. The overload without a socket sends through SendUDPData instead.
    ''' </summary>
    Private Sub UpdateACmd(ByVal commSockets As CommSocketBLL, ByVal ipAddr As String, ByVal port As String, ByVal remoteEP As IPEndPoint)
        Dim cmd As Byte = &HA
        Dim data() As Byte = FillUpdateCmdData(ipAddr, port)
        Dim sendData() As Byte = FillSendData(cmd, data)
        SendSocketData(commSockets, sendData, remoteEP)
    End Sub

    Private Sub UpdateBCmd(ByVal commSockets As CommSocketBLL, ByVal ipAddr As String, ByVal port As String, ByVal remoteEP As IPEndPoint)
        Dim cmd As Byte = &HB2
        Dim data() As Byte = FillUpdateCmdData(ipAddr, port)
        Dim sendData() As Byte = FillSendData(cmd, data)
        SendSocketData(commSockets, sendData, remoteEP)
    End Sub

    Private Sub UpdateACmd(ByVal ipAddr As String, ByVal port As String)
        Dim cmd As Byte = &HA
        Dim data() As Byte = FillUpdateCmdData(ipAddr, port)
        Dim sendData() As Byte = FillSendData(cmd, data)
        SendUDPData(sendData)
    End Sub

    Private Sub UpdateBCmd(ByVal ipAddr As String, ByVal port As String)
        Dim cmd As Byte = &HB2
        Dim data() As Byte = FillUpdateCmdData(ipAddr, port)
        Dim sendData() As Byte = FillSendData(cmd, data)
        SendUDPData(sendData)
    End Sub

    Private Sub ConfigIssuedCmd(ByVal ipAddr As String, ByVal port As String)
        Dim cmd As Byte = &HB5
        Dim data() As Byte = FillUpdateCmdData(ipAddr, port)
        Dim sendData() As Byte = FillSendData(cmd, data)
        SendUDPData(sendData)
    End Sub

    ''' <summary>
    ''' Payload layout: address bytes, port bytes, the reordered 16-byte MD5 digest of the image,
    ''' and the block count encoded by IntToByteHB. Blocks are 512 bytes, which matches the DATA
    ''' packet size used by FillOnePackageData.
    ''' </summary>
    Private Function FillUpdateCmdData(ByVal ipAddr As String, ByVal port As String) As Byte()
        Dim ipBytes() As Byte = GetAddressToBytes(ipAddr)
        Dim portBytes() As Byte = GetPortToBytes(port)
        Dim md5() As Byte
        Dim blocks() As Byte
        If _UpgradeType Then
            md5 = GetDataMd5Byte(_ParseConfigData)
            blocks = IntToByteHB(GetBlocks(_ParseConfigData, 512))
        Else
            md5 = GetDataMd5Byte(_ParseData)
            blocks = IntToByteHB(GetBlocks(_ParseData, 512))
        End If
        Dim md5Sort() As Byte = GetMd5Sort(md5)
        Dim list As New List(Of Byte)
        list.AddRange(ipBytes)
        list.AddRange(portBytes)
        list.AddRange(md5Sort)
        list.AddRange(blocks)
        Return list.ToArray()
    End Function

    ''' <summary>
    ''' Payload is the single byte 1 under command 0xB3. The reply flag is cleared first so that
    ''' WaitReplyCheckPacket waits only for this send.
    ''' </summary>
    Private Sub CheckCmd(ByVal remoteip As IPAddress, ByVal port As Integer)
        Dim remoteEP As New IPEndPoint(remoteip, port)
        _isCheckReply = False
        Dim cmd As Byte = &HB3
        Dim data(0) As Byte
        data(0) = 1
        Dim sendData() As Byte = FillSendData(cmd, data)
        SendUpdateData(sendData, remoteEP)
        Console.WriteLine(String.Format("固件升级-校验命令：{0}", ByteToString(sendData)))
    End Sub

    ''' <summary>
    ''' Same layout as CheckCmd but with command 0xB4. It clears _isResetReply for
    ''' WaitReplyResetPacket.
    ''' </summary>
    Private Sub ResetCmd(ByVal remoteip As IPAddress, ByVal port As Integer)
        Dim remoteEP As New IPEndPoint(remoteip, port)
        _isResetReply = False
        Dim cmd As Byte = &HB4
        Dim data(0) As Byte
        data(0) = 1
        Dim sendData() As Byte = FillSendData(cmd, data)
        SendUpdateData(sendData, remoteEP)
        Console.WriteLine(String.Format("固件升级-复位命令：{0}", ByteToString(sendData)))
    End Sub

    ''' <summary>
    ''' Reverses the byte order inside each 4-byte group of the digest while keeping the group
    ''' order. For example, 00 01 02 03 04 05 … becomes 03 02 01 00 07 06 05 04 …. The input must
    ''' hold at least 16 bytes.
    ''' </summary>
    Private Function GetMd5Sort(ByVal md5() As Byte) As Byte()
        Dim part1(3) As Byte
        Dim part2(3) As Byte
        Dim part3(3) As Byte
        Dim part4(3) As Byte
        Array.Copy(md5, 0, part1, 0, part1.Length)
        Array.Copy(md5, 4, part2, 0, part2.Length)
        Array.Copy(md5, 8, part3, 0, part3.Length)
        Array.Copy(md5, 12, part4, 0, part4.Length)
        Array.Reverse(part1)
        Array.Reverse(part2)
        Array.Reverse(part3)
        Array.Reverse(part4)
        Dim list As New List(Of Byte)
        list.AddRange(part1)
        list.AddRange(part2)
        list.AddRange(part3)
        list.AddRange(part4)
        Return list.ToArray()
    End Function

    ''' <summary>
    ''' Blocks the calling thread in 20 ms steps until _isUpdateReply turns True or TimeOut
    ''' milliseconds pass, pumping messages each step. Callers read the flag afterwards to tell a
    ''' reply from a timeout.
    ''' </summary>
    Public Sub WaitReplyUpdate(ByVal TimeOut As Integer)
        Dim elapsed As Integer
        Dim startTick As Integer = My.Computer.Clock.TickCount
        ' The sender clears the flag before sending, so only a reply to that send ends it early.
        ' Otherwise the wait runs until elapsed exceeds TimeOut, overshooting by up to one sleep step.
        Do While Not _isUpdateReply AndAlso Not (elapsed > TimeOut)
            Thread.Sleep(20)
            elapsed = My.Computer.Clock.TickCount - startTick
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Same polling as WaitReplyUpdate, but for the TFTP write-request reply flag, in 20 ms steps.
    ''' </summary>
    Public Sub WaitReplyWrite(ByVal TimeOut As Integer)
        Dim elapsed As Integer
        Dim startTick As Integer = My.Computer.Clock.TickCount
        Do While Not _isUpdateWRQReply AndAlso Not (elapsed > TimeOut)
            Thread.Sleep(20)
            elapsed = My.Computer.Clock.TickCount - startTick
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Waits for one DATA block's reply, in 10 ms steps, so a prompt acknowledgement costs little
    ''' per block.
    ''' </summary>
    Public Sub WaitReplySendPacket(ByVal TimeOut As Integer)
        Dim elapsed As Integer
        Dim startTick As Integer = My.Computer.Clock.TickCount
        Do While Not _isTftpSendReply AndAlso Not (elapsed > TimeOut)
            Thread.Sleep(10)
            elapsed = My.Computer.Clock.TickCount - startTick
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Polls in 100 ms steps; SendUpdateData gives the host up to 30 s to answer the check command.
    ''' </summary>
    Public Sub WaitReplyCheckPacket(ByVal TimeOut As Integer)
        Dim elapsed As Integer
        Dim startTick As Integer = My.Computer.Clock.TickCount
        Do While Not _isCheckReply AndAlso Not (elapsed > TimeOut)
            Thread.Sleep(100)
            elapsed = My.Computer.Clock.TickCount - startTick
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Polls the reset reply flag in 50 ms steps.
    ''' </summary>
    Public Sub WaitReplyResetPacket(ByVal TimeOut As Integer)
        Dim elapsed As Integer
        Dim startTick As Integer = My.Computer.Clock.TickCount
        Do While Not _isResetReply AndAlso Not (elapsed > TimeOut)
            Thread.Sleep(50)
            elapsed = My.Computer.Clock.TickCount - startTick
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Clears _isUpdateWRQReply before sending so that the WaitReplyWrite that follows sees only
    ''' this request's answer. The overload without parameters does not clear it.
    ''' </summary>
    Private Sub TftpSendWRQ(ByVal commSockets As CommSocketBLL, ByVal remoteEP As IPEndPoint)
        _isUpdateWRQReply = False
        Dim sendData() As Byte = TftpStartSend()
        SendSocketData(commSockets, sendData, remoteEP)
        Console.WriteLine(String.Format("Tftp开始发送写请求_数据命令：{0}", ByteToString(sendData)))
    End Sub

    Private Sub TftpSendWRQ()
        Dim sendData() As Byte = TftpStartSend()
        SendUDPData(sendData)
        Console.WriteLine(String.Format("Tftp开始发送写请求_数据命令：{0}", ByteToString(sendData)))
    End Sub

    ''' <summary>
    ''' Builds a standard TFTP write request: opcode 0x0002, the UTF-8 file name, a zero byte, the
    ''' mode "octet" and a final zero byte. _UpdateFileName is sent for both firmware and
    ''' configuration.
    ''' </summary>
    Private Function TftpStartSend() As Byte()
        Dim list As New List(Of Byte)
        list.Add(0)
        list.Add(2)
        list.AddRange(Encoding.UTF8.GetBytes(_UpdateFileName))
        list.Add(0)
        list.AddRange(Encoding.UTF8.GetBytes("octet"))
        list.Add(0)
        Return list.ToArray()
    End Function

    ''' <summary>
    ''' Sends the image block by block and waits up to 500 ms for each block's reply. A block that
    ''' gets no reply is repeated until it has failed six times in a row. Each replied block resets
    ''' the retry count.
    ''' </summary>
    Private Sub SendUpdateData(ByVal ud As UpgradeBLL, ByVal csb As CommSocketBLL)
        _resend = 0
        Dim blockCount As Integer
        If _UpgradeType Then
            blockCount = GetBlocks(_ParseConfigData, 512)
        Else
            blockCount = GetBlocks(_ParseData, 512)
        End If
        Dim packet() As Byte
        Dim i As Integer
        For i = 1 To blockCount
            If _UpgradeType Then
                packet = FillOnePackage(_ParseConfigData, i, blockCount)
            Else
                packet = FillOnePackage(_ParseData, i, blockCount)
            End If
            _isTftpSendReply = False
            SendSocketData(csb, packet, ud.ReomteEP)
            ' Column 2 shows progress as "current/total", e.g. "7/120".
            GrdRCUHost.Cell(ud.Index, 2).Text = String.Format("{0}/{1}", i, blockCount)
            Console.WriteLine(String.Format("{0}:开始发送第{1}包({2}):{3}", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), i, packet.Length, ByteToString(packet)))
            ' With one host the bar follows the block index; in a batch it follows hosts finished
            ' against the batch size.
            If _upgradeSum = 1 Then
                ChangePrgValue(i, blockCount)
            Else
                ChangePrgValue(_upgradeCount, _upgradeSum)
            End If
            WaitReplySendPacket(500)
            If _isTftpSendReply Then
                If i = blockCount Then
                    Console.WriteLine("升级数据发送完成！")
                    GrdRCUHost.Cell(ud.Index, 2).Text = "升级中"
                    ' Only the B2/B5 path goes on to verification: the check command goes to the
                    ' host's command port (_endPort), not the TFTP port.
                    If _updateWay Then
                        GrdRCUHost.Cell(ud.Index, 2).Text = "等待校验"
                        CheckCmd(ud.ReomteEP.Address, _endPort)
                        WaitReplyCheckPacket(30000)
                        If _isCheckReply Then
                            ResetCmd(ud.ReomteEP.Address, _endPort)
                            WaitReplyResetPacket(2000)
                            If _isResetReply Then
                                GrdRCUHost.Cell(ud.Index, 2).Text = "等待重启"
                            Else
                                ' The first reset got no reply within 2 s, so ResendReset makes up
                                ' to 11 more tries before the row is marked failed.
                                If ResendReset(ud.ReomteEP) = True Then
                                    GrdRCUHost.Cell(ud.Index, 2).Text = "等待重启"
                                Else
                                    GrdRCUHost.Cell(ud.Index, 2).Text = "升级失败"
                                End If
                                BtnEnabledChange(Button25, True)
                            End If
                        Else
                            ' The check got no reply in 30 s, so ResendCheck retries up to 6
                            ' times. On success a reset is sent without waiting for its reply.
                            If ResendCheck(ud.ReomteEP) = True Then
                                ResetCmd(ud.ReomteEP.Address, _endPort)
                            End If
                        End If
                    End If
                    ' Cleared after the last block so that a later host reaches the check stage
                    ' only if its own command reply sets _updateWay again.
                    _updateWay = False
                End If
                _resend = 0
            Else
                _resend += 1
                If Not (_resend > 5) Then
                    Console.WriteLine(String.Format("未回复,开始重发数据, 重发{0}次!", _resend))
                    ' Stepping the loop variable back makes Next repeat the same block. With
                    ' _resend running 1 to 5, each block is sent at most six times.
                    i -= 1
                Else
                    Console.WriteLine("重发次数已超出最大重发次数")
                    MsgBox(String.Format("{0}!", LanguageData.StringList(177)))
                    IsBatchPrgAirBurnValueChange(0, _upgradeCount)
                    _resend = 0
                    BtnEnabledChange(Button25, True)
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Makes up to 6 attempts (count 0 to 5), each waiting up to 30 s. It returns True as soon as
    ''' one check reply arrives.
    ''' </summary>
    Private Function ResendCheck(ByVal remoteEp As IPEndPoint) As Object
        For count As Integer = 0 To 5
            CheckCmd(remoteEp.Address, _endPort)
            WaitReplyCheckPacket(30000)
            If _isCheckReply Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Makes up to 11 reset attempts (count 0 to 10) of 2 s each and stops at the first reply.
    ''' </summary>
    Private Function ResendReset(ByVal remoteEp As IPEndPoint) As Object
        For count As Integer = 0 To 10
            ResetCmd(remoteEp.Address, _endPort)
            WaitReplyResetPacket(2000)
            If _isResetReply Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Builds a TFTP DATA packet: opcode 0x0003, the block number encoded by IntToByteLB, then the
    ''' block's bytes. Block numbers start at 1.
    ''' </summary>
    Private Function FillOnePackage(ByVal padData() As Byte, ByVal blockIndex As Integer, ByVal blockCount As Integer) As Byte()
        Dim list As New List(Of Byte)
        list.Add(0)
        list.Add(3)
        list.AddRange(IntToByteLB(blockIndex))
        list.AddRange(FillOnePackageData(padData, blockIndex, blockCount))
        Return list.ToArray()
    End Function

    ''' <summary>
    ''' Block n covers bytes 512·(n−1) to 512·n−1. The final block takes everything from 512·(n−1)
    ''' to the end, so it may be shorter. For example, 1300 bytes as 3 blocks gives 512, 512 and 276
    ''' bytes.
    ''' </summary>
    Private Function FillOnePackageData(ByVal padData() As Byte, ByVal blockIndex As Integer, ByVal blockCount As Integer) As Byte()
        Dim list As New List(Of Byte)
        If blockIndex = blockCount Then
            For index As Integer = 512 * (blockIndex - 1) To padData.Length - 1
                list.Add(padData(index))
            Next
        Else
            For index As Integer = 512 * (blockIndex - 1) To 512 * blockIndex - 1
                list.Add(padData(index))
            Next
        End If
        Return list.ToArray()
    End Function

    Private Sub ChangePrgValue(ByVal packageNumber As Integer, ByVal blockCount As Integer)
        ' Maps position to a bar value in 10 % bands with strict bounds. For example, with
        ' blockCount 50, packet 7 lies between 5 and 10 and sets 10. Packets exactly on a band
        ' edge, such as 5 or 10, match no branch and leave the bar as it was. The last packet sets
        ' 100.
        If packageNumber > blockCount * 0 AndAlso packageNumber < blockCount * 0.1 Then
            ChangePrgAirBurnValue(5)
        ElseIf packageNumber > blockCount * 0.1 AndAlso packageNumber < blockCount * 0.2 Then
            ChangePrgAirBurnValue(10)
        ElseIf packageNumber > blockCount * 0.2 AndAlso packageNumber < blockCount * 0.3 Then
            ChangePrgAirBurnValue(20)
        ElseIf packageNumber > blockCount * 0.3 AndAlso packageNumber < blockCount * 0.4 Then
            ChangePrgAirBurnValue(30)
        ElseIf packageNumber > blockCount * 0.4 AndAlso packageNumber < blockCount * 0.5 Then
            ChangePrgAirBurnValue(40)
        ElseIf packageNumber > blockCount * 0.5 AndAlso packageNumber < blockCount * 0.6 Then
            ChangePrgAirBurnValue(50)
        ElseIf packageNumber > blockCount * 0.6 AndAlso packageNumber < blockCount * 0.7 Then
            ChangePrgAirBurnValue(60)
        ElseIf packageNumber > blockCount * 0.7 AndAlso packageNumber < blockCount * 0.8 Then
            ChangePrgAirBurnValue(70)
        ElseIf packageNumber > blockCount * 0.8 AndAlso packageNumber < blockCount * 0.9 Then
            ChangePrgAirBurnValue(80)
        ElseIf packageNumber > blockCount * 0.9 AndAlso packageNumber < blockCount Then
            ChangePrgAirBurnValue(90)
        ElseIf packageNumber = blockCount Then
            ChangePrgAirBurnValue(100)
        End If
    End Sub

    ''' <summary>
    ''' Marshals onto the UI thread through Invoke when called from the upgrade worker, then sets
    ''' the status-strip progress bar.
    ''' </summary>
    Private Sub ChangePrgAirBurnValue(ByRef value As Integer)
        If Me.InvokeRequired Then
            Dim d As New delegate_PrgAirBurn_Value(AddressOf ChangePrgAirBurnValue)
            Me.Invoke(d, New Object() {value})
        Else
            TStPrgBurn.Value = value
        End If
    End Sub

    ''' <summary>
    ''' The bar is set to `one` only when a single host is being upgraded. In a batch the bar is
    ''' driven by ChangePrgValue's host counts instead.
    ''' </summary>
    Private Sub IsBatchPrgAirBurnValueChange(ByVal one As Integer, ByVal count As Integer)
        If _upgradeSum = 1 Then
            ChangePrgAirBurnValue(one)
        End If
    End Sub

    ''' <summary>
    ''' Selects the configuration payload (_ParseConfigData and the 0xB5 command) before the shared
    ''' start routine runs.
    ''' </summary>
    Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button36.Click
        _UpgradeType = True
        ConfigurationIssued()
    End Sub

    Private Sub ConfigurationIssued()
        ChangePrgAirBurnValue(0)
        ' In VB, comparing a string to Nothing with = is also True for an empty string, so a blank
        ' TextBox61 stops here.
        If TextBox61.Text = Nothing Then
            MsgBox(String.Format("{0}！", LanguageData.StringList(211)))
        ElseIf CheckedCount() = 0 Then
            MsgBox(String.Format("{0}！", LanguageData.StringList(208)))
        ElseIf CheckedCount() > _upgradeMaxCount Then
            MsgBox(String.Format("超出最大升级 {0} 个数。请重试！", _upgradeMaxCount))
        Else
            _upgradeSum = CheckedCount()
            ' The button stays disabled until StartUpdate re-enables it through BtnEnabledChange
            ' at the end of the batch.
            Button25.Enabled = False
            _upgradeCount = 0
            TSSUpgradeCount.ForeColor = Color.Green
            TSSUpgradeCount.Text = String.Format("升级成功个数：{0}/{1}", _upgradeCount, _upgradeSum)
            _IssuedUpgradeThread = New Threading.Thread(AddressOf StartUpdate)
            ' StartUpdate runs off the UI thread with flag False, which selects the model-name
            ' check rather than the firmware version check.
            _IssuedUpgradeThread.Start(False)
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' The first CheckedChanged event is ignored. Panel1 is shown only from the second event
        ' on, and only when RadioButton1 is checked.
        _rBtncount += 1
        If _rBtncount > 1 Then
            If RadioButton1.Checked Then
                Panel2.Visible = False
                Panel1.BringToFront()
                Panel1.Visible = True
            End If
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            Panel1.Visible = False
            Panel2.BringToFront()
            Panel2.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Frames with FillSendData when the network option (RadioButton1) is active with _isNetWork
    ''' set. Over serial the command is forced to 0x06. If neither transport is active, dataBuff is
    ''' returned unframed.
    ''' </summary>
    Public Function FillPacket(ByVal cmd As Byte, ByVal dataBuff() As Byte) As Byte()
        If RadioButton1.Checked AndAlso _isNetWork Then
            dataBuff = FillSendData(cmd, dataBuff)
        ElseIf RadioButton2.Checked AndAlso _isSerialPort Then
            cmd = &H6
            dataBuff = FillModelsSerialPortTest(cmd, dataBuff)
        End If
        Return dataBuff
    End Function

    ''' <summary>
    ''' Sends nothing when neither transport's radio button and flag are both set.
    ''' </summary>
    Private Sub SendPacket(ByVal dataBuff() As Byte)
        If RadioButton1.Checked AndAlso _isNetWork Then
            SendUDPData(dataBuff)
        ElseIf RadioButton2.Checked AndAlso _isSerialPort Then
            SendPortData(dataBuff)
        End If
    End Sub

    ''' <summary>
    ''' Same selection as FillPacket, but the serial command is forced to 0x15.
    ''' </summary>
    Public Function FillReadPacket(ByVal cmd As Byte, ByVal dataBuff() As Byte) As Byte()
        If RadioButton1.Checked AndAlso _isNetWork Then
            dataBuff = FillSendData(cmd, dataBuff)
        ElseIf RadioButton2.Checked AndAlso _isSerialPort Then
            cmd = &H15
            dataBuff = FillModelsSerialPortTest(cmd, dataBuff)
        End If
        Return dataBuff
    End Function

    Private Sub BtnCheckSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCheckSetting.Click
        ' With Option Strict off, True converts to −1, so this branch runs when RadioButton1 (the
        ' network option) is checked.
        If RadioButton1.Checked = -1 Then
            Dim row1 As Integer

            If GrdRCUHost.Rows > 1 Then
                ' The checked-row count is kept in _setCount while each row is processed and is
                ' put back to 0 afterwards.
                _setCount = CheckedCount()
                If _setCount = 0 Then
                    MsgBox(String.Format("{0}！", LanguageData.StringList(208)))
                    Return
                End If
                For row1 = 1 To GrdRCUHost.Rows - 1
                    If GrdRCUHost.Cell(row1, 1).Text = "1" Then
                        ' Each checked row's address from column 8 is put into _RemoteIP before
                        ' SetHostInfoRD, so that the call applies to that row's host.
                        _RemoteIP = IPAddress.Parse(GrdRCUHost.Cell(row1, 8).Text)
                        SetHostInfoRD()
                    End If
                Next
            Else
                MsgBox(String.Format("{0}", LanguageData.StringList(196)))
            End If
            ' The counters and _remarkAddr are restored after a network run. The early Return
            ' above skips this when no row is checked.
            _setCount = 0
            _remarksCount = 0
            _remarkAddr = &H1C
        Else
            ' Over serial, SetHostInfoRD is called once, without looping over the grid.
            SetHostInfoRD()
        End If

    End Sub
End Class
