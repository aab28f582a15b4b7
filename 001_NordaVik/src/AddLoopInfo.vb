''' <summary>
''' 添加一个回路：回路地址（前三位为回路类型）和名称，其余字段取默认值，可在回路表中再改。
''' </summary>
Public Class AddLoopInfo
    ''' <summary>SetLoopInformation.AddRowGrid1 需要的 19 个字段</summary>
    Public LoopInfodic As New List(Of String)

    ''' <summary>
    ''' Both checks run before LoopInfodic is touched, so a rejected entry leaves the list as it was
    ''' and keeps the dialog open.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim addr As String = TextBox1.Text.Trim
        ' The address needs at least three characters, all digits: "001002" passes, while "01" or
        ' "0A1" is rejected.
        If addr.Length < 3 OrElse Not addr.All(AddressOf Char.IsDigit) Then
            MsgBox("回路地址须为数字，前三位为回路类型！")
            Return
        End If
        If String.IsNullOrEmpty(TextBox2.Text.Trim) Then
            MsgBox("请输入回路名称！")
            Return
        End If
        ' Clearing first keeps a second OK from appending another 19 values.
        LoopInfodic.Clear()
        LoopInfodic.AddRange({"", addr, TextBox2.Text.Trim, "", "", "", "", "", "0", "0", "1", "0", "0", "0", "0", "1", "", "0", ""})
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
