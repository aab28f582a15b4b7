' Sends a cloud IP and room number to checked host controllers over UDP, fetches room-type
' firmware and DAT configuration files into a local cache, and starts background upgrades for
' checked hosts. Files are reused when their MD5 matches and are otherwise downloaded over FTP.
' Each cached file is registered in DownloadRoonTypeFile, keyed by file name and mapped to its
' local path, which the pickers' Tag values later read, so Getfile_btn must run before Button37 or
' Button45. Search-mode changes switch between direct connection, with or without a local DHCP
' server, and a routed LAN. DHCP allocations go into a grid, and log lines are buffered in a
' bounded queue until the hidden log view is unlocked. Option Compare Text makes the = and <>
' string operators in this file case-insensitive.
Option Compare Text
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices.Marshal
Imports System.Text
Imports NordaVik.PELRETIA_ProtocolFrame_3._0_Class
Imports NordaVik.FrmCSeriesConfig
Imports System.Management
Imports System.IO
Imports System.IO.Compression
Imports DotNetProjects.DhcpServer

Partial Public Class FrmCSeriesConfig


#Region "写入主机-批量信息设置"

    ''' <summary>自动设置 主机控制器 上报云端临时通信IP</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button33_Click(sender As Object, e As EventArgs) Handles Button33.Click
        ' Row 0 is the header, so the batch grid needs at least one data row; otherwise a
        ' localized message is shown and nothing is sent.
        If GrdBatchData.Rows > 1 Then

            ' The mismatch message reports the first count as the host table's and the second as
            ' the cloud table's; both must be equal and non-zero before anything is sent.
            Dim checkedCount1 = CheckedCount()
            Dim checkedCount2 = GetLocalTableCheckCount()


            ' Both tables must each have at least one checked row, and the counts must be
            ' equal.
            If checkedCount1 >= 1 AndAlso CInt(checkedCount2) >= 1 AndAlso checkedCount1 = CInt(checkedCount2) Then

                '开始做配置任务

                For index As Integer = 1 To GrdBatchData.Rows - 1

                    '获取主机表中的IP作为查找的标识
                    Dim outstr As String = GrdRCUHost.Cell(index, 6).Text
                    ' Rows are paired by index: the host grid's column 6 at row index is compared
                    ' with the batch grid's column 3 at the same index, so both grids must list
                    ' hosts in the same order for a row to qualify.
                    Dim checked63 = GetComparison(outstr, GrdBatchData.Cell(index, 3).Text)


                    '获取通过误差查找IP，判断有无结果，有则存在勾选主机内，无则勾选假
                    If checked63 = True Then

                        ' Only batch rows whose check column reads "1" are sent; each qualifying
                        ' row sends one frame.
                        If GrdBatchData.Cell(index, 1).Text = "1" Then

                            '向主机控制器上报 设备IP
                            _RemoteIP = IPAddress.Parse(GrdRCUHost.Cell(index, 8).Text)

                            Dim room = GrdBatchData.Cell(index, 2).Text
                            Dim ip = GrdBatchData.Cell(index, 4).Text

                            SetCloudInfoToHosts(room, ip)
                        End If

                    End If

                Next

            Else

                ' Reached when either grid has nothing checked or the counts differ, e.g. 2 host
                ' rows against 3 cloud rows.
                MsgBox($"两个表格勾选数量不匹配且至少选择一个：主机表：{checkedCount1} 个    云端表：{checkedCount2} 个")
                Return
            End If

        Else
            MsgBox($"{LanguageData.StringList(196)}")
            Return
        End If

    End Sub

    ''' <summary>获取已勾选的主机列表</summary>
    ''' <returns></returns>
    Private Function GetLocalTableCheckCount()
        ' Declared without a return type, so the Integer is returned as Object; the caller
        ' converts it with CInt.
        Dim checkCount As Integer = 0

        ' Starts at 1 to skip the header row; column 1 holds "1" for a checked row.
        For index As Integer = 1 To GrdBatchData.Rows - 1
            If GrdBatchData.Cell(index, 1).Text = "1" Then
                checkCount += 1
            End If
        Next

        Return checkCount
    End Function

    ''' <summary>设置云端信息到AC主机</summary>
    ''' <param name="roomNumber"></param>
    ''' <param name="ipAddr"></param>
    Private Sub SetCloudInfoToHosts(roomNumber As String, ipAddr As String)

        ' Command type 0x31 and the payload are combined by FillSendData into the full frame,
        ' which goes to whatever _RemoteIP holds at the time of the call.
        Dim type As Byte = &H31
        Dim obby As Byte() = GetSetCloudSendData(roomNumber, ipAddr)
        Dim fby As Byte() = FillSendData(type, obby)

        Console.WriteLine($"设置云端信息到主机：{ByteToString(fby)}")

        '发送 
        SendUDPData(fby)

    End Sub

    ''' <summary>获取云端信息设置的 Data</summary>
    ''' <param name="roomNumber">房号</param>
    ''' <param name="ipAddr">云端IP地址</param>
    ''' <returns></returns>
    Private Function GetSetCloudSendData(roomNumber As String, ipAddr As String) As Byte()
        '拆解房号
        Dim roomNumberBys As Byte() = GetRoomNumber(roomNumber)
        ' The payload is one flag byte 0x05, then the 32-byte room block, then the 8-byte address
        ' block, 41 bytes in all.
        Dim ipAddrArr As Byte() = GetCloudIPAddr(ipAddr)
        Dim flag As Byte = &H5
        Dim payload As New List(Of Byte)
        payload.Add(flag)
        payload.AddRange(roomNumberBys)
        payload.AddRange(ipAddrArr)

        Return payload.ToArray()
    End Function

    ''' <summary>获取房号</summary>
    ''' <param name="roomNumber"></param>
    ''' <returns></returns>
    Private Function GetRoomNumber(roomNumber As String) As Byte()
        ' Each of these four 4-byte headers is written immediately before the room-number slice at
        ' offset 0, 4, 8 and 12 respectively.
        Dim m1 As Byte() = {&H0, &H1, &H0, &H0}
        Dim m2 As Byte() = {&H4, &H1, &H0, &H0}
        Dim m3 As Byte() = {&H8, &H1, &H0, &H0}
        Dim m4 As Byte() = {&HC, &H1, &H0, &H0}

        Dim num As Byte()
        ' The room number is GBK-encoded into a zero-filled 16-byte buffer; text that encodes to
        ' more than 16 bytes makes Array.Copy throw, and shorter text leaves trailing zeros, e.g.
        ' "8201" fills the first slice and leaves three all-zero slices.
        Dim rn = New Byte(15) {}
        num = Encoding.GetEncoding("GBK").GetBytes(roomNumber)
        System.Array.Copy(num, 0, rn, 0, num.Length)

        Dim mo = New List(Of Byte)
        ' One scratch array is reused for every slice; AddRange copies its current bytes into the
        ' list, so overwriting it for the next slice leaves earlier ones intact. The result is 4 x
        ' (4 + 4) = 32 bytes.
        Dim subarray = New Byte(3) {}
        System.Array.Copy(rn, 0, subarray, 0, subarray.Length)   '复制数组

        mo.AddRange(m1)
        mo.AddRange(subarray)

        System.Array.Copy(rn, 4, subarray, 0, subarray.Length)   '复制数组
        mo.AddRange(m2)
        mo.AddRange(subarray)

        System.Array.Copy(rn, 8, subarray, 0, subarray.Length)   '复制数组
        mo.AddRange(m3)
        mo.AddRange(subarray)

        System.Array.Copy(rn, 12, subarray, 0, subarray.Length)   '复制数组
        mo.AddRange(m4)
        mo.AddRange(subarray)

        Return mo.ToArray()
    End Function

    ''' <summary>获取要上报给主机的云端IP地址</summary>
    ''' <param name="ipAddr"></param>
    ''' <returns></returns>
    Private Function GetCloudIPAddr(ipAddr As String) As Byte()
        ' Each dotted part is converted implicitly to Byte when added, so a non-numeric part or
        ' one above 255 throws, and fewer than four parts raises an index error.
        Dim oby = ipAddr.Split(".")

        Dim listby As New List(Of Byte)
        listby.Add(&H0)
        listby.Add(&H0)
        listby.Add(&H0)
        listby.Add(&H0)

        listby.Add(oby(0))
        listby.Add(oby(1))
        listby.Add(oby(2))
        listby.Add(oby(3))

        Return listby.ToArray()
    End Function


