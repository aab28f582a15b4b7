Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography

''' <summary>
''' C系列配置工具的全局数据与公用函数
''' </summary>
Public Module FunctionModule
    '界面文本，StringList(i) 为 MultiLanguageDAL.StringEnum 第 i 项
    Public LanguageData As MultiLanguageDAL = MultiLanguageDAL.DeserializeFormXml(Of MultiLanguageDAL)(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Language", "Chinese.xml"))

    Public _userNames As String
    ''' <summary>
    ''' Replaced by a new table, not cleared, on each SetLoginData call, so code holding the old
    ''' table keeps the previous login's rows.
    ''' </summary>
    Public _userData As New DataTable
    ''' <summary>
    ''' Keys run 0, 1, 2… because SetLoginData uses the current Count as each new key.
    ''' </summary>
    Public _loginData As New Dictionary(Of Integer, UserInfoListDAL)
    Public _authorityInfo As New Dictionary(Of Integer, Integer)
    Public _projectNumber As String
    Public _HotelName As String
    Public _hotelListData As New Dictionary(Of String, BackstageHotelListBLL)   '键为项目编码
    Public _roomTypeListData As New Dictionary(Of Integer, BackstageRoomTypeListBLL)
    Public _hostListData As New Dictionary(Of String, BackstageHostListBLL)     '键为序号 "0"、"1"…
    Public _SqlServer As New SqlServerDAL
    ''' <summary>
    ''' All six flags start False until set elsewhere.
    ''' </summary>
    Public _connectStatus, _isNetWork, _isSerialPort, _isSendByUdp, _isMACUnbundle, _isMACRetry As Boolean
    Public _RemoteIP As IPAddress = IPAddress.Broadcast
    Public _RemotePort As Integer = 3341
    Public _localIP As String
    Public _localPort As Integer
    Public _setResult As String

    '登录数据：_userData 的列同 SqlServerDAL.GetUserInfo，_loginData 每项为一家酒店的一项权限
    Public Sub SetLoginData(account As String, auth As AccountAuth)
        ' Replaces both collections rather than merging, so a second login leaves none of the
        ' first login's entries.
        _userNames = account
        _loginData.Clear()
        _userData = New DataTable
        ' Only the Code column is typed Integer, so h.Code must convert to an integer when the row
        ' is added; every other column holds strings.
        For Each c In {"Id", "Uid", "Pwd", "CreateTime", "AuthorityId", "AuthorityName", "HotelId", "Name", "Code", "GroupId", "Name1"}
            _userData.Columns.Add(c, If(c = "Code", GetType(Integer), GetType(String)))
        Next
        For Each g In auth.HotelData
            For Each h In g.Hotels
                For Each a In h.Auth
                    ' One entry and one row per hotel authority, e.g. two groups of one hotel with
                    ' three authorities each give six entries with keys 0 to 5.
                    _loginData.Add(_loginData.Count, New UserInfoListDAL With {.HotelGroupsName = g.HotelGroupsName, .Code = h.Code, .HotelName = h.HotelName, .AuthorityId = a.AuthorityId, .AuthotypeId = a.AuthotypeId})
                    ' Id, Pwd and CreateTime stay empty because the login data carries none of
                    ' them.
                    _userData.Rows.Add(Nothing, account, Nothing, Nothing, a.AuthorityId, a.AuthorityName, h.HotelId, h.HotelName, h.Code, g.HotelGroupsId, g.HotelGroupsName)
                Next
            Next
        Next
    End Sub

    Public Function ByteToString(data As Byte()) As String
        If data Is Nothing Then Return String.Empty
        ' For example {&H0A, &HFF} gives "0A FF"; an empty array also gives an empty string.
        Return BitConverter.ToString(data).Replace("-", " ")
    End Function

    '两字节，低字节在前
    Public Function IntToByteHB(value As Integer) As Byte()
        ' Bits above the low 16 are dropped, e.g. 258 gives {2, 1}, and 65536 gives {0, 0}.
        Return {CByte(value And &HFF), CByte((value >> 8) And &HFF)}
    End Function

    '两字节，高字节在前
    Public Function IntToByteLB(value As Integer) As Byte()
        Return {CByte((value >> 8) And &HFF), CByte(value And &HFF)}
    End Function

    Public Function GetBlocks(data As Byte(), blockSize As Integer) As Integer
        ' Rounds up, so 1025 bytes in 512-byte blocks gives 3; a blockSize of 0 throws
        ' DivideByZeroException.
        Return (data.Length + blockSize - 1) \ blockSize
    End Function

    Public Function GetRandomPort() As Integer
        Using s As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
            ' Port 0 makes the system pick a free port; the socket closes at the end of Using, so
            ' the number is only free at that moment.
            s.Bind(New IPEndPoint(IPAddress.Any, 0))
            Return CType(s.LocalEndPoint, IPEndPoint).Port
        End Using
    End Function

    Public Function GetLocalIp() As List(Of IPAddress)
        ' Only IPv4 addresses are kept; the list is empty when the host has none.
        Return Dns.GetHostAddresses(Dns.GetHostName()).Where(Function(a) a.AddressFamily = AddressFamily.InterNetwork).ToList()
    End Function

    Public Function GetDataMd5Byte(data As Byte()) As Byte()
        Using md5Hash As MD5 = MD5.Create()
            ' Always 16 bytes for any input, including an empty array.
            Return md5Hash.ComputeHash(data)
        End Using
    End Function

    'MAC 比较，忽略分隔符与大小写
    Public Function GetComparison(mac1 As String, mac2 As String) As Boolean
        Dim norm = Function(s As String) If(s, "").Replace("-", "").Replace(":", "").Replace(" ", "").ToUpper()
        ' An empty or Nothing first address never matches, even when the second is empty too.
        Return norm(mac1) <> "" AndAlso norm(mac1) = norm(mac2)
    End Function

    Public Function FromUnixTime(seconds As Long, timeZone As Integer) As DateTime
        ' The result's Kind is Unspecified; e.g. 3600 seconds with timeZone 8 gives nine hours
        ' past the epoch.
        Return New DateTime(1970, 1, 1).AddSeconds(seconds).AddHours(timeZone)
    End Function

    Public Function GetAddressToBytes(ip As String) As Byte()
        ' An IPv4 string gives four bytes in written order; an unparsable string throws
        ' FormatException.
        Return IPAddress.Parse(ip).GetAddressBytes()
    End Function

    Public Function GetPortToBytes(port As String) As Byte()
        ' CInt throws on non-numeric text, and the two bytes come out low byte first.
        Return IntToByteHB(CInt(port))
    End Function

    Public Function GetMQTTSingleByte(data As Byte()) As Byte()
        ' The two-byte length prefix is low byte first, so a 300-byte payload gets {&H2C, &H01}.
        Return IntToByteHB(data.Length).Concat(data).ToArray()
    End Function

    'CRC-16/MODBUS，低字节在前（同逻辑表编译）
    Public Function GetCRC16CheckSum(dataBuff As Byte(), length As Integer) As Byte()
        ' The length argument lets a caller checksum only the leading part of the buffer.
        Return New TableCompile().GetCRC16CheckSum(dataBuff, length)
    End Function

    '十六进制文本转字节
    Public Function GetStringToDataByte(data As String) As Byte()
        ' An odd trailing character is ignored, e.g. "0A1" gives one byte; a non-hex pair throws
        ' FormatException.
        Dim bytes(data.Length \ 2 - 1) As Byte
        For i As Integer = 0 To bytes.Length - 1
            bytes(i) = Convert.ToByte(data.Substring(i * 2, 2), 16)
        Next
        Return bytes
    End Function

    Public Function GetNetworkInfoIsLegal(value As String, name As String) As Boolean
        Dim n As Integer
        ' Tests a single value in 0–255, so "256", "-1" or blank text shows the message and
        ' returns False.
        If Integer.TryParse(value, n) AndAlso n >= 0 AndAlso n <= 255 Then Return True
        MsgBox($"{name}不合法：{value}")
        Return False
    End Function

    Public Sub SendSocketData(csb As CommSocketBLL, data As Byte(), remoteEP As IPEndPoint)
        ' No error handling here, so a SocketException reaches the caller.
        csb.Sockets.SendTo(data, remoteEP)
    End Sub

    '机型测试数据：帧类型、命令、协议版本、设备序号，后接数据
    Public Function FillTestDatabuff(frameType As Byte, command As Byte, protocolV As Byte, deviceSN As Byte, Optional data As Byte() = Nothing) As Byte()
        ' With no data the result is only the four header bytes.
        Return New Byte() {frameType, command, protocolV, deviceSN}.Concat(If(data, New Byte() {})).ToArray()
    End Function

    '串口帧：AA 55，总长度(低字节在前)，命令，数据，CRC16
    Public Function FillModelsSerialPortTest(cmd As Byte, data As Byte()) As Byte()
        Dim frame As New List(Of Byte) From {&HAA, &H55, 0, 0, cmd}
        frame.AddRange(data)
        ' The length counts the whole frame including the two CRC bytes still to come, e.g. three
        ' data bytes give 5 + 3 + 2 = 10.
        Dim len As Byte() = IntToByteHB(frame.Count + 2)
        frame(2) = len(0) : frame(3) = len(1)
        ' The CRC covers every byte before it, header and length included.
        frame.AddRange(GetCRC16CheckSum(frame.ToArray(), frame.Count))
        Return frame.ToArray()
    End Function

    '加载后台酒店列表
    Public Sub InitHostsInfo()
        Try
            ' If Post throws, the Clear below is skipped and the previous list stays.
            Dim res = RoomControlSystemAPI.Post(Of BackstageHotelListResultBLL)("/api/GetHotelList", "")
            _hotelListData.Clear()
            For Each hotel In res.Result
                ' Indexer assignment, so a repeated code keeps the later hotel rather than
                ' throwing.
                _hotelListData(hotel.Code) = hotel
            Next
        Catch ex As Exception
            Console.WriteLine($"获取酒店列表失败：{ex.Message}")
        End Try
    End Sub

    Private Function QueryBackstage(Of T)(path As String, code As String, creatDate As String, Optional extra As String = "") As T
        ' Nothing becomes an empty string before escaping; extra is appended as given, so it must
        ' begin with "&" and be escaped already.
        Return RoomControlSystemAPI.Post(Of T)(path, $"Code={Uri.EscapeDataString(If(code, ""))}&CreatDate={Uri.EscapeDataString(If(creatDate, ""))}{extra}")
    End Function

    Public Function DealRoomTypeListInterfaceInfo(code As String, creatDate As String) As Boolean
        Try
            Dim res = QueryBackstage(Of BackstageRoomTypeListResultBLL)("/api/GetRoomTypeList", code, creatDate)
            ' A failed reply returns before Clear, leaving the previous room types in place.
            If Not res.IsSuccess Then Return False
            _roomTypeListData.Clear()
            For i As Integer = 0 To res.Result.Count - 1
                ' Keys are the zero-based positions in the reply.
                _roomTypeListData.Add(i, res.Result(i))
            Next
            Return True
        Catch ex As Exception
            Console.WriteLine($"获取房型列表失败：{ex.Message}")
            Return False
        End Try
    End Function

    Public Function DealHostListInterfaceInfo(code As String, creatDate As String) As Boolean
        Try
            Dim res = QueryBackstage(Of BackstageHostListResultBLL)("/api/GetHostList", code, creatDate)
            If Not res.IsSuccess Then Return False
            _hostListData.Clear()
            For i As Integer = 0 To res.Result.Count - 1
                ' Keys are the positions written as strings, matching the "0", "1"… keys the field
                ' comment describes.
                _hostListData.Add(CStr(i), res.Result(i))
            Next
            Return True
        Catch ex As Exception
            Console.WriteLine($"获取主机列表失败：{ex.Message}")
            Return False
        End Try
    End Function

    '绑定房间 MAC（mac 为空即解绑），失败原因写入 _setResult
    Public Function DealSetHostMACInterfaceInfo(code As String, creatDate As String, roomNumber As String, mac As String) As Boolean
        Try
            Dim res = QueryBackstage(Of BackstageSetHostMACBLL)("/api/SetHostMAC", code, creatDate, $"&RoomNumber={Uri.EscapeDataString(If(roomNumber, ""))}&MAC={Uri.EscapeDataString(If(mac, ""))}")
            ' Set on success as well, so _setResult always holds the latest reply or error
            ' message.
            _setResult = res.Result
            Return res.IsSuccess
        Catch ex As Exception
            _setResult = ex.Message
            Return False
        End Try
    End Function
End Module
