' Turns form input into command packets for a controller: host info, MAC address, IP/DNS/server
' addressing and MQTT parameters, plus read and restart requests. Each click handler reads its
' controls, builds a payload with the small helper functions below, frames it with FillPacket,
' FillReadPacket, FillSendData or FillModelsSerialPortTest, and sends it through SendPacket or
' SendUDPData. The network and MQTT handlers can send once per checked row of GrdRCUHost, setting
' the form field _RemoteIP before each send, so the target comes from that shared field. The flags
' _IsOK, _isNetWork and _isSerialPort are set elsewhere on the form and decide whether a packet is
' sent at all. Option Compare Text makes every string comparison here case-insensitive.
Option Compare Text
Imports System.Net
Imports DevComponents.DotNetBar
Imports FlexCell

Partial Public Class FrmCSeriesConfig
    Inherits Form

#Region "登录模式下的设置"

    ''' <summary>
    ''' Collects every host-info control value and hands it to FillSetHostsInfo. The arguments are
    ''' not passed in declaration order (for example _roomTpOne follows _roomNuOne, and _roomTpTwo
    ''' comes last before Nothing), so any change here must follow that function's parameter order.
    ''' The date picker value is always passed; only the CheckBoxSet flag tells whether it applies.
    ''' </summary>
    Private Sub SetHostInfoRD()
        Dim _projectcode As String = TBoProjectCode.Text
        Dim _roomTpRemark As String = TBoRoomTP.Text
        Dim _roomNuRemark As String = TBoRoomTN.Text
        Dim _roomTpRemarkID As String = TBoRoomTPId.Text
        Dim _roomNuRemarkID As String = TBoRoomTNId.Text
        Dim _roomStates As String = CBoRoomStates.Text
        Dim _seasons As String = CBoSeasons.Text
        Dim _roomLocks As String = CBoLocks.Text
        Dim _roomNuRemark3 As String = TBoRoomRemarks.Text
        Dim _setInOutDate As Boolean = CheckBoxSet.Checked
        Dim _roomNuOutDate As Date = DateTimePicker1.Value

        Dim _roomNuOne As Boolean = CBo1.Checked
        Dim _roomNuTwo As Boolean = CBo2.Checked
        Dim _roomNuThree As Boolean = CBo3.Checked
        Dim _roomNuFour As Boolean = CBo4.Checked
        Dim _roomTpOne As Boolean = CBo5.Checked
        Dim _roomTpTwo As Boolean = CBo6.Checked
        Dim _roomTpThree As Boolean = CBo7.Checked
        Dim _roomTpFour As Boolean = CBo8.Checked

        Dim _command As Byte = &H31 '研发设置主机信息指令
        Dim _data As Byte() = FillSetHostsInfo(_projectcode, _roomTpRemark, _roomNuRemark, _roomTpRemarkID, _roomNuRemarkID, _roomStates, _seasons, _roomLocks, _roomNuRemark3, _setInOutDate, _roomNuOutDate, _roomNuOne, _roomTpOne, _roomNuTwo, _roomNuThree, _roomTpThree, _roomNuFour, _roomTpFour, _roomTpTwo, Nothing)
        ' When FillSetHostsInfo returns the same bytes as _roomNull, there is nothing to send, so
        ' no packet is framed or sent.
        If Not _data.SequenceEqual(_roomNull) Then
            Dim _packet As Byte() = FillPacket(_command, _data)
            SendPacket(_packet)
            System.Console.WriteLine($"研发设置主机信息：{ByteToString(_packet)}")
        End If
    End Sub


    ''' <summary>
    ''' Chooses the new state from the caption, not from Checked. If the caption equals string 83,
    ''' it switches to 82 and the date picker is enabled; any other caption switches it to 83 and
    ''' disables the picker. SetHostInfoRD reads Checked, not this caption.
    ''' </summary>
    Private Sub CheckBoxSet_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSet.CheckedChanged
        If Me.CheckBoxSet.Text = $"{LanguageData.StringList(83)}" Then
            Me.CheckBoxSet.Text = $"{LanguageData.StringList(82)}"
            Me.DateTimePicker1.Enabled = True
        Else
            Me.CheckBoxSet.Text = $"{LanguageData.StringList(83)}"
            Me.DateTimePicker1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sends a read request whose body lists the same stored field identifiers that the host-info
    ''' settings use, framed by FillReadPacket rather than FillPacket.
    ''' </summary>
    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        Dim _command As Byte = &H30 '研发读取主机信息指令
        Dim _data As Byte() = GetReadCountData()
        Dim _packet As Byte() = FillReadPacket(_command, _data)
        SendPacket(_packet)
        System.Console.WriteLine($"研发读取主机信息：{ByteToString(_packet)}")
    End Sub

    ''' <summary>
    ''' The leading &amp;HE equals the fourteen arrays appended after it (4 general fields, 5
    ''' room-number remarks, 5 room-type remarks), so adding or removing an array means this byte no
    ''' longer matches.
    ''' </summary>
    Private Function GetReadCountData() As Byte()
        Dim _count As Byte = &H0
        Dim bData As New List(Of Byte)
        bData.Add(&HE)
        bData.AddRange(_projectCode)
        bData.AddRange(_roomLocks)
        bData.AddRange(_roomStates)
        bData.AddRange(_season)

        bData.AddRange(_roomNuRemark)
        bData.AddRange(_roomNuRemark1)
        bData.AddRange(_roomNuRemark2)
        bData.AddRange(_roomNuRemark3)
        bData.AddRange(_roomNuRemarkID)

        bData.AddRange(_roomTpRemark)
        bData.AddRange(_roomTpRemark1)
        bData.AddRange(_roomTpRemark2)
        bData.AddRange(_roomTpRemark3)
        bData.AddRange(_roomTpRemarkID)
        Return bData.ToArray
    End Function

    ''' <summary>
    ''' The label is updated before sending so the waiting text shows at once. The payload is the
    ''' single byte 1, and it goes out through FillSendData and SendUDPData, not the
    ''' FillPacket/SendPacket pair the other setters use.
    ''' </summary>
    Private Sub Button34_Click(sender As Object, e As EventArgs) Handles Button34.Click
        Me.Label71.Text = "等待重启中..."
        Dim _command As Byte = &HB4 '研发重启指令
        Dim cData As Byte = &H1
        Dim _data As Byte() = New Byte(0) {}
        _data(0) = cData
        Dim _packet As Byte() = FillSendData(_command, _data)
        SendUDPData(_packet)
    End Sub


    Private Sub LogServiceInformation()

    End Sub

#End Region

#Region "网络设置"
    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        RDSetMAC()
    End Sub

    ''' <summary>
    ''' The dialog gets this form as owner, and afterwards the form field _IsOK, not a dialog
    ''' result, decides whether to send. The dialog's MAC bytes go through FillMACIssuedData before
    ''' framing.
    ''' </summary>
    Private Sub RDSetMAC()
        Dim frmMacDialog As New FrmMACDialog(Me)
        frmMacDialog.ShowMyDialog()
        If _IsOK Then
            Dim _MACAddress As Byte() = frmMacDialog.GetMACAddress()
            Dim _command As Byte = &H31 '研发设置MAC指令
            Dim _data As Byte() = FillMACIssuedData(_MACAddress)
            Dim _packet As Byte() = FillPacket(_command, _data)
            SendPacket(_packet)
            System.Console.WriteLine($"研发设置MAC：{ByteToString(_packet)}")
            ' Resetting the flag means a later call sends only if _IsOK is set to True again
            ' during that dialog.
            _IsOK = False
        End If
    End Sub

    ''' <summary>
    ''' Each address is read as four separate octet boxes; the box numbers are not in octet order
    ''' (the IP uses TextBox49, 48, 51, 50), so the mapping below must match the layout on screen.
    ''' </summary>
    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles Button22.Click
        Dim _ip1 As String = Me.TextBox49.Text
        Dim _ip2 As String = Me.TextBox48.Text
        Dim _ip3 As String = Me.TextBox51.Text
        Dim _ip4 As String = Me.TextBox50.Text

        Dim _subnet1 As String = Me.TextBox39.Text
        Dim _subnet2 As String = Me.TextBox38.Text
        Dim _subnet3 As String = Me.TextBox37.Text
        Dim _subnet4 As String = Me.TextBox36.Text

        Dim _gateway1 As String = Me.TextBox43.Text
        Dim _gateway2 As String = Me.TextBox42.Text
        Dim _gateway3 As String = Me.TextBox41.Text
        Dim _gateway4 As String = Me.TextBox40.Text

        Dim _DNS1 As String = Me.TextBox47.Text
        Dim _DNS2 As String = Me.TextBox46.Text
        Dim _DNS3 As String = Me.TextBox45.Text
        Dim _DNS4 As String = Me.TextBox44.Text

        Dim _server1 As String = Me.TextBox60.Text
        Dim _server2 As String = Me.TextBox59.Text
        Dim _server3 As String = Me.TextBox58.Text
        Dim _server4 As String = Me.TextBox35.Text

        ' Static addresses are checked only when fixed IP (CheckBox32) is ticked, and server
        ' octets only when CheckBox33 is ticked. The first failing octet returns before anything
        ' is built or sent.
        If Me.CheckBox32.Checked Then
            If Not GetNetworkInfoIsLegal(_ip1, "IP地址") Then Return
            If Not GetNetworkInfoIsLegal(_ip2, "IP地址") Then Return
            If Not GetNetworkInfoIsLegal(_ip3, "IP地址") Then Return
            If Not GetNetworkInfoIsLegal(_ip4, "IP地址") Then Return


            If Not GetNetworkInfoIsLegal(_subnet1, "子网掩码") Then Return
            If Not GetNetworkInfoIsLegal(_subnet2, "子网掩码") Then Return
            If Not GetNetworkInfoIsLegal(_subnet3, "子网掩码") Then Return
            If Not GetNetworkInfoIsLegal(_subnet4, "子网掩码") Then Return

            If Not GetNetworkInfoIsLegal(_gateway1, "网关") Then Return
            If Not GetNetworkInfoIsLegal(_gateway2, "网关") Then Return
            If Not GetNetworkInfoIsLegal(_gateway3, "网关") Then Return
            If Not GetNetworkInfoIsLegal(_gateway4, "网关") Then Return

            If Not GetNetworkInfoIsLegal(_DNS1, "DNS") Then Return
            If Not GetNetworkInfoIsLegal(_DNS2, "DNS") Then Return
            If Not GetNetworkInfoIsLegal(_DNS3, "DNS") Then Return
            If Not GetNetworkInfoIsLegal(_DNS4, "DNS") Then Return

        End If
        If Me.CheckBox33.Checked Then
            If Not GetNetworkInfoIsLegal(_server1, "服务器") Then Return
            If Not GetNetworkInfoIsLegal(_server2, "服务器") Then Return
            If Not GetNetworkInfoIsLegal(_server3, "服务器") Then Return
            If Not GetNetworkInfoIsLegal(_server4, "服务器") Then Return
        End If
        ' In RadioButton1 mode one packet is sent per grid row whose column 1 reads "1", addressed
        ' to the IP text in column 8. IPAddress.Parse throws on text that is not an address.
        ' Otherwise a single packet goes to whatever _RemoteIP already holds.
        If Me.RadioButton1.Checked Then
            If GrdRCUHost.Rows > 1 Then
                _NetCount = CheckedCount()
                If _NetCount = 0 Then MsgBox($"{LanguageData.StringList(208)}！") : Return
                For i = 1 To GrdRCUHost.Rows - 1
                    If Me.GrdRCUHost.Cell(i, 1).Text = "1" Then
                        _RemoteIP = IPAddress.Parse(Me.GrdRCUHost.Cell(i, 8).Text)
                        SetNetworkInfo(_ip1, _ip2, _ip3, _ip4, _subnet1, _subnet2, _subnet3, _subnet4, _gateway1, _gateway2, _gateway3, _gateway4, _DNS1, _DNS2, _DNS3, _DNS4, _server1, _server2, _server3, _server4)
                    End If
                Next
            Else
                MsgBox($"{LanguageData.StringList(196)}")
            End If
            ' Cleared on every RadioButton1 path, so the count never carries over to the next
            ' click.
            _NetCount = 0
        Else
            SetNetworkInfo(_ip1, _ip2, _ip3, _ip4, _subnet1, _subnet2, _subnet3, _subnet4, _gateway1, _gateway2, _gateway3, _gateway4, _DNS1, _DNS2, _DNS3, _DNS4, _server1, _server2, _server3, _server4)
        End If
    End Sub

    ''' <summary>
    ''' Payload layout is a record count, then the 8-byte DHCP-flag record, then the 32-byte static
    ''' record block if fixed IP is ticked, then the 8-byte server record if CheckBox33 is ticked.
    ''' Each record is a 4-byte prefix plus a 4-byte value. With both boxes ticked the count is 6
    ''' and the payload is 1 + 8 + 32 + 8 = 49 bytes.
    ''' </summary>
    Private Sub SetNetworkInfo(ip1 As String, ip2 As String, ip3 As String, ip4 As String, subnet1 As String, subnet2 As String, subnet3 As String, subnet4 As String,
                               gateway1 As String, gateway2 As String, gateway3 As String, gateway4 As String,
                               DNS1 As String, DNS2 As String, DNS3 As String, DNS4 As String, server1 As String, server2 As String, server3 As String, server4 As String)
        Dim _command As Byte = &H31 '设置网络信息

        ' The three checkbox states are encoded first and always sent, even when only DHCP is
        ' selected.
        Dim _DHCP As Byte() = GetDHCPData()
        Dim _dhcpData As Byte() = GetDHCP(_DHCP)

        ' Built only when CheckBox33 is checked; the server texts are then validated numbers.
        Dim _server As Byte() = If(Me.CheckBox33.Checked, GetServerData(server1, server2, server3, server4), Nothing)

        Dim _count As Byte
        Dim _data As Byte()
        Dim _data1 As Byte()
        ' The count is the number of prefix/value records that follow: 1 for DHCP flags alone,
        ' plus 1 for the server, plus 4 (IP, subnet, gateway, DNS) for a static setup, giving 1,
        ' 2, 5 or 6.
        If Not Me.CheckBox32.Checked Then
            If Me.CheckBox33.Checked Then
                _count = &H2
                _data = GetServerSendData(_dhcpData, _server)
                _data = GetDHCPPackage(_count, _data)
            Else
                _count = &H1
                _data = GetDHCPPackage(_count, _dhcpData)
            End If
        Else
            Dim _setData As Byte() = GetSetData(ip1, ip2, ip3, ip4, subnet1, subnet2, subnet3, subnet4, gateway1, gateway2, gateway3, gateway4, DNS1, DNS2, DNS3, DNS4)
            Dim _dhcp1 As Byte() = GetSetDHCPPackage(_dhcpData, _setData)
            If Me.CheckBox33.Checked Then
                _count = &H6
                _data = GetServerSendData(_dhcp1, _server)
                _data = GetDHCPPackage(_count, _data)
            Else
                _count = &H5
                _data = GetDHCPPackage(_count, _dhcp1)
            End If
        End If
        _data1 = FillPacket(_command, _data)
        SendPacket(_data1)
        System.Console.WriteLine($"研发设置网络信息：{ByteToString(_data1)}")
    End Sub

    Private Function GetServerSendData(data1 As Byte(), data2 As Byte()) As Byte()
        Dim bData As New List(Of Byte)
        bData.AddRange(data1)
        bData.AddRange(data2)
        Return bData.ToArray
    End Function

    ''' <summary>
    ''' Encodes each checkbox as 1 when ticked and 2 when not, with a trailing zero byte. For
    ''' example, DHCP ticked, fixed IP not ticked and server ticked gives {1, 2, 1, 0}. The return
    ''' type is not declared, so callers receive it as Object.
    ''' </summary>
    Private Function GetDHCPData()
        Dim _dhcp1 As Byte
        Dim _dhcp2 As Byte
        Dim _dhcp3 As Byte
        Dim _data(3) As Byte
        If Me.CheckBox31.Checked Then
            _dhcp1 = &H1
        Else
            _dhcp1 = &H2
        End If
        If Me.CheckBox32.Checked Then
            _dhcp2 = &H1
        Else
            _dhcp2 = &H2
        End If
        If Me.CheckBox33.Checked Then
            _dhcp3 = &H1
        Else
            _dhcp3 = &H2
        End If
        _data(0) = _dhcp1
        _data(1) = _dhcp2
        _data(2) = _dhcp3
        _data(3) = &H0
        Return _data
    End Function

    ''' <summary>
    ''' Puts the fixed prefix &amp;H30,0,0,0 in front of the four flag bytes, which makes the 8-byte
    ''' record counted as one entry by SetNetworkInfo.
    ''' </summary>
    Private Function GetDHCP(data As Byte()) As Byte()
        Dim bData As New List(Of Byte)
        bData.Add(&H30)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.AddRange(data)
        Return bData.ToArray
    End Function

    ''' <summary>
    ''' Prepends the record count. It is used as the last step, after all records are joined.
    ''' </summary>
    Private Function GetDHCPPackage(count As Byte, data As Byte())
        Dim bData As New List(Of Byte)
        bData.Add(count)
        bData.AddRange(data)
        Return bData.ToArray
    End Function

    ''' <summary>
    ''' Joins the DHCP record and the 32-byte static block in that order. The order is fixed, so the
    ''' static records always follow the flags.
    ''' </summary>
    Private Function GetSetDHCPPackage(dhcp As Byte(), data As Byte())
        Dim bData As New List(Of Byte)
        bData.AddRange(dhcp)
        bData.AddRange(data)
        Return bData.ToArray
    End Function

    ''' <summary>
    ''' Builds the 8-byte server record: prefix &amp;H18,0,0,0, then the four octets. Each String
    ''' argument is converted to Byte implicitly, so text that is not a whole number from 0 to 255
    ''' raises an exception here.
    ''' </summary>
    Private Function GetServerData(server1 As String, server2 As String, server3 As String, server4 As String)
        Dim bData As New List(Of Byte)
        bData.Add(&H18)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(server1)
        bData.Add(server2)
        bData.Add(server3)
        bData.Add(server4)
        Return bData.ToArray
    End Function

    ''' <summary>
    ''' Produces four consecutive records, each a 4-byte prefix followed by four octets converted
    ''' implicitly from text: IP with prefix 0, subnet with &amp;H8, gateway with &amp;HC and DNS
    ''' with &amp;H10. Total length is 32 bytes.
    ''' </summary>
    Private Function GetSetData(ip1 As String, ip2 As String, ip3 As String, ip4 As String, subnet1 As String, subnet2 As String, subnet3 As String, subnet4 As String,
                                gateway1 As String, gateway2 As String, gateway3 As String, gateway4 As String, DNS1 As String, DNS2 As String, DNS3 As String, DNS4 As String) As Byte()
        Dim bData As New List(Of Byte)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)

        bData.Add(ip1)
        bData.Add(ip2)
        bData.Add(ip3)
        bData.Add(ip4)

        bData.Add(&H8)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)

        bData.Add(subnet1)
        bData.Add(subnet2)
        bData.Add(subnet3)
        bData.Add(subnet4)

        bData.Add(&HC)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)

        bData.Add(gateway1)
        bData.Add(gateway2)
        bData.Add(gateway3)
        bData.Add(gateway4)

        bData.Add(&H10)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)

        bData.Add(DNS1)
        bData.Add(DNS2)
        bData.Add(DNS3)
        bData.Add(DNS4)

        Return bData.ToArray
    End Function

    ''' <summary>
    ''' Click and CheckedChanged both update the entry boxes, so a user click runs SetRadioBtnState
    ''' twice with the same value. Programmatic changes, as in Button5_Click, raise only
    ''' CheckedChanged.
    ''' </summary>
    Private Sub CheckBox32_Click(sender As Object, e As EventArgs) Handles CheckBox32.Click
        If Me.CheckBox32.Checked Then
            SetRadioBtnState(True)
        Else
            SetRadioBtnState(False)
        End If
    End Sub

    ''' <summary>
    ''' The server option may only be ticked once DHCP or fixed IP is ticked. Unticking it here
    ''' raises CheckedChanged, which disables the server boxes again before the message shows.
    ''' </summary>
    Private Sub CheckBox33_Click(sender As Object, e As EventArgs) Handles CheckBox33.Click
        If Me.CheckBox31.Checked = False AndAlso Me.CheckBox32.Checked = False Then
            Me.CheckBox33.Checked = False
            MsgBox("请选择DHCP或者固定IP")
            Return
        End If

        If Me.CheckBox33.Checked Then
            SetServerBtnState(True)
        Else
            SetServerBtnState(False)
        End If
    End Sub

    Private Sub CheckBox32_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox32.CheckedChanged
        If Me.CheckBox32.Checked Then
            SetRadioBtnState(True)
        Else
            SetRadioBtnState(False)
        End If
    End Sub

    Private Sub CheckBox33_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox33.CheckedChanged
        If Me.CheckBox33.Checked Then
            SetServerBtnState(True)
        Else
            SetServerBtnState(False)
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables the sixteen IP, subnet, gateway and DNS octet boxes together with their
    ''' labels, so static entry is possible only while fixed IP is ticked.
    ''' </summary>
    Private Sub SetRadioBtnState(state As Boolean)
        Me.TextBox49.Enabled = state
        Me.TextBox48.Enabled = state
        Me.TextBox51.Enabled = state
        Me.TextBox50.Enabled = state

        Me.TextBox39.Enabled = state
        Me.TextBox38.Enabled = state
        Me.TextBox37.Enabled = state
        Me.TextBox36.Enabled = state

        Me.TextBox43.Enabled = state
        Me.TextBox42.Enabled = state
        Me.TextBox41.Enabled = state
        Me.TextBox40.Enabled = state

        Me.TextBox47.Enabled = state
        Me.TextBox46.Enabled = state
        Me.TextBox45.Enabled = state
        Me.TextBox44.Enabled = state

        Me.Label36.Enabled = state
        Me.Label37.Enabled = state
        Me.Label38.Enabled = state
        Me.Label39.Enabled = state
        Me.Label40.Enabled = state
        Me.Label41.Enabled = state
        Me.Label42.Enabled = state
        Me.Label43.Enabled = state
        Me.Label44.Enabled = state
        Me.Label45.Enabled = state
        Me.Label46.Enabled = state
        Me.Label47.Enabled = state
        Me.Label48.Enabled = state
        Me.Label50.Enabled = state
        Me.Label51.Enabled = state
        Me.Label55.Enabled = state
    End Sub

    ''' <summary>
    ''' Same toggle for the four server octet boxes and their labels.
    ''' </summary>
    Private Sub SetServerBtnState(state As Boolean)
        Me.TextBox60.Enabled = state
        Me.TextBox59.Enabled = state
        Me.TextBox58.Enabled = state
        Me.TextBox35.Enabled = state

        Me.Label69.Enabled = state
        Me.Label68.Enabled = state
        Me.Label67.Enabled = state
        Me.Label66.Enabled = state
    End Sub


    ''' <summary>
    ''' Unticking the three boxes also disables the entry boxes through their CheckedChanged
    ''' handlers, so the fields start cleared before the reply is shown. _isNetWork is set here and
    ''' is what later allows BtnSetMQTT_Click to use the network path.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Me.CheckBox31.Checked = False
        Me.CheckBox32.Checked = False
        Me.CheckBox33.Checked = False
        _isNetWork = True

        Dim _command As Byte = &H30 '研发获取
        Dim _data As Byte() = GetReadNetworkInfo()
        Dim _packet As Byte() = FillReadPacket(_command, _data)
        SendPacket(_packet)
        System.Console.WriteLine($"研发读取网络信息：{ByteToString(_packet)}")
    End Sub

    ''' <summary>
    ''' A read request naming six records: a count of 6, then six 4-byte prefixes (0, &amp;H8,
    ''' &amp;HC, &amp;H10, &amp;H18, &amp;H30). These are the same prefixes the set path uses for
    ''' IP, subnet, gateway, DNS, server and DHCP flags, 25 bytes in all.
    ''' </summary>
    Private Function GetReadNetworkInfo() As Byte()
        Dim bData As New List(Of Byte)
        bData.Add(&H6)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H8)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&HC)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H10)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H18)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H30)
        bData.Add(&H0)
        bData.Add(&H0)
        bData.Add(&H0)
        Return bData.ToArray
    End Function

#End Region

#Region "MQTT设置部分"

    ''' <summary>
    ''' Setting SelectedIndex to 0 raises SelectedIndexChanged, which also shows the first page of
    ''' TabControl4.
    ''' </summary>
    Private Sub InitMQTTItem()
        Me.ComboBox10.Items.Clear()
        Me.ComboBox10.Items.AddRange(_MQTTItem)
        If Me.ComboBox10.Items.Count > 0 Then
            Me.ComboBox10.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Fixed sizing with a 1-pixel item height hides the tab headers, so the visible page is
    ''' switched only through ComboBox10.
    ''' </summary>
    Private Sub InitPage()
        Me.TabControl4.SizeMode = TabSizeMode.Fixed '设置为固定大小
        Me.TabControl4.ItemSize = New System.Drawing.Size(0, 1)
    End Sub


    ''' <summary>
    ''' Only indices 0 and 1 change the page. Any other value, including -1 after the list is
    ''' cleared, leaves the current page as it is.
    ''' </summary>
    Private Sub ComboBox10_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox10.SelectedIndexChanged
        Select Case Me.ComboBox10.SelectedIndex
            Case 0
                TabControl4.SelectedIndex = 0
                Return
            Case 1
                TabControl4.SelectedIndex = 1
                Return
            Case Else
                Return
        End Select
    End Sub

    ''' <summary>
    ''' Twelve checkboxes decide which fields are included. Every text field is encoded by
    ''' GetMQTTSingleData and the online time by IntToByteHB then GetMQTTSingleByte. Both payload
    ''' forms are built, and the mode then picks one.
    ''' </summary>
    Private Sub BtnSetMQTT_Click(sender As Object, e As EventArgs) Handles BtnSetMQTT.Click
        Dim aliProductKeyB As Boolean = Me.CheckBox8.Checked
        Dim aliDevNameB As Boolean = Me.CheckBox9.Checked
        Dim aliDevKeyB As Boolean = Me.CheckBox10.Checked
        Dim aliReSessionB As Boolean = Me.CheckBox14.Checked
        Dim aliSubSessionB As Boolean = Me.CheckBox13.Checked
        Dim onlineTimeB As Boolean = Me.CheckBox11.Checked
        Dim reSsessionB As Boolean = Me.CheckBox22.Checked
        Dim subSessionB As Boolean = Me.CheckBox17.Checked
        Dim domainNameB As Boolean = Me.CheckBox15.Checked
        Dim clientIDB As Boolean = Me.CheckBox29.Checked
        Dim userNameB As Boolean = Me.CheckBox28.Checked
        Dim passwordB As Boolean = Me.CheckBox27.Checked

        Dim aliProductKey As Byte() = GetMQTTSingleData(Me.TextBox28.Text)
        Dim aliDevName As Byte() = GetMQTTSingleData(Me.TextBox31.Text)
        Dim aliDevKey As Byte() = GetMQTTSingleData(Me.TextBox32.Text)
        Dim aliReSession As Byte() = GetMQTTSingleData(Me.TextBox33.Text)
        Dim aliSubSession As Byte() = GetMQTTSingleData(Me.TextBox34.Text)
        Dim onlineTime As Byte() = GetMQTTSingleByte(IntToByteHB(Me.NumericUpDown1.Value))
        Dim reSsession As Byte() = GetMQTTSingleData(Me.TextBox52.Text)
        Dim subSession As Byte() = GetMQTTSingleData(Me.TextBox53.Text)
        Dim domainName As Byte() = GetMQTTSingleData(Me.TextBox54.Text)
        Dim clientID As Byte() = GetMQTTSingleData(Me.TextBox55.Text)
        Dim userName As Byte() = GetMQTTSingleData(Me.TextBox56.Text)
        Dim password As Byte() = GetMQTTSingleData(Me.TextBox57.Text)

        Dim _data As Byte() = GetMQTTData(aliProductKeyB, aliDevNameB, aliDevKeyB, aliReSessionB, aliSubSessionB,
                                          onlineTimeB, reSsessionB, subSessionB, domainNameB, clientIDB, userNameB, passwordB, aliProductKey, aliDevName, aliDevKey, aliReSession, aliSubSession,
                                          onlineTime, reSsession, subSession, domainName, clientID, userName, password)
        Dim _networkData As Byte() = GetNetworkData(aliProductKeyB, aliDevNameB, aliDevKeyB, aliReSessionB, aliSubSessionB,
                                          onlineTimeB, reSsessionB, subSessionB, domainNameB, clientIDB, userNameB, passwordB, aliProductKey, aliDevName, aliDevKey, aliReSession, aliSubSession,
                                          onlineTime, reSsession, subSession, domainName, clientID, userName, password)

        Dim _command As Byte
        Dim _packet As Byte()

        ' The network form (GetNetworkData with FillSendData) needs RadioButton1 and a prior
        ' network read. The serial form (GetMQTTData with FillModelsSerialPortTest) needs
        ' RadioButton2 and _isSerialPort. Any other combination shows a message and sends nothing.
        If Me.RadioButton1.Checked AndAlso _isNetWork Then
            _command = &HD4
            _packet = FillSendData(_command, _networkData)
        ElseIf Me.RadioButton2.Checked AndAlso _isSerialPort Then
            _command = &HD
            _packet = FillModelsSerialPortTest(_command, _data)
        Else
            MsgBox("非法设置")
            Return
        End If
        Console.WriteLine($"设置MQTT：{ByteToString(_packet)}")

        ' In network mode the same packet is sent once per checked grid row, retargeting _RemoteIP
        ' from column 8 each time. When the grid has only its header row the loop does not run, so
        ' only the message is shown.
        If Me.RadioButton1.Checked Then
            If GrdRCUHost.Rows > 1 Then
                _setcounts = CheckedCount()
                If _setcounts = 0 Then MsgBox($"{LanguageData.StringList(208)}！") : Return
            Else
                MsgBox($"{LanguageData.StringList(196)}")
            End If
            For i = 1 To GrdRCUHost.Rows - 1
                If Me.GrdRCUHost.Cell(i, 1).Text = "1" Then
                    _RemoteIP = IPAddress.Parse(Me.GrdRCUHost.Cell(i, 8).Text)
                    SendPacket(_packet)
                End If
            Next
        Else
            SendPacket(_packet)
        End If
        _setcounts = 0
    End Sub


    ''' <summary>
    ''' Tag-length-value list for the serial path: each selected field adds its tag (1 to 12) and
    ''' then its encoded bytes, and the number of included fields is inserted at the front last. For
    ''' example, with only the domain name "ab" selected, the result is {1, 9, 2, 97, 98}. The count
    ''' cannot exceed 12, so the Byte never overflows.
    ''' </summary>
    Private Function GetMQTTData(aliProductKeyB As Boolean, aliDevNameB As Boolean, aliDevKeyB As Boolean, aliReSessionB As Boolean, aliSubSessionB As Boolean,
                                 onlineTimeB As Boolean, reSsessionB As Boolean, subSessionB As Boolean, domainNameB As Boolean, clientIDB As Boolean, userNameB As Boolean, passwordB As Boolean,
                                 aliProductKey As Byte(), aliDevName As Byte(), aliDevKey As Byte(), aliReSession As Byte(), aliSubSession As Byte(),
                                 onlineTime As Byte(), reSsession As Byte(), subSession As Byte(), domainName As Byte(), clientID As Byte(), userName As Byte(), password As Byte())
        Dim _count As Byte = &H0
        Dim bData As New List(Of Byte)
        If aliProductKeyB Then
            _count += 1
            bData.Add(&H1)
            bData.AddRange(aliProductKey)
        End If

        If aliDevNameB Then
            _count += 1
            bData.Add(&H2)
            bData.AddRange(aliDevName)
        End If
        If aliDevKeyB Then
            _count += 1
            bData.Add(&H3)
            bData.AddRange(aliDevKey)
        End If
        If aliReSessionB Then
            _count += 1
            bData.Add(&H4)
            bData.AddRange(aliReSession)
        End If
        If aliSubSessionB Then
            _count += 1
            bData.Add(&H5)
            bData.AddRange(aliSubSession)
        End If
        If onlineTimeB Then
            _count += 1
            bData.Add(&H6)
            bData.AddRange(onlineTime)
        End If
        If reSsessionB Then
            _count += 1
            bData.Add(&H7)
            bData.AddRange(reSsession)
        End If
        If subSessionB Then
            _count += 1
            bData.Add(&H8)
            bData.AddRange(subSession)
        End If
        If domainNameB Then
            _count += 1
            bData.Add(&H9)
            bData.AddRange(domainName)
        End If
        If clientIDB Then
            _count += 1
            bData.Add(&HA)
            bData.AddRange(clientID)
        End If
        If userNameB Then
            _count += 1
            bData.Add(&HB)
            bData.AddRange(userName)
        End If
        If passwordB Then
            _count += 1
            bData.Add(&HC)
            bData.AddRange(password)
        End If

        bData.Insert(0, _count)
        Return bData.ToArray
    End Function

    ''' <summary>
    ''' Network-path payload: a fixed leading &amp;H1, which is not a field count, then for each
    ''' selected field its fixed 4-byte _Address prefix followed by the encoded value. Fields always
    ''' appear in the same order as in GetMQTTData, and unselected fields are left out entirely.
    ''' </summary>
    Private Function GetNetworkData(aliProductKeyB As Boolean, aliDevNameB As Boolean, aliDevKeyB As Boolean, aliReSessionB As Boolean, aliSubSessionB As Boolean,
                                 onlineTimeB As Boolean, reSsessionB As Boolean, subSessionB As Boolean, domainNameB As Boolean, clientIDB As Boolean, userNameB As Boolean, passwordB As Boolean,
                                 aliProductKey As Byte(), aliDevName As Byte(), aliDevKey As Byte(), aliReSession As Byte(), aliSubSession As Byte(),
                                 onlineTime As Byte(), reSsession As Byte(), subSession As Byte(), domainName As Byte(), clientID As Byte(), userName As Byte(), password As Byte())
        Dim bData As New List(Of Byte)
        bData.Add(&H1)
        If aliProductKeyB Then
            Dim _Address1() As Byte = {&H0, &H0, &H0, &H0}
            bData.AddRange(_Address1)
            bData.AddRange(aliProductKey)
        End If

        If aliDevNameB Then
            Dim _Address2() As Byte = {&HC, &H0, &H0, &H0}
            bData.AddRange(_Address2)
            bData.AddRange(aliDevName)
        End If
        If aliDevKeyB Then
            Dim _Address3() As Byte = {&H4D, &H0, &H0, &H0}
            bData.AddRange(_Address3)
            bData.AddRange(aliDevKey)
        End If
        If aliReSessionB Then
            Dim _Address4() As Byte = {&H6E, &H0, &H0, &H0}
            bData.AddRange(_Address4)
            bData.AddRange(aliReSession)
        End If
        If aliSubSessionB Then
            Dim _Address5() As Byte = {&HAF, &H0, &H0, &H0}
            bData.AddRange(_Address5)
            bData.AddRange(aliSubSession)
        End If
        If onlineTimeB Then
            Dim _Address6() As Byte = {&HF0, &H0, &H0, &H0}
            bData.AddRange(_Address6)
            bData.AddRange(onlineTime)
        End If
        If reSsessionB Then
            Dim _Address7() As Byte = {&HF2, &H0, &H0, &H0}
            bData.AddRange(_Address7)
            bData.AddRange(reSsession)
        End If
        If subSessionB Then
            Dim _Address8() As Byte = {&H33, &H1, &H0, &H0}
            bData.AddRange(_Address8)
            bData.AddRange(subSession)
        End If
        If domainNameB Then
            Dim _Address9() As Byte = {&H74, &H1, &H0, &H0}
            bData.AddRange(_Address9)
            bData.AddRange(domainName)
        End If
        If clientIDB Then
            Dim _Address10() As Byte = {&HB5, &H1, &H0, &H0}
            bData.AddRange(_Address10)
            bData.AddRange(clientID)
        End If
        If userNameB Then
            Dim _Address11() As Byte = {&HF6, &H1, &H0, &H0}
            bData.AddRange(_Address11)
            bData.AddRange(userName)
        End If
        If passwordB Then
            Dim _Address12() As Byte = {&H37, &H2, &H0, &H0}
            bData.AddRange(_Address12)
            bData.AddRange(password)
        End If

        Return bData.ToArray
    End Function

    ''' <summary>
    ''' Empty text becomes "0" (the Integer 0 assigned to a String), so an empty field is sent as
    ''' one ASCII character, not as zero length. ASCII encoding turns any non-ASCII character into
    ''' '?'. The length prefix comes from IntToByteHB in network mode and is a single byte
    ''' otherwise, and it depends on RadioButton1 at the time of the call.
    ''' </summary>
    Private Function GetMQTTSingleData(singleStr As String) As Byte()
        If singleStr = "" Then
            singleStr = 0
        End If
        Dim intByte As Byte() = System.Text.Encoding.ASCII.GetBytes(singleStr)
        Dim bData As New List(Of Byte)
        If Me.RadioButton1.Checked Then
            bData.AddRange(IntToByteHB(intByte.Length))
        Else
            bData.Add(intByte.Length)
        End If

        bData.AddRange(intByte)
        Return bData.ToArray
    End Function

#End Region

End Class
