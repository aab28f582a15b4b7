Option Compare Text
Imports System.ComponentModel

''' <summary>
''' WinForms editor that lines up a room type's local loop list with the cloud copy in one FlexCell
''' grid and then pushes the edited rows back to the cloud. The steps run in a fixed order, tracked
''' by IsLoadServer: load local loops first, then merge server loops, then save.
''' </summary>
Public Class SetLoopInformation
    Public G_ReportingScenario As ReportingScenario
    ''' <summary>
    ''' Maps each local loop address to its display name. The constructor fills it, and it is the
    ''' only source for the local-load button.
    ''' </summary>
    Public G_loopNameAddr As Dictionary(Of String, String)
    Public G_roomtypeid As Integer
    Public G_Hotelid As Integer
    Public G_Uploaduser As String

    ''' <summary>
    ''' Progress flag that gates the buttons: 0 means nothing is loaded, 1 means local loops are in
    ''' the grid, 2 means server loops have been merged in. Server load needs 1, save needs 2, and
    ''' reloading local loops sets it back to 1.
    ''' </summary>
    Public IsLoadServer As Integer = 0

    ''' <summary>
    ''' Raw JSON of the last successful server load. It is cleared at the start of each server load,
    ''' so a failed load leaves it empty.
    ''' </summary>
    Public g_Oldloopinfo As String = ""


    ''' <summary>
    ''' Read once from application settings when the form is constructed. UploadOLdloopLog uses it
    ''' for the log insert.
    ''' </summary>
    Public DbConnString As String = My.Settings.DbConnString

    Sub New(nReportingScenario As ReportingScenario, roomtypeid As Integer, hotelid As Integer, uploaduser As String)

        ' 此调用是设计器所必需的。
        InitializeComponent()
        G_roomtypeid = roomtypeid
        G_Hotelid = hotelid
        G_Uploaduser = uploaduser

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        G_loopNameAddr = New Dictionary(Of String, String)
        G_ReportingScenario = nReportingScenario
        ' Takes the running device list from the reporting scenario. If several devices share a
        ' ModalAddress, only the first one's name is kept and the rest are skipped, so every
        ' address appears once in the grid.
        Dim bufDevlist As List(Of MDevNodeMessage) = nReportingScenario.getDateDisposeRuning()

        For Each item In bufDevlist
            If G_loopNameAddr.ContainsKey(item.ModalAddress) Then
            Else
                G_loopNameAddr.Add(item.ModalAddress, item.Name)
            End If
        Next

    End Sub

    Private Sub SetLoopInformation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        initTable()
    End Sub
    ''' <summary>
    ''' Builds a 21-column layout (0 to 20). Setting Rows to 1 also drops every data row, which is
    ''' why the local-load button calls it to clear the grid. Columns 3 and 4 hold the local address
    ''' and name and are locked so the merge key cannot be edited. Column 1 and columns 12 to 16 are
    ''' checkboxes, and column 18 is a combo box.
    ''' </summary>
    Private Sub initTable()


        Grid1.Cols = 21
        Grid1.Rows = 1
        Grid1.Column(0).Locked = True
        Grid1.Cell(0, 0).Text = "序号"
        Grid1.Cell(0, 1).Text = "启用"
        Grid1.Cell(0, 2).Text = "类型"
        Grid1.Cell(0, 3).Text = "回路地址"
        Grid1.Column(3).Locked = True
        Grid1.Column(4).Locked = True
        Grid1.Cell(0, 4).Text = "本地回路名称"
        Grid1.Cell(0, 5).Text = "云端回路地址"
        Grid1.Cell(0, 6).Text = "云端回路名称"
        Grid1.Cell(0, 7).Text = "英文名称"
        Grid1.Cell(0, 8).Text = "繁体名称"
        Grid1.Cell(0, 9).Text = "别名"
        Grid1.Cell(0, 10).Text = "功率"
        Grid1.Cell(0, 11).Text = "低电值"
        Grid1.Cell(0, 12).Text = "显示"
        Grid1.Cell(0, 13).Text = "离线"
        Grid1.Cell(0, 14).Text = "低电"
        Grid1.Cell(0, 15).Text = "声报"
        Grid1.Cell(0, 16).Text = "异常"
        Grid1.Cell(0, 17).Text = "排序"
        Grid1.Cell(0, 18).Text = "TCL设备名"
        Grid1.Cell(0, 19).Text = "组设备编号"
        Grid1.Cell(0, 20).Text = "组设备名"
        Grid1.Column(1).CellType = FlexCell.CellTypeEnum.CheckBox
        Grid1.Column(1).Width = 25
        Grid1.Column(12).CellType = FlexCell.CellTypeEnum.CheckBox
        Grid1.Column(12).Width = 45
        Grid1.Column(13).CellType = FlexCell.CellTypeEnum.CheckBox
        Grid1.Column(13).Width = 45
        Grid1.Column(14).CellType = FlexCell.CellTypeEnum.CheckBox
        Grid1.Column(14).Width = 45
        Grid1.Column(15).CellType = FlexCell.CellTypeEnum.CheckBox
        Grid1.Column(15).Width = 45
        Grid1.Column(16).CellType = FlexCell.CellTypeEnum.CheckBox
        Grid1.Column(16).Width = 45
        Grid1.Column(18).CellType = FlexCell.CellTypeEnum.ComboBox
        Grid1.Column(18).Width = 45
        For i As Integer = 0 To 20 Step 1
            Grid1.Column(i).Alignment = FlexCell.AlignmentEnum.CenterCenter
        Next
        Grid1.SelectionMode = FlexCell.SelectionModeEnum.Cell
    End Sub

    Private Sub Grid1_ComboDropDown(Sender As Object, e As FlexCell.Grid.ComboDropDownEventArgs) Handles Grid1.ComboDropDown

        ' The combo list is cleared and filled again on every drop-down, so it never builds up
        ' duplicates. The header row (row 0) is excluded.
        If e.Row > 0 Then

            Grid1.ComboBox(18).Items.Clear()
            Grid1.ComboBox(18).Items.Add("R-红")
            Grid1.ComboBox(18).Items.Add("G-绿")
            Grid1.ComboBox(18).Items.Add("B-蓝")

        End If
    End Sub

    ''' <summary>
    ''' Appends one grid row from a 19-element array. Element 0 is the type text for column 2, and
    ''' elements 1 to 18 map to columns 3 to 20 (column = index + 2). When istag is True, the type
    ''' is worked out from element 1 and each cell keeps its first value in Tag, so Grid1_CellChange
    ''' can detect edits. When istag is False, the whole row is painted red and no Tag is set.
    ''' </summary>
    Private Sub AddRowGrid1(ByVal bufarry As String(), Optional ByVal istag As Boolean = False)

        ' The length is checked before any cell is touched. An array of the wrong size adds
        ' nothing and only shows a message.
        If bufarry.Length <> 19 Then
            MsgBox("数据不完整")
            Exit Sub
        End If
        Dim loopType As String = bufarry(0)
        If istag Then
            loopType = GetLoopType(bufarry(1))
        End If
        With Grid1
            .AddItem("", True)
            ' Column 0 gets the new row's 1-based position. Right after AddItem this equals Rows -
            ' 1.
            .Cell(.Rows - 1, 0).Text = .Rows - 1
            .Cell(.Rows - 1, 2).Text = loopType

            ' The upper bound depends on Cols being 21 from initTable. For example, i = 3 reads
            ' bufarry(1) and i = 20 reads bufarry(18), the last element.
            For i As Integer = 3 To .Cols - 1 Step 1

                .Cell(.Rows - 1, i).Text = bufarry(i - 2)
                If istag Then
                    .Cell(.Rows - 1, i).Tag = bufarry(i - 2)
                Else
                    ' Runs on every loop pass and recolors the same whole-row range each time.
                    .Range(.Rows - 1, 1, .Rows - 1, .Cols - 1).ForeColor = Color.Red
                End If
            Next


        End With
    End Sub
    ''' <summary>
    ''' The numeric values are the type codes read from the first three characters of a loop
    ''' address. They are not in numeric order. WXLock is &amp;H14, which is 20, so it sits between
    ''' Strip (18) and Music (21).
    ''' </summary>
    Public Enum DeviceType
        ''' <summary>
        ''' 主机继电器
        ''' </summary>
        <Description("主机继电器")>
        Relay = 1

        ''' <summary>
        ''' 弱电输出
        ''' </summary>
        <Description("弱电输出")>
        LVout = 3

        ''' <summary>
        ''' 服务信息
        ''' </summary>
        <Description("服务信息")>
        ServiceInfo = 4

        ''' <summary>
        ''' 窗帘
        ''' </summary>
        <Description("窗帘")>
        Curtain = 5
        ''' <summary>
        ''' 开关扩展
        ''' </summary>
        <Description("开关扩展")>
        SwitchExpand = 6
        ''' <summary>
        ''' 空调
        ''' </summary>
        <Description("空调")>
        AirConditioner = 7

        ''' <summary>
        ''' 红外感应
        ''' </summary>
        <Description("红外感应")>
        InFrared = 8
        ''' <summary>
        ''' 空气质量检测
        ''' </summary>
        <Description("空气质量检测")>
        AirDetect = 9
        ''' <summary>
        ''' 插卡取电
        ''' </summary>
        <Description("插卡取电")>
        CardPower = 10

        ''' <summary>
        ''' 地暖
        ''' </summary>
        <Description("地暖")>
        FloorHot = 11
        ''' <summary>
        ''' 扩展继电器
        ''' </summary>
        <Description("扩展继电器")>
        Expand = 14

        ''' <summary>
        ''' 电视
        ''' </summary>
        <Description("电视")>
        TV = 15

        ''' <summary>
        ''' LED调光
        ''' </summary>
        <Description("LED调光")>
        Dimmer = 16
        ''' <summary>
        ''' 可控硅调光
        ''' </summary>
        <Description("可控硅调光")>
        Traic = 17
        ''' <summary>
        ''' 灯带调光
        ''' </summary>
        <Description("灯带调光")>
        Strip = 18
        ''' <summary>
        ''' PWM调光
        ''' </summary>
        <Description("PWM调光")>
        PWMDimmer = 23

        ''' <summary>
        ''' PWM扩展
        ''' </summary>
        <Description("PWM扩展")>
        PWMExpand = 24
        ''' <summary>
        ''' 音乐
        ''' </summary>
        <Description("音乐")>
        Music = 21
        ''' <summary>
        ''' 微信锁
        ''' </summary>
        <Description("微信锁")>
        WXLock = &H14
        ''' <summary>
        ''' PB LED
        ''' </summary>
        <Description("PB LED")>
        PBLED = 25
        ''' <summary>
        ''' 485A9IO继电器
        ''' </summary>
        <Description("485A9IO继电器")>
        A9IORelay = 28
        ''' <summary>
        ''' PB20
        ''' </summary>
        <Description("PB20")>
        PB20 = 30
        ''' <summary>
        ''' PB20-LD
        ''' </summary>
        <Description("PB20-LD")>
        PB20_LD = 31
        ''' <summary>
        ''' PB20-LS
        ''' </summary>
        <Description("PB20-LS")>
        PB20_LS = 32
        ''' <summary>
        ''' PB20-RELAY
        ''' </summary>
        <Description("PB20-RELAY")>
        PB20_RELAY = 33

        ''' <summary>
        ''' 色温
        ''' </summary>
        <Description("色温")>
        ColorTemp = 34

        ''' <summary>
        ''' 碳达人
        ''' </summary>
        <Description("碳达人")>
        CarbonVIP = 54
    End Enum

    ''' <summary>
    ''' Gives the type label sent in the upload's type field. Any unlisted numeric code becomes
    ''' "Curtain485", and addresses shorter than three characters give Nothing. For example,
    ''' "016003" gives "016", which is 16, which gives "Dimmer". A prefix that is not numeric makes
    ''' Convert.ToInt32 throw.
    ''' </summary>
    Public Function GetLoopType1(ByVal addr As String) As String
        If addr.Length > 2 Then
            Dim buf As String = addr.Substring(0, 3)
            Select Case Convert.ToInt32(buf)
                Case DeviceType.Relay
                    Return "Relay"
                Case DeviceType.LVout
                    Return "LVout"
                Case DeviceType.ServiceInfo
                    Return "ServiceInfo"
                Case DeviceType.Curtain
                    Return "Curtain"
                Case DeviceType.SwitchExpand
                    Return "SwitchExpand"
                Case DeviceType.AirConditioner
                    Return "AirConditioner"
                Case DeviceType.InFrared
                    Return "InFrared"
                Case DeviceType.AirDetect
                    Return "AirDetect"
                Case DeviceType.CardPower
                    Return "CardPower"
                Case DeviceType.FloorHot
                    Return "FloorHot"
                Case DeviceType.Expand
                    Return "Expand"
                Case DeviceType.TV
                    Return "TV"
                Case DeviceType.Dimmer
                    Return "Dimmer"
                Case DeviceType.Traic
                    Return "Traic"
                Case DeviceType.Strip
                    Return "Strip"
                Case DeviceType.PWMDimmer
                    Return "PWMDimmer"
                Case DeviceType.PWMExpand
                    Return "PWMExpand"
                Case DeviceType.Music
                    Return "Music"
                Case DeviceType.WXLock
                    Return "微信锁"
                Case DeviceType.PBLED
                    Return "PB LED"
                Case DeviceType.A9IORelay
                    Return "485A9IO继电器"
                Case DeviceType.PB20
                    Return "PB20"
                Case DeviceType.PB20_LD
                    Return "PB20-LD"
                Case DeviceType.PB20_LS
                    Return "PB20-LS"
                Case DeviceType.PB20_RELAY
                    Return "PB20-RELAY"
                Case DeviceType.ColorTemp
                    Return "ColorTemp"
                Case DeviceType.CarbonVIP
                    Return "CarbonVIP"
                Case Else
                    Return "Curtain485"
            End Select
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Uses the same three-character parse as GetLoopType1 but returns the Chinese display label
    ''' for grid column 2. Unknown codes give "未知设备" and addresses shorter than three characters
    ''' give Nothing. For example, "005012" gives 5, which is Curtain, which gives "窗帘".
    ''' </summary>
    Public Function GetLoopType(ByVal addr As String) As String
        If addr.Length > 2 Then
            Dim buf As String = addr.Substring(0, 3)
            Select Case Convert.ToInt32(buf)
                Case DeviceType.Relay
                    Return "主机继电器"
                Case DeviceType.LVout
                    Return "弱电输出"
                Case DeviceType.ServiceInfo
                    Return "服务信息"
                Case DeviceType.Curtain
                    Return "窗帘"
                Case DeviceType.SwitchExpand
                    Return "开关扩展"
                Case DeviceType.AirConditioner
                    Return "空调"
                Case DeviceType.InFrared
                    Return "红外感应"
                Case DeviceType.AirDetect
                    Return "空气质量检测"
                Case DeviceType.CardPower
                    Return "插卡取电"
                Case DeviceType.FloorHot
                    Return "地暖"
                Case DeviceType.Expand
                    Return "扩展继电器"
                Case DeviceType.TV
                    Return "电视"
                Case DeviceType.Dimmer
                    Return "LED调光"
                Case DeviceType.Traic
                    Return "可控硅调光"
                Case DeviceType.Strip
                    Return "灯带调光"
                Case DeviceType.PWMDimmer
                    Return "PWM调光"
                Case DeviceType.PWMExpand
                    Return "PWM扩展"
                Case DeviceType.Music
                    Return "音乐"
                Case DeviceType.WXLock
                    Return "微信锁"
                Case DeviceType.PBLED
                    Return "PB LED"
                Case DeviceType.A9IORelay
                    Return "485A9IO继电器"
                Case DeviceType.PB20
                    Return "PB20"
                Case DeviceType.PB20_LD
                    Return "PB20-LD"
                Case DeviceType.PB20_LS
                    Return "PB20-LS"
                Case DeviceType.PB20_RELAY
                    Return "PB20-RELAY"
                Case DeviceType.ColorTemp
                    Return "色温"
                Case DeviceType.CarbonVIP
                    Return "碳达人"
                Case Else
                    Return "未知设备"
            End Select
        Else
            Return Nothing
        End If
    End Function

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        ' The header row is 0, so this check keeps the header from being deleted. Nothing is
        ' removed unless the user confirms.
        Dim bufRow As Integer = Grid1.ActiveCell.Row
        If bufRow > 0 Then
            If MsgBox("是否删除第" & bufRow & "行", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                Grid1.RemoveItem(bufRow)
            End If

        End If

    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        Using bufform As New AddLoopInfo
            If bufform.ShowDialog() = DialogResult.OK Then
                ' The dialog result must have exactly 19 elements in AddRowGrid1 order. Because
                ' istag is True, the type comes from element 1 (the address), and the new row
                ' takes part in edit highlighting.
                AddRowGrid1(bufform.LoopInfodic.ToArray, True)
            End If
        End Using
    End Sub

    Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles ToolStripButton7.Click

        ' Nothing or an empty map means the constructor found no running devices. In that case the
        ' grid is left unchanged.
        If IsNothing(G_loopNameAddr) OrElse G_loopNameAddr.Count = 0 Then
            MsgBox("本地配置没有回路信息！")
            Exit Sub
        End If
        Dim bufMark As Boolean = True
        ' Redraw is switched off during the bulk fill and switched back on with an explicit
        ' Refresh at the end.
        Grid1.AutoRedraw = False
        initTable()
        For Each item In G_loopNameAddr
            bufMark = True
            ' Each local loop becomes a tagged row with default values. The key goes to column 3,
            ' the name to column 4, and the cloud columns 5 to 9 start empty. Column 10 gets "0",
            ' column 12 gets "1" and column 17 gets "1". The enable checkbox in column 1 is left
            ' blank, and save reads a blank as not enabled.
            AddRowGrid1(New String() {"", item.Key, item.Value,
                              "", "", "", "", "", "0",
                              "0", "1", "0", "0", "0", "0", "1", "", "0", ""}, True)
        Next
        Grid1.AutoRedraw = True
        Grid1.Refresh()
        ' Setting the flag to 1 here also lets the server load run again after an earlier merge.
        IsLoadServer = 1
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

        If IsLoadServer = 1 Then
            g_Oldloopinfo = ""
            ' Sends roomTypeID as a form-style string and expects a RoomDeviceResponse JSON with
            ' total and rows. An empty reply or one that fails to deserialize stops the load, and
            ' the flag stays at 1.
            Dim bufJson = HttpMothod.PostData(My.Settings.CloudApiUrl & "/api/LoadRoomTypeModalsWithPage", String.Format("roomTypeID={0}", G_roomtypeid))
            If String.IsNullOrWhiteSpace(bufJson) Then
                MsgBox("获取服务器回路信息失败！")
                Exit Sub
            End If
            Dim bufmodel = Newtonsoft.Json.JsonConvert.DeserializeObject(Of RoomDeviceResponse)(bufJson)
            If bufmodel Is Nothing Then
                MsgBox("获取服务器回路信息异常！")
                Exit Sub
            End If
            ' The JSON is stored only after it deserializes. The save step later passes it to
            ' UploadOLdloopLog.
            g_Oldloopinfo = bufJson
            If bufmodel.total > 0 Then
                Grid1.AutoRedraw = False
                Dim bufMark As Boolean = True

                For Each item In bufmodel.rows

                    bufMark = True
                    ' Matches the cloud ModalAddress against the local address in column 3 with
                    ' String.Equals. This comparison is case-sensitive even under Option Compare
                    ' Text. Exit For stops at the first match, so if addresses repeat, only the
                    ' first such row is updated.
                    For i As Integer = 1 To Grid1.Rows - 1 Step 1

                        If item.ModalAddress.Equals(Grid1.Cell(i, 3).Text) Then
                            bufMark = False
                            Dim Name As String = Grid1.Cell(i, 4).Text
                            ' When the names agree, every cloud field overwrites the row and both
                            ' name cells turn black. The enable checkbox is set from
                            ' IsUploadBaoJing, written as 1 or 0.
                            If item.Name.Equals(Name) Then
                                If item.IsUploadBaoJing Then

                                    Grid1.Cell(i, 1).Text = 1
                                Else
                                    Grid1.Cell(i, 1).Text = 0
                                End If
                                Grid1.Cell(i, 5).Text = item.ModalAddress
                                Grid1.Cell(i, 6).Text = item.Name

                                Grid1.Cell(i, 6).ForeColor = Color.Black
                                Grid1.Cell(i, 4).ForeColor = Color.Black
                                Grid1.Cell(i, 7).Text = item.EnglishName
                                Grid1.Cell(i, 8).Text = item.TWName
                                Grid1.Cell(i, 9).Text = item.AliasName
                                Grid1.Cell(i, 10).Text = item.Power
                                Grid1.Cell(i, 11).Text = item.LowPower
                                Grid1.Cell(i, 12).Text = item.ActiveIndicator
                                Grid1.Cell(i, 13).Text = item.OfflineDisplay
                                Grid1.Cell(i, 14).Text = item.LowPowerDisplay
                                Grid1.Cell(i, 15).Text = item.Beep
                                Grid1.Cell(i, 16).Text = item.Abnormal
                                Grid1.Cell(i, 17).Text = item.Sort
                                Grid1.Cell(i, 18).Text = item.TCLDeviceName
                                Grid1.Cell(i, 19).Text = item.MultipleGroupID
                                Grid1.Cell(i, 20).Text = item.MultipleTCLName
                            Else
                                Console.WriteLine(String.Format("{0}——{1}——{2}", i, item.Name, Name))
                                Grid1.Cell(i, 5).Text = item.ModalAddress
                                Grid1.Cell(i, 6).Text = item.Name
                                Grid1.Cell(i, 6).ForeColor = Color.Red
                                Grid1.Cell(i, 4).ForeColor = Color.Red
                            End If
                            Exit For
                        End If
                    Next
                    ' A cloud loop with no local row is appended untagged and in red. Elements 1
                    ' and 2 are empty, so column 3 (the local address) stays empty and the save
                    ' step skips this row.
                    If bufMark Then
                        Dim loopType As String = GetLoopType(item.ModalAddress)
                        Dim buf = New String() {loopType, "", "",
                                         item.ModalAddress, item.Name, item.EnglishName,
                                         item.TWName, item.AliasName, item.Power,
                                         item.LowPower, item.ActiveIndicator, item.OfflineDisplay, item.LowPowerDisplay, item.Beep, item.Abnormal, item.Sort, item.TCLDeviceName, item.MultipleGroupID, item.MultipleTCLName}

                        AddRowGrid1(buf, False)
                    End If
                Next
                Grid1.AutoRedraw = True
                Grid1.Refresh()
                ' The flag reaches 2 only when total is above zero. An empty server result leaves
                ' it at 1, which still blocks saving.
                IsLoadServer = 2
            Else
                MsgBox("获取服务器回路信息为空！")
            End If
        ElseIf IsLoadServer = 2 Then
            MsgBox("已加载服务器回路信息，请勿重复加载！")
            Exit Sub
        Else
            MsgBox("请先加载本地回路信息！")
        End If

    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Grid1_CellChange(Sender As Object, e As FlexCell.Grid.CellChangeEventArgs) Handles Grid1.CellChange
        ' The header row and the serial column are never highlighted.
        If e.Row = 0 OrElse e.Col = 0 Then
            Exit Sub
        End If
        ' Cells without a Tag are not compared. These include columns 1 and 2, which AddRowGrid1
        ' never tags, and rows added untagged from the server.
        If String.IsNullOrEmpty(Grid1.Cell(e.Row, e.Col).Tag) = True Then
            Exit Sub
        End If
        ' A changed cell turns red and goes back to black once its text matches the original
        ' again. For example, a Tag of "Lamp" with text edited to "Lamp2" is red, and setting it
        ' back to "Lamp" makes it black.
        If Grid1.Cell(e.Row, e.Col).Tag.Equals(Grid1.Cell(e.Row, e.Col).Text) Then
            Grid1.Cell(e.Row, e.Col).ForeColor = Color.Black
        Else
            Grid1.Cell(e.Row, e.Col).ForeColor = Color.Red
        End If
    End Sub

    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        If IsLoadServer = 2 Then
            If MsgBox("保存本地回路信息将覆盖云端回路信息,这将导致云端回路信息永久丢失，请确定是否要保存修改？", MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then

                ' A wrong entry leaves without any message. The upload button stays enabled
                ' because it is only disabled after this check.
                Dim bufpassword As String = InputBox("请输入回路发布密码", "密码确认")
                If Not bufpassword = "<publish-password>" Then
                    Exit Sub
                End If
                ' The button stays disabled until Timer1_Tick re-enables it 60 seconds after this
                ' save.
                ToolStripButton6.Enabled = False
                Dim bufUpload As SaveRoomTypeModal
                Dim bufUploadList = New List(Of SaveRoomTypeModal)
                For i As Integer = 1 To Grid1.Rows - 1 Step 1
                    ' Rows with no local address are left out, which includes cloud-only rows. The
                    ' upload therefore holds exactly the rows that have a local address.
                    If String.IsNullOrEmpty(Grid1.Cell(i, 3).Text) Then
                        Continue For
                    End If
                    bufUpload = New SaveRoomTypeModal
                    ' Every item is sent with id 0 and this form's room type.
                    bufUpload.id = 0
                    bufUpload.roomTypeID = G_roomtypeid
                    bufUpload.modalAddress = Grid1.Cell(i, 3).Text
                    bufUpload.name = Grid1.Cell(i, 4).Text
                    bufUpload.englishName = Grid1.Cell(i, 7).Text
                    bufUpload.twName = Grid1.Cell(i, 8).Text
                    bufUpload.aliasName = Grid1.Cell(i, 9).Text
                    bufUpload.power = Grid1.Cell(i, 10).Text
                    bufUpload.LowPower = Grid1.Cell(i, 11).Text
                    bufUpload.ActiveIndicator = Grid1.Cell(i, 12).Text
                    bufUpload.OfflineDisplay = Grid1.Cell(i, 13).Text
                    bufUpload.LowPowerDisplay = Grid1.Cell(i, 14).Text
                    bufUpload.Beep = Grid1.Cell(i, 15).Text
                    bufUpload.Abnormal = Grid1.Cell(i, 16).Text
                    bufUpload.sort = Grid1.Cell(i, 17).Text
                    bufUpload.TCLDeviceName = Grid1.Cell(i, 18).Text
                    bufUpload.MultipleGroupID = Grid1.Cell(i, 19).Text
                    bufUpload.MultipleTCLName = Grid1.Cell(i, 20).Text
                    Dim bufTest As String = Grid1.Cell(i, 1).Text
                    Console.WriteLine(bufTest)
                    ' Accepts both "True" and "1" as enabled, because the enable column can hold
                    ' either form. Any other text, including empty, uploads False.
                    If bufTest.Equals("True") OrElse bufTest.Equals("1") Then
                        bufUpload.IsUploadBaoJing = True
                    Else
                        bufUpload.IsUploadBaoJing = False
                    End If
                    bufUpload.outlet = ""
                    ' The type is taken again from the address with GetLoopType1, not read from
                    ' grid column 2. So the English labels are sent, not the displayed Chinese
                    ' ones.
                    bufUpload.type = GetLoopType1(bufUpload.modalAddress)
                    bufUpload.color = ""
                    bufUploadList.Add(bufUpload)
                Next
                Dim bufJosn As String = Newtonsoft.Json.JsonConvert.SerializeObject(bufUploadList)
                Dim bufbackJson As String = HttpMothod.PostData2(My.Settings.CloudApiUrl & "/api/Partner/SaveRoomTypeModal", bufJosn)

                ' Counts as failure an empty reply or any reply that contains "false" in any
                ' letter case. The log row is written only on success.
                If String.IsNullOrWhiteSpace(bufbackJson) OrElse bufbackJson.ToUpper.Contains("False".ToUpper) Then
                    MsgBox("保存失败！")
                Else
                    UploadOLdloopLog(G_Hotelid, G_roomtypeid, 0, g_Oldloopinfo, G_Uploaduser)
                    MsgBox("保存成功！")
                End If
                ' The cooldown starts whether the save worked or not.
                Updatatime = Now
                Timer1.Start()
            Else
                ' Reached when the overwrite confirmation is declined. The button is not disabled
                ' on this path.
                MsgBox("保存失败！")
            End If
        Else
            MsgBox("请先加载服务器回路信息！")
        End If


    End Sub
    ''' <summary>
    ''' Inserts one audit row with hotel, room type, config version and user. Each value is passed
    ''' through MySqlHelper.EscapeString, and Nothing becomes an empty string. It returns False when
    ''' ExecuteDataTable gives Nothing or throws, and True otherwise. Leaving the Using block
    ''' disposes the connection even on the early returns.
    ''' </summary>
    Public Function UploadOLdloopLog(HotelID As String, RoomTypeID As String, ConfigVersion As String, Note As String, UploadUser As String) As Boolean
        Dim bufhaveupdate As Boolean = False
        Dim bufinsertSql As String = String.Format("INSERT INTO `pelretia_rcu_db`.`tbl_loopupdata_log`
		                        (`HotelID`
		                        ,`RoomTypeID`
		                        ,`ConfigVersion`
		                        ,`UploadUser`)
	                        VALUES
		                        ('{0}'
		                        ,'{1}'
		                        ,'{2}'		                      
		                        ,'{3}')", MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(HotelID, "")), MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(RoomTypeID, "")), MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(ConfigVersion, "")), MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(UploadUser, "")))
        Using sqlconn As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
            Try
                sqlconn.Open()
                If sqlconn.ExecuteDataTable(bufinsertSql, True) Is Nothing Then Return bufhaveupdate
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                sqlconn.Close()
                bufhaveupdate = False
                Return bufhaveupdate

            End Try
            sqlconn.Close()
        End Using

        bufhaveupdate = True
        Return bufhaveupdate
    End Function
    ''' <summary>
    ''' Time of the last save attempt, which drives the 60-second countdown on the upload button.
    ''' </summary>
    Public Updatatime As DateTime
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' While less than 60 seconds have passed, the button shows the seconds left and stays
        ' disabled. For example, 12.4 seconds elapsed gives Seconds = 12, so the label reads
        ' "上传回路48". After that the label is restored, the button is enabled and the timer stops
        ' itself.
        If Now - Updatatime < TimeSpan.FromSeconds(60) Then
            ToolStripButton6.Text = String.Format("上传回路{0}", 60 - (Now - Updatatime).Seconds)
            ToolStripButton6.Enabled = False
        Else
            ToolStripButton6.Text = "上传回路"
            ToolStripButton6.Enabled = True
            Timer1.Stop()
        End If
    End Sub

    Private Sub SetLoopInformation_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Stops the countdown so Tick no longer runs after the form has closed.
        Timer1.Stop()
    End Sub
End Class
