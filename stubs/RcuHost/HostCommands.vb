' Stand-in for an RCU room-control host, written for NordaVik from the tool's frames: the host's state and its answers to each command.
Module HostCommands
    Public StatePath, FileDir As String
    ReadOnly St As New SortedDictionary(Of String, String)
    ReadOnly Lk As New Object
    Dim UpKind As Byte, UpMd5 As Byte(), UpBlocks As Integer, UpFile As String, UpOk As Boolean
    ReadOnly Gbk As Encoding = Encoding.GetEncoding(936)

    Sub LoadState(ip As IPAddress)
        If File.Exists(StatePath) Then
            For Each line In File.ReadAllLines(StatePath)
                Dim i = line.IndexOf("="c)
                If i > 0 Then St(line.Substring(0, i)) = line.Substring(i + 1)
            Next
        End If
        Dim a = ip.GetAddressBytes()
        For Each kv In {"modelNumber=RCU-C12", "central=PELRETIA-C12", "mcu=", "launcher=", "software=RCU_APP_V1.0",
                        "configHotel=", "configRoom=", "macPrefix=34D0", $"r.0014=12{a(1):X2}{a(2):X2}{a(3):X2}",
                        $"r.0000={ToHex(a)}", "r.0008=FFFFFF00", "r.000C=7F000001", "r.0010=7F000001", "r.0018=7F000001",
                        $"r.0004={ToHex(BitConverter.GetBytes(3341))}", "r.0030=02010200", "r.0040=01000000", "r.004C=01000000",
                        "relays=" & New String("0"c, 24), "outputs=" & New String("0"c, 8), "inputs=" & New String("0"c, 13),
                        "log.on=0", "log.port1=69", "log.port2=360", "log.text="}
            Dim k = kv.Substring(0, kv.IndexOf("="c))
            If Not St.ContainsKey(k) Then St(k) = kv.Substring(k.Length + 1)
        Next
        SaveState()
    End Sub

    Sub SaveState()
        File.WriteAllLines(StatePath, St.Select(Function(kv) $"{kv.Key}={kv.Value}"))
    End Sub

    Function G(k As String) As String
        Dim v As String = Nothing
        Return If(St.TryGetValue(k, v), v, "")
    End Function

    Function ToHex(b As IEnumerable(Of Byte)) As String
        Return String.Concat(b.Select(Function(x) x.ToString("X2")))
    End Function

    Function Unhex(s As String) As Byte()
        Return Enumerable.Range(0, s.Length \ 2).Select(Function(i) Convert.ToByte(s.Substring(i * 2, 2), 16)).ToArray()
    End Function

    Function Reg(a As Integer) As Byte()
        Dim v = Unhex(G($"r.{a:X4}"))
        Return If(v.Length = 4, v, New Byte(3) {})
    End Function

    Function Regs(a As Integer, count As Integer) As Byte()
        Return Enumerable.Range(0, count).SelectMany(Function(i) Reg(a + i * 4)).ToArray()
    End Function

    Function Fix(s As String, n As Integer) As Byte()
        Dim b = Gbk.GetBytes(s)
        ReDim Preserve b(n - 1)
        Return b
    End Function

    Sub Handle(f As Byte(), send As Action(Of Byte()))
        Dim net = f.Length >= 17 AndAlso f(4) = &H54 AndAlso f(5) = &H33 AndAlso f(6) = &H53 AndAlso f(7) = &H41
        Dim cmd = f(If(net, 8, 4)), head = If(net, f.Skip(9).Take(6).ToArray(), New Byte(5) {})
        Dim p = f.Skip(If(net, 15, 5)).Take(f.Length - If(net, 17, 7)).ToArray()
        Dim reply = Sub(c As Byte, d As Byte()) send(Frame(c, head, d))
        Console.WriteLine($"RX {If(net, "", "serial ")}{cmd:X2} [{p.Length}] {ToHex(p.Take(24))}")
        SyncLock Lk
            If Not net Then
                Select Case cmd
                    Case 6 : cmd = &H31
                    Case &H15 : cmd = &H30
                    Case 7 : cmd = &HD3
                    Case &HD : cmd = &HD4 : p = SerialMqtt(p)
                    Case 9 : St("debug") = CStr(p.FirstOrDefault()) : cmd = 0
                End Select
            End If
            Select Case cmd
                Case &HB1 : reply(&HB1, SearchReply())
                Case &HD1 : reply(&HD1, DeviceStates())
                Case &HD2 : reply(&HD2, {ConfigDevices(p)})
                Case &HD3 : reply(&HD3, ModelTest(p))
                Case &HD4 : reply(&HD4, {SetMqtt(p)})
                Case &HD5
                    For Each a In If(p.Length >= 5, Enumerable.Range(0, (p.Length - 1) \ 4).Select(Function(i) BitConverter.ToInt32(p, 1 + i * 4)),
                                     St.Keys.Where(Function(k) k.StartsWith("m.")).Select(Function(k) Convert.ToInt32(k.Substring(2), 16)).ToList())
                        reply(&HD5, ReadMqtt(a))
                    Next
                Case &H30 : reply(&H30, ReadRegs(p))
                Case &H31 : reply(&H31, {WriteRegs(p)})
                Case &HD9 : reply(&HD9, {SetLog(p)})
                Case &HDA : reply(&HDA, ReadLog())
                Case &HB2, &HB5, &HA : reply(&HA, {PrepareUpgrade(cmd, p)})
                Case &HB3 : reply(&HB3, {CheckUpgrade()})
                Case &HB4
                    reply(&HB4, {1})
                    If UpOk Then
                        Reboot()
                        Dim sw = Fix(G("software"), 20)
                        Start(Sub()
                                  Thread.Sleep(1000)
                                  reply(&HA, {CByte(1)}.Concat(sw).ToArray())
                              End Sub)
                    End If
                Case 0
                Case Else : Console.WriteLine($"command {cmd:X2} not known to the host, no answer")
            End Select
            SaveState()
        End SyncLock
    End Sub

    Function SearchReply() As Byte()
        Dim l As New List(Of Byte)
        Dim dhcp = Reg(&H30)
        l.Add(If(dhcp(0) = 1, 1, If(dhcp(1) = 1, 2, 0)))
        l.AddRange(Fix(G("modelNumber"), 16))
        l.AddRange(CType(Udp.LocalEndPoint, IPEndPoint).Address.GetAddressBytes())
        l.AddRange(Reg(&H18))
        l.AddRange(Reg(&H8))
        l.AddRange(Reg(&HC))
        l.AddRange(BitConverter.GetBytes(CType(Udp.LocalEndPoint, IPEndPoint).Port))
        l.AddRange(Reg(&H10))
        l.AddRange(Fix(G("software"), 20))
        Dim t = Now
        l.AddRange({CByte(t.Year - 2000), CByte(t.Month), CByte(t.Day), CByte(t.Hour), CByte(t.Minute), CByte(t.Second)})
        l.AddRange(Fix(G("launcher"), 20))
        l.AddRange(Unhex(G("macPrefix")).Concat(Reg(&H14)))
        For Each a In {&H38, &H44, &H48, &H40, &H4C, &H50, &H2C, &H28, &H20}
            l.AddRange(Reg(a))
        Next
        l.AddRange(Regs(&H100, 4))
        l.AddRange(Regs(&H110, 4))
        l.AddRange(Regs(&H120, 24))
        l.AddRange(Fix(G("mcu"), 64))
        l.AddRange(Fix(G("central"), 64))
        l.AddRange(Fix(G("configHotel"), 32))
        l.AddRange(Fix(G("configRoom"), 32))
        Return l.ToArray()
    End Function

    Function ReadRegs(p As Byte()) As Byte()
        Dim l As New List(Of Byte) From {0}
        For i = 0 To If(p.Length > 0, Math.Min(p(0), (p.Length - 1) \ 4), 0) - 1
            l.AddRange(p.Skip(1 + i * 4).Take(4))
            l.AddRange(Reg(BitConverter.ToInt32(p, 1 + i * 4)))
            l(0) += 1
        Next
        Return l.ToArray()
    End Function

    Function WriteRegs(p As Byte()) As Byte
        If p.Length = 0 OrElse p(0) = 0 OrElse p.Length < 1 + p(0) * 8 Then Return 2
        For i = 0 To p(0) - 1
            St($"r.{BitConverter.ToInt32(p, 1 + i * 8):X4}") = ToHex(p.Skip(5 + i * 8).Take(4))
        Next
        Return 1
    End Function

    Function DeviceStates() As Byte()
        Dim l As New List(Of Byte) From {0}
        For Each t In {(1, "relays"), (2, "inputs"), (3, "outputs")}
            Dim s = G(t.Item2)
            For i = 0 To s.Length - 1
                l.AddRange({CByte(t.Item1), CByte(i + 1), CByte(If(s(i) = "1"c, 1, 2))})
            Next
        Next
        For Each k In St.Keys.Where(Function(x) x.StartsWith("dev."))
            Dim t = k.Split("."c)
            l.AddRange({CByte(t(1)), CByte(t(2)), CByte(1)})
        Next
        l(0) = CByte(Math.Min(255, (l.Count - 1) \ 3))
        Return l.Take(1 + l(0) * 3).ToArray()
    End Function

    Function ConfigDevices(p As Byte()) As Byte
        If p.Length < 8 Then Return 2
        If p(1) = 1 Then
            For Each k In St.Keys.Where(Function(x) x.StartsWith("dev.")).ToList()
                St.Remove(k)
            Next
        End If
        For i = 2 To p.Length - 6 Step 240
            St($"dev.{p(i + 1)}.{p(i + 2)}") = $"{p(i + 3)},{p(i + 4)},{p(i + 5)}"
        Next
        Return 1
    End Function

    Function ModelTest(p As Byte()) As Byte()
        If p.Length < 4 Then Return {CByte(&H10 Or If(p.Length > 0, p(0), 0)), CByte(100)}
        Dim dt = p(1), ad = p(2), sb = p(3), d = p.Skip(4).ToArray()
        If p(0) = 1 Then Return {CByte(&H11), dt, ad}.Concat(Pack("inputs", 4, 0)).ToArray()
        If dt = &HF1 AndAlso (sb = &H21 OrElse sb = &H23) Then
            Dim k = If(sb = &H21, "relays", "outputs")
            Dim s = G(k).ToCharArray().ToList()
            For i = 0 To d.Length * 4 - 1
                Dim code = (d(i \ 4) >> ((i Mod 4) * 2)) And 3
                If code = 0 Then Continue For
                Do While s.Count <= i : s.Add("0"c) : Loop
                s(i) = If(code = 1, "1"c, "0"c)
            Next
            St(k) = New String(s.ToArray())
            Return {CByte(&H12), dt, ad, sb}.Concat(Pack(k, d.Length, 2)).ToArray()
        End If
        St($"out.{dt:X2}.{ad}.{sb:X2}.{If(d.Length > 0, d(0), 0)}") = ToHex(d)
        Return {CByte(&H12), dt, ad, sb}.Concat(d).ToArray()
    End Function

    Function Pack(k As String, n As Integer, off As Integer) As Byte()
        Dim s = G(k), b(n - 1) As Byte
        For i = 0 To Math.Min(s.Length, n * 4) - 1
            b(i \ 4) = b(i \ 4) Or CByte(If(s(i) = "1"c, 1, off) << ((i Mod 4) * 2))
        Next
        Return b
    End Function

    Function SetMqtt(p As Byte()) As Byte
        Dim i = 1
        Do While i + 6 <= p.Length
            Dim n = p(i + 4) + p(i + 5) * 256
            If i + 6 + n > p.Length Then Return 0
            St($"m.{BitConverter.ToInt32(p, i):X4}") = ToHex(p.Skip(i + 6).Take(n))
            i += 6 + n
        Loop
        Return If(i > 1 AndAlso i = p.Length, 1, 0)
    End Function

    ReadOnly MqttAddr As Integer() = {&H0, &HC, &H4D, &H6E, &HAF, &HF0, &HF2, &H133, &H174, &H1B5, &H1F6, &H237}

    Function SerialMqtt(p As Byte()) As Byte()
        Dim l As New List(Of Byte) From {1}, i = 1
        Do While i + 1 < p.Length AndAlso p(i) >= 1 AndAlso p(i) <= 12
            Dim w = If(p(i) = 6, 2, 1), n As Integer = p(i + 1) + If(w = 2, p.ElementAtOrDefault(i + 2) * 256, 0)
            l.AddRange(BitConverter.GetBytes(MqttAddr(p(i) - 1)))
            l.AddRange({CByte(n And &HFF), CByte(n >> 8)})
            l.AddRange(p.Skip(i + 1 + w).Take(n))
            i += 1 + w + n
        Loop
        Return l.ToArray()
    End Function

    Function ReadMqtt(a As Integer) As Byte()
        Dim d = Unhex(G($"m.{a:X4}"))
        Return {CByte(1)}.Concat(BitConverter.GetBytes(a)).Concat({CByte(d.Length And &HFF), CByte(d.Length >> 8)}).Concat(d).ToArray()
    End Function

    Function SetLog(p As Byte()) As Byte
        If p.Length < 6 OrElse p.Length < 6 + p(5) Then Return 2
        St("log.on") = If(p(0) = &HFF, "1", "0")
        St("log.port1") = CStr(p(1) + p(2) * 256)
        St("log.port2") = CStr(p(3) + p(4) * 256)
        St("log.text") = Encoding.UTF8.GetString(p, 6, p(5))
        Return 1
    End Function

    Function ReadLog() As Byte()
        Dim t = Encoding.UTF8.GetBytes(G("log.text"))
        Return {CByte(If(G("log.on") = "1", &HFF, 0))}.Concat(BitConverter.GetBytes(CUShort(G("log.port1")))).
            Concat(BitConverter.GetBytes(CUShort(G("log.port2")))).Concat({CByte(t.Length)}).Concat(t).ToArray()
    End Function

    Function PrepareUpgrade(cmd As Byte, p As Byte()) As Byte
        If p.Length < 18 Then Return 5
        UpKind = cmd
        UpMd5 = Enumerable.Range(0, 4).SelectMany(Function(g) p.Skip(p.Length - 18 + g * 4).Take(4).Reverse()).ToArray()
        UpBlocks = p(p.Length - 2) + p(p.Length - 1) * 256
        UpFile = Nothing
        UpOk = False
        Return 0
    End Function

    Function ExpectedBlocks() As Integer
        SyncLock Lk
            Return UpBlocks
        End SyncLock
    End Function

    Sub Received(file As String, data As Byte(), blocks As Integer)
        SyncLock Lk
            IO.File.WriteAllBytes(file, data)
            UpFile = file
            St("lastUpload") = $"{Path.GetFileName(file)},{blocks} blocks,{data.Length} bytes"
            SaveState()
        End SyncLock
    End Sub

    Function CheckUpgrade() As Byte
        If UpFile Is Nothing OrElse UpMd5 Is Nothing Then Return 3
        Using md = Security.Cryptography.MD5.Create()
            UpOk = md.ComputeHash(File.ReadAllBytes(UpFile)).SequenceEqual(UpMd5)
        End Using
        Return If(UpOk, 1, 2)
    End Function

    Sub Reboot()
        If UpKind = &HB5 Then St("configFile") = UpFile Else St("software") = Path.GetFileNameWithoutExtension(UpFile)
        UpOk = False
        UpMd5 = Nothing
    End Sub

    ' In DHCP mode (register 0x30 byte 0 = 1) the host asks for an address every 2 s until a DHCP server leases one.
    Sub DhcpClient()
        Dim mac = Unhex(G("macPrefix")).Concat(Reg(&H14)).ToArray(), xid = BitConverter.GetBytes(Environment.TickCount)
        Dim c As New UdpClient With {.EnableBroadcast = True}
        c.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        c.Client.Bind(New IPEndPoint(IPAddress.Any, 68))
        c.Client.ReceiveTimeout = 2000
        Dim offer As Byte() = Nothing
        Do
            Dim p As New List(Of Byte)(New Byte(235) {}) From {99, 130, 83, 99, 53, 1, If(offer Is Nothing, 1, 3)}
            p(0) = 1 : p(1) = 1 : p(2) = 6 : p(10) = &H80
            p.RemoveRange(4, 4) : p.InsertRange(4, xid)
            p.RemoveRange(28, 6) : p.InsertRange(28, mac)
            If offer IsNot Nothing Then p.AddRange(New Byte() {50, 4}.Concat(offer.Skip(16).Take(4)).Concat(New Byte() {54, 4}).Concat(DhcpOption(offer, 54)))
            p.Add(255)
            c.Send(p.ToArray(), p.Count, New IPEndPoint(IPAddress.Broadcast, 67))
            Try
                Dim r As Byte()
                Do
                    r = c.Receive(New IPEndPoint(IPAddress.Any, 0))
                Loop Until r.Length > 240 AndAlso r(0) = 2 AndAlso r.Skip(4).Take(4).SequenceEqual(xid)
                Dim type = DhcpOption(r, 53).FirstOrDefault()
                If type = 2 AndAlso offer Is Nothing Then offer = r : Continue Do
                If type = 5 Then
                    SyncLock Lk
                        St("dhcp") = New IPAddress(r.Skip(16).Take(4).ToArray()).ToString()
                        SaveState()
                    End SyncLock
                    Console.WriteLine($"DHCP lease {G("dhcp")}")
                    Exit Do
                End If
            Catch ex As SocketException
            End Try
            offer = Nothing
            Thread.Sleep(2000)
        Loop
        c.Close()
    End Sub

    Function DhcpOption(r As Byte(), code As Byte) As Byte()
        Dim i = 240
        Do While i + 1 < r.Length AndAlso r(i) <> 255
            If r(i) = code Then Return r.Skip(i + 2).Take(r(i + 1)).ToArray()
            i += If(r(i) = 0, 1, 2 + r(i + 1))
        Loop
        Return {}
    End Function
End Module
