' Handlers on the FrmCSeriesConfig form shut down its network link when it closes, embed it inside
' a host control, and turn text-box values and the log-settings dialog into command packets; the
' form's delegate and enum types are declared here too. Each sender sets FunctionModule._isNetWork
' to True, builds a payload in a byte list, wraps it with FillPacket or FillReadPacket and passes
' it to SendPacket. The log dialog calls back into Readconfigdata and Writeconfigdata through its
' events, and Button40.Tag carries its comma-separated result from one opening to the next. Host
' search starts and stops by handing parameters and a state number to pollThreadclass. Option
' Compare Text makes the = string comparisons in this file ignore case, so "true" matches "True".
Option Compare Text

Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports FlexCell

Partial Class FrmCSeriesConfig
    Inherits Form

    ''' <summary>
    ''' Switches the adapter back to DHCP, then stops the direct connection in a fixed order: clear
    ''' threadIsflag, close gsocket, then abort the thread.
    ''' </summary>
    Private Sub FrmCSeriesConfig_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        NetworkHelp.SetNetworkAdapterDHCP()
        If Not IsNothing(DirectConnection) Then
            threadIsflag = False
            If Not IsNothing(gsocket) Then gsocket.Close()
            DirectConnection.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Public overload of the close logic for callers outside the form event; unlike the event
    ''' handler it also stops pollThreadclass before the direct connection is torn down.
    ''' </summary>
    Public Sub FrmCSeriesConfig_FormClosing()
        NetworkHelp.SetNetworkAdapterDHCP()
        If Not IsNothing(pollThreadclass) Then pollThreadclass.PollingThreadClosed()
        If Not IsNothing(DirectConnection) Then
            threadIsflag = False
            If Not IsNothing(gsocket) Then gsocket.Close()
            DirectConnection.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Hosts the form as a child control rather than a window. TopLevel must be False before Parent
    ''' is set, because WinForms rejects a top-level form as a child control.
    ''' </summary>
    Public Sub ShowForm(parentControl As Control)
        FormBorderStyle = FormBorderStyle.None
        TopLevel = False
        Me.Dock = DockStyle.Fill
        Me.Parent = parentControl
        Me.Enabled = True
        MyBase.Show()
    End Sub

    Private Sub Button38_Click(sender As Object, e As EventArgs) Handles Button38.Click
        ' Reuses the menu handler, which receives Nothing for both sender and event arguments.
        TSMSwitchHotel_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when the box becomes checked. OK keeps it checked. Cancel
    ''' unchecks it, which raises this event again, but that second pass sees Checked False and does
    ''' not prompt.
    ''' </summary>
    Private Sub CheckBox37_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox37.CheckedChanged
        If CheckBox37.Checked Then
            If MsgBox(String.Format("注意下发服务器IP，主机将连接到本地服务器。云端服务器将无法检测到该主机！！！{0}是否使用本地服务器？", vbCrLf), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then Return
            CheckBox37.Checked = False
        End If
    End Sub

    Private Sub Button40_Click(sender As Object, e As EventArgs) Handles Button40.Click
        ' The dialog is created once and then reused, so its two events are subscribed only once
        ' however many times the button is clicked.
        If IsNothing(formlog) Then
            formlog = New LogInformation()
            AddHandler formlog.Readconfigdata, AddressOf Readconfigdata
            AddHandler formlog.Writeconfigdata, AddressOf Writeconfigdata
        End If
        formlog.result = CStr(Button40.Tag)
        If formlog.ShowDialog() = DialogResult.OK Then
            DescriptionEnablingLogServiceOccurred(formlog.result)
        End If
        Button40.Tag = formlog.result
    End Sub

    ''' <summary>
    ''' Invoked through the dialog's Readconfigdata event; it sends a read request whose payload is
    ''' a single zero byte.
    ''' </summary>
    Public Sub Readconfigdata()
        Dim cmd As Byte = 218
        Dim data As New List(Of Byte)
        data.Add(0)
        FunctionModule._isNetWork = True
        Dim packet As Byte() = FillReadPacket(cmd, data.ToArray())
        SendPacket(packet)
    End Sub

    Public Sub Writeconfigdata()
        DescriptionEnablingLogServiceOccurred(formlog.result)
    End Sub

    ''' <summary>
    ''' Expects at least four comma-separated parts (flag, number, number, text) and returns False
    ''' for empty or shorter input without sending anything. Parts after the fourth are ignored, so
    ''' a comma inside the text cuts the text short.
    ''' </summary>
    Public Function DescriptionEnablingLogServiceOccurred(logstr As String) As Boolean
        Dim result As Boolean
        If String.IsNullOrEmpty(logstr) Then
            result = False
        Else
            Dim cmd As Byte = 217
            Dim parts As String() = logstr.Split(","c)
            If parts.Length < 4 Then
                result = False
            Else
                Dim data As New List(Of Byte)
                ' Because Option Compare Text is in effect, "1", "True" or "true" encode as 255
                ' and any other flag value encodes as 0.
                If parts(0) = "1" OrElse parts(0) = "True" Then
                    data.Add(255)
                Else
                    data.Add(0)
                End If
                ' An empty part keeps the default of 69 (360 for the next field). A non-empty but
                ' non-numeric part is sent as 0, because a failed TryParse sets value to 0.
                Dim value As Integer = 69
                If String.IsNullOrEmpty(parts(1)) Then
                    data.AddRange(FunctionModule.IntToByteHB(value))
                Else
                    Integer.TryParse(parts(1), value)
                    data.AddRange(FunctionModule.IntToByteHB(value))
                End If
                value = 360
                If String.IsNullOrEmpty(parts(2)) Then
                    data.AddRange(FunctionModule.IntToByteHB(value))
                Else
                    Integer.TryParse(parts(2), value)
                    data.AddRange(FunctionModule.IntToByteHB(value))
                End If
                ' The text is prefixed with its UTF-8 byte count in one byte. For example,
                ' "1,80,600,abc" gives 255, IntToByteHB(80), IntToByteHB(600), 3, then the bytes
                ' of "abc". A text longer than 255 bytes makes CByte throw OverflowException.
                Dim textBytes As Byte() = Encoding.UTF8.GetBytes(parts(3))
                data.Add(CByte(textBytes.Length))
                data.AddRange(textBytes)
                FunctionModule._isNetWork = True
                Dim packet As Byte() = FillReadPacket(cmd, data.ToArray())
                SendPacket(packet)
                Console.WriteLine(String.Format("研发读取主机信息：{0}", FunctionModule.ByteToString(packet)))
            End If
        End If
        Return result
    End Function

    Private Sub ComboBox16_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox16.SelectedIndexChanged
    End Sub

    Private Sub Button41_Click(sender As Object, e As EventArgs) Handles Button41.Click
        ' Cuts the grid down to its first row. This matches the Rows - 1 host count shown in
        ' LabelCount.
        GrdRCUHost.Rows = 1
    End Sub

    Private Sub ToolStripTextBox2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ToolStripTextBox2.KeyPress
        ' Setting Handled to True drops the key, so only digits and backspace reach the box.
        e.Handled = Not String.Format("0123456789{0}", vbBack).Contains(CStr(e.KeyChar))
    End Sub

    Public Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        ' The button caption also serves as the start/stop state: "启动" starts a search and
        ' anything else stops it.
        If ToolStripButton6.Text = "启动" Then
            ' Empty or non-numeric text shows the range message. The third and fourth boxes allow 0 to 255,
            ' and the first two allow 1 to 255.
            Dim v1, v2, v3, v4 As Integer
            If Not Integer.TryParse(ToolStripTextBox3.Text, v3) OrElse Not Integer.TryParse(ToolStripTextBox4.Text, v4) OrElse v3 > 255 OrElse v4 > 255 Then
                MsgBox("请输入正确的IP网关范围 最小为0,最大为255")
            Else
                If Not Integer.TryParse(ToolStripTextBox1.Text, v1) OrElse Not Integer.TryParse(ToolStripTextBox2.Text, v2) OrElse v1 > 255 OrElse v2 > 255 OrElse v1 = 0 OrElse v2 = 0 Then
                    MsgBox("请输入正确的IP地址范围 最小为1,最大为255")
                Else
                    ' Start sequence: connect, clear the host list and table, reset the search
                    ' index to 1, set the flags for a multi-host search, then lock the grid while
                    ' polling runs.
                    ConnNetWork()
                    _hostsList.Clear()
                    InitRCUHostsTablesData()
                    _RCUSearchIndex = 1
                    _searchHost = False
                    _searchHosts = True
                    _isShowCol = True
                    GrdRCUHost.Enabled = False
                    ' The range is passed in the order box 3, box 4, box 1, box 2. The same order
                    ' must hold wherever the polling class reads g_listobjPar.
                    pollThreadclass.Setg_listobjPar(New Object() {CInt(ToolStripTextBox3.Text), CInt(ToolStripTextBox4.Text), CInt(ToolStripTextBox1.Text), CInt(ToolStripTextBox2.Text)})
                    pollThreadclass.SetPollingState(2)
                    ToolStripButton6.Text = "停止"
                End If
            End If
        Else
            ' Stopping unlocks the grid, resets the counter to 0 out of the current row count
            ' minus the first row, and sends state 9 to the polling thread.
            GrdRCUHost.Enabled = True
            LabelCount.Text = String.Format("0/{0}", GrdRCUHost.Rows - 1)
            ToolStripButton6.Text = "启动"
            pollThreadclass.SetPollingState(9)
        End If
    End Sub

    Private Sub Button42_Click(sender As Object, e As EventArgs) Handles Button42.Click
        ' &H5C is 92 and &H9F is 159, so count is (159 - 92 + 1) / 4 = 17 addresses. The leading
        ' byte is 18 because the fixed key 28 is also sent.
        Dim count As Integer = CInt((CInt("&H9F") - CInt("&H5C") + 1) / 4)
        FunctionModule._isNetWork = True
        Dim data As New List(Of Byte)
        data.Add(CByte(count + 1))
        ' BitConverter writes each Integer as 4 bytes in platform byte order. A read (cmd 48)
        ' carries only keys: 28, then 92, 96, … 156.
        data.AddRange(BitConverter.GetBytes(28))
        Dim packet As Byte()
        Dim cmd As Byte
        For addr As Integer = CInt("&H5C") To CInt("&H9F") Step 4
            data.AddRange(BitConverter.GetBytes(addr))
        Next
        cmd = 48
        packet = FillPacket(cmd, data.ToArray())
        SendPacket(packet)
    End Sub

    ''' <summary>
    ''' Writes the same 18 keys with values: key 28 takes the offline time, key 92 takes the text
    ''' length, and keys 96 to 156 each take 4 bytes of the text.
    ''' </summary>
    Private Sub Button43_Click(sender As Object, e As EventArgs) Handles Button43.Click
        FunctionModule._isNetWork = True
        Dim content As String = TextBox64.Text.Trim()
        ' The length sent is the character count of the trimmed text, while the stored bytes are
        ' UTF-8. For non-ASCII text the two can differ.
        Dim lengthBytes As Byte() = BitConverter.GetBytes(content.Length)
        Dim contentBytes As Byte() = Encoding.UTF8.GetBytes(content)
        Dim buffer(63) As Byte
        ' The 64-byte buffer equals the 16 four-byte slots after the first key (16 × 4 = 64).
        ' Shorter text is sent zero-padded.
        If contentBytes.Length > buffer.Length Then
            MsgBox("请输入正确的内容")
            Return
        End If
        Array.Copy(contentBytes, buffer, contentBytes.Length)
        Dim offset As Integer = 0
        Dim block As Byte()
        Dim offlineTime As Integer
        If Integer.TryParse(TextBox66.Text.Trim(), offlineTime) Then
            ' Only values from 1 to 65534 are accepted. Non-numeric text gets the same message.
            If offlineTime <= 0 OrElse offlineTime >= 65535 Then
                MsgBox("请输入正确的离线时间")
                Return
            End If
        Else
            MsgBox("请输入正确的离线时间")
            Return
        End If
        Dim data As New List(Of Byte)
        Dim count As Integer = CInt((CInt("&H9F") - CInt("&H5C") + 1) / 4)
        data.Add(CByte(count + 1))
        data.AddRange(BitConverter.GetBytes(28))
        data.AddRange(BitConverter.GetBytes(offlineTime))
        Dim packet As Byte()
        Dim cmd As Byte
        For addr As Integer = CInt("&H5C") To CInt("&H9F") Step 4
            data.AddRange(BitConverter.GetBytes(addr))
            If addr = CInt("&H5C") Then
                data.AddRange(lengthBytes)
            Else
                block = New Byte(3) {}
                Array.Copy(buffer, offset, block, 0, block.Length)
                offset += 4
                data.AddRange(block)
            End If
        Next
        cmd = 49
        packet = FillPacket(cmd, data.ToArray())
        SendPacket(packet)
    End Sub

    ''' <summary>
    ''' Writes two key/value pairs (key 52 with the offline time, key 160 with the report interval),
    ''' each value limited to the range 0 to 86400000.
    ''' </summary>
    Private Sub Button48_Click(sender As Object, e As EventArgs) Handles Button48.Click
        Dim offlineTime, reportTime As Integer
        Dim maxTime As Integer = 86400000
        If Integer.TryParse(TextBox62.Text.Trim(), offlineTime) Then
            If offlineTime < 0 OrElse offlineTime > maxTime Then
                MsgBox("请输入正确的离线时间")
                Return
            End If
        Else
            MsgBox("请输入正确的离线时间")
            Return
        End If
        If Integer.TryParse(TextBox65.Text.Trim(), reportTime) Then
            If reportTime < 0 OrElse reportTime > maxTime Then
                MsgBox("请输入正确的定期上报时间")
                Return
            End If
        Else
            MsgBox("请输入正确的定期上报时间")
            Return
        End If
        FunctionModule._isNetWork = True
        Dim data As New List(Of Byte)
        data.Add(2)
        data.AddRange(BitConverter.GetBytes(52))
        data.AddRange(BitConverter.GetBytes(offlineTime))
        data.AddRange(BitConverter.GetBytes(160))
        data.AddRange(BitConverter.GetBytes(reportTime))
        Dim packet As Byte()
        Dim cmd As Byte = 49
        packet = FillPacket(cmd, data.ToArray())
        SendPacket(packet)
    End Sub

    ''' <summary>
    ''' Reads back the same keys, 52 and 160, that Button48 writes. It uses cmd 48, which carries
    ''' keys without values.
    ''' </summary>
    Private Sub Button47_Click(sender As Object, e As EventArgs) Handles Button47.Click
        Dim data As New List(Of Byte)
        data.Add(2)
        data.AddRange(BitConverter.GetBytes(52))
        data.AddRange(BitConverter.GetBytes(160))
        FunctionModule._isNetWork = True
        Dim packet As Byte()
        Dim cmd As Byte = 48
        packet = FillPacket(cmd, data.ToArray())
        SendPacket(packet)
    End Sub

    Public Delegate Sub Delegate_BtnEnabled_Change(btn As Button, enab As Boolean)
    ''' <summary>
    ''' This delegate and Delegate_SearchTourData_Change share a signature but are distinct types. A
    ''' method group converts to either one, but an instance of one cannot be assigned to a variable
    ''' of the other. The same holds for the two state-label delegates and the two 13-Boolean
    ''' input-reply delegates.
    ''' </summary>
    Public Delegate Sub Delegate_SearchTourC12Data_Change(txt As String, rgba As Color)
    Public Delegate Sub Delegate_SearchTourData_Change(txt As String, rgba As Color)
    Public Delegate Sub Delegate_StateLabelConfig_Change(text As String, color As Color, flg As Boolean)
    Public Delegate Sub Delegate_StateLabel_Change(text As String, color As Color, flg As Boolean)

    ''' <summary>
    ''' Members without explicit values are numbered from 0 in declaration order. Inserting or
    ''' reordering a member here, or in the enums below, shifts the value of every later member.
    ''' </summary>
    Public Enum EnAuthState As Integer
        NULLAuth
        BanAuth
        ReadOnlyAuth
        ReadWriteAuth
        Manage
        Allow
        Refused
    End Enum

    Public Enum EnBatchData As Integer
        ID
        IsCheck
        RoomNumber
        MAC
        IPAddress
    End Enum

    Public Enum EnCmdQueryCol As Integer
        ID
        IPAddress
        Port
        DevType
        DevAddress
        DveState
    End Enum

    ''' <summary>
    ''' Only this enum assigns explicit values, spaced 4 apart.
    ''' </summary>
    Public Enum EnDataOffset As Integer
        Head = 0
        T3SA = 4
        CMD = 8
    End Enum

    Public Enum EnDevTypeFailarmy As Integer
        Dev_Host_Invalid
        Dev_Host_HVout
        Dev_Host_LVinput
        Dev_Host_LVoutput
        Dev_Host_Service
        Dev_NodeCurtain
        DEV_RS485_SWT
        DEV_RS485_TEMPCTRL1
        DEV_RS485_INFRARED
        DEV_RS485_AirDetect
        DEV_RS485_CARD
        DEV_RS485_HEATER
        Dev_RCU_NET
        DEV_RS485_CURTAIN
        DEV_RS485_RELAY
        DEV_RS485_IR_SEND
        DEV_RS485_DIMMING
        DEV_RS485_TRAIC
        DEV_RS485_STRIP
        DEV_RS485_CoreCtrl
        DEV_RS485_WxLock
        DEV_RS485_MUSIC
        DEV_NET_ROOMSTATE
        Dev_Host_PWMLight
        DEV_RS485_PWM
        DEV_PB_LED
        DEV_RCU_POWER
        DEV_RS485_A9_IO_SWT
        DEV_RS485_A9_IO_EXP
        DEV_RS485_A9_IO_POWER
        DEV_RS485_RFGatewayCycle
        DEV_RS485_RFGatewayHost
    End Enum

    Public Enum EnMatchingInfo As Integer
        null
        CKS
        DataType
        HostsData
        HexDeal
    End Enum

    Public Enum EnRCUHosts As Integer
        ID
        IsCheck
        Update
        ProjectCode
        RoomType
        RoomNumber
        MAC
        IPType
        IPAddress
        RoomRemarks
        RoomState
        ModelNumber
        SoftwareVersion
        ConfigVersion
        pzholtename
        pzroomname
        BtnSatae
        RoomNumberId
        RoomTypeId
        Port
        Gateway
        Subnet
        DNS
        ServiceAddr
        Time
        Season
        Lock
        PrivilegedTime
        PrivilegedDays
        MCUName
        CentralName
        Launcher
    End Enum

    Public Enum EnTftpCmd As Integer
        Null
        RRQ
        WRQ
        DATA
        ACK
        TError
    End Enum

    Public Delegate Sub InSearchHostsList_Change(HostData As SearchHostsListBLL, isupdate As Boolean)
    Public Delegate Sub delegate_Button_Text(text As String)
    Public Delegate Function delegate_LocalIPInfo_Change() As Object
    Public Delegate Sub delegate_MQTTInfo_Change(txt As String, TBo As Object)
    Public Delegate Sub delegate_MatchingInfo_Change(projects As String, roomIds As String, versions As String, mcus As String, centrals As String, remarks As String)
    Public Delegate Sub delegate_NetworkDHCPInfo_Change(Txt As Boolean, TBo As CheckBox)
    Public Delegate Sub delegate_NetworkInfo_Change(Txt As String, TBo As TextBox)
    ''' <summary>
    ''' Value is ByRef, so a method invoked through this delegate can change the caller's variable.
    ''' </summary>
    Public Delegate Sub delegate_PrgAirBurn_Value(ByRef Value As Integer)
    Public Delegate Sub delegate_QueryDveStateIPAndAddr_Change(ep As IPEndPoint)
    Public Delegate Sub delegate_QueryDveState_Change(devCount As Short)
    Public Delegate Sub delegate_RebootPrompt_Change(lbl As Label, text As String, color As Color)
    Public Delegate Sub delegate_RefreshParam_Change(hosts As String, amds As String)
    ''' <summary>
    ''' The thirteen Boolean flags are positional, so a handler must read them in the order the
    ''' caller passes them.
    ''' </summary>
    Public Delegate Sub delegate_SearchC12InputReplyData_Change(a1 As Boolean, a2 As Boolean, a3 As Boolean, a4 As Boolean, a5 As Boolean, a6 As Boolean, a7 As Boolean, a8 As Boolean, a9 As Boolean, a10 As Boolean, a11 As Boolean, a12 As Boolean, a13 As Boolean)
    Public Delegate Sub delegate_SearchConfigInfo_Change(proBumber As String, configVers As String, romNumber As String, roomTypes As String)
    ''' <summary>
    ''' All 28 fields are passed as strings in this fixed order. Handlers and callers must keep
    ''' exactly the same order, because neighbouring parameters share the String type and a swap
    ''' would compile without error.
    ''' </summary>
    Public Delegate Sub delegate_SearchHostsList_Change(btnSatae As String, modelNumber As String, iPAddress As String, serviceAddr As String, subnet As String, gateway As String, port As String, dns As String, softwareVer As String, hostsTime As String, mac As String, projectCode As String, roomNumberId As String, roomNumber As String, roomTypeId As String, roomType As String, configVer As String, roomState As String, season As String, lock As String, privilegedTime As String, privilegedDays As String, roomRemarks As String, mcu As String, central As String, Launcher As String, pzholtename As String, pzroomname As String)
    Public Delegate Sub delegate_SearchHosts_Change()
    Public Delegate Sub delegate_SearchInputReplyData_Change(a1 As Boolean, a2 As Boolean, a3 As Boolean, a4 As Boolean, a5 As Boolean, a6 As Boolean, a7 As Boolean, a8 As Boolean, a9 As Boolean, a10 As Boolean, a11 As Boolean, a12 As Boolean, a13 As Boolean)
    Public Delegate Sub delegate_SearchSetMAC_Change(txt As String, rgba As Color)
    Public Delegate Sub delegate_SearchTipInfo_Change(TipTxt As String, selectnumber As Integer)
    Public Delegate Sub delegate_UpgradeCountInfo_Change(Txt As String, TBo As ToolStripStatusLabel)
    Public Delegate Sub delegate_UpgradeResultColorInfo_Change(index As Integer, Text As String, color As Color)
    Public Delegate Sub delegate_UpgradeSuccessColorInfo_Change(Txt As Integer, swVersion As String)
    Public Delegate Sub theSetButton25Enabledshow()
    Public Delegate Sub theSetDhcp_tableshow(IPadd As String, mac As String)
End Class
