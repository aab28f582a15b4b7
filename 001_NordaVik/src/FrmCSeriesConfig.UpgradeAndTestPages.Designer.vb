Partial Class FrmCSeriesConfig
    Inherits System.Windows.Forms.Form

    'Note: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FrmCSeriesConfig))
        Me.GroupBox8.Size = New System.Drawing.Size(1254, 246)
        Me.GroupBox8.TabIndex = 1
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "设置项目信息"
        Me.SplitContainer17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer17.Location = New System.Drawing.Point(3, 17)
        Me.SplitContainer17.Name = "SplitContainer17"
        Me.SplitContainer17.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer17.Panel1
        '
        Me.SplitContainer17.Panel1.Controls.Add(Me.CheckBox37)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Iptype_txt)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ServerIP_txt)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ipconfig_txt)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Label81)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Label82)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Label80)
        Me.SplitContainer17.Panel1.Controls.Add(Me.IPGateway_txt)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Label79)
        Me.SplitContainer17.Panel1.Controls.Add(Me.IPMask_txt)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Label78)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Loadip_txt)
        Me.SplitContainer17.Panel1.Controls.Add(Me.IpPort_txt)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Label75)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Label76)
        Me.SplitContainer17.Panel1.Controls.Add(Me.IpDns_txt)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Label74)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Label73)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Network_cke)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox26)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox27)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox28)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox23)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox24)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox25)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox22)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox21)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox20)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox19)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox18)
        Me.SplitContainer17.Panel1.Controls.Add(Me.CBoUpdateDB)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Label34)
        Me.SplitContainer17.Panel1.Controls.Add(Me.CBoProjectNumber)
        Me.SplitContainer17.Panel1.Controls.Add(Me.TextBox9)
        Me.SplitContainer17.Panel1.Controls.Add(Me.CBoRoomNuRemark)
        Me.SplitContainer17.Panel1.Controls.Add(Me.TextBox25)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox14)
        Me.SplitContainer17.Panel1.Controls.Add(Me.TextBox21)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox15)
        Me.SplitContainer17.Panel1.Controls.Add(Me.CBoSeason)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox17)
        Me.SplitContainer17.Panel1.Controls.Add(Me.CBoRoomState)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox16)
        Me.SplitContainer17.Panel1.Controls.Add(Me.Button26)
        Me.SplitContainer17.Panel1.Controls.Add(Me.CBoMandateTimeSet)
        Me.SplitContainer17.Panel1.Controls.Add(Me.TextBox30)
        Me.SplitContainer17.Panel1.Controls.Add(Me.CBoMandateEndTime)
        Me.SplitContainer17.Panel1.Controls.Add(Me.CBoRoomRemark)
        Me.SplitContainer17.Panel1.Controls.Add(Me.DateTimePicker2)
        Me.SplitContainer17.Panel1.Controls.Add(Me.CBoRoomTpRemark)
        Me.SplitContainer17.Panel1.Controls.Add(Me.CBoRoomLock)
        Me.SplitContainer17.Panel1.Controls.Add(Me.ComboBox13)
        '
        'SplitContainer17.Panel2
        '
        Me.SplitContainer17.Panel2.Controls.Add(Me.RichTextBox2)
        Me.SplitContainer17.Size = New System.Drawing.Size(1248, 226)
        Me.SplitContainer17.SplitterDistance = 136
        Me.SplitContainer17.TabIndex = 63
        '
        'CheckBox37
        '
        Me.CheckBox37.AutoSize = True
        Me.CheckBox37.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CheckBox37.Location = New System.Drawing.Point(762, 39)
        Me.CheckBox37.Name = "CheckBox37"
        Me.CheckBox37.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox37.TabIndex = 152
        Me.CheckBox37.UseVisualStyleBackColor = True
        '
        'Iptype_txt
        '
        Me.Iptype_txt.Location = New System.Drawing.Point(96, 38)
        Me.Iptype_txt.MaxLength = 20
        Me.Iptype_txt.Name = "Iptype_txt"
        Me.Iptype_txt.ReadOnly = True
        Me.Iptype_txt.Size = New System.Drawing.Size(47, 21)
        Me.Iptype_txt.TabIndex = 151
        '
        'ServerIP_txt
        '
        Me.ServerIP_txt.Location = New System.Drawing.Point(811, 38)
        Me.ServerIP_txt.MaxLength = 20
        Me.ServerIP_txt.Name = "ServerIP_txt"
        Me.ServerIP_txt.ReadOnly = True
        Me.ServerIP_txt.Size = New System.Drawing.Size(109, 21)
        Me.ServerIP_txt.TabIndex = 150
        '
        'ipconfig_txt
        '
        Me.ipconfig_txt.Location = New System.Drawing.Point(964, 37)
        Me.ipconfig_txt.MaxLength = 20
        Me.ipconfig_txt.Name = "ipconfig_txt"
        Me.ipconfig_txt.ReadOnly = True
        Me.ipconfig_txt.Size = New System.Drawing.Size(48, 21)
        Me.ipconfig_txt.TabIndex = 149
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(922, 38)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(41, 12)
        Me.Label81.TabIndex = 148
        Me.Label81.Text = "S-端口"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(780, 39)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(29, 12)
        Me.Label82.TabIndex = 147
        Me.Label82.Text = "S-IP"
        '
        'Label80
        '
        Me.Label80.ForeColor = System.Drawing.Color.DarkGray
        Me.Label80.Location = New System.Drawing.Point(746, 38)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(10, 24)
        Me.Label80.TabIndex = 146
        Me.Label80.Text = "||||"
        '
        'IPGateway_txt
        '
        Me.IPGateway_txt.Location = New System.Drawing.Point(435, 38)
        Me.IPGateway_txt.MaxLength = 20
        Me.IPGateway_txt.Name = "IPGateway_txt"
        Me.IPGateway_txt.ReadOnly = True
        Me.IPGateway_txt.Size = New System.Drawing.Size(97, 21)
        Me.IPGateway_txt.TabIndex = 145
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(405, 40)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(29, 12)
        Me.Label79.TabIndex = 144
        Me.Label79.Text = "网关"
        '
        'IPMask_txt
        '
        Me.IPMask_txt.Location = New System.Drawing.Point(300, 38)
        Me.IPMask_txt.MaxLength = 20
        Me.IPMask_txt.Name = "IPMask_txt"
        Me.IPMask_txt.ReadOnly = True
        Me.IPMask_txt.Size = New System.Drawing.Size(97, 21)
        Me.IPMask_txt.TabIndex = 143
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(270, 38)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(29, 12)
        Me.Label78.TabIndex = 142
        Me.Label78.Text = "掩码"
        '
        'Loadip_txt
        '
        Me.Loadip_txt.Location = New System.Drawing.Point(165, 38)
        Me.Loadip_txt.MaxLength = 20
        Me.Loadip_txt.Name = "Loadip_txt"
        Me.Loadip_txt.ReadOnly = True
        Me.Loadip_txt.Size = New System.Drawing.Size(97, 21)
        Me.Loadip_txt.TabIndex = 141
        '
        'IpPort_txt
        '
        Me.IpPort_txt.Location = New System.Drawing.Point(694, 38)
        Me.IpPort_txt.MaxLength = 20
        Me.IpPort_txt.Name = "IpPort_txt"
        Me.IpPort_txt.ReadOnly = True
        Me.IpPort_txt.Size = New System.Drawing.Size(51, 21)
        Me.IpPort_txt.TabIndex = 140
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(663, 38)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(29, 12)
        Me.Label75.TabIndex = 139
        Me.Label75.Text = "端口"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(147, 38)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(17, 12)
        Me.Label76.TabIndex = 138
        Me.Label76.Text = "IP"
        '
        'IpDns_txt
        '
        Me.IpDns_txt.Location = New System.Drawing.Point(563, 38)
        Me.IpDns_txt.MaxLength = 20
        Me.IpDns_txt.Name = "IpDns_txt"
        Me.IpDns_txt.ReadOnly = True
        Me.IpDns_txt.Size = New System.Drawing.Size(97, 21)
        Me.IpDns_txt.TabIndex = 137
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(538, 38)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(23, 12)
        Me.Label74.TabIndex = 136
        Me.Label74.Text = "DNS"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(36, 38)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(41, 12)
        Me.Label73.TabIndex = 135
        Me.Label73.Text = "IP类型"
        '
        'Network_cke
        '
        Me.Network_cke.AutoSize = True
        Me.Network_cke.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Network_cke.Enabled = False
        Me.Network_cke.Location = New System.Drawing.Point(20, 39)
        Me.Network_cke.Name = "Network_cke"
        Me.Network_cke.Size = New System.Drawing.Size(15, 14)
        Me.Network_cke.TabIndex = 134
        Me.Network_cke.UseVisualStyleBackColor = True
        '
        'ComboBox26
        '
        Me.ComboBox26.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox26.FormattingEnabled = True
        Me.ComboBox26.Location = New System.Drawing.Point(882, 61)
        Me.ComboBox26.Name = "ComboBox26"
        Me.ComboBox26.Size = New System.Drawing.Size(35, 20)
        Me.ComboBox26.TabIndex = 73
        Me.ComboBox26.Visible = False
        '
        'ComboBox27
        '
        Me.ComboBox27.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox27.FormattingEnabled = True
        Me.ComboBox27.Location = New System.Drawing.Point(918, 61)
        Me.ComboBox27.Name = "ComboBox27"
        Me.ComboBox27.Size = New System.Drawing.Size(35, 20)
        Me.ComboBox27.TabIndex = 72
        Me.ComboBox27.Visible = False
        '
        'ComboBox28
        '
        Me.ComboBox28.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox28.FormattingEnabled = True
        Me.ComboBox28.Location = New System.Drawing.Point(954, 61)
        Me.ComboBox28.Name = "ComboBox28"
        Me.ComboBox28.Size = New System.Drawing.Size(35, 20)
        Me.ComboBox28.TabIndex = 71
        Me.ComboBox28.Visible = False
        '
        'ComboBox23
        '
        Me.ComboBox23.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox23.FormattingEnabled = True
        Me.ComboBox23.Location = New System.Drawing.Point(759, 61)
        Me.ComboBox23.Name = "ComboBox23"
        Me.ComboBox23.Size = New System.Drawing.Size(35, 20)
        Me.ComboBox23.TabIndex = 70
        Me.ComboBox23.Visible = False
        '
        'ComboBox24
        '
        Me.ComboBox24.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox24.FormattingEnabled = True
        Me.ComboBox24.Location = New System.Drawing.Point(795, 61)
        Me.ComboBox24.Name = "ComboBox24"
        Me.ComboBox24.Size = New System.Drawing.Size(35, 20)
        Me.ComboBox24.TabIndex = 69
        Me.ComboBox24.Visible = False
        '
        'ComboBox25
        '
        Me.ComboBox25.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox25.FormattingEnabled = True
        Me.ComboBox25.Location = New System.Drawing.Point(831, 61)
        Me.ComboBox25.Name = "ComboBox25"
        Me.ComboBox25.Size = New System.Drawing.Size(35, 20)
        Me.ComboBox25.TabIndex = 68
        Me.ComboBox25.Visible = False
        '
        'ComboBox22
        '
        Me.ComboBox22.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox22.FormattingEnabled = True
        Me.ComboBox22.Location = New System.Drawing.Point(714, 61)
        Me.ComboBox22.Name = "ComboBox22"
        Me.ComboBox22.Size = New System.Drawing.Size(35, 20)
        Me.ComboBox22.TabIndex = 67
        Me.ComboBox22.Visible = False
        '
        'ComboBox21
        '
        Me.ComboBox21.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox21.FormattingEnabled = True
        Me.ComboBox21.Location = New System.Drawing.Point(678, 61)
        Me.ComboBox21.Name = "ComboBox21"
        Me.ComboBox21.Size = New System.Drawing.Size(35, 20)
        Me.ComboBox21.TabIndex = 66
        Me.ComboBox21.Visible = False
        '
        'ComboBox20
        '
        Me.ComboBox20.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox20.FormattingEnabled = True
        Me.ComboBox20.Location = New System.Drawing.Point(642, 61)
        Me.ComboBox20.Name = "ComboBox20"
        Me.ComboBox20.Size = New System.Drawing.Size(35, 20)
        Me.ComboBox20.TabIndex = 65
        Me.ComboBox20.Visible = False
        '
        'ComboBox19
        '
        Me.ComboBox19.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox19.FormattingEnabled = True
        Me.ComboBox19.Location = New System.Drawing.Point(591, 61)
        Me.ComboBox19.Name = "ComboBox19"
        Me.ComboBox19.Size = New System.Drawing.Size(35, 20)
        Me.ComboBox19.TabIndex = 64
        Me.ComboBox19.Visible = False
        '
        'ComboBox18
        '
        Me.ComboBox18.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox18.FormattingEnabled = True
        Me.ComboBox18.Location = New System.Drawing.Point(555, 61)
        Me.ComboBox18.Name = "ComboBox18"
        Me.ComboBox18.Size = New System.Drawing.Size(35, 20)
        Me.ComboBox18.TabIndex = 63
        Me.ComboBox18.Visible = False
        '
        'CBoUpdateDB
        '
        Me.CBoUpdateDB.AutoSize = True
        Me.CBoUpdateDB.Checked = True
        Me.CBoUpdateDB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBoUpdateDB.Location = New System.Drawing.Point(1045, 68)
        Me.CBoUpdateDB.Name = "CBoUpdateDB"
        Me.CBoUpdateDB.Size = New System.Drawing.Size(96, 16)
        Me.CBoUpdateDB.TabIndex = 62
        Me.CBoUpdateDB.Text = "更新云端数据"
        Me.CBoUpdateDB.UseVisualStyleBackColor = True
        Me.CBoUpdateDB.Visible = False
        '
        'Label34
        '
        Me.Label34.ForeColor = System.Drawing.Color.DarkGray
        Me.Label34.Location = New System.Drawing.Point(1032, 18)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(11, 85)
        Me.Label34.TabIndex = 61
        Me.Label34.Text = "|||||||"
        '
        'CBoProjectNumber
        '
        Me.CBoProjectNumber.AutoSize = True
        Me.CBoProjectNumber.Enabled = False
        Me.CBoProjectNumber.Location = New System.Drawing.Point(21, 18)
        Me.CBoProjectNumber.Name = "CBoProjectNumber"
        Me.CBoProjectNumber.Size = New System.Drawing.Size(72, 16)
        Me.CBoProjectNumber.TabIndex = 52
        Me.CBoProjectNumber.Text = "项目编码"
        Me.CBoProjectNumber.UseVisualStyleBackColor = True
        '
        'TextBox9
        '
        Me.TextBox9.Enabled = False
        Me.TextBox9.Location = New System.Drawing.Point(96, 16)
        Me.TextBox9.MaxLength = 8
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(55, 21)
        Me.TextBox9.TabIndex = 2
        Me.TextBox9.Text = "0000"
        '
        'CBoRoomNuRemark
        '
        Me.CBoRoomNuRemark.AutoSize = True
        Me.CBoRoomNuRemark.Location = New System.Drawing.Point(583, 15)
        Me.CBoRoomNuRemark.Name = "CBoRoomNuRemark"
        Me.CBoRoomNuRemark.Size = New System.Drawing.Size(72, 16)
        Me.CBoRoomNuRemark.TabIndex = 5
        Me.CBoRoomNuRemark.Text = "房号备注"
        Me.CBoRoomNuRemark.UseVisualStyleBackColor = True
        '
        'TextBox25
        '
        Me.TextBox25.Enabled = False
        Me.TextBox25.Location = New System.Drawing.Point(658, 13)
        Me.TextBox25.MaxLength = 8
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(62, 21)
        Me.TextBox25.TabIndex = 60
        '
        'ComboBox14
        '
        Me.ComboBox14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox14.FormattingEnabled = True
        Me.ComboBox14.Location = New System.Drawing.Point(519, 61)
        Me.ComboBox14.Name = "ComboBox14"
        Me.ComboBox14.Size = New System.Drawing.Size(35, 20)
        Me.ComboBox14.TabIndex = 13
        Me.ComboBox14.Visible = False
        '
        'TextBox21
        '
        Me.TextBox21.Enabled = False
        Me.TextBox21.Location = New System.Drawing.Point(254, 15)
        Me.TextBox21.MaxLength = 8
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(56, 21)
        Me.TextBox21.TabIndex = 59
        '
        'ComboBox15
        '
        Me.ComboBox15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox15.FormattingEnabled = True
        Me.ComboBox15.Location = New System.Drawing.Point(95, 61)
        Me.ComboBox15.Name = "ComboBox15"
        Me.ComboBox15.Size = New System.Drawing.Size(74, 20)
        Me.ComboBox15.TabIndex = 15
        Me.ComboBox15.Visible = False
        '
        'CBoSeason
        '
        Me.CBoSeason.AutoSize = True
        Me.CBoSeason.Location = New System.Drawing.Point(465, 65)
        Me.CBoSeason.Name = "CBoSeason"
        Me.CBoSeason.Size = New System.Drawing.Size(48, 16)
        Me.CBoSeason.TabIndex = 16
        Me.CBoSeason.Text = "季节"
        Me.CBoSeason.UseVisualStyleBackColor = True
        Me.CBoSeason.Visible = False
        '
        'ComboBox17
        '
        Me.ComboBox17.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox17.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox17.FormattingEnabled = True
        Me.ComboBox17.Location = New System.Drawing.Point(720, 12)
        Me.ComboBox17.Name = "ComboBox17"
        Me.ComboBox17.Size = New System.Drawing.Size(218, 22)
        Me.ComboBox17.TabIndex = 51
        '
        'CBoRoomState
        '
        Me.CBoRoomState.AutoSize = True
        Me.CBoRoomState.Location = New System.Drawing.Point(20, 63)
        Me.CBoRoomState.Name = "CBoRoomState"
        Me.CBoRoomState.Size = New System.Drawing.Size(48, 16)
        Me.CBoRoomState.TabIndex = 17
        Me.CBoRoomState.Text = "房态"
        Me.CBoRoomState.UseVisualStyleBackColor = True
        Me.CBoRoomState.Visible = False
        '
        'ComboBox16
        '
        Me.ComboBox16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox16.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox16.FormattingEnabled = True
        Me.ComboBox16.Location = New System.Drawing.Point(310, 14)
        Me.ComboBox16.Name = "ComboBox16"
        Me.ComboBox16.Size = New System.Drawing.Size(266, 22)
        Me.ComboBox16.TabIndex = 50
        '
        'Button26
        '
        Me.Button26.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button26.Location = New System.Drawing.Point(1052, 21)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(78, 41)
        Me.Button26.TabIndex = 19
        Me.Button26.Text = "勾选下发"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'CBoMandateTimeSet
        '
        Me.CBoMandateTimeSet.AutoSize = True
        Me.CBoMandateTimeSet.Checked = True
        Me.CBoMandateTimeSet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBoMandateTimeSet.Location = New System.Drawing.Point(566, 87)
        Me.CBoMandateTimeSet.Name = "CBoMandateTimeSet"
        Me.CBoMandateTimeSet.Size = New System.Drawing.Size(48, 16)
        Me.CBoMandateTimeSet.TabIndex = 48
        Me.CBoMandateTimeSet.Text = "清空"
        Me.CBoMandateTimeSet.UseVisualStyleBackColor = True
        Me.CBoMandateTimeSet.Visible = False
        '
        'TextBox30
        '
        Me.TextBox30.Location = New System.Drawing.Point(262, 61)
        Me.TextBox30.MaxLength = 64
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(197, 21)
        Me.TextBox30.TabIndex = 21
        '
        'CBoMandateEndTime
        '
        Me.CBoMandateEndTime.AutoSize = True
        Me.CBoMandateEndTime.Location = New System.Drawing.Point(326, 87)
        Me.CBoMandateEndTime.Name = "CBoMandateEndTime"
        Me.CBoMandateEndTime.Size = New System.Drawing.Size(72, 16)
        Me.CBoMandateEndTime.TabIndex = 45
        Me.CBoMandateEndTime.Text = "授权到期"
        Me.CBoMandateEndTime.UseVisualStyleBackColor = True
        Me.CBoMandateEndTime.Visible = False
        '
        'CBoRoomRemark
        '
        Me.CBoRoomRemark.AutoSize = True
        Me.CBoRoomRemark.Location = New System.Drawing.Point(187, 63)
        Me.CBoRoomRemark.Name = "CBoRoomRemark"
        Me.CBoRoomRemark.Size = New System.Drawing.Size(72, 16)
        Me.CBoRoomRemark.TabIndex = 22
        Me.CBoRoomRemark.Text = "房间注释"
        Me.CBoRoomRemark.UseVisualStyleBackColor = True
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker2.Location = New System.Drawing.Point(400, 84)
        Me.DateTimePicker2.MinDate = New Date(1975, 1, 1, 0, 0, 0, 0)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(156, 21)
        Me.DateTimePicker2.TabIndex = 44
        Me.DateTimePicker2.Visible = False
        '
        'CBoRoomTpRemark
        '
        Me.CBoRoomTpRemark.AutoSize = True
        Me.CBoRoomTpRemark.Location = New System.Drawing.Point(179, 18)
        Me.CBoRoomTpRemark.Name = "CBoRoomTpRemark"
        Me.CBoRoomTpRemark.Size = New System.Drawing.Size(72, 16)
        Me.CBoRoomTpRemark.TabIndex = 37
        Me.CBoRoomTpRemark.Text = "房型备注"
        Me.CBoRoomTpRemark.UseVisualStyleBackColor = True
        '
        'CBoRoomLock
        '
        Me.CBoRoomLock.AutoSize = True
        Me.CBoRoomLock.Location = New System.Drawing.Point(20, 89)
        Me.CBoRoomLock.Name = "CBoRoomLock"
        Me.CBoRoomLock.Size = New System.Drawing.Size(72, 16)
        Me.CBoRoomLock.TabIndex = 40
        Me.CBoRoomLock.Text = "房间锁定"
        Me.CBoRoomLock.UseVisualStyleBackColor = True
        Me.CBoRoomLock.Visible = False
        '
        'ComboBox13
        '
        Me.ComboBox13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox13.FormattingEnabled = True
        Me.ComboBox13.Location = New System.Drawing.Point(95, 87)
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.Size = New System.Drawing.Size(194, 20)
        Me.ComboBox13.TabIndex = 39
        Me.ComboBox13.Visible = False
        '
        'RichTextBox2
        '
        Me.RichTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox2.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.Size = New System.Drawing.Size(1248, 86)
        Me.RichTextBox2.TabIndex = 0
        Me.RichTextBox2.Text = ""
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.SplitContainer16)
        Me.GroupBox11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox11.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(46, 365)
        Me.GroupBox11.TabIndex = 0
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "匹配信息"
        Me.GroupBox11.Visible = False
        '
        'SplitContainer16
        '
        Me.SplitContainer16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer16.Location = New System.Drawing.Point(3, 19)
        Me.SplitContainer16.Name = "SplitContainer16"
        Me.SplitContainer16.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer16.Panel1
        '
        Me.SplitContainer16.Panel1.Controls.Add(Me.GrdMatching)
        '
        'SplitContainer16.Panel2
        '
        Me.SplitContainer16.Panel2.Controls.Add(Me.Button28)
        Me.SplitContainer16.Size = New System.Drawing.Size(40, 343)
        Me.SplitContainer16.SplitterDistance = 286
        Me.SplitContainer16.TabIndex = 0
        '
        'GrdMatching
        '
        Me.GrdMatching.BackColor1 = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GrdMatching.DefaultFont = New System.Drawing.Font("宋体", 9.0!)
        Me.GrdMatching.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdMatching.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GrdMatching.Location = New System.Drawing.Point(0, 0)
        Me.GrdMatching.MouseWheelSpeed = CType(3, Short)
        Me.GrdMatching.Name = "GrdMatching"
        Me.GrdMatching.Size = New System.Drawing.Size(40, 286)
        Me.GrdMatching.TabIndex = 0
        '
        'Button28
        '
        Me.Button28.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button28.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button28.ForeColor = System.Drawing.Color.Green
        Me.Button28.Location = New System.Drawing.Point(0, 0)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(40, 53)
        Me.Button28.TabIndex = 0
        Me.Button28.Text = "匹  配"
        Me.Button28.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.SplitContainer8)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1310, 371)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "通讯测试"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'SplitContainer8
        '
        Me.SplitContainer8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer8.Name = "SplitContainer8"
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.TabControlTest)
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.SplitContainer10)
        Me.SplitContainer8.Size = New System.Drawing.Size(1310, 371)
        Me.SplitContainer8.SplitterDistance = 931
        Me.SplitContainer8.TabIndex = 34
        '
        'TabControlTest
        '
        Me.TabControlTest.Controls.Add(Me.TabPage11)
        Me.TabControlTest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlTest.Location = New System.Drawing.Point(0, 0)
        Me.TabControlTest.Name = "TabControlTest"
        Me.TabControlTest.SelectedIndex = 0
        Me.TabControlTest.Size = New System.Drawing.Size(929, 369)
        Me.TabControlTest.TabIndex = 1
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.Label54)
        Me.TabPage11.Location = New System.Drawing.Point(4, 24)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage11.Size = New System.Drawing.Size(921, 341)
        Me.TabPage11.TabIndex = 0
        Me.TabPage11.Text = "主页面"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label54.Font = New System.Drawing.Font("宋体", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label54.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label54.Location = New System.Drawing.Point(3, 3)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(915, 335)
        Me.Label54.TabIndex = 0
        Me.Label54.Text = "机型测试"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SplitContainer10
        '
        Me.SplitContainer10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer10.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer10.Name = "SplitContainer10"
        Me.SplitContainer10.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer10.Panel1
        '
        Me.SplitContainer10.Panel1.Controls.Add(Me.Label84)
        Me.SplitContainer10.Panel1.Controls.Add(Me.Button39)
        Me.SplitContainer10.Panel1.Controls.Add(Me.CheckBox5)
        Me.SplitContainer10.Panel1.Controls.Add(Me.CheckBox4)
        Me.SplitContainer10.Panel1.Controls.Add(Me.Button20)
        Me.SplitContainer10.Panel1.Controls.Add(Me.CheckBox3)
        Me.SplitContainer10.Panel1.Controls.Add(Me.Button24)
        Me.SplitContainer10.Panel1.Controls.Add(Me.CheckBox2)
        Me.SplitContainer10.Panel1.Controls.Add(Me.CheckBox1)
        '
        'SplitContainer10.Panel2
        '
        Me.SplitContainer10.Panel2.Controls.Add(Me.GroupBox6)
        Me.SplitContainer10.Size = New System.Drawing.Size(375, 371)
        Me.SplitContainer10.SplitterDistance = 109
        Me.SplitContainer10.TabIndex = 35
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(217, 69)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(70, 14)
        Me.Label84.TabIndex = 155
        Me.Label84.Text = "等待中..."
        '
        'Button39
        '
        Me.Button39.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button39.Location = New System.Drawing.Point(291, 60)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(79, 28)
        Me.Button39.TabIndex = 154
        Me.Button39.Text = "重启主机"
        Me.Button39.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(26, 37)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(82, 18)
        Me.CheckBox5.TabIndex = 4
        Me.CheckBox5.Text = "临时信息"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(114, 37)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(82, 18)
        Me.CheckBox4.TabIndex = 3
        Me.CheckBox4.Text = "逻辑信息"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(26, 60)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(72, 30)
        Me.Button20.TabIndex = 86
        Me.Button20.Text = "设置MAC"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(202, 12)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(82, 18)
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "设备信息"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(114, 60)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(72, 30)
        Me.Button24.TabIndex = 82
        Me.Button24.Tag = "6"
        Me.Button24.Text = "清除记录"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(114, 12)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(82, 18)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "网络信息"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(26, 12)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(82, 18)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "系统信息"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.RichTextBox1)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(373, 256)
        Me.GroupBox6.TabIndex = 34
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "通讯记录"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(3, 19)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(367, 234)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'TabPage16
        '
        Me.TabPage16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage16.Controls.Add(Me.SplitContainer22)
        Me.TabPage16.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TabPage16.Location = New System.Drawing.Point(4, 24)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(1310, 371)
        Me.TabPage16.TabIndex = 5
        Me.TabPage16.Text = "通信数据"
        '
        'SplitContainer22
        '
        Me.SplitContainer22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer22.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer22.Name = "SplitContainer22"
        '
        'SplitContainer22.Panel1
        '
        Me.SplitContainer22.Panel1.Controls.Add(Me.SplitContainer21)
        '
        'SplitContainer22.Panel2
        '
        Me.SplitContainer22.Panel2.Controls.Add(Me.ToolStrip3)
        Me.SplitContainer22.Panel2Collapsed = True
        Me.SplitContainer22.Size = New System.Drawing.Size(1310, 371)
        Me.SplitContainer22.SplitterDistance = 704
        Me.SplitContainer22.TabIndex = 1
        '
        'SplitContainer21
        '
        Me.SplitContainer21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer21.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer21.Name = "SplitContainer21"
        '
        'SplitContainer21.Panel1
        '
        Me.SplitContainer21.Panel1.Controls.Add(Me.Dhcp_table)
        Me.SplitContainer21.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer21.Panel1Collapsed = True
        '
        'SplitContainer21.Panel2
        '
        Me.SplitContainer21.Panel2.Controls.Add(Me.RichText_Debug)
        Me.SplitContainer21.Panel2.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer21.Size = New System.Drawing.Size(1310, 371)
        Me.SplitContainer21.SplitterDistance = 619
        Me.SplitContainer21.SplitterWidth = 1
        Me.SplitContainer21.TabIndex = 0
        '
        'Dhcp_table
        '
        Me.Dhcp_table.Cols = 50
        Me.Dhcp_table.DefaultFont = New System.Drawing.Font("宋体", 9.0!)
        Me.Dhcp_table.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Dhcp_table.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Dhcp_table.Location = New System.Drawing.Point(0, 25)
        Me.Dhcp_table.MouseWheelSpeed = CType(3, Short)
        Me.Dhcp_table.Name = "Dhcp_table"
        Me.Dhcp_table.Size = New System.Drawing.Size(619, 75)
        Me.Dhcp_table.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(619, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(36, 22)
        Me.ToolStripButton3.Text = "清空"
        '
        'RichText_Debug
        '
        Me.RichText_Debug.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichText_Debug.Location = New System.Drawing.Point(0, 25)
        Me.RichText_Debug.Name = "RichText_Debug"
        Me.RichText_Debug.Size = New System.Drawing.Size(1310, 346)
        Me.RichText_Debug.TabIndex = 2
        Me.RichText_Debug.Text = ""
        Me.RichText_Debug.WordWrap = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripLabel4, Me.ToolStripTextBox3, Me.ToolStripLabel5, Me.ToolStripTextBox4, Me.ToolStripLabel1, Me.ToolStripTextBox1, Me.ToolStripLabel2, Me.ToolStripTextBox2, Me.ToolStripButton6})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1310, 25)
        Me.ToolStrip2.TabIndex = 1
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(36, 22)
        Me.ToolStripButton1.Text = "清空"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(60, 22)
        Me.ToolStripButton2.Text = "显示信息"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(79, 22)
        Me.ToolStripLabel4.Text = "IP网关范围："
        '
        'ToolStripTextBox3
        '
        Me.ToolStripTextBox3.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.ToolStripTextBox3.MaxLength = 3
        Me.ToolStripTextBox3.Name = "ToolStripTextBox3"
        Me.ToolStripTextBox3.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
        Me.ToolStripTextBox3.Size = New System.Drawing.Size(100, 25)
        Me.ToolStripTextBox3.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(17, 22)
        Me.ToolStripLabel5.Text = "~"
        '
        'ToolStripTextBox4
        '
        Me.ToolStripTextBox4.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.ToolStripTextBox4.MaxLength = 3
        Me.ToolStripTextBox4.Name = "ToolStripTextBox4"
        Me.ToolStripTextBox4.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
        Me.ToolStripTextBox4.Size = New System.Drawing.Size(100, 25)
        Me.ToolStripTextBox4.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(55, 22)
        Me.ToolStripLabel1.Text = "IP范围："
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.ToolStripTextBox1.MaxLength = 3
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(100, 25)
        Me.ToolStripTextBox1.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(17, 22)
        Me.ToolStripLabel2.Text = "~"
        '
        'ToolStripTextBox2
        '
        Me.ToolStripTextBox2.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.ToolStripTextBox2.MaxLength = 3
        Me.ToolStripTextBox2.Name = "ToolStripTextBox2"
        Me.ToolStripTextBox2.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
        Me.ToolStripTextBox2.Size = New System.Drawing.Size(100, 25)
        Me.ToolStripTextBox2.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(36, 22)
        Me.ToolStripButton6.Text = "启动"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton4, Me.ToolStripButton5})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(96, 25)
        Me.ToolStrip3.TabIndex = 2
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(36, 22)
        Me.ToolStripButton4.Text = "清空"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(60, 21)
        Me.ToolStripButton5.Text = "显示信息"
        '
        'TabPage15
        '
        Me.TabPage15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage15.Controls.Add(Me.SplitContainer9)
        Me.TabPage15.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TabPage15.Location = New System.Drawing.Point(4, 24)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(1310, 371)
        Me.TabPage15.TabIndex = 4
        '
        'SplitContainer9
        '
        Me.SplitContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer9.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer9.Name = "SplitContainer9"
        '
        'SplitContainer9.Panel1
        '
        Me.SplitContainer9.Panel1.Controls.Add(Me.GroupBox19)
        '
        'SplitContainer9.Panel2
        '
        Me.SplitContainer9.Panel2.Controls.Add(Me.CheckBox30)
        Me.SplitContainer9.Panel2.Controls.Add(Me.Button33)
        Me.SplitContainer9.Panel2.Controls.Add(Me.Button32)
        Me.SplitContainer9.Panel2.Controls.Add(Me.Button29)
        Me.SplitContainer9.Size = New System.Drawing.Size(1310, 371)
        Me.SplitContainer9.SplitterDistance = 823
        Me.SplitContainer9.TabIndex = 0
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.GrdBatchData)
        Me.GroupBox19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox19.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(823, 371)
        Me.GroupBox19.TabIndex = 0
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "云端数据"
        '
        'GrdBatchData
        '
        Me.GrdBatchData.DefaultFont = New System.Drawing.Font("宋体", 9.0!)
        Me.GrdBatchData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdBatchData.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GrdBatchData.Location = New System.Drawing.Point(3, 19)
        Me.GrdBatchData.MouseWheelSpeed = CType(3, Short)
        Me.GrdBatchData.Name = "GrdBatchData"
        Me.GrdBatchData.Size = New System.Drawing.Size(817, 349)
        Me.GrdBatchData.TabIndex = 0
        '
        'CheckBox30
        '
        Me.CheckBox30.AutoSize = True
        Me.CheckBox30.Location = New System.Drawing.Point(70, 197)
        Me.CheckBox30.Name = "CheckBox30"
        Me.CheckBox30.Size = New System.Drawing.Size(54, 18)
        Me.CheckBox30.TabIndex = 3
        Me.CheckBox30.Text = "勾选"
        Me.CheckBox30.UseVisualStyleBackColor = True
        '
        'Button33
        '
        Me.Button33.Location = New System.Drawing.Point(55, 157)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(88, 34)
        Me.Button33.TabIndex = 2
        Me.Button33.Text = "批量配置"
        Me.Button33.UseVisualStyleBackColor = True
        '
        'Button32
        '
        Me.Button32.Location = New System.Drawing.Point(55, 99)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(88, 34)
        Me.Button32.TabIndex = 1
        Me.Button32.Text = "对比"
        Me.Button32.UseVisualStyleBackColor = True
        '
        'Button29
        '
        Me.Button29.Location = New System.Drawing.Point(55, 41)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(88, 34)
        Me.Button29.TabIndex = 0
        Me.Button29.Text = "刷新云数据"
        Me.Button29.UseVisualStyleBackColor = True
        '
        'TabPage10
        '
        Me.TabPage10.BackColor = System.Drawing.Color.White
        Me.TabPage10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage10.Controls.Add(Me.SplitContainer7)
        Me.TabPage10.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TabPage10.Location = New System.Drawing.Point(4, 24)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage10.Size = New System.Drawing.Size(1310, 371)
        Me.TabPage10.TabIndex = 1
        '
        'SplitContainer7
        '
        Me.SplitContainer7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer7.Name = "SplitContainer7"
        Me.SplitContainer7.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label61)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label62)
        Me.SplitContainer7.Panel1.Controls.Add(Me.LabelRemotePort)
        Me.SplitContainer7.Panel1.Controls.Add(Me.TextBox29)
        Me.SplitContainer7.Panel1.Controls.Add(Me.LabelRemoteIp)
        Me.SplitContainer7.Panel1.Controls.Add(Me.BtnMAC)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label60)
        Me.SplitContainer7.Panel1.Controls.Add(Me.TextBox5)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label49)
        Me.SplitContainer7.Panel1.Controls.Add(Me.LblTipTxt)
        Me.SplitContainer7.Panel1.Controls.Add(Me.ComboBox7)
        Me.SplitContainer7.Panel1.Controls.Add(Me.ComboBox6)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label31)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Button15)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label30)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label29)
        Me.SplitContainer7.Panel1.Controls.Add(Me.TextBox24)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label28)
        Me.SplitContainer7.Panel1.Controls.Add(Me.TextBox23)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Button6)
        Me.SplitContainer7.Panel1.Controls.Add(Me.ComboBox4)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label7)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label9)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.SplitContainer14)
        Me.SplitContainer7.Size = New System.Drawing.Size(1304, 365)
        Me.SplitContainer7.SplitterDistance = 95
        Me.SplitContainer7.TabIndex = 9
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label61.Location = New System.Drawing.Point(840, 71)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(41, 12)
        Me.Label61.TabIndex = 5
        Me.Label61.Text = "端口："
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label62.Location = New System.Drawing.Point(225, 58)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(53, 12)
        Me.Label62.TabIndex = 21
        Me.Label62.Text = "房间备注"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelRemotePort
        '
        Me.LabelRemotePort.AutoSize = True
        Me.LabelRemotePort.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabelRemotePort.Location = New System.Drawing.Point(904, 71)
        Me.LabelRemotePort.Name = "LabelRemotePort"
        Me.LabelRemotePort.Size = New System.Drawing.Size(35, 14)
        Me.LabelRemotePort.TabIndex = 4
        Me.LabelRemotePort.Text = "0000"
        '
        'TextBox29
        '
        Me.TextBox29.Enabled = False
        Me.TextBox29.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox29.Location = New System.Drawing.Point(294, 55)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(121, 21)
        Me.TextBox29.TabIndex = 22
        '
        'LabelRemoteIp
        '
        Me.LabelRemoteIp.AutoSize = True
        Me.LabelRemoteIp.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabelRemoteIp.Location = New System.Drawing.Point(871, 39)
        Me.LabelRemoteIp.Name = "LabelRemoteIp"
        Me.LabelRemoteIp.Size = New System.Drawing.Size(84, 14)
        Me.LabelRemoteIp.TabIndex = 3
        Me.LabelRemoteIp.Text = "192.168.0.X"
        '
        'BtnMAC
        '
        Me.BtnMAC.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnMAC.Location = New System.Drawing.Point(736, 29)
        Me.BtnMAC.Name = "BtnMAC"
        Me.BtnMAC.Size = New System.Drawing.Size(79, 30)
        Me.BtnMAC.TabIndex = 20
        Me.BtnMAC.Text = "设置MAC"
        Me.BtnMAC.UseVisualStyleBackColor = True
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label60.Location = New System.Drawing.Point(840, 15)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(53, 12)
        Me.Label60.TabIndex = 2
        Me.Label60.Text = "远程IP："
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox5
        '
        Me.TextBox5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox5.Location = New System.Drawing.Point(79, 55)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(121, 21)
        Me.TextBox5.TabIndex = 19
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label49.Location = New System.Drawing.Point(20, 58)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(23, 12)
        Me.Label49.TabIndex = 18
        Me.Label49.Text = "MAC"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblTipTxt
        '
        Me.LblTipTxt.AutoSize = True
        Me.LblTipTxt.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblTipTxt.Location = New System.Drawing.Point(504, 32)
        Me.LblTipTxt.Name = "LblTipTxt"
        Me.LblTipTxt.Size = New System.Drawing.Size(59, 12)
        Me.LblTipTxt.TabIndex = 17
        Me.LblTipTxt.Text = "等待中..."
        Me.LblTipTxt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox7
        '
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Location = New System.Drawing.Point(506, 3)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox7.TabIndex = 16
        '
        'ComboBox6
        '
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Location = New System.Drawing.Point(79, 3)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox6.TabIndex = 15
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label31.Location = New System.Drawing.Point(435, 32)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(41, 12)
        Me.Label31.TabIndex = 14
        Me.Label31.Text = "提示："
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button15
        '
        Me.Button15.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button15.Location = New System.Drawing.Point(633, 42)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(79, 30)
        Me.Button15.TabIndex = 13
        Me.Button15.Text = "读取设置"
        Me.Button15.UseVisualStyleBackColor = True
        Me.Button15.Visible = False
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label30.Location = New System.Drawing.Point(435, 6)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(65, 12)
        Me.Label30.TabIndex = 11
        Me.Label30.Text = "配置版本号"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label29.Location = New System.Drawing.Point(225, 32)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(29, 12)
        Me.Label29.TabIndex = 9
        Me.Label29.Text = "房型"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox24
        '
        Me.TextBox24.Enabled = False
        Me.TextBox24.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox24.Location = New System.Drawing.Point(294, 29)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(121, 21)
        Me.TextBox24.TabIndex = 10
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label28.Location = New System.Drawing.Point(20, 32)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(53, 12)
        Me.Label28.TabIndex = 7
        Me.Label28.Text = "酒店名称"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox23
        '
        Me.TextBox23.Enabled = False
        Me.TextBox23.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox23.Location = New System.Drawing.Point(79, 29)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(121, 21)
        Me.TextBox23.TabIndex = 8
        '
        'Button6
        '
        Me.Button6.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button6.Location = New System.Drawing.Point(633, 6)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(79, 30)
        Me.Button6.TabIndex = 2
        Me.Button6.Text = "配置下发"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {"123"})
        Me.ComboBox4.Location = New System.Drawing.Point(294, 3)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox4.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(20, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "项目编号"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.Location = New System.Drawing.Point(225, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "房间编号"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SplitContainer14
        '
        Me.SplitContainer14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer14.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer14.Name = "SplitContainer14"
        '
        'SplitContainer14.Panel1
        '
        Me.SplitContainer14.Panel1.Controls.Add(Me.GroupBox5)
        '
        'SplitContainer14.Panel2
        '
        Me.SplitContainer14.Panel2.Controls.Add(Me.GroupBox10)
        Me.SplitContainer14.Size = New System.Drawing.Size(1304, 266)
        Me.SplitContainer14.SplitterDistance = 601
        Me.SplitContainer14.TabIndex = 10
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.GrdConfigDatas)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(599, 264)
        Me.GroupBox5.TabIndex = 9
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "配置下发信息"
        '
        'GrdConfigDatas
        '
        Me.GrdConfigDatas.BackColor1 = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.GrdConfigDatas.DefaultFont = New System.Drawing.Font("宋体", 9.0!)
        Me.GrdConfigDatas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdConfigDatas.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GrdConfigDatas.Location = New System.Drawing.Point(3, 17)
        Me.GrdConfigDatas.MouseWheelSpeed = CType(3, Short)
        Me.GrdConfigDatas.Name = "GrdConfigDatas"
        Me.GrdConfigDatas.Size = New System.Drawing.Size(593, 244)
        Me.GrdConfigDatas.TabIndex = 0
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.GrdDevExist)
    End Sub

End Class
