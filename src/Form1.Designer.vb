<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.R2022 = New System.Windows.Forms.RadioButton()
        Me.R2019 = New System.Windows.Forms.RadioButton()
        Me.R2017 = New System.Windows.Forms.RadioButton()
        Me.R2016 = New System.Windows.Forms.RadioButton()
        Me.R2012 = New System.Windows.Forms.RadioButton()
        Me.state = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(217, 178)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(190, 63)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "创建实例名并写入配置"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.R2022)
        Me.GroupBox1.Controls.Add(Me.R2019)
        Me.GroupBox1.Controls.Add(Me.R2017)
        Me.GroupBox1.Controls.Add(Me.R2016)
        Me.GroupBox1.Controls.Add(Me.R2012)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(403, 112)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'R2022
        '
        Me.R2022.AutoSize = True
        Me.R2022.Enabled = False
        Me.R2022.Location = New System.Drawing.Point(143, 60)
        Me.R2022.Name = "R2022"
        Me.R2022.Size = New System.Drawing.Size(90, 19)
        Me.R2022.TabIndex = 4
        Me.R2022.Text = "2022版本"
        Me.R2022.UseVisualStyleBackColor = True
        '
        'R2019
        '
        Me.R2019.AutoSize = True
        Me.R2019.Enabled = False
        Me.R2019.Location = New System.Drawing.Point(13, 60)
        Me.R2019.Name = "R2019"
        Me.R2019.Size = New System.Drawing.Size(90, 19)
        Me.R2019.TabIndex = 3
        Me.R2019.Text = "2019版本"
        Me.R2019.UseVisualStyleBackColor = True
        '
        'R2017
        '
        Me.R2017.AutoSize = True
        Me.R2017.Enabled = False
        Me.R2017.Location = New System.Drawing.Point(273, 24)
        Me.R2017.Name = "R2017"
        Me.R2017.Size = New System.Drawing.Size(90, 19)
        Me.R2017.TabIndex = 2
        Me.R2017.Text = "2017版本"
        Me.R2017.UseVisualStyleBackColor = True
        '
        'R2016
        '
        Me.R2016.AutoSize = True
        Me.R2016.Enabled = False
        Me.R2016.Location = New System.Drawing.Point(143, 24)
        Me.R2016.Name = "R2016"
        Me.R2016.Size = New System.Drawing.Size(90, 19)
        Me.R2016.TabIndex = 1
        Me.R2016.Text = "2016版本"
        Me.R2016.UseVisualStyleBackColor = True
        '
        'R2012
        '
        Me.R2012.AutoSize = True
        Me.R2012.Checked = True
        Me.R2012.Enabled = False
        Me.R2012.Location = New System.Drawing.Point(13, 24)
        Me.R2012.Name = "R2012"
        Me.R2012.Size = New System.Drawing.Size(90, 19)
        Me.R2012.TabIndex = 0
        Me.R2012.TabStop = True
        Me.R2012.Text = "2012版本"
        Me.R2012.UseVisualStyleBackColor = True
        '
        'state
        '
        Me.state.AutoSize = True
        Me.state.Location = New System.Drawing.Point(12, 139)
        Me.state.Name = "state"
        Me.state.Size = New System.Drawing.Size(0, 15)
        Me.state.TabIndex = 3
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(19, 178)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(190, 63)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "查看所有实例名"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(428, 274)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.state)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SQLLocalDB实例创建1.0"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button1 As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents R2022 As RadioButton
    Friend WithEvents R2019 As RadioButton
    Friend WithEvents R2017 As RadioButton
    Friend WithEvents R2016 As RadioButton
    Friend WithEvents R2012 As RadioButton
    Friend WithEvents state As Label
    Friend WithEvents Button2 As Button
End Class
