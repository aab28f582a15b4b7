' Edits an RCU logic table in a FlexCell grid from a host model and peripheral device models, each
' loaded from XML into DeviceModuleDic, whose enumeration order decides the grid layout. ShowRelay
' lays out each module's DO, RELAY, Dimming and MUSIC nodes as columns from column 9. ShowSwitch
' then adds one row per DI key from row 6 and fills it from SwitchConfig, keyed "module label:key
' number". CellChange writes grid edits back into node names and SwitchConfig, but only while
' IsRelayflag is True, which it is not during rebuilds. Saved .flx tables are parsed back by
' UploadDeviceModuleDic, deletions push undo snapshots, and ToolStripButton9 compiles the state
' into a binary file.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Xml
Imports FlexCell

''' <summary>
''' Holds all editing state in public fields, so every handler reads and rebuilds from the same
''' DeviceModuleDic and SwitchConfig.
''' </summary>
Public Class TestForm1
    ''' <summary>
    ''' Passed unchanged to TableCompile.FillConfigInfo when compiling; this form never assigns it.
    ''' </summary>
    Public configInfo As GridModel.DeviceEventModel.ConfigInfoStuct
    ''' <summary>
    ''' Handed to the MusicArrangement dialog opened from a MUSIC column cell.
    ''' </summary>
    Public basicClass As DeviceObjectClasses
