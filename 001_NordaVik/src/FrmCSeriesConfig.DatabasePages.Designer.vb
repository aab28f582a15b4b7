Partial Class FrmCSeriesConfig
    Inherits System.Windows.Forms.Form

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCSeriesConfig))
        '
        'Label59
        '
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(91, 14)
        Me.Label59.TabIndex = 26
        Me.Label59.Text = "主机模块型号"
        '
        'ComboBox8
        '
        Me.ComboBox8.FormattingEnabled = True
        Me.ComboBox8.Location = New System.Drawing.Point(107, 84)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(124, 22)
        Me.ComboBox8.TabIndex = 23
        '
        'ComboBox9
        '
        Me.ComboBox9.FormattingEnabled = True
        Me.ComboBox9.Location = New System.Drawing.Point(107, 40)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(124, 22)
        Me.ComboBox9.TabIndex = 22
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(13, 67)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(63, 14)
        Me.Label63.TabIndex = 25
        Me.Label63.Text = "主板型号"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(13, 26)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(91, 14)
        Me.Label64.TabIndex = 24
        Me.Label64.Text = "主机模块型号"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TabControl2)
        Me.TabPage2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1318, 702)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(3, 3)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(1312, 696)
        Me.TabControl2.TabIndex = 21
        Me.TabControl2.Visible = False
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.SplitContainer4)
        Me.TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(1304, 668)
        Me.TabPage5.TabIndex = 2
        Me.TabPage5.Text = "项目信息"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label24)
        Me.SplitContainer4.Panel1.Controls.Add(Me.TextBox19)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer4.Panel1.Controls.Add(Me.TextBox1)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Button7)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Button8)
        Me.SplitContainer4.Panel1.Controls.Add(Me.TextBox2)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Button9)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Button10)
        Me.SplitContainer4.Panel1.Controls.Add(Me.TextBox3)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer4.Size = New System.Drawing.Size(1304, 668)
        Me.SplitContainer4.SplitterDistance = 490
        Me.SplitContainer4.TabIndex = 41
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(38, 117)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(63, 14)
        Me.Label24.TabIndex = 42
        Me.Label24.Text = "项目地址"
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(107, 112)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(165, 23)
        Me.TextBox19.TabIndex = 43
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(38, 146)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 14)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "备注"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(107, 141)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(165, 97)
        Me.TextBox1.TabIndex = 41
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.SystemColors.Control
        Me.Button7.Location = New System.Drawing.Point(31, 315)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(252, 36)
        Me.Button7.TabIndex = 39
        Me.Button7.Text = "查询"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(38, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 14)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "项目编号"
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.SystemColors.Control
        Me.Button8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button8.Location = New System.Drawing.Point(31, 459)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(252, 36)
        Me.Button8.TabIndex = 37
        Me.Button8.Text = "删除"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(107, 54)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(165, 23)
        Me.TextBox2.TabIndex = 23
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.SystemColors.Control
        Me.Button9.Location = New System.Drawing.Point(31, 411)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(252, 36)
        Me.Button9.TabIndex = 38
        Me.Button9.Text = "修改"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(38, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 14)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "项目名称"
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.SystemColors.Control
        Me.Button10.Location = New System.Drawing.Point(31, 363)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(252, 36)
        Me.Button10.TabIndex = 36
        Me.Button10.Text = "增加"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(107, 83)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(165, 23)
        Me.TextBox3.TabIndex = 25
        '
        'GroupBox1
        '
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(810, 668)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "项目信息"
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage6.Controls.Add(Me.SplitContainer1)
        Me.TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(1304, 668)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "房型信息"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label21)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TextBox17)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Button1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label14)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Button2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TextBox14)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Button3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label13)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Button4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TextBox13)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1298, 662)
        Me.SplitContainer1.SplitterDistance = 488
        Me.SplitContainer1.TabIndex = 40
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(38, 110)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(35, 14)
        Me.Label21.TabIndex = 40
        Me.Label21.Text = "备注"
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(107, 105)
        Me.TextBox17.Multiline = True
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(165, 97)
        Me.TextBox17.TabIndex = 41
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Location = New System.Drawing.Point(31, 257)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(252, 36)
        Me.Button1.TabIndex = 39
        Me.Button1.Text = "查询"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(38, 50)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 14)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "项目编号"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button2.Location = New System.Drawing.Point(31, 401)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(252, 36)
        Me.Button2.TabIndex = 37
        Me.Button2.Text = "删除"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(107, 47)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(165, 23)
        Me.TextBox14.TabIndex = 23
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.Location = New System.Drawing.Point(31, 353)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(252, 36)
        Me.Button3.TabIndex = 38
        Me.Button3.Text = "修改"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(38, 81)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(35, 14)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "房型"
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.SystemColors.Control
        Me.Button4.Location = New System.Drawing.Point(31, 305)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(252, 36)
        Me.Button4.TabIndex = 36
        Me.Button4.Text = "增加"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(107, 76)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(165, 23)
        Me.TextBox13.TabIndex = 25
        '
        'GroupBox2
        '
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(806, 662)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "房型信息"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.SplitContainer5)
        Me.TabPage7.Location = New System.Drawing.Point(4, 24)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(1304, 668)
        Me.TabPage7.TabIndex = 3
        Me.TabPage7.Text = "房间信息"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.ComboBox5)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label32)
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBox26)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label33)
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBox27)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label27)
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBox22)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label25)
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBox20)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label26)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Button11)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Button12)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Button13)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Button14)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBox4)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label8)
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBox6)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label23)
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBox18)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.GroupBox4)
        Me.SplitContainer5.Size = New System.Drawing.Size(1304, 668)
        Me.SplitContainer5.SplitterDistance = 490
        Me.SplitContainer5.TabIndex = 41
        '
        'ComboBox5
        '
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(117, 136)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(165, 22)
        Me.ComboBox5.TabIndex = 56
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(38, 197)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(63, 14)
        Me.Label32.TabIndex = 54
        Me.Label32.Text = "配置版本"
        '
        'TextBox26
        '
        Me.TextBox26.Location = New System.Drawing.Point(117, 192)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(165, 23)
        Me.TextBox26.TabIndex = 55
        Me.TextBox26.Text = "0.0.0.0"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(38, 168)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(56, 14)
        Me.Label33.TabIndex = 52
        Me.Label33.Text = "主机MAC"
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(117, 163)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(165, 23)
        Me.TextBox27.TabIndex = 53
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label27.Location = New System.Drawing.Point(38, 224)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(77, 12)
        Me.Label27.TabIndex = 50
        Me.Label27.Text = "最后通讯时间"
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(117, 221)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(165, 23)
        Me.TextBox22.TabIndex = 51
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(38, 79)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(35, 14)
        Me.Label25.TabIndex = 46
        Me.Label25.Text = "房型"
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(117, 76)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(165, 23)
        Me.TextBox20.TabIndex = 47
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(38, 139)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(63, 14)
        Me.Label26.TabIndex = 48
        Me.Label26.Text = "当前状态"
        '
        'Button11
        '
        Me.Button11.BackColor = System.Drawing.SystemColors.Control
        Me.Button11.Location = New System.Drawing.Point(30, 364)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(252, 36)
        Me.Button11.TabIndex = 45
        Me.Button11.Text = "查询"
        Me.Button11.UseVisualStyleBackColor = False
        '
        'Button12
        '
        Me.Button12.BackColor = System.Drawing.SystemColors.Control
        Me.Button12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button12.Location = New System.Drawing.Point(30, 508)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(252, 36)
        Me.Button12.TabIndex = 43
        Me.Button12.Text = "删除"
        Me.Button12.UseVisualStyleBackColor = False
        '
        'Button13
        '
        Me.Button13.BackColor = System.Drawing.SystemColors.Control
        Me.Button13.Location = New System.Drawing.Point(30, 460)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(252, 36)
        Me.Button13.TabIndex = 44
        Me.Button13.Text = "修改"
        Me.Button13.UseVisualStyleBackColor = False
        '
        'Button14
        '
        Me.Button14.BackColor = System.Drawing.SystemColors.Control
        Me.Button14.Location = New System.Drawing.Point(30, 412)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(252, 36)
        Me.Button14.TabIndex = 42
        Me.Button14.Text = "增加"
        Me.Button14.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(38, 253)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 14)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "备注"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(117, 250)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(165, 70)
        Me.TextBox4.TabIndex = 41
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(38, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 14)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "项目编号"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(117, 47)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(165, 23)
        Me.TextBox6.TabIndex = 23
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(38, 110)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(63, 14)
        Me.Label23.TabIndex = 24
        Me.Label23.Text = "房间编号"
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(117, 105)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(165, 23)
        Me.TextBox18.TabIndex = 25
        '
        'GroupBox4
        '
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(810, 668)
        Me.GroupBox4.TabIndex = 21
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "房型信息"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SplitContainer2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(1318, 702)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ComboBox12)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ComboBox11)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Button18)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Button16)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Button17)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label20)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextBox16)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextBox12)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label19)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextBox11)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label12)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label11)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer2.Panel1.Controls.Add(Me.BtnDevQuery)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label22)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label16)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextBox15)
        Me.SplitContainer2.Panel1.Controls.Add(Me.BtnDevAdd)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextBox10)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label17)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label15)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextBox8)
        Me.SplitContainer2.Panel1.Controls.Add(Me.NumericUpDown3)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ComboBox1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ComboBox3)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label18)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ComboBox2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox3)
        Me.SplitContainer2.Size = New System.Drawing.Size(1318, 702)
        Me.SplitContainer2.SplitterDistance = 480
        Me.SplitContainer2.TabIndex = 60
        Me.SplitContainer2.Visible = False
        '
        'ComboBox12
        '
        Me.ComboBox12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox12.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox12.FormattingEnabled = True
        Me.ComboBox12.Location = New System.Drawing.Point(117, 73)
        Me.ComboBox12.Name = "ComboBox12"
        Me.ComboBox12.Size = New System.Drawing.Size(154, 22)
        Me.ComboBox12.TabIndex = 74
        '
        'ComboBox11
        '
        Me.ComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox11.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox11.FormattingEnabled = True
        Me.ComboBox11.Location = New System.Drawing.Point(117, 46)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.Size = New System.Drawing.Size(154, 22)
        Me.ComboBox11.TabIndex = 73
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(2, 3)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(75, 28)
        Me.Button18.TabIndex = 72
        Me.Button18.Text = "新增设备"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.BackColor = System.Drawing.SystemColors.Control
        Me.Button16.Location = New System.Drawing.Point(22, 511)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(130, 36)
        Me.Button16.TabIndex = 71
        Me.Button16.Text = "修改"
        Me.Button16.UseVisualStyleBackColor = False
        '
        'Button17
        '
        Me.Button17.BackColor = System.Drawing.SystemColors.Control
        Me.Button17.Location = New System.Drawing.Point(169, 511)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(130, 36)
        Me.Button17.TabIndex = 70
        Me.Button17.Text = "删除"
        Me.Button17.UseVisualStyleBackColor = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label20.Location = New System.Drawing.Point(48, 240)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(63, 14)
        Me.Label20.TabIndex = 69
        Me.Label20.Text = "设备型号"
        '
        'TextBox16
        '
        Me.TextBox16.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox16.Location = New System.Drawing.Point(117, 239)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(154, 21)
        Me.TextBox16.TabIndex = 68
        '
        'TextBox12
        '
        Me.TextBox12.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox12.Location = New System.Drawing.Point(117, 129)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(154, 21)
        Me.TextBox12.TabIndex = 67
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label19.Location = New System.Drawing.Point(48, 130)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(63, 14)
        Me.Label19.TabIndex = 66
        Me.Label19.Text = "主机型号"
        '
        'TextBox11
        '
        Me.TextBox11.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox11.Location = New System.Drawing.Point(117, 102)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(154, 21)
        Me.TextBox11.TabIndex = 65
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label12.Location = New System.Drawing.Point(48, 103)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 14)
        Me.Label12.TabIndex = 64
        Me.Label12.Text = "配置版本"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(48, 76)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(35, 14)
        Me.Label11.TabIndex = 62
        Me.Label11.Text = "房型"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.Location = New System.Drawing.Point(48, 49)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 14)
        Me.Label10.TabIndex = 60
        Me.Label10.Text = "项目编号"
        '
        'BtnDevQuery
        '
        Me.BtnDevQuery.BackColor = System.Drawing.SystemColors.Control
        Me.BtnDevQuery.Location = New System.Drawing.Point(22, 458)
        Me.BtnDevQuery.Name = "BtnDevQuery"
        Me.BtnDevQuery.Size = New System.Drawing.Size(130, 36)
        Me.BtnDevQuery.TabIndex = 39
        Me.BtnDevQuery.Text = "查询"
        Me.BtnDevQuery.UseVisualStyleBackColor = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label22.Location = New System.Drawing.Point(48, 185)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(63, 14)
        Me.Label22.TabIndex = 59
        Me.Label22.Text = "设备名称"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label16.Location = New System.Drawing.Point(48, 267)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(63, 14)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "设备协议"
        '
        'TextBox15
        '
        Me.TextBox15.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox15.Location = New System.Drawing.Point(117, 184)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(154, 21)
        Me.TextBox15.TabIndex = 58
        '
        'BtnDevAdd
        '
        Me.BtnDevAdd.BackColor = System.Drawing.SystemColors.Control
        Me.BtnDevAdd.Location = New System.Drawing.Point(169, 458)
        Me.BtnDevAdd.Name = "BtnDevAdd"
        Me.BtnDevAdd.Size = New System.Drawing.Size(130, 36)
        Me.BtnDevAdd.TabIndex = 36
        Me.BtnDevAdd.Text = "增加"
        Me.BtnDevAdd.UseVisualStyleBackColor = False
        '
        'TextBox10
        '
        Me.TextBox10.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox10.Location = New System.Drawing.Point(117, 350)
        Me.TextBox10.Multiline = True
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(154, 61)
        Me.TextBox10.TabIndex = 57
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label17.Location = New System.Drawing.Point(48, 351)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(35, 14)
        Me.Label17.TabIndex = 56
        Me.Label17.Text = "备注"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label15.Location = New System.Drawing.Point(48, 214)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(63, 14)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "设备类型"
        '
        'TextBox8
        '
        Me.TextBox8.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox8.Location = New System.Drawing.Point(117, 266)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(154, 21)
        Me.TextBox8.TabIndex = 55
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.NumericUpDown3.Location = New System.Drawing.Point(117, 321)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(154, 23)
        Me.NumericUpDown3.TabIndex = 54
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(117, 211)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(154, 22)
        Me.ComboBox1.TabIndex = 40
        '
        'ComboBox3
        '
        Me.ComboBox3.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(117, 156)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(154, 22)
        Me.ComboBox3.TabIndex = 45
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.Location = New System.Drawing.Point(48, 323)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 14)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "设备地址"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label18.Location = New System.Drawing.Point(48, 159)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(49, 14)
        Me.Label18.TabIndex = 44
        Me.Label18.Text = "端口号"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(48, 296)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 14)
        Me.Label5.TabIndex = 42
        Me.Label5.Text = "波特率"
        '
        'ComboBox2
        '
        Me.ComboBox2.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(117, 293)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(154, 22)
        Me.ComboBox2.TabIndex = 43
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GrdDevLists)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(832, 700)
        Me.GroupBox3.TabIndex = 21
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "设备列表"
        '
        'GrdDevLists
        '
        Me.GrdDevLists.BackColor1 = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(177, Byte), Integer))
        Me.GrdDevLists.DefaultFont = New System.Drawing.Font("宋体", 9.0!)
        Me.GrdDevLists.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdDevLists.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GrdDevLists.Location = New System.Drawing.Point(3, 19)
        Me.GrdDevLists.MouseWheelSpeed = CType(3, Short)
        Me.GrdDevLists.Name = "GrdDevLists"
        Me.GrdDevLists.Size = New System.Drawing.Size(826, 678)
        Me.GrdDevLists.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(1318, 702)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RadioButton2.Location = New System.Drawing.Point(493, 3)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(85, 18)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.Text = "串口设置"
        Me.RadioButton2.UseVisualStyleBackColor = True
        Me.RadioButton2.Visible = False
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(354, 3)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(85, 18)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "网络设置"
        Me.RadioButton1.UseVisualStyleBackColor = True
        Me.RadioButton1.Visible = False
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Font = New System.Drawing.Font("Microsoft YaHei UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSSLbl1, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel3, Me.TStPrgBurn, Me.ToolStripStatusLabel2, Me.TSSUpgradeCount})
        Me.StatusStrip2.Location = New System.Drawing.Point(0, 786)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(1326, 31)
        Me.StatusStrip2.TabIndex = 1
        Me.StatusStrip2.Text = "StatusStrip2"
        '
        'TSSLbl1
        '
        Me.TSSLbl1.Name = "TSSLbl1"
        Me.TSSLbl1.Size = New System.Drawing.Size(182, 26)
        Me.TSSLbl1.Text = "...                                "
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(30, 26)
        Me.ToolStripStatusLabel1.Text = "    "
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(30, 26)
        Me.ToolStripStatusLabel3.Text = "    "
        '
        'TStPrgBurn
        '
        Me.TStPrgBurn.Name = "TStPrgBurn"
        Me.TStPrgBurn.Size = New System.Drawing.Size(300, 25)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(30, 26)
        Me.ToolStripStatusLabel2.Text = "    "
        '
        'TSSUpgradeCount
        '
        Me.TSSUpgradeCount.Name = "TSSUpgradeCount"
        Me.TSSUpgradeCount.Size = New System.Drawing.Size(202, 26)
        Me.TSSUpgradeCount.Text = "...                                    "
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1326, 25)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = True
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMSwitchHotel, Me.ToolStripMenuItem, Me.TStMSerialPortSetting, Me.ToolStripMenuItemExit})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(44, 21)
        Me.ToolStripMenuItem1.Text = "管理"
        '
        'TSMSwitchHotel
        '
        Me.TSMSwitchHotel.Name = "TSMSwitchHotel"
        Me.TSMSwitchHotel.Size = New System.Drawing.Size(124, 22)
        Me.TSMSwitchHotel.Text = "切换酒店"
        '
        'ToolStripMenuItem
        '
        Me.ToolStripMenuItem.Name = "ToolStripMenuItem"
        Me.ToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem.Text = "切换用户"
        '
        'TStMSerialPortSetting
        '
        Me.TStMSerialPortSetting.Name = "TStMSerialPortSetting"
        Me.TStMSerialPortSetting.Size = New System.Drawing.Size(124, 22)
        Me.TStMSerialPortSetting.Text = "串口设置"
        '
        'ToolStripMenuItemExit
        '
        Me.ToolStripMenuItemExit.Name = "ToolStripMenuItemExit"
        Me.ToolStripMenuItemExit.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItemExit.Text = "退出"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(44, 21)
        Me.ToolStripMenuItem2.Text = "帮助"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(44, 21)
        Me.ToolStripMenuItem3.Text = "关于"
        Me.ToolStripMenuItem3.Visible = True
        '
        'Button38
        '
        Me.Button38.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button38.BackColor = System.Drawing.Color.SkyBlue
        Me.Button38.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button38.Location = New System.Drawing.Point(588, 1)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(74, 24)
        Me.Button38.TabIndex = 5
        Me.Button38.Text = "切换项目"
        Me.Button38.UseVisualStyleBackColor = False
        '
        'Label77
        '
        Me.Label77.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label77.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label77.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.ForeColor = System.Drawing.Color.Blue
        Me.Label77.Location = New System.Drawing.Point(673, -4)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(5, 31)
        Me.Label77.TabIndex = 19
        Me.Label77.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblUserNames
        '
        Me.LblUserNames.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblUserNames.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblUserNames.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblUserNames.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblUserNames.Location = New System.Drawing.Point(705, 0)
        Me.LblUserNames.Name = "LblUserNames"
        Me.LblUserNames.Size = New System.Drawing.Size(519, 25)
        Me.LblUserNames.TabIndex = 18
        Me.LblUserNames.Text = "酒店组"
        Me.LblUserNames.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label83
        '
        Me.Label83.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label83.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.ForeColor = System.Drawing.Color.Blue
        Me.Label83.Image = CType(resources.GetObject("Label83.Image"), System.Drawing.Image)
        Me.Label83.Location = New System.Drawing.Point(679, 0)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(32, 25)
        Me.Label83.TabIndex = 17
        Me.Label83.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(23, 23)
        '
        'TextBox66
        '
        Me.TextBox66.Location = New System.Drawing.Point(79, 89)
        Me.TextBox66.MaxLength = 60
        Me.TextBox66.Name = "TextBox66"
        Me.TextBox66.Size = New System.Drawing.Size(123, 23)
        Me.TextBox66.TabIndex = 162
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Enabled = False
        Me.Label88.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label88.Location = New System.Drawing.Point(6, 94)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(71, 12)
        Me.Label88.TabIndex = 161
        Me.Label88.Text = "服务器端口:"
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.ComboBox32)
        Me.GroupBox21.Controls.Add(Me.Label89)
        Me.GroupBox21.Controls.Add(Me.TabControl5)
        Me.GroupBox21.Controls.Add(Me.Button44)
        Me.GroupBox21.Controls.Add(Me.Button46)
        Me.GroupBox21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox21.Location = New System.Drawing.Point(3, 19)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(358, 382)
        Me.GroupBox21.TabIndex = 160
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "MQTT"
        '
        'ComboBox32
        '
        Me.ComboBox32.FormattingEnabled = True
        Me.ComboBox32.Location = New System.Drawing.Point(81, 29)
        Me.ComboBox32.Name = "ComboBox32"
        Me.ComboBox32.Size = New System.Drawing.Size(178, 22)
        Me.ComboBox32.TabIndex = 151
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(25, 33)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(35, 14)
        Me.Label89.TabIndex = 150
        Me.Label89.Text = "MQTT"
        '
        'TabControl5
        '
        Me.TabControl5.Controls.Add(Me.TabPage17)
        Me.TabControl5.Controls.Add(Me.TabPage18)
        Me.TabControl5.Location = New System.Drawing.Point(0, 57)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(340, 237)
        Me.TabControl5.TabIndex = 148
        '
        'TabPage17
        '
        Me.TabPage17.Controls.Add(Me.CheckBox38)
        Me.TabPage17.Controls.Add(Me.NumericUpDown2)
        Me.TabPage17.Controls.Add(Me.CheckBox39)
        Me.TabPage17.Controls.Add(Me.CheckBox40)
        Me.TabPage17.Controls.Add(Me.CheckBox41)
        Me.TabPage17.Controls.Add(Me.CheckBox42)
        Me.TabPage17.Controls.Add(Me.CheckBox43)
        Me.TabPage17.Controls.Add(Me.TextBox67)
        Me.TabPage17.Controls.Add(Me.TextBox68)
        Me.TabPage17.Controls.Add(Me.TextBox69)
        Me.TabPage17.Controls.Add(Me.TextBox70)
        Me.TabPage17.Controls.Add(Me.TextBox71)
        Me.TabPage17.Location = New System.Drawing.Point(4, 24)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage17.Size = New System.Drawing.Size(332, 209)
        Me.TabPage17.TabIndex = 0
        Me.TabPage17.UseVisualStyleBackColor = True
        '
        'CheckBox38
        '
        Me.CheckBox38.AutoSize = True
        Me.CheckBox38.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox38.Location = New System.Drawing.Point(6, 17)
        Me.CheckBox38.Name = "CheckBox38"
        Me.CheckBox38.Size = New System.Drawing.Size(108, 16)
        Me.CheckBox38.TabIndex = 98
        Me.CheckBox38.Text = "阿里云产品密钥"
        Me.CheckBox38.UseVisualStyleBackColor = True
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.NumericUpDown2.Location = New System.Drawing.Point(117, 161)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(207, 21)
        Me.NumericUpDown2.TabIndex = 148
        Me.NumericUpDown2.Value = New Decimal(New Integer() {120, 0, 0, 0})
        '
        'CheckBox39
        '
        Me.CheckBox39.AutoSize = True
        Me.CheckBox39.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox39.Location = New System.Drawing.Point(6, 45)
        Me.CheckBox39.Name = "CheckBox39"
        Me.CheckBox39.Size = New System.Drawing.Size(108, 16)
        Me.CheckBox39.TabIndex = 99
        Me.CheckBox39.Text = "阿里云设备名称"
        Me.CheckBox39.UseVisualStyleBackColor = True
        '
        'CheckBox40
        '
        Me.CheckBox40.AutoSize = True
        Me.CheckBox40.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox40.Location = New System.Drawing.Point(6, 74)
        Me.CheckBox40.Name = "CheckBox40"
        Me.CheckBox40.Size = New System.Drawing.Size(108, 16)
        Me.CheckBox40.TabIndex = 100
        Me.CheckBox40.Text = "阿里云设备秘钥"
        Me.CheckBox40.UseVisualStyleBackColor = True
        '
        'CheckBox41
        '
        Me.CheckBox41.AutoSize = True
        Me.CheckBox41.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox41.Location = New System.Drawing.Point(6, 102)
        Me.CheckBox41.Name = "CheckBox41"
        Me.CheckBox41.Size = New System.Drawing.Size(108, 16)
        Me.CheckBox41.TabIndex = 101
        Me.CheckBox41.Text = "阿里云发布会话"
        Me.CheckBox41.UseVisualStyleBackColor = True
        '
        'CheckBox42
        '
        Me.CheckBox42.AutoSize = True
        Me.CheckBox42.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox42.Location = New System.Drawing.Point(6, 130)
        Me.CheckBox42.Name = "CheckBox42"
        Me.CheckBox42.Size = New System.Drawing.Size(108, 16)
        Me.CheckBox42.TabIndex = 102
        Me.CheckBox42.Text = "阿里云订阅会话"
        Me.CheckBox42.UseVisualStyleBackColor = True
        '
        'CheckBox43
        '
        Me.CheckBox43.AutoSize = True
        Me.CheckBox43.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox43.Location = New System.Drawing.Point(6, 162)
        Me.CheckBox43.Name = "CheckBox43"
        Me.CheckBox43.Size = New System.Drawing.Size(90, 16)
        Me.CheckBox43.TabIndex = 103
        Me.CheckBox43.Text = "在线时间(s)"
        Me.CheckBox43.UseVisualStyleBackColor = True
        '
        'TextBox67
        '
        Me.TextBox67.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox67.Location = New System.Drawing.Point(117, 15)
        Me.TextBox67.MaxLength = 11
        Me.TextBox67.Name = "TextBox67"
        Me.TextBox67.Size = New System.Drawing.Size(207, 21)
        Me.TextBox67.TabIndex = 110
        '
        'TextBox68
        '
        Me.TextBox68.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox68.Location = New System.Drawing.Point(117, 43)
        Me.TextBox68.MaxLength = 64
        Me.TextBox68.Name = "TextBox68"
        Me.TextBox68.Size = New System.Drawing.Size(207, 21)
        Me.TextBox68.TabIndex = 111
        '
        'TextBox69
        '
        Me.TextBox69.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox69.Location = New System.Drawing.Point(117, 99)
        Me.TextBox69.MaxLength = 64
        Me.TextBox69.Name = "TextBox69"
        Me.TextBox69.Size = New System.Drawing.Size(207, 21)
        Me.TextBox69.TabIndex = 112
        '
        'TextBox70
        '
        Me.TextBox70.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox70.Location = New System.Drawing.Point(117, 127)
        Me.TextBox70.MaxLength = 64
        Me.TextBox70.Name = "TextBox70"
        Me.TextBox70.Size = New System.Drawing.Size(207, 21)
        Me.TextBox70.TabIndex = 114
        '
        'TextBox71
        '
        Me.TextBox71.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox71.Location = New System.Drawing.Point(117, 71)
        Me.TextBox71.MaxLength = 32
        Me.TextBox71.Name = "TextBox71"
        Me.TextBox71.Size = New System.Drawing.Size(207, 21)
        Me.TextBox71.TabIndex = 113
        '
        'TabPage18
        '
        Me.TabPage18.Controls.Add(Me.CheckBox44)
        Me.TabPage18.Controls.Add(Me.CheckBox45)
        Me.TabPage18.Controls.Add(Me.TextBox72)
        Me.TabPage18.Controls.Add(Me.CheckBox46)
        Me.TabPage18.Controls.Add(Me.TextBox73)
        Me.TabPage18.Controls.Add(Me.CheckBox47)
        Me.TabPage18.Controls.Add(Me.TextBox74)
        Me.TabPage18.Controls.Add(Me.CheckBox48)
        Me.TabPage18.Controls.Add(Me.TextBox75)
        Me.TabPage18.Controls.Add(Me.CheckBox49)
        Me.TabPage18.Controls.Add(Me.TextBox76)
        Me.TabPage18.Controls.Add(Me.TextBox77)
        Me.TabPage18.Location = New System.Drawing.Point(4, 24)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage18.Size = New System.Drawing.Size(332, 209)
        Me.TabPage18.TabIndex = 1
        Me.TabPage18.UseVisualStyleBackColor = True
        '
        'CheckBox44
        '
        Me.CheckBox44.AutoSize = True
        Me.CheckBox44.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox44.Location = New System.Drawing.Point(12, 13)
        Me.CheckBox44.Name = "CheckBox44"
        Me.CheckBox44.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox44.TabIndex = 104
        Me.CheckBox44.Text = "发布会话"
        Me.CheckBox44.UseVisualStyleBackColor = True
    End Sub

End Class
