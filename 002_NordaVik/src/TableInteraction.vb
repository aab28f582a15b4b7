' Builds and maintains a FlexCell grid for configuring a host device's actions: output loops
' become columns and input keys become rows. LoadTheHostTable resets the shared dictionaries and
' counters, draws the fixed header with initGrid1, then passes the host model to ShowRelay.
' ShowRelay groups the model's child nodes by kind, appends one column block per kind through
' AddColumnConfig, and adds input rows. Header rows 1 to 6 hold the module name, raw kind, display
' kind, loop number and alias; data rows start at row 7. GetDevLoopName, GetSceneNumbeAr and
' GetHOSTSERVICENumber read the grid back to feed the peripheral dialog. Grid must be assigned
' before any load, because every method draws on _grd.
Option Compare Text

Imports System.Text
Imports NordaVik.EnumExtend
Imports NordaVik.GridModel
Imports FlexCell

Partial Public Class TableInteraction
    Public _isVisible_Attributes As Boolean = True
    Public _isVisible_Port As Boolean = True
    Public _isVisible_Action As Boolean = True
    Public _isVisible_Scenes As Boolean = True
    Public _isVisible_Conditions As Boolean = True
    Public _RcuModelName As String = ""
    Public Property AliasEncoding As Encoding
    Private _autoRedraw As Integer
    Public ConditionFileName As String
    Public Property BasicClasses As DeviceObjectClasses
    Public BasicClassFilename As String
    Public ConfigInfo As GridModel.DeviceEventModel.ConfigInfoStuct
    Public Property hostname As String
    Public Dic_Devicemodel As Dictionary(Of String, DeviceModel)
    Public Dic_ActionConfiguration As List(Of TableRowTag)
    Private _Tip As String = $"{Chr(-24116)} 表示只开不关{vbLf}{Chr(-23592)} 表示只关不开{vbLf}数字 表示亮度百分比{vbCrLf}"
    Public _tsp As ToolStripProgressBar
    ''' <summary>
    ''' Next scene number to give an input row. It is reset to 1 on each host load and rises by one
    ''' per row in ShowSwitch.
    ''' </summary>
    Private _SceneID As Integer = 1
    Public _isCellChanged As Boolean = True
    ''' <summary>
    ''' Column where the next module's output block starts. LoadTheHostTable sets it to 8, the
    ''' zero-width last column made by initGrid1, and ShowRelay moves it past each module it adds.
    ''' </summary>
    Private _ColumnStartLoad As Integer = 9
    Private CopyActionData As New Dictionary(Of Integer, String)
    Public _actionIndex As UShort = 1
    Private _ServerAction As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Node count of the last host DI board that ShowSwitch processed.
    ''' </summary>
    Private _ServerInsertRows As Integer
    Public ColumnAnothername As Dictionary(Of String, String)
    Public Cell_x As Integer
    Public Cell_y As Integer
    Public Voicement As List(Of DeviceModel)
    Public Sub New(ByRef tsp As ToolStripProgressBar)
        _tsp = tsp
        Dic_Devicemodel = New Dictionary(Of String, DeviceModel)
        Dic_ActionConfiguration = New List(Of TableRowTag)
        _ServerAction = New Dictionary(Of String, Integer)
        ColumnAnothername = New Dictionary(Of String, String)
        AliasEncoding = Encoding.GetEncoding("GBK")
    End Sub
    Public _grd As Grid
    ''' <summary>
    ''' Handlers are removed from the incoming grid before they are added, so assigning the same
    ''' grid again leaves exactly one subscription per event.
    ''' </summary>
    Public Property Grid As Grid
        Set(ByVal value As Grid)
            _grd = value
            RemoveHandler _grd.Click, AddressOf Grid_Click
            RemoveHandler _grd.DoubleClick, AddressOf Grid_DoubleClick
            RemoveHandler _grd.ComboDropDown, AddressOf Grid_ComboDropDown
            RemoveHandler _grd.CellChange, AddressOf Grid_CellChange
            AddHandler _grd.CellChange, AddressOf Grid_CellChange
            AddHandler _grd.ComboDropDown, AddressOf Grid_ComboDropDown
            AddHandler _grd.Click, AddressOf Grid_Click
            AddHandler _grd.DoubleClick, AddressOf Grid_DoubleClick
        End Set
        Get
            Return _grd
        End Get
    End Property

    ''' <summary>
    ''' Shared state is cleared before the grid is rebuilt. This way the host's blocks and rows
    ''' start at column 8, scene 1, with no entries left over from a previous host.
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
        initGrid1()
        Dic_Devicemodel.Add(model.Name, model)
        ShowRelay(model, Nothing)
    End Sub

    ''' <summary>
    ''' Draws the empty header. Rows 1 to 4 form a merged hint block, row 5 collects names of
    ''' modules without loops, and row 6 holds the column captions. Redraw stays locked while the
    ''' cells are filled.
    ''' </summary>
    Public Sub initGrid1()
        ' 锁定网格自动刷新，提高填充速度
        LockGridAutoRedraw()
        ' 新建一个表
        _grd.NewFile()
        _grd.DefaultRowHeight = 21S

        ' 设定列数，行数
        _grd.Cols = 9
        _grd.Rows = 1

        '隐藏第一行0列,第一行
        _grd.Column(0).Visible = False
        _grd.Row(0).Visible = False

        ' Rows is set to 1 just before, so these six appends create rows 1 through 6.
        For icol As Integer = 1 To 6
            _grd.AddItem("", True)

        Next
        _grd.Row(5).Height = 70S
        '第一格，加上提示
        Dim rs As [Range] = _grd.Range(1, 1, 4, 7)
        rs.Merge()
        rs.Alignment = AlignmentEnum.CenterCenter
        rs = Nothing
        ' ShowRelay appends the names of modules that have no loops to this merged row, so the row
        ' is tall and wraps its text.
        rs = _grd.Range(5, 1, 5, 7)
        rs.Merge()
        rs.Alignment = AlignmentEnum.CenterCenter
        rs.Locked = True
        rs = Nothing
        _grd.Cell(5, 1).WrapText = True

        Dim oCell As Cell = _grd.Cell(1, 1)
        oCell.Text = _Tip    ' Text in R1C1 (1,1)
        oCell.Locked = True
        oCell.WrapText = True
        oCell = Nothing
        _grd.Cell(6, 1).Text = EnumExtender.GetEnumDescription(TableColNumber.DeviceName)
        _grd.Cell(6, 4).Text = EnumExtender.GetEnumDescription(TableColNumber.KeyVal)
        _grd.Column(4).Width = 30S
        _grd.Column(4).Locked = True

        _grd.Cell(6, 5).Text = EnumExtender.GetEnumDescription(TableColNumber.KeyName)
        _grd.Cell(6, 2).Text = EnumExtender.GetEnumDescription(TableColNumber.choose)
        _grd.Column(2).Width = 30S

        _grd.Cell(6, 3).Text = EnumExtender.GetEnumDescription(TableColNumber.SceneID)
        _grd.Column(3).Width = 40S
        _grd.Column(3).Locked = True
        ' Column 8 stays invisible at zero width and serves as the anchor before which the output
        ' blocks are inserted.
        _grd.Column(8).Width = 0S
        _grd.Cell(6, 7).Text = EnumExtender.GetEnumDescription(TableColNumber.ServerAttribute)
        _grd.Cell(6, 6).Text = EnumExtender.GetEnumDescription(TableColNumber.SceneAttribute)
        _grd.Range(6, 1, 6, 7).Locked = True
        _grd.Cell(6, 6).Text = EnumExtender.GetEnumDescription(TableColNumber.SceneAttribute)
        _grd.Row(4).Locked = True
        ' Row 2 keeps the raw kind names written by AddColumnConfig. GetDevLoopName still reads it
        ' as a lookup key even though it is hidden.
        _grd.Row(2).Visible = False
        ' Freezing six rows and seven columns keeps the headers and the key-description columns in
        ' view while the loop columns scroll.
        _grd.FrozenRows = 6
        _grd.FrozenCols = 7
        UnLockGridAutoRedraw()
    End Sub

    ''' <summary>
    ''' Gives the dialog lookup tables built from the current grid: loop columns by kind, host
    ''' service rows and scene rows. If OK returns a model, ShowRelay adds it, and ResulDic lets
    ''' AddColumnConfig and the row builder map new keys to loop columns.
    ''' </summary>
    Public Sub AddToTableDevMode(ByVal filepath As String)
        ' 添加外设
        Using frm As New AddPeripherals()
        frm.Dirpath = filepath
        frm.g_grd = _grd
        frm.g_Devicemodel = Dic_Devicemodel
        frm.g_DevRELAYrow = GetDevLoopName("RELAY")
        frm.g_Devinfraredrow = GetDevLoopName("INFRARED_FORWARD")
        frm.g_Devintemp = GetDevLoopName("Temp")
        frm.g_DevDimming = GetDevLoopName("Dimming")
        frm.g_Devin485fraredrow = GetDevLoopName("RS485_Curtain")
        frm.g_DevinCURTAINdrow = GetDevLoopName("CURTAIN")
        frm.g_Devservice = GetHOSTSERVICENumber()
        frm.g_DevScenenumber = GetSceneNumbeAr()
        frm.g_ColumnAnothername = ColumnAnothername
        If frm.ShowDialog() = DialogResult.OK Then
            If IsNothing(frm.Resultmodel) Then
                MsgBox("添加外设设备失败！")
            Else
                ' 显示模块
                ShowRelay(frm.Resultmodel, frm.ResulDic)
                Grid_Click(Nothing, Nothing)
            End If
        End If
        End Using

    End Sub
    Public Property Condictions As ConfigActionConcitons
    ''' <summary>
    ''' Returns Nothing when the grid is null or col is the last column or beyond. For example, with
    ''' Cols = 12, col 11 returns Nothing. Otherwise it returns every data row from row 7 whose cell
    ''' in col is non-blank. A locked column returns all data rows.
    ''' </summary>
    Public Shared Function CURTAIN_check(ByVal grd As Grid, ByVal col As Integer) As List(Of Integer)
        If IsNothing(grd) Then Return Nothing
        If grd.Cols - 1 <= col Then
            Return Nothing
        End If
        Dim resultVal As New List(Of Integer)
        For i As Integer = 7 To grd.Rows - 1
            Console.WriteLine($"{grd.Cell(i, col).Text.Trim}___{grd.Column(col).Locked}")
            If Not String.IsNullOrEmpty(grd.Cell(i, col).Text.Trim) OrElse grd.Column(col).Locked Then
                resultVal.Add(i)
            End If
        Next
        Return resultVal
    End Function
    ''' <summary>
    ''' Maps "sceneText*(keyName)" to the row number for each data row. Host service rows are
    ''' skipped, and so are rows with "语音" in column 3 and an empty column 6. Dictionary.Add throws
    ''' if two rows produce the same key.
    ''' </summary>
    Public Function GetSceneNumbeAr() As Dictionary(Of String, Integer)
        Dim resultVal As New Dictionary(Of String, Integer)
        For i As Integer = 7 To _grd.Rows - 1
            Dim LuoJi = New GridModel.CtabRange(_grd, i, 1)

            If LuoJi.devname.Equals("HOSTSERVICE") Then
                Continue For
            End If
            If _grd.Cell(i, 3).Text.Equals("语音") AndAlso String.IsNullOrEmpty(_grd.Cell(i, 6).Text) Then
                Continue For
            End If
            resultVal.Add($"{_grd.Cell(i, 3).Text}*({_grd.Cell(i, 5).Text})", i)
        Next
        Return resultVal
    End Function

    ''' <summary>
    ''' Example: hostname "H1" with "3" in column 4 gives the key "H1*HOSTSERVICE*3". It maps to
    ''' that row.
    ''' </summary>
    Public Function GetHOSTSERVICENumber() As Dictionary(Of String, Integer)
        Dim resultVal As New Dictionary(Of String, Integer)
        For i As Integer = 7 To _grd.Rows - 1
            Dim LuoJi = New GridModel.CtabRange(_grd, i, 1)

            If LuoJi.devname.Equals("HOSTSERVICE") Then
                resultVal.Add($"{hostname}*HOSTSERVICE*{_grd.Cell(i, 4).Text}", i)
            End If
        Next

        Return resultVal

    End Function

    ''' <summary>
    ''' Scans the hidden kind row from column 8 for blocks named LoopName. Each column j from
    ''' LuoJi.fc to LuoJi.lc gets the key "module*loopNumber*kind", built from rows 1, 4 and 2, for
    ''' example "M*1*RELAY".
    ''' </summary>
    Public Function GetDevLoopName(ByVal LoopName As String) As Dictionary(Of String, Integer)
        Dim resultVal As New Dictionary(Of String, Integer)
        For i As Integer = 8 To _grd.Cols - 1
            Dim LuoJi = New GridModel.CtabRange(_grd, 2, i)
            If LuoJi.devname.Equals(LoopName) Then
                Dim ModeName = New GridModel.CtabRange(_grd, 1, i)
                Dim Kupoint = New GridModel.CtabRange(_grd, 2, i)

                Dim mdname As String = ModeName.devname
                For j As Integer = LuoJi.fc To LuoJi.lc

                    resultVal.Add($"{mdname}*{_grd.Cell(4, j).Text}*{Kupoint.devname}", j)
                Next
            End If
            ' Changing the loop variable here makes the next pass start at the column after
            ' LuoJi.lc instead of at i + 1.
            i = LuoJi.lc
        Next

        Return resultVal

    End Function
    ''' <summary>
    ''' 显示继电器
    ''' </summary>
    ''' <param name="OPTdic">第二个参数，主要用在添加设备时候，可以把单元格内容更新到opdic  例如 grid2.opdic.item2+= r1c1.value 会把作为添加设备的结果!</param>
    Public Sub ShowRelay(ByVal moduStr As DeviceModel, Optional ByVal OPTdic As Dictionary(Of String, String) = Nothing)
        LockGridAutoRedraw()
        ' Local column cursor passed ByRef to each AddColumnConfig, which advances it by the node
        ' count. _ColumnStartLoad stays at the module's first column and is passed as Startid, so
        ' the row-1 title spans all of the module's blocks.
        Dim demoindex As Integer = _ColumnStartLoad '指定第几列

        Dim Fre_Dimming As DeviceChildNodeClass = Nothing '调光
        Dim Fre_RELAY As DeviceChildNodeClass = Nothing
        Dim Fre_DO As DeviceChildNodeClass = Nothing
        Dim Fre_MUSIC As DeviceChildNodeClass = Nothing
        Dim Fre_LOCK As DeviceChildNodeClass = Nothing
        Dim Fre_RS485_CURTAIN As DeviceChildNodeClass = Nothing '485窗帘
        Dim Fre_485MUSIC As DeviceChildNodeClass = Nothing
        Dim Fre_CURTAIN As DeviceChildNodeClass = Nothing
        Dim Fre_INFRARED_FORWARD As DeviceChildNodeClass = Nothing '红外
        Dim Fre_Temp As DeviceChildNodeClass = Nothing
        Dim Fre_485freshair As DeviceChildNodeClass = Nothing
        Dim Fre_485FLOORHEAT As DeviceChildNodeClass = Nothing
        Dim Interface_DI As List(Of DeviceChildNodeClass) = New List(Of DeviceChildNodeClass)
        ' A module whose only child has no nodes gets no columns. Its name is appended to the
        ' row-5 list instead, so "A" becomes "A,B".
        If moduStr.Nodes.Count = 1 AndAlso moduStr.Nodes.Item(0).Nodes.Count = 0 Then
            Dim Atext = _grd.Cell(5, 1).Text
            If String.IsNullOrEmpty(Atext) Then
                Atext = moduStr.Name
            Else
                Atext &= "," & moduStr.Name
            End If
            _grd.Cell(5, 1).Text = Atext
            UnLockGridAutoRedraw()
            Exit Sub

        End If
        ' Names are matched with String.Equals, which is case-sensitive regardless of Option
        ' Compare Text. A later node of the same kind replaces an earlier one, and both fresh-air
        ' names share one variable, as do both floor-heat names. Only nodes that match no named
        ' kind are checked for a DI interface.
        For Each oneElement As DeviceChildNodeClass In moduStr.Nodes
            If oneElement.Name.Equals("Dimming") Then
                Fre_Dimming = oneElement
            ElseIf oneElement.Name.Equals("RELAY") Then
                Fre_RELAY = oneElement
            ElseIf oneElement.Name.Equals("DO") Then
                Fre_DO = oneElement
            ElseIf oneElement.Name.Equals("MUSIC") AndAlso oneElement.PROTOCOL_VER.Equals("1") Then
                Fre_MUSIC = oneElement
            ElseIf oneElement.Name.Equals("Lock") Then
                Fre_LOCK = oneElement
            ElseIf oneElement.Name.Equals("485MUSIC") Then '485 音乐
                Fre_485MUSIC = oneElement
            ElseIf oneElement.Name.Equals("RS485_Curtain") Then '485窗帘
                Fre_RS485_CURTAIN = oneElement
            ElseIf oneElement.Name.Equals("CURTAIN") Then
                Fre_CURTAIN = oneElement
            ElseIf oneElement.Name.Equals("INFRARED_FORWARD") Then '红外
                Fre_INFRARED_FORWARD = oneElement
            ElseIf oneElement.Name.Equals("Temp") Then '空调
                Fre_Temp = oneElement
            ElseIf oneElement.Name.Equals("485FreshAir") Then '新风
                Fre_485freshair = oneElement
            ElseIf oneElement.Name.Equals("CLED_FRESHAIR") Then
                Fre_485freshair = oneElement
            ElseIf oneElement.Name.Equals("CLEDFLOORHEAT") Then
                Fre_485FLOORHEAT = oneElement
            ElseIf oneElement.Name.Equals("485FloorHeat") Then '485地暖
                Fre_485FLOORHEAT = oneElement
            ElseIf oneElement.Interface.Equals("DI") Then
                Interface_DI.Add(oneElement)
            End If


        Next
        ' The call order sets the left-to-right column order. DO is the only kind given OPTdic, so
        ' only DO loops have their addresses in it replaced by column numbers.
        AddColumnConfig(Fre_MUSIC, demoindex, _ColumnStartLoad, moduStr)

        AddColumnConfig(Fre_DO, demoindex, _ColumnStartLoad, moduStr, OPTdic)
        AddColumnConfig(Fre_RELAY, demoindex, _ColumnStartLoad, moduStr)

        AddColumnConfig(Fre_Dimming, demoindex, _ColumnStartLoad, moduStr)
        AddColumnConfig(Fre_LOCK, demoindex, _ColumnStartLoad, moduStr)
        AddColumnConfig(Fre_RS485_CURTAIN, demoindex, _ColumnStartLoad, moduStr)
        AddColumnConfig(Fre_485MUSIC, demoindex, _ColumnStartLoad, moduStr)

        AddColumnConfig(Fre_CURTAIN, demoindex, _ColumnStartLoad, moduStr)
        AddColumnConfig(Fre_INFRARED_FORWARD, demoindex, _ColumnStartLoad, moduStr)
        AddColumnConfig(Fre_Temp, demoindex, _ColumnStartLoad, moduStr)
        AddColumnConfig(Fre_485FLOORHEAT, demoindex, _ColumnStartLoad, moduStr)
        AddColumnConfig(Fre_485freshair, demoindex, _ColumnStartLoad, moduStr)
        ' Saving the advanced cursor makes the next module's blocks start after this one.
        _ColumnStartLoad = demoindex
        ShowSwitch2(moduStr.Name, Interface_DI, OPTdic)
        ChangeTheServiceLineNumber()
        UnLockGridAutoRedraw()
    End Sub
    ''' <summary>
    ''' Produces the display label written to row 3. Select Case follows Option Compare Text, so
    ''' "relay" gets the same label as "RELAY". Null or empty input gets "未知", and any other kind
    ''' gets "未知设备:" followed by its name.
    ''' </summary>
    Public Function GetAnotherName(ByVal str As String) As String
        Dim resultval As String = String.Empty
        If String.IsNullOrEmpty(str) Then
            resultval = $"未知"
        Else
            Select Case str
                Case "CLED_FRESHAIR"
                    resultval = $"CLED新风"
                Case "CLEDFLOORHEAT"
                    resultval = $"CLED地暖"
                Case "485FloorHeat"
                    resultval = $"地暖"
                Case "485FreshAir"
                    resultval = $"新风"
                Case "485MUSIC"
                    resultval = $"485音乐"
                Case "CURTAIN"
                    resultval = $"干接点窗帘"
                Case "INFRARED_FORWARD"
                    resultval = $"红外"
                Case "RS485_Curtain"
                    resultval = $"485窗帘"
                Case "RELAY"
                    resultval = $"继电器"
                Case "MUSIC"
                    resultval = $"音乐"
                Case "Dimming"
                    resultval = $"调光"
                Case "DO"
                    resultval = $"输出"
                Case "Temp"
                    resultval = $"空调"
                Case Else
                    resultval = $"未知设备:{str}"
            End Select


        End If
        Return resultval
    End Function

    Public Sub AddColumnConfig(ByVal ModuleFre As DeviceChildNodeClass, ByRef demoindex As Integer, ByVal Startid As Integer, ByVal moduStr As DeviceModel, Optional ByRef OPTdic As Dictionary(Of String, String) = Nothing)

        Dim marge As [Range]
        ' Leaves demoindex unchanged when there is no node of this kind or it has no loops, so
        ' nothing is inserted.
        If IsNothing(ModuleFre) OrElse ModuleFre.Nodes.Count = 0 Then Exit Sub
        _grd.InsertCol(demoindex, ModuleFre.Nodes.Count)
        _grd.Column(demoindex).Visible = True

        _grd.Cell(2, demoindex).Text = ModuleFre.Name
        _grd.Cell(3, demoindex).Text = GetAnotherName(ModuleFre.Name)
        ' Each header range is unlocked, merged, and then locked again, which keeps the merged
        ' headers read-only in the grid.
        _grd.Range(2, demoindex, 2, demoindex + ModuleFre.Nodes.Count - 1).Locked = False
        _grd.Range(2, demoindex, 2, demoindex + ModuleFre.Nodes.Count - 1).Merge()
        _grd.Range(2, demoindex, 2, demoindex + ModuleFre.Nodes.Count - 1).Locked = True
        _grd.Range(3, demoindex, 3, demoindex + ModuleFre.Nodes.Count - 1).Locked = False

        _grd.Range(3, demoindex, 3, demoindex + ModuleFre.Nodes.Count - 1).Merge()
        _grd.Range(3, demoindex, 3, demoindex + ModuleFre.Nodes.Count - 1).Locked = True

        ' Because Startid is the module's first column, this merge widens with each block. For
        ' example, RELAY at columns 8 to 11 merges columns 8 to 11, and a following two-loop
        ' Dimming block extends it to columns 8 to 13.
        _grd.Range(1, Startid, 1, demoindex + ModuleFre.Nodes.Count - 1).Locked = False
        _grd.Range(1, Startid, 1, demoindex + ModuleFre.Nodes.Count - 1).Merge()
        _grd.Range(1, Startid, 1, demoindex + ModuleFre.Nodes.Count - 1).Locked = True
        _grd.Cell(1, Startid).Text = moduStr.Name
        marge = _grd.Range(1, Startid, 5, demoindex + ModuleFre.Nodes.Count - 1)
        marge.Alignment = AlignmentEnum.CenterCenter

        Dim LoopIndex As Integer
        ' For each loop, row 4 gets its 1-based number and rows 5 and 6 are merged into one
        ' editable alias cell.
        For i As Integer = 0 To ModuleFre.Nodes.Count - 1
            LoopIndex = demoindex + i
            _grd.Cell(4, LoopIndex).Text = (i + 1).ToString
            Console.WriteLine($"{ModuleFre.Name}_R:{TableRowNumber.FunctionChildNodeID.ToString}_C:{Startid + i}_{(i + 1).ToString}")
            _grd.Cell(5, LoopIndex).Text = ModuleFre.Nodes(i).DefaultAliasName
            _grd.Cell(5, LoopIndex).WrapText = True
            _grd.Column(LoopIndex).Width = 50
            marge = _grd.Range(5, LoopIndex, 6, LoopIndex)

            marge.Locked = False
            marge.Merge()
            marge = Nothing
            ' Any OPTdic value equal to this loop's address is replaced by the column number. For
            ' example, value "3" becomes "10" when the loop with LoopAddr "3" sits in column 10.
            ' ShowSwitch later parses this value as the column in which to mark "开".
            If IsNothing(OPTdic) OrElse OPTdic.Count = 0 Then Continue For
            For j As Integer = 0 To OPTdic.Count - 1
                If OPTdic.Values(j).Equals(ModuleFre.Nodes(i).LoopAddr) = True Then
                    '更新行号
                    OPTdic(OPTdic.Keys(j)) = LoopIndex.ToString '更新到结果中，
                End If
            Next
        Next

        ' Moves the caller's cursor past the inserted columns, ready for the next kind.
        demoindex += ModuleFre.Nodes.Count

    End Sub
    Public Sub ShowSwitch(ByVal moduStrName As String, ByVal nterace_DI As List(Of DeviceChildNodeClass), Optional ByVal OPTdic As Dictionary(Of String, String) = Nothing)
        Dim row As Integer
        ' First row this call adds. Column 1 is merged from here to the last row once all boards
        ' are processed.
        Dim oldinx = _grd.Rows

        For i As Integer = 0 To nterace_DI.Count - 1

            Dim Borad As DeviceChildNodeClass = nterace_DI(i)
            ' AddItem appends at the end, so row + ii addresses the row just added for node ii.
            row = _grd.Rows
            If moduStrName.Equals(hostname) Then _ServerInsertRows = Borad.Nodes.Count
            For ii As Integer = 0 To Borad.Nodes.Count - 1
                _grd.AddItem("", True)

                ' Only the first board writes the module name. The merge after the loop spreads it
                ' over every row this call added.
                If i = 0 Then
                    '设备
                    _grd.Cell(row, 1).Text = moduStrName
                    _grd.Cell(row, 1).WrapText = True

                End If
                ' The tag mirrors the row's cells, with G_DicRow keyed by column number: 2 is the
                ' checkbox, 3 the scene, 4 the node number, 5 the name and 6 the "1,1,0" sequence.
                ' Host rows get the "DRY" attributes and other modules get "KEY".
                Dim onWork As New TableRowTag
                onWork.G_DevNodeName = Borad.Name '遍历到的节点 名称
                onWork.G_DevNodeIndex = ii + 1 '遍历到的节点 ID
                onWork.G_DevModeName = moduStrName
                onWork.G_DicRow.Add(2, "1")
                onWork.G_DicRow.Add(6, "1,1,0") '开闭序列
                onWork.G_DicRow.Add(3, _SceneID)
                onWork.G_DicRow.Add(4, (ii + 1).ToString) '第几个节点
                onWork.G_DicRow.Add(5, Borad.Nodes.Item(ii).Name)
                If moduStrName.Equals(hostname) Then

                    onWork.Set_G_Attributes("DRY", BasicClasses)
                Else
                    onWork.Set_G_Attributes("KEY", BasicClasses)
                End If
                '添加到表格
                Dic_ActionConfiguration.Add(onWork)
                '有自动添加的继电器按键，用户可以主动选择
                If Not IsNothing(OPTdic) AndAlso OPTdic.Count <> 0 Then
                    ' OPTdic is keyed by the input node's LoopAddr. AddColumnConfig already turned
                    ' its value into a column number, so the matching output cell is pre-set to
                    ' "开".
                    If OPTdic.ContainsKey(Borad.Nodes.Item(ii).LoopAddr) Then
                        '更新行号
                        Dim index As Int32 = -1
                        If Int32.TryParse(OPTdic(Borad.Nodes.Item(ii).LoopAddr), index) Then
                            onWork.G_DicRow.Add(index, "开")
                            _grd.Cell(row + ii, index).Text = "开"
                        End If
                    End If
                End If

                _grd.Cell(row + ii, 3).Text = _SceneID.ToString
                _grd.Cell(row + ii, 4).Text = (ii + 1).ToString
                _grd.Cell(row + ii, 5).Text = Borad.Nodes.Item(ii).Name
                _grd.Cell(row + ii, 2).Text = "1"
                _grd.Cell(row + ii, 6).Text = "1,1,0"
                ' Scene numbers keep rising across boards and modules until the next host load.
                ' For example, two three-key boards get scenes 1 to 6.
                _SceneID += 1
                _grd.Cell(row + ii, 7).WrapText = True

            Next

        Next
        If nterace_DI.Count > 0 Then
            _grd.Range(oldinx, 1, _grd.Rows - 1, 1).Merge()
            _grd.Range(oldinx, 1, _grd.Rows - 1, 1).Locked = True

        End If
        ' Formatting is reapplied to all data rows, not just new ones. Columns 6 onward, including
        ' every loop column, become combo boxes, and column 2 becomes a checkbox.
        _grd.Range(6, 0, _grd.Rows - 1, _grd.Cols - 1).Alignment = AlignmentEnum.CenterCenter
        _grd.Range(7, 6, _grd.Rows - 1, _grd.Cols - 1).CellType = CellTypeEnum.ComboBox
        _grd.Range(7, 2, _grd.Rows - 1, 2).CellType = CellTypeEnum.CheckBox
    End Sub
End Class
