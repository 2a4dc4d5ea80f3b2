<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Aboutform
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
        Me.Labtitle = New System.Windows.Forms.Label()
        Me.Labver = New System.Windows.Forms.Label()
        Me.Labcopy = New System.Windows.Forms.Label()
        Me.Butok = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Labtitle
        '
        Me.Labtitle.AutoSize = True
        Me.Labtitle.Location = New System.Drawing.Point(24, 20)
        Me.Labtitle.Name = "Labtitle"
        '
        'Labver
        '
        Me.Labver.AutoSize = True
        Me.Labver.Location = New System.Drawing.Point(24, 48)
        Me.Labver.Name = "Labver"
        '
        'Labcopy
        '
        Me.Labcopy.AutoSize = True
        Me.Labcopy.Location = New System.Drawing.Point(24, 76)
        Me.Labcopy.Name = "Labcopy"
        '
        'Butok
        '
        Me.Butok.Location = New System.Drawing.Point(180, 108)
        Me.Butok.Name = "Butok"
        Me.Butok.Size = New System.Drawing.Size(79, 22)
        Me.Butok.TabIndex = 0
        Me.Butok.Text = "确定"
        Me.Butok.UseVisualStyleBackColor = True
        '
        'Aboutform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(280, 146)
        Me.Controls.Add(Me.Butok)
        Me.Controls.Add(Me.Labcopy)
        Me.Controls.Add(Me.Labver)
        Me.Controls.Add(Me.Labtitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Aboutform"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Labtitle As System.Windows.Forms.Label
    Friend WithEvents Labver As System.Windows.Forms.Label
    Friend WithEvents Labcopy As System.Windows.Forms.Label
    Friend WithEvents Butok As System.Windows.Forms.Button
End Class
