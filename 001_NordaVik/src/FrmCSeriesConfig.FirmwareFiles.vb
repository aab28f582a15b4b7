' Builds the byte records that carry room and software settings to the controller, loads upgrade
' files (Intel HEX, raw BIN and DAT configuration), and starts a firmware upgrade for the rows
' checked in GrdRCUHost. Several record builders put a four-byte header, whose first byte is an
' address, before each data chunk. A HEX file goes from DealHexFile through LoadDataFromFile and
' HexFileToData into _LoadDataBuff, and the identity block at _matchingValue is then split into
' fields, with its MCU model kept in _Mcus. FirmwareUpdate compares that model with column 29 of
' the first checked host row before starting StartUpdate on a worker thread, and StateLabel brings
' status text back to the UI thread. Checkbox handlers keep the upgrade-package options consistent
' and show or hide grid columns.
Option Compare Text

Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports NordaVik.FunctionModule
Imports FlexCell

Partial Public Class FrmCSeriesConfig
    Inherits Form

    ''' <summary>
    ''' Puts the value from GetRoomSeason into one byte of a four-byte array chosen by the current
    ''' month and leaves the other bytes zero; the fourth byte is never set, so in July the result
    ''' is {0, v, 0, 0}.
    ''' </summary>
    Private Function GetRoomSeasonData(ByVal season As String) As Byte()
        '当前月份
        Dim datenow As Integer = DateTime.Now.Month
        '季节，季节标识位 低5位：1111，高2位 0，最高为：  季节
        Dim RoomSeasonData(3) As Byte

        ' Months 1–4 map to index 0, months 5–8 to index 1 and months 9–12 to index 2.
        Select Case datenow
            Case 1
                RoomSeasonData(0) = GetRoomSeason(season)
            Case 2
                RoomSeasonData(0) = GetRoomSeason(season)
            Case 3
                RoomSeasonData(0) = GetRoomSeason(season)
            Case 4
                RoomSeasonData(0) = GetRoomSeason(season)
            Case 5
                RoomSeasonData(1) = GetRoomSeason(season)
            Case 6
                RoomSeasonData(1) = GetRoomSeason(season)
            Case 7
                RoomSeasonData(1) = GetRoomSeason(season)
            Case 8
                RoomSeasonData(1) = GetRoomSeason(season)
            Case 9
                RoomSeasonData(2) = GetRoomSeason(season)
            Case 10
                RoomSeasonData(2) = GetRoomSeason(season)
            Case 11
                RoomSeasonData(2) = GetRoomSeason(season)
            Case 12
                RoomSeasonData(2) = GetRoomSeason(season)
        End Select
        Return RoomSeasonData
    End Function

    ''' <summary>
    ''' Returns eight bytes: the header &amp;H2C, 0, 0, 0 followed by the four bytes from
    ''' GetRoomSetInfo. The String argument is implicitly converted to a Byte when it is passed, so
    ''' it must hold a whole number from 0 to 255.
    ''' </summary>
    Private Function GetLockData(ByVal lock As String) As Byte()
        Dim dataBytes() As Byte
        Dim pData As New List(Of Byte)
        pData.Add(&H2C)
        pData.Add(&H0)
        pData.Add(&H0)
        pData.Add(&H0)

        dataBytes = GetRoomSetInfo(lock)
        pData.AddRange(dataBytes)

        Return pData.ToArray
    End Function
    ''' <summary>
    ''' 获取房间备注，大小为96个字节
    ''' </summary>
    ''' <param name="roomRemarks"></param>
    ''' <returns></returns>
    Private Function GetRoomRemarks(ByVal roomRemarks As String) As Byte()
        ' Fixed 96-byte buffer, so text shorter than that is padded with zero bytes.
        Dim tempRoomRemarks(95) As Byte
        Dim tempRoomRemarks2() As Byte
        Dim pData As New List(Of Byte)

        tempRoomRemarks2 = System.Text.Encoding.GetEncoding("GBK").GetBytes(roomRemarks)
        Array.Copy(tempRoomRemarks2, 0, tempRoomRemarks, 0, tempRoomRemarks2.Length)

        Dim _tempRoomRemarksLength = tempRoomRemarks.Length
        ' p takes the values 1, 5, …, 93, which gives 24 chunks of four bytes that cover all 96
        ' bytes of the buffer.
        For p = 1 To _tempRoomRemarksLength Step 4
            If (p = tempRoomRemarks.Length) Then Exit For
            ' _remarksCount and _remarkAddr are form fields, so each call continues counting and
            ' addressing from where the previous call stopped.
            _remarksCount += 1
            Dim datas(3) As Byte
            Array.Copy(tempRoomRemarks, p - 1, datas, 0, datas.Length)
            ' Each chunk gets the header (address, 1, 0, 0), with the address four past the
            ' current _remarkAddr. Starting from 0x40, the chunks are addressed 0x44, 0x48, and so
            ' on, and the call returns 24 × 8 = 192 bytes.
            pData.Add((_remarkAddr + 4))
            pData.Add(&H1)
            pData.Add(0)
            pData.Add(0)
            pData.AddRange(datas)
            _remarkAddr += 4
        Next

        Return pData.ToArray
    End Function

#Region "固件升级"

#Region "软件固件设置"

    '升级包类型：区分中控
    Private Sub CBoProjectNumber_CheckedChanged(sender As Object, e As EventArgs) Handles CBoProjectNumber.CheckedChanged
        ' Checking the project option also checks CBoRoomNuRemark, whose handler runs next, and
        ' unchecking it clears both. Assigning CBoProjectNumber.Checked its current value raises
        ' no further CheckedChanged, so the handler does not call itself again.
        If CBoProjectNumber.Checked Then
            CBoProjectNumber.Checked = True
            CBoRoomNuRemark.Checked = True
        Else
            CBoProjectNumber.Checked = False
            CBoRoomNuRemark.Checked = False
        End If
    End Sub

    '升级包类型：区分房间
    Private Sub CBoRoomNuRemark_CheckedChanged(sender As Object, e As EventArgs) Handles CBoRoomNuRemark.CheckedChanged
        ' When ComboBox16's text contains 全部 (all), the room-specific options are forced off.
        ' Clearing CBoRoomNuRemark re-enters this handler, and the Else branch below then disables
        ' and clears Network_cke.
        If ComboBox16.Text.Contains("全部") Then
            CBoRoomNuRemark.Checked = False
            CBoRoomTpRemark.Checked = False
        End If

        ' The room-number option needs the project and room-type options, so all three are checked
        ' together, and Network_cke can only be used while this box is checked. Unchecking this
        ' box leaves CBoProjectNumber and CBoRoomTpRemark as they are.
        If CBoRoomNuRemark.Checked Then
            CBoProjectNumber.Checked = True
            CBoRoomNuRemark.Checked = True
            CBoRoomTpRemark.Checked = True
            Network_cke.Enabled = True
        Else
            CBoRoomNuRemark.Checked = False
            Network_cke.Enabled = False
            Network_cke.Checked = False
        End If
    End Sub

    '托管时间设置 全选才启用时间选择
    Private Sub CBoMandateTimeSet_CheckedChanged(sender As Object, e As EventArgs) Handles CBoMandateTimeSet.CheckedChanged
        ' The button's caption holds the state. It switches between localized strings 83 and 82,
        ' and DateTimePicker2 is enabled only when it switches to 82. Under Option Compare Text
        ' this = comparison ignores case.
        If CBoMandateTimeSet.Text = String.Format("{0}", LanguageData.StringList(83)) Then
            CBoMandateTimeSet.Text = String.Format("{0}", LanguageData.StringList(82))
            DateTimePicker2.Enabled = True
        Else
            CBoMandateTimeSet.Text = String.Format("{0}", LanguageData.StringList(83))
            DateTimePicker2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Any edit of TextBox9 turns both options on. Through CBoRoomNuRemark's handler this also
    ''' checks CBoRoomTpRemark and enables Network_cke, unless ComboBox16 contains 全部, in which case
    ''' that handler clears the room option again.
    ''' </summary>
    Private Sub TextBox9_TextChanged(sender As Object, e As EventArgs) Handles TextBox9.TextChanged
        CBoProjectNumber.Checked = True
        CBoRoomNuRemark.Checked = True
    End Sub
