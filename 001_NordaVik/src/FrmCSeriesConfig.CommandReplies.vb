Option Compare Text
Imports NordaVik.FunctionModule
Imports FlexCell
Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.Net
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json
Imports System.Net.Mail
Imports FluentFTP
Imports System.Data.SQLite

Partial Public Class FrmCSeriesConfig
    Inherits Form
#Region "C系列DHCP服务器处理数据"
    ''' <summary>
    ''' 查询主机状态
    ''' </summary>
    Private Sub DealCmdQueryDeviceState(ByVal dataBuff As Byte(), ByVal ep As IPEndPoint)
        ' Replies are handled off the UI thread, so the method re-queues itself on the UI thread
        ' with the same arguments. It then exits so that the body runs only once, on the UI
        ' thread.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(Sub() DealCmdQueryDeviceState(dataBuff, ep)))
            Exit Sub
        End If
        ' Shows the replying host's address and port in the two labels before its device rows are
        ' added.
        RefreshQueryDveStateIPAndAddr(ep)
        ' Byte 15 holds the number of device records that follow. It also sets how many rows are
        ' added to the grid.
        Dim devCount As Int16 = dataBuff(15)
        ' Rows are appended first, then filled starting at _QueryDevStateIndex, so earlier results
        ' stay in the grid.
        RefreshQueryDveState(devCount)
        ' datCount points at the byte just before the current 3-byte record (type, id, state). For
        ' example, with two devices the records are bytes 16..18 and 19..21.
        Dim datCount = 15
        If dataBuff.Length > 15 Then
            For i As Integer = 0 To devCount - 1
                ' The loop stops when the buffer ends before the record's state byte. For example,
                ' a 19-byte buffer holds one record (16..18), and datCount 18 then stops the loop.
                ' Rows already added for the unread records stay blank.
                If datCount + 3 >= dataBuff.Length Then Exit For
                Dim ips As String = ep.Address.ToString
                Dim port As String = ep.Port
                Dim devTypeByte As Byte = dataBuff(datCount + 1)
                Dim devType As String = GetDevTypeToString(devTypeByte)
                ' The raw id byte is stored as its decimal text, so 0x0A shows as "10".
                Dim devId As String = dataBuff(datCount + 2)
                ' The state byte also becomes decimal text, and GetDeviceState then maps that text
                ' to its display string.
                Dim devState As String = dataBuff(datCount + 3)
                devState = GetDeviceState(devState)
                ' The colour is looked up from the display text, so it must be computed after
                ' GetDeviceState.
                Dim devStateColor As Color = GetDeviceStateColor(devState)
                Try
                    GrdDevExist.Cell(_QueryDevStateIndex, 1).Text = ips
                    GrdDevExist.Cell(_QueryDevStateIndex, 2).Text = port
                    GrdDevExist.Cell(_QueryDevStateIndex, 3).Text = devType
                    GrdDevExist.Cell(_QueryDevStateIndex, 4).Text = devId
                    GrdDevExist.Cell(_QueryDevStateIndex, 5).ForeColor = devStateColor
                    GrdDevExist.Cell(_QueryDevStateIndex, 5).Text = devState
                    ' The row index and buffer offset advance only after every cell write
                    ' succeeds. If a write throws, the next pass reads the same record into the
                    ' same row.
                    _QueryDevStateIndex += 1
                    datCount += 3
                Catch ex As Exception
                    Console.WriteLine("查询失败：{0}", ex.Message)
                End Try
            Next
        End If
    End Sub
    ''' <summary>
    ''' 更新查询对象面板
    ''' </summary>
    Public Sub RefreshQueryDveStateIPAndAddr(ByVal ep As IPEndPoint)
        ' Uses the same marshal-to-UI-thread pattern through a delegate, passing the endpoint as
        ' the single argument.
        If Me.InvokeRequired Then
            Dim fn As New delegate_QueryDveStateIPAndAddr_Change(AddressOf RefreshQueryDveStateIPAndAddr)
            Me.Invoke(fn, New Object() {ep})
        Else
            LabelRemoteIp.ForeColor = Color.Blue
            LabelRemotePort.ForeColor = Color.Blue
            LabelRemoteIp.Text = ep.Address.ToString
            ' The integer port is converted implicitly to text for the label.
            LabelRemotePort.Text = ep.Port
        End If
    End Sub
    ''' <summary>
    ''' 获取设备状态
    ''' </summary>
    Private Function GetDeviceState(ByVal devState As String) As String
        ' String 174 is the default, used for every state text other than "1" or "2".
        Dim devStateTxt As String = $"{FunctionModule.LanguageData.StringList(174)}"
        Select Case devState
            Case "1"
                devStateTxt = $"{FunctionModule.LanguageData.StringList(103)}"
            Case "2"
                devStateTxt = $"{FunctionModule.LanguageData.StringList(104)}"
        End Select
        Return devStateTxt
    End Function
    ''' <summary>
    ''' 获取设备状态颜色
    ''' </summary>
    Private Function GetDeviceStateColor(ByVal devState As String) As Color
        ' The colour is chosen by comparing the display text, not the raw byte. Text matching
        ' neither string leaves the structure at its default (Color.Empty).
        Dim devStateColor As Color
        Select Case devState
            Case $"{FunctionModule.LanguageData.StringList(103)}"
                devStateColor = Color.Green
            Case $"{FunctionModule.LanguageData.StringList(104)}"
                devStateColor = Color.Red
        End Select
        Return devStateColor
    End Function
    ''' <summary>
    ''' 更新查询状态
    ''' </summary>
    Public Sub RefreshQueryDveState(ByVal devCount As Int16)
        If Me.InvokeRequired Then
            Dim fn As New delegate_QueryDveState_Change(AddressOf RefreshQueryDveState)
            Me.Invoke(fn, New Object() {devCount})
        Else
            ' Grows the FlexCell grid by devCount rows. A count of zero adds nothing.
            GrdDevExist.Rows += devCount
        End If
    End Sub

    ''' <summary>
    ''' 处理固件升级指令
    ''' </summary>
    Private Sub DealCmdFirmwareUpdate(ByVal dataBuff As Byte(), ByVal ep As IPEndPoint)
        ' Stays Nothing unless a device (not host-list) upgrade reply carries a version field.
        Dim swVersion As String = Nothing
        ' Byte 15 is the reply subcode. Only subcode 0 sets _isUpdateReply; every other listed
        ' subcode clears it, and unlisted subcodes change nothing.
        Select Case dataBuff(15)
            Case 0 ''准备升级 应答
                _isUpdateReply = True
            Case 1 ''升级  应答
                _isUpdateReply = False
                ' A successful upgrade reply restores _RemotePort from _endPort.
                _RemotePort = _endPort
                ' The counter rises on every subcode-1 reply, before the endpoint lookup. Replies
                ' from endpoints missing from _newupgrade are therefore counted but update neither
                ' the grid nor the status label.
                _upgradeCount += 1
                If _UpgradeType = False Then '设备
                    ' The version is a 20-byte field at bytes 16..35, decoded as UTF-8 with NUL
                    ' padding removed. For example, "V1.2" followed by 16 zero bytes becomes
                    ' "V1.2".
                    Dim swVersionData As Byte() = New Byte(19) {}
                    Array.Copy(dataBuff, 16, swVersionData, 0, swVersionData.Length)
                    swVersion = Encoding.UTF8.GetString(swVersionData)
                    swVersion = swVersion.Replace(vbNullChar, "")
                End If
                ' The key is "address:port". It must match the format used when _newupgrade was
                ' filled and the format used in DealCmdCheckUpdate.
                Dim dev_Ip As String = ep.Address.ToString & ":" & ep.Port
                If (_newupgrade.ContainsKey(dev_Ip)) Then
                    ' _newupgrade maps each endpoint key to its row in GrdRCUHost.
                    Dim textNum As Integer = _newupgrade(dev_Ip)
                    UpgradeSuccessColor(textNum, swVersion)
                    '计算升级成功个数
                    RefreshUpgradeCount($"升级成功个数：{_upgradeCount}/{_upgradeSum}", TSSUpgradeCount)
                    Console.WriteLine($"升级成功个数：{_upgradeCount}/{_upgradeSum}")
                End If
            Case 2 ''文件校验  应答
                _isUpdateReply = False
            Case 3 ''手动重启  应答
                _isUpdateReply = False
            Case 4 ''运行 应答
                _isUpdateReply = False
            Case 5 ''取消升级  应答
                _isUpdateReply = False
        End Select
    End Sub

    ''' <summary>
    ''' Marks one host row as upgraded: it paints the row, sets the status text and, for device
    ''' upgrades, writes the new version.
    ''' </summary>
    Public Sub UpgradeSuccessColor(Txt As Int32, swVersion As String)
        If Me.InvokeRequired Then
            Dim fn As New delegate_UpgradeSuccessColorInfo_Change(AddressOf UpgradeSuccessColor)
            Me.Invoke(fn, New Object() {Txt, swVersion})
        Else
            ' Rows counts from 0, so the last valid index is Rows - 1. With Rows = 5, an index of
            ' 5 returns without touching the grid.
            If (GrdRCUHost.Rows - 1 < Txt) Then Exit Sub
            ' Paints every column from 1 to the last, leaving column 0 unchanged.
            GrdRCUHost.Range(Txt, 1, Txt, GrdRCUHost.Cols() - 1).BackColor = Color.Lime  ''升级成功背景色
            GrdRCUHost.Cell(Txt, 2).Text = FunctionModule.LanguageData.StringList(176)  ''升级成功文本
            If _UpgradeType = False Then '设备
                '如果主机升级成功，更新升级后的版本号
                GrdRCUHost.Cell(Txt, 12).Text = swVersion
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes a result text and colour into column 2, the same status column that
    ''' UpgradeSuccessColor fills.
    ''' </summary>
    Public Sub UpgradeResultColor(index As Integer, Text As String, color As Color)
        If Me.InvokeRequired Then
            Dim fn As New delegate_UpgradeResultColorInfo_Change(AddressOf UpgradeResultColor)
            Me.Invoke(fn, New Object() {index, Text, color})
        Else
            GrdRCUHost.Cell(index, 2).ForeColor = color ''升级文本
            GrdRCUHost.Cell(index, 2).Text = Text  ''升级结果
        End If
    End Sub
    ''' <summary>
    ''' Shows the given text in green on the given status-strip label, marshalling to the UI thread
    ''' first.
    ''' </summary>
    Public Sub RefreshUpgradeCount(Txt As String, TBo As ToolStripStatusLabel)
        If Me.InvokeRequired Then
            Dim fn As New delegate_UpgradeCountInfo_Change(AddressOf RefreshUpgradeCount)
            Me.Invoke(fn, New Object() {Txt, TBo})
        Else
            TBo.ForeColor = Color.Green
            TBo.Text = Txt
        End If
    End Sub

    ''升级后软件版本查询
    Private Sub DealCmdCheckUpdate(ByVal dataBuff As Byte(), ByVal ep As IPEndPoint)
        ' Built in the same "address:port" form as DealCmdFirmwareUpdate so that the lookup finds
        ' the same row.
        Dim dev_Ip As String = ep.Address.ToString & ":" & ep.Port
        If (_newupgrade.ContainsKey(dev_Ip) = False) Then
            ' For an unknown endpoint only the message box appears. _isCheckReply keeps its
            ' previous value.
            MsgBox($"未找到对应节点{dev_Ip}")
            Exit Sub
        End If
        Dim index As Integer = _newupgrade(dev_Ip)  ''升级主机列下标
        ' Only code 1 sets _isCheckReply to True. Codes other than 1, 2, 3 and 16 leave both the
        ' flag and the grid unchanged.
        Select Case dataBuff(15)
            Case 1 ''文件校验成功
                _isCheckReply = True
                UpgradeResultColor(index, "校验成功", Color.Green)
            Case 2 ''文件校验失败
                _isCheckReply = False
                UpgradeResultColor(index, "校验失败", Color.Red)
            Case 3 ''文件还未接收完成，还在接收
                _isCheckReply = False
                UpgradeResultColor(index, "未接收完成", Color.Yellow)
            Case 16 ''未知错误
                _isCheckReply = False
                UpgradeResultColor(index, "未知错误", Color.Red)
        End Select
    End Sub

    ''重启升级后重启
    ''  1.启动联网设备重启，2.启动失败
    Private Sub DealCmdResetUpdate(ByVal dataBuff As Byte(), ByVal ep As IPEndPoint)
        ' Values other than 1 and 2 leave _isResetReply and Label71 as they were.
        Select Case dataBuff(15)
            Case 1 ''启动成功
                _isResetReply = True
                RebootPrompt(Label71, "重启成功", Color.Green)
            Case 2 ''启动失败
                _isResetReply = False
                RebootPrompt(Label71, "重启失败", Color.Red)
        End Select
    End Sub
    ''' <summary>
    ''' Shared label helper, also used to show two numeric values from a read-config reply.
    ''' </summary>
    Public Sub RebootPrompt(lbl As Label, text As String, color As Color)
        If Me.InvokeRequired Then
            Dim fn As New delegate_RebootPrompt_Change(AddressOf RebootPrompt)
            Me.Invoke(fn, New Object() {lbl, text, color})
        Else
            lbl.ForeColor = color
            lbl.Text = text
        End If
    End Sub
#End Region

#Region "处理写入配置信息"
    ''' <summary>
    ''' 处理写入配置信息
    ''' </summary>
    Private Sub DealCmdSetConfigData(ByVal dataBuff As Byte())
        ' Only 1 counts as success. Code 2 and every other value are treated as failure, and code
        ' 2 is also logged to the console.
        Select Case dataBuff(15)
            Case 1 ''成功
                '写入配置信息成功
                _SetConfigSign = True
                ' The message box is modal, so the tip text updates only after the user dismisses
                ' it.
                MsgBox($"{FunctionModule.LanguageData.StringList(181)}！")
                RefreshSearchTipInfo($"{FunctionModule.LanguageData.StringList(181)}！", 0)
            Case 2 ''失败
                '写入配置信息失败
                _SetConfigSign = False
                Console.WriteLine($"{FunctionModule.LanguageData.StringList(182)}！")
                MsgBox($"{FunctionModule.LanguageData.StringList(182)}！")
                RefreshSearchTipInfo($"{FunctionModule.LanguageData.StringList(182)}！", 0)
            Case Else
                '写入配置信息失败
                _SetConfigSign = False
                MsgBox($"{FunctionModule.LanguageData.StringList(182)}！")
                RefreshSearchTipInfo($"{FunctionModule.LanguageData.StringList(182)}！", 0)
        End Select
    End Sub

    ''' <summary>
    ''' Packs the reply into one comma-separated string, "flag,port1,port2,text", and stores it in
    ''' Button40.Tag.
    ''' </summary>
    Private Sub DACmdSetConfigData(ByVal dataBuff As Byte())
        Dim strState = String.Empty
        Dim port As Integer = 0

        ' The flag is "True" only when byte 15 is 0xFF. Otherwise it stays empty and the string
        ' starts with a comma.
        If dataBuff(15) = &HFF Then
            strState = "True"
        End If
        ' Each port is 16-bit little-endian, with the high byte at the odd index. For example,
        ' byte 16 = 0x34 and byte 17 = 0x12 give 0x1234 = 4660.
        port = dataBuff(17)
        port = (port << 8) + dataBuff(16)
        strState = $"{strState},{port.ToString()}"
        port = dataBuff(19)
        port = (port << 8) + dataBuff(18)
        strState = $"{strState},{port.ToString()}"
        ' The length byte at 20 is clamped to the bytes that actually follow it. For a 30-byte
        ' buffer with byte 20 = 20, the result is Min(20, 9) = 9. When nothing follows, the length
        ' is 0 and an empty array is copied.
        Dim strLen As Integer = Math.Min(CInt(dataBuff(20)), Math.Max(dataBuff.Length - 21, 0))
        Dim lenData As Byte() = New Byte(strLen - 1) {}
        Array.Copy(dataBuff, 21, lenData, 0, lenData.Length)
        strState = $"{strState},{Encoding.UTF8.GetString(lenData)}"
        ''更新接收端口号数据
        Button40.Tag = strState
        RefreshSearchTipInfo($"{FunctionModule.LanguageData.StringList(182)}！", 1)
    End Sub

    ''' <summary>
    ''' Matches DealCmdSetConfigData for codes 1 and 2, but other codes change only the tip text:
    ''' _SetConfigSign keeps its value and no box appears.
    ''' </summary>
    Private Sub D9CmdSetConfigData(ByVal dataBuff As Byte())
        Select Case dataBuff(15)
            Case 1 ''成功
                '写入配置信息成功
                _SetConfigSign = True
                MsgBox($"{FunctionModule.LanguageData.StringList(181)}！")
                RefreshSearchTipInfo($"{FunctionModule.LanguageData.StringList(181)}！", 0)
            Case 2 ''失败
                '写入配置信息失败
                _SetConfigSign = False
                Console.WriteLine($"{FunctionModule.LanguageData.StringList(182)}！")
                MsgBox($"{FunctionModule.LanguageData.StringList(182)}！")
                RefreshSearchTipInfo($"{FunctionModule.LanguageData.StringList(182)}！", 0)
            Case Else
                '写入配置信息失败
                RefreshSearchTipInfo($"{FunctionModule.LanguageData.StringList(182)}！", 0)
        End Select
    End Sub
