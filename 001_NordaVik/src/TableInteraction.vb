' Builds and drives a FlexCell grid that lays out one host's configuration. Rows 1 to 6 form a
' frozen header, and from row 7 on, row r pairs with Dic_ActionConfiguration(r - 7). Device
' columns are appended from column 8. LoadTheHostTable resets the shared state, rebuilds the
' header with initGrid1 and fills columns through ShowRelay_Test, while AddToTableDevMode adds
' modules through a dialog fed by the Get… index functions. The Grid setter wires the handlers,
' and Grid_OwnerDrawCell uses EstimateFilag to mark cells whose text matches the value parsed from
' their stored configuration. Option Compare Text makes =, <> and Select Case string tests
' case-insensitive, but not String.Equals.
Option Compare Text

Imports NordaVik.GridModel.DeviceEventModel.ConfigInfoStuct
Imports NordaVik.EnumExtend
Imports FlexCell

Partial Public Class TableInteraction
    ''' <summary>
    ''' Public visibility switches for sections of the table; this class only stores them.
    ''' </summary>
    Public _isVisible_Attributes As Boolean = True
    Public _isVisible_Port As Boolean = True
    Public _isVisible_Action As Boolean = True
    Public _isVisible_Scenes As Boolean = True
    Public _isVisible_Conditions As Boolean = True
    Public _RcuModelName As String = ""
    ''' <summary>
    ''' Defaults to the GBK code page in the constructor.
    ''' </summary>
    Public Property AliasEncoding As System.Text.Encoding
    Private _autoRedraw As Integer '控制冻结视图

    Public _tsp As System.Windows.Forms.ToolStripProgressBar

    Public _grd As FlexCell.Grid

    Public ConditionFileName As String

    Public Property BasicClasses As DeviceObjectClasses

    Public BasicClassFilename As String

    Public Property Condictions As ConfigActionConcitons

    Public ConfigInfo As NordaVik.GridModel.DeviceEventModel.ConfigInfoStuct

    Public Property hostname As String

    Public Dic_Devicemodel As Dictionary(Of String, DeviceModel) '模型集合
    Public Dic_ActionConfiguration As List(Of TableRowTag)
    Private _Tip As String = ""
    Private _SceneID As Integer = 1

    ''' <summary>
    ''' Creates every collection that LoadTheHostTable later clears, so that method can run right
    ''' after construction without null checks.
    ''' </summary>
    Public Sub New(ByRef tsp As System.Windows.Forms.ToolStripProgressBar)
        _tsp = tsp
        Dic_Devicemodel = New Dictionary(Of String, DeviceModel)
        Dic_ActionConfiguration = New List(Of TableRowTag)
        _ServerAction = New Dictionary(Of String, Integer)
        ColumnAnothername = New Dictionary(Of String, String)
        AliasEncoding = System.Text.Encoding.GetEncoding("GBK")
    End Sub

    ''' <summary>
    ''' Assigning a grid detaches the handlers from the previous grid, then removes and re-adds them
    ''' on the new one. The removal before adding keeps a grid that was already wired from receiving
    ''' each event twice, since RemoveHandler of an unattached handler does nothing.
    ''' </summary>
    Public Property Grid As FlexCell.Grid
        Get
            Return _grd
        End Get
        Set(value As FlexCell.Grid)
            If _grd IsNot Nothing Then grdRemoveHandler()
            _grd = value
            grdRemoveHandler()
            grdAddHandler()
        End Set
    End Property

    Public Sub grdRemoveHandler()
        RemoveHandler _grd.OwnerDrawCell, AddressOf Grid_OwnerDrawCell
        RemoveHandler _grd.Click, AddressOf Grid_Click
        RemoveHandler _grd.DoubleClick, AddressOf Grid_DoubleClick
        RemoveHandler _grd.ComboDropDown, AddressOf Grid_ComboDropDown
        RemoveHandler _grd.CellChange, AddressOf Grid_CellChange
    End Sub

    Public Sub grdAddHandler()
        AddHandler _grd.CellChange, AddressOf Grid_CellChange
        AddHandler _grd.ComboDropDown, AddressOf Grid_ComboDropDown
        AddHandler _grd.Click, AddressOf Grid_Click
        AddHandler _grd.DoubleClick, AddressOf Grid_DoubleClick
        AddHandler _grd.OwnerDrawCell, AddressOf Grid_OwnerDrawCell
    End Sub

    '重写事件,绘制动作设置中间阈值设置
    Private Sub Grid_OwnerDrawCell(ByVal Sender As Object, ByVal e As FlexCell.Grid.OwnerDrawCellEventArgs)
        If e.Row < 7 Then
            Return
        End If

        If e.Col < 8 Then
            Return
        End If

        ' Row r reads Dic_ActionConfiguration(r - 7), so row 7 uses index 0 and rows past the
        ' list's end are left to default drawing.
        If Dic_ActionConfiguration.Count <= e.Row - 7 Then Return

        Dim cellStr As String = _grd.Cell(e.Row, e.Col).Text.Trim

        Dim Row_tag As TableRowTag = Dic_ActionConfiguration(e.Row - 7)

        Dim bLine As Boolean = False  '添加画背景和线条
        Dim mypen As Pen = New Pen(Color.CornflowerBlue, 1)

        '"绘制动作设置中间阈值设置"
        If Not String.IsNullOrEmpty(_grd.Cell(e.Row, e.Col).Text) Then
            Console.WriteLine(_grd.Cell(e.Row, e.Col).Text)
        End If
        Try
            mypen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            '"绘制线条"
            If Row_tag.G_DicRow.ContainsKey(e.Col) Then
                Dim cellcon As String = Row_tag.G_DicRow(e.Col)
                Dim range As New CtabRange(_grd, 2, e.Col)
                Dim devcellstr As String = EstimateFilag(cellcon, range.devname)
                Dim str As String() = cellcon.Split(vbLf)
                If Not String.IsNullOrEmpty(cellStr) Then
                    If cellStr.Equals(devcellstr) Then
                        ' The marker is skipped when the configuration is a single line starting
                        ' with "0"; otherwise it is drawn only when the shown text equals the
                        ' value EstimateFilag derives.
                        If Not (cellcon.Substring(0, 1).Equals("0") AndAlso str.Length = 1) Then
                            ''画线条
                            For i = 0 To 8
                                e.Graphics.DrawLine(Pens.Green, e.Bounds.Left, e.Bounds.Top + i, e.Bounds.Left + i, e.Bounds.Top)
                            Next
                        End If
                    End If
                End If
            End If


            '"绘制字体"
            Dim SBrush As SolidBrush = New SolidBrush(_grd.Cell(e.Row, e.Col).ForeColor)
            Dim Cellstruct As FlexCell.Cell = _grd.Cell(e.Row, e.Col)
            Dim sf As StringFormat = New StringFormat()
            sf.Alignment = StringAlignment.Center
            Dim f As Font = New Font(_grd.DefaultFont.Name, 8.2)
            ' Text is drawn in an 8.2-point copy of the grid font, centred horizontally. The
            ' vertical offset is measured with the cell's own font, then shifted down 2 pixels.
            Dim rtf As RectangleF = New RectangleF(e.Bounds.Left, e.Bounds.Top + (e.Bounds.Height - e.Graphics.MeasureString(Cellstruct.Text, Cellstruct.Font).Height) / 2 + 2, e.Bounds.Width, e.Bounds.Height)
            e.Graphics.DrawString(Cellstruct.Text, f, SBrush, rtf, sf)
            SBrush.Dispose()
            sf.Dispose()
            f.Dispose()
            Cellstruct = Nothing
        Catch ex As Exception

        End Try
        ' Any exception during drawing is swallowed, and the cell is still flagged as handled, so
        ' a failed cell stays blank rather than falling back to default drawing.
        mypen.Dispose()
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Derives the value a cell should display from its stored configuration. Only the first line
    ''' is parsed: its last comma field is split on "*" into data, and the device type picks which
    ''' part to return. Example for "DO": first line "p,q*r*s t" gives data ["q","r","s t"], and the
    ''' last space-separated token of data(2) yields "t". Empty input, fewer than two comma fields
    ''' or an unlisted type returns String.Empty.
    ''' </summary>
    Public Function EstimateFilag(ByVal cellstr As String, ByVal nodename As String) As String
        If String.IsNullOrEmpty(cellstr) Then
            Return String.Empty
        End If

        If String.IsNullOrEmpty(nodename) Then
            Return String.Empty
        End If

        Dim str As String = String.Empty
        Dim strarr As String() = cellstr.Split(vbLf)
        Dim commadata As String() = strarr(0).Split(",")
        If commadata.Length < 2 Then
            Return String.Empty
        End If
        Dim data As String() = commadata(commadata.Length - 1).Split("*")

        Dim str1 As String = nodename
        ' Many types return cellstr unchanged, so for them the cell text must equal the whole
        ' stored configuration to be marked.
        Select Case str1
            Case "RKEY", "lock"
                str = cellstr
            Case "CLED_FRESHAIR"
                str = cellstr
            Case "CLEDFLOORHEAT"
                str = cellstr
            ' Returns the last token of the fourth "*" part; with three or fewer parts the result
            ' stays empty.
            Case "485FloorHeat", "485FreshAir"
                If data.Length > 3 Then
                    commadata = data(3).Split(" ")
                    str = String.Format("{0}", commadata(commadata.Length - 1))
                End If
            Case "485MUSIC"
                str = cellstr
            Case "INFRARED_FORWARD"
                ' With exactly three parts, returns the last token of data(2); with more, joins
                ' the last tokens of data(2) and data(3) as "a:b".
                If data.Length = 3 Then
                    commadata = data(2).Split(" ")
                    str = String.Format("{0}", commadata(commadata.Length - 1))
                Else
                    If data.Length > 3 Then
                        commadata = data(2).Split(" ")
                        str = String.Format("{0}", commadata(commadata.Length - 1))
                        commadata = data(3).Split(" ")
                        str = String.Format("{0}:{1}", str, commadata(commadata.Length - 1))
                    End If
                End If
            Case "RELAY", "PB_RELAY_DEVICE"
                If data.Length > 2 Then
                    commadata = data(2).Split(" ")
                    str = String.Format("{0}", commadata(commadata.Length - 1))
                    ' The literals "开" and "关" are replaced by the fixed characters Chr(-24116)
                    ' and Chr(-23592), matching what the grid shows for those states.
                    If str.Equals("开") Then
                        str = Chr(-24116).ToString
                    ElseIf str.Equals("关") Then
                        str = Chr(-23592).ToString
                    End If
                End If
            Case "PB_LINE_CONTROL", "PB_STRIP_DEVICE", "PB_LED_DEVICE"
                str = cellstr
            Case "Dimming"
                str = cellstr
                ' Only plain "控制灯光" actions are reduced, without "调光" or the "控制灯光 - 仅" form;
                ' anything else keeps the full cellstr. The token comes from data(3) when present,
                ' else data(2).
                If data.Length > 2 AndAlso cellstr.Contains("控制灯光") AndAlso Not cellstr.Contains("调光") AndAlso Not cellstr.Contains("控制灯光 - 仅") Then
                    If data.Length > 3 Then
                        commadata = data(3).Split(" ")
                    Else
                        commadata = data(2).Split(" ")
                    End If
                    str = String.Format("{0}", commadata(commadata.Length - 1))
                    ' "80" with "开" in data(2) maps to the first fixed character. "0", or "关"
                    ' anywhere in data(2), maps to the second. Any other token is returned as is.
                    If str.Equals("80") AndAlso data(2).Contains("开") Then
                        str = Chr(-24116).ToString
                    ElseIf str.Equals("0") OrElse data(2).Contains("关") Then
                        str = Chr(-23592).ToString
                    Else
                        str = String.Format("{0}", commadata(commadata.Length - 1))
                    End If
                End If

            Case "DO", "LIGHT", "DRY_CURTAIN", "CURTAIN"
                If data.Length > 2 Then
                    commadata = data(2).Split(" ")
                    str = String.Format("{0}", commadata(commadata.Length - 1))
                End If
            Case "RS485_Curtain"
                str = cellstr
                ' Reduced to a token only when there are exactly three parts; otherwise the whole
                ' configuration is returned.
                If data.Length = 3 Then
                    commadata = data(2).Split(" ")
                    str = String.Format("{0}", commadata(commadata.Length - 1))
                End If
            Case "MUSIC"
                str = cellstr
            Case "DRY_NoCard"
                str = cellstr
            Case "HOPO_Curtain"
                str = cellstr
            Case "Dev_VirtualGlobalSet"
                str = cellstr
            Case "Dev_ColorTemp"
                str = cellstr
            Case "BLEMUSIC"
                str = cellstr
            Case "Carbon_Device", "Scene_Restore", "Dev_Energy_Monitor"
                str = cellstr
            Case "Temp"
                ' Needs at least six parts and concatenates the last tokens of data(4) and data(5)
                ' with no separator, for example "26" and "C" give "26C".
                If data.Length > 5 Then
                    commadata = data(4).Split(" ")
                    str = String.Format("{0}", commadata(commadata.Length - 1))
                    commadata = data(5).Split(" ")
                    str = String.Format("{0}{1}", str, commadata(commadata.Length - 1))
                End If
            Case Else
        End Select
        Return str
    End Function

    ''' <summary>
    ''' Order matters: every collection and counter is reset, then initGrid1 rebuilds the header
    ''' before the model's columns are added from column 8. SpecifySetting runs last, on the
    ''' finished layout.
    ''' </summary>
    Public Sub LoadTheHostTable(ByVal model As DeviceModel)
        Dic_Devicemodel.Clear()
        Dic_ActionConfiguration.Clear()
        _ServerAction.Clear()
        ColumnAnothername.Clear()
        hostname = model.Name
        _ServerInsertRows = 0
        _SceneID = 1
        _ColumnStartLoad = 8
        Me.initGrid1()
        Dic_Devicemodel.Add(model.Name, model)
        ShowRelay_Test(model, Nothing)
        SpecifySetting(model.Name, "")
    End Sub

    ''' <summary>
    ''' Rebuilds the header: after NewFile the grid has 9 columns and, with six AddItem calls, rows
    ''' 0 to 6. Row 0 and column 0 are hidden, row 6 holds the column titles, and data rows start at
    ''' 7.
    ''' </summary>
    Public Sub initGrid1()
        LockGridAutoRedraw()
        If Not IsNothing(oldColDisplayDic) Then
            Me.oldColDisplayDic.Clear()
        End If
        '"这里考虑显示的问题"
        _grd.NewFile()
        _grd.DefaultRowHeight = 21

        '设置单元格的画图模式
        _grd.DrawMode = FlexCell.DrawModeEnum.OwnerDraw
        _grd.Cols = 9
        _grd.Rows = 1
        _grd.Column(0).Visible = False '设置行标签不可见
        _grd.Row(0).Visible = False '设置列标签不可见
        _grd.DefaultFont = New Font(_grd.DefaultFont.Name, 8)
        For i = 1 To 6
            '"插入列名"
            _grd.AddItem("", True)
        Next

        ' Row 5 is the tall merged strip where ShowRelay_Test lists modules that get no columns of
        ' their own.
        _grd.Row(5).Height = 70
        ' Rows 1 to 4 of columns 3 to 6 merge into one box that shows _Tip.
        Dim DRange As FlexCell.Range = _grd.Range(1, 3, 4, 6)
        DRange.Merge()
        DRange.Alignment = 10

        _grd.Cell(1, 7).Text = "主机时间偏移"
        _grd.Cell(1, 7).Locked = True
        Dim rowcell As FlexCell.Cell = _grd.Cell(3, 7)
        rowcell.Text = "0"
        rowcell.CellType = 1
        rowcell.Alignment = 10

        Dim Range As FlexCell.Range = _grd.Range(1, 1, 4, 2)
        Range.Merge()
        Range.Alignment = 10
        Range.WrapText = True

        Dim range1 As FlexCell.Range = _grd.Range(5, 1, 5, 7)
        range1.Merge()
        range1.Alignment = 10
        range1.Locked = True

        _grd.Cell(5, 1).WrapText = True


        Dim Cell As FlexCell.Cell
        Cell = _grd.Cell(1, 1)
        Cell.Text = "取电设置"
        Cell.Locked = True
        Cell.WrapText = True

        Cell = _grd.Cell(1, 3)
        Cell.Text = _Tip
        Cell.Locked = True
        Cell.WrapText = True

        _grd.Cell(6, 1).Text = TableColNumber.DeviceName.GetEnumDescription()
        _grd.Cell(6, 4).Text = TableColNumber.KeyVal.GetEnumDescription()
        _grd.Column(4).Width = 30
        _grd.Column(4).Locked = True


        _grd.Cell(6, 5).Text = TableColNumber.KeyName.GetEnumDescription()
        _grd.Cell(6, 2).Text = TableColNumber.choose.GetEnumDescription()
        _grd.Column(2).Width = 30
        _grd.Cell(6, 3).Text = TableColNumber.SceneID.GetEnumDescription()
        _grd.Column(3).Width = 40
        _grd.Column(3).Locked = True
        ' Column 8 starts at zero width. Column 2's later width of 0 overrides the 30 set above,
        ' so that column is hidden too.
        _grd.Column(8).Width = 0
        _grd.Column(2).Width = 0
        _grd.Cell(6, 7).Text = TableColNumber.ServerAttribute.GetEnumDescription()
        _grd.Cell(6, 6).Text = TableColNumber.SceneAttribute.GetEnumDescription()
        _grd.Range(6, 1, 6, 7).Locked = True '冻结列后 这里的zhi  排序会出错
        _grd.Cell(6, 6).Text = TableColNumber.SceneAttribute.GetEnumDescription()
        _grd.Row(4).Locked = True

        ' Row 2 is hidden but still read by the other methods as the per-column device type, with
        ' row 1 giving the device name and row 4 the loop name.
        _grd.Row(2).Visible = False '隐藏索引列
        ' Freezing six rows and seven columns keeps the header and the fixed descriptive columns
        ' in view while device columns scroll.
        _grd.FrozenRows = 6

        _grd.FrozenCols = 7

        UnLockGridAutoRedraw()
    End Sub

    ''' <summary>
    ''' Passes the dialog index maps of the current columns and rows; on OK the new module is shown
    ''' and the click handler is run once to refresh. SpecifySetting then runs for each DI node of
    ''' type 10, 24 or 46, so a module with several such nodes triggers it several times.
    ''' </summary>
    Public Sub AddToTableDevMode(ByVal filepath As String)
        Using form As New AddPeripherals
        form.Dirpath = filepath
        form.g_grd = _grd
        form.g_Devicemodel = Dic_Devicemodel
        form.g_DevRELAYrow = GetDevLoopName("RELAY", "PB_RELAY_DEVICE")
        form.g_Devinfraredrow = GetDevLoopName("INFRARED_FORWARD")
        form.g_Devintemp = GetDevLoopName("Temp")
        form.g_DevDimming = GetDevLoopName("Dimming")
        form.g_Devin485fraredrow = GetDevLoopName("RS485_Curtain")
        form.g_DevinCURTAINdrow = GetDevLoopName("CURTAIN")
        form.g_Devservice = GetHOSTSERVICENumber()
        form.g_DevScenenumber = GetSceneNumbeAr()
        form.g_ColumnAnothername = ColumnAnothername
        If form.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If IsNothing(form.Resultmodel) Then
                MsgBox("添加外设设备失败！")
                Return
            End If
            ShowRelay(form.Resultmodel, form.ResulDic)
            Grid_Click(Nothing, Nothing)
            For Each child As DeviceChildNodeClass In form.Resultmodel.Nodes
                If child.Interface.Equals("DI") Then
                    '按钮
                    If child.DEV_TYPE_DATA.Equals("10") OrElse child.DEV_TYPE_DATA.Equals("24") OrElse child.DEV_TYPE_DATA.Equals("46") Then
                        Me.SpecifySetting(form.Resultmodel.Name, "")
                    End If
                End If
            Next
        End If
        End Using
    End Sub

    ''' <summary>
    ''' Returns the data rows, from row 7 on, whose cell in col is non-empty; if the whole column is
    ''' locked, every data row is returned. Nothing is returned for a missing grid or when col is
    ''' the last column or beyond, for example col 11 with Cols = 12.
    ''' </summary>
    Public Shared Function CURTAIN_check(ByVal grd As FlexCell.Grid, ByVal col As Integer) As List(Of Integer)
        If IsNothing(grd) Then
            Return Nothing
        End If
        If grd.Cols - 1 <= col Then '判断列是否是最后一列
            Return Nothing
        End If
        Dim data As New List(Of Integer)
        For i = 7 To grd.Rows - 1
            If Not String.IsNullOrEmpty(grd.Cell(i, col).Text.Trim) OrElse grd.Column(col).Locked Then
                data.Add(i)
            End If
        Next
        Return data
    End Function

    ''' <summary>
    ''' Maps "SceneIDText*(KeyName)" from columns 3 and 5 to the row index, for example "1*(Home)"
    ''' maps to row 9. HOSTSERVICE rows and "语音" rows with an empty column 6 are skipped. Two rows
    ''' with the same key make Dictionary.Add throw.
    ''' </summary>
    Public Function GetSceneNumbeAr() As Dictionary(Of String, Integer)
        Dim data As New Dictionary(Of String, Integer)
        For i = 7 To _grd.Rows - 1
            Dim devrang As New CtabRange(_grd, i, 1)
            If devrang.devname.Equals("HOSTSERVICE") Then  '跳过HoStservice 模块调用
                Continue For
            End If
            If _grd.Cell(i, 3).Text.Equals("语音") Then
                If String.IsNullOrEmpty(_grd.Cell(i, 6).Text) Then
                    Continue For
                End If
            End If
            Dim str As String = String.Format("{0}*({1})", _grd.Cell(i, 3).Text, _grd.Cell(i, 5).Text)
            data.Add(String.Format("{0}*({1})", _grd.Cell(i, 3).Text, _grd.Cell(i, 5).Text), i)
        Next
        Return data
    End Function

    ''' <summary>
    ''' Maps "host*HOSTSERVICE*col4*(col5)" to its row for HOSTSERVICE rows only; when a key
    ''' repeats, the first row is kept.
    ''' </summary>
    Public Function GetHOSTSERVICENumber() As Dictionary(Of String, Integer)
        Dim data As New Dictionary(Of String, Integer)
        For i = 7 To _grd.Rows - 1
            Dim devrang As New CtabRange(_grd, i, 1)
            If devrang.devname.Equals("HOSTSERVICE") Then
                Dim index As String = String.Format("{0}*HOSTSERVICE*{1}*({2})", hostname, _grd.Cell(i, 4).Text, _grd.Cell(i, 5).Text)
                If data.ContainsKey(index) Then
                    Continue For
                End If
                data.Add(index, i)
            Else
                Continue For
            End If
        Next
        '生成索引
        Return data
    End Function

    ''' <summary>
    ''' Walks device columns from 8 and, for each column whose row-2 type equals LoopName or
    ''' LoopName1, maps "deviceName*row4Text*type" to each column index from fc to lc. Setting i to
    ''' lc makes Next resume just past that span. Under Option Compare Text an empty LoopName1
    ''' compares equal to Nothing and is ignored.
    ''' </summary>
    Public Function GetDevLoopName(ByVal LoopName As String, Optional ByVal LoopName1 As String = Nothing) As Dictionary(Of String, Integer)
        Dim data As New Dictionary(Of String, Integer)
        For i = 8 To _grd.Cols - 1
            Dim devrang As New CtabRange(_grd, 2, i)
            If devrang.devname.Equals(LoopName) Then
                Dim devNrang As New CtabRange(_grd, 1, i)
                Dim brend As New CtabRange(_grd, 2, i)
                Dim devname As String = devNrang.devname
                For j = devrang.fc To devrang.lc
                    '获取的是第四行的值
                    data.Add(String.Format("{0}*{1}*{2}", devname, _grd.Cell(4, j).Text, brend.devname), j)
                Next

            End If
            If LoopName1 <> Nothing Then
                If devrang.devname.Equals(LoopName1) Then
                    Dim devNrang As New CtabRange(_grd, 1, i)
                    Dim brend As New CtabRange(_grd, 2, i)
                    Dim devname As String = devNrang.devname

                    For j = devrang.fc To devrang.lc
                        '获取的是第四行的值
                        data.Add(String.Format("{0}*{1}*{2}", devname, _grd.Cell(4, j).Text, brend.devname), j)
                    Next
                End If
            End If
            i = devrang.lc
        Next
        Return data
    End Function


    ''' <summary>
    ''' A module with exactly one node, where that node has no children or is type 48 or 46, gets no
    ''' columns: its name is appended comma-separated to row 5. The redraw lock is released before
    ''' that early return. Otherwise DO nodes become columns and DI nodes go to ShowSwitch2.
    ''' </summary>
    Public Sub ShowRelay_Test(ByVal moduStr As DeviceModel, Optional ByVal OPTdic As Dictionary(Of String, String) = Nothing)
        LockGridAutoRedraw()
        Dim countnumber = _ColumnStartLoad
        Dim d As New List(Of DeviceChildNodeClass)
        Dim d1 As New List(Of DeviceChildNodeClass)
        If moduStr.Nodes.Count = 1 Then
            If moduStr.Nodes(0).Nodes.Count = 0 OrElse moduStr.Nodes(0).DEV_TYPE_DATA.Equals("48") OrElse moduStr.Nodes(0).DEV_TYPE_DATA.Equals("46") Then
                Dim str As String = _grd.Cell(5, 1).Text
                If String.IsNullOrEmpty(str) Then
                    str = moduStr.Name
                Else
                    str = str & "," & moduStr.Name
                End If
                _grd.Cell(5, 1).Text = str
                UnLockGridAutoRedraw()
                Return
            End If
        End If
        For Each Node As DeviceChildNodeClass In moduStr.Nodes '扫描
            Dim Ifstring As String = Node.Interface
            Select Case Ifstring
                Case Is = "DO"
                    ' The empty check comes first because the comparisons below convert
                    ' DEV_TYPE_DATA to a number.
                    If String.IsNullOrEmpty(Node.DEV_TYPE_DATA) Then Continue For
                    If Node.DEV_TYPE_DATA = 4 Then
                        Continue For
                    End If
                    ' Type 21 with protocol 1 is inserted at the front, so such nodes come first
                    ' in reverse order. DO nodes A (21/1), B (5) and C (21/1) give the order C, A,
                    ' B.
                    If Node.DEV_TYPE_DATA = 21 AndAlso Node.PROTOCOL_VER = 1 Then
                        d1.Insert(0, Node)
                    Else
                        d1.Add(Node)
                    End If
                Case Is = "DI"
                    d.Add(Node)
            End Select
        Next
        For Each Node As DeviceChildNodeClass In d1
            ' Only type 3 nodes receive OPTdic; all others are added with Nothing.
            If Node.DEV_TYPE_DATA = 3 Then
                '保留
                AddColumnConfig(Node, countnumber, _ColumnStartLoad, moduStr, OPTdic, 0)
            Else
                AddColumnConfig(Node, countnumber, _ColumnStartLoad, moduStr, Nothing, 0)
            End If
        Next
        ' The next module's columns start wherever countnumber ends after the column calls.
        _ColumnStartLoad = countnumber
        ShowSwitch2(moduStr.Name, d, OPTdic) '开关
        Me.ChangeTheServiceLineNumber()
        UnLockGridAutoRedraw()
    End Sub

    ''' <summary>
    ''' Cleared and reset along with the per-host state in LoadTheHostTable.
    ''' </summary>
    Private _ServerAction As Dictionary(Of String, Integer)
    Private _ServerInsertRows As Integer
    Public _isCellChanged As Boolean = True
    Public _actionIndex As UInt16 = 1
    ''' <summary>
    ''' LoadTheHostTable sets this to 8, the first column after the fixed ones, before any module is
    ''' added.
    ''' </summary>
    Private _ColumnStartLoad As Integer = 9 '添加后的列开始位置
    Public ColumnAnothername As Dictionary(Of String, String)
    Public Cell_x As Integer '记录当前单元格X坐标值
    Public Cell_y As Integer '记录当前单元格Y坐标值
    ''' <summary>
    ''' Cleared by initGrid1 only when it already exists.
    ''' </summary>
    Public oldColDisplayDic As Dictionary(Of Int32, Boolean)

    Private CopyActionData As New Dictionary(Of Integer, String)

    Public Voicement As List(Of DeviceModel)
    Public devTempment As List(Of DeviceModel)
End Class
