' Shows an editable table of a device model's input points and writes the user's edits back into
' that model. ShowForm embeds the form in a host control and keeps the owning AddPeripherals form,
' which the button closes with an OK result. Resultmodel must be set before initTable is called:
' initTable builds the columns, then fills one row per DI node and collects the DO loop addresses.
' The cell-change handler then copies alias edits into the matching DI node and checks each chosen
' backlight against those DO addresses.
Imports System.ComponentModel
Imports System.Threading.Tasks.Task
Imports System.Windows
Imports FlexCell
Imports FlexCell.Grid

Public Class NormalDev
    Public ResulDic As Dictionary(Of String, String)
    ''' <summary>
    ''' The model that fills the table and receives the alias edits; the cell-change handler reads
    ''' it without a null check.
    ''' </summary>
    Public Resultmodel As DeviceModel
    Public g_Devicemodel As Dictionary(Of String, DeviceModel)
    Public isok As Boolean = False
    Private G_father As AddPeripherals
    ''' <summary>
    ''' The member order sets the column indexes (0, 1, 2), and the header text comes from the
    ''' member names, not the Description attributes.
    ''' </summary>
    Public Enum Tcolname
        <Description("输入序号")>
        输入序号
        <Description("设备别名")>
        按键别名
        <Description("背光")>
        按键反馈灯
        ''' <summary>
        ''' Holds the column count, 3, so it must stay the last member.
        ''' </summary>
        max
    End Enum
    ''' <summary>
    ''' Built fresh on each table fill and read each time the grid combo box opens.
    ''' </summary>
    Private Do_li As List(Of String)
    Private Sub NormalDev_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' A form can only be placed inside another control once TopLevel is False, so these lines make
    ''' it a borderless child that fills the host.
    ''' </summary>
    Public Sub ShowForm(ByVal parentControl As Windows.Forms.Control, father As AddPeripherals)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill
        Me.Parent = parentControl
        G_father = father
        Show()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Closes the owning form, not this embedded one.
        G_father.DialogResult = DialogResult.OK
        G_father.Close()
    End Sub

    Public Sub initTable()
        Table_Grid1.Rows = 1
        Table_Grid1.Cols = Tcolname.max
        Table_Grid1.ExtendLastCol = True

        For index As Integer = 0 To Tcolname.max - 1
            ' Index runs 0 to 2, so the Case Else exit is not reached with the current enum.
            Table_Grid1.Cell(0, index).Text = [Enum].GetName(GetType(Tcolname), index)
            Select Case index
                Case Tcolname.输入序号
                    With Table_Grid1.Column(index)
                        .Width = 50
                        .Locked = True
                    End With
                Case Tcolname.按键别名
                    With Table_Grid1.Column(index)
                        .Width = 350
                        .Alignment = AlignmentEnum.MiddleCenter
                    End With
                Case Tcolname.按键反馈灯
                    With Table_Grid1.Column(index)
                        .Width = 100
                        .Alignment = AlignmentEnum.MiddleCenter
                        .CellType = CellTypeEnum.ComboBox
                    End With
                    Table_Grid1.ComboBox(index).Locked = True
                Case Else
                    Exit For
            End Select
        Next

        AddGrid1RowDragDrop()
    End Sub
    ''' <summary>
    ''' Matches groups by Name, while the cell-change handler matches them by Interface.
    ''' </summary>
    Private Sub AddGrid1RowDragDrop()
        Do_li = New List(Of String)
        ComboBox1.Items.Clear()
        If Not IsNothing(Resultmodel) Then
            For Each item As DeviceChildNodeClass In Resultmodel.Nodes

                If item.Name.Equals("Dimming") Then

                ElseIf item.Name.Equals("RELAY") Then
                ElseIf item.Name.Equals("DI") Then
                    For Each indexnode As DeviceChildNode In item.Nodes
                        With Table_Grid1
                            ' Each DI node gives one row, and its loop address also fills the
                            ' backlight column as a default.
                            .AddItem("", True)
                            .Cell(.Rows - 1, 0).Text = indexnode.LoopAddr
                            .Cell(.Rows - 1, 1).Text = indexnode.DefaultAliasName
                            .Cell(.Rows - 1, 2).Text = indexnode.LoopAddr
                        End With

                    Next
                ElseIf item.Name.Equals("MUSIC") Then
                ElseIf item.Name.Equals("DO") Then
                    For Each indexnode As DeviceChildNode In item.Nodes
                        Do_li.Add(indexnode.LoopAddr)
                        ComboBox1.Items.Add(indexnode.LoopAddr)
                    Next
                    ' Selects the last DO address; for a group with no nodes the index becomes -1.
                    ComboBox1.SelectedIndex = ComboBox1.Items.Count - 1

                End If
            Next

        End If
    End Sub


    Private Sub Table_Grid1_ComboDropDown(Sender As Object, e As ComboDropDownEventArgs) Handles Table_Grid1.ComboDropDown
        ' Refilled on every drop-down, so the list always matches the last table fill, and stays
        ' empty if the table was never filled.
        Table_Grid1.ComboBox(Tcolname.按键反馈灯).Items.Clear()
        If IsNothing(Do_li) Then
        Else
            Table_Grid1.ComboBox(Tcolname.按键反馈灯).Items.AddRange(Do_li.ToArray)
        End If
    End Sub

    Private Sub Table_Grid1_CellChange(Sender As Object, e As CellChangeEventArgs) Handles Table_Grid1.CellChange
        ' Row 0 is the header row.
        If e.Row > 0 Then
            Select Case e.Col
                Case Tcolname.按键别名
                    ' The row's loop address in column 0 is the key that finds the DI node.
                    Dim LoopAddr As String = Table_Grid1.Cell(e.Row, 0).Text.Trim

                    For Each item As DeviceChildNodeClass In Resultmodel.Nodes
                        If item.Interface.Equals("DI") Then
                            For Each indexnode As DeviceChildNode In item.Nodes
                                If LoopAddr.Equals(indexnode.LoopAddr) Then
                                    indexnode.DefaultAliasName = Table_Grid1.Cell(e.Row, Tcolname.按键别名).Text.Trim
                                    ' Stops at the first matching node.
                                    Exit Select
                                End If
                            Next
                        End If
                    Next
                Case Tcolname.按键反馈灯

                    ' For example, with DO addresses 1, 2 and 3, choosing 7 on the row whose input
                    ' is 4 gives no match, so the user is warned and the cell is reset to 4.
                    Dim LoopAddr As String = Table_Grid1.Cell(e.Row, Tcolname.按键反馈灯).Text.Trim
                    Dim hasDo As Boolean = False

                    For Each item As DeviceChildNodeClass In Resultmodel.Nodes
                        If item.Interface.Equals("DO") Then
                            hasDo = True
                            For Each indexnode As DeviceChildNode In item.Nodes
                                If LoopAddr.Equals(indexnode.LoopAddr) Then
                                    ' A match ends the whole check, so the message and reset below
                                    ' run only when no DO group has a match.
                                    Exit Select
                                End If
                            Next
                        End If
                    Next
                    ' When the model has no DO group at all, any value is accepted without a
                    ' warning.
                    If hasDo Then
                        MsgBox("背光序号不存在!!将恢复默认调光序号！")
                        Table_Grid1.Cell(e.Row, Tcolname.按键反馈灯).Text = Table_Grid1.Cell(e.Row, Tcolname.输入序号).Text
                    End If
            End Select
        End If
    End Sub

End Class
