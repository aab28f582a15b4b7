' Builds room and network configuration packets from this form's controls, sends them to the hosts
' ticked in a grid, and binds a room number to a host MAC through DealSetHostMACInterfaceInfo.
' Button26's handler checks the selection, then for each ticked row stores the row's IP in
' _RemoteIP and calls SetHostInfo. SetHostInfo reads the controls into locals and a HostConfig and
' passes them to FillSetHostsInfo, which encodes each field as entries that start with a four-byte
' header. GetSetCountData joins the ticked entries behind a leading entry count, and FillSendData
' wraps the result with command byte 0x31. Option Compare Text makes the = and Select Case string
' matches here case-insensitive, while String.Equals calls stay exact.
Option Compare Text

Imports System.Runtime.InteropServices
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports FluentFTP
Imports ARSoft.Tools.Net
Imports ARSoft.Tools.Net.Dns
Imports System.Text

Partial Public Class FrmCSeriesConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the room-state, lock and season combos from the shared arrays _roomState, _roomLock
    ''' and _roomSeason, then picks default items for both the per-host and the batch sets of
    ''' controls.
    ''' </summary>
    Private Sub InitRoomInfo()

        SetSeason()

        ComboBox15.Items.Clear()
        ComboBox15.Items.AddRange(_roomState)
        If ComboBox15.Items.Count > 0 Then
            ' Preselects the third state, so _roomState must hold at least three items for this
            ' assignment to succeed.
            ComboBox15.SelectedIndex = 2
        End If

        ComboBox13.Items.Clear()
        ComboBox13.Items.AddRange(_roomLock)
        If ComboBox13.Items.Count > 0 Then
            ComboBox13.SelectedIndex = 0
        End If

        ' Setting MinDate to the current moment keeps an earlier end time from being picked; the
        ' value later becomes the end-time stamp that GetTimeByte builds.
        DateTimePicker2.MinDate = DateTime.Now

        CBoSeasons.Items.Clear()
        CBoSeasons.Items.AddRange(_roomSeason)
        If CBoSeasons.Items.Count > 0 Then
            CBoSeasons.SelectedIndex = 0
        End If

        CBoRoomStates.Items.Clear()
        CBoRoomStates.Items.AddRange(_roomState)
        If CBoRoomStates.Items.Count > 0 Then
            CBoRoomStates.SelectedIndex = 2
        End If

        CBoLocks.Items.Clear()
        CBoLocks.Items.AddRange(_roomLock)
        If CBoLocks.Items.Count > 0 Then
            ' The batch lock combo defaults to item 1, while ComboBox13 above defaults to item 0.
            CBoLocks.SelectedIndex = 1
        End If

        DateTimePicker1.MinDate = DateTime.Now

    End Sub

    ''' <summary>
    ''' 设置两个月为一季
    ''' </summary>
    Private Sub SetSeason()

        ' The twelve combos form four groups of three, and the groups preselect season items 0 to
        ' 3 in turn. GetSeason reads the combos back in this same order, two bits each.
        SetMonthSeason(ComboBox14, 0)
        SetMonthSeason(ComboBox18, 0)
        SetMonthSeason(ComboBox19, 0)

        SetMonthSeason(ComboBox20, 1)
        SetMonthSeason(ComboBox21, 1)
        SetMonthSeason(ComboBox22, 1)

        SetMonthSeason(ComboBox23, 2)
        SetMonthSeason(ComboBox24, 2)
        SetMonthSeason(ComboBox25, 2)

        SetMonthSeason(ComboBox26, 3)
        SetMonthSeason(ComboBox27, 3)
        SetMonthSeason(ComboBox28, 3)

    End Sub
    ''' <summary>
    ''' Refills one combo with the season items and selects index only when at least three items
    ''' exist, so any lookup of index 3 needs a fourth item.
    ''' </summary>
    Private Sub SetMonthSeason(cbo As ComboBox, index As Integer)

        cbo.Items.Clear()
        cbo.Items.AddRange(_roomSeason)
        If cbo.Items.Count >= 3 Then
            cbo.SelectedIndex = index
        End If

    End Sub

    ''' <summary>
    ''' Maps a localized state label to codes 1–4 by comparing it with language strings 73–76. Text
    ''' that matches none of them returns the Byte default 0.
    ''' </summary>
    Private Function GetRoomState(state As String) As Byte
        Dim bt As Byte

        Select Case state
            Case String.Format("{0}", LanguageData.StringList(73))
                bt = 1
            Case String.Format("{0}", LanguageData.StringList(74))
                bt = 2
            Case String.Format("{0}", LanguageData.StringList(75))
                bt = 3
            Case String.Format("{0}", LanguageData.StringList(76))
                bt = 4
        End Select

        Return bt
    End Function

    ''' <summary>
    ''' Label 81 maps to 0 and label 62 to 1. Unmatched text also yields 0, so it cannot be told
    ''' apart from label 81.
    ''' </summary>
    Private Function GetRoomLock(ByVal lock As String) As Byte
        Dim bt As Byte

        Select Case lock
            Case String.Format("{0}", LanguageData.StringList(81))
                bt = 0
            Case String.Format("{0}", LanguageData.StringList(62))
                bt = 1
        End Select

        Return bt
    End Function

    ''' <summary>
    ''' The codes 0–3 fit in two bits, which GetSeason relies on when it packs four of them into one
    ''' byte. Unmatched text yields 0, the same code as label 79.
    ''' </summary>
    Private Function GetRoomSeason(season As String) As Byte
        Dim bt As Byte

        Select Case season
            Case String.Format("{0}", LanguageData.StringList(77))
                bt = 1
            Case String.Format("{0}", LanguageData.StringList(78))
                bt = 2
            Case String.Format("{0}", LanguageData.StringList(79))
                bt = 0
            Case String.Format("{0}", LanguageData.StringList(80))
                bt = 3
        End Select

        Return bt
    End Function


    ''' <summary>
    ''' Validates the project number and grid selection, sends the configuration to every ticked
    ''' host, resets the shared counters, and binds the MAC when the room-number option is ticked.
    ''' </summary>
    Private Sub Button26_Click_1(sender As Object, e As EventArgs) Handles Button26.Click
        ' A project number equal to language string 18 stops the send before any packet is built.
        If TextBox9.Text = LanguageData.StringList(18) Then
            MsgBox(String.Format("{0}", LanguageData.StringList(162)))
            Exit Sub
        End If

        ' Row 0 is the grid header, so more than one row means at least one host row exists.
        If GrdRCUHost.Rows > 1 Then
            _count = CheckedCount()
            If _count = 0 Then
                MsgBox(String.Format("{0}！", LanguageData.StringList(208)))
                Exit Sub
            ElseIf _count > 1 Then
                ' A room number or remark belongs to a single host, so ticking either option with
                ' two or more hosts selected aborts, and _count is cleared first.
                If CBoRoomNuRemark.Checked Then
                    MsgBox("不可勾选两台或两台以上主机")
                    _count = 0
                    Exit Sub
                ElseIf CBoRoomRemark.Checked Then
                    MsgBox("不可勾选两台或两台以上主机")
                    _count = 0
                    Exit Sub
                End If
            End If

            ' Column 1 holds "1" for ticked rows. Each ticked row is handled on its own, so
            ' several hosts receive the same packet one after another.
            For j As Integer = 1 To GrdRCUHost.Rows - 1
                If GrdRCUHost.Cell(j, 1).Text = "1" Then
                    ' The row's address goes into the shared _RemoteIP just before SetHostInfo
                    ' runs for it. IPAddress.Parse throws on column 8 text that is not an address.
                    _RemoteIP = Net.IPAddress.Parse(GrdRCUHost.Cell(j, 8).Text)
                    SetHostInfo()
                End If
            Next
        Else
            MsgBox(String.Format("{0}", LanguageData.StringList(196)))
        End If

        ' These shared values are reset after each send so the next build starts from the same
        ' state; _remarkAddr goes back to 28.
        _count = 0
        _remarksCount = 0
        _remarkAddr = 28

        Dim roomNumber As String = ComboBox17.Text

        ' The MAC binding runs only for the room-number option, which the check above limits to
        ' one ticked host.
        If CBoRoomNuRemark.Checked = True Then
            UpdateMACDB(roomNumber)
        End If

    End Sub


    ''' <summary>
    ''' Binds _MAC to the room under _projectNumber. On failure it shows the reason and the host's
    ''' online state in a modal dialog, and unbinds if _isMACUnbundle is True once the dialog
    ''' closes.
    ''' </summary>
    Private Sub UpdateMACDB(ByVal roomNumber As String)
        '更新数据库MAC绑定信息
        If roomNumber <> vbNullString Then
            ' A project number missing from _hotelListData skips the whole binding silently.
            If _hotelListData.ContainsKey(_projectNumber) Then
                Dim hotelCreatDate As String = _hotelListData(_projectNumber).CreatDate

                ' The hotel's creation date from the hotel list is passed with the project number
                ' to identify the hotel to the interface.
                Dim isBinding As Boolean = DealSetHostMACInterfaceInfo(_projectNumber, hotelCreatDate, roomNumber, _MAC) '绑定MAC

                If isBinding Then
                    AppendMatchTipText(String.Format("项目编码：[{0}], 房号：[{1}]与MAC:[{2}] {3}", _projectNumber, roomNumber, _MAC, "已绑定！"), Color.Green)
                    AppendMatchTipText(String.Format("MAC地址绑定成功！{0}", vbCrLf), Color.Green)
                Else
                    AppendMatchTipText(String.Format("项目编码：[{0}], 房号：[{1}]与MAC:[{2}] {3}{4}", _projectNumber, roomNumber, _MAC, "绑定失败！", vbCrLf), Color.Red)
                    '绑定失败提示信息
                    AppendMatchTipText(String.Format("失败原因：{0}{1}", _setResult, vbCrLf), Color.Red)

                    Dim hostStatus As String = String.Empty '主机状态
                    If DealHostListInterfaceInfo(_projectNumber, hotelCreatDate) Then
                        ' Keys are read as the strings "0" to Count−1, so _hostListData must be
                        ' keyed by consecutive index text. The last entry whose MAC matches wins,
                        ' and the comparison ignores case.
                        For index As Integer = 0 To _hostListData.Keys.Count - 1
                            If _hostListData(CStr(index)).MAC = _MAC Then
                                hostStatus = _hostListData(CStr(index)).Status
                            End If
                        Next
                    End If

                    ' Codes "0" and "1" become offline and online text. Any other status, or no
                    ' match, is shown as it stands, which may be empty.
                    If hostStatus = "0" Then
                        hostStatus = "离线"
                    ElseIf hostStatus = "1" Then
                        hostStatus = "在线"
                    End If

                    '绑定失败弹窗
                    FrmMACBindingResults.TBoBindingTxt.Text = String.Format("项目编码：{0}{1}房号：{2}{3}MAC:{4}{5}绑定失败！{6}{7}失败原因：{8}{9}{10}主机在线状态：{11} {12}", _projectNumber, vbCrLf, roomNumber, vbCrLf, _MAC, vbCrLf, vbCrLf, vbCrLf, _setResult, vbCrLf, vbCrLf, hostStatus, vbCrLf)
                    ' ShowDialog blocks until the result window closes, so _isMACUnbundle below is
                    ' read only after the user has acted on it.
                    FrmMACBindingResults.ShowDialog()

                    If _isMACUnbundle Then '解绑
                        Console.WriteLine("解绑")
                        ' An empty MAC string is sent through the same call to clear the binding
                        ' for this room.
                        Dim isUnbindSuccess As Boolean = DealSetHostMACInterfaceInfo(_projectNumber, hotelCreatDate, roomNumber, "")
                        If isUnbindSuccess Then
                            AppendMatchTipText(String.Format("项目编码：[{0}], 房号：[{1}], MAC地址解绑成功！", _projectNumber, roomNumber), Color.Green)
                        Else
                            AppendMatchTipText(String.Format("项目编码：[{0}], 房号：[{1}], MAC地址解绑失败！", _projectNumber, roomNumber), Color.Red)
                        End If

                        ' The flag is cleared so a later failure does not unbind again without a
                        ' fresh choice in the dialog.
                        _isMACUnbundle = False
                    End If
                End If
            End If
        Else
            MsgBox(String.Format("{0}！", LanguageData.StringList(215)))
        End If
    End Sub

    ''' <summary>
    ''' Snapshots the form's room fields, option checkboxes and network settings, encodes them, and
    ''' sends one packet unless encoding was refused.
    ''' </summary>
    Private Sub SetHostInfo()

        Dim projectNumber As String = TextBox9.Text
        Dim roomType As String = ComboBox16.Text
        Dim roomNumber As String = ComboBox17.Text
        Dim roomTypeId As String = TextBox21.Text
        Dim roomNumberId As String = TextBox25.Text
        Dim roomState As String = ComboBox15.Text
        Dim roomSeason As String = ComboBox14.Text
        Dim roomLock As String = ComboBox13.Text
        Dim roomRemarks As String = TextBox30.Text
        Dim settingTime As Boolean = CBoMandateTimeSet.Checked
        Dim dateTimeValue As DateTime = DateTimePicker2.Value

        Dim ProjectNumberB As Boolean = CBoProjectNumber.Checked
        Dim RoomStateB As Boolean = CBoRoomState.Checked
        Dim RoomTpRemarkB As Boolean = CBoRoomTpRemark.Checked
        Dim RoomNuRemarkB As Boolean = CBoRoomNuRemark.Checked
        Dim RoomRemarksB As Boolean = CBoRoomRemark.Checked
        Dim SeasonB As Boolean = CBoSeason.Checked
        Dim MandateEndTimeB As Boolean = CBoMandateEndTime.Checked
        Dim RoomLockB As Boolean = CBoRoomLock.Checked


        Dim hosti As New HostConfig
        hosti.Ischeck = Network_cke.Checked


        hosti.IFNetworkFormat(hosti.IPDNS, IpDns_txt.Text)

        '判断端口是否是数字
        hosti.IFPortisNumber(hosti.Port, IpPort_txt.Text)
        ' IPType comes from the control's Tag, not its Text; getHostconfigbyte tests this value
        ' for "1".
        hosti.IPType = Iptype_txt.Tag
        hosti.IFNetworkFormat(hosti.IPMask, IPMask_txt.Text)
        hosti.IFNetworkFormat(hosti.LoadIP, Loadip_txt.Text)
        hosti.IFNetworkFormat(hosti.IPGateway, IPGateway_txt.Text)
        hosti.IFNetworkFormat(hosti.ServerIP, ServerIP_txt.Text)
        hosti.IFPortisNumber(hosti.ServerPort, ipconfig_txt.Text)

        ' 0x31 is the command byte handed to FillSendData together with the payload.
        Dim bt As Byte = &H31
        Dim Data As Byte() = FillSetHostsInfo(projectNumber, roomType, roomNumber, roomTypeId, roomNumberId, roomState, roomSeason, roomLock, roomRemarks, settingTime, dateTimeValue, ProjectNumberB, RoomStateB, RoomTpRemarkB, RoomNuRemarkB, RoomRemarksB, SeasonB, MandateEndTimeB, RoomLockB, hosti)

        ' FillSetHostsInfo returns _roomNull when a room type or number is too long, and this
        ' comparison then skips the send.
        If Not Data.SequenceEqual(_roomNull) Then
            Dim DataSend As Byte() = FillSendData(bt, Data)
            SendUDPData(DataSend)
        End If
    End Sub

    ''' <summary>
    ''' Concatenates the ticked entry blocks in a fixed order (project, state, type, number,
    ''' remarks, season, time, lock, IP, server) and prefixes one byte counting entries, not bytes.
    ''' </summary>
    Private Function GetSetCountData(ByVal proNum As Byte(), roomSta As Byte(), roomT As Byte(), roomNum As Byte(), roomRemark As Byte(), seasons As Byte(), dateTime As Byte(), Loc As Byte(), ProjectNumber As Boolean, RoomState As Boolean, RoomTpRemark As Boolean, RoomNuRemark As Boolean, RoomRemarks As Boolean, Season As Boolean, MandateEndTime As Boolean, RoomLock As Boolean, isserverip As Boolean, serverip As Byte(), Optional Isipcheck As Boolean = False, Optional Ipdata As Byte() = Nothing) As Byte()
        Dim num As Byte = 0
        Dim numList As New List(Of Byte)

        If ProjectNumber = True Then
            num += 1
            numList.AddRange(proNum)
        End If

        If RoomState = True Then
            num += 1
            numList.AddRange(roomSta)
        End If

        If RoomTpRemark = True Then
            ' A room type or number block holds five entries: four 4-byte slices plus the ID
            ' entry.
            num += 5
            numList.AddRange(roomT)
        End If

        If RoomNuRemark = True Then
            num += 5
            numList.AddRange(roomNum)
        End If

        If RoomRemarks = True Then
            ' The remark entry count comes from the shared _remarksCount, which must match the
            ' remark block passed in.
            num += _remarksCount
            numList.AddRange(roomRemark)
        End If

        If Season = True Then
            num += 1
            numList.AddRange(seasons)
        End If

        If MandateEndTime = True Then
            num += 2
            numList.AddRange(dateTime)
        End If

        If RoomLock = True Then
            num += 1
            numList.AddRange(Loc)
        End If
        ' Ipdata must be supplied when Isipcheck is True. The count is chosen from the control's
        ' text "自动", while getHostconfigbyte shortens its bytes from the Tag, so the two must
        ' agree.
        If Isipcheck = True Then
            numList.AddRange(Ipdata)
            If Iptype_txt.Text.Equals("自动") Then
                num += 1
            Else
                num += 6
            End If
        End If
        If isserverip Then
            num += 2
            numList.AddRange(serverip)
        End If

        ' Example: project, room type and lock ticked give 1 + 5 + 1 = 7, so the array starts with
        ' 7 followed by those blocks in order. The count must stay within a Byte.
        numList.Insert(0, num)

        Return numList.ToArray()
    End Function


    ''' <summary>
    ''' 配置信息设置
    ''' </summary>
    ''' <returns></returns>
    Private Function FillSetHostsInfo(ByVal projectNumber As String, ByVal roomType As String, ByVal roomNumber As String,
                                   ByVal roomTpId As String, ByVal roomNuId As String, ByVal roomStates As String, ByVal RoomSeason As String,
                                   ByVal locks As String, ByVal roomRemarks As String, ByVal setTime As Boolean, ByVal dateTimeValue As DateTime, ByVal ProjectNumberB As Boolean, ByVal RoomStateB As Boolean, ByVal RoomTpRemarkB As Boolean, ByVal RoomNuRemarkB As Boolean, ByVal RoomRemarksB As Boolean, ByVal SeasonB As Boolean, ByVal MandateEndTimeB As Boolean, ByVal RoomLockB As Boolean, Optional Hofig As HostConfig = Nothing) As Byte()

        ' An empty text becomes "0" through implicit conversion, so each field still encodes to a
        ' value.
        If projectNumber = "" Then
            projectNumber = 0
        End If
        If roomType = "" Then
            roomType = 0
        End If
        If roomNumber = "" Then
            roomNumber = 0
        End If
        If roomTpId = "" Then
            roomTpId = 0
        End If
        If roomNuId = "" Then
            roomNuId = 0
        End If
        ' GBK gives one byte per ASCII character and two per Chinese character, so eight Chinese
        ' characters fill the 16-byte field.
        Dim roomTypeBytes As Byte() = Encoding.GetEncoding("GBK").GetBytes(roomType)
        '房型为空则填入０
        Dim roomTpValues As Byte() = New Byte(15) {}
        ' Longer text is refused with _roomNull rather than cut short. Shorter text is
        ' zero-padded, so "8201" fills four bytes and leaves twelve zeros.
        If roomTypeBytes.Length > 16 Then
            MsgBox("房型长度过长！")
            Return _roomNull
        Else
            Array.Copy(roomTypeBytes, 0, roomTpValues, 0, roomTypeBytes.Length)
        End If


        Dim roomNumValues As Byte() = New Byte(15) {}
        Dim roomNumBytes As Byte() = Encoding.GetEncoding("GBK").GetBytes(roomNumber)
        '房号为空则填入０
        If roomNumBytes.Length > 16 Then
            MsgBox("房号长度过长！")
            Return _roomNull
        Else
            Array.Copy(roomNumBytes, 0, roomNumValues, 0, roomNumBytes.Length)
        End If

        ' The state label becomes its code here. GetRoomStateData receives that Byte as a String
        ' through implicit conversion, e.g. "2".
        Dim roomState As Byte = GetRoomState(roomStates)
        Dim season As String = RoomSeason
        Dim lock As Byte = GetRoomLock(locks)

        Dim projectNumberData As Byte() = GetProjectNumber(projectNumber)
        Dim roomTypeData As Byte() = GetRoomType(roomTpValues, roomTpId)
        Dim roomNumberData As Byte() = GetRoomNumber(roomNumValues, roomNuId)
        Dim roomStateData As Byte() = GetRoomStateData(roomState)
        Dim seasonData As Byte() = GetSeasonData(season)
        Dim lockData As Byte() = GetLockData(lock)
        Dim roomRemarksData As Byte() = GetRoomRemarks(roomRemarks)
        Dim dateTime As Byte() = GetTimeByte(setTime, dateTimeValue)
        ' serverdata is assigned only when CheckBox37 is ticked, and GetSetCountData appends it
        ' only under the same flag, so it is never appended while Nothing.
        Dim hostc As Boolean = CheckBox37.Checked
        Dim serverdata As Byte()
        If hostc Then
            serverdata = GetServerIpByte(Hofig)
        End If


        Dim setData As Byte()
        ' The IP block is added only when a HostConfig is supplied and its Ischeck flag is set;
        ' otherwise both calls send the same fields without it.
        If IsNothing(Hofig) Then
            setData = GetSetCountData(projectNumberData, roomStateData, roomTypeData, roomNumberData, roomRemarksData, seasonData, dateTime, lockData, ProjectNumberB, RoomStateB, RoomTpRemarkB, RoomNuRemarkB, RoomRemarksB, SeasonB, MandateEndTimeB, RoomLockB, CheckBox37.Checked, serverdata)
        Else
            If Hofig.Ischeck Then
                Dim ipconf As Byte() = Me.getHostconfigbyte(Hofig, CheckBox37.Checked)
                setData = GetSetCountData(projectNumberData, roomStateData, roomTypeData, roomNumberData, roomRemarksData, seasonData, dateTime, lockData, ProjectNumberB, RoomStateB, RoomTpRemarkB, RoomNuRemarkB, RoomRemarksB, SeasonB, MandateEndTimeB, RoomLockB, CheckBox37.Checked, serverdata, Hofig.Ischeck, ipconf)
            Else
                setData = GetSetCountData(projectNumberData, roomStateData, roomTypeData, roomNumberData, roomRemarksData, seasonData, dateTime, lockData, ProjectNumberB, RoomStateB, RoomTpRemarkB, RoomNuRemarkB, RoomRemarksB, SeasonB, MandateEndTimeB, RoomLockB, CheckBox37.Checked, serverdata)
            End If
        End If

        Return setData.ToArray()
    End Function

    ''' <summary>
    ''' Builds the network block: a DHCP entry, and for a static setup the address fields from
    ''' GetSetData, a port entry with header 4, and a trailing header 28.
    ''' </summary>
    Public Function getHostconfigbyte(Hofig As HostConfig, isserver As Boolean) As Byte()
        Dim result As New List(Of Byte)
        Dim dhcp As Byte() = GetDHCP(Hofig.IPType, isserver)
        ' The fifth byte is 1 only when IPType is "1", and then the DHCP entry alone is returned.
        If dhcp(4) = 1 Then
            Return dhcp
        End If
        ' Each dotted string must split into at least four parts, or the indexing below throws.
        Dim loadip() As String = Hofig.LoadIP.Split(".")
        Dim ipmask() As String = Hofig.IPMask.Split(".")
        Dim gateway() As String = Hofig.IPGateway.Split(".")
        Dim dns() As String = Hofig.IPDNS.Split(".")
        Dim setip As Byte() = GetSetData(loadip(0), loadip(1), loadip(2), loadip(3), ipmask(0), ipmask(1), ipmask(2), ipmask(3), gateway(0), gateway(1), gateway(2), gateway(3), dns(0), dns(1), dns(2), dns(3))
        result.AddRange(dhcp)
        result.AddRange(setip)
        ' Port entry header (4, 0, 0, 0), followed by the bytes StringToByte makes from
        ' Hofig.Port.
        result.Add(4)
        result.Add(0)
        result.Add(0)
        result.Add(0)
        Dim portt As Byte() = StringToByte(Hofig.Port)
        result.AddRange(portt)
        result.Add(28)
        result.Add(0)
        result.Add(0)
        result.Add(0)
        Return result.ToArray
    End Function
    ''' <summary>
    ''' Returns a port entry with header 0x1C, followed by the server address bytes from
    ''' GetServerData built from four dotted parts.
    ''' </summary>
    Public Function GetServerIpByte(Hofig As HostConfig) As Byte()
        Dim result As New List(Of Byte)
        Dim Loadip() As String
        ' 端口 
        Dim po As Byte() = GetServerPort(Hofig.ServerPort)
        result.AddRange(po)
        Loadip = Hofig.ServerIP.Split(".")
        Dim ipdata As Byte() = GetServerData(Loadip(0), Loadip(1), Loadip(2), Loadip(3))
        result.AddRange(ipdata)
        Return result.ToArray()
    End Function
    ''' <summary>
    ''' Builds header 0x1C, 0, 0, 0 followed by the port text converted by StringToByte.
    ''' </summary>
    Private Function GetServerPort(ByVal txt As String) As Byte()
        Dim bytes As New List(Of Byte)
        bytes.Add(&H1C)
        bytes.Add(&H0)
        bytes.Add(&H0)
        bytes.Add(&H0)
        Dim po As Byte() = StringToByte(txt)
        bytes.AddRange(po)
        Return bytes.ToArray()
    End Function

    ''' <summary>
    ''' Always returns eight bytes: header 48, 0, 0, 0, then a mode pair, the server flag (1 when
    ''' isserver, otherwise 2), and a 0.
    ''' </summary>
    Private Function GetDHCP(dhcp As String, ByVal isserver As Boolean) As Byte()
        Dim DHCPdata As New List(Of Byte)
        DHCPdata.Add(48)
        DHCPdata.Add(0)
        DHCPdata.Add(0)
        DHCPdata.Add(0)
        ' IPType "1" yields the pair 1, 2, and any other text yields 2, 1; getHostconfigbyte
        ' checks the first byte of the pair.
        If dhcp.Trim().Equals("1") Then
            DHCPdata.Add(1)
            DHCPdata.Add(2)
            If isserver Then
                DHCPdata.Add(1)
            Else
                DHCPdata.Add(2)
            End If
            DHCPdata.Add(0)
        Else
            DHCPdata.Add(2)
            DHCPdata.Add(1)
            If isserver Then
                DHCPdata.Add(1)
            Else
                DHCPdata.Add(2)
            End If
            DHCPdata.Add(0)
        End If
        Return DHCPdata.ToArray
    End Function

    ''' <summary>
    ''' Packs the twelve season combos, two bits each, four per byte in order from the low bits up.
    ''' </summary>
    Private Function GetSeason() As Byte()
        Dim s As Integer
        Dim s1 As Integer
        Dim s2 As Integer

        Dim s3 As Integer
        Dim s4 As Integer
        Dim s5 As Integer
        Dim s6 As Integer

        Dim s7 As Integer
        Dim s8 As Integer
        Dim s9 As Integer
        Dim s10 As Integer

        Dim s11 As Integer

        s = GetRoomSeason(ComboBox14.Text)
        s1 = GetRoomSeason(ComboBox18.Text)
        s2 = GetRoomSeason(ComboBox19.Text)

        s3 = GetRoomSeason(ComboBox20.Text)
        s4 = GetRoomSeason(ComboBox21.Text)
        s5 = GetRoomSeason(ComboBox22.Text)

        s6 = GetRoomSeason(ComboBox23.Text)
        s7 = GetRoomSeason(ComboBox24.Text)
        s8 = GetRoomSeason(ComboBox25.Text)

        s9 = GetRoomSeason(ComboBox26.Text)
        s10 = GetRoomSeason(ComboBox27.Text)
        s11 = GetRoomSeason(ComboBox28.Text)

        ' Example: codes s=1, s1=2, s2=0, s3=3 give 0xC0 | 0x00 | 0x08 | 0x01 = 0xC9.
        Dim b1 As Byte = (s3 << 6) Or (s2 << 4) Or (s1 << 2) Or s
        Dim b2 As Byte = (s7 << 6) Or (s6 << 4) Or (s5 << 2) Or s4
        Dim b3 As Byte = (s11 << 6) Or (s10 << 4) Or (s9 << 2) Or s8

        ' The array has four bytes; only three are assigned, so the last stays 0.
        Dim seasonBytes As Byte() = New Byte(3) {}
        seasonBytes(0) = b1
        seasonBytes(1) = b2
        seasonBytes(2) = b3

        Return seasonBytes
    End Function

    ''' <summary>
    ''' Returns two entries: header 0x20 with the end-time stamp, then header 0x28 with the
    ''' current-time stamp. Without the forced-time option the end stamp is four zero bytes.
    ''' </summary>
    Private Function GetTimeByte(setTime As Boolean, dateTimeValeu As DateTime)
        Dim snss As DateTime = DateTime.Now

        Dim datetimes As DateTime
        Dim dd As Long
        Dim ddd As Long
        If setTime = True Then
            datetimes = dateTimeValeu
            dd = GetUTCTimeStamp(snss)
            ddd = GetUTCTimeStamp(datetimes)
        Else
            datetimes = New DateTime()
            dd = GetUTCTimeStamp(snss)
            ddd = 0
        End If

        Dim a As Byte() = GetUTCTimeByte(dd)
        Dim b As Byte()
        If setTime = True Then
            b = GetUTCTimeByte(ddd)
        Else
            b = New Byte(3) {}
        End If

        Dim c As New List(Of Byte)
        c.Add(&H20)
        c.Add(&H0)
        c.Add(&H0)
        c.Add(&H0)
        c.AddRange(b)
        c.Add(&H28)
        c.Add(&H0)
        c.Add(&H0)
        c.Add(&H0)
        c.AddRange(a)
        Return c.ToArray()
    End Function

    ''' <summary>
    ''' Seconds since the Unix epoch. ToUniversalTime treats local or unspecified values as local
    ''' time, and Convert.ToInt64 rounds the fractional seconds.
    ''' </summary>
    Private Function GetUTCTimeStamp(dates As DateTime) As Long
        Dim ts As TimeSpan = dates.ToUniversalTime() - New DateTime(1970, 1, 1, 0, 0, 0, 0)
        Dim ddd As Long = Convert.ToInt64(ts.TotalSeconds)
        Console.WriteLine(String.Format("{0}", ddd))
        Return ddd
    End Function

    ''' <summary>
    ''' Writes the stamp as four little-endian bytes, splitting it into 16-bit halves first. The
    ''' stamp must lie in 0 to 2^32−1, or CByte throws.
    ''' </summary>
    Private Function GetUTCTimeByte(dates As Long) As Byte()
        Dim a As Integer
        Dim b As Integer
        ' Example: 1700000000 = 0x6553F100 gives a = 0x6553 and b = 0xF100, so res is 00 F1 53 65.
        a = CInt(dates \ 65536)
        b = CInt((dates Mod 65536))
        Dim res(3) As Byte
        res(3) = CByte(a \ 256)
        res(2) = CByte(a Mod 256)
        res(1) = CByte(b \ 256)
        res(0) = CByte(b Mod 256)
        Return res
    End Function


    ''' <summary>
    ''' Header 0x38, followed by the project number converted by StringToByte.
    ''' </summary>
    Private Function GetProjectNumber(ByVal projectNumber As String) As Byte()
        Dim bytes As New List(Of Byte)
        bytes.Add(&H38)
        bytes.Add(&H0)
        bytes.Add(&H0)
        bytes.Add(&H0)
        Dim po As Byte() = StringToByte(projectNumber)
        bytes.AddRange(po)
        Return bytes.ToArray()
    End Function

    ''' <summary>
    ''' Header 0x48, the same header GetRoomType writes before the room-type ID.
    ''' </summary>
    Private Function GetRoomTypeID(ByVal roomNuId As String) As Byte()
        Dim bytes As New List(Of Byte)
        bytes.Add(&H48)
        bytes.Add(&H0)
        bytes.Add(&H0)
        bytes.Add(&H0)
        Dim po As Byte() = StringToByte(roomNuId)
        bytes.AddRange(po)
        Return bytes.ToArray()
    End Function

    ''' <summary>
    ''' Header 0x44, the same header GetRoomNumber writes before the room-number ID.
    ''' </summary>
    Private Function GetRoomNumberID(ByVal roomNuId As String) As Byte()
        Dim bytes As New List(Of Byte)
        bytes.Add(&H44)
        bytes.Add(&H0)
        bytes.Add(&H0)
        bytes.Add(&H0)
        Dim po As Byte() = StringToByte(roomNuId)
        bytes.AddRange(po)
        Return bytes.ToArray()
    End Function


    ''' <summary>
    ''' Splits the 16-byte room-type buffer into four 4-byte slices, each preceded by a header whose
    ''' first two bytes read little-endian as 0x0110, 0x0114, 0x0118 and 0x011C.
    ''' </summary>
    Private Function GetRoomType(ByVal roomTypes As Byte(), ByVal roomTpId As String) As Byte()
        Dim rt1() As Byte = {&H10, &H1, &H0, &H0}
        Dim rt2() As Byte = {&H14, &H1, &H0, &H0}
        Dim rt3() As Byte = {&H18, &H1, &H0, &H0}
        Dim rt4() As Byte = {&H1C, &H1, &H0, &H0}

        Dim bytes As New List(Of Byte)
        Dim dataBytes As Byte() = New Byte(3) {}

        ' roomTypes must hold at least 16 bytes, which FillSetHostsInfo guarantees, or Array.Copy
        ' throws. dataBytes is reused, and AddRange copies it each time.
        Array.Copy(roomTypes, 0, dataBytes, 0, dataBytes.Length)
        bytes.AddRange(rt1)
        bytes.AddRange(dataBytes)
        Array.Copy(roomTypes, 4, dataBytes, 0, dataBytes.Length)
        bytes.AddRange(rt2)
        bytes.AddRange(dataBytes)
        Array.Copy(roomTypes, 8, dataBytes, 0, dataBytes.Length)
        bytes.AddRange(rt3)
        bytes.AddRange(dataBytes)
        Array.Copy(roomTypes, 12, dataBytes, 0, dataBytes.Length)
        bytes.AddRange(rt4)
        bytes.AddRange(dataBytes)
        ' The room-type ID entry, with header 0x48 and StringToByte of the ID, completes the five
        ' entries counted in GetSetCountData.
        bytes.Add(&H48)
        bytes.Add(&H0)
        bytes.Add(&H0)
        bytes.Add(&H0)
        Dim tpId As Byte() = StringToByte(roomTpId)
        bytes.AddRange(tpId)
        Return bytes.ToArray()
    End Function

    ''' <summary>
    ''' Same layout as GetRoomType, with slice headers 0x0100 to 0x010C stepping by four, just below
    ''' the room-type range, and ID header 0x44.
    ''' </summary>
    Private Function GetRoomNumber(ByVal roomNums As Byte(), ByVal roomNuId As String) As Byte()
        Dim rn1() As Byte = {&H0, &H1, &H0, &H0}
        Dim rn2() As Byte = {&H4, &H1, &H0, &H0}
        Dim rn3() As Byte = {&H8, &H1, &H0, &H0}
        Dim rn4() As Byte = {&HC, &H1, &H0, &H0}

        Dim bytes As New List(Of Byte)
        Dim dataBytes As Byte() = New Byte(3) {}

        Array.Copy(roomNums, 0, dataBytes, 0, dataBytes.Length)
        bytes.AddRange(rn1)
        bytes.AddRange(dataBytes)
        Array.Copy(roomNums, 4, dataBytes, 0, dataBytes.Length)
        bytes.AddRange(rn2)
        bytes.AddRange(dataBytes)
        Array.Copy(roomNums, 8, dataBytes, 0, dataBytes.Length)
        bytes.AddRange(rn3)
        bytes.AddRange(dataBytes)
        Array.Copy(roomNums, 12, dataBytes, 0, dataBytes.Length)
        bytes.AddRange(rn4)
        bytes.AddRange(dataBytes)
        bytes.Add(&H44)
        bytes.Add(&H0)
        bytes.Add(&H0)
        bytes.Add(&H0)
        Dim numId As Byte() = StringToByte(roomNuId)
        bytes.AddRange(numId)
        Return bytes.ToArray()
    End Function

    ''' <summary>
    ''' Header 0x4C, followed by the bytes GetRoomSetInfo returns for the state code text.
    ''' </summary>
    Private Function GetRoomStateData(ByVal roomState As String) As Byte()
        Dim bytes As New List(Of Byte)
        bytes.Add(&H4C)
        bytes.Add(&H0)
        bytes.Add(&H0)
        bytes.Add(&H0)
        Dim staBytes As Byte() = GetRoomSetInfo(roomState)
        bytes.AddRange(staBytes)
        Return bytes.ToArray()
    End Function

    ''' <summary>
    ''' Header 0x50, followed by the four packed bytes from GetSeason, which reads the twelve combos
    ''' directly.
    ''' </summary>
    Private Function GetSeasonData(ByVal season As String) As Byte()
        Dim seasonBytes As Byte() = GetSeason()

        Dim bytes As New List(Of Byte)
        bytes.Add(&H50)
        bytes.Add(&H0)
        bytes.Add(&H0)
        bytes.Add(&H0)
        bytes.AddRange(seasonBytes)

        Return bytes.ToArray()
    End Function


End Class