#End Region

#Region "处理读取配置信息"
    Private Sub DealCmdReadConfigData(ByVal dataBuff As Byte())
        ' Replies are routed by buffer length and the marker bytes at 15 and 16. This longest form
        ' is checked first, so a long buffer carrying this marker never reaches the later
        ' branches.
        If dataBuff.Length > 161 Then
            If dataBuff(15) = &H12 And dataBuff(16) = &H1C Then
                ''返回成功
                '处理读取配置数据
                D9CmdReadConfigData(dataBuff)
                Exit Sub
            End If
        End If
        If dataBuff.Length > 33 Then
            ' The same length test also covers the next marker pair, which goes to
            ' D9CmdReadConfigData1.
            If dataBuff(15) = &H2 And dataBuff(16) = &H34 Then
                D9CmdReadConfigData1(dataBuff)
                Exit Sub
            End If
            If dataBuff(15) = &H2 And dataBuff(16) = &H54 Then
                ' Bytes 20..23 and 28..31 are read as unsigned 32-bit values and converted
                ' implicitly to text for the two labels. Reading the second value needs at least
                ' 32 bytes.
                RebootPrompt(Label58, BitConverter.ToUInt32(dataBuff, 20), Color.Blue)
                RebootPrompt(Label56, BitConverter.ToUInt32(dataBuff, 28), Color.Blue)
                Exit Sub
            End If
        End If

        ' These four-byte fields stay zero when the buffer is 44 bytes or shorter, so all four
        ' displayed values then come from zero bytes.
        Dim configVerInfos As Byte() = New Byte(3) {}
        Dim proBumberInfos As Byte() = New Byte(3) {}
        Dim romNumberInfos As Byte() = New Byte(3) {}
        Dim projectNameInfos As Byte() = New Byte(3) {}
        If dataBuff.Length > 44 Then
            configVerInfos(0) = dataBuff(20)
            configVerInfos(1) = dataBuff(21)
            configVerInfos(2) = dataBuff(22)
            configVerInfos(3) = dataBuff(23)

            proBumberInfos(0) = dataBuff(28)
            proBumberInfos(1) = dataBuff(29)
            proBumberInfos(2) = dataBuff(30)
            proBumberInfos(3) = dataBuff(31)

            romNumberInfos(0) = dataBuff(36)
            romNumberInfos(1) = dataBuff(37)
            romNumberInfos(2) = dataBuff(38)
            romNumberInfos(3) = dataBuff(39)

            projectNameInfos(0) = dataBuff(44)
            projectNameInfos(1) = dataBuff(45)
            projectNameInfos(2) = dataBuff(46)
            projectNameInfos(3) = dataBuff(47)
        End If

        Dim proBumber As Integer = BitConverter.ToInt32(configVerInfos, 0)
        Dim configVers As String = $"{proBumberInfos(0)}.{proBumberInfos(1)}.{proBumberInfos(2)}.{proBumberInfos(3)}"
        ' BitConverter uses the machine's byte order, which is little-endian on usual Windows
        ' hardware. So bytes 0x10 0x00 0x00 0x00 at 36..39 give 16.
        Dim romNumber As Integer = BitConverter.ToInt32(romNumberInfos, 0)
        ' Bytes 44..47 are decoded as UTF-8 with NUL padding removed.
        Dim roomTypes As String = Encoding.UTF8.GetString(projectNameInfos)
        roomTypes = roomTypes.Replace(vbNullChar, "")
        ' The integers are converted implicitly to the helper's String parameters.
        RefreshSearchConfigInfo(proBumber, configVers, romNumber, roomTypes)
        RefreshSearchTipInfo($"{FunctionModule.LanguageData.StringList(183)}！", 0)
        ''处理读取参数
        DealReadRegisterData(dataBuff)
    End Sub
    ''' <summary>
    ''' Reads two 32-bit little-endian values, from bytes 20..23 and 28..31, and shows each in a
    ''' text box.
    ''' </summary>
    Private Sub D9CmdReadConfigData1(ByVal dataBuff As Byte())
        Dim tempBuff As Byte() = New Byte(3) {}
        Array.Copy(dataBuff, 20, tempBuff, 0, 4)
        ' 256 ^ n is a Double, so the sum is computed in floating point and then stored as Long.
        ' For example, bytes 10, 27, 0, 0 give 10 + 27 × 256 = 6922.
        Dim readTime As Long = tempBuff(0) + tempBuff(1) * 256 ^ 1 + tempBuff(2) * 256 ^ 2 + tempBuff(3) * 256 ^ 3

        Array.Copy(dataBuff, 28, tempBuff, 0, 4)
        Dim outputTime As Long = tempBuff(0) + tempBuff(1) * 256 ^ 1 + tempBuff(2) * 256 ^ 2 + tempBuff(3) * 256 ^ 3
        Console.WriteLine($"offlineTime:{readTime},OuptputTime:{outputTime}")
        RefreshNetworkInfo(readTime, TextBox62)
        RefreshNetworkInfo(outputTime, TextBox65)
    End Sub
    ''' <summary>
    ''' Uses bytes 28..31 as a character limit for the name, and takes the group id from bytes
    ''' 20..21 only.
    ''' </summary>
    Private Sub D9CmdReadConfigData(ByVal dataBuff As Byte())
        Dim projectNameInfoList = New List(Of Byte)
        Dim tempBuff As Byte() = New Byte(3) {}
        Array.Copy(dataBuff, 28, tempBuff, 0, 4)
        Dim roomnumNum As Long = tempBuff(0) + tempBuff(1) * 256 ^ 1 + tempBuff(2) * 256 ^ 2 + tempBuff(3) * 256 ^ 3

        Array.Copy(dataBuff, 20, tempBuff, 0, 4)
        ' Only the low two bytes count, so the group id ranges from 0 to 65535.
        Dim groupID As Integer = tempBuff(0) + tempBuff(1) * 256 ^ 1

        ' Collects bytes 4..7 of each 8-byte block from offset 32. With a 48-byte buffer, lenNum
        ' takes 32 and 40, giving bytes 36..39 and 44..47. The end bound keeps lenNum + 7 inside
        ' the buffer.
        For lenNum = 32 To dataBuff.Length - 8 Step 8
            For sub_lenNum = 4 To 7
                projectNameInfoList.Add(dataBuff(lenNum + sub_lenNum))
            Next
        Next

        Dim projectNames As String = Encoding.UTF8.GetString(projectNameInfoList.ToArray())
        ' Truncation counts decoded characters, not bytes. A limit larger than the text leaves it
        ' whole.
        If projectNames.Length > roomnumNum Then
            projectNames = projectNames.Substring(0, roomnumNum)
        End If
        RefreshNetworkInfo(projectNames.Trim, TextBox64)
        RefreshNetworkInfo(groupID, TextBox66)
    End Sub
    ''' <summary>
    ''' 处理读取寄存器信息
    ''' </summary>
    Private Sub DealReadRegisterData(ByVal dataBuff As Byte())
        ' The register count is only logged. The layout below is fixed by offsets rather than by
        ' this count.
        Dim regCount As Integer = dataBuff(15)
        Console.WriteLine($"读取寄存器项：{regCount} 个")
        If dataBuff.Length > 19 Then
            ' New Byte(n) has n + 1 elements, so the payload holds Length - 22 bytes, copied from
            ' index 20. For example, a 130-byte buffer gives 108 payload bytes, 20..127, and the
            ' last two buffer bytes are not copied.
            Dim overLen As Integer = (dataBuff.Length - 23)
            Dim ReadDI_Data As Byte() = New Byte(overLen) {}
            ' Bytes 16..19 hold the register address of the first payload item. They are compared
            ' to _projectCode below.
            Dim readRegAddr As Byte() = {dataBuff(16), dataBuff(17), dataBuff(18), dataBuff(19)}
            Array.Copy(dataBuff, 20, ReadDI_Data, 0, ReadDI_Data.Length)

            '工程编号;;;F1低;F1高;房间锁状态;;;;F2低;F2高房间状态
            '房间季节;;;F3低;F3高 NU备注备注ID;;;F4低;F4高
            '房间NU备注
            If ReadDI_Data.Length > 107 Then
                Dim readProjectNumAddr As Byte() = {ReadDI_Data(0), ReadDI_Data(1), ReadDI_Data(2), ReadDI_Data(3)}
                ' Little-endian unsigned value shown as decimal text.
                Dim readProjectNum = $"{BitConverter.ToUInt32(readProjectNumAddr, 0)}"

                Dim f1_1 As Byte() = {ReadDI_Data(4), ReadDI_Data(5), ReadDI_Data(6), ReadDI_Data(7)}
                Dim f1_2 As Byte() = {ReadDI_Data(8), ReadDI_Data(9), ReadDI_Data(10), ReadDI_Data(11)}
                Dim roomLockTxt = GetRoomLockTxt($"{BitConverter.ToUInt32(f1_2, 0)}")

                Dim f2_1 As Byte() = {ReadDI_Data(12), ReadDI_Data(13), ReadDI_Data(14), ReadDI_Data(15)}
                Dim f2_2 As Byte() = {ReadDI_Data(16), ReadDI_Data(17), ReadDI_Data(18), ReadDI_Data(19)}
                Dim roomStateTxt = GetRoomStateTxt($"{BitConverter.ToUInt32(f2_2, 0)}")

                Dim f3_1 As Byte() = {ReadDI_Data(20), ReadDI_Data(21), ReadDI_Data(22), ReadDI_Data(23)}
                Dim f3_2 As Byte() = {ReadDI_Data(24), ReadDI_Data(25), ReadDI_Data(26), ReadDI_Data(27)}
                Dim seasonState = GetRoomSeasonTxt(f3_2)

                Dim f4_1 As Byte() = {ReadDI_Data(28), ReadDI_Data(29), ReadDI_Data(30), ReadDI_Data(31)}
                Dim f4_2 As Byte() = {ReadDI_Data(32), ReadDI_Data(33), ReadDI_Data(34), ReadDI_Data(35)}
                Dim f4_Data As Byte() = {ReadDI_Data(40), ReadDI_Data(41), ReadDI_Data(42), ReadDI_Data(43)}
                Dim roomNuRemarkData_1 As Byte() = {ReadDI_Data(48), ReadDI_Data(49), ReadDI_Data(50), ReadDI_Data(51)}
                Dim roomNuRemarkData_2 As Byte() = {ReadDI_Data(56), ReadDI_Data(57), ReadDI_Data(58), ReadDI_Data(59)}
                ' The remark is 16 bytes gathered from four 4-byte chunks (32..35, 40..43, 48..51,
                ' 56..59). f4_2 serves both as the value slot of the f4 pair and as the first
                ' chunk.
                Dim RoomNURemarksList = New List(Of Byte)
                RoomNURemarksList.AddRange(f4_2)
                RoomNURemarksList.AddRange(f4_Data)
                RoomNURemarksList.AddRange(roomNuRemarkData_1)
                RoomNURemarksList.AddRange(roomNuRemarkData_2)
                ' The chunks are joined before GBK decoding, so a two-byte character that
                ' straddles two chunks still decodes correctly.
                Dim roomNuRemarks As String = System.Text.Encoding.GetEncoding("GBK").GetString(RoomNURemarksList.ToArray)

                ' Bytes 60..63 are the address slot checked against _roomNuRemarkID, and F5 at
                ' 64..67 is its value. Bytes 68..71 are the address checked against _roomTpRemark.
                Dim roomTPRemark As Byte() = {ReadDI_Data(60), ReadDI_Data(61), ReadDI_Data(62), ReadDI_Data(63)}
                Dim F5 As Byte() = {ReadDI_Data(64), ReadDI_Data(65), ReadDI_Data(66), ReadDI_Data(67)}
                Dim roomTPRemarkID As String = $"{BitConverter.ToUInt32(F5, 0)}"
                Dim roomNuRTPark As Byte() = {ReadDI_Data(68), ReadDI_Data(69), ReadDI_Data(70), ReadDI_Data(71)}

                ' The TP remark is likewise 16 bytes from 72..75, 80..83, 88..91 and 96..99,
                ' decoded as GBK.
                Dim f5_Data As Byte() = {ReadDI_Data(72), ReadDI_Data(73), ReadDI_Data(74), ReadDI_Data(75)}
                Dim tpRemarkData_1 As Byte() = {ReadDI_Data(80), ReadDI_Data(81), ReadDI_Data(82), ReadDI_Data(83)}
                Dim tpRemarkData_2 As Byte() = {ReadDI_Data(88), ReadDI_Data(89), ReadDI_Data(90), ReadDI_Data(91)}
                Dim tpRemarkData_3 As Byte() = {ReadDI_Data(96), ReadDI_Data(97), ReadDI_Data(98), ReadDI_Data(99)}
                Dim TPRemarksList = New List(Of Byte)
                TPRemarksList.AddRange(f5_Data)
                TPRemarksList.AddRange(tpRemarkData_1)
                TPRemarksList.AddRange(tpRemarkData_2)
                TPRemarksList.AddRange(tpRemarkData_3)
                Dim tpRemarks As String = System.Text.Encoding.GetEncoding("GBK").GetString(TPRemarksList.ToArray)

                Dim f6_1 As Byte() = {ReadDI_Data(100), ReadDI_Data(101), ReadDI_Data(102), ReadDI_Data(103)}
                Dim f6_2 As Byte() = {ReadDI_Data(104), ReadDI_Data(105), ReadDI_Data(106), ReadDI_Data(107)}
                ' The last pair, at 100..107, carries the TP remark id.
                Dim roomTPRemarkIDF6_2 = $"{BitConverter.ToUInt32(f6_2, 0)}"
                ''工程编号
                If (readRegAddr.SequenceEqual(_projectCode)) Then
                    RefreshMQTTInfo(readProjectNum, TBoProjectCode)
                End If

                ''房间锁
                If (f1_1.SequenceEqual(_roomLocks)) Then
                    RefreshMQTTInfo(roomLockTxt, CBoLocks)
                End If

                ''房间状态
                If (f2_1.SequenceEqual(_roomStates)) Then
                    RefreshMQTTInfo(roomStateTxt, CBoRoomStates)
                End If

                ''房间季节
                If (f3_1.SequenceEqual(_season)) Then
                    RefreshMQTTInfo(seasonState, CBoSeasons)
                End If

                ''房间NU备注
                If (f4_1.SequenceEqual(_roomNuRemark)) Then
                    RefreshMQTTInfo(roomNuRemarks, TBoRoomTN)
                End If

                ''Nu备注ID
                If (roomTPRemark.SequenceEqual(_roomNuRemarkID)) Then
                    RefreshMQTTInfo(roomTPRemarkID, TBoRoomTNId)
                End If

                ''房间TP备注
                If (roomNuRTPark.SequenceEqual(_roomTpRemark)) Then
                    RefreshMQTTInfo(tpRemarks, TBoRoomTP)
                End If

                ''TP备注ID
                If (f6_1.SequenceEqual(_roomTpRemarkID)) Then
                    RefreshMQTTInfo(roomTPRemarkIDF6_2, TBoRoomTPId)
                End If
            End If

            ''处理查询读取的系统配置信息
            If (readRegAddr.SequenceEqual(_networkIpInfo)) Then
                DealReadNetworkInfo(ReadDI_Data)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The IP comes from the first four bytes, with no address check. Each later value is taken
    ''' only if the 4-byte address before it matches, and otherwise stays zero. The highest index
    ''' read is 43.
    ''' </summary>
    Private Sub DealReadNetworkInfo(ByVal dataBuff As Byte())
        Dim networkIp_Byte As Byte() = New Byte(3) {}
        networkIp_Byte(0) = dataBuff(0)
        networkIp_Byte(1) = dataBuff(1)
        networkIp_Byte(2) = dataBuff(2)
        networkIp_Byte(3) = dataBuff(3)

        Dim subnetscreen_Byte As Byte() = New Byte(3) {}
        Dim networkSubnet_Byte As Byte() = {dataBuff(4), dataBuff(5), dataBuff(6), dataBuff(7)}
        If (networkSubnet_Byte.SequenceEqual(_networkSubnetInfo)) Then
            subnetscreen_Byte(0) = dataBuff(8)
            subnetscreen_Byte(1) = dataBuff(9)
            subnetscreen_Byte(2) = dataBuff(10)
            subnetscreen_Byte(3) = dataBuff(11)
        End If

        Dim gateway_Byte As Byte() = New Byte(3) {}
        Dim networkGateway_Byte As Byte() = {dataBuff(12), dataBuff(13), dataBuff(14), dataBuff(15)}
        If (networkGateway_Byte.SequenceEqual(_networkGatewayInfo)) Then
            gateway_Byte(0) = dataBuff(16)
            gateway_Byte(1) = dataBuff(17)
            gateway_Byte(2) = dataBuff(18)
            gateway_Byte(3) = dataBuff(19)
        End If

        Dim dns_Byte As Byte() = New Byte(3) {}
        Dim networkDNS_Byte As Byte() = {dataBuff(20), dataBuff(21), dataBuff(22), dataBuff(23)}
        If (networkDNS_Byte.SequenceEqual(_networkDNSInfo)) Then
            dns_Byte(0) = dataBuff(24)
            dns_Byte(1) = dataBuff(25)
            dns_Byte(2) = dataBuff(26)
            dns_Byte(3) = dataBuff(27)
        End If

        Dim server_Byte As Byte() = New Byte(3) {}
        Dim networkServer_Byte As Byte() = {dataBuff(28), dataBuff(29), dataBuff(30), dataBuff(31)}
        If (networkServer_Byte.SequenceEqual(_networkServerInfo)) Then
            server_Byte(0) = dataBuff(32)
            server_Byte(1) = dataBuff(33)
            server_Byte(2) = dataBuff(34)
            server_Byte(3) = dataBuff(35)
        End If


        ' Filled from bytes 40..43. Only its first three bytes are used below, each as a checkbox
        ' flag.
        Dim TL_Byte As Byte() = New Byte(3) {}
        Dim networkTL_Byte As Byte() = {dataBuff(36), dataBuff(37), dataBuff(38), dataBuff(39)}
        If (networkServer_Byte.SequenceEqual(_networkServerInfo)) Then
            TL_Byte(0) = dataBuff(40)
            TL_Byte(1) = dataBuff(41)
            TL_Byte(2) = dataBuff(42)
            TL_Byte(3) = dataBuff(43)
        End If


        ' Each octet goes into its own text box as decimal text, using the implicit Byte-to-String
        ' conversion.
        RefreshNetworkInfo(networkIp_Byte(0), TextBox49)
        RefreshNetworkInfo(networkIp_Byte(1), TextBox48)
        RefreshNetworkInfo(networkIp_Byte(2), TextBox51)
        RefreshNetworkInfo(networkIp_Byte(3), TextBox50)

        ''子网掩码
        RefreshNetworkInfo(subnetscreen_Byte(0), TextBox39)
        RefreshNetworkInfo(subnetscreen_Byte(1), TextBox38)
        RefreshNetworkInfo(subnetscreen_Byte(2), TextBox37)
        RefreshNetworkInfo(subnetscreen_Byte(3), TextBox36)

        ''网关
        RefreshNetworkInfo(gateway_Byte(0), TextBox43)
        RefreshNetworkInfo(gateway_Byte(1), TextBox42)
        RefreshNetworkInfo(gateway_Byte(2), TextBox41)
        RefreshNetworkInfo(gateway_Byte(3), TextBox40)
        ''domain
        RefreshNetworkInfo(dns_Byte(0), TextBox47)
        RefreshNetworkInfo(dns_Byte(1), TextBox46)
        RefreshNetworkInfo(dns_Byte(2), TextBox45)
        RefreshNetworkInfo(dns_Byte(3), TextBox44)
        ''服务器
        RefreshNetworkInfo(server_Byte(0), TextBox60)
        RefreshNetworkInfo(server_Byte(1), TextBox59)
        RefreshNetworkInfo(server_Byte(2), TextBox58)
        RefreshNetworkInfo(server_Byte(3), TextBox35)
        ''TL
        Dim utc0 = GetDHCPResultInfo(TL_Byte(0))
        Dim utc1 = GetDHCPResultInfo(TL_Byte(1))
        Dim utc2 = GetDHCPResultInfo(TL_Byte(2))
        RefreshNetworkDHCPInfo(utc0, CheckBox31)
        RefreshNetworkDHCPInfo(utc1, CheckBox32)
        RefreshNetworkDHCPInfo(utc2, CheckBox33)
    End Sub
    ''' <summary>
    ''' Case 2 returns the same result as the default, so only 1 maps to True.
    ''' </summary>
    Private Function GetDHCPResultInfo(ByVal data As Byte) As Boolean
        Select Case data
            Case 1
                Return True
            Case 2
                Return False
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Sets a text box from any thread by marshalling to the UI thread.
    ''' </summary>
    Public Sub RefreshNetworkInfo(Txt As String, TBo As TextBox)
        If Me.InvokeRequired Then
            Dim fn As New delegate_NetworkInfo_Change(AddressOf RefreshNetworkInfo)
            Me.Invoke(fn, New Object() {Txt, TBo})
        Else
            TBo.Text = Txt
        End If
    End Sub
    ''' <summary>
    ''' Sets a checkbox from any thread by marshalling to the UI thread.
    ''' </summary>
    Public Sub RefreshNetworkDHCPInfo(Txt As Boolean, TBo As CheckBox)
        If Me.InvokeRequired Then
            Dim fn As New delegate_NetworkDHCPInfo_Change(AddressOf RefreshNetworkDHCPInfo)
            Me.Invoke(fn, New Object() {Txt, TBo})
        Else
            TBo.Checked = Txt
        End If
    End Sub
    ''' <summary>
    ''' The numbers arrive already converted to text by the caller's implicit conversion.
    ''' </summary>
    Public Sub RefreshSearchConfigInfo(proBumber As String, configVers As String, romNumber As String, roomTypes As String)
        If Me.InvokeRequired Then
            Dim fn As New delegate_SearchConfigInfo_Change(AddressOf RefreshSearchConfigInfo)
            Me.Invoke(fn, New Object() {proBumber, configVers, romNumber, roomTypes})
        Else
            ComboBox6.Text = proBumber
            ComboBox7.Text = configVers
            ComboBox4.Text = romNumber
            TextBox24.Text = roomTypes
        End If
    End Sub

#End Region
End Class
