''' <summary>
''' 颜色选择控件（UserControl1 的字体/底色下拉）：点色块选色，SelectColor 显示所选颜色，选后隐藏自身。
''' </summary>
Public Class ColorCelect
    ''' <summary>左键已在色块上按下</summary>
    Public LFlag As Boolean = False
    ''' <summary>本次显示后已选过颜色</summary>
    Public Jflag As Boolean = False

    Private Sub ColorCelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim colors() As Color = {Color.Black, Color.DimGray, Color.Gray, Color.Silver, Color.White, Color.Maroon, Color.Red, Color.OrangeRed, Color.Orange, Color.Gold,
                                 Color.Yellow, Color.Olive, Color.Green, Color.LimeGreen, Color.Lime, Color.Teal, Color.DarkCyan, Color.Cyan, Color.Navy, Color.Blue,
                                 Color.RoyalBlue, Color.DeepSkyBlue, Color.Purple, Color.DarkViolet, Color.Magenta, Color.HotPink, Color.Pink, Color.Brown, Color.Chocolate, Color.Tan}
        ' Each of the thirty colours becomes one bordered label swatch, and the flow panel wraps
        ' them into rows.
        For Each c In colors
            Dim swatch As New Label With {.BackColor = c, .BorderStyle = BorderStyle.FixedSingle, .Size = New Size(22, 22), .Margin = New Padding(2)}
            ' A press on any swatch sets LFlag, and Swatch_MouseUp requires it, so a release
            ' without a matching press picks nothing.
            AddHandler swatch.MouseDown, Sub() LFlag = True
            AddHandler swatch.MouseUp, AddressOf Swatch_MouseUp
            FlowLayoutPanel1.Controls.Add(swatch)
        Next
    End Sub

    Private Sub Swatch_MouseUp(sender As Object, e As MouseEventArgs)
        ' Only a left-button release after a swatch press is handled. The label that received the
        ' press gets the release, so sender is that swatch.
        If Not LFlag OrElse e.Button <> MouseButtons.Left Then Return
        LFlag = False
        Jflag = True
        SelectColor.BackColor = CType(sender, Label).BackColor
        ' Hiding the control ends the pick. Jflag stays true for the owner to read, because
        ' nothing in this class resets it.
        Visible = False
    End Sub
End Class
