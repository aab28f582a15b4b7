Imports FlexCell
Imports Newtonsoft.Json

''' <summary>
''' 逻辑表"添加外设"：从设备类别目录选模型并命名，把温控等外设的事件关联到表中回路（ProtocolData），
''' 内嵌 NormalDev 设置按键别名和反馈灯（NormalDev 的确定按钮关闭本窗体）。EditFeedbackLamp 则编辑已有设备。
''' </summary>
Public Class AddPeripherals
    Public Dirpath As String
    Public g_grd As FlexCell.Grid
    ''' <summary>
    ''' Keyed by the composite name built in FormClosing; new devices are added here and a repeated
    ''' key is refused.
    ''' </summary>
    Public g_Devicemodel As Dictionary(Of String, DeviceModel)
    ''' <summary>表中可关联的回路，键为 "设备*回路*类型"（GetDevLoopName 等），值为列号或行号</summary>
    Public g_DevRELAYrow, g_Devinfraredrow, g_Devintemp, g_DevDimming, g_Devin485fraredrow, g_DevinCURTAINdrow, g_Devservice, g_DevScenenumber As Dictionary(Of String, Integer)
    Public g_ColumnAnothername As Dictionary(Of String, String)
    ''' <summary>选定的设备模型，确定后已加入 g_Devicemodel</summary>
    Public Resultmodel As DeviceModel
    ''' <summary>按键 DI 回路 → 反馈灯 DO 回路</summary>
    Public ResulDic As Dictionary(Of String, String)
    ''' <summary>
    ''' Set only by EditFeedbackLamp, which must run before the form loads because Load reads it.
    ''' </summary>
    Private isEdit As Boolean = False
    ''' <summary>
    ''' Stops FormClosing from doing its work a second time once it has succeeded.
    ''' </summary>
    Private isDone As Boolean = False
    Private feedbackLamp As Dictionary(Of String, String)
    ''' <summary>
    ''' The links parsed by ShowModel. In edit mode these are the columns to release before the new
    ''' links are applied.
    ''' </summary>
    Private oldLinks As Dictionary(Of String, String)
    Private normalDevForm As NormalDev

    ''' <summary>温控外设 ProtocolData 的键，值为关联回路 "设备*回路*类型"</summary>
    Public Enum Temproweven
        红外转发 = 1
        互锁
        冷阈开
        冷阈关
        热阈开
        热阈关
        风低
        风中
        风高
    End Enum

    ''' <summary>
    ''' 温控联动是否已配置（所需键都有值）：1,1 红外转发；2,1 互锁；3,1 冷阈开；3,4 四管阀；4,1 冷阈关；5,1 热阈开；7,3 三速风机。
    ''' </summary>
    Public Shared Function CheckWhetherTheKeyExists(EventType As Integer, Index As Integer, ProtocolData As Dictionary(Of String, String)) As Boolean
        ' EventType and Index are joined into one code: EventType 3 with Index 4 gives 34, which
        ' needs all four valve keys.
        Dim keys() As Temproweven
        Select Case EventType * 10 + Index
            Case 11 : keys = {Temproweven.红外转发}
            Case 21 : keys = {Temproweven.互锁}
            Case 31 : keys = {Temproweven.冷阈开}
            Case 34 : keys = {Temproweven.冷阈开, Temproweven.冷阈关, Temproweven.热阈开, Temproweven.热阈关}
            Case 41 : keys = {Temproweven.冷阈关}
            Case 51 : keys = {Temproweven.热阈开}
            Case 73 : keys = {Temproweven.风低, Temproweven.风中, Temproweven.风高}
            Case Else : Return False
        End Select
        ' Checked after the Select, so an unknown combination returns False whatever the data
        ' holds.
        If IsNothing(ProtocolData) Then Return False
        ' A key whose value is blank or only spaces counts as not configured.
        Return keys.All(Function(k) ProtocolData.ContainsKey(k.ToString) AndAlso Not String.IsNullOrEmpty(ProtocolData(k.ToString).Trim))
    End Function

    ''' <summary>
    ''' 阀门由温控器自己控制：四个阀键都在，但都没有关联回路。
    ''' </summary>
    Public Shared Function CheckWhetherTheKeyExists2(ProtocolData As Dictionary(Of String, String)) As Boolean
        If IsNothing(ProtocolData) Then Return False
        Dim valves() As Temproweven = {Temproweven.冷阈开, Temproweven.冷阈关, Temproweven.热阈开, Temproweven.热阈关}
        ' This is the opposite of the valve test: every valve key must exist and be blank. One
        ' missing key returns False.
        Return valves.All(Function(k) ProtocolData.ContainsKey(k.ToString) AndAlso String.IsNullOrEmpty(ProtocolData(k.ToString).Trim))
    End Function

    ''' <summary>
    ''' 编辑已有设备：带入模型和按键反馈灯（DI 回路 → DO 序号，"" 为未设）。
    ''' </summary>
    Public Sub EditFeedbackLamp(lamp As Dictionary(Of String, String), model As DeviceModel)
        ' Call this before showing the form. AddPeripherals_Load then fixes the model, shows its
        ' name read-only and skips the category list.
        isEdit = True
        feedbackLamp = lamp
        Resultmodel = model
    End Sub

    Private Sub AddPeripherals_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If isEdit Then
            ComboBox1.Enabled = False
            TextBox1.Text = Resultmodel.Name
            TextBox1.ReadOnly = True
            ShowModel()
        ElseIf IO.Directory.Exists(Dirpath) Then
            For Each f In IO.Directory.GetFiles(Dirpath, "*.xml")
                ComboBox1.Items.Add(IO.Path.GetFileNameWithoutExtension(f))
            Next
        Else
            MsgBox($"设备类别目录不存在：{Dirpath}")
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Try
            ' Dirpath is joined directly to the file name, so it must end with a path separator.
            Resultmodel = XmlSerializer.DeserializeFormXml(Of DeviceModel)(Dirpath & ComboBox1.Text & ".xml")
        Catch ex As Exception
            ' Clearing the model makes FormClosing return early, so nothing is saved for a failed
            ' load.
            Resultmodel = Nothing
            MsgBox($"加载设备模型错误，{ex.Message}")
            Return
        End Try
        Resultmodel.filename = ComboBox1.Text
        TextBox1.Text = Resultmodel.Name
        ShowModel()
    End Sub

    ''' <summary>
    ''' ProtocolData 为 JSON 对象时每个键一行供关联回路；NormalDev 显示按键（编辑时带入原反馈灯）。
    ''' </summary>
    Private Sub ShowModel()
        Try
            ' If ProtocolData is not a JSON object of string values, this throws and oldLinks
            ' becomes Nothing. No event rows are added and the link panel collapses.
            oldLinks = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(Resultmodel.Desc.ProtocolData)
        Catch ex As Exception
            oldLinks = Nothing
        End Try
        ' Resetting to the header row stops rows from a previously chosen model from staying.
        Link_Grid.Rows = 1
        Link_Grid.Cell(0, 1).Text = "事件"
        Link_Grid.Cell(0, 2).Text = "关联回路"
        Link_Grid.Column(1).Locked = True
        Link_Grid.Column(2).CellType = CellTypeEnum.ComboBox
        ' A locked combo only accepts picks from the list and takes no typed text.
        Link_Grid.ComboBox(2).Locked = True
        If Not IsNothing(oldLinks) Then
            For Each kv In oldLinks
                Link_Grid.AddItem("", True)
                Link_Grid.Cell(Link_Grid.Rows - 1, 1).Text = kv.Key
                Link_Grid.Cell(Link_Grid.Rows - 1, 2).Text = kv.Value
            Next
        End If
        SplitContainer2.Panel1Collapsed = Link_Grid.Rows = 1

        ' A new NormalDev is built for each model, and the one left from an earlier selection is
        ' disposed.
        If Not IsNothing(normalDevForm) Then normalDevForm.Dispose()
        normalDevForm = New NormalDev With {.Resultmodel = Resultmodel, .g_Devicemodel = g_Devicemodel}
        normalDevForm.initTable()
        ' Only in edit mode. A DI loop that is missing from the map or has an empty lamp keeps
        ' NormalDev's own value.
        If Not IsNothing(feedbackLamp) Then
            With normalDevForm.Table_Grid1
                For r As Integer = 1 To .Rows - 1
                    Dim diLoop As String = .Cell(r, NormalDev.Tcolname.输入序号).Text
                    If feedbackLamp.ContainsKey(diLoop) AndAlso Not String.IsNullOrEmpty(feedbackLamp(diLoop)) Then .Cell(r, NormalDev.Tcolname.按键反馈灯).Text = feedbackLamp(diLoop)
                Next
            End With
        End If
        ' NormalDev is embedded in Panel2, and its OK button is what closes this form.
        normalDevForm.ShowForm(SplitContainer2.Panel2, Me)
    End Sub

    Private Sub Link_Grid_ComboDropDown(Sender As Object, e As Grid.ComboDropDownEventArgs) Handles Link_Grid.ComboDropDown
        ' The list is rebuilt on each drop-down so it matches the current dictionaries. The
        ' leading "" lets a link be removed, and dictionaries that are Nothing are skipped.
        Link_Grid.ComboBox(e.Col).Items.Clear()
        Link_Grid.ComboBox(e.Col).Items.Add("")
        For Each loops In {g_DevRELAYrow, g_Devinfraredrow, g_Devintemp, g_DevDimming, g_Devin485fraredrow, g_DevinCURTAINdrow, g_Devservice, g_DevScenenumber}
            If Not IsNothing(loops) Then Link_Grid.ComboBox(e.Col).Items.AddRange(loops.Keys.ToArray)
        Next
    End Sub

    ''' <summary>
    ''' NormalDev 确定后：校验名称，取反馈灯，写回 ProtocolData（关联的继电器列隐藏锁定，解除的恢复），新设备加入 g_Devicemodel。
    ''' </summary>
    Private Sub AddPeripherals_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The work runs only on OK, only once, and only when a model is loaded.
        If Me.DialogResult <> DialogResult.OK OrElse isDone OrElse IsNothing(Resultmodel) Then Return
        ' The first attribute named 拨码地址 across all config groups is used. If there is none, the
        ' address part of the name is empty.
        Dim addr = Resultmodel.Config.SelectMany(Function(g) g.Attributes).FirstOrDefault(Function(a) a.Name.Equals("拨码地址"))
        ' For example, name "A", port P and address 3 give "A", LF, "设备端口:P", LF, "设备地址:3", which
        ' is also the g_Devicemodel key.
        Dim name As String = $"{TextBox1.Text.Trim}{vbLf}设备端口:{Resultmodel.Desc.DevInterface}{vbLf}设备地址:{addr?.Value}"
        ' Only new devices are checked. Setting Cancel and DialogResult None keeps the form open
        ' for another try.
        If Not isEdit AndAlso (String.IsNullOrEmpty(TextBox1.Text.Trim) OrElse g_Devicemodel.ContainsKey(name)) Then
            MsgBox("设备名称为空或已存在！")
            e.Cancel = True
            Me.DialogResult = DialogResult.None
            Return
        End If
        ResulDic = New Dictionary(Of String, String)
        With normalDevForm.Table_Grid1
            For r As Integer = 1 To .Rows - 1
                Dim lamp As String = .Cell(r, NormalDev.Tcolname.按键反馈灯).Text.Trim
                ' Only rows with a lamp are kept, keyed by the trimmed DI loop.
                If Not String.IsNullOrEmpty(lamp) Then ResulDic(.Cell(r, NormalDev.Tcolname.输入序号).Text.Trim) = lamp
            Next
        End With
        If Link_Grid.Rows > 1 Then
            Dim links As New Dictionary(Of String, String)
            For r As Integer = 1 To Link_Grid.Rows - 1
                links(Link_Grid.Cell(r, 1).Text) = Link_Grid.Cell(r, 2).Text.Trim
            Next
            ' Old links are released before the new ones are locked. A relay linked both before
            ' and after therefore ends up hidden, while one that was dropped becomes visible
            ' again.
            If isEdit Then SetRelayColumns(oldLinks, False)
            SetRelayColumns(links, True)
            ' ProtocolData is rewritten only when the model has event rows.
            Resultmodel.Desc.ProtocolData = JsonConvert.SerializeObject(links)
        End If
        If Not isEdit Then
            ' A new device's model takes the composite key as its name.
            Resultmodel.Name = name
            g_Devicemodel.Add(name, Resultmodel)
        End If
        isDone = True
    End Sub

    ''' <summary>
    ''' Only values found in g_DevRELAYrow whose column exists in g_grd are changed. True hides and
    ''' locks the column, and False shows and unlocks it.
    ''' </summary>
    Private Sub SetRelayColumns(links As Dictionary(Of String, String), used As Boolean)
        If IsNothing(g_DevRELAYrow) Then Return
        For Each v In links.Values
            If g_DevRELAYrow.ContainsKey(v) AndAlso g_grd.Cols > g_DevRELAYrow(v) Then
                g_grd.Column(g_DevRELAYrow(v)).Visible = Not used
                g_grd.Column(g_DevRELAYrow(v)).Locked = used
            End If
        Next
    End Sub
End Class