#End Region

    '页面关闭
    Public Sub FrmCSeriesConfig_Closing()

        ' The socket and receive thread are torn down only while a connection is flagged; clearing
        ' the flag first makes a repeated call skip this block.
        If _connectStatus = True Then
            _connectStatus = False
            ' Shutdown is attempted only on a connected socket, while Close runs either way.
            If _socket.Connected Then _socket.Shutdown(SocketShutdown.Both)
            _socket.Close()

            _receiveThread.Abort()
        End If

        If _BtnTextThread IsNot Nothing Then
            _BtnTextThread.Abort()
        End If

        _SqlServer.ConnClose()

        ' The current project, hotel and user values are written to user settings so they are
        ' restored on the next start.
        My.Settings.ProjectCode = _projectNumber
        My.Settings.CHotelName = _HotelName
        My.Settings.UserName = _userNames
        My.Settings.Save()


        If _pelretiaC5TestForm IsNot Nothing Then
            _pelretiaC5TestForm.Close()
        End If

        If _pelretiaC12TestForm IsNot Nothing Then
            _pelretiaC12TestForm.Close()
        End If

        ' Test forms are closed and the shared closing routine runs before Close; Close also
        ' raises FormClosed, whose handler below calls FrmCSeriesConfig_FormClosing again.
        FrmCSeriesConfig_FormClosing()

        Close()

    End Sub

    Private Sub CBoMandateEndTime_CheckedChanged(sender As Object, e As EventArgs) Handles CBoMandateEndTime.CheckedChanged
        If CBoMandateEndTime.Checked = True Then
            Dim month = Now.Month.ToString().PadLeft(0)
            ' Each field is zero-padded to two digits and the year is raised by 80, so the picker
            ' lands 80 years ahead at the current time of day; unchecking leaves the picker
            ' unchanged.
            Dim datetims As String = String.Format("{0}-{1}-{2} {3}:{4}:{5}", Now.Year + 80, Now.Month.ToString().PadLeft(2, "0"), Now.Day.ToString().PadLeft(2, "0"), Now.Hour.ToString().PadLeft(2, "0"), Now.Minute.ToString().PadLeft(2, "0"), Now.Second.ToString().PadLeft(2, "0"))
            DateTimePicker2.Value = DateTime.Parse(datetims)
            DateTimePicker2.Enabled = True
            DateTimePicker2.Visible = True
        End If
    End Sub

    Private Sub CBoRoomTpRemark_CheckedChanged(sender As Object, e As EventArgs) Handles CBoRoomTpRemark.CheckedChanged
        ' Room type without room number disables and unchecks the network option; nothing in this
        ' handler re-enables it.
        If CBoRoomTpRemark.Checked = True And CBoRoomNuRemark.Checked = False Then

            Network_cke.Checked = False
            Network_cke.Enabled = False
        Else

        End If


        ' The file button and the room-number box follow the room-type box, and clearing room type
        ' also clears room number.
        If (CBoRoomTpRemark.Checked) Then
            Getfile_btn.Enabled = True
            CBoRoomNuRemark.Enabled = True
        Else
            Getfile_btn.Enabled = False
            CBoRoomNuRemark.Enabled = False
            CBoRoomNuRemark.Checked = False
        End If

    End Sub

    Private Sub Getfile_btn_Click(sender As Object, e As EventArgs) Handles Getfile_btn.Click

        If String.IsNullOrEmpty(ComboBox16.Text) Then
            MsgBox("未选择房型")
            Exit Sub
        End If

        ' The cache and both pickers are emptied first, so they list only the files registered by
        ' this fetch for the selected room type.
        DownloadRoonTypeFile.Clear()
        ComboBox30.Items.Clear()
        TextBox63.Text = ""
        GetRoomTypeFile(_projectNumber, ComboBox16.Text)

        ' ".dat" keys fill the text box and store their local path in its Tag. ".hex" keys are
        ' added to the combo box, and setting SelectedIndex raises its change handler, which
        ' copies the matching path into ComboBox30.Tag.
        For Each Key As String In DownloadRoonTypeFile.Keys
            If Key.ToLower().Contains(".dat") Then
                TextBox63.Text = Key
                TextBox63.Tag = DownloadRoonTypeFile.Item(Key)
            ElseIf Key.ToLower().Contains(".hex") Then
                ComboBox30.Items.Add(Key)
                ComboBox30.SelectedIndex = 0
            Else

            End If

        Next

    End Sub

    Public Function GetRoomTypeFile(Projectnumber As String, RoomType As String) As Boolean

        ' Backslashes and single quotes are doubled before the values go inside the quoted SQL
        ' literals.
        Dim safeProjectnumber As String = Replace(Replace(Projectnumber, "\", "\\"), "'", "''")
        Dim safeRoomType As String = Replace(Replace(RoomType, "\", "\\"), "'", "''")
        Dim STR_SQl1 As String = String.Format("select a.* ,b.PROJECT_NUMBER,b.HOTEL_NAME_CN ,c.HOTEL_GROUP_NAME FROM tbl_room_type_list a left JOIN tbl_hotel_basic_info b on a.HOTEL_OLD_ID =b.IDOLD left JOIN tbl_hotel_group_info c on c.HOTEL_GROUP_OLD_ID =b.HOTEL_OLD_GROUP where b.PROJECT_NUMBER='{0}' and a.ROOM_TYPE_NAME='{1}' and a.IsDel='0'", safeProjectnumber, safeRoomType)
        ' The result is read as one row of columns keyed by name; Nothing or an empty dictionary
        ' stops the fetch.
        Dim Romdic As Dictionary(Of String, String) = _SqlServer.SelectTable(STR_SQl1)

        If IsNothing(Romdic) OrElse Romdic.Count < 1 Then
            MsgBox("获取文件失败所选房型没上传固件（APP）或配置，请检查网络或联系管理员")
            Return False
        End If

        '/CStool/Firmware/项目号-酒店名/房型/***
        Dim LoadFilePath As String = Application.StartupPath
        ' The local folder ends in a backslash because DowFirmware appends each firmware file name
        ' to it.
        Dim serverfilepath As String = LoadFilePath + String.Format("\CStool\Firmware\{0}-{1}\{2}\", Romdic("PROJECT_NUMBER"), Romdic("HOTEL_NAME_CN"), ComboBox16.Text)

        Dim ServerPath As String = "\Data\Firmware\"

        ' Firmware is fetched before the DAT file, and a firmware failure returns False without
        ' trying the configuration.
        If (DowFirmware(serverfilepath, ServerPath, Romdic) = False) Then
            MsgBox("该房型固件文件下载错误，请查看网络或联系开发者")
            Return False
        End If

        ' When APPTYPE is Hex_Code the firmware already contains the logic, so the DAT step is
        ' skipped and True is returned.
        If (Romdic("APPTYPE").Equals("Hex_Code")) Then
            MsgBox("此项目，APP固件类型包含了配置逻辑，无需配置逻辑文件，只下发APP固件即可")
            Return True
        End If


        ' Unlike the firmware path, this one ends with the CONFIG_BIN file name, and the server
        ' path adds the trimmed group name as its first folder.
        serverfilepath = LoadFilePath + String.Format("\CStool\Config\{0}-{1}\{2}\{3}", Romdic("PROJECT_NUMBER"), Romdic("HOTEL_NAME_CN"), ComboBox16.Text, Romdic("CONFIG_BIN"))

        ServerPath = "\Data\Config\" & String.Format("{0}\{1}-{2}\{3}", Romdic("HOTEL_GROUP_NAME").Trim(), Romdic("PROJECT_NUMBER"), Romdic("HOTEL_NAME_CN"), Romdic("CONFIG_BIN"))

        Dim mdd As String = String.Format("{0}", Romdic("CONFIG_BIN_MD5"))


        ' With an empty CONFIG_BIN the local path would end in a backslash, which CSFileDownload
        ' accepts as success, so this check is what reports the missing file.
        If String.IsNullOrEmpty(Romdic("CONFIG_BIN")) Then
            MsgBox("该房型未上传配置文件到数据库,请先上传文件再下载。")
            Return False
        Else
            If CSFileDownload(serverfilepath, ServerPath, mdd) = False Then
                MsgBox("该房型DAT文件下载错误，请查看网络或联系开发者")
                Return False
            End If
        End If

        Return True
    End Function

    Private Function DowFirmware(loadfilepath As String, serverfilepath As String, dic As Dictionary(Of String, String)) As Boolean

        Dim L2MD5 As String
        Dim L2FileName As String
        Dim L4MD5 As String
        Dim L4FileName As String

        ' Hex_Code projects use the Hex_Code_For_* columns and all others use the App_Cfg_For_*
        ' columns, each giving an L2 and an L4 file with its MD5.
        If (dic("APPTYPE").Equals("Hex_Code")) Then
            L2MD5 = dic("Hex_Code_For_L2_MD5")
            L2FileName = dic("Hex_Code_For_L2")

            L4MD5 = dic("Hex_Code_For_L4_MD5")
            L4FileName = dic("Hex_Code_For_L4")
        Else
            L2MD5 = dic("App_Cfg_For_L2_MD5")
            L2FileName = dic("App_Cfg_For_L2")

            L4MD5 = dic("App_Cfg_For_L4_MD5")
            L4FileName = dic("App_Cfg_For_L4")
        End If

        ' Fails only when both names are empty; a single empty name leaves a folder path ending in
        ' a backslash, which CSFileDownload accepts without downloading.
        If String.IsNullOrEmpty(L4FileName) And String.IsNullOrEmpty(L2FileName) Then

            Return False
        End If

        ' VB's Or evaluates both operands, so the L2 and L4 downloads are both attempted and each
        ' success registers its file; the result is True if either succeeded.
        If CSFileDownload(loadfilepath & L2FileName, serverfilepath & L2FileName, L2MD5) = True Or CSFileDownload(loadfilepath & L4FileName, serverfilepath & L4FileName, L4MD5) = True Then

            Return True
        Else

            Return False
        End If

    End Function

    Private Function CSFileDownload(loadfilepath As String, serverfilepath As String, md5 As String) As Boolean
        ' A path ending in a backslash has no file name and counts as success without touching FTP
        ' or the cache.
        If loadfilepath.Trim().Substring(loadfilepath.Length - 1).Equals("\") Then
            Return True
        End If

        ' An existing local file is kept when its MD5 matches; a mismatched or missing file is
        ' fetched from the FTP path and checked against the expected MD5.
        If (IO.File.Exists(loadfilepath) = True) Then
            If ftp.VerifyFileMD5(loadfilepath, md5) = True Then

            Else
                If ftp.FtpfileDownload(serverfilepath, loadfilepath, md5) = False Then
                    Return False
                End If
            End If

        Else
            If ftp.FtpfileDownload(serverfilepath, loadfilepath, md5) = False Then
                Return False
            End If

        End If

        ' The cache is keyed by bare file name, so the first path registered for a name stays; a
        ' later duplicate returns True without replacing it.
        Dim FileName As String = loadfilepath.Substring(loadfilepath.LastIndexOf("\") + 1)

        If DownloadRoonTypeFile.ContainsKey(FileName) Then
            Return True
        End If

        DownloadRoonTypeFile.Add(FileName, loadfilepath)
        Return True

    End Function

    Private Sub CheckBox36_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox36.CheckedChanged
        ' Both cloud upgrade buttons are usable only while this box is checked.
        If CheckBox36.Checked = True Then
            Button37.Enabled = True
            Button45.Enabled = True
        Else
            Button37.Enabled = False
            Button45.Enabled = False
        End If

    End Sub

    '固件升级 false云 true本地


    Private Sub Button37_Click(sender As Object, e As EventArgs) Handles Button37.Click
        ' This button sets _UpgradeType to False and sends the selected hex file, while Button45
        ' sets it to True for the DAT file; passing True to FirmwareUpdate2 turns on the
        ' host-model check.
        _UpgradeType = False
        If (String.IsNullOrEmpty(ComboBox30.Text)) Then
            MsgBox("云固件为空")
            Exit Sub
        End If
        ' The Tag holds the local path stored by the combo box's change handler.
        DealHexFile(ComboBox30.Tag)
        _UpdateFileName = ComboBox30.Text
        FirmwareUpdate2(True)

    End Sub


    ''' <summary>固件升级(软件升级) </summary>
    ''' <remarks></remarks>
    Public Sub FirmwareUpdate2(isIssued As Boolean)

        Dim ArgumentInt As Integer = 0

        ChangePrgAirBurnValue(ArgumentInt)

        ' The result is used as a list of checked host row indexes; an empty list or more than
        ' _upgradeMaxCount entries stops here.
        Dim checkedList = CheckedCount(False)

        _upgradeSum = checkedList.Count                                            '获取勾选的主机个数  

        If _upgradeSum = 0 Then
            MsgBox($"{LanguageData.StringList(208)}！")
            Return
        End If

        If _upgradeSum > _upgradeMaxCount Then
            MsgBox($"超出最大升级 {_upgradeMaxCount} 个数。请重试！")
            Return
        End If

        '判断所选主机是否与选择房型对应。

        If (GrdRCUHost.Cell(checkedList(0), 4).Text.Trim().Equals(ComboBox16.Text.Trim())) Then
            '选择的房型与主机房型匹配，然后就要判断 所选房型与上传固件文件(文件里面包含了 房型)是否匹配
        Else
            ' Only the first checked host's room type (column 4) is compared with the selected
            ' room type, and on a mismatch Cancel stops the upgrade.
            Dim tt = MsgBox("所选主机下发固件（APP）或配置时房型与当前酒店不符是 否继续", vbOKCancel)
            If (tt <> vbOK) Then
                Exit Sub
            End If

        End If

        '上传本地文件的时候，区分 控制器型号，节点型号

        If isIssued Then
            ' Only firmware upgrades check the model; a mismatch returns before Button25 is
            ' disabled or the thread starts.
            If UpdateMatching(checkedList(0)) = False Then                                               '用  checkedList(0) 这个来区分 控制器型号，节点型号1区分
                MsgBox("文件配套主机型号与勾选主机型号不匹配")
                Return
            Else
                Button28.ForeColor = Color.Green
                Button28.Text = $"{LanguageData.StringList(91)}"
            End If
        End If

        '禁用发送文件
        Button25.Enabled = False

        ' The success counter restarts at zero, and the status shows 0/sum before the worker runs.
        _upgradeCount = 0
        TSSUpgradeCount.ForeColor = Color.Green
        TSSUpgradeCount.Text = $"升级成功个数：{_upgradeCount}/{_upgradeSum}"

        ' StartUpdate runs on a new thread that receives isIssued as its parameter object, and
        ' Button25 remains disabled from here on.
        _IssuedUpgradeThread = New Threading.Thread(AddressOf StartUpdate)
        _IssuedUpgradeThread.Start(isIssued)

    End Sub

    Private Sub ComboBox30_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox30.SelectedIndexChanged
        ' Maps the shown file name to its cached local path; Item throws if the text is not a
        ' cache key.
        ComboBox30.Tag = DownloadRoonTypeFile.Item(ComboBox30.Text)
    End Sub

    Private Sub Button45_Click(sender As Object, e As EventArgs) Handles Button45.Click
        _UpgradeType = True
        If (String.IsNullOrEmpty(TextBox63.Text)) Then
            MsgBox("云配置为空")
            Exit Sub
        End If

        '应该传入文件路径

        DealDatFile(TextBox63.Tag)
        ' The DAT path comes from TextBox63.Tag set by Getfile_btn, and passing False skips the
        ' host-model check.
        _UpdateFileName = TextBox63.Text
        FirmwareUpdate2(False)

    End Sub


    Private Sub CboLocalIPInfo_DropDown(sender As Object, e As EventArgs) Handles CboLocalIPInfo.DropDown
        CboLocalIPInfo.Items.Clear()
        ' The list is rebuilt on every drop-down, so it reflects the addresses present at that
        ' moment.
        CboLocalIPInfo.Items.AddRange(GetLocalIp.ToArray)
    End Sub
    ''' <summary>
    ''' Clears the DHCP grid to a header row with captions in columns 1 to 4; rows added by
    ''' SetDhcp_tableshow fill only the IP and MAC columns.
    ''' </summary>
    Public Sub InitDHCPTable()
        Dhcp_table.NewFile()
        Dhcp_table.Cols = 5
        Dhcp_table.Rows = 1

        Dhcp_table.Cell(0, 1).Text = "allocated at"
        Dhcp_table.Cell(0, 2).Text = "IP"
        Dhcp_table.Cell(0, 3).Text = "MAC"
        Dhcp_table.Cell(0, 4).Text = "renew at"

        Dhcp_table.Column(1).Width = 100
        Dhcp_table.Column(2).Width = 100
        Dhcp_table.Column(3).Width = 100
        Dhcp_table.Column(4).Width = 100
    End Sub
    Private Sub ComboBox31_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox31.SelectedIndexChanged

        ' Every mode change first restores interval 10 and clears threadIsflag; the direct modes
        ' lower the interval to 1 once the adapter is set.
        SendIntervalTime = 10
        threadIsflag = False
        Dim text As String

        If ComboBox31.SelectedIndex = 0 Then
            text = String.Format("选择【直连电脑为路由】模式搜索时{0}
                    1、需要把连接主机网络的网口IP属性设置为 [手动设置]{1}
                    IP:192.168.1.10{2}
                    掩码:255.255.0.0{3}
                    网关;192.168.1.1{4}
                   首选DNS: 114.114.114.114{5} 
                   备选DNS:223.5.5.5{6}
                   2、禁用多余适配器，只保留 上网Wifi 与直连网口适配器{7}
                   3、必须关闭电脑防火墙", vbCrLf, vbCrLf, vbCrLf, vbCrLf, vbCrLf, vbCrLf, vbCrLf, vbCrLf)


            MsgBox(text)
            ' A failed adapter setup re-enters this handler recursively, and the instructions
            ' reappear each time. intcat goes 0 to 1, then retries are shown as 1 to 4; at 5 the
            ' connection-failure message appears and intcat returns to 1.
            If (NetworkHelp.SetNetworkAdapter = False) Then
                If (intcat < 5) Then
                    If intcat = 0 Then
                        intcat = 1
                    End If
                    MsgBox($"ip分配失败！请确保主机与电脑已处于直连状态！重试：{intcat}")
                    intcat += 1
                    ComboBox31_SelectedIndexChanged(Nothing, Nothing)
                Else
                    MsgBox("以太网连接中断，直连失败！")
                    intcat = 1
                    Exit Sub
                End If
            Else
                SendIntervalTime = 1

                CboLocalIPInfo.Text = My.Settings.DirectConnectIP

                ' An existing DHCP server is reused, and in that case the handler exits before
                ' touching the search thread.
                If Not IsNothing(TheDHCPServer) Then

                    Exit Sub
                End If

                ' A constructor failure is reported but not rethrown, so the search thread still
                ' starts without a DHCP server.
                Try
                    TheDHCPServer = New DhcpServer(10)
                    AddHandler TheDHCPServer.OupPrintfDHCPlog, AddressOf OupPrintfDHCPlog    '接收电脑自带DHCP的信息
                Catch ex As Exception
                    MsgBox($"通信网卡异常，请禁用蓝牙网卡以及多余的本地网卡！{ex.Message}")
                End Try

                _connectStatus = True

                threadIsflag = True

                ' A running search thread gets one second, is aborted, and is replaced by a fresh
                ' one.
                If IsNothing(DirectConnection) Then
                    DirectConnection = New Threading.Thread(AddressOf ThreadSearchHosts)
                    DirectConnection.Start()
                Else
                    Threading.Thread.Sleep(1000)
                    DirectConnection.Abort()
                    DirectConnection = New Threading.Thread(AddressOf ThreadSearchHosts)
                    DirectConnection.Start()
                End If


            End If
        ElseIf ComboBox31.SelectedIndex = 1 Then

            ' The LAN instructions appear only when intcat is already above zero; either way
            ' intcat ends at 1.
            If intcat > 0 Then
                text = String.Format("选择:【局域网内有路由】模式搜索时注意:
                   1、需要把连接主机网络的网口的IP属性设置为自动获取{0}
                   2、确保电脑网段与主机一致{1}
                   3、必须关闭电脑防火墙", vbCrLf, vbCrLf)
                intcat = 1
                MsgBox(text)
            Else
                intcat = 1
            End If

            ' Clearing the flag and closing gsocket precede Abort so the search thread is stopped
            ' along with its socket.
            If Not IsNothing(DirectConnection) Then
                threadIsflag = False
                If Not IsNothing(gsocket) Then
                    gsocket.Close()
                End If
                DirectConnection.Abort()
            End If

            Button25.Enabled = True ''解锁

            ' The DHCP server is stopped and dropped, and the adapter set back to DHCP, only if
            ' one had been started.
            If Not IsNothing(TheDHCPServer) Then
                TheDHCPServer.ClockDHCPServer()
                TheDHCPServer = Nothing
                NetworkHelp.SetNetworkAdapterDHCP()
            End If
        ElseIf ComboBox31.SelectedIndex = 2 Then
            ' This mode searches directly without a DHCP server; a failed adapter setup exits with
            ' threadIsflag still False.
            If NetworkHelp.SetNetworkAdapter = False Then
                Exit Sub
            End If
            SendIntervalTime = 1

            CboLocalIPInfo.Text = My.Settings.DirectConnectIP

            threadIsflag = True

            If IsNothing(DirectConnection) Then
                If Not IsNothing(gsocket) Then
                    gsocket.Close()
                End If
                DirectConnection = New Threading.Thread(AddressOf ThreadSearchHosts)
                DirectConnection.Start()
            Else
                Threading.Thread.Sleep(1000)
                If Not IsNothing(gsocket) Then
                    gsocket.Close()
                End If
                DirectConnection.Abort()
                DirectConnection = New Threading.Thread(AddressOf ThreadSearchHosts)
                DirectConnection.Start()
            End If


        End If
    End Sub

    Public Sub OupPrintfDHCPlog(IPadd As String, mac As String, msgtype As Integer)


        ' Type 5 is handled whatever the log toggle says: it enables Button25 and records the IP,
        ' logging success only when the IP was new to the grid.
        If msgtype = 5 Then
            '分配IP成功解锁发送按钮

            SetButton25Enabled()
            If (SetdhcpTable(IPadd, mac)) Then
                SetRegistData(String.Format("客户端:{0}:请求IP:{1} 成功", mac, IPadd), 2)
            End If

        End If
        ' The other message types produce log entries only while isDhcp is on, with levels 1 to 3
        ' choosing the colour.
        If isDhcp Then
            Select Case msgtype
                Case 1
                    SetRegistData(String.Format("客户端:{0}:请求接入", mac), 1)
                Case 2
                    SetRegistData(String.Format("客户端:{0}:请求接入失败:IP池无可用IP", mac), 3)
                Case 3
                    SetRegistData(String.Format("客户端:{0}:正在请求IP:{1}", mac, IPadd), 2)
                Case 4
                    SetRegistData(String.Format("客户端:{0}:请求IP:{1} 失败，该IP 已被占用。", mac, IPadd), 3)
                Case 5

            End Select
        End If

    End Sub
    Public Function SetdhcpTable(IPadd As String, mac As String) As Boolean
        '先检测是否重复分配
        For i = 1 To Dhcp_table.Rows - 1
            ' An IP already in column 2 returns False and adds no row, so a repeated allocation of
            ' that IP is logged only once.
            If Dhcp_table.Cell(i, 2).Text.Equals(IPadd) Then
                Return False
            End If
        Next
        SetDhcp_tableshow(IPadd, mac)
        Return True
    End Function
    Public Sub SetDhcp_tableshow(IPadd As String, mac As String)
        '安全的UI线程
        If Me.Dhcp_table.InvokeRequired Then
            ' From a worker thread the method re-invokes itself on the UI thread; Invoke blocks
            ' until the row has been added.
            Dim d As New theSetDhcp_tableshow(AddressOf SetDhcp_tableshow)
            Me.Dhcp_table.Invoke(d, {IPadd, mac})
        Else
            ' AddItem appends a row, and the new last row receives the IP and MAC.
            Me.Dhcp_table.AddItem("", True)
            Dhcp_table.Cell(Dhcp_table.Rows - 1, 2).Text = IPadd
            Dhcp_table.Cell(Dhcp_table.Rows - 1, 3).Text = mac
        End If
    End Sub
    Public Sub SetButton25Enabled()
        '安全的UI线程
        If Me.RichText_Debug.InvokeRequired Then
            ' Marshals through the debug box's InvokeRequired and Invoke, then enables the button
            ' on the UI thread.
            Dim d As New theSetButton25Enabledshow(AddressOf SetButton25Enabled)
            Me.RichText_Debug.Invoke(d)
        Else
            Button25.Enabled = True
            Console.WriteLine("======================================")
        End If
    End Sub
    Public Sub SetRegistData(Text As String, porttype As Integer)
        If String.IsNullOrEmpty(Text) Then
            Exit Sub
        End If
        ' Levels 1 to 3 prefix a millisecond timestamp. Levels 4 and 5 also insert the
        ' milliseconds since the previous level 4 or 5 entry and move logtick. Any other level
        ' enqueues an empty string with the default colour.
        Dim c As Color
        Dim strg As String = ""
        If porttype = 1 Then
            c = Color.Black
            strg = String.Format("{0}:{1} {2}", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), Text, vbCrLf)
        ElseIf porttype = 2 Then
            c = Color.Blue
            strg = String.Format("{0}:{1} {2}", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), Text, vbCrLf)
        ElseIf porttype = 3 Then
            c = Color.BlueViolet
            strg = String.Format("{0}:{1} {2}", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), Text, vbCrLf)
        ElseIf porttype = 4 Then
            c = Color.BlueViolet
            Dim betwenTime As TimeSpan = Now - logtick
            logtick = Now
            strg = String.Format("{0}:【{1}】:{2} {3}", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), betwenTime.TotalMilliseconds, Text, vbCrLf)
        ElseIf porttype = 5 Then
            Dim betwenTime As TimeSpan = Now - logtick
            logtick = Now
            c = Color.OrangeRed
            strg = String.Format("{0}:【{1}】:{2} {3}", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), betwenTime.TotalMilliseconds, Text, vbCrLf)
        End If
        ' Dropping the oldest entry whenever the count exceeds 2000 keeps the queue at no more
        ' than 2001 entries; in this file they reach the text box only when ToolStripButton2
        ' unlocks the view.
        If (logqe.Count > 2000) Then
            logqe.Dequeue()
        End If
        logqe.Enqueue((strg, c))
    End Sub
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        RichText_Debug.Clear()
        logqe.Clear()
    End Sub
    Public Sub nAppendTextAndSetStyle(ByVal str As String, ByVal cor As Color)
        ' Only the newly appended text is coloured, by selecting from the old length to the new
        ' one; e.g. appending 20 characters to 100 selects positions 100 to 119.
        Dim istart As Integer = RichText_Debug.TextLength
        RichText_Debug.AppendText(str)
        Dim ilen As Integer = RichText_Debug.TextLength - istart
        RichText_Debug.Select(istart, ilen)
        RichText_Debug.SelectionColor = cor
        RichText_Debug.ScrollToCaret()
    End Sub
    Private Sub ric_DhcpLog_TextChanged(sender As Object, e As EventArgs) Handles RichText_Debug.TextChanged
        ' Past about 1.55 million characters the first 4000 are replaced by "...", shrinking the
        ' text by 3997. That replacement raises TextChanged again, so trimming repeats until the
        ' length drops below the limit.
        If (RichText_Debug.TextLength > 1555000) Then
            RichText_Debug.Select(0, 4000)
            RichText_Debug.SelectedText = "..."
        End If
        RichText_Debug.ScrollToCaret()
    End Sub
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ' Hiding needs no password, while showing requires the password prompt and then moves
        ' every queued entry into the box.
        If isDhcp Then
            ToolStripButton2.Text = "显示信息"
            isDhcp = Not isDhcp
            Exit Sub
        End If
        Dim sf As String = InputBox("请输入用户密码", "密码确认").Trim()
        If sf.Equals("Cc2022OK") Then
            ToolStripButton2.Text = "隐藏信息"
            isDhcp = Not isDhcp
            ' The loop bound is fixed from the count at the start, and each Dequeue removes the
            ' entry it writes out.
            For i = 0 To logqe.Count - 1
                Dim bb = logqe.Dequeue()
                nAppendTextAndSetStyle(bb.dat, bb.c)
            Next
        End If
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        ' Resets the DHCP grid to its header, discarding the recorded allocations.
        InitDHCPTable()
    End Sub

    Private Sub FrmCSeriesConfig_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Restores the adapter to DHCP and stops the search thread and its socket before the
        ' shared closing routine runs.
        NetworkHelp.SetNetworkAdapterDHCP()
        If Not IsNothing(DirectConnection) Then
            threadIsflag = False
            If Not IsNothing(gsocket) Then
                gsocket.Close()
            End If
            DirectConnection.Abort()
        End If
        FrmCSeriesConfig_FormClosing()
    End Sub
End Class
