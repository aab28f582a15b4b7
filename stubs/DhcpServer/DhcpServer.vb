' Stand-in for DotNetProjects.DhcpServer, written for NordaVik from its callers: a small DHCP server on UDP 67 (RFC 2131) leasing count addresses after the first local IPv4 address.
Namespace DotNetProjects.DhcpServer
    Public Class DhcpServer
        Public Event OupPrintfDHCPlog(IPadd As String, mac As String, msgtype As Integer)

        Private ReadOnly udp As UdpClient
        Private ReadOnly own As Byte() = {127, 0, 0, 1}, mask As Byte() = {255, 0, 0, 0}
        Private ReadOnly slots As String()
        Private closed As Boolean

        Public Sub New(count As Integer)
            For Each ni In NetworkInterface.GetAllNetworkInterfaces()
                If ni.OperationalStatus <> OperationalStatus.Up OrElse ni.NetworkInterfaceType = NetworkInterfaceType.Loopback Then Continue For
                Dim ua = ni.GetIPProperties().UnicastAddresses.FirstOrDefault(Function(a) a.Address.AddressFamily = AddressFamily.InterNetwork)
                If ua IsNot Nothing Then own = ua.Address.GetAddressBytes() : mask = ua.IPv4Mask.GetAddressBytes() : Exit For
            Next
            ReDim slots(count - 1)
            udp = New UdpClient(AddressFamily.InterNetwork) With {.EnableBroadcast = True}
            udp.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, False)
            udp.Client.Bind(New IPEndPoint(IPAddress.Any, 67))
            Dim t As New Threading.Thread(AddressOf Listen) With {.IsBackground = True}
            t.Start()
        End Sub

        Public Sub ClockDHCPServer()
            closed = True
            udp.Close()
        End Sub

        Private Sub Listen()
            Do Until closed
                Try
                    Dim ep As New IPEndPoint(IPAddress.Any, 0)
                    Answer(udp.Receive(ep))
                Catch ex As Exception
                End Try
            Loop
        End Sub

        Private Function SlotAddress(i As Integer) As String
            Dim b = CType(own.Clone(), Byte())
            b(3) = CByte((own(3) + i) Mod 254 + 1)
            Return New IPAddress(b).ToString()
        End Function

        Private Sub Answer(req As Byte())
            If req.Length < 240 OrElse req(0) <> 1 OrElse req(236) <> 99 OrElse req(237) <> 130 OrElse req(238) <> 83 OrElse req(239) <> 99 Then Exit Sub
            Dim opts As New Dictionary(Of Byte, Byte())
            Dim p = 240
            Do While p < req.Length AndAlso req(p) <> 255
                If req(p) = 0 Then p += 1 : Continue Do
                If p + 1 >= req.Length OrElse p + 2 + req(p + 1) > req.Length Then Exit Do
                opts(req(p)) = req.Skip(p + 2).Take(req(p + 1)).ToArray()
                p += 2 + req(p + 1)
            Loop
            If Not opts.ContainsKey(53) Then Exit Sub
            Dim mac = BitConverter.ToString(req, 28, Math.Min(CInt(req(2)), 16))
            Dim slot = Array.IndexOf(slots, mac)
            Select Case opts(53)(0)
                Case 1
                    RaiseEvent OupPrintfDHCPlog("", mac, 1)
                    If slot < 0 Then slot = Array.IndexOf(slots, Nothing)
                    If slot < 0 Then RaiseEvent OupPrintfDHCPlog("", mac, 2) : Exit Sub
                    slots(slot) = mac
                    Reply(req, 2, SlotAddress(slot))
                Case 3
                    If opts.ContainsKey(54) AndAlso Not opts(54).SequenceEqual(own) Then
                        If slot >= 0 Then slots(slot) = Nothing
                        Exit Sub
                    End If
                    Dim ip = New IPAddress(If(opts.ContainsKey(50), opts(50), req.Skip(12).Take(4).ToArray())).ToString()
                    RaiseEvent OupPrintfDHCPlog(ip, mac, 3)
                    Dim wanted = Array.IndexOf(Enumerable.Range(0, slots.Length).Select(AddressOf SlotAddress).ToArray(), ip)
                    If slot < 0 AndAlso wanted >= 0 AndAlso slots(wanted) Is Nothing Then slot = wanted : slots(slot) = mac
                    If slot >= 0 AndAlso slot = wanted Then
                        Reply(req, 5, ip)
                        RaiseEvent OupPrintfDHCPlog(ip, mac, 5)
                    Else
                        Reply(req, 6, "0.0.0.0")
                        RaiseEvent OupPrintfDHCPlog(ip, mac, 4)
                    End If
            End Select
        End Sub

        Private Sub Reply(req As Byte(), type As Byte, yiaddr As String)
            Dim r = New Byte(239) {}
            Array.Copy(req, r, 240)
            r(0) = 2
            r(3) = 0
            IPAddress.Parse(yiaddr).GetAddressBytes().CopyTo(r, 16)
            Array.Clear(r, 44, 192)
            Dim o As New List(Of Byte)(r)
            o.AddRange({53, 1, type, 54, 4})
            o.AddRange(own)
            If type <> 6 Then
                o.AddRange({51, 4, 0, 1, 81, 128, 1, 4})
                o.AddRange(mask)
                o.AddRange({3, 4})
                o.AddRange(own)
            End If
            o.Add(255)
            Dim ci = New IPAddress(req.Skip(12).Take(4).ToArray())
            Dim dest = If(type = 6 OrElse ci.Equals(IPAddress.Any), IPAddress.Broadcast, ci)
            udp.Send(o.ToArray(), o.Count, New IPEndPoint(dest, 68))
        End Sub
    End Class
End Namespace
