' Writes a RowNode's fields and its type-dependent styling into row node.RowListIndex of the
' FlexCell grid _grd. It also merges cells for device and action rows once, and rebuilds a model's
' subtree from a DeviceModel XML file while keeping earlier user settings. FillRowText and
' FillRowStyle share one column layout, 1 to 20. UpdateRCUModel finds the matching model row and
' calls UpdateModel, which saves the old attribute groups and device groups, clears the children,
' then rebuilds them through UpdateModelAttributeGroup and UpdateDeviceGroup. Option Compare Text
' makes every = and <> string comparison in this file case-insensitive, including Select Case on
' strings and the name-matching lambdas.
Option Compare Text

Imports System.IO
Imports FlexCell

Namespace GridModel
Partial Public Class DeviceEventModel

    '------------------------------------------------------------------------------------------
    '指定行节点刷新行数据
    '------------------------------------------------------------------------------------------
    Protected Friend Sub FillRowText(node As RowNode)
        ' Columns 1 to 3 (Action, DeviceAlias, Text) are written for every row type, and later
        ' columns depend on the type. VB Select Case does not fall through, so a Case with an
        ' empty body, such as HotelGroup or ModelAttributes, writes nothing past column 3 and
        ' leaves any earlier text in those cells.
        With _grd
            .Cell(node.RowListIndex, 1).Text = node.Action
            .Cell(node.RowListIndex, 2).Text = node.DeviceAlias
            .Cell(node.RowListIndex, 3).Text = node.Text

            Select Case CType(node.RowType, RowNode.RowTypeEnum)
                Case RowNode.RowTypeEnum.HotelGroup
                Case RowNode.RowTypeEnum.Hotel

                Case RowNode.RowTypeEnum.HotelRoomType

                Case RowNode.RowTypeEnum.Model

                Case RowNode.RowTypeEnum.ModelAttributes
                Case RowNode.RowTypeEnum.ModelAttributeGroup
                Case RowNode.RowTypeEnum.ModelAttribute

                    ' For attribute rows, column 4 holds the attribute's current value.
                    ' UpdateModelAttributeGroup stores kept values in DeviceType, and FillRowStyle
                    ' makes this cell an editable ComboBox or TextBox.
                    .Cell(node.RowListIndex, 4).Text = node.DeviceType

                Case RowNode.RowTypeEnum.DeviceGroup


                Case RowNode.RowTypeEnum.DeviceObject

                    ' Device rows show type, name and method in columns 4 to 6. MergeCell later
                    ' merges columns 6 to 20 of DeviceObject rows, so column 6 becomes the first
                    ' cell of that merged range.
                    .Cell(node.RowListIndex, 4).Text = node.DeviceType
                    .Cell(node.RowListIndex, 5).Text = node.DeviceName
                    .Cell(node.RowListIndex, 6).Text = node.DeviceMothed

                Case RowNode.RowTypeEnum.DeviceAttributes
                Case RowNode.RowTypeEnum.DeviceAttribute

                    .Cell(node.RowListIndex, 4).Text = node.DeviceType

                Case RowNode.RowTypeEnum.DeviceEvents
                    .Cell(node.RowListIndex, 4).Text = node.DeviceType
                Case RowNode.RowTypeEnum.DeviceEvent
                    .Cell(node.RowListIndex, 5).Text = node.DeviceName
                    .Cell(node.RowListIndex, 4).Text = node.DeviceType
                Case RowNode.RowTypeEnum.DeviceEventActionMode
                    .Cell(node.RowListIndex, 4).Text = node.DeviceType

                Case RowNode.RowTypeEnum.DeviceEventConditions
                    .Cell(node.RowListIndex, 4).Text = node.DeviceType
                Case RowNode.RowTypeEnum.ContextualModels

                Case RowNode.RowTypeEnum.ContextualModel
                    .Cell(node.RowListIndex, 4).Text = node.DeviceType
                    .Cell(node.RowListIndex, 5).Text = node.DeviceName
                Case RowNode.RowTypeEnum.DeviceEventAllActions

                Case RowNode.RowTypeEnum.DeviceEventActions
                    ' DeviceEventActions rows use the same layout as DeviceObject rows, and
                    ' MergeCell merges their columns 6 to 20 in the same way.
                    .Cell(node.RowListIndex, 4).Text = node.DeviceType
                    .Cell(node.RowListIndex, 5).Text = node.DeviceName
                    .Cell(node.RowListIndex, 6).Text = node.DeviceMothed

                Case RowNode.RowTypeEnum.ModelAttribute_DeviceExists
                    .Cell(node.RowListIndex, 4).Text = node.DeviceType
                Case RowNode.RowTypeEnum.ModelAttribute_XiaoBaoCMD


                    .Cell(node.RowListIndex, 4).Text = node.DeviceType
                    .Cell(node.RowListIndex, 5).Text = node.DeviceName
                Case RowNode.RowTypeEnum.DeviceEventAction


                    ' A single action row uses the widest layout: type, name and method in columns
                    ' 4 to 6, delay value and unit in 7 and 8, then up to six parameter name/value
                    ' pairs in 9 to 20.
                    .Cell(node.RowListIndex, 4).Text = node.DeviceType
                    .Cell(node.RowListIndex, 5).Text = node.DeviceName
                    .Cell(node.RowListIndex, 6).Text = node.DeviceMothed
                    .Cell(node.RowListIndex, 7).Text = node.DelayTime
                    .Cell(node.RowListIndex, 8).Text = node.DelayUnit

                    ' When Params is Nothing, columns 9 to 20 are not touched, so whatever an
                    ' earlier fill wrote there stays.
                    If node.Params IsNot Nothing Then
                        ' Six fixed slots map parameter i to name column 9+2i and value column
                        ' 10+2i. For example, i=0 gives columns 9 and 10, and i=5 gives 19 and 20.
                        ' Parameters past the sixth are never written.
                        For i As Integer = 0 To 5
                            If i < node.Params.Count Then
                                Dim tag As AttributeRowNodeTag = node.Params(i)
                                _grd.Cell(node.RowListIndex, 9 + (i * 2)).Text = tag.Name
                                ' The value cell's editor follows the tag type: List gives a
                                ' ComboBox, Boolean a CheckBox, and any other type a TextBox. The
                                ' cell type is changed before its Text is assigned.
                                If (tag.Type = AttributeRowNodeTag.DataTypes.List) Then
                                    _grd.Cell(node.RowListIndex, 10 + (i * 2)).CellType = CellTypeEnum.ComboBox
                                ElseIf (tag.Type = AttributeRowNodeTag.DataTypes.Boolean) Then
                                    _grd.Cell(node.RowListIndex, 10 + (i * 2)).CellType = CellTypeEnum.CheckBox
                                Else
                                    _grd.Cell(node.RowListIndex, 10 + (i * 2)).CellType = CellTypeEnum.TextBox
                                End If
                                _grd.Cell(node.RowListIndex, 10 + (i * 2)).Text = tag.Value
                            Else
                                ' Unused slots are reset to an empty TextBox pair, so a row whose
                                ' parameter count shrinks keeps no names, values or check boxes
                                ' from an earlier fill.
                                _grd.Cell(node.RowListIndex, 10 + (i * 2)).CellType = CellTypeEnum.TextBox
                                _grd.Cell(node.RowListIndex, 10 + (i * 2)).Text = ""
                                _grd.Cell(node.RowListIndex, 9 + (i * 2)).Text = ""
                            End If
                        Next
                    End If

            End Select

        End With

    End Sub


    '------------------------------------------------------------------------------------------
    '指定行数据刷新行样式
    '------------------------------------------------------------------------------------------
    Protected Friend Sub FillRowStyle(node As RowNode)

        ' Any exception raised while styling is caught below and shown in a message box with the
        ' row index. For example, a row whose Tag is Nothing or not an AttributeRowNodeTag fails
        ' at the evtag cast or read. The rest of that row's styling is skipped, and the caller
        ' carries on.
        Try
            With _grd


                ' Each Case chooses these four values, plus a few direct cell colours, and they
                ' are applied together to columns 3 and 4 after the Select. In Case Else, isLocked
                ' is never assigned and keeps its default False, so column 4 of an unlisted row
                ' type stays editable.
                Dim txtColor As Color
                Dim boldf As Boolean
                Dim cellType As CellTypeEnum
                Dim isLocked As Boolean

                ' Visibility is copied from node.Visible on every call, so restyling a row also
                ' re-applies whether it is shown.
                _grd.Row(node.RowListIndex).Visible = node.Visible

                Select Case CType(node.RowType, RowNode.RowTypeEnum)
                    ' HotelGroup, Hotel and HotelRoomType rows, and the Model row, are all bold,
                    ' locked TextBoxes with a white column 2. They differ only in the column 3
                    ' colour: black here, DarkViolet for Model.
                    Case RowNode.RowTypeEnum.HotelGroup
                        txtColor = Color.Black
                        boldf = True
                        cellType = CellTypeEnum.TextBox
                        isLocked = True
                        .Cell(node.RowListIndex, 2).BackColor = Color.White

                    Case RowNode.RowTypeEnum.Hotel
                        txtColor = Color.Black
                        boldf = True
                        cellType = CellTypeEnum.TextBox
                        isLocked = True
                        .Cell(node.RowListIndex, 2).BackColor = Color.White

                    Case RowNode.RowTypeEnum.HotelRoomType

                        txtColor = Color.Black
                        boldf = True
                        cellType = CellTypeEnum.TextBox
                        isLocked = True
                        .Cell(node.RowListIndex, 2).BackColor = Color.White

                    Case RowNode.RowTypeEnum.Model

                        txtColor = Color.DarkViolet
                        boldf = True
                        cellType = CellTypeEnum.TextBox
                        isLocked = True
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                    Case RowNode.RowTypeEnum.ModelAttributes
                        txtColor = Color.Green
                        boldf = False
                        cellType = CellTypeEnum.TextBox
                        isLocked = True
                        .Cell(node.RowListIndex, 2).BackColor = Color.White

                    Case RowNode.RowTypeEnum.ModelAttributeGroup

                        txtColor = Color.Green
                        boldf = False
                        cellType = CellTypeEnum.TextBox
                        isLocked = True
                        .Cell(node.RowListIndex, 2).BackColor = Color.White

                    ' Attribute rows unlock column 4 and pick its editor from the tag: a List
                    ' attribute gets a ComboBox, and any other type a TextBox. Boolean gets no
                    ' CheckBox here, unlike FillRowText's parameter value cells.
                    Case RowNode.RowTypeEnum.ModelAttribute

                        txtColor = Color.Green
                        boldf = False
                        Dim evtag As AttributeRowNodeTag = node.Tag
                        isLocked = False
                        If (evtag.Type = AttributeRowNodeTag.DataTypes.List) Then
                            cellType = CellTypeEnum.ComboBox
                        Else
                            cellType = CellTypeEnum.TextBox
                        End If

                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White
                    Case RowNode.RowTypeEnum.DeviceGroup

                        ' Device group rows shade every styled column, 2 through 20, PowderBlue.
                        txtColor = Color.FromArgb(0, 0, 240)
                        boldf = True
                        cellType = CellTypeEnum.TextBox
                        isLocked = True
                        For i As Integer = 2 To 20
                            .Cell(node.RowListIndex, i).BackColor = Color.PowderBlue
                        Next

                    ' Device rows get an editable ComboBox in column 4 for DeviceType, and columns
                    ' 3 to 20 are styled as one strip with a thin bottom border. The DarkBlue and
                    ' DarkGray foregrounds set here are replaced later by the Compile check.
                    Case RowNode.RowTypeEnum.DeviceObject

                        txtColor = Color.Purple
                        boldf = True
                        cellType = CellTypeEnum.ComboBox
                        isLocked = False

                        For i As Integer = 3 To 20
                            .Cell(node.RowListIndex, i).BackColor = Color.Bisque
                            .Cell(node.RowListIndex, i).Border(EdgeEnum.Bottom) = LineStyleEnum.Thin
                            .Cell(node.RowListIndex, i).Alignment = AlignmentEnum.LeftCenter
                            .Cell(node.RowListIndex, i).ForeColor = Color.DarkBlue
                        Next
                        .Cell(node.RowListIndex, 5).ForeColor = Color.DarkGray

                    Case RowNode.RowTypeEnum.DeviceAttributes
                        txtColor = Color.Green
                        boldf = False
                        cellType = CellTypeEnum.TextBox
                        isLocked = True
                        .Cell(node.RowListIndex, 2).BackColor = Color.White


                    Case RowNode.RowTypeEnum.DeviceAttribute

                        txtColor = Color.Green
                        boldf = False
                        isLocked = False
                        Dim evtag As AttributeRowNodeTag = node.Tag
                        If (evtag.Type = AttributeRowNodeTag.DataTypes.List) Then
                            cellType = CellTypeEnum.ComboBox
                        Else
                            cellType = CellTypeEnum.TextBox
                        End If
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White

                    Case RowNode.RowTypeEnum.DeviceEvents
                        txtColor = Color.DarkBlue
                        boldf = False
                        cellType = CellTypeEnum.TextBox
                        isLocked = True
                        .Cell(node.RowListIndex, 2).BackColor = Color.White


                    ' Event rows show a ComboBox in column 4 but keep it locked, so the value is
                    ' displayed and cannot be edited from the grid.
                    Case RowNode.RowTypeEnum.DeviceEvent
                        txtColor = Color.DarkBlue
                        boldf = False
                        cellType = CellTypeEnum.ComboBox
                        isLocked = True

                        .Cell(node.RowListIndex, 3).BackColor = Color.BlanchedAlmond
                        .Cell(node.RowListIndex, 5).BackColor = Color.WhiteSmoke
                        .Cell(node.RowListIndex, 5).ForeColor = Color.DarkGray
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White


                    Case RowNode.RowTypeEnum.DeviceEventAllConditions

                        txtColor = Color.FromArgb(35, 180, 255)
                        boldf = False
                        cellType = CellTypeEnum.ComboBox
                        isLocked = True
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White


                    Case RowNode.RowTypeEnum.DeviceEventConditions
                        Dim evtag As AttributeRowNodeTag = node.Tag
                        txtColor = Color.FromArgb(35, 180, 255)
                        boldf = False
                        cellType = CellTypeEnum.ComboBox
                        isLocked = False
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White

                    Case RowNode.RowTypeEnum.DeviceEventActionModeGroup

                        txtColor = Color.Green
                        boldf = False
                        cellType = CellTypeEnum.ComboBox
                        isLocked = True
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White

                    ' Action-mode rows follow the attribute rule: column 4 is unlocked, and its
                    ' editor is chosen from the tag's data type.
                    Case RowNode.RowTypeEnum.DeviceEventActionMode
                        txtColor = Color.Green
                        boldf = False
                        Dim evtag As AttributeRowNodeTag = node.Tag
                        isLocked = False
                        If (evtag.Type = AttributeRowNodeTag.DataTypes.List) Then
                            cellType = CellTypeEnum.ComboBox
                        Else
                            cellType = CellTypeEnum.TextBox
                        End If
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White


                    Case RowNode.RowTypeEnum.ContextualModels
                        txtColor = Color.Fuchsia
                        boldf = True
                        cellType = CellTypeEnum.TextBox
                        isLocked = True

                    Case RowNode.RowTypeEnum.ContextualModel
                        txtColor = Color.Fuchsia
                        boldf = False
                        cellType = CellTypeEnum.ComboBox
                        isLocked = True
                        .Cell(node.RowListIndex, 3).BackColor = Color.BlanchedAlmond
                        .Cell(node.RowListIndex, 5).BackColor = Color.WhiteSmoke
                        .Cell(node.RowListIndex, 2).ForeColor = txtColor
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White


                    Case RowNode.RowTypeEnum.DeviceEventAllActions
                        txtColor = Color.DeepPink
                        boldf = True
                        cellType = CellTypeEnum.TextBox
                        isLocked = True
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White


                    ' The action header row keeps column 4 locked and greys the backgrounds of
                    ' columns 5 and 6. MergeCell later joins its columns 6 to 20.
                    Case RowNode.RowTypeEnum.DeviceEventActions
                        txtColor = Color.DeepPink
                        boldf = True
                        cellType = CellTypeEnum.ComboBox
                        isLocked = True
                        .Cell(node.RowListIndex, 6).BackColor = Color.LightGray
                        .Cell(node.RowListIndex, 3).BackColor = Color.BlanchedAlmond
                        .Cell(node.RowListIndex, 2).ForeColor = Color.DeepPink
                        .Cell(node.RowListIndex, 5).BackColor = Color.LightGray


                    ' An individual action row unlocks column 4 as a ComboBox. Its parameter value
                    ' cells get their own editor types from FillRowText.
                    Case RowNode.RowTypeEnum.DeviceEventAction
                        txtColor = Color.Brown
                        boldf = False
                        cellType = CellTypeEnum.ComboBox
                        isLocked = False
                        .Cell(node.RowListIndex, 2).ForeColor = Color.DeepPink

                    Case RowNode.RowTypeEnum.ExternalModel

                        txtColor = Color.DarkOrchid
                        boldf = True
                        cellType = CellTypeEnum.ComboBox
                        isLocked = True
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White

                    Case RowNode.RowTypeEnum.ModelAttributes_XiaoBaoCMD

                        txtColor = Color.DarkOrchid
                        boldf = True
                        cellType = CellTypeEnum.ComboBox
                        isLocked = True
                        .Cell(node.RowListIndex, 3).BackColor = Color.BlanchedAlmond
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White


                    Case RowNode.RowTypeEnum.ModelAttribute_XiaoBaoCMD

                        txtColor = Color.DarkBlue
                        boldf = False
                        cellType = CellTypeEnum.ComboBox
                        isLocked = False
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White
                    Case RowNode.RowTypeEnum.ModelAttributes_DeviceExists

                        txtColor = Color.DarkSlateGray
                        boldf = True
                        cellType = CellTypeEnum.ComboBox
                        isLocked = True
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White
                    ' DeviceExists attributes pick their editor from the tag like other
                    ' attributes, but unlike ModelAttribute their column 4 stays locked.
                    Case RowNode.RowTypeEnum.ModelAttribute_DeviceExists

                        txtColor = Color.DarkSlateGray
                        boldf = False
                        isLocked = True
                        Dim evtag As AttributeRowNodeTag = node.Tag
                        If (evtag.Type = AttributeRowNodeTag.DataTypes.List) Then
                            cellType = CellTypeEnum.ComboBox
                        Else
                            cellType = CellTypeEnum.TextBox
                        End If
                        .Cell(node.RowListIndex, 2).BackColor = Color.White
                        .Cell(node.RowListIndex, 4).BackColor = Color.White

                    Case Else
                        txtColor = Color.Black
                        boldf = False
                        cellType = CellTypeEnum.TextBox
                End Select

                ' Only columns 3 and 4 take the chosen values. Column 2 is made bold at size 9 for
                ' every row type.
                .Cell(node.RowListIndex, 3).ForeColor = txtColor
                .Cell(node.RowListIndex, 3).FontBold = boldf
                .Cell(node.RowListIndex, 4).CellType = cellType
                .Cell(node.RowListIndex, 4).Locked = isLocked
                .Cell(node.RowListIndex, 2).FontBold = True
                .Cell(node.RowListIndex, 2).FontSize = 9

                ' Rule-check results are keyed by row index, with one entry per row, and err_col
                ' names the affected column. Warning turns that cell yellow and Error turns it
                ' salmon, both with black text, while OK resets the background to white. This runs
                ' after the type colours, so it overrides that one cell's background.
                If _ruleCheckGobleErrList.ContainsKey(node.RowListIndex) Then
                    Dim err As RuleCheckErrList = _ruleCheckGobleErrList(node.RowListIndex)
                    Select Case err.err_errType
                        Case RuleCheckErrTypeEnum.RuleCheck_OK
                            .Cell(node.RowListIndex, err.err_col).BackColor = Color.White
                        Case RuleCheckErrTypeEnum.RuleCheck_Warning
                            .Cell(node.RowListIndex, err.err_col).BackColor = Color.Yellow
                            .Cell(node.RowListIndex, err.err_col).ForeColor = Color.Black
                        Case RuleCheckErrTypeEnum.RuleCheck_Error
                            .Cell(node.RowListIndex, err.err_col).BackColor = Color.Salmon
                            .Cell(node.RowListIndex, err.err_col).ForeColor = Color.Black

                    End Select
                End If

                ' The Compile flag sets the final foreground, replacing colours set above for
                ' columns 2 and 4 to 20, including the rule-check text colour. A compiled row
                ' copies column 3's colour into column 2 and paints 4 to 20 black; otherwise
                ' columns 2 to 20, column 3 included, turn gray. For example, a compiled
                ' DeviceEventAction row ends with Brown in columns 2 and 3.
                If node.Compile = True Then
                    .Cell(node.RowListIndex, 2).ForeColor = .Cell(node.RowListIndex, 3).ForeColor
                    For i = 4 To 20

                        .Cell(node.RowListIndex, i).ForeColor = Color.Black
                    Next
                Else
                    For i = 2 To 20

                        .Cell(node.RowListIndex, i).ForeColor = Color.Gray
                    Next
                End If

            End With
        Catch ex As Exception
            MsgBox("FillRowStyly Error: " & vbCrLf & "行号：" & node.RowListIndex & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Runs at most once while _gIsFristMergeCell stays True. It exits during loading or when the
    ''' flag is already False, and clears the flag at the end, so later calls do nothing until the
    ''' flag is set to True again.
    ''' </summary>
    Public Sub MergeCell()

        If _gIsLoading = True Then Exit Sub
        If _gIsFristMergeCell = False Then Exit Sub

        ' Redraw is locked and SkipCellChange is set while the grid is reshaped. Both are restored
        ' at the end, so any new exit path must restore them too.
        LockGridAutoRedraw()
        SkipCellChange = True

        '合并行
        _rootNode.ExpandAll()
        ' The whole tree is expanded first, then every row in RowList is visited. Only
        ' DeviceObject, DeviceEventAction and DeviceEventActions rows are changed.
        For Each nodeRow In _rootNode.RowList

            With _grd
                Select Case nodeRow.RowType
                    Case RowNode.RowTypeEnum.DeviceObject
                        If _gIsLoading = False Then
                            ' Columns 6 to 20 of a device row are merged into one cell that starts
                            ' at column 6, where FillRowText writes the method.
                            .Range(nodeRow.RowListIndex, 6, nodeRow.RowListIndex, 20).Merge()
                        End If
                    Case RowNode.RowTypeEnum.DeviceEventAction
                        If _gIsLoading = False Then
                            ' Action rows are not merged, because FillRowText writes separate
                            ' delay and parameter cells into columns 7 to 20. Their columns 2 to
                            ' 20 only get a white background.
                            .Range(nodeRow.RowListIndex, 2, nodeRow.RowListIndex, 20).BackColor = Color.White
                        End If
                    Case RowNode.RowTypeEnum.DeviceEventActions
                        If _gIsLoading = False Then
                            .Range(nodeRow.RowListIndex, 6, nodeRow.RowListIndex, 20).Merge()
                        End If
                End Select
            End With
        Next
        _gIsFristMergeCell = False

        SkipCellChange = False
        UnLockGridAutoRedraw()
    End Sub

    ''' <summary>
    ''' isInterval chooses which rows can match: False updates Model rows, and True updates
    ''' ExternalModel rows. A row of the other kind is passed over with Exit Select. A missing file
    ''' raises an exception before the grid is touched.
    ''' </summary>
    Public Sub UpdateRCUModel(DirPath As String, filePath As String, Optional isInterval As Boolean = False)
        If File.Exists(filePath) = False Then
            Throw New Exception(String.Format("未查询到路径{0}", filePath))
        End If
        Dim updeviceModel As DeviceModel = XmlSerializer.DeserializeFormXml(Of DeviceModel)(filePath)

        Me.LockGridAutoRedraw()
        Me.SkipCellChange = True


        ' Each grid row index i is used directly as an index into _rootNode.RowList. The bound
        ' _grd.Rows is read again on every pass, as UpdateModel may rebuild a model's rows.
        Dim i As Integer = 0
        Do While i < _grd.Rows
            Dim noderow As RowNode = _rootNode.RowList(i)
            i += 1
            Select Case CType(noderow.RowType, RowNode.RowTypeEnum)
                Case RowNode.RowTypeEnum.Model
                    If (isInterval) Then
                        Exit Select
                    End If
                    If (updeviceModel.Name = noderow.Name) Then
                        Me.UpdateModel(noderow, updeviceModel)

                        ' Both paths join DirPath, Data\Model\BaseModel and a file name from the
                        ' model's Desc. For example, DirPath D:\App with a DevBasicClassFilename
                        ' of X.xml gives D:\App\Data\Model\BaseModel\X.xml.
                        Dim devModel_basePath As String = String.Format("{0}\Data\Model\BaseModel\{1}", DirPath,
                                                                       updeviceModel.Desc.DevBasicClassFilename)
                        Me.UpdateBaseClass(devModel_basePath)

                        Dim devModel_Conditon As String = String.Format("{0}\Data\Model\BaseModel\{1}", DirPath,
                                                                       updeviceModel.Desc.DevCondictionFilename)
                        Me.UpdateCondition(devModel_Conditon)

                        ' Only the first matching host Model row is updated. The ExternalModel
                        ' branch below has no Exit Do, so every peripheral row with a matching
                        ' name is rebuilt.
                        Exit Do
                    End If
                Case RowNode.RowTypeEnum.ExternalModel
                    If (isInterval = False) Then
                        Exit Select
                    End If
                    If (updeviceModel.Name = noderow.Name) Then
                        Me.UpdateModel(noderow, updeviceModel, isInterval)
                    End If
            End Select
        Loop
        Me.SkipCellChange = False
        Me.UnLockGridAutoRedraw()
    End Sub

    ''' <summary>
    ''' Rebuilds one model row's children from model. The old ModelAttributeGroup and DeviceGroup
    ''' nodes are collected first, because RemoveNodeChildRow drops the children, and the rebuild
    ''' needs them to copy kept values, aliases and device types into the new nodes.
    ''' </summary>
    Private Sub UpdateModel(modelNode As RowNode, model As DeviceModel, Optional isInterval As Boolean = False)
        Dim modelname As String
        ' The prefix is used in the row text and in the attribute container's Name and Text. For a
        ' host model named A, the row text becomes 主机：A.
        If (isInterval) Then
            modelname = "外设"
        Else
            modelname = "主机"
        End If

        modelNode.Name = model.Name
        modelNode.Text = String.Format("{0}：{1}", modelname, model.Name)
        ' The row's Tag is replaced by a new ModelRowNodeTag that carries the Desc read from the
        ' file.
        modelNode.Tag = New ModelRowNodeTag With {.Desc = model.Desc}

        ' Only ModelAttributeGroup nodes under a ModelAttributes child, and DeviceGroup children,
        ' are saved. Settings held in other child types are not carried over.
        Dim srcdeviceNodes As New List(Of RowNode)
        Dim srcModelAttributeGroupNodes As New List(Of RowNode)
        For Each srcChild As RowNode In modelNode.Nodes
            Select Case CType(srcChild.RowType, RowNode.RowTypeEnum)
                Case RowNode.RowTypeEnum.ModelAttributes
                    For Each attrsrcChild As RowNode In srcChild.Nodes
                        If (attrsrcChild.RowType = RowNode.RowTypeEnum.ModelAttributeGroup) Then
                            srcModelAttributeGroupNodes.Add(attrsrcChild)
                        End If
                    Next
                Case RowNode.RowTypeEnum.DeviceGroup

                    srcdeviceNodes.Add(srcChild)
            End Select
        Next

        ' Children are removed only after the nodes above are saved. AttrsNode is added before the
        ' device groups, so the attribute container is the model's first child.
        Me.RemoveNodeChildRow(modelNode)
        Dim AttrsNode = New RowNode With {.RowType = RowNode.RowTypeEnum.ModelAttributes,
                                          .Name = String.Format("{0}属性集合", modelname),
                                          .Text = String.Format("{0}属性", modelname)}
        modelNode.AddNode(AttrsNode)

        '模板属性
        Me.UpdateModelAttributeGroup(AttrsNode, model, srcModelAttributeGroupNodes)

        '设备
        Me.UpdateDeviceGroup(modelNode, model, srcdeviceNodes)

        ' The rebuilt subtree is turned back into grid rows in one call, after all nodes are
        ' attached.
        Me.AddNodeChildRow(modelNode, True)
    End Sub

    ''' <summary>
    ''' Each device group in model becomes a new DeviceGroup node. When an old group has the same
    ''' name, its alias and each same-named device's alias, type and child nodes are copied across.
    ''' Otherwise devices are created with AppendDeviceObjectNode(device, True). A model whose Nodes
    ''' is Nothing adds no groups.
    ''' </summary>
    Private Sub UpdateDeviceGroup(pNode As RowNode, model As DeviceModel, srcDeviceNodes As List(Of RowNode))
        If (model.Nodes Is Nothing) Then
            Exit Sub
        End If

        For Each devGrouop In model.Nodes
            Dim deviceNode = New RowNode With {
                .RowType = RowNode.RowTypeEnum.DeviceGroup,
                .Name = String.Format("{0}", devGrouop.Name),
                .Text = "设备组：" & devGrouop.Name,
                .Interface = devGrouop.Interface,
                .DEV_TYPE_DATA = devGrouop.DEV_TYPE_DATA,
                .PROTOCOL_VER = devGrouop.PROTOCOL_VER
            }
            pNode.AddNode(deviceNode)
            '给主机添加设备
            Dim srcModelDeviceNode As RowNode = srcDeviceNodes.Find(Function(rNode) rNode.Name = deviceNode.Name)
            If (devGrouop.Nodes Is Nothing) Then
                Continue For
            End If
            For Each device In devGrouop.Nodes
                Dim devNode As RowNode
                If (srcModelDeviceNode IsNot Nothing) Then

                    deviceNode.DeviceAlias = srcModelDeviceNode.DeviceAlias
                    devNode = Me.AppendDeviceObjectNode(device, False)
                    '查询设置是否在原设备有设备类型设置
                    For Each srcDevNode As RowNode In srcModelDeviceNode.Nodes
                        ' Old devices are matched by name, and each match is applied in turn, so a
                        ' later match overwrites the alias set by an earlier one.
                        If (srcDevNode.Name <> devNode.Name) Then
                            Continue For
                        End If

                        devNode.DeviceAlias = srcDevNode.DeviceAlias
                        ' With no saved type, a non-empty DefaultClass from the model becomes the
                        ' type, and FillDeviceObjectNode fills the node for it. With neither, the
                        ' old child nodes are attached only for the RS485Active or RS485Polling
                        ' interfaces, compared case-insensitively.
                        If (String.IsNullOrEmpty(srcDevNode.DeviceType)) Then
                            If (device.DefaultClass IsNot Nothing AndAlso String.IsNullOrEmpty(device.DefaultClass) = False) Then
                                devNode.DeviceType = device.DefaultClass
                                Me.FillDeviceObjectNode(devNode, True)
                            Else
                                If (device.Interface = "RS485Active" _
                                        OrElse device.Interface = "RS485Polling") Then
                                    For Each srcDevChild As RowNode In srcDevNode.Nodes
                                        devNode.AddNode(srcDevChild)
                                    Next
                                End If
                            End If
                        Else
                            ' A saved type takes priority over DefaultClass, and the old node's
                            ' children are attached under the new device node, so settings made
                            ' below that device are kept.
                            devNode.DeviceType = srcDevNode.DeviceType
                            For Each srcDevChild As RowNode In srcDevNode.Nodes
                                devNode.AddNode(srcDevChild)
                            Next
                        End If


                    Next
                Else
                    devNode = Me.AppendDeviceObjectNode(device, True)
                End If
                deviceNode.AddNode(devNode)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Builds one group node per Config group under pNode. CFG_Type is mapped to a CfgTypeEnum, and
    ''' each attribute node is created with that type and the group's CFG_Value. A model with no
    ''' Config adds nothing.
    ''' </summary>
    Private Sub UpdateModelAttributeGroup(pNode As RowNode, model As DeviceModel, srcAttrNodes As List(Of RowNode))
        Dim coureType As RowNode.CfgTypeEnum
        If (model.Config Is Nothing) Then
            Exit Sub
        End If
        For Each srcAttr As DeviceModelConfigGroup In model.Config
            Dim groupNode = Me.AppendDeviceModelAttributeGroupNode(srcAttr)
            pNode.AddNode(groupNode)
            Dim srcModelAttrGroupNode As RowNode = srcAttrNodes.Find(Function(rNode) rNode.Name = groupNode.Name)
            ' Select Case on strings also follows Option Compare Text, so a CFG_Type of xiaobaocmd
            ' still matches the XiaoBaoCMD case. Any unlisted value falls back to CfgType_Default.
            Select Case srcAttr.CFG_Type
                Case "XiaoBaoCMD"
                    coureType = RowNode.CfgTypeEnum.CfgType_XiaoBaoCMD
                Case "DeviceExists"
                    coureType = RowNode.CfgTypeEnum.CfgType_DeviceExists
                Case "Default"
                    coureType = RowNode.CfgTypeEnum.CfgType_Default
                Case Else
                    coureType = RowNode.CfgTypeEnum.CfgType_Default
            End Select

            For Each attr As DeviceChildNodeAttribute In srcAttr.Attributes

                Dim AttributeNode As RowNode = Me.AppendDeviceModelAttributeNode(attr, coureType, srcAttr.CFG_Value)
                groupNode.AddNode(AttributeNode)
                If (srcModelAttrGroupNode Is Nothing) Then
                    Continue For
                End If
                '查询设置是否在原设置有增加默认值
                For Each srcNode As RowNode In srcModelAttrGroupNode.Nodes
                    If (srcNode.Name <> AttributeNode.Name) Then
                        Continue For
                    End If
                    Dim srcTag As AttributeRowNodeTag = AttributeNode.Tag
                    If (srcTag.IsRange(srcNode.DeviceType)) Then
                        srcTag.Value = srcNode.DeviceType
                        AttributeNode.DeviceType = srcNode.DeviceType
                    End If
                    Exit For
                Next
            Next
        Next

    End Sub

End Class
End Namespace
