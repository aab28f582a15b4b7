<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl1
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControl1))
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.ProjectDescription_rictxt = New System.Windows.Forms.RichTextBox()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.RicTxtBlod_btn = New System.Windows.Forms.ToolStripButton()
        Me.RicrTxtItalic_btn = New System.Windows.Forms.ToolStripButton()
        Me.RicTxtUnderline_btn = New System.Windows.Forms.ToolStripButton()
        Me.RicTxtStrikeout_btn = New System.Windows.Forms.ToolStripButton()
        Me.RicTxtSetcolor_btn = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripSplitButton3 = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ColorCelect1 = New NordaVik.ColorCelect()
        Me.Panel8.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.ColorCelect1)
        Me.Panel8.Controls.Add(Me.ProjectDescription_rictxt)
        Me.Panel8.Controls.Add(Me.ToolStrip5)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(739, 664)
        Me.Panel8.TabIndex = 84
        '
        'ProjectDescription_rictxt
        '
        Me.ProjectDescription_rictxt.BackColor = System.Drawing.SystemColors.Window
        Me.ProjectDescription_rictxt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectDescription_rictxt.EnableAutoDragDrop = True
        Me.ProjectDescription_rictxt.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ProjectDescription_rictxt.Location = New System.Drawing.Point(0, 25)
        Me.ProjectDescription_rictxt.Name = "ProjectDescription_rictxt"
        Me.ProjectDescription_rictxt.Size = New System.Drawing.Size(739, 639)
        Me.ProjectDescription_rictxt.TabIndex = 1
        Me.ProjectDescription_rictxt.Text = ""
        '
        'ToolStrip5
        '
        Me.ToolStrip5.BackColor = System.Drawing.Color.AntiqueWhite
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripSeparator16, Me.ToolStripComboBox1, Me.RicTxtBlod_btn, Me.RicrTxtItalic_btn, Me.RicTxtUnderline_btn, Me.RicTxtStrikeout_btn, Me.RicTxtSetcolor_btn, Me.ToolStripSplitButton1, Me.ToolStripSplitButton3, Me.ToolStripButton5, Me.ToolStripButton6, Me.ToolStripButton7, Me.ToolStripButton8})
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(739, 25)
        Me.ToolStrip5.TabIndex = 0
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.BackColor = System.Drawing.Color.White
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(44, 22)
        Me.ToolStripLabel1.Text = "描述："
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.Items.AddRange(New Object() {"标题1", "标题2", "标题3", "标题4", "标题5"})
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(80, 25)
        Me.ToolStripComboBox1.Text = "正文"
        '
        'RicTxtBlod_btn
        '
        Me.RicTxtBlod_btn.BackColor = System.Drawing.Color.AntiqueWhite
        Me.RicTxtBlod_btn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RicTxtBlod_btn.Image = CType(resources.GetObject("RicTxtBlod_btn.Image"), System.Drawing.Image)
        Me.RicTxtBlod_btn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RicTxtBlod_btn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RicTxtBlod_btn.Name = "RicTxtBlod_btn"
        Me.RicTxtBlod_btn.Size = New System.Drawing.Size(23, 22)
        Me.RicTxtBlod_btn.Text = "ToolStripButton1"
        '
        'RicrTxtItalic_btn
        '
        Me.RicrTxtItalic_btn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RicrTxtItalic_btn.Image = CType(resources.GetObject("RicrTxtItalic_btn.Image"), System.Drawing.Image)
        Me.RicrTxtItalic_btn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RicrTxtItalic_btn.Name = "RicrTxtItalic_btn"
        Me.RicrTxtItalic_btn.Size = New System.Drawing.Size(23, 22)
        Me.RicrTxtItalic_btn.Text = "ToolStripButton3"
        '
        'RicTxtUnderline_btn
        '
        Me.RicTxtUnderline_btn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RicTxtUnderline_btn.Image = CType(resources.GetObject("RicTxtUnderline_btn.Image"), System.Drawing.Image)
        Me.RicTxtUnderline_btn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RicTxtUnderline_btn.Name = "RicTxtUnderline_btn"
        Me.RicTxtUnderline_btn.Size = New System.Drawing.Size(23, 22)
        Me.RicTxtUnderline_btn.Text = "ToolStripButton2"
        '
        'RicTxtStrikeout_btn
        '
        Me.RicTxtStrikeout_btn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RicTxtStrikeout_btn.Image = CType(resources.GetObject("RicTxtStrikeout_btn.Image"), System.Drawing.Image)
        Me.RicTxtStrikeout_btn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RicTxtStrikeout_btn.Name = "RicTxtStrikeout_btn"
        Me.RicTxtStrikeout_btn.Size = New System.Drawing.Size(23, 22)
        Me.RicTxtStrikeout_btn.Text = "ToolStripButton4"
        '
        'RicTxtSetcolor_btn
        '
        Me.RicTxtSetcolor_btn.AutoToolTip = False
        Me.RicTxtSetcolor_btn.BackColor = System.Drawing.Color.Aquamarine
        Me.RicTxtSetcolor_btn.ForeColor = System.Drawing.Color.Crimson
        Me.RicTxtSetcolor_btn.Image = CType(resources.GetObject("RicTxtSetcolor_btn.Image"), System.Drawing.Image)
        Me.RicTxtSetcolor_btn.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RicTxtSetcolor_btn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RicTxtSetcolor_btn.Margin = New System.Windows.Forms.Padding(2)
        Me.RicTxtSetcolor_btn.Name = "RicTxtSetcolor_btn"
        Me.RicTxtSetcolor_btn.Size = New System.Drawing.Size(39, 21)
        Me.RicTxtSetcolor_btn.Text = "___"
        Me.RicTxtSetcolor_btn.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RicTxtSetcolor_btn.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.AutoToolTip = False
        Me.ToolStripSplitButton1.BackColor = System.Drawing.Color.AntiqueWhite
        Me.ToolStripSplitButton1.ForeColor = System.Drawing.Color.Crimson
        Me.ToolStripSplitButton1.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton1.Margin = New System.Windows.Forms.Padding(2)
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Size = New System.Drawing.Size(39, 21)
        Me.ToolStripSplitButton1.Text = "___"
        Me.ToolStripSplitButton1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolStripSplitButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'ToolStripSplitButton3
        '
        Me.ToolStripSplitButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSplitButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6})
        Me.ToolStripSplitButton3.Image = CType(resources.GetObject("ToolStripSplitButton3.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton3.Name = "ToolStripSplitButton3"
        Me.ToolStripSplitButton3.Size = New System.Drawing.Size(32, 22)
        Me.ToolStripSplitButton3.Tag = "0"
        Me.ToolStripSplitButton3.Text = "ToolStripSplitButton3"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem2.Tag = "2"
        Me.ToolStripMenuItem2.Text = "居中"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem5.Tag = "1"
        Me.ToolStripMenuItem5.Text = "右对齐"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem6.Tag = "0"
        Me.ToolStripMenuItem6.Text = "左对齐"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton5.Text = "ToolStripButton5"
        Me.ToolStripButton5.Visible = False
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton6.Text = "ToolStripButton6"
        Me.ToolStripButton6.Visible = False
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton7.Text = "ToolStripButton7"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton8.Text = "ToolStripButton8"
        '
        'ColorCelect1
        '
        Me.ColorCelect1.Location = New System.Drawing.Point(237, 28)
        Me.ColorCelect1.Name = "ColorCelect1"
        Me.ColorCelect1.Size = New System.Drawing.Size(275, 181)
        Me.ColorCelect1.TabIndex = 2
        Me.ColorCelect1.Visible = False
        '
        'UserControl1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel8)
        Me.Name = "UserControl1"
        Me.Size = New System.Drawing.Size(739, 664)
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel8 As Panel
    Friend WithEvents ProjectDescription_rictxt As RichTextBox
    Friend WithEvents ToolStrip5 As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents ToolStripComboBox1 As ToolStripComboBox
    Friend WithEvents RicTxtBlod_btn As ToolStripButton
    Friend WithEvents RicrTxtItalic_btn As ToolStripButton
    Friend WithEvents RicTxtUnderline_btn As ToolStripButton
    Friend WithEvents RicTxtStrikeout_btn As ToolStripButton
    Friend WithEvents RicTxtSetcolor_btn As ToolStripSplitButton
    Friend WithEvents ToolStripSplitButton1 As ToolStripSplitButton
    Friend WithEvents ToolStripSplitButton3 As ToolStripSplitButton
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As ToolStripMenuItem
    Friend WithEvents ToolStripButton5 As ToolStripButton
    Friend WithEvents ToolStripButton6 As ToolStripButton
    Friend WithEvents ToolStripButton7 As ToolStripButton
    Friend WithEvents ToolStripButton8 As ToolStripButton
    Friend WithEvents ColorCelect1 As ColorCelect
End Class
