Partial Class FrmCSeriesConfig
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox10.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox10.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(697, 264)
        Me.GroupBox10.TabIndex = 4
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "查询设备状态"
        '
        'GrdDevExist
        '
        Me.GrdDevExist.BackColor1 = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(146, Byte), Integer))
        Me.GrdDevExist.DefaultFont = New System.Drawing.Font("宋体", 9.0!)
        Me.GrdDevExist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdDevExist.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GrdDevExist.Location = New System.Drawing.Point(3, 17)
        Me.GrdDevExist.MouseWheelSpeed = CType(3, Short)
        Me.GrdDevExist.Name = "GrdDevExist"
        Me.GrdDevExist.Size = New System.Drawing.Size(691, 244)
        Me.GrdDevExist.TabIndex = 0
        '
        'TabPage12
        '
        Me.TabPage12.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage12.Controls.Add(Me.SplitContainer3)
        Me.TabPage12.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TabPage12.Location = New System.Drawing.Point(4, 24)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(1310, 404)
        Me.TabPage12.TabIndex = 3
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.GroupBox13)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer18)
        Me.SplitContainer3.Size = New System.Drawing.Size(1310, 404)
        Me.SplitContainer3.SplitterDistance = 324
        Me.SplitContainer3.TabIndex = 5
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Button40)
        Me.GroupBox13.Controls.Add(Me.Label71)
        Me.GroupBox13.Controls.Add(Me.Label70)
        Me.GroupBox13.Controls.Add(Me.ComboBox29)
        Me.GroupBox13.Controls.Add(Me.Button34)
        Me.GroupBox13.Controls.Add(Me.Button23)
        Me.GroupBox13.Controls.Add(Me.Button21)
        Me.GroupBox13.Controls.Add(Me.TBoRoomTN)
        Me.GroupBox13.Controls.Add(Me.TBoRoomTP)
        Me.GroupBox13.Controls.Add(Me.Label35)
        Me.GroupBox13.Controls.Add(Me.CBo1)
        Me.GroupBox13.Controls.Add(Me.TBoProjectCode)
        Me.GroupBox13.Controls.Add(Me.CBo3)
        Me.GroupBox13.Controls.Add(Me.TBoRoomTNId)
        Me.GroupBox13.Controls.Add(Me.CBoSeasons)
        Me.GroupBox13.Controls.Add(Me.TBoRoomTPId)
        Me.GroupBox13.Controls.Add(Me.CBoRoomStates)
        Me.GroupBox13.Controls.Add(Me.CBo4)
        Me.GroupBox13.Controls.Add(Me.CBo5)
        Me.GroupBox13.Controls.Add(Me.CheckBoxSet)
        Me.GroupBox13.Controls.Add(Me.TBoRoomRemarks)
        Me.GroupBox13.Controls.Add(Me.BtnCheckSetting)
        Me.GroupBox13.Controls.Add(Me.CBo8)
        Me.GroupBox13.Controls.Add(Me.CBo7)
        Me.GroupBox13.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox13.Controls.Add(Me.CBo2)
        Me.GroupBox13.Controls.Add(Me.CBo6)
        Me.GroupBox13.Controls.Add(Me.CBoLocks)
        Me.GroupBox13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox13.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox13.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(324, 404)
        Me.GroupBox13.TabIndex = 4
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "设置项目信息"
        '
        'Button40
        '
        Me.Button40.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button40.Location = New System.Drawing.Point(14, 269)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(116, 23)
        Me.Button40.TabIndex = 149
        Me.Button40.Text = "日志开启设置"
        Me.Button40.UseVisualStyleBackColor = True
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(136, 277)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(59, 12)
        Me.Label71.TabIndex = 153
        Me.Label71.Text = "等待中..."
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(11, 301)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(41, 12)
        Me.Label70.TabIndex = 152
        Me.Label70.Text = "复位："
        Me.Label70.Visible = False
        '
        'ComboBox29
        '
        Me.ComboBox29.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox29.FormattingEnabled = True
        Me.ComboBox29.Location = New System.Drawing.Point(54, 297)
        Me.ComboBox29.Name = "ComboBox29"
        Me.ComboBox29.Size = New System.Drawing.Size(55, 20)
        Me.ComboBox29.TabIndex = 91
        Me.ComboBox29.Visible = False
        '
        'Button34
        '
        Me.Button34.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button34.Location = New System.Drawing.Point(210, 268)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(79, 28)
        Me.Button34.TabIndex = 90
        Me.Button34.Text = "重启主机"
        Me.Button34.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button23.Location = New System.Drawing.Point(122, 236)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(79, 28)
        Me.Button23.TabIndex = 89
        Me.Button23.Text = "读取"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button21.Location = New System.Drawing.Point(33, 236)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(79, 28)
        Me.Button21.TabIndex = 88
        Me.Button21.Text = "设置MAC"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'TBoRoomTN
        '
        Me.TBoRoomTN.Location = New System.Drawing.Point(160, 76)
        Me.TBoRoomTN.MaxLength = 16
        Me.TBoRoomTN.Name = "TBoRoomTN"
        Me.TBoRoomTN.Size = New System.Drawing.Size(95, 21)
        Me.TBoRoomTN.TabIndex = 87
        '
        'TBoRoomTP
        '
        Me.TBoRoomTP.Location = New System.Drawing.Point(160, 49)
        Me.TBoRoomTP.MaxLength = 16
        Me.TBoRoomTP.Name = "TBoRoomTP"
        Me.TBoRoomTP.Size = New System.Drawing.Size(95, 21)
        Me.TBoRoomTP.TabIndex = 86
        '
        'Label35
        '
        Me.Label35.ForeColor = System.Drawing.Color.DarkGray
        Me.Label35.Location = New System.Drawing.Point(280, 25)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(11, 155)
        Me.Label35.TabIndex = 84
        Me.Label35.Text = "||||||||||||"
        '
        'CBo1
        '
        Me.CBo1.AutoSize = True
        Me.CBo1.Location = New System.Drawing.Point(14, 24)
        Me.CBo1.Name = "CBo1"
        Me.CBo1.Size = New System.Drawing.Size(72, 16)
        Me.CBo1.TabIndex = 81
        Me.CBo1.Text = "项目编码"
        Me.CBo1.UseVisualStyleBackColor = True
        '
        'TBoProjectCode
        '
        Me.TBoProjectCode.Location = New System.Drawing.Point(88, 22)
        Me.TBoProjectCode.MaxLength = 8
        Me.TBoProjectCode.Name = "TBoProjectCode"
        Me.TBoProjectCode.Size = New System.Drawing.Size(167, 21)
        Me.TBoProjectCode.TabIndex = 64
        '
        'CBo3
        '
        Me.CBo3.AutoSize = True
        Me.CBo3.Location = New System.Drawing.Point(14, 78)
        Me.CBo3.Name = "CBo3"
        Me.CBo3.Size = New System.Drawing.Size(48, 16)
        Me.CBo3.TabIndex = 65
        Me.CBo3.Text = "房号"
        Me.CBo3.UseVisualStyleBackColor = True
        '
        'TBoRoomTNId
        '
        Me.TBoRoomTNId.Location = New System.Drawing.Point(88, 76)
        Me.TBoRoomTNId.MaxLength = 8
        Me.TBoRoomTNId.Name = "TBoRoomTNId"
        Me.TBoRoomTNId.Size = New System.Drawing.Size(74, 21)
        Me.TBoRoomTNId.TabIndex = 83
        '
        'CBoSeasons
        '
        Me.CBoSeasons.FormattingEnabled = True
        Me.CBoSeasons.Location = New System.Drawing.Point(88, 103)
        Me.CBoSeasons.Name = "CBoSeasons"
        Me.CBoSeasons.Size = New System.Drawing.Size(167, 20)
        Me.CBoSeasons.TabIndex = 66
        '
        'TBoRoomTPId
        '
        Me.TBoRoomTPId.Location = New System.Drawing.Point(88, 49)
        Me.TBoRoomTPId.MaxLength = 8
        Me.TBoRoomTPId.Name = "TBoRoomTPId"
        Me.TBoRoomTPId.Size = New System.Drawing.Size(74, 21)
        Me.TBoRoomTPId.TabIndex = 82
        '
        'CBoRoomStates
        '
        Me.CBoRoomStates.FormattingEnabled = True
        Me.CBoRoomStates.Location = New System.Drawing.Point(88, 130)
        Me.CBoRoomStates.Name = "CBoRoomStates"
        Me.CBoRoomStates.Size = New System.Drawing.Size(167, 20)
        Me.CBoRoomStates.TabIndex = 67
        '
        'CBo4
        '
        Me.CBo4.AutoSize = True
        Me.CBo4.Location = New System.Drawing.Point(14, 105)
        Me.CBo4.Name = "CBo4"
        Me.CBo4.Size = New System.Drawing.Size(48, 16)
        Me.CBo4.TabIndex = 68
        Me.CBo4.Text = "季节"
        Me.CBo4.UseVisualStyleBackColor = True
        '
        'CBo5
        '
        Me.CBo5.AutoSize = True
        Me.CBo5.Location = New System.Drawing.Point(14, 132)
        Me.CBo5.Name = "CBo5"
        Me.CBo5.Size = New System.Drawing.Size(48, 16)
        Me.CBo5.TabIndex = 69
        Me.CBo5.Text = "房态"
        Me.CBo5.UseVisualStyleBackColor = True
        '
        'CheckBoxSet
        '
        Me.CheckBoxSet.AutoSize = True
        Me.CheckBoxSet.Location = New System.Drawing.Point(258, 211)
        Me.CheckBoxSet.Name = "CheckBoxSet"
        Me.CheckBoxSet.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxSet.TabIndex = 78
        Me.CheckBoxSet.Text = "清空"
        Me.CheckBoxSet.UseVisualStyleBackColor = True
        '
        'TBoRoomRemarks
        '
        Me.TBoRoomRemarks.Location = New System.Drawing.Point(89, 184)
        Me.TBoRoomRemarks.MaxLength = 64
        Me.TBoRoomRemarks.Name = "TBoRoomRemarks"
        Me.TBoRoomRemarks.Size = New System.Drawing.Size(208, 21)
        Me.TBoRoomRemarks.TabIndex = 71
        '
        'BtnCheckSetting
        '
        Me.BtnCheckSetting.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnCheckSetting.Location = New System.Drawing.Point(211, 236)
        Me.BtnCheckSetting.Name = "BtnCheckSetting"
        Me.BtnCheckSetting.Size = New System.Drawing.Size(79, 28)
        Me.BtnCheckSetting.TabIndex = 70
        Me.BtnCheckSetting.Text = "勾选设置"
        Me.BtnCheckSetting.UseVisualStyleBackColor = True
        '
        'CBo8
        '
        Me.CBo8.AutoSize = True
        Me.CBo8.Location = New System.Drawing.Point(14, 213)
        Me.CBo8.Name = "CBo8"
        Me.CBo8.Size = New System.Drawing.Size(72, 16)
        Me.CBo8.TabIndex = 77
        Me.CBo8.Text = "授权到期"
        Me.CBo8.UseVisualStyleBackColor = True
        '
        'CBo7
        '
        Me.CBo7.AutoSize = True
        Me.CBo7.Location = New System.Drawing.Point(14, 186)
        Me.CBo7.Name = "CBo7"
        Me.CBo7.Size = New System.Drawing.Size(72, 16)
        Me.CBo7.TabIndex = 72
        Me.CBo7.Text = "房间注释"
        Me.CBo7.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        Me.DateTimePicker1.Enabled = False
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(89, 208)
        Me.DateTimePicker1.MinDate = New Date(1975, 1, 1, 0, 0, 0, 0)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(166, 21)
        Me.DateTimePicker1.TabIndex = 76
        '
        'CBo2
        '
        Me.CBo2.AutoSize = True
        Me.CBo2.Location = New System.Drawing.Point(14, 51)
        Me.CBo2.Name = "CBo2"
        Me.CBo2.Size = New System.Drawing.Size(48, 16)
        Me.CBo2.TabIndex = 73
        Me.CBo2.Text = "房型"
        Me.CBo2.UseVisualStyleBackColor = True
        '
        'CBo6
        '
        Me.CBo6.AutoSize = True
        Me.CBo6.Location = New System.Drawing.Point(14, 159)
        Me.CBo6.Name = "CBo6"
        Me.CBo6.Size = New System.Drawing.Size(48, 16)
        Me.CBo6.TabIndex = 75
        Me.CBo6.Text = "锁定"
        Me.CBo6.UseVisualStyleBackColor = True
        '
        'CBoLocks
        '
        Me.CBoLocks.FormattingEnabled = True
        Me.CBoLocks.Location = New System.Drawing.Point(88, 157)
        Me.CBoLocks.Name = "CBoLocks"
        Me.CBoLocks.Size = New System.Drawing.Size(167, 20)
        Me.CBoLocks.TabIndex = 74
        '
        'SplitContainer18
        '
        Me.SplitContainer18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer18.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer18.Name = "SplitContainer18"
        '
        'SplitContainer18.Panel1
        '
        Me.SplitContainer18.Panel1.Controls.Add(Me.GroupBox15)
        '
        'SplitContainer18.Panel2
        '
        Me.SplitContainer18.Panel2.Controls.Add(Me.SplitContainer19)
        Me.SplitContainer18.Size = New System.Drawing.Size(982, 404)
        Me.SplitContainer18.SplitterDistance = 334
        Me.SplitContainer18.TabIndex = 0
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.GroupBox20)
        Me.GroupBox15.Controls.Add(Me.GroupBox16)
        Me.GroupBox15.Controls.Add(Me.CheckBox31)
        Me.GroupBox15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox15.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(334, 404)
        Me.GroupBox15.TabIndex = 96
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "网络信息"
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.TextBox66)
        Me.GroupBox20.Controls.Add(Me.Label88)
        Me.GroupBox20.Controls.Add(Me.Button47)
        Me.GroupBox20.Controls.Add(Me.Button48)
        Me.GroupBox20.Controls.Add(Me.TextBox65)
        Me.GroupBox20.Controls.Add(Me.Label87)
        Me.GroupBox20.Controls.Add(Me.Button42)
        Me.GroupBox20.Controls.Add(Me.Button43)
        Me.GroupBox20.Controls.Add(Me.TextBox64)
        Me.GroupBox20.Controls.Add(Me.Label86)
        Me.GroupBox20.Controls.Add(Me.TextBox62)
        Me.GroupBox20.Controls.Add(Me.Label85)
        Me.GroupBox20.Controls.Add(Me.Label66)
        Me.GroupBox20.Controls.Add(Me.CheckBox33)
        Me.GroupBox20.Controls.Add(Me.Button5)
        Me.GroupBox20.Controls.Add(Me.Label67)
        Me.GroupBox20.Controls.Add(Me.Button22)
        Me.GroupBox20.Controls.Add(Me.TextBox35)
        Me.GroupBox20.Controls.Add(Me.TextBox58)
        Me.GroupBox20.Controls.Add(Me.Label68)
        Me.GroupBox20.Controls.Add(Me.TextBox59)
        Me.GroupBox20.Controls.Add(Me.TextBox60)
        Me.GroupBox20.Controls.Add(Me.Label69)
        Me.GroupBox20.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox20.Location = New System.Drawing.Point(3, 182)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(328, 219)
        Me.GroupBox20.TabIndex = 150
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "                    "
        '
        'Button47
        '
        Me.Button47.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button47.Location = New System.Drawing.Point(207, 174)
        Me.Button47.Name = "Button47"
        Me.Button47.Size = New System.Drawing.Size(55, 28)
        Me.Button47.TabIndex = 167
        Me.Button47.Text = "读取"
        Me.Button47.UseVisualStyleBackColor = True
        '
        'Button48
        '
        Me.Button48.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button48.Location = New System.Drawing.Point(267, 174)
        Me.Button48.Name = "Button48"
        Me.Button48.Size = New System.Drawing.Size(55, 28)
        Me.Button48.TabIndex = 166
        Me.Button48.Text = "设置"
        Me.Button48.UseVisualStyleBackColor = True
        '
        'TextBox65
        '
        Me.TextBox65.Location = New System.Drawing.Point(119, 177)
        Me.TextBox65.MaxLength = 30
        Me.TextBox65.Name = "TextBox65"
        Me.TextBox65.Size = New System.Drawing.Size(82, 23)
        Me.TextBox65.TabIndex = 165
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Enabled = False
        Me.Label87.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label87.Location = New System.Drawing.Point(6, 182)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(107, 12)
        Me.Label87.TabIndex = 164
        Me.Label87.Text = "定期上报时间间隔:"
        '
        'Button42
        '
        Me.Button42.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button42.Location = New System.Drawing.Point(208, 115)
        Me.Button42.Name = "Button42"
        Me.Button42.Size = New System.Drawing.Size(55, 28)
        Me.Button42.TabIndex = 161
        Me.Button42.Text = "读取"
        Me.Button42.UseVisualStyleBackColor = True
        '
        'Button43
        '
        Me.Button43.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button43.Location = New System.Drawing.Point(268, 115)
        Me.Button43.Name = "Button43"
        Me.Button43.Size = New System.Drawing.Size(55, 28)
        Me.Button43.TabIndex = 160
        Me.Button43.Text = "设置"
        Me.Button43.UseVisualStyleBackColor = True
        '
        'TextBox64
        '
        Me.TextBox64.Location = New System.Drawing.Point(79, 118)
        Me.TextBox64.MaxLength = 60
        Me.TextBox64.Name = "TextBox64"
        Me.TextBox64.Size = New System.Drawing.Size(123, 23)
        Me.TextBox64.TabIndex = 159
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Enabled = False
        Me.Label86.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label86.Location = New System.Drawing.Point(6, 123)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(71, 12)
        Me.Label86.TabIndex = 158
        Me.Label86.Text = "服务器域名:"
        '
        'TextBox62
        '
        Me.TextBox62.Location = New System.Drawing.Point(119, 147)
        Me.TextBox62.MaxLength = 30
        Me.TextBox62.Name = "TextBox62"
        Me.TextBox62.Size = New System.Drawing.Size(82, 23)
        Me.TextBox62.TabIndex = 157
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Enabled = False
        Me.Label85.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label85.Location = New System.Drawing.Point(6, 152)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(107, 12)
        Me.Label85.TabIndex = 156
        Me.Label85.Text = "网络离线判定时间:"
        '
        'Label66
        '
        Me.Label66.Enabled = False
        Me.Label66.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label66.Location = New System.Drawing.Point(155, 34)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(13, 13)
        Me.Label66.TabIndex = 155
        Me.Label66.Text = "·"
        '
        'CheckBox33
        '
        Me.CheckBox33.AutoSize = True
        Me.CheckBox33.Location = New System.Drawing.Point(19, 6)
        Me.CheckBox33.Name = "CheckBox33"
        Me.CheckBox33.Size = New System.Drawing.Size(124, 18)
        Me.CheckBox33.TabIndex = 91
        Me.CheckBox33.Text = "服务器 ip 地址"
        Me.CheckBox33.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button5.Location = New System.Drawing.Point(158, 58)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(79, 28)
        Me.Button5.TabIndex = 147
        Me.Button5.Text = "读取"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label67
        '
        Me.Label67.Enabled = False
        Me.Label67.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label67.Location = New System.Drawing.Point(197, 34)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(13, 13)
        Me.Label67.TabIndex = 154
        Me.Label67.Text = "·"
        '
        'Button22
        '
        Me.Button22.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button22.Location = New System.Drawing.Point(243, 58)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(79, 28)
        Me.Button22.TabIndex = 97
        Me.Button22.Text = "设置"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'TextBox35
        '
        Me.TextBox35.Enabled = False
        Me.TextBox35.Location = New System.Drawing.Point(208, 30)
        Me.TextBox35.MaxLength = 4
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.Size = New System.Drawing.Size(36, 23)
        Me.TextBox35.TabIndex = 153
        '
        'TextBox58
        '
        Me.TextBox58.Enabled = False
        Me.TextBox58.Location = New System.Drawing.Point(166, 30)
        Me.TextBox58.MaxLength = 4
        Me.TextBox58.Name = "TextBox58"
        Me.TextBox58.Size = New System.Drawing.Size(36, 23)
        Me.TextBox58.TabIndex = 152
        '
        'Label68
        '
        Me.Label68.Enabled = False
        Me.Label68.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label68.Location = New System.Drawing.Point(113, 34)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(13, 13)
        Me.Label68.TabIndex = 151
        Me.Label68.Text = "·"
        '
        'TextBox59
        '
        Me.TextBox59.Enabled = False
        Me.TextBox59.Location = New System.Drawing.Point(124, 30)
        Me.TextBox59.MaxLength = 4
        Me.TextBox59.Name = "TextBox59"
        Me.TextBox59.Size = New System.Drawing.Size(36, 23)
        Me.TextBox59.TabIndex = 150
        '
        'TextBox60
        '
        Me.TextBox60.Enabled = False
        Me.TextBox60.Location = New System.Drawing.Point(82, 30)
        Me.TextBox60.MaxLength = 4
        Me.TextBox60.Name = "TextBox60"
        Me.TextBox60.Size = New System.Drawing.Size(36, 23)
        Me.TextBox60.TabIndex = 149
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Enabled = False
        Me.Label69.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label69.Location = New System.Drawing.Point(23, 36)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(53, 12)
        Me.Label69.TabIndex = 148
        Me.Label69.Text = "服务器："
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.CheckBox32)
        Me.GroupBox16.Controls.Add(Me.Label45)
        Me.GroupBox16.Controls.Add(Me.Label46)
        Me.GroupBox16.Controls.Add(Me.TextBox44)
        Me.GroupBox16.Controls.Add(Me.TextBox45)
        Me.GroupBox16.Controls.Add(Me.Label47)
        Me.GroupBox16.Controls.Add(Me.TextBox46)
        Me.GroupBox16.Controls.Add(Me.TextBox47)
        Me.GroupBox16.Controls.Add(Me.Label55)
        Me.GroupBox16.Controls.Add(Me.Label42)
        Me.GroupBox16.Controls.Add(Me.Label43)
        Me.GroupBox16.Controls.Add(Me.TextBox40)
        Me.GroupBox16.Controls.Add(Me.TextBox41)
        Me.GroupBox16.Controls.Add(Me.Label44)
        Me.GroupBox16.Controls.Add(Me.TextBox42)
        Me.GroupBox16.Controls.Add(Me.TextBox43)
        Me.GroupBox16.Controls.Add(Me.Label39)
        Me.GroupBox16.Controls.Add(Me.Label40)
        Me.GroupBox16.Controls.Add(Me.TextBox36)
        Me.GroupBox16.Controls.Add(Me.TextBox37)
        Me.GroupBox16.Controls.Add(Me.Label41)
        Me.GroupBox16.Controls.Add(Me.TextBox38)
        Me.GroupBox16.Controls.Add(Me.TextBox39)
        Me.GroupBox16.Controls.Add(Me.Label51)
        Me.GroupBox16.Controls.Add(Me.Label48)
        Me.GroupBox16.Controls.Add(Me.TextBox50)
        Me.GroupBox16.Controls.Add(Me.TextBox51)
        Me.GroupBox16.Controls.Add(Me.Label50)
        Me.GroupBox16.Controls.Add(Me.TextBox48)
        Me.GroupBox16.Controls.Add(Me.TextBox49)
        Me.GroupBox16.Controls.Add(Me.Label38)
        Me.GroupBox16.Controls.Add(Me.Label37)
        Me.GroupBox16.Controls.Add(Me.Label36)
        Me.GroupBox16.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox16.Location = New System.Drawing.Point(3, 37)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(328, 145)
        Me.GroupBox16.TabIndex = 149
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "                        "
        '
        'CheckBox32
        '
        Me.CheckBox32.AutoSize = True
        Me.CheckBox32.Location = New System.Drawing.Point(8, 11)
        Me.CheckBox32.Name = "CheckBox32"
        Me.CheckBox32.Size = New System.Drawing.Size(152, 18)
        Me.CheckBox32.TabIndex = 90
        Me.CheckBox32.Text = "使用下面的 IP 地址"
        Me.CheckBox32.UseVisualStyleBackColor = True
        '
        'Label45
        '
        Me.Label45.Enabled = False
        Me.Label45.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label45.Location = New System.Drawing.Point(155, 122)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(13, 13)
        Me.Label45.TabIndex = 146
        Me.Label45.Text = "·"
        '
        'Label46
        '
        Me.Label46.Enabled = False
        Me.Label46.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label46.Location = New System.Drawing.Point(197, 122)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(13, 13)
        Me.Label46.TabIndex = 145
        Me.Label46.Text = "·"
        '
        'TextBox44
        '
        Me.TextBox44.Enabled = False
        Me.TextBox44.Location = New System.Drawing.Point(208, 118)
        Me.TextBox44.MaxLength = 4
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.Size = New System.Drawing.Size(36, 23)
        Me.TextBox44.TabIndex = 144
        '
        'TextBox45
        '
        Me.TextBox45.Enabled = False
        Me.TextBox45.Location = New System.Drawing.Point(166, 118)
        Me.TextBox45.MaxLength = 4
        Me.TextBox45.Name = "TextBox45"
        Me.TextBox45.Size = New System.Drawing.Size(36, 23)
        Me.TextBox45.TabIndex = 143
        '
        'Label47
        '
        Me.Label47.Enabled = False
        Me.Label47.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label47.Location = New System.Drawing.Point(113, 122)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(13, 13)
        Me.Label47.TabIndex = 142
        Me.Label47.Text = "·"
        '
        'TextBox46
        '
        Me.TextBox46.Enabled = False
        Me.TextBox46.Location = New System.Drawing.Point(124, 118)
        Me.TextBox46.MaxLength = 4
        Me.TextBox46.Name = "TextBox46"
        Me.TextBox46.Size = New System.Drawing.Size(36, 23)
        Me.TextBox46.TabIndex = 141
        '
        'TextBox47
        '
        Me.TextBox47.Enabled = False
        Me.TextBox47.Location = New System.Drawing.Point(82, 118)
        Me.TextBox47.MaxLength = 4
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.Size = New System.Drawing.Size(36, 23)
        Me.TextBox47.TabIndex = 140
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Enabled = False
        Me.Label55.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label55.Location = New System.Drawing.Point(17, 121)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(35, 12)
        Me.Label55.TabIndex = 139
        Me.Label55.Text = "DNS："
        '
        'Label42
        '
        Me.Label42.Enabled = False
        Me.Label42.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label42.Location = New System.Drawing.Point(155, 92)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(13, 13)
        Me.Label42.TabIndex = 138
        Me.Label42.Text = "·"
        '
        'Label43
        '
        Me.Label43.Enabled = False
        Me.Label43.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label43.Location = New System.Drawing.Point(197, 92)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(13, 13)
        Me.Label43.TabIndex = 137
        Me.Label43.Text = "·"
        '
        'TextBox40
        '
        Me.TextBox40.Enabled = False
        Me.TextBox40.Location = New System.Drawing.Point(208, 88)
        Me.TextBox40.MaxLength = 4
        Me.TextBox40.Name = "TextBox40"
        Me.TextBox40.Size = New System.Drawing.Size(36, 23)
        Me.TextBox40.TabIndex = 136
        '
        'TextBox41
        '
        Me.TextBox41.Enabled = False
        Me.TextBox41.Location = New System.Drawing.Point(166, 88)
        Me.TextBox41.MaxLength = 4
        Me.TextBox41.Name = "TextBox41"
        Me.TextBox41.Size = New System.Drawing.Size(36, 23)
        Me.TextBox41.TabIndex = 135
        '
        'Label44
        '
        Me.Label44.Enabled = False
        Me.Label44.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label44.Location = New System.Drawing.Point(113, 92)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(13, 13)
        Me.Label44.TabIndex = 134
        Me.Label44.Text = "·"
        '
        'TextBox42
        '
        Me.TextBox42.Enabled = False
        Me.TextBox42.Location = New System.Drawing.Point(124, 88)
        Me.TextBox42.MaxLength = 4
        Me.TextBox42.Name = "TextBox42"
        Me.TextBox42.Size = New System.Drawing.Size(36, 23)
        Me.TextBox42.TabIndex = 133
        '
        'TextBox43
        '
        Me.TextBox43.Enabled = False
        Me.TextBox43.Location = New System.Drawing.Point(82, 88)
        Me.TextBox43.MaxLength = 4
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.Size = New System.Drawing.Size(36, 23)
        Me.TextBox43.TabIndex = 132
        '
        'Label39
        '
        Me.Label39.Enabled = False
        Me.Label39.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label39.Location = New System.Drawing.Point(155, 62)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(13, 13)
        Me.Label39.TabIndex = 131
        Me.Label39.Text = "·"
        '
        'Label40
        '
        Me.Label40.Enabled = False
        Me.Label40.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label40.Location = New System.Drawing.Point(197, 62)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(13, 13)
        Me.Label40.TabIndex = 130
        Me.Label40.Text = "·"
        '
        'TextBox36
        '
        Me.TextBox36.Enabled = False
        Me.TextBox36.Location = New System.Drawing.Point(208, 58)
        Me.TextBox36.MaxLength = 4
        Me.TextBox36.Name = "TextBox36"
        Me.TextBox36.Size = New System.Drawing.Size(36, 23)
        Me.TextBox36.TabIndex = 129
        '
        'TextBox37
        '
        Me.TextBox37.Enabled = False
        Me.TextBox37.Location = New System.Drawing.Point(166, 58)
        Me.TextBox37.MaxLength = 4
        Me.TextBox37.Name = "TextBox37"
        Me.TextBox37.Size = New System.Drawing.Size(36, 23)
        Me.TextBox37.TabIndex = 128
        '
        'Label41
        '
        Me.Label41.Enabled = False
        Me.Label41.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label41.Location = New System.Drawing.Point(113, 62)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(13, 13)
        Me.Label41.TabIndex = 127
        Me.Label41.Text = "·"
        '
        'TextBox38
        '
        Me.TextBox38.Enabled = False
        Me.TextBox38.Location = New System.Drawing.Point(124, 58)
        Me.TextBox38.MaxLength = 4
        Me.TextBox38.Name = "TextBox38"
        Me.TextBox38.Size = New System.Drawing.Size(36, 23)
        Me.TextBox38.TabIndex = 126
        '
        'TextBox39
        '
        Me.TextBox39.Enabled = False
        Me.TextBox39.Location = New System.Drawing.Point(82, 58)
        Me.TextBox39.MaxLength = 4
        Me.TextBox39.Name = "TextBox39"
        Me.TextBox39.Size = New System.Drawing.Size(36, 23)
        Me.TextBox39.TabIndex = 125
        '
        'Label51
        '
        Me.Label51.Enabled = False
        Me.Label51.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label51.Location = New System.Drawing.Point(155, 32)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(13, 13)
        Me.Label51.TabIndex = 124
        Me.Label51.Text = "·"
        '
        'Label48
        '
        Me.Label48.Enabled = False
        Me.Label48.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label48.Location = New System.Drawing.Point(197, 32)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(13, 13)
        Me.Label48.TabIndex = 123
        Me.Label48.Text = "·"
        '
        'TextBox50
        '
        Me.TextBox50.Enabled = False
        Me.TextBox50.Location = New System.Drawing.Point(208, 28)
        Me.TextBox50.MaxLength = 4
        Me.TextBox50.Name = "TextBox50"
        Me.TextBox50.Size = New System.Drawing.Size(36, 23)
        Me.TextBox50.TabIndex = 122
        '
        'TextBox51
        '
        Me.TextBox51.Enabled = False
        Me.TextBox51.Location = New System.Drawing.Point(166, 28)
        Me.TextBox51.MaxLength = 4
        Me.TextBox51.Name = "TextBox51"
        Me.TextBox51.Size = New System.Drawing.Size(36, 23)
        Me.TextBox51.TabIndex = 121
        '
        'Label50
        '
        Me.Label50.Enabled = False
        Me.Label50.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label50.Location = New System.Drawing.Point(113, 32)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(13, 13)
        Me.Label50.TabIndex = 120
        Me.Label50.Text = "·"
        '
        'TextBox48
        '
        Me.TextBox48.Enabled = False
        Me.TextBox48.Location = New System.Drawing.Point(124, 28)
        Me.TextBox48.MaxLength = 4
        Me.TextBox48.Name = "TextBox48"
        Me.TextBox48.Size = New System.Drawing.Size(36, 23)
        Me.TextBox48.TabIndex = 119
        '
        'TextBox49
        '
        Me.TextBox49.Enabled = False
        Me.TextBox49.Location = New System.Drawing.Point(82, 28)
        Me.TextBox49.MaxLength = 4
        Me.TextBox49.Name = "TextBox49"
        Me.TextBox49.Size = New System.Drawing.Size(36, 23)
        Me.TextBox49.TabIndex = 118
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Enabled = False
        Me.Label38.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label38.Location = New System.Drawing.Point(17, 91)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(65, 12)
        Me.Label38.TabIndex = 2
        Me.Label38.Text = "默认网关："
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Enabled = False
        Me.Label37.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label37.Location = New System.Drawing.Point(17, 61)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(65, 12)
        Me.Label37.TabIndex = 1
        Me.Label37.Text = "子网掩码："
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Enabled = False
        Me.Label36.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label36.Location = New System.Drawing.Point(17, 31)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(59, 12)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "IP 地址："
        '
        'CheckBox31
        '
        Me.CheckBox31.AutoSize = True
        Me.CheckBox31.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBox31.Location = New System.Drawing.Point(3, 19)
        Me.CheckBox31.Name = "CheckBox31"
        Me.CheckBox31.Size = New System.Drawing.Size(328, 18)
        Me.CheckBox31.TabIndex = 92
        Me.CheckBox31.Text = "DHCP 使能"
        Me.CheckBox31.UseVisualStyleBackColor = True
        '
        'SplitContainer19
        '
        Me.SplitContainer19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer19.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer19.Name = "SplitContainer19"
        '
        'SplitContainer19.Panel1
        '
        Me.SplitContainer19.Panel1.Controls.Add(Me.GroupBox17)
        '
        'SplitContainer19.Panel2
        '
        Me.SplitContainer19.Panel2.Controls.Add(Me.SplitContainer20)
        Me.SplitContainer19.Size = New System.Drawing.Size(644, 404)
        Me.SplitContainer19.SplitterDistance = 364
        Me.SplitContainer19.TabIndex = 0
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.GroupBox21)
        Me.GroupBox17.Controls.Add(Me.ComboBox10)
        Me.GroupBox17.Controls.Add(Me.Label65)
        Me.GroupBox17.Controls.Add(Me.TabControl4)
        Me.GroupBox17.Controls.Add(Me.Button19)
        Me.GroupBox17.Controls.Add(Me.BtnSetMQTT)
        Me.GroupBox17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox17.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(364, 404)
        Me.GroupBox17.TabIndex = 97
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "MQTT"
        '
        'ComboBox10
        '
        Me.ComboBox10.FormattingEnabled = True
        Me.ComboBox10.Location = New System.Drawing.Point(81, 29)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(178, 22)
        Me.ComboBox10.TabIndex = 151
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(25, 33)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(35, 14)
        Me.Label65.TabIndex = 150
        Me.Label65.Text = "MQTT"
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage13)
        Me.TabControl4.Controls.Add(Me.TabPage14)
        Me.TabControl4.Location = New System.Drawing.Point(0, 57)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(340, 237)
        Me.TabControl4.TabIndex = 148
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.CheckBox8)
        Me.TabPage13.Controls.Add(Me.NumericUpDown1)
        Me.TabPage13.Controls.Add(Me.CheckBox9)
        Me.TabPage13.Controls.Add(Me.CheckBox10)
        Me.TabPage13.Controls.Add(Me.CheckBox14)
        Me.TabPage13.Controls.Add(Me.CheckBox13)
        Me.TabPage13.Controls.Add(Me.CheckBox11)
        Me.TabPage13.Controls.Add(Me.TextBox28)
        Me.TabPage13.Controls.Add(Me.TextBox31)
        Me.TabPage13.Controls.Add(Me.TextBox33)
        Me.TabPage13.Controls.Add(Me.TextBox34)
        Me.TabPage13.Controls.Add(Me.TextBox32)
        Me.TabPage13.Location = New System.Drawing.Point(4, 24)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage13.Size = New System.Drawing.Size(332, 209)
        Me.TabPage13.TabIndex = 0
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox8.Location = New System.Drawing.Point(6, 17)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(108, 16)
        Me.CheckBox8.TabIndex = 98
        Me.CheckBox8.Text = "阿里云产品密钥"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.NumericUpDown1.Location = New System.Drawing.Point(117, 161)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(207, 21)
        Me.NumericUpDown1.TabIndex = 148
        Me.NumericUpDown1.Value = New Decimal(New Integer() {120, 0, 0, 0})
        '
        'CheckBox9
        '
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox9.Location = New System.Drawing.Point(6, 45)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(108, 16)
        Me.CheckBox9.TabIndex = 99
        Me.CheckBox9.Text = "阿里云设备名称"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox10.Location = New System.Drawing.Point(6, 74)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(108, 16)
        Me.CheckBox10.TabIndex = 100
        Me.CheckBox10.Text = "阿里云设备秘钥"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox14.Location = New System.Drawing.Point(6, 102)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(108, 16)
        Me.CheckBox14.TabIndex = 101
        Me.CheckBox14.Text = "阿里云发布会话"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox13.Location = New System.Drawing.Point(6, 130)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(108, 16)
        Me.CheckBox13.TabIndex = 102
        Me.CheckBox13.Text = "阿里云订阅会话"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox11.Location = New System.Drawing.Point(6, 162)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(90, 16)
        Me.CheckBox11.TabIndex = 103
        Me.CheckBox11.Text = "在线时间(s)"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'TextBox28
        '
        Me.TextBox28.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox28.Location = New System.Drawing.Point(117, 15)
        Me.TextBox28.MaxLength = 11
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(207, 21)
        Me.TextBox28.TabIndex = 110
        '
        'TextBox31
        '
        Me.TextBox31.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox31.Location = New System.Drawing.Point(117, 43)
        Me.TextBox31.MaxLength = 64
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(207, 21)
        Me.TextBox31.TabIndex = 111
        '
        'TextBox33
        '
        Me.TextBox33.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox33.Location = New System.Drawing.Point(117, 99)
        Me.TextBox33.MaxLength = 64
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.Size = New System.Drawing.Size(207, 21)
        Me.TextBox33.TabIndex = 112
        '
        'TextBox34
        '
        Me.TextBox34.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox34.Location = New System.Drawing.Point(117, 127)
        Me.TextBox34.MaxLength = 64
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.Size = New System.Drawing.Size(207, 21)
        Me.TextBox34.TabIndex = 114
        '
        'TextBox32
        '
        Me.TextBox32.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox32.Location = New System.Drawing.Point(117, 71)
        Me.TextBox32.MaxLength = 32
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(207, 21)
        Me.TextBox32.TabIndex = 113
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.CheckBox22)
        Me.TabPage14.Controls.Add(Me.CheckBox17)
        Me.TabPage14.Controls.Add(Me.TextBox57)
        Me.TabPage14.Controls.Add(Me.CheckBox15)
        Me.TabPage14.Controls.Add(Me.TextBox56)
        Me.TabPage14.Controls.Add(Me.CheckBox29)
        Me.TabPage14.Controls.Add(Me.TextBox55)
        Me.TabPage14.Controls.Add(Me.CheckBox28)
        Me.TabPage14.Controls.Add(Me.TextBox54)
        Me.TabPage14.Controls.Add(Me.CheckBox27)
        Me.TabPage14.Controls.Add(Me.TextBox53)
        Me.TabPage14.Controls.Add(Me.TextBox52)
        Me.TabPage14.Location = New System.Drawing.Point(4, 24)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage14.Size = New System.Drawing.Size(332, 209)
        Me.TabPage14.TabIndex = 1
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'CheckBox22
        '
        Me.CheckBox22.AutoSize = True
        Me.CheckBox22.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox22.Location = New System.Drawing.Point(12, 13)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox22.TabIndex = 104
        Me.CheckBox22.Text = "发布会话"
        Me.CheckBox22.UseVisualStyleBackColor = True
        '
        'CheckBox17
        '
        Me.CheckBox17.AutoSize = True
        Me.CheckBox17.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox17.Location = New System.Drawing.Point(12, 43)
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox17.TabIndex = 105
        Me.CheckBox17.Text = "订阅会话"
        Me.CheckBox17.UseVisualStyleBackColor = True
        '
        'TextBox57
        '
        Me.TextBox57.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox57.Location = New System.Drawing.Point(89, 161)
        Me.TextBox57.MaxLength = 64
        Me.TextBox57.Name = "TextBox57"
        Me.TextBox57.Size = New System.Drawing.Size(207, 21)
        Me.TextBox57.TabIndex = 120
        '
        'CheckBox15
        '
        Me.CheckBox15.AutoSize = True
        Me.CheckBox15.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox15.Location = New System.Drawing.Point(12, 73)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(48, 16)
        Me.CheckBox15.TabIndex = 106
        Me.CheckBox15.Text = "域名"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'TextBox56
        '
        Me.TextBox56.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox56.Location = New System.Drawing.Point(89, 131)
        Me.TextBox56.MaxLength = 64
        Me.TextBox56.Name = "TextBox56"
        Me.TextBox56.Size = New System.Drawing.Size(207, 21)
        Me.TextBox56.TabIndex = 119
        '
        'CheckBox29
        '
        Me.CheckBox29.AutoSize = True
        Me.CheckBox29.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox29.Location = New System.Drawing.Point(12, 103)
        Me.CheckBox29.Name = "CheckBox29"
        Me.CheckBox29.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox29.TabIndex = 107
        Me.CheckBox29.Text = "客户端ID"
        Me.CheckBox29.UseVisualStyleBackColor = True
        '
        'TextBox55
        '
        Me.TextBox55.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox55.Location = New System.Drawing.Point(89, 101)
        Me.TextBox55.MaxLength = 64
        Me.TextBox55.Name = "TextBox55"
        Me.TextBox55.Size = New System.Drawing.Size(207, 21)
        Me.TextBox55.TabIndex = 119
        '
        'CheckBox28
        '
        Me.CheckBox28.AutoSize = True
        Me.CheckBox28.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox28.Location = New System.Drawing.Point(12, 133)
        Me.CheckBox28.Name = "CheckBox28"
        Me.CheckBox28.Size = New System.Drawing.Size(60, 16)
        Me.CheckBox28.TabIndex = 108
        Me.CheckBox28.Text = "用户名"
        Me.CheckBox28.UseVisualStyleBackColor = True
        '
        'TextBox54
        '
        Me.TextBox54.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox54.Location = New System.Drawing.Point(89, 71)
        Me.TextBox54.MaxLength = 64
        Me.TextBox54.Name = "TextBox54"
        Me.TextBox54.Size = New System.Drawing.Size(207, 21)
        Me.TextBox54.TabIndex = 118
        '
        'CheckBox27
        '
        Me.CheckBox27.AutoSize = True
        Me.CheckBox27.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox27.Location = New System.Drawing.Point(12, 163)
        Me.CheckBox27.Name = "CheckBox27"
        Me.CheckBox27.Size = New System.Drawing.Size(48, 16)
        Me.CheckBox27.TabIndex = 109
        Me.CheckBox27.Text = "密码"
        Me.CheckBox27.UseVisualStyleBackColor = True
        '
        'TextBox53
        '
        Me.TextBox53.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox53.Location = New System.Drawing.Point(89, 41)
        Me.TextBox53.MaxLength = 64
        Me.TextBox53.Name = "TextBox53"
        Me.TextBox53.Size = New System.Drawing.Size(207, 21)
        Me.TextBox53.TabIndex = 117
        '
        'TextBox52
        '
        Me.TextBox52.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox52.Location = New System.Drawing.Point(89, 11)
        Me.TextBox52.MaxLength = 64
        Me.TextBox52.Name = "TextBox52"
        Me.TextBox52.Size = New System.Drawing.Size(207, 21)
        Me.TextBox52.TabIndex = 116
        '
        'Button19
        '
        Me.Button19.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button19.Location = New System.Drawing.Point(165, 294)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(79, 28)
        Me.Button19.TabIndex = 149
        Me.Button19.Text = "读取"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'BtnSetMQTT
        '
        Me.BtnSetMQTT.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSetMQTT.Location = New System.Drawing.Point(249, 294)
        Me.BtnSetMQTT.Name = "BtnSetMQTT"
        Me.BtnSetMQTT.Size = New System.Drawing.Size(79, 28)
        Me.BtnSetMQTT.TabIndex = 147
        Me.BtnSetMQTT.Text = "设置"
        Me.BtnSetMQTT.UseVisualStyleBackColor = True
        '
        'SplitContainer20
        '
        Me.SplitContainer20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer20.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer20.Name = "SplitContainer20"
        Me.SplitContainer20.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer20.Panel1
        '
        Me.SplitContainer20.Panel1.Controls.Add(Me.GroupBox14)
        '
        'SplitContainer20.Panel2
        '
        Me.SplitContainer20.Panel2.Controls.Add(Me.GroupBox12)
        Me.SplitContainer20.Size = New System.Drawing.Size(276, 404)
        Me.SplitContainer20.SplitterDistance = 107
        Me.SplitContainer20.TabIndex = 95
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.CheckBox26)
        Me.GroupBox14.Controls.Add(Me.CheckBox7)
        Me.GroupBox14.Controls.Add(Me.CheckBox25)
        Me.GroupBox14.Controls.Add(Me.CheckBox23)
        Me.GroupBox14.Controls.Add(Me.CheckBox24)
        Me.GroupBox14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox14.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(276, 107)
        Me.GroupBox14.TabIndex = 94
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "串口打印信息"
        '
        'CheckBox26
        '
        Me.CheckBox26.AutoSize = True
        Me.CheckBox26.Location = New System.Drawing.Point(31, 20)
        Me.CheckBox26.Name = "CheckBox26"
        Me.CheckBox26.Size = New System.Drawing.Size(82, 18)
        Me.CheckBox26.TabIndex = 89
        Me.CheckBox26.Text = "系统信息"
        Me.CheckBox26.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(133, 44)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(82, 18)
        Me.CheckBox7.TabIndex = 93
        Me.CheckBox7.Text = "临时信息"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox25
        '
        Me.CheckBox25.AutoSize = True
        Me.CheckBox25.Location = New System.Drawing.Point(31, 44)
        Me.CheckBox25.Name = "CheckBox25"
        Me.CheckBox25.Size = New System.Drawing.Size(82, 18)
        Me.CheckBox25.TabIndex = 90
        Me.CheckBox25.Text = "网络信息"
        Me.CheckBox25.UseVisualStyleBackColor = True
        '
        'CheckBox23
        '
        Me.CheckBox23.AutoSize = True
        Me.CheckBox23.Location = New System.Drawing.Point(133, 18)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.Size = New System.Drawing.Size(82, 18)
        Me.CheckBox23.TabIndex = 92
        Me.CheckBox23.Text = "逻辑信息"
        Me.CheckBox23.UseVisualStyleBackColor = True
        '
        'CheckBox24
        '
        Me.CheckBox24.AutoSize = True
        Me.CheckBox24.Location = New System.Drawing.Point(31, 68)
        Me.CheckBox24.Name = "CheckBox24"
        Me.CheckBox24.Size = New System.Drawing.Size(82, 18)
        Me.CheckBox24.TabIndex = 91
        Me.CheckBox24.Text = "设备信息"
        Me.CheckBox24.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.CheckBox35)
        Me.GroupBox12.Controls.Add(Me.CheckBox34)
        Me.GroupBox12.Controls.Add(Me.Button31)
        Me.GroupBox12.Controls.Add(Me.Button30)
        Me.GroupBox12.Controls.Add(Me.Label56)
        Me.GroupBox12.Controls.Add(Me.Label57)
        Me.GroupBox12.Controls.Add(Me.Label58)
        Me.GroupBox12.Controls.Add(Me.Label59)
        Me.GroupBox12.Controls.Add(Me.ComboBox8)
        Me.GroupBox12.Controls.Add(Me.ComboBox9)
        Me.GroupBox12.Controls.Add(Me.Label63)
        Me.GroupBox12.Controls.Add(Me.Label64)
        Me.GroupBox12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox12.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(276, 293)
        Me.GroupBox12.TabIndex = 95
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "设置核心参数"
        '
        'CheckBox35
        '
        Me.CheckBox35.AutoSize = True
        Me.CheckBox35.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox35.Location = New System.Drawing.Point(89, 89)
        Me.CheckBox35.Name = "CheckBox35"
        Me.CheckBox35.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox35.TabIndex = 150
        Me.CheckBox35.UseVisualStyleBackColor = True
        '
        'CheckBox34
        '
        Me.CheckBox34.AutoSize = True
        Me.CheckBox34.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox34.Location = New System.Drawing.Point(89, 45)
        Me.CheckBox34.Name = "CheckBox34"
        Me.CheckBox34.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox34.TabIndex = 149
        Me.CheckBox34.UseVisualStyleBackColor = True
        '
        'Button31
        '
        Me.Button31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button31.Location = New System.Drawing.Point(148, 196)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(78, 28)
        Me.Button31.TabIndex = 30
        Me.Button31.Text = "设置参数"
        Me.Button31.UseVisualStyleBackColor = True
        '
        'Button30
        '
        Me.Button30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button30.Location = New System.Drawing.Point(63, 196)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(79, 28)
        Me.Button30.TabIndex = 31
        Me.Button30.Text = "读取参数"
        Me.Button30.UseVisualStyleBackColor = True
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(104, 164)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(35, 14)
        Me.Label56.TabIndex = 29
        Me.Label56.Text = "XXXX"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(13, 149)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(63, 14)
        Me.Label57.TabIndex = 28
        Me.Label57.Text = "主板型号"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(104, 128)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(35, 14)
        Me.Label58.TabIndex = 27
        Me.Label58.Text = "XXXX"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(13, 108)
    End Sub

End Class
