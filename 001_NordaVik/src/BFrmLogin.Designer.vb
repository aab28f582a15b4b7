<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BFrmLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents UsernameLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents TxtUserName As System.Windows.Forms.TextBox
    Friend WithEvents TxtPwd As System.Windows.Forms.TextBox
    Friend WithEvents BtnLogin As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BFrmLogin))
        Me.UsernameLabel = New System.Windows.Forms.Label()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.TxtUserName = New System.Windows.Forms.TextBox()
        Me.TxtPwd = New System.Windows.Forms.TextBox()
        Me.BtnLogin = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.ChkAutoLogin = New System.Windows.Forms.CheckBox()
        Me.ChkRecordPwd = New System.Windows.Forms.CheckBox()
        Me.LblLanguage = New System.Windows.Forms.Label()
        Me.CboLanguage = New System.Windows.Forms.ComboBox()
        Me.TmrAutoLogin = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'UsernameLabel
        '
        Me.UsernameLabel.BackColor = System.Drawing.Color.Thistle
        Me.UsernameLabel.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.UsernameLabel.ForeColor = System.Drawing.Color.White
        Me.UsernameLabel.Location = New System.Drawing.Point(8, 9)
        Me.UsernameLabel.Name = "UsernameLabel"
        Me.UsernameLabel.Size = New System.Drawing.Size(74, 21)
        Me.UsernameLabel.TabIndex = 0
        Me.UsernameLabel.Text = "用户名"
        Me.UsernameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.UsernameLabel.Visible = False
        '
        'PasswordLabel
        '
        Me.PasswordLabel.BackColor = System.Drawing.Color.Transparent
        Me.PasswordLabel.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.PasswordLabel.ForeColor = System.Drawing.Color.White
        Me.PasswordLabel.Location = New System.Drawing.Point(8, 37)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Size = New System.Drawing.Size(74, 23)
        Me.PasswordLabel.TabIndex = 1
        Me.PasswordLabel.Text = "密  码"
        Me.PasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PasswordLabel.Visible = False
        '
        'TxtUserName
        '
        Me.TxtUserName.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.TxtUserName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtUserName.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TxtUserName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(155, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.TxtUserName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TxtUserName.Location = New System.Drawing.Point(387, 153)
        Me.TxtUserName.Name = "TxtUserName"
        Me.TxtUserName.Size = New System.Drawing.Size(231, 23)
        Me.TxtUserName.TabIndex = 2
        Me.TxtUserName.Text = "请输入账号"
        '
        'TxtPwd
        '
        Me.TxtPwd.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.TxtPwd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtPwd.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TxtPwd.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(155, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.TxtPwd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtPwd.Location = New System.Drawing.Point(387, 208)
        Me.TxtPwd.Name = "TxtPwd"
        Me.TxtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPwd.Size = New System.Drawing.Size(231, 23)
        Me.TxtPwd.TabIndex = 3
        Me.TxtPwd.Text = "请输入密码"
        '
        'BtnLogin
        '
        Me.BtnLogin.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.BtnLogin.BackgroundImage = My.Resources._5
        Me.BtnLogin.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnLogin.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnLogin.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.BtnLogin.FlatAppearance.BorderSize = 0
        Me.BtnLogin.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.BtnLogin.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.BtnLogin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnLogin.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnLogin.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BtnLogin.Location = New System.Drawing.Point(409, 276)
        Me.BtnLogin.Name = "BtnLogin"
        Me.BtnLogin.Size = New System.Drawing.Size(157, 26)
        Me.BtnLogin.TabIndex = 4
        Me.BtnLogin.UseVisualStyleBackColor = False
        '
        'BtnCancel
        '
        Me.BtnCancel.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(175, 399)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(94, 30)
        Me.BtnCancel.TabIndex = 5
        Me.BtnCancel.Text = "取消(&C)"
        Me.BtnCancel.UseVisualStyleBackColor = False
        Me.BtnCancel.Visible = False
        '
        'ChkAutoLogin
        '
        Me.ChkAutoLogin.AutoSize = True
        Me.ChkAutoLogin.Checked = True
        Me.ChkAutoLogin.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkAutoLogin.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ChkAutoLogin.ForeColor = System.Drawing.Color.White
        Me.ChkAutoLogin.Location = New System.Drawing.Point(275, 413)
        Me.ChkAutoLogin.Name = "ChkAutoLogin"
        Me.ChkAutoLogin.Size = New System.Drawing.Size(70, 16)
        Me.ChkAutoLogin.TabIndex = 31
        Me.ChkAutoLogin.Text = "自动登录"
        Me.ChkAutoLogin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkAutoLogin.UseVisualStyleBackColor = False
        Me.ChkAutoLogin.Visible = False
        '
        'ChkRecordPwd
        '
        Me.ChkRecordPwd.AutoSize = True
        Me.ChkRecordPwd.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.ChkRecordPwd.Checked = True
        Me.ChkRecordPwd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRecordPwd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ChkRecordPwd.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ChkRecordPwd.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(155, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.ChkRecordPwd.Location = New System.Drawing.Point(585, 253)
        Me.ChkRecordPwd.Name = "ChkRecordPwd"
        Me.ChkRecordPwd.Size = New System.Drawing.Size(70, 16)
        Me.ChkRecordPwd.TabIndex = 0
        Me.ChkRecordPwd.Text = "记住密码"
        Me.ChkRecordPwd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRecordPwd.UseVisualStyleBackColor = False
        '
        'LblLanguage
        '
        Me.LblLanguage.BackColor = System.Drawing.Color.Transparent
        Me.LblLanguage.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblLanguage.ForeColor = System.Drawing.Color.White
        Me.LblLanguage.Location = New System.Drawing.Point(8, 239)
        Me.LblLanguage.Name = "LblLanguage"
        Me.LblLanguage.Size = New System.Drawing.Size(74, 21)
        Me.LblLanguage.TabIndex = 34
        Me.LblLanguage.Text = "语  言"
        Me.LblLanguage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblLanguage.Visible = False
        '
        'CboLanguage
        '
        Me.CboLanguage.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.CboLanguage.FormattingEnabled = True
        Me.CboLanguage.Location = New System.Drawing.Point(11, 405)
        Me.CboLanguage.Name = "CboLanguage"
        Me.CboLanguage.Size = New System.Drawing.Size(158, 20)
        Me.CboLanguage.TabIndex = 35
        Me.CboLanguage.Visible = False
        '
        'TmrAutoLogin
        '
        Me.TmrAutoLogin.Interval = 3000
        '
        'BFrmLogin
        '
        Me.AcceptButton = Me.BtnLogin
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(16, Byte), Integer), CType(CType(14, Byte), Integer))
        Me.BackgroundImage = My.Resources.微信图片_20231124154349
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(820, 406)
        Me.Controls.Add(Me.CboLanguage)
        Me.Controls.Add(Me.LblLanguage)
        Me.Controls.Add(Me.ChkRecordPwd)
        Me.Controls.Add(Me.ChkAutoLogin)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnLogin)
        Me.Controls.Add(Me.TxtPwd)
        Me.Controls.Add(Me.TxtUserName)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.UsernameLabel)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BFrmLogin"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "登录"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChkAutoLogin As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRecordPwd As System.Windows.Forms.CheckBox
    Friend WithEvents LblLanguage As System.Windows.Forms.Label
    Friend WithEvents CboLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents TmrAutoLogin As System.Windows.Forms.Timer
End Class
