' Stand-in for NordaVik's sign-in, cloud and back-office HTTP APIs on this machine (not the real services).
' Usage: mono NordaVikServer.exe [port]   (default 8090; accounts.json and data.json beside the exe)
Module Program
    Private Accounts As JObject
    Private Data As JObject
    Private DataPath As String
    Private ReadOnly Handlers As New Dictionary(Of String, Func(Of NameValueCollection, JToken, Object))(StringComparer.OrdinalIgnoreCase)

    Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8090)
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Accounts = JObject.Parse(File.ReadAllText(Path.Combine(dir, "accounts.json")))
        DataPath = Path.Combine(dir, "data.json")
        Data = JObject.Parse(File.ReadAllText(DataPath))
        Handlers("/OTApi/Login") = AddressOf Login
        Handlers("/api/LoadRoomTypeModalsWithPage") = AddressOf LoadRoomTypeModals
        Handlers("/api/Partner/SaveRoomTypeModal") = AddressOf SaveRoomTypeModal
        Handlers("/api/UploadRoomTypeModal") = AddressOf UploadRoomTypeModal
        Handlers("/api/Partner/LoadEnergySaving") = AddressOf LoadEnergySaving
        Handlers("/api/Partner/SaveEnergySaving") = AddressOf SaveEnergySaving
        Handlers("/api/GetHotelList") = AddressOf GetHotelList
        Handlers("/api/GetHostList") = AddressOf GetHostList
        Handlers("/api/GetRoomTypeList") = AddressOf GetRoomTypeList
        Handlers("/api/SetHostMAC") = AddressOf SetHostMAC
        Handlers("/api/AllocationBarCode") = AddressOf AllocationBarCode
        Dim listener As New HttpListener()
        listener.Prefixes.Add($"http://127.0.0.1:{port}/")
        listener.Prefixes.Add($"http://localhost:{port}/")
        listener.Start()
        Console.WriteLine($"NordaVikServer stand-in on http://127.0.0.1:{port}/")
        Do
            Serve(listener.GetContext())
        Loop
    End Sub

    ' Parameters come from the query string and a form or JSON-object body; a JSON body is also passed whole.
    Private Sub Serve(ctx As HttpListenerContext)
        Dim reply As Object
        Try
            Dim body As String = New StreamReader(ctx.Request.InputStream, Encoding.UTF8).ReadToEnd().Trim()
            Dim p As New NameValueCollection(ctx.Request.QueryString)
            Dim json As JToken = Nothing
            If body.StartsWith("{") OrElse body.StartsWith("[") Then
                json = JToken.Parse(body)
                If TypeOf json Is JObject Then
                    For Each prop In CType(json, JObject).Properties()
                        p(prop.Name) = prop.Value.ToString()
                    Next
                End If
            Else
                For Each pair In body.Split("&"c)
                    Dim kv = pair.Split(New Char() {"="c}, 2)
                    If kv(0) <> "" Then p(Unescape(kv(0))) = If(kv.Length > 1, Unescape(kv(1)), "")
                Next
            End If
            Dim handler As Func(Of NameValueCollection, JToken, Object) = Nothing
            If Handlers.TryGetValue(ctx.Request.Url.AbsolutePath, handler) Then
                reply = handler(p, json)
            Else
                ctx.Response.StatusCode = 404
                reply = Result(False, "unknown path " & ctx.Request.Url.AbsolutePath)
            End If
        Catch ex As Exception
            ctx.Response.StatusCode = 500
            reply = Result(False, ex.Message)
        End Try
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(reply))
        ctx.Response.ContentType = "application/json; charset=utf-8"
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
        Console.WriteLine($"{ctx.Request.HttpMethod} {ctx.Request.Url.AbsolutePath} {ctx.Response.StatusCode}")
    End Sub

    Private Function Unescape(s As String) As String
        Return Uri.UnescapeDataString(s.Replace("+", " "))
    End Function

    Private Function Result(ok As Boolean, text As Object) As Object
        Return New With {.IsSuccess = ok, .Result = text}
    End Function

    Private Function Items(name As String) As JArray
        If Data(name) Is Nothing Then Data(name) = New JArray()
        Return CType(Data(name), JArray)
    End Function

    Private Function Field(o As JToken, name As String) As String
        Return If(CType(o, JObject).GetValue(name, StringComparison.OrdinalIgnoreCase)?.ToString(), "")
    End Function

    Private Function Find(list As String, ParamArray pairs As String()) As IEnumerable(Of JToken)
        Return Items(list).Where(Function(o) Enumerable.Range(0, pairs.Length \ 2).All(Function(i) Field(o, pairs(2 * i)) = pairs(2 * i + 1)))
    End Function

    ' The room type with this ID; one the data file lacks is added.
    Private Function RoomType(id As String) As JObject
        Dim rt = TryCast(Find("roomTypes", "ID", id).FirstOrDefault(), JObject)
        If rt Is Nothing Then
            rt = New JObject From {{"ID", id}, {"HotelID", ""}, {"Code", ""}, {"Name", ""}}
            Items("roomTypes").Add(rt)
        End If
        Return rt
    End Function

    Private Sub Save()
        File.WriteAllText(DataPath, "// Data of the NordaVikServer stand-in: hotels, room types with their circuits (Modals), hosts, room network settings." & vbLf & Data.ToString())
    End Sub

    ' Uid/Pwd/appid form -> LoginReturn: Status 200 with the account's AccountAuth, or a refusal with its message.
    Private Function Login(p As NameValueCollection, json As JToken) As Object
        Dim acc = TryCast(Accounts(p("Uid") & ""), JObject)
        If acc Is Nothing OrElse Field(acc, "Pwd") <> p("Pwd") Then
            Return New With {.Status = 401, .Message = "账号或密码错误", .Data = CObj(Nothing)}
        End If
        Return New With {.Status = 200, .Message = "登录成功", .Data = acc("Data")}
    End Function

    ' roomTypeID -> RoomDeviceResponse (total, rows): the circuits last saved for the room type.
    Private Function LoadRoomTypeModals(p As NameValueCollection, json As JToken) As Object
        Dim rows = If(TryCast(Find("roomTypes", "ID", p("roomTypeID")).FirstOrDefault()?("Modals"), JArray), New JArray())
        Return New With {.total = rows.Count, .rows = rows}
    End Function

    ' JSON list of SaveRoomTypeModal -> replaces the circuits of each roomTypeID named in it.
    Private Function SaveRoomTypeModal(p As NameValueCollection, json As JToken) As Object
        For Each grp In CType(json, JArray).Children(Of JObject)().GroupBy(Function(m) Field(m, "roomTypeID"))
            For Each m In grp
                m("TypeName") = Field(m, "type")
            Next
            RoomType(grp.Key)("Modals") = New JArray(grp)
        Next
        Save()
        Return Result(True, "保存成功")
    End Function

    ' JSON list of a room type's reporting scenario -> kept in data.json under "reports".
    Private Function UploadRoomTypeModal(p As NameValueCollection, json As JToken) As Object
        Items("reports").Add(New JObject From {{"Time", Date.Now.ToString("yyyy-MM-dd HH:mm:ss")}, {"Data", json}})
        Save()
        Return Result(True, "上传成功")
    End Function

    ' roomTypeID -> {IsSuccess, Result}: the energy-saving settings last saved for the room type, or null.
    Private Function LoadEnergySaving(p As NameValueCollection, json As JToken) As Object
        Return Result(True, Find("roomTypes", "ID", p("roomTypeID")).FirstOrDefault()?("EnergySaving"))
    End Function

    ' JSON object (roomTypeID, delay, offLoops, ...) -> kept as the room type's energy-saving settings.
    Private Function SaveEnergySaving(p As NameValueCollection, json As JToken) As Object
        RoomType(p("roomTypeID"))("EnergySaving") = json
        Save()
        Return Result(True, "保存成功")
    End Function

    ' [code] -> BackstageHotelListResultBLL
    Private Function GetHotelList(p As NameValueCollection, json As JToken) As Object
        Return Result(True, If(String.IsNullOrEmpty(p("code")), Items("hotels"), Find("hotels", "Code", p("code"))))
    End Function

    ' code -> BackstageHostListResultBLL: the hosts (rooms) of the hotel.
    Private Function GetHostList(p As NameValueCollection, json As JToken) As Object
        Dim hotel = Find("hotels", "Code", p("code") & "").FirstOrDefault()
        If hotel Is Nothing Then Return Result(False, New JArray())
        Return Result(True, Find("hosts", "HotelID", Field(hotel, "ID")))
    End Function

    ' code -> BackstageRoomTypeListResultBLL: the hotel's room types with their circuits.
    Private Function GetRoomTypeList(p As NameValueCollection, json As JToken) As Object
        Dim hotel = Find("hotels", "Code", p("code") & "").FirstOrDefault()
        If hotel Is Nothing Then Return Result(False, New JArray())
        Return Result(True, Find("roomTypes", "HotelID", Field(hotel, "ID")))
    End Function

    ' code, roomNumber, mac -> BackstageSetHostMACBLL; an empty mac unbinds, a MAC bound elsewhere is refused.
    Private Function SetHostMAC(p As NameValueCollection, json As JToken) As Object
        Dim hotel = Find("hotels", "Code", p("code") & "").FirstOrDefault()
        If hotel Is Nothing Then Return Result(False, "项目不存在")
        Dim host = Find("hosts", "HotelID", Field(hotel, "ID"), "RoomNumber", p("roomNumber") & "").FirstOrDefault()
        If host Is Nothing Then Return Result(False, "房号不存在")
        Dim mac As String = (p("mac") & "").Trim()
        Dim other = Items("hosts").FirstOrDefault(Function(h) h IsNot host AndAlso mac <> "" AndAlso Field(h, "MAC").ToUpper() = mac.ToUpper())
        If other IsNot Nothing Then Return Result(False, $"MAC已绑定 {Field(other, "HotelName")} 房号 {Field(other, "RoomNumber")}")
        host("MAC") = mac
        host("MACBindDate") = If(mac = "", "", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        Save()
        Return Result(True, If(mac = "", "解绑成功", "绑定成功"))
    End Function

    ' roomNumber, hotelID -> APIRoomNode: the room's network settings (IPType, IP, SubnetMask, ...).
    Private Function AllocationBarCode(p As NameValueCollection, json As JToken) As Object
        Return Result(True, Find("rooms", "HotelID", p("hotelID") & "", "RoomNumber", p("roomNumber") & ""))
    End Function
End Module