#End Region


    ''' <summary>
    ''' 填充数据字节
    ''' </summary>
    ''' <param name="setitfo"></param>
    ''' <returns></returns>
    Private Function GetRoomSetInfo(ByVal setitfo As Byte) As Byte()
        ' Widens one byte to a four-byte field that has the value first and zeros after it, so 5
        ' becomes {5, 0, 0, 0}.
        Dim dataBytes(3) As Byte
        dataBytes(0) = setitfo
        dataBytes(1) = 0
        dataBytes(2) = 0
        dataBytes(3) = 0
        Return dataBytes
    End Function

    ''' <summary>
    ''' 获取软件信息设置的数据
    ''' </summary>
    ''' <returns></returns>
    Private Function FillSetConfig() As Byte()
        ' The output starts with the byte &H4. Each field then follows a header of an address byte
        ' and three zeros: &H38 for the product model, &H40 for the version, &H44 for the project
        ' number and &H48 for the remark.
        Dim productType As String = ComboBox6.Text '产品型号
        Dim verNo As String = ComboBox7.Text '版本号
        Dim host As String = ComboBox4.Text '项目编号
        Dim remark As String = TextBox24.Text '软件信息备注

        Dim dataBytes(3) As Byte

        Dim pData As New List(Of Byte)
        Dim sorf As Byte
        sorf = &H4
        pData.Add(sorf)
        pData.Add(&H38)
        pData.Add(0)
        pData.Add(0)
        pData.Add(0)

        '产品型号 String 类型
        Dim productBytes As Byte() = StringToByte(productType)
        pData.AddRange(productBytes)
        pData.Add(&H40)
        pData.Add(&H0)
        pData.Add(&H0)
        pData.Add(&H0)

        '版本号 String 类型
        Dim verBytes As Byte() = VerStringToByte(verNo)
        pData.AddRange(verBytes)
        pData.Add(&H44)
        pData.Add(&H0)
        pData.Add(&H0)
        pData.Add(&H0)

        '项目编号
        Dim hostBytes As Byte() = StringToByte(host)
        pData.AddRange(hostBytes)

        pData.Add(&H48)
        pData.Add(&H0)
        pData.Add(&H0)
        pData.Add(&H0)

        ' The remark field is exactly four bytes, and shorter UTF-8 text is zero-padded through
        ' dataBytes.
        Dim strData As Byte() = System.Text.Encoding.UTF8.GetBytes(remark)
        Array.Copy(strData, 0, dataBytes, 0, strData.Length)
        pData.AddRange(dataBytes)

        Return pData.ToArray
    End Function

    Private Sub CheckBox14_CheckedChanged(sender As Object, e As EventArgs) Handles CBoPort.CheckedChanged
        ' Each column toggle does nothing while _isShowCol is False. A width of 0 hides the grid
        ' column and a positive width shows it again, here 40 for column 19.
        If Not _isShowCol Then Exit Sub
        If CBoPort.Checked Then
            GrdRCUHost.Column(19).Width = 40
        Else
            GrdRCUHost.Column(19).Width = 0
        End If
    End Sub

    Private Sub CheckBox16_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox16.CheckedChanged
        If Not _isShowCol Then Exit Sub
        If CheckBox16.Checked Then
            GrdRCUHost.Column(23).Width = 90
        Else
            GrdRCUHost.Column(23).Width = 0
        End If
    End Sub
    Private Sub CheckBox21_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox21.CheckedChanged
        If Not _isShowCol Then Exit Sub
        If CheckBox21.Checked Then
            GrdRCUHost.Column(21).Width = 90
        Else
            GrdRCUHost.Column(21).Width = 0
        End If
    End Sub
    Private Sub CheckBox20_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox20.CheckedChanged
        If Not _isShowCol Then Exit Sub
        If CheckBox20.Checked Then
            GrdRCUHost.Column(20).Width = 90
        Else
            GrdRCUHost.Column(20).Width = 0
        End If
    End Sub
    Private Sub CheckBox19_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox19.CheckedChanged
        If Not _isShowCol Then Exit Sub
        If CheckBox19.Checked Then
            GrdRCUHost.Column(22).Width = 110
        Else
            GrdRCUHost.Column(22).Width = 0
        End If
    End Sub

    Private Sub CheckBox25_CheckedChanged(sender As Object, e As EventArgs) Handles CBoLock.CheckedChanged
        If Not _isShowCol Then Exit Sub
        If CBoLock.Checked Then
            GrdRCUHost.Column(26).Width = 40
        Else
            GrdRCUHost.Column(26).Width = 0
        End If
    End Sub
    Private Sub CheckBox23_CheckedChanged(sender As Object, e As EventArgs) Handles CBoMandateDate.CheckedChanged
        If Not _isShowCol Then Exit Sub
        If CBoMandateDate.Checked Then
            GrdRCUHost.Column(27).Width = 130
        Else
            GrdRCUHost.Column(27).Width = 0
        End If
    End Sub
    Private Sub CheckBox22_CheckedChanged(sender As Object, e As EventArgs) Handles CBoMandateEnd.CheckedChanged
        If Not _isShowCol Then Exit Sub
        If CBoMandateEnd.Checked Then
            GrdRCUHost.Column(28).Width = 130
        Else
            GrdRCUHost.Column(28).Width = 0
        End If
    End Sub
    Private Sub CheckBox18_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox18.CheckedChanged
        If Not _isShowCol Then Exit Sub
        If CheckBox18.Checked Then
            GrdRCUHost.Column(9).Width = 120
        Else
            GrdRCUHost.Column(9).Width = 0
        End If
    End Sub


    ''' <summary>
    ''' 处理HEX 文件
    ''' </summary>
    ''' <param name="filePath"></param>
    Private Sub DealHexFile(filePath As String)
        ' Passing False disables BtnUpdateFile while parsing runs. Only the success message below
        ' enables it again, so a failed load leaves it disabled with the "loading" text.
        StateLabel($"{LanguageData.StringList(197)}...", Color.Blue, False)
        '从升级文件中加载数据
        Dim deal As Boolean = LoadDataFromFile(filePath)
        Dim startAddr As Byte() = New Byte(3) {}
        Dim startIndex = 0
        Dim timers = 1
        Dim count = _LoadEndAddr - _HexStart_C1
        If deal Then
            Dim s As New Text.StringBuilder
            ' Takes the bytes from the first data record (_HexStart_C1) up to the end of the last
            ' record and passes them to GetStringToDataByte as a hex string of two uppercase
            ' digits per byte.
            For startIndex = _HexStart_C1 To _LoadEndAddr - 1
                s.Append(HexByteStr(_LoadDataBuff(startIndex)))
            Next
            _ParseData = GetStringToDataByte(s.ToString)
            ' HexFileToData set _matchingValue to _matchingAddr − _HexStart_C1, so the identity
            ' block is found relative to the start of _ParseData. For example, a first record at
            ' 0x08000000 and a _matchingAddr of 0x08000400 give offset 0x400.
            Array.Copy(_ParseData, _matchingValue, _matchingData, 0, _matchingData.Length)
            StateLabel($"{LanguageData.StringList(198)}", Color.Green, True)
            '项目编码
            Dim projects = New Byte(1) {}
            Array.Copy(_matchingData, 0, projects, 0, projects.Length)
            ' The project code is little-endian, so bytes 0x34, 0x12 give 0x1234 = 4660.
            Dim Prs = $"{projects(0) + (projects(1) * 256)}"
            Prs = Prs.Replace(vbNullChar, "")
            '房型ID
            Dim roomIds = New Byte(3) {}
            Array.Copy(_matchingData, projects.Length, roomIds, 0, roomIds.Length)
            ' BitConverter reads the four bytes in the machine's byte order, which is
            ' little-endian on the usual x86/x64 hosts.
            Dim Roomid = $"{BitConverter.ToUInt32(roomIds, 0)}"
            Roomid = Roomid.Replace(vbNullChar, "")
            '版本号
            Dim versions = New Byte(19) {}
            Array.Copy(_matchingData, projects.Length + roomIds.Length, versions, 0, versions.Length)
            ' The text fields are GBK and padded with zeros, so removing NUL characters strips the
            ' padding.
            Dim Ver = System.Text.Encoding.GetEncoding("GBK").GetString(versions)
            Ver = Ver.Replace(vbNullChar, "")
            'MCU型号 不变
            Dim mcuBytes = New Byte(15) {}
            Array.Copy(_matchingData, projects.Length + roomIds.Length + versions.Length, mcuBytes, 0, mcuBytes.Length)
            Dim Mcus = System.Text.Encoding.GetEncoding("GBK").GetString(mcuBytes)
            Mcus = Mcus.Replace(vbNullChar, "")
            '中控型号
            Dim centrals = New Byte(15) {}
            Array.Copy(_matchingData, projects.Length + roomIds.Length + versions.Length + mcuBytes.Length, centrals, 0, centrals.Length)
            Dim central = System.Text.Encoding.GetEncoding("GBK").GetString(centrals)
            central = central.Replace(vbNullChar, "")
            '产品备注
            Dim remarks = New Byte(63) {}
            Array.Copy(_matchingData, projects.Length + roomIds.Length + versions.Length + mcuBytes.Length + centrals.Length, remarks, 0, remarks.Length)
            Dim Remark = System.Text.Encoding.GetEncoding("GBK").GetString(remarks)
            Remark = Remark.Replace(vbNullChar, "")
            Console.WriteLine($"项目编码：{Prs}  房型Id：{Roomid}  版本号:{Ver}  MCU型号:{Mcus}  中控型号:{central}  备注:{Remark}")
            '上位机软件比对
            MatchingInfo(Prs, Roomid, Ver, Mcus, central, Remark)

        End If

    End Sub

    ''' <summary>
    ''' Keeps only the MCU model in _Mcus, where UpdateMatching(rowid) reads it. The other identity
    ''' fields are accepted but not stored.
    ''' </summary>
    Public Sub MatchingInfo(projects As String, roomIds As String, versions As String, mcus As String, centrals As String, remarks As String)
        _Mcus = mcus
    End Sub

    Private Function LoadDataFromFile(path As String) As Boolean
        ' The buffer is reused between loads, so it is cleared first. Bytes after the end of a
        ' shorter file stay zero and are never read as ':' record marks.
        Array.Clear(_LoadHexFileData, 0, _LoadHexFileData.Length)
        Try
            Dim fs As FileStream = New FileStream(path, IO.FileMode.Open, FileAccess.Read)
            ' Files over 2 MiB (2,097,152 bytes) are rejected, and the Catch returns False for
            ' missing or unreadable files.
            If fs.Length <= 2 * 1024 * 1024 Then
                fs.Read(_LoadHexFileData, 0, fs.Length)
            Else
                fs.Close()
                Return False
            End If
            fs.Close()
        Catch ex As Exception
            Return False
        End Try

        ' The parsed image goes into _LoadDataBuff, and the ByRef parameter writes its end address
        ' into _LoadEndAddr.
        Return HexFileToData(_LoadHexFileData, _LoadDataBuff, _LoadEndAddr)

    End Function

    ''' <summary>
    ''' 将hex转成数据块，解析出包数据，总地址偏移，基地址偏移
    ''' </summary>
    ''' <param name="hexBuffer"></param>
    ''' <param name="dataBuffer"></param>
    ''' <param name="endAddr"></param>
    ''' <returns></returns>
    Private Function HexFileToData(ByVal hexBuffer As Byte(), ByVal dataBuffer As Byte(), ByRef endAddr As Integer) As Boolean
        'for 循环用
        Dim i As Integer
        ' Parses Intel HEX by scanning for each ':'. A record is length, address, type, data and
        ' checksum in ASCII hex. Its data is written into dataBuffer at extended address + record
        ' address, so dataBuffer must reach the highest address in the file.
        Dim lineCount As Integer = 0
        Dim startLineCount As Integer = 0
        'hex中所有一行的数据
        Dim dataBuf As Byte() = New Byte(31) {}
        Dim data As Byte() = New Byte(15) {}
        Dim byteCheck As Boolean = True

        Dim baseAddr As Integer = 0
        Dim extAddr As Integer = 0
        endAddr = 0

        '初始化数据
        For i = 0 To dataBuffer.Length - 1
            ' Gaps between records that no record writes read back as &HFF.
            dataBuffer(i) = &HFF
        Next

        Dim baseAddrBuf As Byte() = New Byte(3) {}
        For i = 0 To hexBuffer.Length - 1
            If (hexBuffer(i) = Asc(":")) Then
                lineCount += 1
                ' The record length comes from two ASCII hex digits, so '1','0' gives 16.
                Dim dataLen = StrToHex(hexBuffer(i + 1)) * 16 + StrToHex(hexBuffer(i + 2)) '获取包长度，两个ascii
                ' Records with no data, such as the end-of-file record :00000001FF, skip checksum
                ' verification.
                If dataLen > 0 Then
                    Dim dataType As Byte = StrToHex(hexBuffer(i + 9 + (dataLen * 2))) * 16 + StrToHex(hexBuffer(i + 10 + (dataLen * 2))) '获取校验字节
                    ' These buffers hold at most 16 data bytes. A record is 2·len + 10 characters
                    ' after the ':' (2 length, 4 address, 2 type, the data, 2 checksum), which is
                    ' 42 characters for len 16.
                    Dim tempDataBuffer As Byte() = New Byte(41) {}
                    Dim tempData As Byte() = New Byte(20) {}
                    Array.Clear(tempDataBuffer, 0, 41 + 1)
                    Array.Clear(tempData, 0, 20 + 1)
                    Dim tempPackagelength = (dataLen * 2) + 1 + 1 + 1 + 4 + 1 + 1 + 1
                    Array.Copy(hexBuffer, i + 1, tempDataBuffer, 0, tempPackagelength) '临时存放包数据
                    StrToHex(tempData, tempDataBuffer, CUShort(tempPackagelength / 2))
                    ' Adds the decoded length, address, type, data and checksum bytes. A valid
                    ' record sums to 0 mod 256, and the complement of that is 255. For
                    ' :0400000001020304F2 the sum is 0x0E + 0xF2 = 0x100.
                    Dim ver As Byte = GetSumChecks(tempData, CInt(tempPackagelength / 2))

                    If ver <> 255 Then
                        Return False
                    End If

                    '获取pData和ver
                    '包头为一个字节，数据长度为一个字节
                    Array.Clear(dataBuf, 0, 31 + 1)
                    Array.Clear(data, 0, 15 + 1)
                    ' The data characters start 9 positions after the ':', following 2 length, 4
                    ' address and 2 type characters.
                    Array.Copy(hexBuffer, i + 9, dataBuf, 0, dataLen * 2) '获取数据部分
                    StrToHex(data, dataBuf, dataLen) '转化成数据


                End If

                ' The record address is four hex characters read high pair first, so "1A2B" gives
                ' 6699.
                Array.Copy(hexBuffer, i + 3, baseAddrBuf, 0, 4)
                StrToHex(baseAddr, baseAddrBuf)

                '获取基地址
                Dim dataBaseAddr = extAddr + baseAddr

                ' Only the second type character (i+8) is decoded, so types 00–05 are told apart
                ' by their low digit.
                Select Case StrToHex(hexBuffer(i + 8))
                    Case &H0

                        ' The first data record fixes _HexStart_C1, which DealHexFile uses as the
                        ' image start. It also fixes _matchingValue, the offset of the identity
                        ' block from that start.
                        startLineCount += 1
                        If startLineCount = 1 Then
                            _HexStart_C1 = CType(dataBaseAddr, Integer)
                            _matchingValue = _matchingAddr - _HexStart_C1
                        End If
                        '有数据，给databuffer数据赋值
                        Array.Copy(data, 0, dataBuffer, dataBaseAddr, dataLen)

                        ' endAddr follows the most recent data record, not the highest address
                        ' seen, so it reflects the last data record in the file.
                        endAddr = dataBaseAddr + dataLen
                    Case &H1
                        '正常说明文件已经到最后一行
                        If endAddr = 0 Then
                            Return False '文件转换失败
                        Else
                            Return True '结尾
                        End If
                    ' Segment and start-address records (types 2, 3 and 5) are skipped.
                    Case &H2

                    Case &H3

                    Case &H4

                        '获取扩展内存地址
                        If (dataLen = &H2) Then
                            ' The extended linear address supplies the upper 16 bits. Data 08 00
                            ' gives 0x0800 × 0x10000 = 0x08000000, which is added to the address
                            ' of every later record.
                            extAddr = ((data(0) * &H100) + data(1)) * &H10000
                        Else
                            Return False
                        End If
                    Case &H5

                    Case Else
                        Return False '类型不合法
                End Select

            End If
        Next
        ' Reaching the end of the input without an end-of-file record counts as failure.
        Return False
    End Function

    ''' <summary>
    ''' Returns the ones' complement of the 8-bit sum of the first len bytes, so bytes 0x01, 0x02
    ''' sum to 0x03 and give 0xFC.
    ''' </summary>
    Public Function GetSumChecks(ByVal dataPacket As Byte(), ByRef len As Integer) As Byte
        Dim i As Integer
        Dim sumChecks As Integer
        For i = 0 To len - 1
            sumChecks += dataPacket(i)
            sumChecks = sumChecks And &HFF
        Next
        sumChecks = (Not sumChecks) And &HFF
        Return sumChecks
    End Function

    ''' <summary>
    ''' Always returns two uppercase hex digits, so 10 gives "0A" and 200 gives "C8".
    ''' </summary>
    Private Function HexByteStr(ByVal hexByte As Byte) As String
        If (hexByte < &H10) Then
            Return "0" & Hex(hexByte)
        Else
            Return Hex(hexByte)
        End If
    End Function

    ''' <summary>
    ''' Adds bytes in whole 128-byte blocks, so it reads len rounded up to a multiple of 128. The Do
    ''' loop runs at least once, so it reads at least 128 bytes even for len 0. The total is written
    ''' high byte first, so 0x00012345 becomes 00 01 23 45.
    ''' </summary>
    Private Sub GetSumCheck(ByVal buf As Byte(), ByVal len As UInt32, ByRef resultBuf As Byte())
        Dim sumCheck As Integer = 0
        Dim addr As Integer = 0
        Dim i As Integer
        Do
            For i = 0 To 128 - 1
                sumCheck += buf(addr + i)
                sumCheck = sumCheck And &HFFFFFFFF
            Next
            addr += 128
        Loop While addr < len
        Dim sum_int As Integer = sumCheck

        resultBuf(0) = (sum_int \ &H1000000) And &HFF
        resultBuf(1) = (sum_int \ &H10000) And &HFF
        resultBuf(2) = (sum_int \ &H100) And &HFF
        resultBuf(3) = sum_int And &HFF
    End Sub

    ''' <summary>
    ''' Decodes nLen pairs of ASCII hex characters into bytes. Subtracting '0' (0x30) leaves digits
    ''' at 0–9 and A–F at 17–22, and subtracting 7 more brings the letters to 10–15. So "3F" gives
    ''' 3·16 + 15 = 0x3F.
    ''' </summary>
    Private Sub StrToHex(pbDest As Byte(), pbSrc As Byte(), nLen As UInt16)
        Dim h1 As Byte
        Dim h2 As Byte
        Dim s1 As Byte
        Dim s2 As Byte

        For i As Integer = 0 To nLen - 1
            h1 = pbSrc(2 * i)
            h2 = pbSrc(2 * i + 1)

            s1 = toupper(h1) - &H30
            If s1 > 9 Then
                s1 -= 7
            End If

            s2 = toupper(h2) - &H30
            If s2 > 9 Then
                s2 -= 7
            End If

            pbDest(i) = s1 * 16 + s2
        Next
    End Sub

    ''' <summary>
    ''' Decodes four ASCII hex characters into a 16-bit value with the first pair high, so "1A2B"
    ''' gives 0x1A·256 + 0x2B = 6699.
    ''' </summary>
    Private Sub StrToHex(ByRef pbDest As UInt16, pbSrc As Byte())
        Dim dest(1) As Byte
        Dim h1 As Byte
        Dim h2 As Byte
        Dim s1 As Byte
        Dim s2 As Byte

        For i As UInt16 = 0 To 1
            h1 = pbSrc(2 * i)
            h2 = pbSrc(2 * i + 1)

            s1 = toupper(h1) - &H30
            If s1 > 9 Then
                s1 -= 7
            End If

            s2 = toupper(h2) - &H30
            If s2 > 9 Then
                s2 -= 7
            End If
            dest(i) = s1 * 16 + s2
        Next

        pbDest = dest(0) * 256 + dest(1)

    End Sub

    ''' <summary>
    ''' Returns the value of one ASCII hex digit in either case, and 0 for any other character. The
    ''' Object parameter is compared late-bound, which lets it take the Byte values read from the
    ''' file buffer.
    ''' </summary>
    Private Function StrToHex(ByVal src As Object) As Byte
        If src >= Asc("0") AndAlso src <= Asc("9") Then
            Return src - Asc("0")
        ElseIf src >= Asc("A") AndAlso src <= Asc("F") Then
            Return src - Asc("A") + 10
        ElseIf src >= Asc("a") AndAlso src <= Asc("f") Then
            Return src - Asc("a") + 10
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Works on ASCII only: lowercase letters drop by 32 (0x20) and every other byte passes through
    ''' unchanged.
    ''' </summary>
    Private Function toupper(ByVal val As Byte) As Byte
        If val >= Asc("a") AndAlso val <= Asc("z") Then
            Return val - 32
        Else
            Return val
        End If
    End Function

    ''' <summary>
    ''' 处理BIN（固件）文件
    ''' </summary>
    ''' <param name="filePath"></param>
    Private Sub DealBinFile(filePath As String)
        ' The BIN file becomes _ParseData as it is, with no address mapping and no identity fields
        ' read. _Mcus keeps whatever value an earlier HEX load left.
        StateLabel($"{LanguageData.StringList(209)}...", Color.Blue, False)
        Dim ParseData = File.ReadAllBytes(filePath)
        _ParseData = ParseData
        StateLabel($"{LanguageData.StringList(210)}", Color.Green, True)
    End Sub

    ''' <summary>
    ''' 处理Dat(配置)文件
    ''' </summary>
    ''' <param name="filePath"></param>
    Private Sub DealDatFile(filePath As String)
        _DatPath = filePath
        StateLabelConfig($"正在解析配置文件...", Color.Green, True)
        Dim ParseData = File.ReadAllBytes(filePath)
        ' Pads the data to a multiple of four bytes with zeros. A 10-byte file gives m = 2, so two
        ' zero bytes are added for 12 in total. An empty file has m = 0 and stays empty, which the
        ' check below reports.
        Dim m = ParseData.Length Mod 4
        If m = 0 Then
            _ParseConfigData = ParseData
        Else
            Dim bData = New Byte(3 - m) {}
            Dim bHeads As New List(Of Byte)
            bHeads.AddRange(ParseData)
            bHeads.AddRange(bData)
            _ParseConfigData = bHeads.ToArray
        End If
        If _ParseConfigData.Length = 0 Then
            StateLabelConfig($"配置文件为空", Color.Blue, True)
        Else
            StateLabelConfig($"配置文件解析完成", Color.Green, True)
        End If
        Console.WriteLine($"解析dat文件：{BitConverter.ToString(ParseData)}")
    End Sub

    Private Sub StateLabel(text As String, color As Color, flg As Boolean)

        ' A call from a thread other than the UI thread is run again on the UI thread through
        ' Invoke, which waits until the controls are updated. flg enables or disables
        ' BtnUpdateFile.
        If Me.InvokeRequired Then
            Dim d As New Delegate_StateLabel_Change(AddressOf StateLabel)
            Me.Invoke(d, text, color, flg)
        Else
            TSSLbl1.ForeColor = color
            TSSLbl1.Text = text
            BtnUpdateFile.Enabled = flg
        End If
    End Sub

    Private Sub StateLabelConfig(text As String, color As Color, flg As Boolean)

        ' Works like StateLabel, but flg drives Button36. Both write to the shared TSSLbl1, so the
        ' latest message from either one is shown.
        If Me.InvokeRequired Then
            Dim d As New Delegate_StateLabelConfig_Change(AddressOf StateLabelConfig)
            Me.Invoke(d, text, color, flg)
        Else
            TSSLbl1.ForeColor = color
            TSSLbl1.Text = text
            Button36.Enabled = flg
        End If
    End Sub

    Private Sub InitMatchingGridInfo()
        ' Column 0 shows row numbers, so headers and settings start at column 1. Column 1 is a
        ' checkbox, column 2 is 70 wide and the rest are 130 wide.
        GrdMatching.DisplayRowNumber = True
        GrdMatching.Cols = _colsMatching.Length
        GrdMatching.Rows = 1
        Dim cell_t As Cell

        For i As Integer = 1 To GrdMatching.Cols - 1
            '标题部分
            cell_t = GrdMatching.Cell(0, i)
            cell_t.Text = _colsMatching(i)
            cell_t.BackColor = System.Drawing.Color.LightGray
            cell_t.ForeColor = System.Drawing.Color.Blue
            cell_t.Font = New Font("Arial", 9, FontStyle.Bold)
            cell_t = Nothing


            Dim column_t As Column = GrdMatching.Column(i)

            '设置单元格属性
            If i = 1 Then

                column_t.CellType = CellTypeEnum.CheckBox
                column_t.Alignment = AlignmentEnum.ExCenter
                column_t.Width = 40

            ElseIf i = 2 Then

                column_t.Alignment = AlignmentEnum.ExCenter
                column_t.Width = 70

            Else
                column_t.Alignment = AlignmentEnum.ExCenter
                column_t.Width = 130

            End If

            column_t = Nothing
        Next

        GrdMatching.SelectionMode = SelectionModeEnum.ExByRow

        ' Adds one checked row per entry of _matchingType, with the type name in column 2. Data
        ' rows start at 1 because row 0 is the header.
        GrdMatching.Rows += _matchingType.Length
        For k As Integer = 1 To _matchingType.Length
            GrdMatching.Cell(k, 1).Text = 1
            GrdMatching.Cell(k, 2).Text = _matchingType(k - 1)

        Next
        ' With n = _matchingType.Length, the last row is unchecked and its checkbox locked. Rows
        ' n−1 and n−2 have columns 2–4 locked, and row n−2 also has its checkbox locked. n must be
        ' at least 3, or row n−2 would fall on the header.
        GrdMatching.Cell(_matchingType.Length, 1).Text = 0
        GrdMatching.Cell(_matchingType.Length, 1).Locked = True

        GrdMatching.Cell(_matchingType.Length - 2, 1).Locked = True
        GrdMatching.Cell(_matchingType.Length - 1, 3).Locked = True
        GrdMatching.Cell(_matchingType.Length - 2, 3).Locked = True
        GrdMatching.Cell(_matchingType.Length - 1, 4).Locked = True
        GrdMatching.Cell(_matchingType.Length - 2, 4).Locked = True
        GrdMatching.Cell(_matchingType.Length - 1, 2).Locked = True
        GrdMatching.Cell(_matchingType.Length - 2, 2).Locked = True
    End Sub
    ''' <summary>
    ''' Checks every checked row except the last, since k stops at n−1, comparing column 3 with
    ''' column 4. The first mismatch marks Button28 red with string 92 and returns False. True means
    ''' no checked row was mismatched.
    ''' </summary>
    Private Function UpdateMatching() As Boolean
        Dim MatchingFlag As Boolean
        For k As Integer = 1 To _matchingType.Length - 1
            If GrdMatching.Cell(k, 1).Text = 1 Then
                Dim Roomid = GrdMatching.Cell(k, 3).Text
                Dim Mcus = GrdMatching.Cell(k, 4).Text
                MatchingFlag = GetMatchingCheck(Roomid, Mcus)
                If MatchingFlag Then
                    Button28.ForeColor = Color.Red
                    Button28.Text = $"{LanguageData.StringList(92)}"
                    Return False
                End If
            End If
        Next

        Return True
    End Function


    ''' <summary>
    ''' Compares column 29 of the given host row with the MCU model from the most recent HEX load.
    ''' </summary>
    Private Function UpdateMatching(rowid As Integer) As Boolean
        Dim MatchingFlag As Boolean = GetMatchingCheck(GrdRCUHost.Cell(rowid, 29).Text, _Mcus)
        If (MatchingFlag) Then
            Button28.ForeColor = Color.Red
            Button28.Text = $"{LanguageData.StringList(92)}"
            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' 升级文件与服务器sqlite文件比对
    ''' </summary>
    Private Function GetMatchingCheck(hosts As String, hexdeal As String) As Boolean
        ' Returns True only for a mismatch, where both values are non-blank and differ, so a blank
        ' on either side counts as a match. String.Compare without an ignore-case flag is
        ' case-sensitive, and Option Compare Text does not affect it, so "abc" and "ABC" do not
        ' match.
        If String.IsNullOrWhiteSpace(hosts) Then Return False
        If String.IsNullOrWhiteSpace(hexdeal) Then Return False
        If String.Compare(hosts, hexdeal) = 0 Then Return False
        Return True
    End Function

    '全选按钮
    Private Sub CheckBox12_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox12.CheckedChanged
        Dim c As Integer
        If CheckBox12.Checked Then
            c = 1
        Else
            c = 0
        End If
        ' Row 0 is the header, so only rows 1 to Rows−1 are set. Column 1 holds "1" for checked
        ' and "0" for unchecked, which is the form CheckedCount reads back.
        For r = 1 To GrdRCUHost.Rows - 1
            GrdRCUHost.Cell(r, 1).Text = $"{c}"
        Next
    End Sub

    '选中行数
    Private Function CheckedCount() As Integer
        Dim cc As Integer = 0
        For r = 1 To GrdRCUHost.Rows - 1
            If GrdRCUHost.Cell(r, 1).Text = "1" Then cc += 1
        Next
        Return cc
    End Function

    '选中行数
    Private Function CheckedCount(flag As Boolean) As List(Of Integer)
        ' Returns the indices of the checked rows in ascending order. FirmwareUpdate uses their
        ' count and the first index.
        Dim ccLst As List(Of Integer) = New List(Of Integer)
        For r = 1 To GrdRCUHost.Rows - 1
            If GrdRCUHost.Cell(r, 1).Text = "1" Then ccLst.Add(r)
        Next
        Return ccLst
    End Function

    Private Sub BtnUpdateFile_Click(sender As Object, e As EventArgs) Handles BtnUpdateFile.Click
        _UpgradeType = False
        FirmwareUpdate()
    End Sub


    '更新固件需要显示 界面提示 升级的项目数量（已升级/剩余）
    Private Sub FirmwareUpdate()
        Dim cc As List(Of Integer)
        Dim buffer = 0
        ' Passes 0 to ChangePrgAirBurnValue before any check runs.
        ChangePrgAirBurnValue(buffer)
        cc = CheckedCount(False)
        _upgradeSum = cc.Count

        ' Comparing a String with Nothing using = treats Nothing as an empty string, so an empty
        ' TextBox7 also stops the upgrade here.
        If TextBox7.Text = Nothing Then
            MsgBox($"{LanguageData.StringList(211)}！")
            Exit Sub
        End If

        If _upgradeSum = 0 Then
            MsgBox($"{LanguageData.StringList(208)}！")
            Exit Sub
        End If

        '升级数量限制
        If _upgradeSum > _upgradeMaxCount Then
            MsgBox($"超出最大升级 {_upgradeMaxCount} 个数。请重试！")

            Exit Sub
        End If

        ' Only the first checked row's column 29 is compared with _Mcus here.
        If Not UpdateMatching(cc(0)) Then
            MsgBox($"{GrdRCUHost.Cell(cc(0), 29).Text}, {_Mcus} 不匹配")
            Exit Sub
        Else
            Button28.ForeColor = Color.Green
            Button28.Text = $"{LanguageData.StringList(91)}"
            Button25.Enabled = False
        End If
        ' The success counter is reset and displayed before the worker starts, so the display
        ' begins at 0/_upgradeSum.
        _upgradeCount = 0
        TSSUpgradeCount.ForeColor = Color.Green
        TSSUpgradeCount.Text = $"升级成功个数：{_upgradeCount}/{_upgradeSum}"
        ' StartUpdate runs on its own thread and receives True as its argument. Control updates
        ' from that thread have to go through Invoke, as StateLabel does.
        _IssuedUpgradeThread = New Thread(AddressOf StartUpdate)
        _IssuedUpgradeThread.Start(True)

    End Sub

    ''' <summary>
    ''' Compares the third underscore-separated part of the file name with a short form of
    ''' launcherver, ignoring case. If launcherver ends in two digits, the short form is its first
    ''' character plus that number without a leading zero, so "L1-05" gives "L5"; otherwise the
    ''' short form is "L2". An empty launcherver always matches. launcherver needs at least two
    ''' characters, and the file name needs at least three parts.
    ''' </summary>
    Public Function CompareVersions(filename As String, launcherver As String) As Boolean
        Dim filenames = filename.Split("_")
        If String.IsNullOrEmpty(launcherver) Then
            Return True
        End If
        'L5非数字升级包
        Dim launcherVers As String
        If IsNumeric(launcherver.Substring(launcherver.Length - 2, 2)) Then
            launcherVers = $"{launcherver.Substring(0, 1)}{CInt(launcherver.Substring(launcherver.Length - 2, 2))}"
        Else
            launcherVers = $"L2"
        End If
        If launcherVers.ToLower().Equals(filenames(2).ToLower()) Then
            Return True
        End If
        Return False
    End Function

#End Region


End Class
