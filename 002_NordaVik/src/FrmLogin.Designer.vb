<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogin
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    Friend WithEvents UsernameLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents TxtUserName As System.Windows.Forms.TextBox
    Friend WithEvents TxtPwd As System.Windows.Forms.TextBox
    Friend WithEvents BtnLogin As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLogin))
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
        Me.UsernameLabel.BackColor = System.Drawing.Color.Transparent
        Me.UsernameLabel.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.UsernameLabel.ForeColor = System.Drawing.Color.White
        Me.UsernameLabel.Location = New System.Drawing.Point(259, 54)
        Me.UsernameLabel.Name = "UsernameLabel"
        Me.UsernameLabel.Size = New System.Drawing.Size(74, 21)
        Me.UsernameLabel.TabIndex = 0
        Me.UsernameLabel.Text = "用户名"
        Me.UsernameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PasswordLabel
        '
        Me.PasswordLabel.BackColor = System.Drawing.Color.Transparent
        Me.PasswordLabel.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.PasswordLabel.ForeColor = System.Drawing.Color.White
        Me.PasswordLabel.Location = New System.Drawing.Point(259, 82)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Size = New System.Drawing.Size(74, 23)
        Me.PasswordLabel.TabIndex = 2
        Me.PasswordLabel.Text = "密  码"
        Me.PasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtUserName
        '
        Me.TxtUserName.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.TxtUserName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtUserName.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TxtUserName.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtUserName.Location = New System.Drawing.Point(332, 54)
        Me.TxtUserName.Name = "TxtUserName"
        Me.TxtUserName.Size = New System.Drawing.Size(158, 23)
        Me.TxtUserName.TabIndex = 1
        '
        'TxtPwd
        '
        Me.TxtPwd.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.TxtPwd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPwd.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TxtPwd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtPwd.Location = New System.Drawing.Point(332, 83)
        Me.TxtPwd.Name = "TxtPwd"
        Me.TxtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPwd.Size = New System.Drawing.Size(158, 23)
        Me.TxtPwd.TabIndex = 3
        '
        'BtnLogin
        '
        Me.BtnLogin.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.BtnLogin.Location = New System.Drawing.Point(279, 184)
        Me.BtnLogin.Name = "BtnLogin"
        Me.BtnLogin.Size = New System.Drawing.Size(94, 30)
        Me.BtnLogin.TabIndex = 4
        Me.BtnLogin.Text = "确定(&O)"
        Me.BtnLogin.UseVisualStyleBackColor = False
        '
        'BtnCancel
        '
        Me.BtnCancel.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(396, 184)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(94, 30)
        Me.BtnCancel.TabIndex = 5
        Me.BtnCancel.Text = "取消(&C)"
        Me.BtnCancel.UseVisualStyleBackColor = False
        '
        'ChkAutoLogin
        '
        Me.ChkAutoLogin.AutoSize = True
        Me.ChkAutoLogin.Checked = True
        Me.ChkAutoLogin.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkAutoLogin.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ChkAutoLogin.ForeColor = System.Drawing.Color.White
        Me.ChkAutoLogin.Location = New System.Drawing.Point(289, 155)
        Me.ChkAutoLogin.Name = "ChkAutoLogin"
        Me.ChkAutoLogin.Size = New System.Drawing.Size(70, 16)
        Me.ChkAutoLogin.TabIndex = 31
        Me.ChkAutoLogin.Text = "自动登录"
        Me.ChkAutoLogin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkAutoLogin.UseVisualStyleBackColor = False
        '
        'ChkRecordPwd
        '
        Me.ChkRecordPwd.AutoSize = True
        Me.ChkRecordPwd.Checked = True
        Me.ChkRecordPwd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRecordPwd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ChkRecordPwd.ForeColor = System.Drawing.Color.White
        Me.ChkRecordPwd.Location = New System.Drawing.Point(396, 155)
        Me.ChkRecordPwd.Name = "ChkRecordPwd"
        Me.ChkRecordPwd.Size = New System.Drawing.Size(70, 16)
        Me.ChkRecordPwd.TabIndex = 32
        Me.ChkRecordPwd.Text = "记住密码"
        Me.ChkRecordPwd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRecordPwd.UseVisualStyleBackColor = True
        '
        'LblLanguage
        '
        Me.LblLanguage.BackColor = System.Drawing.Color.Transparent
        Me.LblLanguage.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblLanguage.ForeColor = System.Drawing.Color.White
        Me.LblLanguage.Location = New System.Drawing.Point(260, 122)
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
        Me.CboLanguage.Location = New System.Drawing.Point(332, 123)
        Me.CboLanguage.Name = "CboLanguage"
        Me.CboLanguage.Size = New System.Drawing.Size(158, 20)
        Me.CboLanguage.TabIndex = 35
        Me.CboLanguage.Visible = False
        '
        'TmrAutoLogin
        '
        Me.TmrAutoLogin.Interval = 3000
        '
        'FrmLogin
        '
        Me.AcceptButton = Me.BtnLogin
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(16, Byte), Integer), CType(CType(14, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(515, 272)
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
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLogin"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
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
