''' <summary>
''' 节能属性：房型无人时由节能设备关闭哪些回路、延时多少秒；从云端加载，保存到云端
''' </summary>
Public Class EnergySavingAttribute
    Public G_ReportingScenario As ReportingScenario
    Public G_roomtypeid As Integer
    Public G_Hotelid As Integer
    Public G_Uploaduser As String
    Public G_EnergyDev As String
    Public G_LayoutType As String

    ''' <summary>
    ''' InitializeComponent runs first so the controls exist before Load uses these values.
    ''' </summary>
    Sub New(nReportingScenario As ReportingScenario, roomtypeid As Integer, hotelid As Integer, uploaduser As String, energyDev As String, layoutType As String)

        ' 此调用是设计器所必需的。
        InitializeComponent()
        G_ReportingScenario = nReportingScenario
        G_roomtypeid = roomtypeid
        G_Hotelid = hotelid
        G_Uploaduser = uploaduser
        G_EnergyDev = energyDev
        G_LayoutType = layoutType
    End Sub

    Private Sub EnergySavingAttribute_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolStripLabel1.Text = String.Format("节能设备：{0}    房型：{1}", G_EnergyDev, G_LayoutType)
        ' Five columns: number, off-when-empty check box, device, loop address and loop name.
        Grid1.Cols = 5
        Grid1.Rows = 1
        Grid1.Cell(0, 0).Text = "序号"
        Grid1.Cell(0, 1).Text = "无人关闭"
        Grid1.Cell(0, 2).Text = "设备"
        Grid1.Cell(0, 3).Text = "回路地址"
        Grid1.Cell(0, 4).Text = "回路名称"
        Grid1.Column(1).CellType = FlexCell.CellTypeEnum.CheckBox
        Grid1.Column(2).Width = 150
        Grid1.Column(4).Width = 200
        For i As Integer = 0 To 4
            ' Every column except the check box column 1 is read-only.
            Grid1.Column(i).Locked = (i <> 1)
            Grid1.Column(i).Alignment = FlexCell.AlignmentEnum.CenterCenter
        Next
        Grid1.SelectionMode = FlexCell.SelectionModeEnum.Cell
        ' Each running loop becomes one row and starts unchecked ("0") until LoadFromCloud applies
        ' the saved choice.
        Dim loops As List(Of MDevNodeMessage) = G_ReportingScenario.getDateDisposeRuning()
        If loops IsNot Nothing Then
            For Each item In loops
                Grid1.AddItem("", True)
                Dim r As Integer = Grid1.Rows - 1
                ' The row number shown equals the grid row index, starting at 1.
                Grid1.Cell(r, 0).Text = r
                Grid1.Cell(r, 1).Text = "0"
                Grid1.Cell(r, 2).Text = item.outlet
                Grid1.Cell(r, 3).Text = item.ModalAddress
                Grid1.Cell(r, 4).Text = item.Name
            Next
        End If
        ' On first load, a room type with nothing saved stays silent. The toolbar button passes
        ' True to report it.
        LoadFromCloud(False)
    End Sub

    ''' <summary>
    ''' 云端返回 {"IsSuccess":true,"Result":{"delay":300,"offLoops":["001001001",...]}}，未保存过时 Result 为 null
    ''' </summary>
    Private Sub LoadFromCloud(showEmpty As Boolean)
        Try
            Dim bufJson As String = HttpMothod.PostData(My.Settings.CloudApiUrl & "/api/Partner/LoadEnergySaving", String.Format("roomTypeID={0}", G_roomtypeid))
            ' A null or non-object Result gives Nothing here, which means nothing is saved.
            Dim saved = TryCast(Newtonsoft.Json.Linq.JObject.Parse(bufJson)("Result"), Newtonsoft.Json.Linq.JObject)
            If saved Is Nothing Then
                If showEmpty Then MsgBox("云端没有该房型的节能属性！")
                Return
            End If
            ' A reply without delay or offLoops throws, and the catch below reports it.
            TxtDelay.Text = saved("delay").ToString()
            ' Rows are matched by loop address in column 3. With offLoops ["001001001"], only that
            ' row is set to "1" and all other rows are cleared. Saved addresses that no row has
            ' are ignored.
            Dim offLoops As New HashSet(Of String)(saved("offLoops").Select(Function(t) t.ToString()))
            For i As Integer = 1 To Grid1.Rows - 1
                Grid1.Cell(i, 1).Text = If(offLoops.Contains(Grid1.Cell(i, 3).Text), "1", "0")
            Next
        Catch ex As Exception
            MsgBox("获取云端节能属性失败！" & ex.Message)
        End Try
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        LoadFromCloud(True)
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Dim delay As Integer
        ' Zero is accepted. Text that is not an integer, or a negative number, stops the save.
        If Not Integer.TryParse(TxtDelay.Text, delay) OrElse delay < 0 Then
            MsgBox("无人延时请输入不小于0的整数")
            Return
        End If
        Dim offLoops As New List(Of String)
        For i As Integer = 1 To Grid1.Rows - 1
            ' Only checked rows are sent, identified by their loop address.
            If Grid1.Cell(i, 1).BooleanValue Then offLoops.Add(Grid1.Cell(i, 3).Text)
        Next
        Dim bufJson As String = Newtonsoft.Json.JsonConvert.SerializeObject(New With {.hotelID = G_Hotelid, .roomTypeID = G_roomtypeid,
            .device = G_EnergyDev, .layoutType = G_LayoutType, .uploadUser = G_Uploaduser, .delay = delay, .offLoops = offLoops})
        Try
            Dim bufbackJson As String = HttpMothod.PostData2(My.Settings.CloudApiUrl & "/api/Partner/SaveEnergySaving", bufJson)
            ' The save counts as failed when the reply is blank or contains "false" in any case,
            ' e.g. {"IsSuccess":false}.
            If String.IsNullOrWhiteSpace(bufbackJson) OrElse bufbackJson.ToUpper.Contains("FALSE") Then
                MsgBox("保存失败！")
            Else
                MsgBox("保存成功！")
            End If
        Catch ex As Exception
            MsgBox("保存失败！" & ex.Message)
        End Try
    End Sub
End Class
