' Applies a user's hotel and permission levels to the configuration form, and fills its room and
' network fields from the hotel's room data. InitAuthorityInfo picks the current project from the
' login data or the saved settings. Each public *Auth method maps a permission level to a private
' routine that shows or hides one group of controls. The room-type and room-number combo boxes
' feed each other through their handlers and the Query* routines, and a chosen room's network
' settings land in the IP text boxes. Outgoing test frames go over UDP when a connection is up and
' over the serial port otherwise. With Option Compare Text, every string "=" below ignores case,
' including room-number and user-name matches.
Option Compare Text
Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets
Imports DevComponents.DotNetBar
Imports DevComponents.Editors
Imports ARSoft.Tools.Net.Dns

Partial Public Class FrmCSeriesConfig
    Inherits Form

    ''' <summary>
    ''' Gathers the distinct hotel codes in _loginData. Exactly one code makes that hotel current.
    ''' Otherwise, a returning user with the same saved name (case-insensitive) gets the last
    ''' project from My.Settings, which the user-switch handler writes. Anyone else gets placeholder
    ''' text, project "0000" and an emptied _authorityInfo. Empty login data counts zero codes, so
    ''' it falls through to the last two branches.
    ''' </summary>
    Private Sub InitAuthorityInfo()
        FrmHotelList.AddAuthorityInfo()
        If _projectNumber Is Nothing Then
            _projectNumber = LanguageData.StringList(18)
        End If
        If _HotelName Is Nothing Then
            _HotelName = LanguageData.StringList(19)
        End If
        Dim checkHotl As New Dictionary(Of String, String)
        ' The first hotel name seen for each code is kept, so repeated codes add nothing.
        For i = 0 To _loginData.Values.Count() - 1
            If Not checkHotl.ContainsKey(_loginData.Values(i).Code) Then
                checkHotl.Add(_loginData.Values(i).Code, _loginData.Values(i).HotelName)
            End If
        Next
        ' With a single code, every entry has that code, so entry 0 is as good as any.
        If checkHotl.Count = 1 Then
            _projectNumber = _loginData.Values(0).Code
            _HotelName = _loginData.Values(0).HotelName
            LblUserNames.Text = String.Format("{0}：{1}-{2}  | {3} {4}！    ", LanguageData.StringList(17), _
                                  _projectNumber, _HotelName, _userNames, LanguageData.StringList(20))

            TextBox9.Text = _projectNumber
            FrmHotelList.AddAuthorityInfo()
        ElseIf My.Settings.UserName = _userNames Then
            LblUserNames.Text = String.Format("{0}：{1}-{2}  | {3} {4}！    ", LanguageData.StringList(17), _
                                 My.Settings.ProjectCode, My.Settings.CHotelName, _userNames, LanguageData.StringList(20))
            TextBox9.Text = My.Settings.ProjectCode

            _projectNumber = My.Settings.ProjectCode
            _HotelName = My.Settings.CHotelName
            FrmHotelList.AddLastTimeAuthorityInfo()
        Else
            LblUserNames.Text = String.Format("{0}：{1}-{2}  | {3} {4}！    ", LanguageData.StringList(17), _
                                  LanguageData.StringList(18), LanguageData.StringList(19), _userNames, LanguageData.StringList(20))

            TextBox9.Text = "0000"
            _authorityInfo.Clear()
        End If
        FrmHotelList.AddAuthorityInfo()
        FrmHotelList.AuthorityInfo(Me)
    End Sub


    ''' <summary>
    ''' AuthState is a string compared against numeric cases, so "2" matches Case 2. Any level other
    ''' than 2 or 3 hides the whole lock group.
    ''' </summary>
    Public Sub LockAuth(ByVal AuthState As String)
        Select Case AuthState
            Case 2
                LockReadOnlyAuth()
            Case 3
                LockReadWriteAuth()
            Case Else
                LockNoAuth()
        End Select
    End Sub
    ''' <summary>
    ''' Only CBoLock is changed here. CBoRoomLock and ComboBox13 keep whatever state an earlier call
    ''' left, so level 2 never hides them.
    ''' </summary>
    Private Sub LockReadOnlyAuth()
        AuthorityCheckBoxOperate(CBoLock, True)
    End Sub
    Private Sub LockReadWriteAuth()
        AuthorityCheckBoxOperate(CBoLock, True)
        AuthorityCheckBoxOperate(CBoRoomLock, True)
        AuthorityComboBoxOperate(ComboBox13, True)
    End Sub
    Private Sub LockNoAuth()
        AuthorityCheckBoxOperate(CBoLock, False)
        AuthorityCheckBoxOperate(CBoRoomLock, False)
        AuthorityComboBoxOperate(ComboBox13, False)
    End Sub

    ''' <summary>
    ''' Level 2 shows the two mandate check boxes, level 3 also shows the end-time box and the
    ''' picker, and any other level hides all four.
    ''' </summary>
    Public Sub AuthorizedTimeAuth(ByVal AuthState As String)
        Select Case AuthState
            Case 2
                AuthorizedTimeReadOnlyAuth()
            Case 3
                AuthorizedTimeReadWriteAuth()
            Case Else
                AuthorizedTimeNoAuth()
        End Select
    End Sub
    ''' <summary>
    ''' CBoMandateEndTime and DateTimePicker2 are left as they were, in the same way
    ''' LockReadOnlyAuth leaves the room lock alone.
    ''' </summary>
    Private Sub AuthorizedTimeReadOnlyAuth()
        AuthorityCheckBoxOperate(CBoMandateDate, True)
        AuthorityCheckBoxOperate(CBoMandateEnd, True)
    End Sub
    Private Sub AuthorizedTimeReadWriteAuth()
        AuthorityCheckBoxOperate(CBoMandateEndTime, True)
        AuthorityDateTimePickerOperate(DateTimePicker2, True)
        AuthorityCheckBoxOperate(CBoMandateDate, True)
        AuthorityCheckBoxOperate(CBoMandateEnd, True)
    End Sub
    Private Sub AuthorizedTimeNoAuth()
        AuthorityCheckBoxOperate(CBoMandateEndTime, False)
        AuthorityDateTimePickerOperate(DateTimePicker2, False)
        AuthorityCheckBoxOperate(CBoMandateDate, False)
        AuthorityCheckBoxOperate(CBoMandateEnd, False)
    End Sub

    ''' <summary>
    ''' Only level 5 reveals the room-state and season controls and the two upload buttons. Every
    ''' other level hides them.
    ''' </summary>
    Public Sub UpdateRoomStateSeasonAuth(ByVal AuthState As String)
        Select Case AuthState
            Case 5
                UpdateRoomStateSeasonReadWriteAuth()
            Case Else
                UpdateRoomStateSeasonNoAuth()
        End Select
    End Sub
    Private Sub UpdateRoomStateSeasonReadWriteAuth()
        BtnUpdateFile.Enabled = True
        BtnUpdateFile.Visible = True
        Button36.Enabled = True
        Button36.Visible = True

        AuthorityCheckBoxOperate(CBoRoomState, True)
        AuthorityComboBoxOperate(ComboBox15, True)
        AuthorityCheckBoxOperate(CBoSeason, True)
        AuthorityComboBoxOperate(ComboBox14, True)
        AuthorityComboBoxOperate(ComboBox18, True)
        AuthorityComboBoxOperate(ComboBox19, True)
        AuthorityComboBoxOperate(ComboBox20, True)
        AuthorityComboBoxOperate(ComboBox21, True)
        AuthorityComboBoxOperate(ComboBox22, True)
        AuthorityComboBoxOperate(ComboBox23, True)
        AuthorityComboBoxOperate(ComboBox24, True)
        AuthorityComboBoxOperate(ComboBox25, True)
        AuthorityComboBoxOperate(ComboBox26, True)
        AuthorityComboBoxOperate(ComboBox27, True)
        AuthorityComboBoxOperate(ComboBox28, True)
    End Sub
    Private Sub UpdateRoomStateSeasonNoAuth()
        BtnUpdateFile.Enabled = False
        BtnUpdateFile.Visible = False
        Button36.Enabled = False
        Button36.Visible = False
        AuthorityCheckBoxOperate(CBoRoomState, False)
        AuthorityComboBoxOperate(ComboBox15, False)
        AuthorityCheckBoxOperate(CBoSeason, False)
        AuthorityComboBoxOperate(ComboBox14, False)
        AuthorityComboBoxOperate(ComboBox18, False)
        AuthorityComboBoxOperate(ComboBox19, False)
        AuthorityComboBoxOperate(ComboBox20, False)
        AuthorityComboBoxOperate(ComboBox21, False)
        AuthorityComboBoxOperate(ComboBox22, False)
        AuthorityComboBoxOperate(ComboBox23, False)
        AuthorityComboBoxOperate(ComboBox24, False)
        AuthorityComboBoxOperate(ComboBox25, False)
        AuthorityComboBoxOperate(ComboBox26, False)
        AuthorityComboBoxOperate(ComboBox27, False)
        AuthorityComboBoxOperate(ComboBox28, False)
    End Sub

    ''' <summary>
    ''' Level 5 attaches TabPage12 to TabControl3 and shows the two radio buttons. Other levels
    ''' detach the page, which removes its tab from the strip.
    ''' </summary>
    Public Sub UpdateResearchManageAuth(ByVal AuthState As String)
        Select Case AuthState
            Case 5
                UpdateResearchManageAllowAuth()
            Case Else
                UpdateResearchManageBanAuth()
        End Select
    End Sub
    Private Sub UpdateResearchManageAllowAuth()
        ' Setting Parent re-adds the page as the last tab, and the caption is rewritten each time
        ' it is shown.
        TabPage12.Parent = TabControl3
        TabPage12.Text = "研发使用"
        RadioButton1.Visible = True
        RadioButton2.Visible = True
    End Sub
    ''' <summary>
    ''' Detaching both pages hides their tabs. UpdateBatchIssuedAuth can bring TabPage15 back, but
    ''' nothing here restores TabPage10.
    ''' </summary>
    Public Sub TabControl3Visible()
        TabPage10.Parent = Nothing
        TabPage15.Parent = Nothing
    End Sub
    Private Sub UpdateResearchManageBanAuth()
        TabPage12.Parent = Nothing
        RadioButton1.Visible = False
        RadioButton2.Visible = False
    End Sub

    Public Sub UpdateBatchIssuedAuth(ByVal AuthState As String)
        Select Case AuthState
            Case 5
                UpdateAllowBatchIssuedAuth()
            Case Else
                UpdateBanBatchIssuedAuth()
        End Select
    End Sub
    Private Sub UpdateAllowBatchIssuedAuth()
        TabPage15.Parent = TabControl3
    End Sub
    Private Sub UpdateBanBatchIssuedAuth()
        TabPage15.Parent = Nothing
    End Sub


    ''' <summary>
    ''' Hides the upload buttons and the lock, mandate, room-state and season controls in one pass,
    ''' whatever level was applied before. The combo boxes ComboBox18 to ComboBox28 are not
    ''' included.
    ''' </summary>
    Public Sub NoAuthority()

        BtnUpdateFile.Enabled = False
        BtnUpdateFile.Visible = False
        Button36.Enabled = False
        Button36.Visible = False
        AuthorityCheckBoxOperate(CBoLock, False)
        AuthorityCheckBoxOperate(CBoMandateEnd, False)
        AuthorityCheckBoxOperate(CBoMandateDate, False)
        AuthorityCheckBoxOperate(CBoRoomLock, False)
        AuthorityCheckBoxOperate(CBoMandateTimeSet, False)
        AuthorityCheckBoxOperate(CBoMandateEndTime, False)
        AuthorityComboBoxOperate(ComboBox13, False)
        AuthorityDateTimePickerOperate(DateTimePicker2, False)
        AuthorityCheckBoxOperate(CBoRoomState, False)
        AuthorityComboBoxOperate(ComboBox15, False)
        AuthorityCheckBoxOperate(CBoSeason, False)
        AuthorityComboBoxOperate(ComboBox14, False)
    End Sub

    ''' <summary>
    ''' Enabled and Visible always move together, so a control shown for a permission is also
    ''' usable.
    ''' </summary>
    Private Sub AuthorityCheckBoxOperate(ByVal checkbox As CheckBox, ByVal switchs As Boolean)
        checkbox.Enabled = switchs
        checkbox.Visible = switchs
    End Sub
    Private Sub AuthorityComboBoxOperate(ByVal combobox As ComboBox, ByVal switchs As Boolean)
        combobox.Enabled = switchs
        combobox.Visible = switchs
    End Sub
    Private Sub AuthorityDateTimePickerOperate(ByVal DateTimeP As DateTimePicker, ByVal switchs As Boolean)
        DateTimeP.Enabled = False
        DateTimeP.Visible = switchs
    End Sub

    Private Sub AuthorityLabelOperate(ByVal label As Label, ByVal switchs As Boolean)
        label.Enabled = switchs
        label.Visible = switchs
    End Sub
    ''' <summary>
    ''' The room-type list is rebuilt each time it drops down, using the project number shown in
    ''' TextBox9.
    ''' </summary>
    Private Sub ComboBox16_DropDown(sender As Object, e As EventArgs) Handles ComboBox16.DropDown
        Dim ProjectNumber2 As String = TextBox9.Text
        QueryProjectRoomType(ProjectNumber2)
    End Sub
    ''' <summary>
    ''' Runs on both text and selection changes, and also when QueryProjectRoomType or
    ''' QueryProjectRoomNumberType set ComboBox16. Choosing a real type empties the room-number list
    ''' so its next drop-down reloads it for that type. The "all" entry keeps the current list.
    ''' </summary>
    Private Sub ComboBox16_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox16.TextChanged, ComboBox16.SelectedIndexChanged

        If ComboBox16.Text = String.Format("{0}", LanguageData.StringList(201)) Then
        Else
            ComboBox17.Items.Clear()
        End If
        CBoRoomTpRemark.Checked = True
        If ComboBox16.Text.Contains("全部") Then
            CBoRoomNuRemark.Checked = False
            CBoRoomTpRemark.Checked = False
        End If

        CheckBox36.Checked = False
        ComboBox30.Items.Clear()
        TextBox63.Text = ""
        TextBox21.Text = ""
        Try
            ' Index 0 is always the "all" entry that QueryProjectRoomType inserts first, so its
            ' type ID is "0000".
            If ComboBox16.SelectedIndex = 0 Then
                TextBox21.Text = "0000"
            Else
                Dim roomTypeID As String = String.Empty

                Dim includesName As String = ComboBox16.Text
                ' Entries are looked up by the integers 0 to Count-1. The last entry whose name
                ' matches wins, and no match leaves TextBox21 empty.
                For i As Integer = 0 To _roomTypeListData.Keys.Count - 1
                    If includesName = _roomTypeListData(i).Name Then

                        roomTypeID = _roomTypeListData(i).ID
                    End If
                Next
                TextBox21.Text = roomTypeID
            End If
        Catch ex As Exception
            Console.WriteLine(String.Format("RoomType Error:{0}", ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' The room list is rebuilt on drop-down, filtered by the type text currently in ComboBox16.
    ''' </summary>
    Private Sub ComboBox17_DropDown(sender As Object, e As EventArgs) Handles ComboBox17.DropDown
        Dim projectNumber2 As String = TextBox9.Text
        Dim roomType As String = ComboBox16.Text
        QueryProjectRoomNumber(projectNumber2, roomType)
    End Sub
    ''' <summary>
    ''' Clears the network fields first, so a failed lookup below leaves them blank instead of
    ''' showing the previous room's values.
    ''' </summary>
    Private Sub ComboBox17_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox17.TextChanged, ComboBox17.SelectedIndexChanged
        Iptype_txt.Text = ""
        Loadip_txt.Text = ""
        IPMask_txt.Text = ""
        IPGateway_txt.Text = ""
        ServerIP_txt.Text = ""
        ipconfig_txt.Text = ""
        IpDns_txt.Text = ""
        IpPort_txt.Text = ""
        TextBox25.Text = ""
        ' With "all" selected, the room's own type is looked up. Writing ComboBox16.Text raises
        ' ComboBox16's handler, which clears this list, so the list is rebuilt for that type and
        ' the chosen number is written back.
        If ComboBox16.Text = String.Format("{0}", LanguageData.StringList(201)) Then
            Dim projectNumber2 As String = TextBox9.Text
            Dim roomNumber As String = ComboBox17.Text
            QueryProjectRoomNumberType(projectNumber2, roomNumber)

            QueryProjectRoomNumber(TextBox9.Text, ComboBox16.Text)
            ComboBox17.Text = roomNumber
        Else

            Dim projectNumber2 As String = TextBox9.Text
            Dim roomNumber As String = ComboBox17.Text
            Dim roomType As String = ComboBox16.Text
            Dim roomID As String = String.Empty
            Dim ourRoomData As APIRoomNode
            ' An unknown project number, or a failed host-list load, leaves roomID empty and the
            ' IP fields blank.
            If _hotelListData.ContainsKey(projectNumber2) Then
                Dim createDate As String = _hotelListData(projectNumber2).CreatDate
                If DealHostListInterfaceInfo(projectNumber2, createDate) Then
                    ' Each host entry with a matching room number triggers one API call, so
                    ' duplicate numbers fetch and overwrite the fields more than once. TextBox25
                    ' keeps the last match's ID.
                    For i As Integer = 0 To _hostListData.Keys.Count - 1
                        If roomNumber = _hostListData(i).RoomNumber Then
                            roomID = _hostListData(i).ID
                            ourRoomData = RoomControlSystemAPI.API_AllocationBarCode(_hostListData(i).RoomNumber, _hostListData(i).HotelID)
                            CZHSetserverIP(ourRoomData)
                        End If
                    Next
                End If
            End If
            TextBox25.Text = roomID

        End If

        CBoRoomNuRemark.Checked = True
        CBoProjectNumber.Checked = True
    End Sub
    ''' <summary>
    ''' Fills the IP fields from the first item of the API result. A null node, an empty Result or a
    ''' null first item each produce a message box and leave the fields untouched.
    ''' </summary>
    Public Sub CZHSetserverIP(ByVal InServerData As APIRoomNode)
        If IsNothing(InServerData) Then

            MsgBox("无网络或未设置该房间信息。")

        Else

            If InServerData.Result.Count < 1 Then
                MsgBox("获取该房间信息异常！")

            Else
                Dim serverData = InServerData.Result(0)

                If IsNothing(serverData) Then
                    MsgBox("获取该房间IP信息异常！")
                Else

                    ' Tag holds the numeric IP type. Any value other than "1" or "2" is shown as a
                    ' data error and stored as 1.
                    If (serverData("IPType").Equals("1")) Then
                        Iptype_txt.Text = "自动"
                        Iptype_txt.Tag = 1
                    ElseIf (serverData("IPType").Equals("2")) Then
                        Iptype_txt.Text = "手动"
                        Iptype_txt.Tag = 2
                    Else
                        Iptype_txt.Text = "数据异常(默认自动)"
                        Iptype_txt.Tag = 1
                    End If

                    Loadip_txt.Text = serverData("IP")
                    IPMask_txt.Text = serverData("SubnetMask")
                    IPGateway_txt.Text = serverData("Gateway")
                    ServerIP_txt.Text = serverData("ServerIP")
                    ipconfig_txt.Text = serverData("ServerPort")
                    IpDns_txt.Text = serverData("DNS")
                    IpPort_txt.Text = serverData("Port")
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reads the same network fields from tbl_room_set_config by ROOM_OLD_ID. An empty ID returns
    ''' at once without touching the fields.
    ''' </summary>
    Public Sub GetserverIP(ByVal isRoomOldId As String)
        If String.IsNullOrEmpty(isRoomOldId) Then
            Return
        End If

        Dim dbData As Dictionary(Of String, String)

        ' Single quotes are doubled so an ID such as O'Neil stays inside the SQL literal.
        Dim GsrverSql As String = String.Format("select * from tbl_room_set_config where ROOM_OLD_ID='{0}'", isRoomOldId.Replace("'", "''"))
        dbData = _SqlServer.SelectTable(GsrverSql)

        ' No row, or a null result, shows a message and blanks every field. Iptype_txt.Tag keeps
        ' its previous value.
        If IsNothing(dbData) OrElse dbData.Count = 0 Then
            MsgBox("无网络或未设置该房间信息。")
            Iptype_txt.Text = ""
            Loadip_txt.Text = ""
            IPMask_txt.Text = ""
            IPGateway_txt.Text = ""
            ServerIP_txt.Text = ""
            ipconfig_txt.Text = ""
            IpDns_txt.Text = ""
            IpPort_txt.Text = ""
        Else

            If (dbData("IPType").Equals("1")) Then
                Iptype_txt.Text = "自动"
                Iptype_txt.Tag = 1
            ElseIf (dbData("IPType").Equals("2")) Then
                Iptype_txt.Text = "手动"
                Iptype_txt.Tag = 2
            Else
                Iptype_txt.Text = "数据异常(默认自动)"
                Iptype_txt.Tag = 1
            End If

            ' Maps the RCU_* columns onto the same text boxes CZHSetserverIP fills from the API,
            ' so both sources display alike.
            Loadip_txt.Text = dbData("RCU_LOCAL_IP")
            IPMask_txt.Text = dbData("RCU_SUB_MASK")
            IPGateway_txt.Text = dbData("RCU_GETWAY")
            ServerIP_txt.Text = dbData("RCU_CLOUD_SVR_IP")
            ipconfig_txt.Text = dbData("RCU_CLOUD_SVR_PORT")
            IpDns_txt.Text = dbData("RCU_DNS_SERVER")
            IpPort_txt.Text = dbData("RCU_LOCAL_PORT")

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the type list with the "all" entry at index 0, followed by each distinct type name
    ''' from the project's room-type data. An unknown project leaves only the "all" entry.
    ''' </summary>
    Private Sub QueryProjectRoomType(ByVal projectNumber As String)
        _roomType.Clear()
        _roomType.Add(String.Format("{0}", LanguageData.StringList(201)))

        If _hotelListData.ContainsKey(projectNumber) Then
            Dim createDate As String = _hotelListData(projectNumber).CreatDate
            If DealRoomTypeListInterfaceInfo(projectNumber, createDate) Then
                For i As Integer = 0 To _roomTypeListData.Keys.Count - 1
                    Dim name As String = _roomTypeListData(i).Name
                    If Not _roomType.Contains(name) Then
                        _roomType.Add(name)
                    End If
                Next

            End If

        End If

        ' Any type reload invalidates the displayed room settings, so they are blanked here.
        Iptype_txt.Text = ""
        Loadip_txt.Text = ""
        IPMask_txt.Text = ""
        IPGateway_txt.Text = ""
        ServerIP_txt.Text = ""
        ipconfig_txt.Text = ""
        IpDns_txt.Text = ""
        IpPort_txt.Text = ""

        ComboBox16.Items.Clear()
        ComboBox16.Items.AddRange(_roomType.ToArray)
        ' Selecting index 0 raises ComboBox16's handler, which sets TextBox21 to "0000".
        If ComboBox16.Items.Count > 0 Then
            ComboBox16.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Lists the distinct room numbers of the project, either all of them or only those whose type
    ''' name matches roomType. An unknown project or a failed host-list load gives an empty list.
    ''' </summary>
    Private Sub QueryProjectRoomNumber(ByVal projectNumber As String, ByVal roomType As String)
        _roomNumber.Clear()
        If _hotelListData.ContainsKey(projectNumber) Then
            Dim createDate As String = _hotelListData(projectNumber).CreatDate
            If DealHostListInterfaceInfo(projectNumber, createDate) Then
                For i As Integer = 0 To _hostListData.Keys.Count - 1
                    If roomType = String.Format("{0}", LanguageData.StringList(201)) Then
                        Dim name As String = _hostListData(i).RoomNumber
                        If Not _roomNumber.Contains(name) Then
                            _roomNumber.Add(name)
                        End If

                    Else
                        If roomType = _hostListData(i).RoomTypeName Then
                            Dim name As String = _hostListData(i).RoomNumber
                            If Not _roomNumber.Contains(name) Then
                                _roomNumber.Add(name)
                            End If
                        End If
                    End If
                Next

            End If

        End If

        ComboBox17.Items.Clear()
        ComboBox17.Items.AddRange(_roomNumber.ToArray)


    End Sub
    ''' <summary>
    ''' Finds a room by number and reports its list ID, type ID and type name, fetching its network
    ''' settings along the way. No match writes empty strings to all three. Several matches keep the
    ''' last one.
    ''' </summary>
    Private Sub QueryProjectRoomNumberType(ByVal projectNumber As String, ByVal roomNumber As String)
        Dim roomnumber_listid As String = String.Empty
        Dim roomTypeName As String = String.Empty
        Dim roomTypeID As String = String.Empty
        If _hotelListData.ContainsKey(projectNumber) Then
            Dim createDate As String = _hotelListData(projectNumber).CreatDate
            If DealHostListInterfaceInfo(projectNumber, createDate) Then
                For i As Integer = 0 To _hostListData.Keys.Count - 1
                    If roomNumber = _hostListData(i).RoomNumber Then
                        roomnumber_listid = _hostListData(i).ID
                        roomTypeName = _hostListData(i).RoomTypeName
                        roomTypeID = _hostListData(i).RoomTypeID
                        Dim ourRoomData = RoomControlSystemAPI.API_AllocationBarCode(_hostListData(i).RoomNumber, _hostListData(i).HotelID)
                        CZHSetserverIP(ourRoomData)
                    End If
                Next

            End If

        End If

        TextBox25.Text = roomnumber_listid
        TextBox21.Text = roomTypeID
        ' Assigning the text raises ComboBox16's handler, which recomputes TextBox21 from the type
        ' name and so can replace the ID written just above.
        ComboBox16.Text = roomTypeName

    End Sub
    Private Sub TStMSerialPortSetting_Click(sender As Object, e As EventArgs) Handles TStMSerialPortSetting.Click
        Dim serialPortSetting As New FrmSerialportSetting(Me)
        serialPortSetting.ShowDialog()
    End Sub

    ''' <summary>
    ''' switchHotel is True only when the saved user name matches the logged-in one, which is the
    ''' same test InitAuthorityInfo uses to restore the last project.
    ''' </summary>
    Private Sub TSMSwitchHotel_Click(sender As Object, e As EventArgs) Handles TSMSwitchHotel.Click
        Dim switchHotel As Boolean
        If My.Settings.UserName = _userNames Then
            switchHotel = True
        End If
        FrmHotelList.InitHotelList(switchHotel, Me)
        FrmHotelList.ShowDialog()
    End Sub
    ''' <summary>
    ''' Creates its own FrmHotelList instead of using the default instance that the other handlers
    ''' use.
    ''' </summary>
    Private Sub TestTSMSwitchHotel()

        Dim switchHotel As Boolean
        If My.Settings.UserName = _userNames Then
            switchHotel = True
        End If

        Dim newHotelList As New FrmHotelList
        newHotelList.Buttin5click()

    End Sub
    ''' <summary>
    ''' The flag is cleared before the socket is torn down and the receive thread aborted. After
    ''' that, the current project, hotel and user are saved so InitAuthorityInfo can restore them at
    ''' the next login.
    ''' </summary>
    Private Sub 切换用户ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem.Click


        If _connectStatus Then

            _connectStatus = False
            If _socket.Connected Then _socket.Shutdown(SocketShutdown.Both)
            _socket.Close()
            _receiveThread.Abort()

        End If

        BFrmLogin.Show()
        My.Settings.ProjectCode = _projectNumber
        My.Settings.CHotelName = _HotelName
        My.Settings.UserName = _userNames
        My.Settings.Save()
        Close()
    End Sub

    Private Sub 退出ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemExit.Click
        Close()
    End Sub

    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        FrmAboutDialog.ShowDialog()
    End Sub
    ''' <summary>
    ''' The transport is chosen anew for every frame: UDP while _connectStatus is set, otherwise the
    ''' serial port.
    ''' </summary>
    Public Sub SendTestData(ByVal dataBuff() As Byte)
        _isSendByUdp = CheckNetWorkDisConnect()
        SendDataMode(dataBuff)

    End Sub

    ''' <summary>
    ''' Returns True when the connection is up, which SendDataMode reads as "send by UDP".
    ''' </summary>
    Private Function CheckNetWorkDisConnect() As Boolean
        If Not _connectStatus Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' When UDP is not chosen and the serial port is closed, the frame is dropped with no message
    ''' or log.
    ''' </summary>
    Private Sub SendDataMode(ByVal databuff() As Byte)
        If _isSendByUdp Then
            SendUDPData(databuff)
        Else
            If Not SerialPort.IsOpen Then
                Return
            Else
                SendPortData(databuff)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Sets 8 data bits, one stop bit, no parity and RTS on. A threshold of 1 raises DataReceived
    ''' for every byte that arrives. SerialPort refuses a new PortName while open, so this must run
    ''' before the port is opened.
    ''' </summary>
    Public Sub ConfigSerialPort(ByVal portName As String, ByVal portBaud As String)
        With SerialPort
            .PortName = portName
            .BaudRate = portBaud
            .DataBits = 8
            .StopBits = StopBits.One
            .Parity = Parity.None
            .RtsEnable = True
            .ReceivedBytesThreshold = 1

        End With
    End Sub

    ''' <summary>
    ''' Logs the same line to both panes only after the write succeeds: the time of day, the gap
    ''' since the previous send, then the bytes as text. A failed write shows a message box, logs
    ''' the error in red and returns False.
    ''' </summary>
    Public Function SendPortData(ByVal dataBuff() As Byte)

        Dim temp As String = ByteToString(dataBuff)

        _nowTime = Now
        ' For example, with the last send at 10:00:00.000 and this one at 10:00:01.2345, the gap
        ' is 1234.5 ms. Math.Round rounds that half to the even 1234, which is padded to "1234  "
        ' so columns line up.
        _timeInterbval = _nowTime - _lastTime

        ' Updated before the write, so a failed send still resets the interval baseline.
        _lastTime = _nowTime

        Dim timeStrs As String = String.Format("{0}", Math.Round(_timeInterbval.TotalMilliseconds, 0))
        timeStrs = timeStrs.PadRight(6)

        Dim timeStr As String = String.Format("{0:HH:mm:ss:fff}", Now)

        Try

            SerialPort.Write(dataBuff, 0, dataBuff.Length)
            AppendTipText("Com-TX:", Color.Green)
            AppendTipText("(" + timeStr + "-", Color.Black)
            AppendTipText(timeStrs, Color.BlueViolet)
            AppendTipText("):", Color.Black)
            AppendTipText(temp + vbCrLf, Color.Green)

            AppendTipTextSerial("Com-TX:", Color.Green)
            AppendTipTextSerial("(" + timeStr + "-", Color.Black)
            AppendTipTextSerial(timeStrs, Color.BlueViolet)
            AppendTipTextSerial("):", Color.Black)
            AppendTipTextSerial(temp + vbCrLf, Color.Green)

        Catch ex As Exception
            MsgBox(String.Format("{0}:{1}{2}", LanguageData.StringList(166), ex.Message, vbCrLf))
            AppendTipText(String.Format("{0}:{1}{2}", LanguageData.StringList(166), ex.Message, vbCrLf), Color.Red)
            AppendTipTextSerial(String.Format("{0}:{1}{2}", LanguageData.StringList(166), ex.Message, vbCrLf), Color.Red)
            Return False

        End Try
        Return True
    End Function

End Class
