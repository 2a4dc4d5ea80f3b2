<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormXjtable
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

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Texbm = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Texzd = New System.Windows.Forms.TextBox()
        Me.Comlx = New System.Windows.Forms.ComboBox()
        Me.Butadd = New System.Windows.Forms.Button()
        Me.Butdel = New System.Windows.Forms.Button()
        Me.Lstzd = New System.Windows.Forms.ListView()
        Me.Butok = New System.Windows.Forms.Button()
        Me.Butcancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.Text = "报名表名："
        '
        'Texbm
        '
        Me.Texbm.Location = New System.Drawing.Point(83, 12)
        Me.Texbm.Name = "Texbm"
        Me.Texbm.Size = New System.Drawing.Size(233, 21)
        Me.Texbm.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.Text = "字段名："
        '
        'Texzd
        '
        Me.Texzd.Location = New System.Drawing.Point(83, 42)
        Me.Texzd.Name = "Texzd"
        Me.Texzd.Size = New System.Drawing.Size(140, 21)
        Me.Texzd.TabIndex = 1
        '
        'Comlx
        '
        Me.Comlx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Comlx.Items.AddRange(New Object() {"文本", "数字", "日期"})
        Me.Comlx.Location = New System.Drawing.Point(229, 42)
        Me.Comlx.Name = "Comlx"
        Me.Comlx.Size = New System.Drawing.Size(87, 20)
        Me.Comlx.TabIndex = 2
        '
        'Butadd
        '
        Me.Butadd.Location = New System.Drawing.Point(83, 70)
        Me.Butadd.Name = "Butadd"
        Me.Butadd.Size = New System.Drawing.Size(73, 22)
        Me.Butadd.TabIndex = 3
        Me.Butadd.Text = "添加"
        Me.Butadd.UseVisualStyleBackColor = True
        '
        'Butdel
        '
        Me.Butdel.Location = New System.Drawing.Point(162, 70)
        Me.Butdel.Name = "Butdel"
        Me.Butdel.Size = New System.Drawing.Size(73, 22)
        Me.Butdel.TabIndex = 4
        Me.Butdel.Text = "删除"
        Me.Butdel.UseVisualStyleBackColor = True
        '
        'Lstzd
        '
        Me.Lstzd.Columns.Add("字段名", 150)
        Me.Lstzd.Columns.Add("类型", 80)
        Me.Lstzd.FullRowSelect = True
        Me.Lstzd.HideSelection = False
        Me.Lstzd.Location = New System.Drawing.Point(83, 98)
        Me.Lstzd.Name = "Lstzd"
        Me.Lstzd.Size = New System.Drawing.Size(233, 150)
        Me.Lstzd.TabIndex = 5
        Me.Lstzd.View = System.Windows.Forms.View.Details
        '
        'Butok
        '
        Me.Butok.Location = New System.Drawing.Point(162, 258)
        Me.Butok.Name = "Butok"
        Me.Butok.Size = New System.Drawing.Size(73, 22)
        Me.Butok.TabIndex = 6
        Me.Butok.Text = "确定"
        Me.Butok.UseVisualStyleBackColor = True
        '
        'Butcancel
        '
        Me.Butcancel.Location = New System.Drawing.Point(243, 258)
        Me.Butcancel.Name = "Butcancel"
        Me.Butcancel.Size = New System.Drawing.Size(73, 22)
        Me.Butcancel.TabIndex = 7
        Me.Butcancel.Text = "取消"
        Me.Butcancel.UseVisualStyleBackColor = True
        '
        'FormXjtable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Butcancel
        Me.ClientSize = New System.Drawing.Size(330, 292)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Texbm)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Texzd)
        Me.Controls.Add(Me.Comlx)
        Me.Controls.Add(Me.Butadd)
        Me.Controls.Add(Me.Butdel)
        Me.Controls.Add(Me.Lstzd)
        Me.Controls.Add(Me.Butok)
        Me.Controls.Add(Me.Butcancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormXjtable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "新建报名表"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Texbm As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Texzd As System.Windows.Forms.TextBox
    Friend WithEvents Comlx As System.Windows.Forms.ComboBox
    Friend WithEvents Butadd As System.Windows.Forms.Button
    Friend WithEvents Butdel As System.Windows.Forms.Button
    Friend WithEvents Lstzd As System.Windows.Forms.ListView
    Friend WithEvents Butok As System.Windows.Forms.Button
    Friend WithEvents Butcancel As System.Windows.Forms.Button
End Class
