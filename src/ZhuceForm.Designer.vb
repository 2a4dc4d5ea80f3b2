<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ZhuceForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Texjqm = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Texzcm = New System.Windows.Forms.TextBox()
        Me.Butzc = New System.Windows.Forms.Button()
        Me.Butclose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "机器码："
        '
        'Texjqm
        '
        Me.Texjqm.Location = New System.Drawing.Point(80, 20)
        Me.Texjqm.Name = "Texjqm"
        Me.Texjqm.ReadOnly = True
        Me.Texjqm.Size = New System.Drawing.Size(200, 21)
        Me.Texjqm.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "注册码："
        '
        'Texzcm
        '
        Me.Texzcm.Location = New System.Drawing.Point(80, 56)
        Me.Texzcm.Name = "Texzcm"
        Me.Texzcm.Size = New System.Drawing.Size(200, 21)
        Me.Texzcm.TabIndex = 1
        '
        'Butzc
        '
        Me.Butzc.Location = New System.Drawing.Point(80, 96)
        Me.Butzc.Name = "Butzc"
        Me.Butzc.Size = New System.Drawing.Size(79, 22)
        Me.Butzc.TabIndex = 2
        Me.Butzc.Text = "注册"
        Me.Butzc.UseVisualStyleBackColor = True
        '
        'Butclose
        '
        Me.Butclose.Location = New System.Drawing.Point(201, 96)
        Me.Butclose.Name = "Butclose"
        Me.Butclose.Size = New System.Drawing.Size(79, 22)
        Me.Butclose.TabIndex = 3
        Me.Butclose.Text = "关闭"
        Me.Butclose.UseVisualStyleBackColor = True
        '
        'ZhuceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 140)
        Me.Controls.Add(Me.Butclose)
        Me.Controls.Add(Me.Butzc)
        Me.Controls.Add(Me.Texzcm)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Texjqm)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ZhuceForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "注册"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Texjqm As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Texzcm As System.Windows.Forms.TextBox
    Friend WithEvents Butzc As System.Windows.Forms.Button
    Friend WithEvents Butclose As System.Windows.Forms.Button
End Class
