' Keeps the device-configuration table and the gateway-host screens of this form in step with the
' database and with the selected host. Device records flow from the twelve input controls into SQL
' text for add, modify and delete calls on _SqlServer. After each change, QueryDevList reloads
' them into GrdDevLists, and clicking a grid row copies that row back into the controls. A click
' on a GrdRCUHost row stores its IP and MAC in shared fields and sends a query frame over UDP. It
' then compares the host's columns with cloud data cached in _dtMatchingInfo and highlights the
' matching row of GrdBatchData. The config-push helpers pack project number, version, room type
' and serial into fixed four-byte fields for a type &H31 frame. With Option Compare Text, every
' string comparison made with = in this file ignores case.
Option Compare Text

Imports System.Text

Imports Newtonsoft.Json

Imports FlexCell

Imports NordaVik.FunctionModule
Imports NordaVik.DevParam
Imports NordaVik.UdpSocket
Imports NordaVik.C_Series

Partial Public Class FrmCSeriesConfig
    Inherits Form

#Region "自定义方法"

#Region "主机配置"

    ''' <summary>
    ''' Fills the type, baud and port drop-downs from the shared arrays, dropping any earlier items
    ''' first.
    ''' </summary>
    Private Sub InitDevType()
        '  设备类型
        ComboBox1.Items.Clear()
        ComboBox1.Items.AddRange(_devTypes)
        ' The check is Count > 1, so the second device type is preselected only when at least two
        ' exist; a single-item list is left with no selection.
        If ComboBox1.Items.Count > 1 Then
            ComboBox1.SelectedIndex = 1
        End If

        ' 选择波特率
        ComboBox2.Items.Clear()
        ComboBox2.Items.AddRange(_devBauds)
        ' Baud and port use the same Count > 1 test, so a list holding exactly one value is loaded
        ' but not preselected.
        If ComboBox2.Items.Count > 1 Then
            ComboBox2.SelectedIndex = 0
        End If

        ' 选择IO端口
        ComboBox3.Items.Clear()
        ComboBox3.Items.AddRange(_devPorts)
        If ComboBox3.Items.Count > 1 Then
            ComboBox3.SelectedIndex = 0
        End If

    End Sub

    '  查询所有配置信息
    Private Sub QueryDevList()

        '    ProjectNumber, RoomType, ConfigVersion, HostTypeNumber, DevPort, DevName, DevType, DevTypeNumber, DevProtocol, DevBaud, DevAddress, Remarks 
        Dim selectFragment As String = "ProjectNumber, RoomType, ConfigVersion, HostTypeNumber, DevPort, DevName, DevType, DevTypeNumber, DevProtocol, DevBaud, DevAddress, Remarks"
        ' The column order here is the order GrdDevList_Click and Button16_Click rely on when they
        ' read grid columns 1 to 12. The last argument is an empty filter string.
        _SqlServer.Query(selectFragment, _DevConfigName, GrdDevLists, "")

    End Sub

    '  转义SQL字符串中的单引号
    Private Function EscapeSqlValue(ByVal value As String) As String
        ' Turns Nothing into an empty string and doubles each single quote, so it's stays inside
        ' its '...' literal as it''s.
        Return If(value, String.Empty).Replace("'", "''")
    End Function

    '  查询设备
    Private Sub BtnDevQuery_Click(sender As Object, e As EventArgs) Handles BtnDevQuery.Click
        QueryDevList()
    End Sub

    '  添加设备
    Private Sub BtnDevAdd_Click(sender As Object, e As EventArgs) Handles BtnDevAdd.Click

        ' All twelve values are read as displayed text, including the address taken from
        ' NumericUpDown3.Text.
        Dim projectNumber = ComboBox11.Text
        Dim roomType = ComboBox12.Text
        Dim configVersion = TextBox11.Text
        Dim hostTypeNumber = TextBox12.Text
        Dim devport = ComboBox3.Text
        Dim devName = TextBox15.Text
        Dim devType = ComboBox1.Text
        Dim devTypeNumber = TextBox16.Text
        Dim devProtocol = TextBox8.Text
        Dim devBaud = ComboBox2.Text
        Dim devAddress = NumericUpDown3.Text
        Dim devRemarks = TextBox10.Text

        ' The values follow the column list one for one, and every value, the address included, is
        ' written as a quoted and escaped text literal.
        Dim insertFragment As String = String.Format("(ProjectNumber, RoomType, ConfigVersion, HostTypeNumber, DevPort, DevName, DevType, DevTypeNumber, DevProtocol, DevBaud, DevAddress, Remarks) values('{0}', '{1}', '{2}', '{3}', '{4}', '{5}', '{6}', '{7}', '{8}', '{9}', '{10}', '{11}')",
                                                     EscapeSqlValue(projectNumber), EscapeSqlValue(roomType), EscapeSqlValue(configVersion), EscapeSqlValue(hostTypeNumber), EscapeSqlValue(devport), EscapeSqlValue(devName), EscapeSqlValue(devType), EscapeSqlValue(devTypeNumber), EscapeSqlValue(devProtocol), EscapeSqlValue(devBaud), EscapeSqlValue(devAddress), EscapeSqlValue(devRemarks))
        _SqlServer.Add(_DevConfigName, GrdDevLists, insertFragment)

        ' Reloads the grid so the new row appears.
        QueryDevList()

    End Sub

    ''' <summary>
    ''' Rewrites one stored record. The old values come from the active grid row and the new values
    ''' come from the input controls.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Dim Mproject = String.Empty '工程
        Dim MroomType = String.Empty '房型
        Dim MconfigVersion = String.Empty '版本
        Dim MhostTypeNumber = String.Empty '主机型号
        Dim Mdevport = String.Empty '端口号
        Dim MdevName = String.Empty '名称
        Dim MdevType = String.Empty '设备类型
        Dim MdevTypeNumber = String.Empty '设备型号
        Dim MdevProtocol = String.Empty '协议
        Dim MdevBaud = String.Empty '波特率
        Dim MdevAddress = String.Empty '设备地址
        Dim Mremarks = String.Empty '备注

        ' Row 0 is skipped. With no data row active, all twelve key values stay empty, and the
        ' Where clause then matches only a record whose columns all hold empty text.
        If GrdDevLists.ActiveCell.Row > 0 Then
            Mproject = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 1).Text
            MroomType = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 2).Text
            MconfigVersion = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 3).Text
            MhostTypeNumber = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 4).Text
            Mdevport = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 5).Text
            MdevName = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 6).Text
            MdevType = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 7).Text
            MdevTypeNumber = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 8).Text
            MdevProtocol = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 9).Text
            MdevBaud = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 10).Text
            MdevAddress = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 11).Text
            Mremarks = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 12).Text
        End If

        ' The new values come from the controls, which GrdDevList_Click normally fills from the
        ' same grid row.
        Dim projectNumber = ComboBox11.Text
        Dim roomType = ComboBox12.Text
        Dim configVersion = TextBox11.Text
        Dim hostTypeNumber = TextBox12.Text
        Dim devport = ComboBox3.Text
        Dim devName = TextBox15.Text
        Dim devType = ComboBox1.Text
        Dim devTypeNumber = TextBox16.Text
        Dim devProtocol = TextBox8.Text
        Dim devBaud = ComboBox2.Text
        Dim devAddress = NumericUpDown3.Text
        Dim devRemarks = TextBox10.Text

        ' Placeholders 0 to 11 fill the Set list and 12 to 23 fill the Where list. A record is
        ' changed only when all twelve stored columns equal the old grid values.
        Dim modifyFragment As String = String.Format("Set ProjectNumber = '{0}', RoomType = '{1}', ConfigVersion = '{2}', HostTypeNumber = '{3}', DevPort = '{4}', DevName = '{5}', DevType = '{6}', DevTypeNumber = '{7}', DevProtocol = '{8}', DevBaud = '{9}', DevAddress = '{10}', Remarks = '{11}' " &
                                                      "Where ProjectNumber = '{12}' And RoomType = '{13}' And ConfigVersion = '{14}' And HostTypeNumber = '{15}' And DevPort = '{16}' And DevName = '{17}' And DevType = '{18}' And DevTypeNumber = '{19}' And DevProtocol = '{20}' And DevBaud = '{21}' And DevAddress = '{22}' And Remarks = '{23}'",
                                                      EscapeSqlValue(projectNumber), EscapeSqlValue(roomType), EscapeSqlValue(configVersion), EscapeSqlValue(hostTypeNumber), EscapeSqlValue(devport), EscapeSqlValue(devName), EscapeSqlValue(devType), EscapeSqlValue(devTypeNumber), EscapeSqlValue(devProtocol), EscapeSqlValue(devBaud), EscapeSqlValue(devAddress), EscapeSqlValue(devRemarks),
                                                      EscapeSqlValue(Mproject), EscapeSqlValue(MroomType), EscapeSqlValue(MconfigVersion), EscapeSqlValue(MhostTypeNumber), EscapeSqlValue(Mdevport), EscapeSqlValue(MdevName), EscapeSqlValue(MdevType), EscapeSqlValue(MdevTypeNumber), EscapeSqlValue(MdevProtocol), EscapeSqlValue(MdevBaud), EscapeSqlValue(MdevAddress), EscapeSqlValue(Mremarks))

        '判断是否弹出消息框
        Dim xiaoxi As DialogResult = MessageBox.Show(String.Format("要修改的文件信息如下{0}{1}项目编号：{2}{3}房型：{4}{5}配置版本：{6}{7}主机型号：{8}{9}端口号：{10}{11}设备名称：{12}{13}设备类型：{14}{15}设备型号：{16}{17}协议：{18}{19}波特率：{20}{21}设备地址：{22}{23}备注：{24}{25} {26}是否继续修改？",
                                                                  vbCrLf, vbCrLf, projectNumber, vbCr, roomType, vbCr, configVersion, vbCr, hostTypeNumber, vbCr, devport, vbCr, devName, vbCr, devType, vbCr, devTypeNumber, vbCr, devProtocol, vbCr, devBaud, vbCr, devAddress, vbCr, devRemarks, vbCr, vbCrLf), "警告!!!", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        ' Only OK runs the update; Cancel leaves the table as it was.
        If xiaoxi = DialogResult.OK Then
            Console.WriteLine("修改完成")
            _SqlServer.Modify(_DevConfigName, GrdDevLists, modifyFragment)
            MsgBox("修改成功!")
        End If
        ' The grid is reloaded whether or not the user confirmed.
        QueryDevList()

    End Sub

    '删除所选节点
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        ' Deletes by the current contents of the controls, not the grid row. All twelve fields
        ' must equal a stored record exactly for it to be removed.
        Dim projectNumber = ComboBox11.Text
        Dim roomType = ComboBox12.Text
        Dim configVersion = TextBox11.Text
        Dim hostTypeNumber = TextBox12.Text
        Dim devport = ComboBox3.Text
        Dim devName = TextBox15.Text
        Dim devType = ComboBox1.Text
        Dim devTypeNumber = TextBox16.Text
        Dim devProtocol = TextBox8.Text
        Dim devBaud = ComboBox2.Text
        ' The address is CStr of the numeric value, for example 5 becomes "5". A record saved
        ' through BtnDevAdd_Click from NumericUpDown3.Text is found only when that text is the
        ' same string.
        Dim devAddress = CStr(NumericUpDown3.Value)
        Dim devRemarks = TextBox10.Text
        Dim deleteFragment As String = String.Format("Where ProjectNumber = '{0}' And RoomType = '{1}' And ConfigVersion = '{2}' And HostTypeNumber = '{3}' And DevPort = '{4}' And DevName = '{5}' And DevType = '{6}' And DevTypeNumber = '{7}' And DevProtocol = '{8}' And DevBaud = '{9}' And DevAddress = '{10}' And Remarks = '{11}'",
                                                     EscapeSqlValue(projectNumber), EscapeSqlValue(roomType), EscapeSqlValue(configVersion), EscapeSqlValue(hostTypeNumber), EscapeSqlValue(devport), EscapeSqlValue(devName), EscapeSqlValue(devType), EscapeSqlValue(devTypeNumber), EscapeSqlValue(devProtocol), EscapeSqlValue(devBaud), EscapeSqlValue(devAddress), EscapeSqlValue(devRemarks))
        ' The Where fragment is passed in place of a row key, so every record with these twelve
        ' values is deleted.
        _SqlServer.Delete(_DevConfigName, GrdDevLists, deleteFragment)

        ' Empties every input and resets the address to 0 once the delete has run.
        ComboBox11.Text = Nothing
        ComboBox12.Text = Nothing
        TextBox11.Text = Nothing
        TextBox12.Text = Nothing
        ComboBox3.Text = Nothing
        TextBox15.Text = Nothing
        ComboBox1.Text = Nothing
        TextBox16.Text = Nothing
        TextBox8.Text = Nothing
        ComboBox2.Text = Nothing
        NumericUpDown3.Value = 0
        TextBox10.Text = Nothing

        ' Reloads the grid so the deleted record disappears.
        QueryDevList()
    End Sub

    '配置信息事件
    Private Sub GrdDevList_Click(Sender As Object, e As EventArgs) Handles GrdDevList.Click
        ' Copies the active data row of GrdDevLists into the twelve controls, reversing the column
        ' mapping used by BtnDevAdd_Click.
        If GrdDevLists.ActiveCell.Row > 0 Then
            ComboBox11.Text = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 1).Text
            ComboBox12.Text = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 2).Text
            TextBox11.Text = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 3).Text
            TextBox12.Text = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 4).Text
            ComboBox3.Text = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 5).Text
            TextBox15.Text = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 6).Text
            ComboBox1.Text = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 7).Text
            TextBox16.Text = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 8).Text
            TextBox8.Text = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 9).Text
            ComboBox2.Text = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 10).Text
            ' An empty address cell sets 0, because CDec on empty text would throw. Non-numeric
            ' text or a value outside the control's range still raises an exception here.
            If GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 11).Text = Nothing Then
                NumericUpDown3.Value = 0
            Else
                NumericUpDown3.Value = CDec(GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 11).Text)
            End If
            TextBox10.Text = GrdDevLists.Cell(GrdDevLists.ActiveCell.Row, 12).Text
        End If

    End Sub

    '工程编号下拉事件
    Private Sub ComboBox11_DropDown(sender As Object, e As EventArgs) Handles ComboBox11.DropDown
        ' Rebuilds the project list on every drop-down from the distinct project numbers in
        ' _ProjectInfoLists.
        ComboBox11.Items.Clear()
        Dim projectCodes As List(Of String) = New List(Of String)
        Dim selectFragment As String = "DISTINCT ProjectNumber"
        Dim dt As DataTable = _SqlServer.Query(selectFragment, _ProjectInfoLists, "")
        For index = 0 To dt.Rows.Count - 1
            projectCodes.Add(CStr(dt.Rows(index)(0)))
        Next
        ComboBox11.Items.AddRange(projectCodes.ToArray)
    End Sub

    '工程编号改变时触发的事件
    Private Sub ComboBox11_TextChanged(sender As Object, e As EventArgs) Handles ComboBox11.TextChanged
        ' Any change to the project text clears the room-type list, so room types from another
        ' project never stay offered.
        ComboBox12.Items.Clear()
    End Sub

    Private Sub ComboBox12_DropDown(sender As Object, e As EventArgs) Handles ComboBox12.DropDown
        ' A room-type list makes sense only for a chosen project. Without one, the user sees
        ' localized message 187 and the list stays empty.
        If String.IsNullOrEmpty(ComboBox11.Text) Then
            MsgBox(String.Format("{0}！", LanguageData.StringList(187)))
            Exit Sub
        End If
        ComboBox12.Items.Clear()
        Dim projectCode As String = ComboBox11.Text
        ' Reloads the room types of the chosen project each time the list opens.
        QueryConfigRoomType(projectCode)
    End Sub

    ' 查询配置房型 
    Private Sub QueryConfigRoomType(ByVal projectCode As String)

        Dim roomTypes As List(Of String) = New List(Of String)
        Dim selectFragment As String = "DISTINCT RoomType"
        ' The project code is escaped before it goes into the filter, so a quote in it cannot end
        ' the literal.
        Dim whereFragment As String = String.Format("Where ProjectNumber = '{0}'", EscapeSqlValue(projectCode))
        Dim dt As DataTable = _SqlServer.Query(selectFragment, _RoomTypeLists, whereFragment)
        For index = 0 To dt.Rows.Count - 1
            roomTypes.Add(CStr(dt.Rows(index)(0)))
        Next
        ' Fills ComboBox12 with the distinct room types of that project from _RoomTypeLists.
        ComboBox12.Items.AddRange(roomTypes.ToArray)

    End Sub


    '跳转界面
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        ' Creates a new FrmAddDevice on every click and shows it modally, so this handler waits
        ' until it closes.
        _FrmAddDev = New FrmAddDevice
        Dim MsgResult As DialogResult = _FrmAddDev.ShowDialog
        If MsgResult = DialogResult.OK Then
        End If
    End Sub

#End Region

#Region "网关配置"

#Region "获取主机信息"

    Private Sub GrdRCUHost_Click(Sender As Object, e As EventArgs) Handles GrdRCUHost.Click
        ' Any exception in the steps below is written to the console, and the steps after the
        ' failing one do not run.
        Try
            ' Row 0 or no active row means there is no host to act on.
            If GrdRCUHost.ActiveCell.Row <= 0 Then Exit Sub
            ' The IP in column 8 and the MAC in column 6 become the shared target for the UDP
            ' frames. A malformed IP throws FormatException here, before anything is sent.
            _RemoteIP = Net.IPAddress.Parse(GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 8).Text)
            _MAC = GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 6).Text

            ' The query-state table is reset and its index set to 1 before the query frame is
            ' sent.
            InitQueryDevStateTabData()
            _QueryDevStateIndex = 1

            ' Frame type &HD1 carries a one-byte payload of 1. FillSendData wraps it and
            ' SendUDPData sends the result.
            Dim type As Byte = &HD1
            Dim msgCon(0) As Byte
            msgCon(0) = 1
            Dim buff() As Byte = FillSendData(type, msgCon)
            SendUDPData(buff)

            SetProjectInfo()
            ' The counter grows on every click, so cloud data is fetched only on the first click,
            ' for the project in TextBox9. Later clicks reuse the cached table even if TextBox9
            ' changes.
            _countMatching += 1
            If _countMatching = 1 Then
                ' 获取网关时进行查询匹配
                _dtMatchingInfo = GetCloudMatchingData(TextBox9.Text)
            End If
            ' Must run after _dtMatchingInfo is set above, because every check in MatchingInfo
            ' reads that table.
            MatchingInfo()
            ' Column 30 holds the host model, and column 6 the MAC used to find the batch row.
            ShowTestModels(GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 30).Text)
            SetBatchTableData(GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 6).Text)

        Catch ex As Exception
            Console.WriteLine(String.Format("未知错误！{0}", ex.Message))
        End Try
    End Sub

    Private Sub GrdRCUHost_CellChange(ByVal Sender As System.Object, ByVal e As FlexCell.Grid.CellChangeEventArgs) Handles GrdRCUHost.CellChange
        ' Shows checked hosts over data rows. Rows - 1 leaves out row 0, so 11 grid rows with 3
        ' checked gives "3/10".
        LabelCount.Text = String.Format("{0}/{1}", CheckedCount(), GrdRCUHost.Rows - 1)
    End Sub

    '当设备列表点击时进行匹配，用于重新设置自动测试时需要匹配的数据
    Private Sub GetMatchingHostsInfo()
        '  设置选中的列表内容
        GrdMatching.Cell(1, 3).Text = GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 3).Text                 ' 工程编号     
        ' Rows 1 to 6 of GrdMatching, column 3, take host columns 3, 18, 12, 29, 30 and 9 of the
        ' active row, in that order.
        GrdMatching.Cell(2, 3).Text = GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 18).Text               ' 房型ID
        GrdMatching.Cell(3, 3).Text = GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 12).Text               ' 房号
        GrdMatching.Cell(4, 3).Text = GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 29).Text               ' 当前主机软件版本
        GrdMatching.Cell(5, 3).Text = GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 30).Text               ' 主机型号
        GrdMatching.Cell(6, 3).Text = GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 9).Text                ' MAC
    End Sub

    ''  自动测试界面设置 工程号
    Private Sub SetProjectInfo()
        ' Copies column 3 of the active host row into TextBox30.
        TextBox30.Text = GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 3).Text                  ' 工程号
    End Sub

    '  Date:   2022 08 18 
    '  Description: 获取云端匹配信息
    Private Function GetCloudMatchingData(ByVal projectNumber As String)
        ' The five columns sit at indexes 0 to 4 (ID, room number, room type ID, room type, MAC).
        ' GetRoomIDIsExist and GetRoomIDIsMatch address them by those indexes.
        Dim dtMatchingInfo As DataTable = New DataTable
        '  建立
        dtMatchingInfo.Columns.Add("ID")
        dtMatchingInfo.Columns.Add("房号")
        dtMatchingInfo.Columns.Add("房型ID")
        dtMatchingInfo.Columns.Add("房型")
        dtMatchingInfo.Columns.Add("MAC")
        ' An unknown project, or a False result from DealHostListInterfaceInfo, returns the table
        ' with its columns but no rows. MatchingInfo then skips all room checks.
        If _hotelListData.ContainsKey(projectNumber) Then
            Dim CreateDate As String = _hotelListData(projectNumber).CreatDate
            ' 获取酒店房间列表
            If DealHostListInterfaceInfo(projectNumber, CreateDate) Then
                ' Entries are looked up by the string form of the loop index, so _hostListData
                ' must be keyed "0" to Count - 1.
                For index = 0 To (_hostListData.Keys.Count - 1)
                    ' Rows.Add("") adds a row at position index, and the lines below fill its five
                    ' cells.
                    dtMatchingInfo.Rows.Add("")
                    dtMatchingInfo.Rows(index)(0) = _hostListData(CType(index, String)).ID
                    dtMatchingInfo.Rows(index)(1) = _hostListData(CType(index, String)).RoomNumber
                    dtMatchingInfo.Rows(index)(2) = _hostListData(CType(index, String)).RoomTypeID
                    dtMatchingInfo.Rows(index)(3) = _hostListData(CType(index, String)).RoomTypeName
                    dtMatchingInfo.Rows(index)(4) = _hostListData(CType(index, String)).MAC
                Next
            End If
        End If
        Return dtMatchingInfo
    End Function

    '  Date:   2022 08 18 
    '  Description:  对工程号，房号 ，房型，MAC地址，软件版本等信息进行匹配
    Private Sub MatchingInfo()
        ' Stops when TextBox9 still shows the text of localized string 18, the same text used as
        ' the prefix of every tip below.
        If TextBox9.Text = String.Format("{0}", LanguageData.StringList(18)) Then Exit Sub
        ' The project check compares TextBox9 with host column 3. On a mismatch the project box
        ' turns red, one tip is added, and no room checks run.
        If TextBox9.Text = GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 3).Text Then
            CBoProjectNumber.ForeColor = Color.Black
            ' An empty cloud table means nothing to compare, so no room tips are added.
            If _dtMatchingInfo.Rows.Count > 0 Then
                ' 说明有数据可以做匹配
                If GetRoomIDIsExist(0, 17) = False Then
                    ' 房号，当房号存在时则做后面的比对，不存在时只做是否存在标记，其他两个不做匹配
                    AppendMatchTipText(String.Format("{0}：{1}-{2}!{3}", LanguageData.StringList(18), GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 3).Text, LanguageData.StringList(202), vbCrLf), Color.Red)
                End If
                ' Reports when no cloud row has a room type ID equal to host column 18.
                If GetRoomIDIsExist(2, 18) = False Then
                    ' 房型ID
                    AppendMatchTipText(String.Format("{0}：{1}-{2}！{3}", LanguageData.StringList(18), GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 3).Text, LanguageData.StringList(203), vbCrLf), Color.Red)
                End If
                ' Finds cloud rows whose room number equals host column 17, then compares their
                ' room type ID with host column 5. The result sets the colour of CBoRoomTpRemark.
                If GetRoomIDIsMatch(0, 1, 17, 5) Then
                    ' 房号，当房号存在时则做后面的比对，不存在时只做是否存在标记，其他两个不做匹配
                    CBoRoomTpRemark.ForeColor = Color.Black
                Else
                    CBoRoomTpRemark.ForeColor = Color.Red
                    AppendMatchTipText(String.Format("{0}：{1}-{2}！{3}", LanguageData.StringList(18), GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 3).Text, LanguageData.StringList(204), vbCrLf), Color.Red)
                End If

                ' Finds cloud rows by room type ID (host column 18), then compares their room type
                ' name with host column 4. The result sets the colour of CBoRoomNuRemark.
                If GetRoomIDIsMatch(2, 3, 18, 4) Then
                    ' 房型ID
                    CBoRoomNuRemark.ForeColor = Color.Black
                Else
                    CBoRoomNuRemark.ForeColor = Color.Red
                    AppendMatchTipText(String.Format("{0}：{1}-{2}！{3}", LanguageData.StringList(18), GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 3).Text, LanguageData.StringList(205), vbCrLf), Color.Red)
                End If
                ' Checks that the room number in host column 17 belongs to the room type ID in
                ' host column 18.
                If Not GetRoomIDIsMatch(0, 2, 17, 18) Then
                    ' 房型
                    AppendMatchTipText(String.Format("{0}：{1}-{2}！{3}", LanguageData.StringList(18), GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 3).Text, LanguageData.StringList(206), vbCrLf), Color.Red)
                End If
                ' Compares the cloud MAC of the host's room with host column 6. On a mismatch,
                ' GetRoomIDIsMatch has just stored the cloud MAC in _macCloud for the tip. When no
                ' room matched at all, _macCloud keeps its earlier value.
                If Not GetRoomIDIsMatch(0, 4, 17, 6) Then
                    ' 房型MAC地址比对
                    AppendMatchTipText(String.Format("MAC地址：匹配失败！{0}", vbCrLf), Color.Red)
                    AppendMatchTipText(String.Format("{0}：{1}-{2}！  云端MAC地址：{3}{4}", LanguageData.StringList(18), GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, 3).Text, LanguageData.StringList(207), _macCloud, vbCrLf), Color.Red)
                End If
            End If

        Else
            CBoProjectNumber.ForeColor = Color.Red
            AppendMatchTipText(String.Format("{0}！{1}", LanguageData.StringList(191), vbCrLf), Color.Red)
        End If

    End Sub
    '  判断数据是否存在
    Private Function GetRoomIDIsExist(ByVal queryRow As Integer, ByVal dtRow As Integer) As Boolean
        ' queryRow is a column index in _dtMatchingInfo and dtRow a column of the active
        ' GrdRCUHost row. The scan returns True at the first equal cell, and False for an empty
        ' table or no match.
        Dim exist As Boolean = False
        For index = 0 To (_dtMatchingInfo.Rows.Count - 1)
            If _dtMatchingInfo.Rows(index)(queryRow) = GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, dtRow).Text Then
                Return True
            End If
        Next
        ' 如果遍历完了都没有确定，就返回false
        Return exist
    End Function

    '  传入参数 queryrow1、queryrow2：表示查询的列  dtrow1、dtrow2为表示内存中的列
    Private Function GetRoomIDIsMatch(ByVal queryRow1 As Integer, ByVal queryRow2 As Integer, ByVal dtRow1 As Integer, ByVal dtRow2 As Integer) As Boolean
        ' Every cloud row whose key column equals the host key is tried. Any one whose second
        ' column also equals the host value gives True, so duplicate room numbers pass if one of
        ' them agrees.
        Dim exist As Boolean = False
        For index = 0 To (_dtMatchingInfo.Rows.Count - 1)
            If _dtMatchingInfo.Rows(index)(queryRow1) = GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, dtRow1).Text Then
                '  先判断房号是否存在,房号存在先判断地址信息，地址信息匹配则返回真，否则返回假
                Dim thisrow As String = GrdRCUHost.Cell(GrdRCUHost.ActiveCell.Row, dtRow2).Text
                ' NUL characters are removed from the grid text first, so "AA" plus trailing NULs
                ' still equals a cloud value of "AA".
                thisrow = thisrow.Replace(vbNullChar, "")
                If _dtMatchingInfo.Rows(index)(queryRow2) = thisrow Then Return True
                '  判断MAC是否匹配
                If queryRow2 = 4 Then
                    ' For the MAC check (cloud column 4), the cloud MAC of each mismatching row is
                    ' kept, so after the loop _macCloud holds the last one.
                    _macCloud = CType(_dtMatchingInfo.Rows(index)(queryRow2), String)
                End If
            End If
        Next
        ' 如果遍历完了都没有确定，就返回false
        Return exist
    End Function

    Private Sub QueryMatchingInfo(projectNumber As String)

    End Sub

    '  当工程的主机点击时，根据MAC地址进行判断，更新注册表
    Private Sub SetBatchTableData(ByVal mac As String)
        ' Finds the first GrdBatchData row whose column 3 MAC matches, according to GetComparison.
        ' It resets the colours of the previously marked rows, marks the new row sky blue and
        ' remembers it in _batch; _rcu is not changed here. With no match, no colours change.
        Dim mac_ As String
        For i = 1 To GrdBatchData.Rows - 1
            mac_ = GrdBatchData.Cell(i, 3).Text
            If GetComparison(mac, mac_) = True Then
                If GrdRCUHost.ActiveCell.Row <> _rcu Then
                    GrdRCUHost.Range(_rcu, 1, _rcu, GrdRCUHost.Cols - 1).BackColor = Color.LightCyan
                    GrdBatchData.Range(_rcu, 1, _rcu, GrdBatchData.Cols - 1).BackColor = Color.LightCyan
                End If
                GrdBatchData.Range(_batch, 1, _batch, GrdBatchData.Cols - 1).BackColor = Color.LightCyan
                GrdBatchData.Range(i, 1, i, GrdBatchData.Cols - 1).BackColor = Color.LightSkyBlue
                _batch = i
                Exit For
            End If
        Next
    End Sub

#End Region

#Region "配置主机信息"
    '  Function：   置位向主机发送数据流
    '  Date:   2022 06 21
    '  Description: Filedata
    Private Function FillDataBuff()
        ' Builds four zero bytes, a zero pad byte, the four address bytes and then the port bytes.
        ' The result is nine bytes plus the length returned by IntToByteLB.
        Dim msg() As Byte = New Byte(3) {}
        Dim pad As Byte = 0
        Dim ret As New List(Of Byte)
        ret.AddRange(msg)
        ret.Add(pad)
        ret.AddRange(GetAddressToByte())
        ret.AddRange(GetPortToByte())
        Return ret.ToArray()
    End Function
    '  Function: GetAddressToByte() Byte[4]
    '  Date:   2022 06 21
    '  Description:获取IP地址byte数组
    Private Function GetAddressToByte()
        Dim ipAddress() As Byte = New Byte(3) {}
        ' Hex(&HFF) gives "FF", so each string is "&HFF", and the conversion to Byte yields 255.
        ' All four address bytes are therefore 255.
        ipAddress(0) = CType(String.Format("&H{0}", Hex(&HFF)), Byte)
        ipAddress(1) = CType(String.Format("&H{0}", Hex(&HFF)), Byte)
        ipAddress(2) = CType(String.Format("&H{0}", Hex(&HFF)), Byte)
        ipAddress(3) = CType(String.Format("&H{0}", Hex(&HFF)), Byte)
        Return ipAddress
    End Function
    Private Function GetPortToByte()

        ' _localPort is turned into bytes by IntToByteLB, which fixes their order and count.
        Dim port As Integer = _localPort
        Dim bufflist() As Byte = IntToByteLB(port)
        Return bufflist
    End Function

#End Region

#Region "远程配置"

    ''' <summary>
    ''' Items are appended to ComboBox6 without clearing, so a second call lists each project number
    ''' twice.
    ''' </summary>
    Private Sub QueryProjectNumber()
        Dim projectCodes As List(Of String) = New List(Of String)
        Dim selectFragment As String = "DISTINCT ProjectNumber"
        Dim dt As DataTable = _SqlServer.Query(selectFragment, _ProjectInfoLists, "")
        For index = 0 To dt.Rows.Count - 1
            projectCodes.Add(CStr(dt.Rows(index)(0)))
        Next
        ComboBox6.Items.AddRange(projectCodes.ToArray)
    End Sub

    ''' <summary>
    ''' Despite the name, this collects the distinct RoomNumber values of the project from
    ''' _RoomInfoLists and appends them to ComboBox4 without clearing it.
    ''' </summary>
    Private Sub QueryRoomType(ByVal projectCode As String)
        Dim roomTypes As List(Of String) = New List(Of String)
        Dim selectFragment As String = "DISTINCT RoomNumber"
        Dim whereFragment As String = String.Format("Where ProjectNumber = '{0}'", EscapeSqlValue(projectCode))
        Dim dt As DataTable = _SqlServer.Query(selectFragment, _RoomInfoLists, whereFragment)
        For index = 0 To dt.Rows.Count - 1
            roomTypes.Add(CStr(dt.Rows(index)(0)))
        Next
        ComboBox4.Items.AddRange(roomTypes.ToArray)
    End Sub

    '  设置回显的配置 
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click

    End Sub

    '  配置下发
    Private Sub SetConfig()
        ' Frame type &H31 carries the configuration payload built below, wrapped by FillSendData.
        Dim type As Byte = &H31
        Dim buff() As Byte = FillSetConfigData()
        Dim sendBuff() As Byte = FillSendData(type, buff)
        SendUDPData(sendBuff)
    End Sub

    ''' <summary>
    ''' The payload is one count byte followed by four 8-byte blocks, 33 bytes in all. Each block is
    ''' a 4-byte header whose first byte is &amp;H38, &amp;H40, &amp;H44 or &amp;H48, then a 4-byte
    ''' value.
    ''' </summary>
    Private Function FillSetConfigData() As Byte()
        Dim projectNumber = ComboBox6.Text
        Dim projectVersion = ComboBox7.Text
        Dim roomType = ComboBox4.Text
        Dim serialNumber = TextBox24.Text
        ' The count 4 equals the number of blocks added below, so adding or removing a block means
        ' changing it too.
        Dim len As Byte = 4
        Dim fillData As List(Of Byte) = New List(Of Byte)
        fillData.Add(len)

        Dim order(3) As Byte
        order(0) = CType(&H38, Byte)
        order(1) = CType(&H0, Byte)
        order(2) = CType(&H0, Byte)
        order(3) = CType(&H0, Byte)
        fillData.AddRange(order)
        ' A non-numeric project number makes the conversion inside StringToByte throw, and nothing
        ' is sent.
        Dim thisPrijectNumber() As Byte = StringToByte(projectNumber)
        fillData.AddRange(thisPrijectNumber)

        Dim order1(3) As Byte
        order1(0) = CType(&H40, Byte)
        order1(1) = CType(&H0, Byte)
        order1(2) = CType(&H0, Byte)
        order1(3) = CType(&H0, Byte)
        fillData.AddRange(order1)
        ' The version is packed one byte per dotted part, for example "2.5" becomes 2, 5, 0, 0.
        Dim thisPrijectVersion() As Byte = VerStringToByte(projectVersion)
        fillData.AddRange(thisPrijectVersion)


        Dim order2(3) As Byte
        order2(0) = CType(&H44, Byte)
        order2(1) = CType(&H0, Byte)
        order2(2) = CType(&H0, Byte)
        order2(3) = CType(&H0, Byte)
        fillData.AddRange(order2)
        Dim thisRoomType() As Byte = StringToByte(roomType)
        fillData.AddRange(thisRoomType)


        Dim order3(3) As Byte
        order3(0) = CType(&H48, Byte)
        order3(1) = CType(&H0, Byte)
        order3(2) = CType(&H0, Byte)
        order3(3) = CType(&H0, Byte)
        fillData.AddRange(order3)
        ' The serial's UTF-8 bytes are copied into a 4-byte field. Shorter text is padded with
        ' zeros, for example "AB" gives two bytes then two zeros. Text longer than 4 bytes makes
        ' Array.Copy throw.
        Dim seriaNumber_() As Byte = Encoding.UTF8.GetBytes(serialNumber)
        Dim thisSerialNumber() As Byte = New Byte(3) {}
        Array.Copy(seriaNumber_, 0, thisSerialNumber, 0, seriaNumber_.Length)
        fillData.AddRange(thisSerialNumber)

        Return fillData.ToArray
    End Function

    ''' <summary>
    ''' Parses the text as a Long, gets its 8 bytes from BitConverter in the machine's byte order,
    ''' and keeps the first four. On little-endian machines that is the low 32 bits, so 1001 gives
    ''' E9 03 00 00.
    ''' </summary>
    Private Function StringToByte(ByVal txt As String) As Byte()
        Dim a(3) As Byte
        Dim number As Long = CType(txt, Long)
        a = BitConverter.GetBytes(number)
        Dim buff(3) As Byte
        Array.Copy(a, 0, buff, 0, buff.Length)
        Return buff
    End Function
    ''' <summary>
    ''' Takes up to four dot-separated parts as bytes and ignores any fifth part or more. An empty
    ''' part, including the whole of an empty string, or a part above 255 makes the conversion
    ''' throw.
    ''' </summary>
    Private Function VerStringToByte(ByVal txt As String) As Byte()
        Dim list As String() = txt.Split(".")
        Dim buff(3) As Byte
        For index = 0 To (list.Length - 1)
            If index = 4 Then Exit For
            buff(index) = CType(list(index), Byte)
        Next
        Return buff
    End Function

    '===========================ConfigIssued=================================
    '执行时机：新增配置保存时 1.新增一个配置表,2.选择多个设备,3.包含多个房型一个版本号,4.选择多个配置,那么只需要解析每个表的第一行
    '求出来每个设备的参配数据
    Private Sub ConfigIssued()

        '  获取当前选中信息
        Dim _dt_tempArrows As DataTable

        ' The grid's data source is used as a DataTable. A Nothing source raises
        ' NullReferenceException at the Rows check below.
        _dt_tempArrows = GrdConfigDatas.DataSource

        '  示判空
        If _dt_tempArrows.Rows.Count = 0 Then
            ' An empty table shows localized message 192 and stops before SelectDevListData is
            ' reached.
            MsgBox(String.Format("{0}！", LanguageData.StringList(192)))
            Exit Sub
        End If

        '  解析数据
        SelectDevListData(_dt_tempArrows)

    End Sub
#End Region

#End Region

#End Region

End Class
