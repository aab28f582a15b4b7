' Shows a comma-separated list of device entries in an editable grid of alias, address and port,
' and keeps a name-to-DeviceModel dictionary in step as rows are renamed or deleted.
' SetDevnameTotable must run first: it stores the dictionary, builds the grid and fills a
' row-to-entry map that the edit and delete handlers look up by row. Each entry is the alias, port
' and address joined by line feeds, and that same text is the dictionary key. Confirming writes
' every row back into G_result and closes with OK.
Imports FlexCell

Public Class DeviceListFrom
    ''' <summary>
    ''' '返回值列表，用于保存设备的别名和添加进组态的设备名称
    ''' </summary>
    Public G_result As String = String.Empty
    ''' <summary>
    ''' Row number to current entry text; integer row numbers are converted to string keys, so row 3
    ''' is key "3".
    ''' </summary>
    Private dic As Dictionary(Of String, String)
    ''' <summary>
    ''' The caller's dictionary object itself, so renames and deletions here are seen by the caller.
    ''' </summary>
    Private Dic_Devicemodel As Dictionary(Of String, DeviceModel)

    ''' <summary>
    ''' While False, CellChange ignores edits, so text written by code is not taken as a rename.
    ''' </summary>
    Private isok As Boolean = True

    Private Sub DeviceListFrom_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Public Sub initTable()
        ' Row 0 is the header, so data rows start at 1 and the handlers skip row 0.
        Table_Grid1.Rows = 1
        Table_Grid1.Cols = 4
        Table_Grid1.ExtendLastCol = True

        Table_Grid1.Cell(0, 1).Text = "设备别名"
        Table_Grid1.Cell(0, 2).Text = "设备地址"
        Table_Grid1.Cell(0, 3).Text = "设备端口"

        Table_Grid1.Column(1).Width = 230
        Table_Grid1.Column(2).Width = 30
        Table_Grid1.Column(1).Alignment = 2 Or 8
        Table_Grid1.Column(2).Mask = MaskEnum.Integer
        ' Port is read-only; a rename takes the port from the model, not from this cell.
        Table_Grid1.Column(3).Locked = True

    End Sub

    Public Sub SetDevnameTotable(devname As String, g_Devicemodel As Dictionary(Of String, DeviceModel))

        ' With no models, nothing is stored and the grid is left as it was.
        If IsNothing(g_Devicemodel) OrElse g_Devicemodel.Count = 0 Then

            Exit Sub
        End If
        Dic_Devicemodel = g_Devicemodel
        dic = New Dictionary(Of String, String)

        initTable()

        If String.IsNullOrEmpty(devname.Trim()) Then

            Exit Sub
        End If

        ' Example: "Pump\n设备端口:P1\n设备地址:5" puts Pump in column 1, 5 in column 2 and P1 in column
        ' 3.
        Dim arr = devname.Trim.Split(",")
        ' Off while filling, so AddItem and cell writes do not trigger renames.
        isok = False
        If IsNothing(arr) OrElse arr.Length = 0 Then
            Exit Sub
        End If
        For Each item In arr
            Dim twoarray = item.Trim.Split(vbLf)
            ' Each entry needs three line-feed parts, with a colon in the second and third.
            Dim arr1 = twoarray(2).Split(":")
            Dim arr2 = twoarray(1).Split(":")
            Table_Grid1.AddItem("", True)
            Table_Grid1.Cell(Table_Grid1.Rows - 1, 1).Text = twoarray(0)
            Table_Grid1.Cell(Table_Grid1.Rows - 1, 2).Text = arr1(1)
            Table_Grid1.Cell(Table_Grid1.Rows - 1, 3).Text = arr2(1)

            ' Keyed by the new row's index.
            dic.Add(Table_Grid1.Rows - 1, item.Trim)
        Next
        isok = True

    End Sub

    Private Sub Table_Grid1_CellChange(Sender As Object, e As Grid.CellChangeEventArgs) Handles Table_Grid1.CellChange
        If e.Col > 0 AndAlso e.Row > 0 Then
            If isok Then
                Dim olddevname As String = dic(e.Row)
                Dim devicemodel As DeviceModel = Dic_Devicemodel(olddevname)
                Dim arr = olddevname.Split(vbLf)
                Dim arr2 = arr(2).Split(":")
                Dim arr1 = arr(1).Split(":")


                ' Rebuilt in the stored key's order: alias cell, model port, address cell.
                Dim newdevname As String = $"{Table_Grid1.Cell(e.Row, 1).Text}{vbLf}设备端口:{devicemodel.Desc.DevInterface}{vbLf}设备地址:{Table_Grid1.Cell(e.Row, 2).Text}"
                If Dic_Devicemodel.ContainsKey(newdevname) Then
                    MsgBox("设备别名重命名失败，该别名已存在!")
                    ' Old values are written back with isok off so these writes do not re-enter
                    ' here.
                    isok = False
                    Table_Grid1.Cell(e.Row, 1).Text = arr(0)
                    Table_Grid1.Cell(e.Row, 2).Text = arr2(1)
                    Table_Grid1.Cell(e.Row, 3).Text = arr1(1)
                    isok = True
                Else
                    ' Re-keys the model and sets its 拨码地址 attribute to the address, then points
                    ' the row at the new key for later edits and deletes.
                    Dic_Devicemodel.Remove(olddevname)
                    devicemodel.Name = newdevname
                    SetDevModeAindex(devicemodel, "拨码地址", Table_Grid1.Cell(e.Row, 2).Text.Trim)
                    Dic_Devicemodel.Add(newdevname, devicemodel)

                    dic(e.Row) = newdevname
                End If


            End If
        End If

    End Sub
    ''' <summary>
    ''' 设置属性里的设备属性
    ''' </summary>
    Private Sub SetDevModeAindex(node As DeviceModel, eqstr As String, settext As String)
        ' Exit For leaves only the inner loop, so the first match in every group is set.
        If Not IsNothing(node) Then
            For Each item As DeviceModelConfigGroup In node.Config  '取出配置属性集合
                For Each item1 As DeviceChildNodeAttribute In item.Attributes
                    If item1.Name.Equals(eqstr) Then
                        item1.Value = settext
                        Exit For
                    End If
                Next
            Next
        End If

    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        For index As Integer = 1 To Table_Grid1.Rows - 1 Step 1
            ' Each row adds alias, port and address joined by line feeds, plus a comma.
            G_result = $"{G_result}{Table_Grid1.Cell(index, 1).Text}{vbLf}设备端口:{Table_Grid1.Cell(index, 3).Text}{vbLf}设备地址:{Table_Grid1.Cell(index, 2).Text},"
        Next

        ' Drops the trailing comma; with no data rows G_result stays empty.
        If G_result.Length > 0 Then
            G_result = G_result.Substring(0, G_result.Length - 1).Trim
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Row 0 is the header and is never deleted.
        If Table_Grid1.ActiveCell.Row > 0 Then
            Dim rowIndex = Table_Grid1.ActiveCell.Row
            Dim devname As String = $"{Table_Grid1.Cell(rowIndex, 1).Text}{vbLf}设备端口:{Table_Grid1.Cell(rowIndex, 3).Text}{vbLf}设备地址:{Table_Grid1.Cell(rowIndex, 2).Text}"
            Dic_Devicemodel.Remove(devname)
            Table_Grid1.Row(Table_Grid1.ActiveCell.Row).Delete()
            ' Rows below shift up one; e.g. deleting row 2 of four copies keys 3→2 and 4→3, then
            ' removes key 4.
            For r As Integer = rowIndex To Table_Grid1.Rows - 1
                dic(r.ToString()) = dic((r + 1).ToString())
            Next
            dic.Remove(Table_Grid1.Rows.ToString())
        End If
    End Sub
End Class