#Region "字典设置"
    ''' <summary>
    ''' 组合框重置
    ''' </summary>
    Public Enum ComboDropDownON
        ''' <summary>
        ''' These values are used as grid row numbers: row 4 holds circuit names, and rows above max
        ''' are key rows.
        ''' </summary>
        LightingCircuit = 1
        LightingCircuit0 = 2
        LightingCircuit1 = 3
        LightingCircuit2 = 4
        KeyDev = 5 '控制外设
        ''' <summary>
        ''' max = 6 is the first key row; ComboDropDown ignores rows below it.
        ''' </summary>
        max = 6
    End Enum
    ''' <summary>
    ''' 组合框重置
    ''' </summary>
    Public Enum ComboDropDownCol
        ''' <summary>
        ''' These values are used as grid column numbers for key rows: 2 is the key number, 3 the
        ''' key name, and columns from 4 hold combo values.
        ''' </summary>
        devFile = 1
        Keyval = 2
        keyName = 3
        music = 4 ' 音乐
        空改1 = 5
        空改2 = 6
        空改3 = 7
        空改4 = 8
        ''' <summary>
        ''' max = 9 is the first circuit column; UploadDeviceModuleDic also uses max - 3 = 6 as the
        ''' first key row.
        ''' </summary>
        max = 9
    End Enum
    Public Enum CellDrop
        ''' <summary>
        ''' Each value is converted with Chr(CInt(value)) into one character and offered as a combo
        ''' box item; the numbers are not used in any other way.
        ''' </summary>
        TurnOn = &HFFFFA1CC
        TurnDrown = &HFFFFA3D8
        表示先开后关 = &HFFFFA1F0
        代表先关后开 = &HFFFFA1F5
    End Enum
#End Region

    ''' <summary>
    ''' Position in DeviceModuleDic after which the next RS485Polling module is inserted; it counts
    ''' loaded polling modules and drops by one when one is deleted.
    ''' </summary>
    Public DevModeInserfilag As Integer = 0
    ''' <summary>
    ''' Folder of RCU host model files; UploadDeviceModuleDic also looks here when a module label
    ''' does not match a 485 model.
    ''' </summary>
    Public HostDevFNP As String = "C:\NordaVik\Data\Model\RCUModel\"
    ''' <summary>
    ''' The host is stored under "HostDevice", and peripherals under "name:n" keys built by
    ''' GetindexNumber.
    ''' </summary>
    Public DeviceModuleDic As Dictionary(Of String, DeviceModel) ''''Key 设备文件名称      DeviceModel 设备模型
    ''' <summary>
    ''' Folder of 485 peripheral model files, listed by both tool strip combo boxes with the last
    ''' four characters of each file name removed.
    ''' </summary>
    Public DevModel As String = "C:\NordaVik\Data\Model\485Model\"
    ''' <summary>
    ''' Cleared while ShowRelay or ShowSwitch rewrite the grid, so that CellChange does not treat
    ''' those programmatic writes as user edits.
    ''' </summary>
    Public IsRelayflag As Boolean
    ''' <summary>
    ''' 开关配置信息
    ''' </summary>
    ''' <remarks> Key = 按键所属模块名称</remarks>
    Public SwitchConfig As Dictionary(Of String, Dictionary(Of Integer, String))
    ''' <summary>
    ''' Set only when a .flx file is opened; ToolStripButton5 saves back to it, or falls back to
    ''' Save As when it is empty.
    ''' </summary>
    Public ShipmentFile As String   ''''':输送表
    ''' <summary>
    ''' Undo stack; each delete pushes a snapshot, ToolStripButton8 pops the last one, and saving or
    ''' opening a file empties it.
    ''' </summary>
    Public DeleteDevmodedic As List(Of DeleteDevmodeclass)
    ''' <summary>
    ''' If no RCU model is chosen, the form closes before any state is created; otherwise the grid
    ''' and all collections are reset before the host is added.
    ''' </summary>
    Private Sub TestForm1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim HModelfile As String

        Using openFileDialog As New OpenFileDialog() ' RCU模型信息.xml
            openFileDialog.InitialDirectory = HostDevFNP
            openFileDialog.Title = "请选择 RCU 模型文件！"
            openFileDialog.Filter = "RCU模型信息(*.xml)|*.xml"

            If openFileDialog.ShowDialog() <> DialogResult.OK Then

                MsgBox("未选择 RCU 模型文件！")
                Me.Close()
                Return
            Else
                HModelfile = openFileDialog.FileName
            End If
        End Using
        initGrid1()
        DevModeInserfilag = 0
        DeviceModuleDic = New Dictionary(Of String, DeviceModel)
        SwitchConfig = New Dictionary(Of String, Dictionary(Of Integer, String))
        DeleteDevmodedic = New List(Of DeleteDevmodeclass)
        AddHostDeviceModule(HModelfile)

    End Sub
    ''' <summary>
    ''' Builds the fixed header: row 0 and column 0 are hidden, rows 1–4 over columns 1–8 form one
    ''' merged title block, and row 5 holds column captions. Freezing five rows and eight columns
    ''' keeps these captions and the key columns visible while scrolling through circuit columns
    ''' from column 9.
    ''' </summary>
    Sub initGrid1()
        ''TestForm1
        Grid1.NewFile()
        Grid1.Cols = 9
        Grid1.Rows = 1

        Grid1.Column(0).Visible = False
        Grid1.Row(0).Visible = False
        Grid1.AddItem("", True)
        Grid1.AddItem("", True)
        Grid1.AddItem("", True)
        Grid1.AddItem("", True)
        Grid1.Row(4).Height = 50S
        With Grid1.Range(1, 1, 4, 8)
            .Merge()
            .Alignment = FlexCell.AlignmentEnum.LeftBottom
        End With

        With Grid1.Cell(1, 1)
            .Text = "灯光回路"
            .Locked = True
        End With
        Grid1.AddItem("", True)
        Grid1.Cell(5, 1).Text = "设备地址"
        Grid1.Cell(5, 2).Text = "键值"
        Grid1.Cell(5, 3).Text = "按键名称"
        Grid1.Cell(5, 4).Text = "是否需要提示音"
        Grid1.Cell(5, 5).Text = "是否需要服务调用"
        Grid1.Cell(5, 6).Text = "取电有效"
        Grid1.Cell(5, 7).Text = "起夜模式"
        Grid1.Cell(5, 8).Text = "总开模式"
        Grid1.Row(5).Locked = True
        Grid1.Column(2).Locked = True
        Grid1.FrozenRows = 5
        Grid1.FrozenCols = 8
    End Sub
    ''' <summary>
    ''' 设置控件下拉单元格 组合框的 内容项
    ''' </summary>
    Private Sub Grid1_ComboDropDown(Sender As Object, e As Grid.ComboDropDownEventArgs) Handles Grid1.ComboDropDown
        ' The shared combo list is emptied first, so header rows (below 6) get no items.
        Grid1.ComboBox(0).Items.Clear()
        Dim musicForm As MusicArrangement
        Select Case e.Row
            Case Is < ComboDropDownON.max
            Case Else
                Console.WriteLine()
                ' Row 2 holds the group name of each circuit column, so a MUSIC column opens the
                ' music dialog instead of a list, and the chosen value is written straight into
                ' the active cell.
                If Grid1.Cell(2, Grid1.ActiveCell.Col).Text.Equals("MUSIC") Then
                    musicForm = New MusicArrangement()
                    musicForm.basicClass = basicClass
                    If musicForm.ShowDialog() <> DialogResult.OK Then Return
                    Grid1.Cell(Grid1.ActiveCell.Row, Grid1.ActiveCell.Col).Text = musicForm.GmusicVal
                Else
                    For Each item In [Enum].GetValues(GetType(CellDrop))
                        Grid1.ComboBox(0).Items.Add(Chr(CInt(item)))
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Only edits in row 4 (circuit names) and in key rows below row 5 are handled, and each branch
    ''' also requires IsRelayflag.
    ''' </summary>
    Private Sub Grid1_CellChange(Sender As Object, e As Grid.CellChangeEventArgs) Handles Grid1.CellChange
        Select Case e.Row
            Case ComboDropDownON.LightingCircuit2
                If e.Col > ComboDropDownCol.music And IsRelayflag Then    '修改选项名称时修改继电器回路名称
                    SetRELAYAnotherName(e.Row, e.Col)
                End If
            ' ComboDropDownON.KeyDev is 5, so every key row from 6 matches.
            Case Is > ComboDropDownON.KeyDev ' 修改按键的长按短按
                If e.Col = ComboDropDownCol.keyName And IsRelayflag Then
                    SetkeypadAnotherName(e.Row, e.Col)
                ElseIf e.Col >= ComboDropDownCol.music And IsRelayflag Then
                    '并在开关字典中更新选中的内容
                    Dim Keyvalue As Integer = -1
                    ' The key number in column 2 gives the offset to the module's first row, where
                    ' the merged column 1 keeps the label. For example, row 8 with key 3 reads row
                    ' 6, giving "label:3".
                    Integer.TryParse(Grid1.Cell(e.Row, 2).Text, Keyvalue)
                    Dim Strkey As String = Grid1.Cell(e.Row - (Keyvalue - 1), 1).Text
                    Strkey = String.Format("{0}:{1}", Strkey, Keyvalue.ToString)
                    ' Relies on ShowSwitch or Analysismodel having created an entry for every key
                    ' row; a missing key makes the indexer throw.
                    Dim switchdic As Dictionary(Of Integer, String) = SwitchConfig(Strkey)
                    If switchdic.ContainsKey(e.Col) Then
                        switchdic(e.Col) = Grid1.Cell(e.Row, e.Col).Text
                    Else
                        switchdic.Add(e.Col, Grid1.Cell(e.Row, e.Col).Text)
                    End If
                End If
        End Select


    End Sub
    ''' <summary>
    ''' 修改 继电器回路名称
    ''' </summary>
    ''' <param name="r"></param>
    ''' <param name="c"></param>
    Sub SetRELAYAnotherName(ByVal r As Integer, ByVal c As Integer)
        ' num is a 1-based position across the circuit columns of all modules, in dictionary order;
        ' column 9 gives 1. Within a module the groups run DO, RELAY, Dimming, MUSIC as in
        ' ShowRelay; each group's count is subtracted until the position falls inside one group.
        Dim num As Integer = c - 8
        For Each kvp In DeviceModuleDic
            For Each gname In New String() {"DO", "RELAY", "Dimming", "MUSIC"}
                For Each n In kvp.Value.Nodes
                    If n.Name.Equals(gname) Then
                        If n.Nodes.Count < num Then
                            num -= n.Nodes.Count
                        Else
                            ' Positions that fall in DO, Dimming or MUSIC end the search without
                            ' renaming anything.
                            If gname.Equals("RELAY") Then n.Nodes(num - 1).Name = Grid1.Cell(r, c).Text
                            Exit Sub
                        End If
                        ' Only the first node of each group name is considered.
                        Exit For
                    End If
                Next
            Next
        Next

    End Sub
    ''' <summary>
    ''' Maps key row r to a 1-based position across the DI nodes of all modules in dictionary order,
    ''' with row 6 as position 1. Each module's first DI node count is subtracted until the position
    ''' fits. For example, with a host of 4 keys, row 11 gives 6, then 2, which is the second key of
    ''' the next module with a DI node.
    ''' </summary>
    Sub SetkeypadAnotherName(ByVal r As Integer, ByVal c As Integer)
        Dim num As Integer = r - 5
        For Each kvp In DeviceModuleDic
            For Each n In kvp.Value.Nodes
                If n.Name.Equals("DI") Then
                    If n.Nodes.Count < num Then
                        num -= n.Nodes.Count
                    Else
                        If IsRelayflag Then
                            n.Nodes(num - 1).Name = Grid1.Cell(r, c).Text
                            Exit Sub
                        End If
                    End If
                    Exit For
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' 添加 RCU 
    ''' </summary>
    Public Sub AddHostDeviceModule(ByVal HostDevicefile As String)
        ' On a load failure the existing host and SwitchConfig are left as they were, and the grid
        ' is not redrawn.
        Try
            Dim model As DeviceModel = LoadModelFromXml(HostDevicefile)
            ' All key settings are discarded, so ShowSwitch recreates default entries for every
            ' key row.
            SwitchConfig.Clear()
            If DeviceModuleDic.ContainsKey("HostDevice") Then '第一次添加主机 特殊处理
                DeviceModuleDic("HostDevice") = model
            Else
                DeviceModuleDic.Add("HostDevice", model)
            End If
        Catch ex As Exception
            MsgBox("添加主机失败！")
            Return
        End Try
        ShowRelay()
    End Sub
    Public Function LoadModelFromXml(ByVal path As String) As DeviceModel
        ' Delegates to XmlSerializer.DeserializeFormXml; any exception it raises propagates to the
        ' caller's Try block.
        Return XmlSerializer.DeserializeFormXml(Of DeviceModel)(path)
    End Function

    Private Sub ToolStripComboBox1_DropDown(sender As Object, e As EventArgs) Handles ToolStripComboBox1.DropDown
        ToolStripComboBox1.Items.Clear()
        For Each item In IO.Directory.GetFiles(DevModel)
            ' Strips the folder prefix and the last four characters, so "...\485Model\ABC.xml" is
            ' listed as "ABC".
            ToolStripComboBox1.Items.Add(item.Substring(DevModel.Length, item.Length - DevModel.Length - 4))
        Next
    End Sub

    ''' <summary>
    ''' Adds only RS485Polling models, and only after a host exists.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        '添加外设模块
        Try
            Dim model As DeviceModel = LoadModelFromXml(DevModel & ToolStripComboBox1.Text & ".xml")

            If DeviceModuleDic.ContainsKey("HostDevice") Then
                If model.Desc.DevInterface.Equals("RS485Polling") Then
                    '记录添加的和设备型号
                    Dim freq As Integer = ModuleFrequency(ToolStripComboBox1.Text) '查找是否有相同模型
                    Dim str As String = GetindexNumber(ToolStripComboBox1.Text, freq)   '查找最后的Key值
                    ' Inserts right after the entry at position DevModeInserfilag. With the host
                    ' at 0, polling modules stay grouped after the host and ahead of RS485Active
                    ' modules appended later.
                    DeviceModuleDic = DeviceModuleDicDiinsertion(DeviceModuleDic, DevModeInserfilag, str, model)
                    DevModeInserfilag += 1
                Else
                    MsgBox("添加外设模块失败！")
                    Return
                End If
            Else
                MsgBox("未添加主机！")
                Return
            End If
        Catch ex As Exception
            MsgBox($"加载设备模型错误，{ex.Message}")
            Return
        End Try
        ShowRelay()
    End Sub
    ''' <summary>
    ''' 查找 相同模型文件的最后 标记编号
    ''' </summary>
    ''' <param name="str">文件名称</param>
    ''' <param name="index">升序查找的 序列</param>
    ''' <returns></returns>
    Function GetindexNumber(ByVal str As String, ByVal index As Integer) As String
        ' Tries "name:index", "name:index+1" and so on until a key is free. For example, ("ABC",
        ' 2) with "ABC:2" taken returns "ABC:3".
        If DeviceModuleDic.ContainsKey($"{str}:{index}") Then
            index += 1
            Return GetindexNumber(str, index)
        Else
            Return $"{str}:{index}"
        End If
    End Function
    ''' <summary>
    ''' 外设重复添加时重新命名 
    ''' </summary>
    ''' <param name="hfreq"></param>
    ''' <returns></returns>
    Function ModuleFrequency(ByVal hfreq As String) As Integer '返回的数为 编号
        ' Starts at 1 and adds one for every key containing the name as a substring, so a name
        ' inside a longer model name also counts.
        Dim Frequen As Integer = 1
        Dim Frequenstr As String = String.Empty
        For Each device In DeviceModuleDic.Keys '查找相同模型 id 
            If device.Contains(hfreq) Then
                Frequen += 1
                Frequenstr = device
            End If
        Next
        ' The last matching key in enumeration order is parsed after its colon; if its number
        ' exceeds the count, that number + 1 is used. For example, keys "ABC:1" and "ABC:5" give a
        ' count of 3, then 6.
        If Frequenstr.Length > 0 Then
            Dim stemps() As String = Frequenstr.Split(":")
            Dim indexOfnub As Integer = -1
            If stemps.Length > 1 Then Integer.TryParse(stemps(1), indexOfnub)
            If indexOfnub > Frequen Then
                Frequen = indexOfnub + 1
            End If
        End If
        Return Frequen
    End Function
    '显示继电器回路
    Sub ShowRelay()
        ' RowSate is the current module's first circuit column, used for its row-1 label;
        ' demoindex is the next free column, advanced by AddColumnConfig.
        Dim RowSate As Integer = 9
        ' Cutting back to nine columns drops every circuit column before they are rebuilt from
        ' DeviceModuleDic.
        Grid1.Cols = 9
        IsRelayflag = False
        Dim demoindex As Integer = RowSate
        For Each KV In DeviceModuleDic
            Dim DimmingNode As DeviceChildNodeClass = Nothing, relayNode As DeviceChildNodeClass = Nothing
            Dim DONode As DeviceChildNodeClass = Nothing, Music As DeviceChildNodeClass = Nothing
            For Each item In KV.Value.Nodes
                ' If a module has several nodes with the same group name, the last one is kept.
                If item.Name.Equals("Dimming") Then
                    DimmingNode = item
                ElseIf item.Name.Equals("RELAY") Then
                    relayNode = item
                ElseIf item.Name.Equals("DO") Then
                    DONode = item
                ElseIf item.Name.Equals("MUSIC") Then
                    Music = item '音乐信息
                End If
            Next
            ' The call order fixes the column order DO, RELAY, Dimming, MUSIC, which
            ' SetRELAYAnotherName and Analysismodel assume when mapping columns back to nodes.
            AddColumnConfig(DONode, demoindex, RowSate, KV)
            AddColumnConfig(relayNode, demoindex, RowSate, KV)
            AddColumnConfig(DimmingNode, demoindex, RowSate, KV)
            AddColumnConfig(Music, demoindex, RowSate, KV) 'MUSIC
            RowSate = demoindex
        Next
        ShowSwitch()
        IsRelayflag = True
    End Sub
    ''' <summary>
    ''' 添加继电器回路
    ''' </summary>
    ''' <param name="ModuleFre"></param>
    ''' <param name="demoindex">Ref 索引 </param>
    ''' <param name="Startid">起始索引</param>
    Sub AddColumnConfig(ByVal ModuleFre As DeviceChildNodeClass, ByRef demoindex As Integer, ByVal Startid As Integer, ByVal moduStr As KeyValuePair(Of String, DeviceModel))
        ' Groups that are absent or empty add no columns and leave demoindex unchanged.
        If IsNothing(ModuleFre) OrElse ModuleFre.Nodes.Count = 0 Then Return
        Grid1.Cols = demoindex + ModuleFre.Nodes.Count
        Grid1.Cell(2, demoindex).Text = ModuleFre.Name
        Grid1.Range(2, demoindex, 2, demoindex + ModuleFre.Nodes.Count - 1).Merge()
        ' Every group re-merges row 1 from the module's first column to its own last column, so
        ' after the last group the module label spans all of the module's columns. For example, DO
        ' with 2 nodes at 9–10 and RELAY with 3 nodes give 9–13, and the next module starts at 14.
        Grid1.Range(1, Startid, 1, demoindex + ModuleFre.Nodes.Count - 1).Locked = False
        Grid1.Range(1, Startid, 1, demoindex + ModuleFre.Nodes.Count - 1).Merge()
        Grid1.Range(1, Startid, 1, demoindex + ModuleFre.Nodes.Count - 1).Locked = True
        ' The host is labelled with its model Name, and peripherals with their dictionary key;
        ' ShowSwitch and UploadDeviceModuleDic read these labels back.
        If moduStr.Key.Equals("HostDevice") Then
            Grid1.Cell(1, Startid).Text = moduStr.Value.Name
        Else
            Grid1.Cell(1, Startid).Text = moduStr.Key
        End If

        Grid1.Range(3, demoindex, 3, demoindex + ModuleFre.Nodes.Count - 1).Locked = True
        Grid1.Range(1, Startid, 4, demoindex + ModuleFre.Nodes.Count - 1).Alignment = AlignmentEnum.LeftBottom
        For index As Integer = 0 To ModuleFre.Nodes.Count - 1
            ' Row 3 numbers circuits from 1 within each group, and row 4 shows the node names that
            ' CellChange lets the user rename.
            Grid1.Cell(3, demoindex + index).Text = (index + 1).ToString
            Console.WriteLine($"{ModuleFre.Name}_R:{ComboDropDownON.LightingCircuit1.ToString}_C:{Startid + index}_{(index + 1).ToString}")
            Grid1.Cell(4, demoindex + index).Text = ModuleFre.Nodes(index).Name
            Grid1.Cell(4, demoindex + index).Orientation = FlexCell.TextOrientationEnum.TextUpView
        Next
        demoindex = demoindex + ModuleFre.Nodes.Count
    End Sub
    ''' <summary>
    ''' 添加开关配置
    ''' </summary>
    Sub ShowSwitch()
        IsRelayflag = False
        Grid1.AutoRedraw = False
        Dim parentModuleStr As String
        ' Runs Rows - 6 times, each time deleting the last row, so only header rows 0–5 remain.
        For index As Integer = ComboDropDownON.max To Grid1.Rows - 1
            Grid1.Row(Grid1.Rows - 1).Delete()
        Next
        ' upvoke is the first row of the module being added; AddItem appends, so the new rows
        ' start there.
        Dim upvoke As Integer = Grid1.Rows
        For Each KV In DeviceModuleDic
            For Each item In KV.Value.Nodes
                If item.Name.Equals("DI") Then
                    For index As Integer = 0 To item.Nodes.Count - 1
                        Grid1.AddItem("", True)
                        If index = 0 Then
                            If KV.Key.Equals("HostDevice") Then
                                Grid1.Cell(upvoke, 1).Text = KV.Value.Name
                            Else
                                Grid1.Cell(upvoke, 1).Text = KV.Key
                            End If
                            parentModuleStr = Grid1.Cell(upvoke, 1).Text
                        End If
                        ' Existing entries are kept, so user choices survive a rebuild; new keys
                        ' get defaults in columns 4 and 6 only.
                        If Not SwitchConfig.ContainsKey($"{parentModuleStr}:{index + 1}") Then
                            Dim dicswitch As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
                            dicswitch.Add(ComboDropDownCol.music, CStr(Chr(-24116)))
                            dicswitch.Add(ComboDropDownCol.空改2, CStr(Chr(-24116)))
                            SwitchConfig.Add($"{parentModuleStr}:{index + 1}", dicswitch)
                        End If
                        Grid1.Cell(upvoke + index, 2).Text = (index + 1).ToString
                        Grid1.Cell(upvoke + index, 3).Text = item.Nodes(index).Name
                        ' These defaults are overwritten by SetGrid1RowTxt wherever SwitchConfig
                        ' holds a value for the column.
                        Grid1.Cell(upvoke + index, 4).Text = CStr(Chr(-24116))
                        Grid1.Cell(upvoke + index, 6).Text = CStr(Chr(-24116))
                    Next
                    Grid1.Cell(upvoke, 1).WrapText = True
                    ' Column 1 is merged over the module's key rows, so the label is readable only
                    ' from its first row, as CellChange and SetGrid1RowTxt assume.
                    Grid1.Range(upvoke, 1, Grid1.Rows - 1, 1).Merge()
                    Grid1.Range(upvoke, 1, Grid1.Rows - 1, 1).Locked = True
                    upvoke = Grid1.Rows ''''记录 下一个的开始行
                End If
            Next
        Next
        ' 处理CellType为复合框
        Grid1.Range(6, 4, Grid1.Rows - 1, Grid1.Cols - 1).Alignment = AlignmentEnum.LeftBottom
        ' Turns every cell from row 6, column 4 onward into a combo box, including circuit
        ' columns, whose items come from Grid1_ComboDropDown.
        Grid1.Range(6, 4, Grid1.Rows - 1, Grid1.Cols - 1).CellType = CellTypeEnum.ComboBox ''表格列设置成复合
        SetGrid1RowTxt()
        Grid1.AutoRedraw = True
        Grid1.Refresh()
        IsRelayflag = True
    End Sub
    ''' <summary>
    ''' 根据字典显示的单元格 进行 下拉单元格 的 字典赋值
    ''' </summary>
    Sub SetGrid1RowTxt()
        Dim parentStr As String
        For index As Integer = 6 To Grid1.Rows - 1
            ' Key number "1" starts a module, so the label is taken from that row and reused for
            ' the rows below it.
            If Grid1.Cell(index, 2).Text.Equals("1") Then parentStr = Grid1.Cell(index, 1).Text
            Dim dicKey As String = $"{parentStr}:{Grid1.Cell(index, 2).Text}"
            ' Every key row needs a SwitchConfig entry, which ShowSwitch guarantees before calling
            ' this method.
            Dim dicvall As Dictionary(Of Integer, String) = SwitchConfig(dicKey)
            For Each KV In dicvall
                Grid1.Cell(index, KV.Key).Text = KV.Value
            Next
        Next
    End Sub

    Private Sub ToolStripComboBox2_DropDown(sender As Object, e As EventArgs) Handles ToolStripComboBox2.DropDown
        ToolStripComboBox2.Items.Clear()
        For Each item In IO.Directory.GetFiles(DevModel)
            ToolStripComboBox2.Items.Add(item.Substring(DevModel.Length, item.Length - DevModel.Length - 4))
        Next
    End Sub
    ''' <summary>
    ''' 添加按键模块
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Try
            Dim model As DeviceModel = LoadModelFromXml(DevModel & ToolStripComboBox2.Text & ".xml")

            If DeviceModuleDic.ContainsKey("HostDevice") Then
                If model.Desc.DevInterface.Equals("RS485Active") Then
                    Dim freq As Integer = ModuleFrequency(ToolStripComboBox2.Text) '查找是否有相同模型
                    Dim str As String = GetindexNumber(ToolStripComboBox2.Text, freq)   '查找最后的Key值
                    ' Appended at the end of the dictionary, so these modules follow all polling
                    ' modules. Only ShowSwitch is rerun, so circuit columns stay as they were.
                    DeviceModuleDic.Add(str, model)
                    Dim ModuleDic As New Dictionary(Of String, String)
                Else
                    MsgBox("添加外设模块失败！")
                    Return
                End If
            Else
                MsgBox("未添加主机！")
                Return
            End If
        Catch ex As Exception
            MsgBox($"加载设备模型错误，{ex.Message}")
            Return
        End Try
        ShowSwitch()
    End Sub
    ''' <summary>
    ''' 向任意位置插入模块信息
    ''' </summary>
    ''' <param name="dic">当前的字典模块</param>
    ''' <param name="index">插入的位置</param>
    ''' <param name="kstr">插入字符串</param>
    ''' <param name="model">插入模型</param>
    Function DeviceModuleDicDiinsertion(ByVal dic As Dictionary(Of String, DeviceModel), ByVal index As Integer, ByVal kstr As String, ByVal model As DeviceModel) As Dictionary(Of String, DeviceModel)
        ' Copies entries in enumeration order and adds the new entry after position index. If
        ' index is not below dic.Count, the new entry is not added.
        Dim returndic As New Dictionary(Of String, DeviceModel)
        For Index1 As Integer = 0 To dic.Count - 1
            returndic.Add(dic.Keys(Index1), dic.Values(Index1))
            If Index1 = index Then
                returndic.Add(kstr, model)
            End If
        Next
        Return returndic
    End Function
    ''' <summary>
    ''' Returns a fresh dictionary holding the current entries in their current enumeration order;
    ''' it is used after a removal so later additions follow that order.
    ''' </summary>
    Function UpdataModuleDicDiinsertion(ByVal dic As Dictionary(Of String, DeviceModel)) As Dictionary(Of String, DeviceModel)
        Dim returndic As New Dictionary(Of String, DeviceModel)
        For Index1 As Integer = 0 To dic.Count - 1
            returndic.Add(dic.Keys(Index1), dic.Values(Index1))
        Next
        Return returndic
    End Function
    ''' <summary>
    ''' Returns the fixed pair (1, "My value") and reads no form state.
    ''' </summary>
    Private Function SetKeyValuePair() As KeyValuePair(Of Integer, String)
        ' 创建一个变量
        Dim intValue As Integer = 1
        Dim stringValue As String = "My value"

        ' 创建一个新的键值对
        Dim kvp As New KeyValuePair(Of Integer, String)(intValue, stringValue)

        ' 输出键值对的值
        Return kvp
    End Function

    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        ' Reruns the full load, asking for an RCU model again and discarding all modules, key
        ' settings and undo snapshots.
        TestForm1_Load(Nothing, Nothing)
    End Sub

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        If String.IsNullOrEmpty(ShipmentFile) Then
            ToolStripButton2_Click_1(Nothing, Nothing)
            Return
        Else
            If IO.File.Exists(ShipmentFile) Then
                If MsgBox("已存在同名文件是否覆盖？", vbOKCancel) = MsgBoxResult.Ok Then
                    Grid1.SaveFile($"{ShipmentFile}")
                    ' After a save the undo snapshots are dropped, so a deletion cannot be undone
                    ' past that point.
                    DeleteDevmodedic.Clear()
                    MsgBox($"保存完成：{ShipmentFile}")
                End If
            Else
                Grid1.SaveFile($"{ShipmentFile}")
                DeleteDevmodedic.Clear()
                MsgBox($"保存完成：{ShipmentFile}")
            End If
        End If
    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click

        Using openFileDialog As New OpenFileDialog() ' RCU模型信息.xml
            openFileDialog.InitialDirectory = Application.StartupPath
            openFileDialog.Title = "请选择文件！"
            openFileDialog.Filter = "逻辑表(*.flx)|*.flx"
            If openFileDialog.ShowDialog() <> DialogResult.OK Then
                Return
            Else
                ' The module dictionary is emptied and ShipmentFile is set before the grid file is
                ' opened, so both stay changed even if opening fails.
                DeviceModuleDic.Clear()
                ShipmentFile = openFileDialog.FileName
                If Not Grid1.OpenFile(ShipmentFile) Then
                    MsgBox("文件损坏，打开失败！")
                    Return
                Else
                    ' Rebuilds DeviceModuleDic and SwitchConfig from the loaded grid, which must
                    ' have been saved in this form's layout.
                    UploadDeviceModuleDic()
                    DeleteDevmodedic.Clear()
                End If
            End If
        End Using
    End Sub
    Sub UploadDeviceModuleDic()
        ' Starts at key row 6 and circuit column 9; each Analysismodel call returns where the next
        ' module's rows and columns begin.
        Dim m_MRow As Integer = ComboDropDownCol.max - 3

        Dim m_Mcol As Integer = ComboDropDownCol.max
        DeviceModuleDic.Clear()
        SwitchConfig.Clear()
        DevModeInserfilag = 0
        While m_MRow < Grid1.Rows

            Dim devstr() As String = Grid1.Cell(m_MRow, 1).Text.Split(":")
            ' The text before the colon of a label such as "ABC:2" names the 485 model file, while
            ' the full label becomes the dictionary key.
            Dim filpath As String = DevModel & devstr(0) & ".xml"
            Dim rowcol As KeyValuePair(Of Integer, Integer)
            If (IO.File.Exists(filpath)) Then
                Dim tempmodel As DeviceModel = LoadModelFromXml(filpath)
                rowcol = Analysismodel(tempmodel, m_MRow, m_Mcol)

                DeviceModuleDic.Add(Grid1.Cell(m_MRow, 1).Text, tempmodel)
                ' Counting loaded polling modules keeps later inserts positioned after them.
                If tempmodel.Desc.DevInterface.Equals("RS485Polling") Then DevModeInserfilag += 1
            Else
                ' A label that matches no 485 model is treated as the host, with "_" replaced by
                ' "-" in its file name.
                filpath = HostDevFNP & Grid1.Cell(m_MRow, 1).Text.Replace("_", "-") & ".xml"
                If (IO.File.Exists(filpath)) Then
                    Dim tempmodel As DeviceModel = LoadModelFromXml(filpath)
                    rowcol = Analysismodel(tempmodel, m_MRow, m_Mcol)
                    DeviceModuleDic.Add("HostDevice", tempmodel)

                Else
                    MsgBox($"加载失败！未找到文件{Grid1.Cell(m_MRow, 1).Text}.xml")
                    ' On a missing model, the form reload asks for an RCU model again and resets
                    ' all state.
                    TestForm1_Load(Nothing, Nothing)
                    Return
                End If
            End If
            m_MRow = rowcol.Key
            m_Mcol = rowcol.Value
        End While

    End Sub
    ''' <summary>
    ''' Renames model nodes and rebuilds SwitchConfig from the grid for one module. For example,
    ''' with DO = 2, RELAY = 3 and 4 DI keys starting at row 6, column 9, relay names are read from
    ''' columns 11–13 and the method returns (10, 14).
    ''' </summary>
    Function Analysismodel(ByVal model As DeviceModel, ByVal row As Integer, ByVal col As Integer) As KeyValuePair(Of Integer, Integer)
        Dim parentstr As String = Grid1.Cell(row, 1).Text
        ' Circuit columns run DO, RELAY, Dimming, MUSIC within a module, as laid out by ShowRelay.
        Dim relaycol As Integer = col
        Dim nextcol As Integer = col
        For Each item In model.Nodes
            If item.Name.Equals("DO") Then relaycol += item.Nodes.Count
            If item.Name.Equals("DO") OrElse item.Name.Equals("RELAY") OrElse item.Name.Equals("Dimming") OrElse item.Name.Equals("MUSIC") Then nextcol += item.Nodes.Count
        Next
        For Each item In model.Nodes
            If item.Name.Equals("RELAY") Then
                For Each itemu In item.Nodes
                    itemu.Name = Grid1.Cell(4, relaycol).Text
                    relaycol += 1
                Next
            End If
            If item.Name.Equals("DI") Then '按键信息
                For Each itemu In item.Nodes
                    ' Each DI node takes the key name in column 3 of successive rows, in node
                    ' order.
                    itemu.Name = Grid1.Cell(row, 3).Text

                    Dim modukeyval As New Dictionary(Of Integer, String)
                    ' Only non-empty cells from column 5 to the last column are stored for the
                    ' key.
                    For index As Integer = ComboDropDownCol.空改1 To Grid1.Cols - 1
                        If Grid1.Cell(row, index).Text.Length > 0 Then
                            modukeyval.Add(index, Grid1.Cell(row, index).Text)
                        End If
                    Next

                    Dim strival As String = $"{parentstr}:{Grid1.Cell(row, 2).Text}"
                    SwitchConfig.Add(strival, modukeyval)
                    row = row + 1
                Next
            End If
        Next
        ' The single-entry dictionary only packages (next row, next column); the loop returns its
        ' one entry.
        Dim rowcol As New Dictionary(Of Integer, Integer)
        rowcol.Add(row, nextcol)
        For Each item In rowcol
            Return item
        Next
    End Function
    Private Sub ToolStripButton2_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Using saveFileDialog1 As New SaveFileDialog
            With saveFileDialog1
                ' Save As never sets ShipmentFile and does not clear the undo stack.
                .InitialDirectory = Application.StartupPath
                '设置前后信息
                .RestoreDirectory = True
                '保存对话框是否记忆上次打开的目录
                .OverwritePrompt = True
                '已存在时发出警告
                .AddExtension = True
                '自动在文件名后面加上后缀名
                .DefaultExt = ".xml"
                '设置文件后缀
                .Title = "保存文件"
                '文件标题
                .Filter = "逻辑文件(*.flx)|*.flx"
            End With
            '设置保存文件的格式

            If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                Grid1.SaveFile($"{saveFileDialog1.FileName}")
                MsgBox($"文件保存完成：{saveFileDialog1.FileName}")
            End If
        End Using
    End Sub
    Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles ToolStripButton7.Click
        '删除模块 从页面中删除模块 并更新
        Dim index As Integer = -1
        ' The key number in column 2 of the active row finds the module's first row. For example,
        ' active row 9 with key 4 reads the label from row 6.
        Integer.TryParse(Grid1.Cell(Grid1.ActiveCell.Row, ComboDropDownCol.Keyval).Text, index)
        Dim strval As String = Grid1.Cell(Grid1.ActiveCell.Row - index + 1, 1).Text '获取字典 key

        ' For host rows the label is the model Name, not the "HostDevice" key, so the host is
        ' found only if the two are equal.
        If DeviceModuleDic.ContainsKey(strval) Then '判断模块是否存在 

            Dim DeleDev As DeleteDevmodeclass
            ' The undo entry records SwitchConfig, the module dictionary and the insertion counter
            ' together, so ToolStripButton8 restores all three consistently.
            DeleDev = New DeleteDevmodeclass(DeepCopyHelper.DeepCopy(SwitchConfig), DeepCopyHelper.DictionaryCopy(DeviceModuleDic), DevModeInserfilag)
            DeleteDevmodedic.Add(DeleDev)
            ' Decrementing keeps the next polling insertion right after the remaining polling
            ' modules.
            If DeviceModuleDic.Item(strval).Desc.DevInterface.Equals("RS485Polling") Then
                DevModeInserfilag -= 1
            End If
            For Each item In DeviceModuleDic.Item(strval).Nodes
                If item.Name.Equals("DI") Then '删除按键信息
                    For i As Integer = 0 To item.Nodes.Count - 1
                        ' Key settings are stored under the module label and key number, so all of
                        ' this module's DI entries are removed.
                        Dim gridstr As String = $"{strval}:{i + 1}"
                        If SwitchConfig.ContainsKey(gridstr) Then
                            SwitchConfig.Remove(gridstr)
                        End If
                    Next
                End If
            Next
            DeviceModuleDic.Remove(strval)
            DeviceModuleDic = UpdataModuleDicDiinsertion(DeviceModuleDic)
        End If

        ' The grid is rebuilt even when nothing was deleted.
        ShowRelay()
    End Sub


    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        If DeleteDevmodedic.Count > 0 Then
            Dim tempmodel As DeleteDevmodeclass
            ' Restores the most recent snapshot and removes it, so repeated clicks undo deletions
            ' in reverse order.
            tempmodel = DeleteDevmodedic.Item(DeleteDevmodedic.Count - 1)
            SwitchConfig = tempmodel.G_SwitchConfig
            DeviceModuleDic = tempmodel.G_DeviceModuleDic
            DevModeInserfilag = tempmodel.G_DevModeInserfilag
            DeleteDevmodedic.RemoveAt(DeleteDevmodedic.Count - 1)
            ShowRelay()
        End If
    End Sub

    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click
        Dim data As New List(Of Byte())
        Dim tableObj As New TableCompile

        '配置信息
        Dim partInfos As New List(Of Byte())
        ' Requires a "HostDevice" entry; without one the indexer throws.
        Dim configInfoData = tableObj.FillConfigInfo(configInfo, DeviceModuleDic("HostDevice").Name)
        partInfos.Add(configInfoData.ToArray())
        data.AddRange(partInfos.ToArray)
        '设备数量
        Dim tempData As New List(Of Byte)
        Dim tempDataR As List(Of Byte())
        ' Output parts are added in a fixed order: configuration info, device existence data, then
        ' per-device objects read from the grid.
        tempDataR = tableObj.FillDeviceExistsData(DeviceModuleDic, SwitchConfig)
        data.AddRange(tempDataR.ToArray)

        '从表格中读取数据填充设备对象信息
        Dim devObjList As List(Of Byte()) = tableObj.FillDeviceObject(DeviceModuleDic, SwitchConfig, Grid1)
        For Each item In devObjList
            data.Add(item)
        Next

        ' TableCompile turns the collected parts into frames, which are written in sequence to
        ' Desktop\Processform\test.dat.
        Dim dataFrames = tableObj.FillDataFrames(data)

        Dim fileName As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "Processform", "test.dat")
        Directory.CreateDirectory(Path.GetDirectoryName(fileName))
        ' The old file is deleted first, so OpenOrCreate starts from an empty file.
        If File.Exists(fileName) Then
            File.Delete(fileName)
        End If
        ' 使用FileStream创建文件并写入字节数组内容
        Using fs As New FileStream(fileName, FileMode.OpenOrCreate)
            For Each dataFrame In dataFrames
                fs.Write(dataFrame, 0, dataFrame.Length)
                Console.WriteLine($"Length:{dataFrame.Length:D4} Data:{BitConverter.ToString(dataFrame).Replace("-", " ")}")
            Next
            fs.Flush()
            fs.Close()
        End Using

        Dim cntByte = File.ReadAllBytes(fileName)
        ' Pads the file with zeros to a multiple of four. For example, 10 bytes gives lenMod 2 and
        ' two zeros; a length already divisible by four gets four zeros.
        Dim lenMod = cntByte.Length Mod 4
        Dim cntList As New List(Of Byte)
        cntList.AddRange(cntByte)
        For i = 1 To 4 - lenMod
            cntList.Add(0)
        Next
        File.WriteAllBytes(fileName, cntList.ToArray)

    End Sub
End Class
