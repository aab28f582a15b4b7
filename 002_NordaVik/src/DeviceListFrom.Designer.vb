<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeviceListFrom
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Table_Grid1 = New FlexCell.Grid()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Font = New System.Drawing.Font("宋体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(442, 26)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "设备列表"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Table_Grid1
        '
        Me.Table_Grid1.CheckedImage = Nothing
        Me.Table_Grid1.Cols = 3
        Me.Table_Grid1.DefaultFont = New System.Drawing.Font("宋体", 9.0!)
        Me.Table_Grid1.DisplayRowNumber = True
        Me.Table_Grid1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Table_Grid1.ExtendLastCol = True
        Me.Table_Grid1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Table_Grid1.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Table_Grid1.Location = New System.Drawing.Point(0, 26)
        Me.Table_Grid1.Name = "Table_Grid1"
        Me.Table_Grid1.Size = New System.Drawing.Size(442, 433)
        Me.Table_Grid1.TabIndex = 28
        Me.Table_Grid1.UncheckedImage = Nothing
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(152, 465)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(142, 42)
        Me.Button3.TabIndex = 30
        Me.Button3.Text = "删除设备"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(300, 465)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(142, 42)
        Me.Button2.TabIndex = 29
        Me.Button2.Text = "完成"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'DeviceListFrom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(442, 519)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Table_Grid1)
        Me.Controls.Add(Me.Label4)
        Me.Name = "DeviceListFrom"
        Me.Text = "DeviceListFrom"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents Table_Grid1 As FlexCell.Grid
    Friend WithEvents Button3 As Windows.Forms.Button
    Friend WithEvents Button2 As Windows.Forms.Button
End Class
