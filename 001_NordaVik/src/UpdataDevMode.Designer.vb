<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdataDevMode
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CboModelType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtModelFile = New System.Windows.Forms.TextBox()
        Me.BtnBrowse = New System.Windows.Forms.Button()
        Me.BtnUpload = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "模型类型:"
        '
        'CboModelType
        '
        Me.CboModelType.Items.AddRange(New Object() {"485Model", "RCUModel", "BaseModel"})
        Me.CboModelType.Location = New System.Drawing.Point(90, 20)
        Me.CboModelType.Name = "CboModelType"
        Me.CboModelType.Size = New System.Drawing.Size(180, 20)
        Me.CboModelType.TabIndex = 1
        Me.CboModelType.Text = "485Model"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "模型文件:"
        '
        'TxtModelFile
        '
        Me.TxtModelFile.Location = New System.Drawing.Point(90, 55)
        Me.TxtModelFile.Name = "TxtModelFile"
        Me.TxtModelFile.ReadOnly = True
        Me.TxtModelFile.Size = New System.Drawing.Size(260, 21)
        Me.TxtModelFile.TabIndex = 3
        '
        'BtnBrowse
        '
        Me.BtnBrowse.Location = New System.Drawing.Point(360, 54)
        Me.BtnBrowse.Name = "BtnBrowse"
        Me.BtnBrowse.Size = New System.Drawing.Size(60, 23)
        Me.BtnBrowse.TabIndex = 4
        Me.BtnBrowse.Text = "浏览"
        Me.BtnBrowse.UseVisualStyleBackColor = True
        '
        'BtnUpload
        '
        Me.BtnUpload.Location = New System.Drawing.Point(90, 95)
        Me.BtnUpload.Name = "BtnUpload"
        Me.BtnUpload.Size = New System.Drawing.Size(100, 23)
        Me.BtnUpload.TabIndex = 5
        Me.BtnUpload.Text = "上传模型"
        Me.BtnUpload.UseVisualStyleBackColor = True
        '
        'UpdataDevMode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 140)
        Me.Controls.Add(Me.BtnUpload)
        Me.Controls.Add(Me.BtnBrowse)
        Me.Controls.Add(Me.TxtModelFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CboModelType)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UpdataDevMode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "更新模型"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents CboModelType As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TxtModelFile As TextBox
    Friend WithEvents BtnBrowse As Button
    Friend WithEvents BtnUpload As Button
End Class
