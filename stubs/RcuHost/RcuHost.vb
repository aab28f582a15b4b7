' Stand-in for an RCU room-control host, written for NordaVik from the tool's frames: UDP commands (default 127.0.0.1:3341, and broadcasts to that port), TFTP upload (UDP 69) and the same frames on a serial tty.
Module RcuHost
    Dim HostIP As IPAddress = IPAddress.Parse("127.0.0.1")
    Dim HostPort As Integer = 3341, TftpPort As Integer = 69
    Public Udp As Socket
    Dim Tty As FileStream

    Sub Main(args As String())
        Dim serial As String = Nothing
        For i = 0 To args.Length - 2
            Select Case args(i)
                Case "--ip" : HostIP = IPAddress.Parse(args(i + 1))
                Case "--port" : HostPort = CInt(args(i + 1))
                Case "--tftp-port" : TftpPort = CInt(args(i + 1))
                Case "--state" : StatePath = args(i + 1)
                Case "--files" : FileDir = args(i + 1)
                Case "--serial" : serial = args(i + 1)
            End Select
        Next
        If StatePath Is Nothing Then StatePath = $"RcuHost-{HostIP}.txt"
        If FileDir Is Nothing Then FileDir = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(StatePath)), $"RcuHost-{HostIP}-files")
        Directory.CreateDirectory(FileDir)
        LoadState(HostIP)
        Udp = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        Udp.Bind(New IPEndPoint(HostIP, HostPort))
        Dim bc As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        bc.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        bc.Bind(New IPEndPoint(IPAddress.Broadcast, HostPort))
        Start(Sub() UdpLoop(Udp))
        Start(Sub() UdpLoop(bc))
        If TftpPort > 0 Then Start(AddressOf TftpLoop)
        If Reg(&H30)(0) = 1 Then Start(AddressOf DhcpClient)
        If serial IsNot Nothing Then
            Tty = New FileStream(serial, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
            Start(AddressOf SerialLoop)
        End If
        Console.WriteLine($"RCU host {G("central")} on {HostIP}:{HostPort}, TFTP {TftpPort}, serial {serial}, state {StatePath}")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Sub Start(work As ThreadStart)
        Dim t As New Thread(work) With {.IsBackground = True}
        t.Start()
    End Sub

    Sub UdpLoop(s As Socket)
        Dim buf(4095) As Byte
        Do
            Dim ep As EndPoint = New IPEndPoint(IPAddress.Any, 0)
            Dim n As Integer
            Try
                n = s.ReceiveFrom(buf, ep)
            Catch ex As SocketException
                Continue Do
            End Try
            Dim peer = CType(ep, IPEndPoint)
            For Each f In TakeFrames(New List(Of Byte)(buf.Take(n)))
                Handle(f, Sub(r) Udp.SendTo(r, peer))
            Next
        Loop
    End Sub

    Sub SerialLoop()
        Dim b As New List(Of Byte), buf(1023) As Byte
        Do
            Dim n = Tty.Read(buf, 0, buf.Length)
            If n <= 0 Then Thread.Sleep(50) : Continue Do
            b.AddRange(buf.Take(n))
            For Each f In TakeFrames(b)
                Handle(f, Sub(r)
                              SyncLock Tty
                                  Tty.Write(r, 0, r.Length)
                                  Tty.Flush()
                              End SyncLock
                          End Sub)
            Next
        Loop
    End Sub

    Function TakeFrames(b As List(Of Byte)) As List(Of Byte())
        Dim res As New List(Of Byte())
        Do While b.Count >= 2
            If b(0) <> &HAA OrElse b(1) <> &H55 Then b.RemoveAt(0) : Continue Do
            If b.Count < 4 Then Exit Do
            Dim n As Integer = b(2) + b(3) * 256
            If n < 7 Then b.RemoveAt(0) : Continue Do
            If b.Count < n Then Exit Do
            Dim f = b.GetRange(0, n).ToArray()
            Dim c = Crc16(f, n - 2)
            If c(0) = f(n - 2) AndAlso c(1) = f(n - 1) Then
                res.Add(f)
                b.RemoveRange(0, n)
            Else
                b.RemoveAt(0)
            End If
        Loop
        Return res
    End Function

    Function Frame(cmd As Byte, head As Byte(), data As Byte()) As Byte()
        Dim f As New List(Of Byte) From {&HAA, &H55, 0, 0, &H54, &H33, &H53, &H41, cmd}
        f.AddRange(head)
        f.AddRange(data)
        Dim n = f.Count + 2
        f(2) = CByte(n And &HFF)
        f(3) = CByte(n >> 8)
        f.AddRange(Crc16(f.ToArray(), f.Count))
        Return f.ToArray()
    End Function

    Function Crc16(d As Byte(), length As Integer) As Byte()
        Dim crc As Integer = &HFFFF
        For i = 0 To length - 1
            crc = crc Xor d(i)
            For k = 1 To 8
                crc = If((crc And 1) <> 0, (crc >> 1) Xor &HA001, crc >> 1)
            Next
        Next
        Return {CByte(crc And &HFF), CByte(crc >> 8)}
    End Function

    Sub TftpLoop()
        Dim s As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        s.Bind(New IPEndPoint(HostIP, TftpPort))
        Dim buf(1023) As Byte
        Do
            Dim ep As EndPoint = New IPEndPoint(IPAddress.Any, 0)
            Dim n As Integer
            Try
                n = s.ReceiveFrom(buf, ep)
            Catch ex As SocketException
                Continue Do
            End Try
            If n < 4 OrElse buf(0) <> 0 OrElse buf(1) <> 2 Then Continue Do
            Dim name = Path.GetFileName(Encoding.UTF8.GetString(buf, 2, Math.Max(0, Array.IndexOf(buf, CByte(0), 2) - 2)))
            Dim peer = CType(ep, IPEndPoint)
            Start(Sub() TftpReceive(If(name = "", "upload.bin", name), peer))
        Loop
    End Sub

    Sub TftpReceive(name As String, peer As IPEndPoint)
        Dim s As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp) With {.ReceiveTimeout = 5000}
        s.Bind(New IPEndPoint(HostIP, 0))
        s.SendTo(New Byte() {0, 4, 0, 0}, peer)
        Console.WriteLine($"TFTP WRQ {name} from {peer}")
        Dim data As New MemoryStream, last As Byte() = {0, 0}, blocks As Integer, buf(1023) As Byte, done As Boolean
        Try
            Do Until done
                Dim ep As EndPoint = New IPEndPoint(IPAddress.Any, 0)
                Dim n = s.ReceiveFrom(buf, ep)
                If n < 4 OrElse buf(0) <> 0 OrElse buf(1) <> 3 Then Continue Do
                If buf(2) <> last(0) OrElse buf(3) <> last(1) Then
                    data.Write(buf, 4, n - 4)
                    blocks += 1
                    last = {buf(2), buf(3)}
                End If
                ' Standard TFTP ends a transfer only on a data block shorter than 512 bytes; this
                ' stub also ends it once the block count reaches ExpectedBlocks().
                done = n - 4 < 512 OrElse blocks = ExpectedBlocks()
                If done Then Received(Path.Combine(FileDir, name), data.ToArray(), blocks)
                s.SendTo(New Byte() {0, 4, buf(2), buf(3)}, ep)
            Loop
        Catch ex As SocketException
            ' A standard TFTP receiver resends its last ACK when it times out; this stub instead
            ' stops after 5 s without a block and stores whatever it has received.
            Console.WriteLine($"TFTP {name}: no block for 5 s, {blocks} blocks kept")
            If blocks > 0 Then Received(Path.Combine(FileDir, name), data.ToArray(), blocks)
        End Try
        s.Close()
    End Sub
End Module
