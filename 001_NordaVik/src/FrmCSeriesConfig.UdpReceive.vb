Option Compare Text

Imports System.Threading
Imports System.IO.Ports
Imports System.Text
Imports FlexCell
Imports FluentFTP
Imports System.Management
Imports DotNetProjects.DhcpServer
Imports ARSoft.Tools.Net.Dns
Imports System.Net
Imports System.Net.Sockets

Partial Public Class FrmCSeriesConfig
    Inherits System.Windows.Forms.Form

    '建立socket

    '定义数据包的固定起始挂

    'UDP数据接收函数
    Private Sub UdpRecviveData()
        ' Runs on a receive thread and keeps reading datagrams while _connectStatus is True. Each
        ' datagram is parsed on its own by ReceivingDataProcessing, starting at offset 0, so no
        ' bytes carry over from one datagram to the next.
        Dim ep As IPEndPoint = New IPEndPoint(IPAddress.Any, _RemotePort)
        Dim length As Integer
        ' The upper bound is 1024, so the buffer holds 1025 bytes. A longer UDP datagram makes
        ' ReceiveFrom throw, and the Catch below logs that and skips it.
        Dim recvBuffer(1024) As Byte
        '循环接收来自远程连接设备的消息

        While _connectStatus

            Try
                ' ReceiveFrom replaces ep with the sender's endpoint, which the handlers use. The
                ' same buffer is reused, so only the first length bytes belong to this datagram.
                length = _socket.ReceiveFrom(recvBuffer, ep)
            Catch ex As Exception
                ' Every receive error, including one from a closed socket, is logged and the loop
                ' tries again. The loop ends only when the While check finds _connectStatus False.
                Console.WriteLine($"Udp Recv Error:{ex.Message}")
                Continue While
            End Try
            ' Adds console output for one fixed sender address; it does not change processing.
            If ep.Address.ToString() = "172.16.4.28" Then
                Console.WriteLine($"远程IP：{ep.Address}    端口号：{ep.Port}")
            End If
            ReceivingDataProcessing(recvBuffer, length, ep)
        End While

    End Sub

    ''' <summary>
    ''' Splits one datagram into frames and dispatches each of them. At the current index, two frame
    ''' kinds are recognised: a protocol frame that starts with the two _fixedHead bytes, and a
    ''' four-byte chunk whose first byte is 0 and second byte is 1 to 5. Parsing stops at the first
    ''' frame that is unrecognised, incomplete or fails its CRC.
    ''' </summary>
    Private Sub ReceivingDataProcessing(recvBuffer() As Byte, recvLength As Integer, ep As IPEndPoint)
        '接收数据处理
        Console.WriteLine($"{Now.ToString("yyyy-MM-dd HH:mm:ss.fff")}:网络接收数据：（{recvLength}）{ByteToString(recvBuffer.Take(recvLength).ToArray())}")

        ' index marks the start of the next frame and only ever moves forward by a whole frame's
        ' length.
        Dim index As Integer = 0

        While index < recvLength
            ' Both frame kinds need at least two bytes to be recognised.
            If index + 1 >= recvLength Then
                Exit While
            End If
            '解析数据结构(检查包头)
            If recvBuffer(index) = _fixedHead(0) AndAlso recvBuffer(index + 1) = _fixedHead(1) Then
                ' Frame layout: bytes 0-1 are the head, bytes 2-3 the total frame length (low byte
                ' first), bytes 4-7 the _t3sa bytes, byte 8 the command and the last two bytes the
                ' CRC. Length bytes 0x2C 0x01 give 44 + 256 = 300 bytes. The eight bytes checked
                ' here cover everything up to _t3sa.
                If index + 8 > recvLength Then
                    Exit While
                End If
                '检查网包头
                If recvBuffer(index + 4) = _t3sa(0) AndAlso recvBuffer(index + 4 + 1) = _t3sa(1) AndAlso recvBuffer(index + 4 + 2) = _t3sa(2) AndAlso recvBuffer(index + 4 + 3) = _t3sa(3) Then
                    '数据段  1    2字节    消息长度
                    '数据    消息长度-7  数据
                    '校验段  1        2字节    校验

                    Dim rcvBufferLength As Integer = CInt(recvBuffer(index + 2)) + CInt(recvBuffer(index + 3)) * &H100

                    '帧至少包含包头、长度、网包头、命令字和校验
                    If rcvBufferLength < 11 Then
                        ' A frame shorter than 11 bytes cannot hold the head, length, _t3sa,
                        ' command and CRC.
                        Exit While
                    End If

                    ''判断缓冲区长度，目前缓冲区有没有完整的数据包，如果没有足够的长度则退出，等待下次接收数据
                    If index + rcvBufferLength > recvLength Then
                        ' The frame runs past the end of this datagram. The bytes from index
                        ' onward are not kept, and the next datagram is parsed from offset 0
                        ' again.
                        Exit While
                    End If
                    Dim length As Integer = rcvBufferLength
                    ' The frame is copied on its own so the CRC check and the handlers see offset
                    ' 0 as the frame start and Length as the frame length.
                    Dim data As Byte() = New Byte(length - 1) {}
                    ''帧数据的校验
                    Array.Copy(recvBuffer, index, data, 0, rcvBufferLength)
                    If CheckCRC16Sucess(data, data.Length) Then

                        ' DealData reads the command byte at offset 8 of this copy.
                        DealData(data, ep)

                        ' Steps past this frame, so a second frame in the same datagram is handled
                        ' on the next pass.
                        index += data.Length
                    Else
                        ' A CRC failure ends parsing, so any frames after a bad one are not
                        ' examined.
                        Exit While
                    End If

                Else
                    Exit While
                End If

            ElseIf recvBuffer(index) = 0 Then

                ' Byte 0 followed by 1 to 5 matches the two-byte TFTP opcode range. Exactly four
                ' bytes from here are passed on, whatever follows them in the datagram.
                If recvBuffer(index + 1) = 1 OrElse recvBuffer(index + 1) = 2 OrElse recvBuffer(index + 1) = 3 OrElse recvBuffer(index + 1) = 4 OrElse recvBuffer(index + 1) = 5 Then
                    Dim length As Integer = 4
                    If index + length > recvLength Then
                        Exit While
                    End If
                    Dim data As Byte() = New Byte(length - 1) {}

                    Array.Copy(recvBuffer, index, data, 0, length)

                    DealTftpData(data, ep)

                    index += data.Length
                Else
                    Exit While
                End If
            Else
                ' Any other leading byte ends parsing; the code does not scan forward for the next
                ' head.
                Exit While
            End If
        End While

    End Sub

    '检查CRC16校验
    Private Function CheckCRC16Sucess(dataBuff As Byte(), length As Integer) As Boolean

        ' The CRC16 covers everything except the last two bytes. checkSum(0) is compared with the
        ' second-to-last byte and checkSum(1) with the last byte, so GetCRC16CheckSum's output
        ' order must match the wire order.
        Dim checkSum As Byte() = GetCRC16CheckSum(dataBuff, length - 2)
        If checkSum(0) <> dataBuff(length - 2) OrElse checkSum(1) <> dataBuff(length - 1) Then
            Return False
        End If
        Return True
    End Function

    '数据包处理中心
    Private Function DealData(dataBuff As Byte(), ep As IPEndPoint)
        ' Each frame that passed the CRC check is logged before dispatch, including frames with
        ' unknown commands.
        SetRegistData($"RX:远程IP地址:{ep.Address}-{ep.Port} 接收数据【{dataBuff.Length}】：{ByteToString(dataBuff)}", 5)
        ' Byte 8 is the command byte, directly after the four _t3sa bytes. Each handler receives
        ' the whole frame, including the head and CRC.
        Select Case dataBuff(8)
            Case &HB1
                DealCmdReadHostsInfo(dataBuff)
            Case &HB3
                DealCmdCheckUpdate(dataBuff, ep)
            Case &HB4
                DealCmdResetUpdate(dataBuff, ep)
            Case &HA
                DealCmdFirmwareUpdate(dataBuff, ep)
            Case &HD1
                DealCmdQueryDeviceState(dataBuff, ep)
            Case &HD2
                DealCmdConfigIssued(dataBuff)
            Case &HD3
                DealCmdC5ModelTest(dataBuff)
            Case &HD4
                DealCmdSetMQTTData(dataBuff)
            Case &HD5
                DealCmdReadMQTTData(dataBuff)
            Case &H30
                DealCmdReadConfigData(dataBuff)
            Case &H31
                DealCmdSetConfigData(dataBuff)
            Case &HDA
                DACmdSetConfigData(dataBuff)
            Case &HD9
                D9CmdSetConfigData(dataBuff)
            Case Else
                ' BeginInvoke posts the message box to the UI thread and returns at once, so the
                ' receive thread keeps running while the box is open.
                BeginInvoke(New MethodInvoker(Sub() MsgBox($"{LanguageData.StringList(173)}!")))

        End Select

        ' The Function has no declared return type, so this returns the Boolean boxed as Object;
        ' the caller here ignores it.
        Return True
    End Function

    ''' <summary>
    ''' Decodes one host-information reply into strings, stores it in _hostsList and updates the
    ''' grid. Every read is relative to the shared field startIndex, at startIndex + 1 onward, and
    ''' startIndex advances by each field's size. The method resets startIndex to 15 only after
    ''' parsing reaches the end, so an early return leaves it unchanged. Frames over 384 bytes also
    ''' carry two 64-byte names, and frames over 447 bytes carry two more 32-byte names.
    ''' </summary>
    Private Sub DealCmdReadHostsInfo(dataBuff As Byte())

        ' Frames of 17 bytes or fewer are ignored.
        If dataBuff.Length > 17 Then
            ' This is the minimum frame length for the fields read below. With startIndex at 15 it
            ' is 272 bytes, rising to 400 when the frame is over 384 bytes and 464 when it is over
            ' 447, which keeps every Array.Copy and BitConverter read inside the frame.
            Dim requiredLength As Integer = startIndex + 257
            If dataBuff.Length > 447 Then
                requiredLength = startIndex + 449
            ElseIf dataBuff.Length > 384 Then
                requiredLength = startIndex + 385
            End If
            If startIndex < 0 OrElse dataBuff.Length < requiredLength Then
                Return
            End If
            ' This is the text a single 0xFF byte decodes to under GBK. It is removed from the
            ' decoded fields together with NUL characters.
            Dim emtpystring As String = Encoding.GetEncoding("GBK").GetString(New Byte() {&HFF})

            ' Implicit conversion makes cmd the decimal text of the byte at startIndex.
            Dim cmd As String = dataBuff(startIndex)
            ' New Byte(startIndex) has startIndex + 1 elements, but only startIndex bytes are
            ' copied, so the last element stays 0. With startIndex at 15, this reads 15 bytes from
            ' offset 16 and then moves startIndex to 31.
            Dim groupData As Byte() = New Byte(startIndex) {}
            Array.Copy(dataBuff, startIndex + 1, groupData, 0, groupData.Length - 1)
            startIndex += groupData.Length
            Dim modelNumber As String = Encoding.UTF8.GetString(groupData)
            ' Six four-byte slots follow, each shown as dotted decimal. The exception is slot 4, a
            ' UInt16 taken from its first two bytes in the machine's byte order, which still
            ' advances four bytes. Slot 0 is the host IP used for the list key below.
            Dim groupIPData As String() = New String(5) {}
            For i As Integer = 0 To 5
                If i = 4 Then

                    groupIPData(i) = $"{BitConverter.ToUInt16(dataBuff, startIndex + 1)}"
                    startIndex += 4
                Else
                    groupIPData(i) = $"{dataBuff(startIndex + 1)}.{dataBuff(startIndex + 2)}.{dataBuff(startIndex + 3)}.{dataBuff(startIndex + 4)}"
                    startIndex += 4
                End If
            Next
            Dim serviceAddrData As Byte() = New Byte(19) {}
            Array.Copy(dataBuff, startIndex + 1, serviceAddrData, 0, serviceAddrData.Length)
            Dim serviceAddr As String = Encoding.UTF8.GetString(serviceAddrData)
            serviceAddr = serviceAddr.Replace(vbNullChar, "")
            startIndex += serviceAddrData.Length
            '2022/09/23 星期五 上午 11:12:04 
            Dim hostsTime As String = $"20{dataBuff(startIndex + 1)}/{dataBuff(startIndex + 2)}/{dataBuff(startIndex + 3)} {dataBuff(startIndex + 4)}:{dataBuff(startIndex + 5)}:{dataBuff(startIndex + 6)}"
            ' The time is built from six bytes (year, month, day, hour, minute, second) written in
            ' decimal without zero padding. "20" is put in front of the year byte, so a year byte
            ' of 5 shows as 205.
            startIndex += 6


            Dim pzholteData As String = ""
            ' The 16-byte name is decoded only when the frame is over 440 bytes, but 20 bytes are
            ' skipped either way, so later offsets do not depend on frame length.
            If dataBuff.Length > 440 Then
                Dim pzholteNameByte() As Byte
                ReDim pzholteNameByte(15)
                Array.Copy(dataBuff, startIndex + 1, pzholteNameByte, 0, pzholteNameByte.Length)

                pzholteData = Encoding.GetEncoding("GBK").GetString(pzholteNameByte)
                pzholteData = pzholteData.Replace(vbNullChar, "").Replace(emtpystring, "")

            End If
            startIndex += 20

            ' BitConverter.ToString writes the six MAC bytes as upper-case hex pairs joined by
            ' hyphens. This text is later matched against the _hostsList keys and grid column 6.
            Dim mac As String = BitConverter.ToString(dataBuff, startIndex + 1, 6)
            startIndex += 6
            ' Nine four-byte fields follow. Each branch turns one of them into display text and
            ' advances four bytes, so the branch order is the wire order.
            Dim groupCommData As String() = New String(8) {}
            Dim privilegedStart As DateTime
            For count As Integer = 0 To 8
                If count = 1 Then '项目编码
                    groupCommData(count) = $"{BitConverter.ToUInt32(dataBuff, startIndex + 1)}"
                    groupCommData(count) = groupCommData(count).Replace(vbNullChar, "").Replace(emtpystring, "")
                    startIndex += 4
                ElseIf count = 2 Then
                    groupCommData(count) = $"{BitConverter.ToUInt32(dataBuff, startIndex + 1)}"
                    groupCommData(count) = groupCommData(count).Replace(vbNullChar, "").Replace(emtpystring, "")
                    startIndex += 4
                ElseIf count = 3 Then
                    ' Slot 3 keeps all four bytes as hyphen-joined decimals, for example 5-1-0-0.
                    groupCommData(count) = $"{dataBuff(startIndex + 1)}-{dataBuff(startIndex + 2)}-{dataBuff(startIndex + 3)}-{dataBuff(startIndex + 4)}"
                    groupCommData(count) = groupCommData(count).Replace(vbNullChar, "").Replace(emtpystring, "")
                    startIndex += 4
                ElseIf count = 4 Then '房间状态
                    ' GetRoomStateTxt maps 1 to 4 to language strings and returns any other value
                    ' as the number's text.
                    groupCommData(count) = GetRoomStateTxt($"{BitConverter.ToUInt32(dataBuff, startIndex + 1)}")
                    groupCommData(count) = groupCommData(count).Replace(vbNullChar, "").Replace(emtpystring, "")

                    startIndex += 4
                ElseIf count = 5 Then
                    Dim Season As Byte() = New Byte(3) {}
                    Array.Copy(dataBuff, startIndex + 1, Season, 0, Season.Length)
                    ' GetSeasonText decodes the four season bytes together and uses the first
                    ' three.
                    groupCommData(count) = GetSeasonText(Season) '季节
                    startIndex += 4
                ElseIf count = 6 Then
                    groupCommData(count) = GetRoomLockTxt($"{BitConverter.ToUInt32(dataBuff, startIndex + 1)}")
                    startIndex += 4
                ElseIf count = 7 Then
                    Dim Qvariantime As Long = BitConverter.ToUInt32(dataBuff, startIndex + 1)
                    ' FromUnixTime converts the seconds value with argument 8. The result is kept
                    ' in privilegedStart for the next slot.
                    privilegedStart = FromUnixTime(Qvariantime, 8)
                    groupCommData(count) = $"{privilegedStart}"
                    startIndex += 4
                ElseIf count = 8 Then
                    Dim Qvariantime As Long = BitConverter.ToUInt32(dataBuff, startIndex + 1)
                    Dim Qvariantimeoffset As DateTime = FromUnixTime(Qvariantime, 8)
                    Dim privilegedSpan As TimeSpan = Qvariantimeoffset - privilegedStart
                    groupCommData(count) = $"{Qvariantimeoffset}"
                    startIndex += 4
                Else
                    groupCommData(count) = $"{BitConverter.ToUInt32(dataBuff, startIndex + 1)}"

                    startIndex += 4
                End If
            Next


            ' Three fixed-size text fields follow: a 16-byte software version, a 16-byte config
            ' version and a 96-byte project code. Each is GBK-decoded with NULs removed.
            Dim verData As Byte() = New Byte(15) {}

            Array.Copy(dataBuff, startIndex + 1, verData, 0, verData.Length)

            Dim softwareVer As String = Encoding.GetEncoding("GBK").GetString(verData)
            softwareVer = softwareVer.Replace(vbNullChar, "").Replace(emtpystring, "")
            startIndex += 16

            Dim configVerData As Byte() = New Byte(15) {}
            Array.Copy(dataBuff, startIndex + 1, configVerData, 0, configVerData.Length)
            Dim configVer As String = Encoding.GetEncoding("GBK").GetString(configVerData)
            configVer = configVer.Replace(vbNullChar, "").Replace(emtpystring, "")
            startIndex += 16

            Dim projectCodeData As Byte() = New Byte(95) {}
            Array.Copy(dataBuff, startIndex + 1, projectCodeData, 0, projectCodeData.Length)
            Dim projectCode As String = Encoding.GetEncoding("GBK").GetString(projectCodeData)
            ' The project code has spaces removed instead of the 0xFF text.
            projectCode = projectCode.Replace(vbNullChar, "").Replace(" ", "")
            startIndex += projectCodeData.Length

            Dim mcu As String = String.Empty
            Dim central As String = String.Empty
            ' These two 64-byte names are present only in frames over 384 bytes.
            If dataBuff.Length > 384 Then
                '获取mcu名称
                Dim mcuData As Byte() = New Byte(63) {}
                Array.Copy(dataBuff, startIndex + 1, mcuData, 0, mcuData.Length)
                mcu = Encoding.GetEncoding("GBK").GetString(mcuData)
                Dim emtpystring1 As String = Encoding.GetEncoding("GBK").GetString(New Byte() {&HFF})
                mcu = mcu.Replace(vbNullChar, "").Replace(emtpystring1, "")
                startIndex += mcuData.Length
                '获取中控名称
                Dim centrData As Byte() = New Byte(63) {}
                Array.Copy(dataBuff, startIndex + 1, centrData, 0, centrData.Length)
                central = Encoding.GetEncoding("GBK").GetString(centrData)

                central = central.Replace(vbNullChar, "").Replace(emtpystring1, "")
                startIndex += centrData.Length
            End If
            Dim pzholtename As String = "****"
            Dim pzroomname As String = "****"
            ' These two 32-byte names appear only in frames over 447 bytes. The second name reuses
            ' the same array and overwrites the first name's bytes after they have been decoded.
            If dataBuff.Length > 447 Then
                Dim pzholteNameByte() As Byte
                ReDim pzholteNameByte(31)
                Array.Copy(dataBuff, startIndex + 1, pzholteNameByte, 0, pzholteNameByte.Length)
                Console.WriteLine($"name={ByteToString(pzholteNameByte)}")
                pzholtename = Encoding.GetEncoding("GBK").GetString(pzholteNameByte)
                Console.WriteLine($"pzholtename={pzholtename}")
                pzholtename = pzholtename.Replace(vbNullChar, "").Replace(emtpystring, "")
                startIndex += pzholteNameByte.Length

                Array.Copy(dataBuff, startIndex + 1, pzholteNameByte, 0, pzholteNameByte.Length)
                pzroomname = Encoding.GetEncoding("GBK").GetString(pzholteNameByte)
                Console.WriteLine($"配置房型数据：{ByteToString(pzholteNameByte)}")
                pzroomname = pzroomname.Replace(vbNullChar, "").Replace(emtpystring, "")
            End If
            ' Resetting startIndex makes the next frame parse from the same starting offset.
            startIndex = 15

            ' The host is stored and shown only while _searchHosts is set.
            If _searchHosts Then
                ' The dictionary key comes from SearchHostsListBLL.GetHostInfo, built from the MAC
                ' and the host IP.
                Dim _index As String = SearchHostsListBLL.GetHostInfo(mac, groupIPData(0))

                ''检查字典表中是否存在刷新之前的主机数据，如果不存在则移除之前的主机信息
                Dim _HostsMac As String = String.Empty
                ' An existing key that contains this MAC is found and removed; if several match,
                ' the last one wins. A host whose key changed therefore replaces its old entry,
                ' and _isUpdate tells RefreshSearchHostL to rewrite the existing grid row instead
                ' of appending one.
                For Each HostsInfo As String In _hostsList.Keys
                    If HostsInfo.Contains(mac) Then
                        _HostsMac = HostsInfo
                    End If
                Next
                Dim _isUpdate As Boolean
                If String.IsNullOrEmpty(_HostsMac) Then
                    _isUpdate = False
                Else
                    _hostsList.Remove(_HostsMac)
                    _isUpdate = True
                End If

                '更新或添加主机信息后刷新界面列表
                If dataBuff.Length > 384 Then
                    ' Only frames over 384 bytes create an entry, and an identical key that is
                    ' already present is not replaced.
                    If Not _hostsList.ContainsKey(_index) Then
                        _hostsList.Add(_index, New SearchHostsListBLL(cmd, modelNumber, groupIPData(0), groupIPData(1), groupIPData(2), groupIPData(3), groupIPData(4), groupIPData(5), serviceAddr, hostsTime, mac, groupCommData(0), groupCommData(1), softwareVer, groupCommData(2), configVer, groupCommData(3), groupCommData(4), groupCommData(5), groupCommData(6), groupCommData(7), groupCommData(8), projectCode, mcu, central, pzholteData, pzholtename, pzroomname))

                        RefreshSearchHostL(_hostsList(_index), _isUpdate)

                    End If
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' 刷新网络搜索到的主机信息列表
    ''' </summary>
    ''' <param name="HostData"></param>
    ''' <param name="isupdate">是否是更新</param>
    Public Sub RefreshSearchHostL(HostData As SearchHostsListBLL, isupdate As Boolean)
        ' Invoke runs the update on the UI thread and blocks the calling thread until it finishes.
        If InvokeRequired Then
            Dim d As New InSearchHostsList_Change(AddressOf RefreshSearchHostL)
            Invoke(d, New [Object]() {HostData, isupdate})
        Else
            Dim _lineNumber As Integer = 0
            If isupdate Then
                ' For an update, the row is found by comparing the trimmed MAC text in column 6,
                ' starting at row 1; the first match wins.
                For row As Integer = 1 To GrdRCUHost.Rows - 1
                    If GrdRCUHost.Cell(row, 6).Text.Trim() = HostData.MAC.Trim() Then
                        _lineNumber = row

                        Exit For
                    End If
                Next
            Else
                GrdRCUHost.AddItem("", True)
                ' A new row's number comes from _RCUSearchIndex, so that counter must equal the
                ' row AddItem just created. The label shows the count before the counter is
                ' incremented.
                _lineNumber = _RCUSearchIndex
                LabelCount.Text = $"0/{_RCUSearchIndex}"
                _RCUSearchIndex += 1
            End If
            ' _lineNumber of 0 means no matching row was found, so nothing is written.
            If _lineNumber = 0 Then
                Return
            End If
            ' Column 7 shows "0" as unknown, "2" as manual and any other value as automatic.
            If HostData.BtnSatae.Equals("0") Then
                GrdRCUHost.Cell(_lineNumber, 7).Text = "未知"
            ElseIf HostData.BtnSatae.Equals("2") Then
                GrdRCUHost.Cell(_lineNumber, 7).Text = "手动"
            Else

                GrdRCUHost.Cell(_lineNumber, 7).Text = "自动"
            End If
            GrdRCUHost.Cell(_lineNumber, 11).Text = HostData.ModelNumber
            GrdRCUHost.Cell(_lineNumber, 8).Text = ""
            GrdRCUHost.Cell(_lineNumber, 8).Text = HostData.IPAddress
            GrdRCUHost.Cell(_lineNumber, 23).Text = HostData.ServiceAddress
            GrdRCUHost.Cell(_lineNumber, 21).Text = HostData.Subnet
            GrdRCUHost.Cell(_lineNumber, 20).Text = HostData.Gateway
            GrdRCUHost.Cell(_lineNumber, 19).Text = HostData.Port
            GrdRCUHost.Cell(_lineNumber, 22).Text = HostData.DNS

            GrdRCUHost.Cell(_lineNumber, 12).Text = HostData.SoftwareVersion
            GrdRCUHost.Cell(_lineNumber, 24).Text = HostData.HostsTime
            GrdRCUHost.Cell(_lineNumber, 6).Text = HostData.MAC
            GrdRCUHost.Cell(_lineNumber, 3).Text = HostData.ProjectCode
            GrdRCUHost.Cell(_lineNumber, 17).Text = HostData.RoomNumberId
            GrdRCUHost.Cell(_lineNumber, 5).Text = HostData.RoomNumber
            GrdRCUHost.Cell(_lineNumber, 18).Text = HostData.RoomTypeId
            GrdRCUHost.Cell(_lineNumber, 4).Text = HostData.RoomType
            ' Column 13 holds the number GetConfigVersion computes, not the raw version text.
            GrdRCUHost.Cell(_lineNumber, 13).Text = GetConfigVersion(HostData.ConfigVersion)
            GrdRCUHost.Cell(_lineNumber, 10).Text = HostData.RoomState
            GrdRCUHost.Cell(_lineNumber, 25).Text = HostData.Season '季节
            GrdRCUHost.Cell(_lineNumber, 26).Text = HostData.Lock '锁定
            GrdRCUHost.Cell(_lineNumber, 27).Text = HostData.PrivilegedTime '特权时间
            GrdRCUHost.Cell(_lineNumber, 28).Text = HostData.PrivilegedDays '特权天数
            GrdRCUHost.Cell(_lineNumber, 9).Text = HostData.RoomRemarks
            GrdRCUHost.Cell(_lineNumber, 29).Text = HostData.MCUName
            GrdRCUHost.Cell(_lineNumber, 30).Text = HostData.CentralName
            GrdRCUHost.Cell(_lineNumber, 31).Text = HostData.Launcher

            GrdRCUHost.Cell(_lineNumber, 14).Text = HostData.pzholtename
            GrdRCUHost.Cell(_lineNumber, 15).Text = HostData.pzroomname
        End If
    End Sub


    ''' <summary>
    ''' 获取IP类型原文
    ''' </summary>
    ''' <param name="iptype"></param>
    ''' <returns></returns>
    Public Function GetIPType(iptype As String) As String
        ' Surrounding spaces are ignored. "1" maps to automatic, "2" to manual, and anything else
        ' to a text saying the data is abnormal and manual is assumed.
        If iptype.Trim().Equals("1") Then
            Return "自动"
        ElseIf iptype.Trim().Equals("2") Then
            Return "手动"
        Else
            Return "数据异常(默认手动)"
        End If
    End Function

    ''' <summary>
    ''' 刷新网络搜索到的主机信息列表（逐项）
    ''' </summary>
    Public Sub RefreshSearchHostsLists(btnSatae As String, modelNumber As String, iPAddress As String, serviceAddr As String, subnet As String, gateway As String, port As String, dns As String, softwareVer As String, hostsTime As String, mac As String, projectCode As String, roomNumberId As String, roomNumber As String, roomTypeId As String, roomType As String, configVer As String, roomState As String, season As String, lock As String, privilegedTime As String, privilegedDays As String, roomRemarks As String, mcu As String, central As String, Launcher As String, pzholtename As String, pzroomname As String)
        ' Uses the same UI-thread marshalling as RefreshSearchHostL, but this method always
        ' appends a new row. It writes btnSatae unchanged into column 16 instead of translating it
        ' into column 7.
        If InvokeRequired Then
            Dim d As New delegate_SearchHostsList_Change(AddressOf RefreshSearchHostsLists)
            Invoke(d, New [Object]() {btnSatae, modelNumber, iPAddress, serviceAddr, subnet, gateway, port, dns, softwareVer, hostsTime, mac, projectCode, roomNumberId, roomNumber, roomTypeId, roomType, configVer, roomState, season, lock, privilegedTime, privilegedDays, roomRemarks, mcu, central, Launcher, pzholtename, pzroomname})
        Else
            ' The row written is _RCUSearchIndex, which must match the row AddItem appends.
            GrdRCUHost.AddItem("", True)
            GrdRCUHost.Cell(_RCUSearchIndex, 16).Text = btnSatae
            GrdRCUHost.Cell(_RCUSearchIndex, 11).Text = modelNumber
            GrdRCUHost.Cell(_RCUSearchIndex, 8).Text = iPAddress
            GrdRCUHost.Cell(_RCUSearchIndex, 23).Text = serviceAddr
            GrdRCUHost.Cell(_RCUSearchIndex, 21).Text = subnet
            GrdRCUHost.Cell(_RCUSearchIndex, 20).Text = gateway
            GrdRCUHost.Cell(_RCUSearchIndex, 19).Text = port
            GrdRCUHost.Cell(_RCUSearchIndex, 22).Text = dns
            GrdRCUHost.Cell(_RCUSearchIndex, 12).Text = softwareVer
            GrdRCUHost.Cell(_RCUSearchIndex, 24).Text = hostsTime
            GrdRCUHost.Cell(_RCUSearchIndex, 6).Text = mac
            GrdRCUHost.Cell(_RCUSearchIndex, 3).Text = projectCode
            GrdRCUHost.Cell(_RCUSearchIndex, 17).Text = roomNumberId
            GrdRCUHost.Cell(_RCUSearchIndex, 5).Text = roomNumber
            GrdRCUHost.Cell(_RCUSearchIndex, 18).Text = roomTypeId
            GrdRCUHost.Cell(_RCUSearchIndex, 4).Text = roomType
            GrdRCUHost.Cell(_RCUSearchIndex, 13).Text = GetConfigVersion(configVer)
            GrdRCUHost.Cell(_RCUSearchIndex, 10).Text = roomState
            GrdRCUHost.Cell(_RCUSearchIndex, 25).Text = season
            GrdRCUHost.Cell(_RCUSearchIndex, 26).Text = lock
            GrdRCUHost.Cell(_RCUSearchIndex, 27).Text = privilegedTime
            GrdRCUHost.Cell(_RCUSearchIndex, 28).Text = privilegedDays
            GrdRCUHost.Cell(_RCUSearchIndex, 9).Text = roomRemarks
            GrdRCUHost.Cell(_RCUSearchIndex, 29).Text = mcu
            GrdRCUHost.Cell(_RCUSearchIndex, 30).Text = central
            GrdRCUHost.Cell(_RCUSearchIndex, 31).Text = Launcher
            GrdRCUHost.Cell(_RCUSearchIndex, 14).Text = pzholtename
            GrdRCUHost.Cell(_RCUSearchIndex, 15).Text = pzroomname
            LabelCount.Text = $"0/{_RCUSearchIndex}"
            _RCUSearchIndex += 1
        End If
    End Sub

    ''' <summary>
    ''' 获取配置版本
    ''' </summary>
    Public Function GetConfigVersion(configVer As String) As Integer
        ' Expects four hyphen-separated numbers. Any other part count gives 0, and a non-numeric
        ' part makes CDbl throw.
        Dim configData As String() = configVer.Split("-"c)
        If configData.Length = 4 Then
            ' If parts 2 and 3 are both positive, the result is 0. Otherwise, when part 2 is below
            ' 255, the result is part 0 plus part 1 times 256. For example, "5-1-0-0" gives 5 +
            ' 256 = 261, "5-1-0-7" also gives 261, and "5-1-255-0" gives 0.
            If CDbl(configData(3)) > 0 AndAlso CDbl(configData(2)) > 0 Then
                Return 0
            Else
                If CDbl(configData(2)) < 255 Then
                    Return CInt(CDbl(configData(0)) + CDbl(configData(1)) * 256)
                Else
                    Return 0
                End If
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' 获取房间状态文本
    ''' </summary>
    Private Function GetRoomStateTxt(state As String) As String
        Dim stateTxt As String
        ' The string is compared with Integer cases, so it is converted to a number. The caller
        ' passes a UInt32 formatted as decimal, so 1 to 4 pick language strings 73 to 76 and any
        ' other value comes back unchanged.
        Select Case state
            Case 1
                stateTxt = $"{LanguageData.StringList(73)}"
            Case 2
                stateTxt = $"{LanguageData.StringList(74)}"
            Case 3
                stateTxt = $"{LanguageData.StringList(75)}"
            Case 4
                stateTxt = $"{LanguageData.StringList(76)}"
            Case Else
                stateTxt = state
        End Select
        Return stateTxt
    End Function

    ''' <summary>
    ''' 获取锁定状态文本
    ''' </summary>
    Private Function GetRoomLockTxt(lock As String) As String
        Dim lockTxt As String = String.Empty
        ' 0 and 1 pick language strings 81 and 62; any other value returns an empty string.
        Select Case lock
            Case 0
                lockTxt = $"{LanguageData.StringList(81)}"
            Case 1
                lockTxt = $"{LanguageData.StringList(62)}"
        End Select
        Return lockTxt
    End Function

    ''' <summary>
    ''' 获取当前月份的季节文本
    ''' </summary>
    Private Function GetRoomSeasonTxt(season As Byte()) As String
        Dim monthSeason As Byte
        ' Months 1-4 use season(0), months 5-8 use season(1) and months 9-12 use season(2). The
        ' whole byte goes to GetSeasonTxt, so only byte values 0 to 3 produce text.
        Select Case DateTime.Now.Month
            Case 1, 2, 3, 4
                monthSeason = season(0)
            Case 5, 6, 7, 8
                monthSeason = season(1)
            Case 9, 10, 11, 12
                monthSeason = season(2)
        End Select
        Dim seasonTxt As String = GetSeasonTxt(monthSeason)
        Return seasonTxt
    End Function

    ''' <summary>
    ''' 获取全年季节文本
    ''' </summary>
    Private Function GetSeasonText(season As Byte()) As Object
        Dim seasonText As String = String.Empty
        ' Four bytes are required, though only the first three are used; each byte covers four
        ' months.
        If season.Length > 3 Then
            Dim firstPart As String = CStr(GetMonthSeason(season(0)))
            Dim secondPart As String = CStr(GetMonthSeason(season(1)))
            Dim thirdPart As String = CStr(GetMonthSeason(season(2)))
            seasonText = firstPart & secondPart & thirdPart
            ' The spaces at 3, 7 and 11 split twelve one-character month texts into four groups of
            ' three. If the three parts together have fewer than nine characters, one of the
            ' Insert calls throws ArgumentOutOfRangeException.
            seasonText = seasonText.Insert(3, " ").Insert(7, " ").Insert(11, " ")
        End If
        Return seasonText
    End Function

    ''' <summary>
    ''' 获取一个字节中四个月的季节文本
    ''' </summary>
    Private Function GetMonthSeason(season As Byte) As Object
        ' Each byte packs four months as two-bit values, starting from the lowest bits. For
        ' example, 0x1B (binary 00011011) gives 3, 2, 1 and 0 for months one to four.
        Dim month1 As Byte = CByte((season >> 0) And 3)
        Dim month2 As Byte = CByte((season >> 2) And 3)
        Dim month3 As Byte = CByte((season >> 4) And 3)
        Dim month4 As Byte = CByte((season >> 6) And 3)
        Dim seasonTxt As String = GetSeasonTxt(month1) & GetSeasonTxt(month2) & GetSeasonTxt(month3) & GetSeasonTxt(month4)
        Return seasonTxt
    End Function

    ''' <summary>
    ''' 获取季节文本
    ''' </summary>
    Private Function GetSeasonTxt(season As Byte) As String
        Dim seasonTxt As String = String.Empty
        ' 0 to 3 pick language strings 79, 77, 78 and 80; any other value gives an empty string.
        Select Case season
            Case 1
                seasonTxt = $"{LanguageData.StringList(77)}"
            Case 2
                seasonTxt = $"{LanguageData.StringList(78)}"
            Case 0
                seasonTxt = $"{LanguageData.StringList(79)}"
            Case 3
                seasonTxt = $"{LanguageData.StringList(80)}"
        End Select
        Return seasonTxt
    End Function

    ''' <summary>
    ''' 主机列表增加一行
    ''' </summary>
    Public Sub RefreshSearchHosts()
        ' Adds one empty row to the grid, marshalled to the UI thread when called from another
        ' thread.
        If InvokeRequired Then
            Dim d As New delegate_SearchHosts_Change(AddressOf RefreshSearchHosts)
            Invoke(d)
        Else
            GrdRCUHost.Rows += 1
        End If
    End Sub

    ''' <summary>
    ''' 设置联网搜索为主机提示信息
    ''' </summary>
    ''' <param name="TipTxt"></param>
    ''' <param name="selectnumber"></param>
    Public Sub RefreshSearchTipInfo(TipTxt As String, Optional selectnumber As Integer = 0)
        ' Sets the tip label on the UI thread. When selectnumber is 1, it also copies Button40.Tag
        ' into formlog.result and calls formlog.SetControl; other values only set the label.
        If InvokeRequired Then
            Dim d As New delegate_SearchTipInfo_Change(AddressOf RefreshSearchTipInfo)
            Invoke(d, New [Object]() {TipTxt, selectnumber})
        Else
            LblTipTxt.Text = TipTxt
            Select Case selectnumber
                Case 1
                    formlog.result = Button40.Tag
                    formlog.SetControl()
                Case Else

            End Select
        End If
    End Sub


End Class
