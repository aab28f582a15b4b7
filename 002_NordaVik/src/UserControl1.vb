' Implements a rich-text editing toolbar around ProjectDescription_rictxt: buttons toggle font
' styles on the selection, apply colors, insert PNG images, set paragraph alignment and set font
' size line by line. Two split buttons share one ColorCelect1 picker; opening either drop-down
' shows the picker and stores the button in its Tag. Closing the drop-down copies the picked color
' into that button's ForeColor, which the button's click then applies as text or background color.
' Most actions first call ToolStripLabel1_Click, which hides the picker and clears its flags. The
' size combo records the selection in start and ricstop before it drops down and reads them back
' after it closes.
Option Compare Text
Imports System.Drawing.Imaging
Public Class UserControl1
    ''' <summary>
    ''' First character offset of the selection captured when the size combo opens; together with
    ''' ricstop it survives the selection changes the resize loop makes.
    ''' </summary>
    Public start As Integer = 0
    ''' <summary>
    ''' Inclusive end offset, start + length - 1, so an empty selection gives start - 1.
    ''' </summary>
    Public ricstop As Integer = 0
    Private Sub RicTxtBlod_btn_Click(sender As Object, e As EventArgs) Handles RicTxtBlod_btn.Click
        ToolStripLabel1_Click(Nothing, Nothing)
        SetRictxtFontStyle(FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' Flips only the requested style bit and keeps the others, so Bold on a Bold|Underline
    ''' selection leaves Underline. A selection that mixes fonts has no SelectionFont, so nothing
    ''' changes then.
    ''' </summary>
    Public Sub SetRictxtFontStyle(flag As FontStyle)
        Console.WriteLine(String.Format("Selectionstop={0}", ProjectDescription_rictxt.SelectedText))
        If IsNothing(ProjectDescription_rictxt.SelectionFont) Then
            Exit Sub
        End If
        Dim setval As FontStyle = ProjectDescription_rictxt.SelectionFont.Style
        Select Case flag
            Case FontStyle.Italic
                If ProjectDescription_rictxt.SelectionFont.Italic = False Then
                    setval = setval Or FontStyle.Italic
                Else
                    setval = setval And (Not FontStyle.Italic)
                End If
            Case FontStyle.Bold
                If ProjectDescription_rictxt.SelectionFont.Bold = False Then
                    setval = setval Or FontStyle.Bold
                Else
                    setval = setval And (Not FontStyle.Bold)
                End If
            Case FontStyle.Underline
                If ProjectDescription_rictxt.SelectionFont.Underline = False Then
                    setval = setval Or FontStyle.Underline
                Else
                    setval = setval And (Not FontStyle.Underline)
                End If
            Case FontStyle.Strikeout
                If ProjectDescription_rictxt.SelectionFont.Strikeout = False Then
                    setval = setval Or FontStyle.Strikeout
                Else
                    setval = setval And (Not FontStyle.Strikeout)
                End If

            Case FontStyle.Bold Or FontStyle.Italic

        End Select
        Console.WriteLine(String.Format("setval={0}", setval))
        ' A new Font is built because Font is immutable; family and size come from the current
        ' selection font.
        ProjectDescription_rictxt.SelectionFont = New Font(ProjectDescription_rictxt.SelectionFont.FontFamily, ProjectDescription_rictxt.SelectionFont.Size, setval)
    End Sub

    Private Sub RicrTxtItalic_btn_Click(sender As Object, e As EventArgs) Handles RicrTxtItalic_btn.Click
        ToolStripLabel1_Click(Nothing, Nothing)
        SetRictxtFontStyle(FontStyle.Italic)
    End Sub

    Private Sub RicTxtUnderline_btn_Click(sender As Object, e As EventArgs) Handles RicTxtUnderline_btn.Click
        ToolStripLabel1_Click(Nothing, Nothing)
        SetRictxtFontStyle(FontStyle.Underline)
    End Sub

    Private Sub RicTxtStrikeout_btn_Click(sender As Object, e As EventArgs) Handles RicTxtStrikeout_btn.Click
        ToolStripLabel1_Click(Nothing, Nothing)
        SetRictxtFontStyle(FontStyle.Strikeout)
    End Sub

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        Dim index = ProjectDescription_rictxt.SelectionStart
        Console.WriteLine(String.Format("SelectionStart={0}", index))
    End Sub

    Private Sub ProjectDescription_rictxt_SelectionChanged(sender As Object, e As EventArgs) Handles ProjectDescription_rictxt.SelectionChanged
    End Sub

    ''' <summary>
    ''' Hiding then showing raises VisibleChanged even if the picker was already visible. That
    ''' handler colors the button held in Tag, and at that point Tag still holds the button from the
    ''' previous opening.
    ''' </summary>
    Private Sub RicTxtSetcolor_btn_DropDownOpening(sender As Object, e As EventArgs) Handles RicTxtSetcolor_btn.DropDownOpening
        ColorCelect1.Visible = False
        ColorCelect1.Visible = True
        ColorCelect1.Location = New System.Drawing.Point(235, 28)
        ColorCelect1.Tag = Me.RicTxtSetcolor_btn
    End Sub

    ''' <summary>
    ''' The split button's ForeColor holds the last picked color, so a plain click reapplies it
    ''' without opening the picker.
    ''' </summary>
    Private Sub RicTxtSetcolor_btn_ButtonClick(sender As Object, e As EventArgs) Handles RicTxtSetcolor_btn.ButtonClick
        ProjectDescription_rictxt.SelectionColor = RicTxtSetcolor_btn.ForeColor
    End Sub

    ''' <summary>
    ''' The picker's SelectColor BackColor is the chosen color; it is stored on the button before
    ''' the picker hides.
    ''' </summary>
    Private Sub RicTxtSetcolor_btn_DropDownClosed(sender As Object, e As EventArgs) Handles RicTxtSetcolor_btn.DropDownClosed
        RicTxtSetcolor_btn.ForeColor = ColorCelect1.SelectColor.BackColor
        ColorCelect1.Visible = False
    End Sub

    Private Sub ToolStripSplitButton1_DropDownOpening(sender As Object, e As EventArgs) Handles ToolStripSplitButton1.DropDownOpening
        ColorCelect1.Visible = False
        ColorCelect1.Visible = True
        ColorCelect1.Location = New System.Drawing.Point(280, 28)
        ColorCelect1.Tag = Me.ToolStripSplitButton1
    End Sub

    Private Sub ToolStripSplitButton1_DropDownClosed(sender As Object, e As EventArgs) Handles ToolStripSplitButton1.DropDownClosed
        ToolStripSplitButton1.ForeColor = ColorCelect1.SelectColor.BackColor
        ColorCelect1.Visible = False
    End Sub

    ''' <summary>
    ''' Same pattern as the text color button, but the stored color goes to the selection
    ''' background.
    ''' </summary>
    Private Sub ToolStripSplitButton1_ButtonClick(sender As Object, e As EventArgs) Handles ToolStripSplitButton1.ButtonClick
        ProjectDescription_rictxt.SelectionBackColor = ToolStripSplitButton1.ForeColor
    End Sub

    Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles ToolStripButton7.Click
        ToolStripLabel1_Click(Nothing, Nothing)
    End Sub

    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        ToolStripLabel1_Click(Nothing, Nothing)
        Dim fName As String = ""
        Dim fPath As String = ""
        ' The image goes in through the clipboard because Paste is how the RichTextBox embeds a
        ' bitmap at the caret. This replaces whatever the clipboard held.
        Using ofd As New OpenFileDialog
            Dim InitDir As String = Application.StartupPath()
            ofd.InitialDirectory = InitDir
            ofd.RestoreDirectory = True
            ofd.Title = "打开文件"
            ofd.Filter = "配置文件(*.png)|*.png"
            If ofd.ShowDialog() = DialogResult.OK Then
                fName = ofd.SafeFileName
                fPath = ofd.FileName
                Dim _bitmap As Bitmap
                ' The copy lets the file-backed bitmap be disposed at once, so GDI+ stops holding
                ' the file open while the copy stays usable.
                Using _file As New Bitmap(fPath)
                    _bitmap = New Bitmap(_file)
                End Using
                Dim _dic As DataObject = New DataObject()
                _dic.SetData(_bitmap)
                ' False means the data is not left on the clipboard after the application exits.
                Clipboard.SetDataObject(_dic, False)
                ProjectDescription_rictxt.Paste()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The tag set by the last alignment menu item decides the alignment; a tag other than 0, 1 or
    ''' 2, including none, leaves alignment unchanged.
    ''' </summary>
    Private Sub ToolStripSplitButton3_ButtonClick(sender As Object, e As EventArgs) Handles ToolStripSplitButton3.ButtonClick
        ToolStripLabel1_Click(Nothing, Nothing)
        Dim small As ToolStripSplitButton = CType(sender, ToolStripSplitButton)
        Select Case small.Tag
            Case 0
                ProjectDescription_rictxt.SelectionAlignment = HorizontalAlignment.Left
            Case 1
                ProjectDescription_rictxt.SelectionAlignment = HorizontalAlignment.Right
            Case 2
                ProjectDescription_rictxt.SelectionAlignment = HorizontalAlignment.Center
        End Select

    End Sub

    ''' <summary>
    ''' Three menu items share this handler; each only records its own Tag on the split button, and
    ''' the alignment is applied when the button part is clicked.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click, ToolStripMenuItem6.Click, ToolStripMenuItem2.Click
        Dim small As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ToolStripSplitButton3.Tag = small.Tag
        ToolStripSplitButton3.DropDown.Close()
    End Sub

    Private Sub ToolStripComboBox1_DropDownClosed(sender As Object, e As EventArgs) Handles ToolStripComboBox1.DropDownClosed
        ' Indexes 0 to 4 map to 18, 16, 14, 12 and 10 points; no choice (index -1) or any other
        ' index falls back to 9.
        Dim fontsize As Integer = 9
        Select Case ToolStripComboBox1.SelectedIndex
            Case 0
                fontsize = 18
            Case 1
                fontsize = 16
            Case 2
                fontsize = 14
            Case 3
                fontsize = 12
            Case 4
                fontsize = 10
        End Select
        ' index is the offset where each line starts; adding 1 per line steps over the single
        ' newline character between lines. With lines "abc", "de" and "fgh" the offsets are 0, 4
        ' and 7; a selection at 5 of length 3 gives ricstop 7. "abc" is skipped because 5 > 3,
        ' while "de" (7 is not below 4) and "fgh" (7 is not below 7) are both resized.
        Dim index As Integer = 0
        For Each rowstr In ProjectDescription_rictxt.Lines
            If start > (index + rowstr.Length) Then
                Console.WriteLine("NOT行:1")
            Else
                ' Math.Max covers an empty selection, where ricstop is start - 1; the line holding
                ' the caret is still resized.
                If Math.Max(ricstop, start) < index Then
                Else
                    ' Whole lines are selected, so the size applies to every character of a
                    ' touched line. Afterwards the selection is left on the last line resized.
                    ProjectDescription_rictxt.Select(index, rowstr.Length)
                    Console.WriteLine(String.Format("index={0}, rowstr.Length={1}", index, rowstr.Length))
                    ' The font is built from the control's base font name at regular style, so a
                    ' resized line takes that family and loses bold, italic and similar styles.
                    ProjectDescription_rictxt.SelectionFont = New Font(ProjectDescription_rictxt.Font.Name, fontsize)
                End If
            End If
            index = index + rowstr.Length + 1
        Next
    End Sub

    Private Sub ToolStripComboBox1_Click(sender As Object, e As EventArgs) Handles ToolStripComboBox1.Click
        ToolStripLabel1_Click(Nothing, Nothing)
        ' Captured both here and on DropDown so the bounds exist before DropDownClosed reads them.
        start = ProjectDescription_rictxt.SelectionStart
        ricstop = start + ProjectDescription_rictxt.SelectionLength - 1
        Console.WriteLine(String.Format("start:{0},stop:{1}", start, ricstop))
    End Sub

    Private Sub ToolStripComboBox1_DropDown(sender As Object, e As EventArgs) Handles ToolStripComboBox1.DropDown
        start = ProjectDescription_rictxt.SelectionStart
        ricstop = start + ProjectDescription_rictxt.SelectionLength - 1
        Console.WriteLine(String.Format("start:{0},stop:{1}", start, ricstop))
    End Sub

    ''' <summary>
    ''' Clicking the panel or the text box dismisses the picker the same way ToolStripLabel1_Click
    ''' does.
    ''' </summary>
    Private Sub Panel8_MouseClick(sender As Object, e As MouseEventArgs) Handles Panel8.MouseClick
        ColorCelect1.Visible = False
        ColorCelect1.Jflag = False
        ColorCelect1.LFlag = False
    End Sub

    ''' <summary>
    ''' This runs on both show and hide. Before any drop-down has set Tag it is Nothing, and the
    ''' handler returns without coloring anything.
    ''' </summary>
    Private Sub ColorCelect1_VisibleChanged(sender As Object, e As EventArgs) Handles ColorCelect1.VisibleChanged
        Dim small As ToolStripSplitButton
        small = CType(ColorCelect1.Tag, ToolStripSplitButton)
        If IsNothing(small) Then
            Exit Sub
        Else
            small.ForeColor = ColorCelect1.SelectColor.BackColor
        End If

    End Sub

    Private Sub ProjectDescription_rictxt_MouseClick(sender As Object, e As MouseEventArgs) Handles ProjectDescription_rictxt.MouseClick
        ColorCelect1.Visible = False
        ColorCelect1.Jflag = False
        ColorCelect1.LFlag = False
    End Sub

    Private Sub ToolStripLabel1_Click(sender As Object, e As EventArgs) Handles ToolStripLabel1.Click
        ColorCelect1.Visible = False
        ColorCelect1.Jflag = False
        ColorCelect1.LFlag = False
    End Sub

    Private Sub ToolStripSplitButton3_DropDownOpening(sender As Object, e As EventArgs) Handles ToolStripSplitButton3.DropDownOpening
        ColorCelect1.Visible = False
        ColorCelect1.Jflag = False
        ColorCelect1.LFlag = False
    End Sub

End Class
