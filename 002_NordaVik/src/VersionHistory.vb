Imports System.ComponentModel
Public Class VersionHistory
    ''' <summary>
    ''' Maps each row-dictionary key to its header caption; the order the keys are added is the
    ''' grid's column order, and the loops read it by position through Keys(i) and Values(i).
    ''' </summary>
    Public ColumnName As New Dictionary(Of String, String)
    ''' <summary>
    ''' Filled by the caller before the form loads; each row must hold every ColumnName key except
    ''' ID, or the lookup in FillTable throws.
    ''' </summary>
    Public DataList As New List(Of Dictionary(Of String, String))
    ''' <summary>
    ''' Holds the row picked by BtnSevenClick, or Nothing when no data row was chosen; the caller
    ''' reads it after the dialog closes.
    ''' </summary>
    Public RowData As Dictionary(Of String, String)

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Add throws on a duplicate key, so these seven entries can only be added once per form
        ' instance.
        ColumnName.Add("ID", "ID")
        ColumnName.Add("XML_FileName", "文件名")
        ColumnName.Add("Version", "版本")
        ColumnName.Add("UploadDateTime", "上传时间")
        ColumnName.Add("Author", "作者")
        ColumnName.Add("Remark", "备注")
        ColumnName.Add("ConfigApp_Ver", "软件版本")
        ' The designer hides the three row buttons and nothing else showed them.
        DownFile_btn.Visible = True : OpenFile.Visible = True : ReleaseFile.Visible = True
        ' Runs after ColumnName is filled, because HVTabInit takes its header captions and widths
        ' from it.
        FillTable()
    End Sub

    Sub HVTabInit()
        HVTab.Cols = 7
        HVTab.DisplayRowNumber = True
        ' Only the header row remains; FillTable appends one data row per DataList entry.
        HVTab.Rows = 1
        HVTab.SelectionBorderColor = Color.Red
        Me.HVTab.Width = 900
        ' i is both the grid column and the position in ColumnName, so the seven entries fill the
        ' seven columns set above.
        For i As Integer = 0 To ColumnName.Count - 1
            With HVTab.Cell(0, i)
                .Text = ColumnName.Values(i)
                .BackColor = Color.LightGray
                .ForeColor = Color.Blue
                .Font = New Font("Arial", 9, FontStyle.Bold)
            End With
            With HVTab.Column(i)
                Select Case ColumnName.Keys(i)
                    Case "ID"
                        .Alignment = FlexCell.AlignmentEnum.flexAlignLeftTop
                        .Width = 30
                        .Locked = True
                    Case "XML_FileName"
                        .Alignment = FlexCell.AlignmentEnum.flexAlignLeftTop
                        .Width = 300
                        .Locked = True
                    Case "Version"
                        .Alignment = FlexCell.AlignmentEnum.flexAlignLeftTop
                        .Width = 30
                        .Locked = True
                    Case "UploadDateTime"
                        .Alignment = FlexCell.AlignmentEnum.flexAlignLeftTop
                        .Width = 100
                        .Locked = True
                    Case "Author"
                        .Alignment = FlexCell.AlignmentEnum.flexAlignLeftTop
                        .Width = 70
                        .Locked = True
                    Case "Remark"
                        .Alignment = FlexCell.AlignmentEnum.flexAlignLeftTop
                        .Width = 270
                        .Locked = True
                    Case "ConfigApp_Ver"
                        .Alignment = FlexCell.AlignmentEnum.flexAlignLeftTop
                        .Width = 80
                        .Locked = True

                End Select

            End With
        Next
        HVTab.SelectionMode = FlexCell.SelectionModeEnum.flexSelectionByRow

    End Sub


    Sub FillTable()
        HVTabInit()
        For i As Integer = 0 To DataList.Count - 1 '行
            With HVTab.Row(i)
                .Height = 20
            End With
            Dim column As Dictionary(Of String, String) = DataList(i)

            ' Each AddItem appends below the existing rows, so DataList(i) lands in grid row i +
            ' 1, row 0 being the header.
            HVTab.AddItem("", True)

            ' Starting at 1 leaves column 0 (ID) empty; with two DataList rows, cells (1,1)…(2,6)
            ' are written.
            For k As Integer = 1 To ColumnName.Count - 1 '列
                Dim value As String = column(ColumnName.Keys(k))
                HVTab.Cell(i + 1, k).Text = value '设置单元格的值
                HVTab.Cell(i + 1, k).Locked = True '设置单元格Locked
            Next
        Next
    End Sub

#Region "Event"
    Public Event DownloadFile(ByVal ftpflag As Dictionary(Of String, String))
    Public Event IssueFile(ByVal ftpflag As Dictionary(Of String, String))
    Public Event OnOpenFile(ByVal ftpflag As Dictionary(Of String, String))

    Private Sub HVTab_Click(Sender As Object, e As EventArgs) Handles HVTab.Click
        ' Row 0 is the header, so clicking it changes nothing; otherwise the file name (column 1)
        ' and remark (column 5) are shown.
        If HVTab.ActiveCell.Row > 0 Then
            xml_lab.Text = HVTab.Cell(HVTab.ActiveCell.Row, 1).DisplayText
            Label1.Text = HVTab.Cell(HVTab.ActiveCell.Row, 5).DisplayText
        End If

    End Sub

    Private Sub OpenFile_Click(sender As Object, e As EventArgs)
        If HVTab.ActiveCell.Row > 0 Then
            If Not IsNothing(DataList) AndAlso DataList.Count > 0 Then
                ' Grid row r maps to DataList(r - 1).
                RaiseEvent OnOpenFile(DataList(HVTab.ActiveCell.Row - 1))
            End If
        Else
            MsgBox("未选中文件")
        End If

    End Sub

    Private Sub VersionHistory_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

    End Sub

    Private Sub VersionHistory_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim ftpflag As Dictionary(Of String, String) = New Dictionary(Of String, String)
        ' Handlers of DownloadFile get an empty dictionary here, with no row data.
        RaiseEvent DownloadFile(ftpflag)
    End Sub

    Private Sub DownFile_btn_Click_1(sender As Object, e As EventArgs) Handles DownFile_btn.Click
        BtnSevenClick(DialogResult.OK)
    End Sub

    Private Sub ReleaseFile_Click_1(sender As Object, e As EventArgs) Handles ReleaseFile.Click
        BtnSevenClick(DialogResult.Abort)
    End Sub

    Private Sub OpenFile_Click_1(sender As Object, e As EventArgs) Handles OpenFile.Click
        BtnSevenClick(DialogResult.Yes)
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes a modally shown form, so the caller tells the buttons apart by
    ''' the result: OK for download, Abort for release, Yes for open.
    ''' </summary>
    Sub BtnSevenClick(bunber As DialogResult)
        ' Cleared first so a selection from an earlier click is never returned.
        RowData = Nothing
        If HVTab.ActiveCell.Row > 0 Then
            If Not IsNothing(DataList) AndAlso DataList.Count > 0 Then
                RowData = DataList(HVTab.ActiveCell.Row - 1)
                ' With an empty DataList this line is skipped and the form stays open with no
                ' message.
                Me.DialogResult = bunber
            End If
        Else
            MsgBox("未选中文件")
        End If

    End Sub

#End Region


End Class
