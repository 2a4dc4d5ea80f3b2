<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formcard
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
        Me.Grolr = New System.Windows.Forms.GroupBox()
        Me.StateLabel = New System.Windows.Forms.Label()
        Me.ComExpire = New System.Windows.Forms.ComboBox()
        Me.ComExpire1 = New System.Windows.Forms.ComboBox()
        Me.ComAgency = New System.Windows.Forms.ComboBox()
        Me.ComCode = New System.Windows.Forms.ComboBox()
        Me.ComAddr = New System.Windows.Forms.ComboBox()
        Me.ComBirthYear = New System.Windows.Forms.ComboBox()
        Me.ComFolk = New System.Windows.Forms.ComboBox()
        Me.ComSex = New System.Windows.Forms.ComboBox()
        Me.ComName = New System.Windows.Forms.ComboBox()
        Me.Pic = New System.Windows.Forms.PictureBox()
        Me.AddrBox = New System.Windows.Forms.TextBox()
        Me.FolkBox = New System.Windows.Forms.TextBox()
        Me.BirthYearBox = New System.Windows.Forms.TextBox()
        Me.ExpireBox2 = New System.Windows.Forms.TextBox()
        Me.ExpireBox1 = New System.Windows.Forms.TextBox()
        Me.AgencyBox = New System.Windows.Forms.TextBox()
        Me.CodeBox = New System.Windows.Forms.TextBox()
        Me.SexBox = New System.Windows.Forms.TextBox()
        Me.NameBox = New System.Windows.Forms.TextBox()
        Me.ExpireLabel2 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.InitCommand = New System.Windows.Forms.Button()
        Me.Butcardlr = New System.Windows.Forms.Button()
        Me.Butlrsz = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Grolr.SuspendLayout()
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grolr
        '
        Me.Grolr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Grolr.BackColor = System.Drawing.Color.Transparent
        Me.Grolr.Controls.Add(Me.Label11)
        Me.Grolr.Controls.Add(Me.Label10)
        Me.Grolr.Controls.Add(Me.Label9)
        Me.Grolr.Controls.Add(Me.Label8)
        Me.Grolr.Controls.Add(Me.Label7)
        Me.Grolr.Controls.Add(Me.Label6)
        Me.Grolr.Controls.Add(Me.Label5)
        Me.Grolr.Controls.Add(Me.Label4)
        Me.Grolr.Controls.Add(Me.Label3)
        Me.Grolr.Controls.Add(Me.Label2)
        Me.Grolr.Controls.Add(Me.Label1)
        Me.Grolr.Controls.Add(Me.StateLabel)
        Me.Grolr.Controls.Add(Me.ComExpire)
        Me.Grolr.Controls.Add(Me.ComExpire1)
        Me.Grolr.Controls.Add(Me.ComAgency)
        Me.Grolr.Controls.Add(Me.ComCode)
        Me.Grolr.Controls.Add(Me.ComAddr)
        Me.Grolr.Controls.Add(Me.ComBirthYear)
        Me.Grolr.Controls.Add(Me.ComFolk)
        Me.Grolr.Controls.Add(Me.ComSex)
        Me.Grolr.Controls.Add(Me.ComName)
        Me.Grolr.Controls.Add(Me.Pic)
        Me.Grolr.Controls.Add(Me.AddrBox)
        Me.Grolr.Controls.Add(Me.FolkBox)
        Me.Grolr.Controls.Add(Me.BirthYearBox)
        Me.Grolr.Controls.Add(Me.ExpireBox2)
        Me.Grolr.Controls.Add(Me.ExpireBox1)
        Me.Grolr.Controls.Add(Me.AgencyBox)
        Me.Grolr.Controls.Add(Me.CodeBox)
        Me.Grolr.Controls.Add(Me.SexBox)
        Me.Grolr.Controls.Add(Me.NameBox)
        Me.Grolr.Controls.Add(Me.ExpireLabel2)
        Me.Grolr.Controls.Add(Me.Label22)
        Me.Grolr.Controls.Add(Me.Label14)
        Me.Grolr.Controls.Add(Me.Label15)
        Me.Grolr.Controls.Add(Me.Label16)
        Me.Grolr.Controls.Add(Me.Label17)
        Me.Grolr.Controls.Add(Me.Label18)
        Me.Grolr.Controls.Add(Me.Label19)
        Me.Grolr.Controls.Add(Me.Label20)
        Me.Grolr.Controls.Add(Me.Label21)
        Me.Grolr.Location = New System.Drawing.Point(3, 3)
        Me.Grolr.Name = "Grolr"
        Me.Grolr.Size = New System.Drawing.Size(455, 289)
        Me.Grolr.TabIndex = 5
        Me.Grolr.TabStop = False
        Me.Grolr.Text = "读身份证"
        '
        'StateLabel
        '
        Me.StateLabel.AutoSize = True
        Me.StateLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.StateLabel.Location = New System.Drawing.Point(15, 274)
        Me.StateLabel.Name = "StateLabel"
        Me.StateLabel.Size = New System.Drawing.Size(29, 12)
        Me.StateLabel.TabIndex = 27
        Me.StateLabel.Text = "    "
        '
        'ComExpire
        '
        Me.ComExpire.FormattingEnabled = True
        Me.ComExpire.Location = New System.Drawing.Point(254, 257)
        Me.ComExpire.Name = "ComExpire"
        Me.ComExpire.Size = New System.Drawing.Size(72, 20)
        Me.ComExpire.TabIndex = 26
        '
        'ComExpire1
        '
        Me.ComExpire1.FormattingEnabled = True
        Me.ComExpire1.Location = New System.Drawing.Point(254, 229)
        Me.ComExpire1.Name = "ComExpire1"
        Me.ComExpire1.Size = New System.Drawing.Size(72, 20)
        Me.ComExpire1.TabIndex = 26
        '
        'ComAgency
        '
        Me.ComAgency.FormattingEnabled = True
        Me.ComAgency.Location = New System.Drawing.Point(254, 203)
        Me.ComAgency.Name = "ComAgency"
        Me.ComAgency.Size = New System.Drawing.Size(72, 20)
        Me.ComAgency.TabIndex = 26
        '
        'ComCode
        '
        Me.ComCode.FormattingEnabled = True
        Me.ComCode.Location = New System.Drawing.Point(254, 178)
        Me.ComCode.Name = "ComCode"
        Me.ComCode.Size = New System.Drawing.Size(72, 20)
        Me.ComCode.TabIndex = 26
        '
        'ComAddr
        '
        Me.ComAddr.FormattingEnabled = True
        Me.ComAddr.Location = New System.Drawing.Point(254, 146)
        Me.ComAddr.Name = "ComAddr"
        Me.ComAddr.Size = New System.Drawing.Size(72, 20)
        Me.ComAddr.TabIndex = 26
        '
        'ComBirthYear
        '
        Me.ComBirthYear.FormattingEnabled = True
        Me.ComBirthYear.Location = New System.Drawing.Point(254, 116)
        Me.ComBirthYear.Name = "ComBirthYear"
        Me.ComBirthYear.Size = New System.Drawing.Size(72, 20)
        Me.ComBirthYear.TabIndex = 26
        '
        'ComFolk
        '
        Me.ComFolk.FormattingEnabled = True
        Me.ComFolk.Location = New System.Drawing.Point(254, 91)
        Me.ComFolk.Name = "ComFolk"
        Me.ComFolk.Size = New System.Drawing.Size(72, 20)
        Me.ComFolk.TabIndex = 26
        '
        'ComSex
        '
        Me.ComSex.FormattingEnabled = True
        Me.ComSex.Location = New System.Drawing.Point(254, 68)
        Me.ComSex.Name = "ComSex"
        Me.ComSex.Size = New System.Drawing.Size(72, 20)
        Me.ComSex.TabIndex = 26
        '
        'ComName
        '
        Me.ComName.FormattingEnabled = True
        Me.ComName.Location = New System.Drawing.Point(254, 42)
        Me.ComName.Name = "ComName"
        Me.ComName.Size = New System.Drawing.Size(72, 20)
        Me.ComName.TabIndex = 26
        '
        'Pic
        '
        Me.Pic.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Pic.Location = New System.Drawing.Point(340, 42)
        Me.Pic.Name = "Pic"
        Me.Pic.Size = New System.Drawing.Size(109, 136)
        Me.Pic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        Me.Pic.TabIndex = 25
        Me.Pic.TabStop = False
        '
        'AddrBox
        '
        Me.AddrBox.BackColor = System.Drawing.SystemColors.Window
        Me.AddrBox.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.AddrBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AddrBox.Location = New System.Drawing.Point(53, 141)
        Me.AddrBox.Multiline = True
        Me.AddrBox.Name = "AddrBox"
        Me.AddrBox.Size = New System.Drawing.Size(175, 32)
        Me.AddrBox.TabIndex = 24
        '
        'FolkBox
        '
        Me.FolkBox.BackColor = System.Drawing.SystemColors.Window
        Me.FolkBox.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.FolkBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FolkBox.Location = New System.Drawing.Point(53, 90)
        Me.FolkBox.Name = "FolkBox"
        Me.FolkBox.Size = New System.Drawing.Size(175, 21)
        Me.FolkBox.TabIndex = 23
        '
        'BirthYearBox
        '
        Me.BirthYearBox.BackColor = System.Drawing.SystemColors.Window
        Me.BirthYearBox.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.BirthYearBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.BirthYearBox.Location = New System.Drawing.Point(53, 115)
        Me.BirthYearBox.Name = "BirthYearBox"
        Me.BirthYearBox.Size = New System.Drawing.Size(175, 21)
        Me.BirthYearBox.TabIndex = 23
        '
        'ExpireBox2
        '
        Me.ExpireBox2.BackColor = System.Drawing.SystemColors.Window
        Me.ExpireBox2.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.ExpireBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ExpireBox2.Location = New System.Drawing.Point(53, 257)
        Me.ExpireBox2.Name = "ExpireBox2"
        Me.ExpireBox2.Size = New System.Drawing.Size(175, 21)
        Me.ExpireBox2.TabIndex = 23
        '
        'ExpireBox1
        '
        Me.ExpireBox1.BackColor = System.Drawing.SystemColors.Window
        Me.ExpireBox1.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.ExpireBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ExpireBox1.Location = New System.Drawing.Point(54, 233)
        Me.ExpireBox1.Name = "ExpireBox1"
        Me.ExpireBox1.Size = New System.Drawing.Size(175, 21)
        Me.ExpireBox1.TabIndex = 23
        '
        'AgencyBox
        '
        Me.AgencyBox.BackColor = System.Drawing.SystemColors.Window
        Me.AgencyBox.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.AgencyBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AgencyBox.Location = New System.Drawing.Point(54, 205)
        Me.AgencyBox.Name = "AgencyBox"
        Me.AgencyBox.Size = New System.Drawing.Size(175, 21)
        Me.AgencyBox.TabIndex = 23
        '
        'CodeBox
        '
        Me.CodeBox.BackColor = System.Drawing.SystemColors.Window
        Me.CodeBox.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CodeBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CodeBox.Location = New System.Drawing.Point(54, 178)
        Me.CodeBox.Name = "CodeBox"
        Me.CodeBox.Size = New System.Drawing.Size(175, 21)
        Me.CodeBox.TabIndex = 23
        '
        'SexBox
        '
        Me.SexBox.BackColor = System.Drawing.SystemColors.Window
        Me.SexBox.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.SexBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SexBox.Location = New System.Drawing.Point(53, 65)
        Me.SexBox.Name = "SexBox"
        Me.SexBox.Size = New System.Drawing.Size(175, 21)
        Me.SexBox.TabIndex = 23
        '
        'NameBox
        '
        Me.NameBox.BackColor = System.Drawing.SystemColors.Window
        Me.NameBox.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.NameBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NameBox.Location = New System.Drawing.Point(53, 39)
        Me.NameBox.Name = "NameBox"
        Me.NameBox.Size = New System.Drawing.Size(175, 21)
        Me.NameBox.TabIndex = 23
        '
        'ExpireLabel2
        '
        Me.ExpireLabel2.AutoSize = True
        Me.ExpireLabel2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.ExpireLabel2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ExpireLabel2.Location = New System.Drawing.Point(25, 265)
        Me.ExpireLabel2.Name = "ExpireLabel2"
        Me.ExpireLabel2.Size = New System.Drawing.Size(17, 12)
        Me.ExpireLabel2.TabIndex = 21
        Me.ExpireLabel2.Text = "--"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label22.Location = New System.Drawing.Point(183, 74)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(29, 12)
        Me.Label22.TabIndex = 19
        Me.Label22.Text = "    "
        '
        'Label14
        '
        Me.Label14.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(13, 236)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(35, 29)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "有效期限"
        '
        'Label15
        '
        Me.Label15.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(16, 206)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 24)
        Me.Label15.TabIndex = 9
        Me.Label15.Text = "签发机关"
        '
        'Label16
        '
        Me.Label16.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label16.Location = New System.Drawing.Point(7, 178)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(41, 36)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "公民身份号码"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label17.Location = New System.Drawing.Point(12, 137)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 12)
        Me.Label17.TabIndex = 7
        Me.Label17.Text = "住址"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(12, 122)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(29, 12)
        Me.Label18.TabIndex = 12
        Me.Label18.Text = "出生"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label19.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label19.Location = New System.Drawing.Point(12, 100)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(29, 12)
        Me.Label19.TabIndex = 13
        Me.Label19.Text = "民族"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label20.Location = New System.Drawing.Point(12, 69)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(29, 12)
        Me.Label20.TabIndex = 10
        Me.Label20.Text = "性别"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label21.Location = New System.Drawing.Point(12, 42)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(29, 12)
        Me.Label21.TabIndex = 11
        Me.Label21.Text = "姓名"
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button2.Location = New System.Drawing.Point(271, 307)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(73, 22)
        Me.Button2.TabIndex = 20
        Me.Button2.Text = "关闭端口"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button1.Location = New System.Drawing.Point(12, 307)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(73, 22)
        Me.Button1.TabIndex = 21
        Me.Button1.Text = "打开端口"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'InitCommand
        '
        Me.InitCommand.Enabled = False
        Me.InitCommand.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.InitCommand.Location = New System.Drawing.Point(91, 307)
        Me.InitCommand.Name = "InitCommand"
        Me.InitCommand.Size = New System.Drawing.Size(90, 22)
        Me.InitCommand.TabIndex = 19
        Me.InitCommand.Text = "开始读卡"
        Me.InitCommand.UseVisualStyleBackColor = True
        '
        'Butcardlr
        '
        Me.Butcardlr.Location = New System.Drawing.Point(186, 307)
        Me.Butcardlr.Name = "Butcardlr"
        Me.Butcardlr.Size = New System.Drawing.Size(79, 22)
        Me.Butcardlr.TabIndex = 22
        Me.Butcardlr.Text = "录入"
        Me.Butcardlr.UseVisualStyleBackColor = True
        '
        'Butlrsz
        '
        Me.Butlrsz.Location = New System.Drawing.Point(351, 307)
        Me.Butlrsz.Name = "Butlrsz"
        Me.Butlrsz.Size = New System.Drawing.Size(79, 22)
        Me.Butlrsz.TabIndex = 22
        Me.Butlrsz.Text = "保存设置"
        Me.Butlrsz.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(230, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 12)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "-->"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(229, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 12)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "-->"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(229, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 12)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "-->"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(230, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 12)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "-->"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(231, 149)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 12)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "-->"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(230, 183)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 12)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "-->"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(231, 210)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 12)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "-->"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(231, 236)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(23, 12)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "-->"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(231, 260)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(23, 12)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "-->"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(84, 19)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(65, 12)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "身份证信息"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(252, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 12)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "数据表中的列"
        '
        'Formcard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(470, 356)
        Me.Controls.Add(Me.Butlrsz)
        Me.Controls.Add(Me.Butcardlr)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.InitCommand)
        Me.Controls.Add(Me.Grolr)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Formcard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "读身份证"
        Me.Grolr.ResumeLayout(False)
        Me.Grolr.PerformLayout()
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Grolr As System.Windows.Forms.GroupBox
    Friend WithEvents Pic As System.Windows.Forms.PictureBox
    Friend WithEvents AddrBox As System.Windows.Forms.TextBox
    Friend WithEvents FolkBox As System.Windows.Forms.TextBox
    Friend WithEvents BirthYearBox As System.Windows.Forms.TextBox
    Friend WithEvents ExpireBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ExpireBox1 As System.Windows.Forms.TextBox
    Friend WithEvents AgencyBox As System.Windows.Forms.TextBox
    Friend WithEvents CodeBox As System.Windows.Forms.TextBox
    Friend WithEvents SexBox As System.Windows.Forms.TextBox
    Friend WithEvents NameBox As System.Windows.Forms.TextBox
    Friend WithEvents ExpireLabel2 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ComExpire As System.Windows.Forms.ComboBox
    Friend WithEvents ComExpire1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComAgency As System.Windows.Forms.ComboBox
    Friend WithEvents ComCode As System.Windows.Forms.ComboBox
    Friend WithEvents ComAddr As System.Windows.Forms.ComboBox
    Friend WithEvents ComBirthYear As System.Windows.Forms.ComboBox
    Friend WithEvents ComFolk As System.Windows.Forms.ComboBox
    Friend WithEvents ComSex As System.Windows.Forms.ComboBox
    Friend WithEvents ComName As System.Windows.Forms.ComboBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents InitCommand As System.Windows.Forms.Button
    Friend WithEvents Butcardlr As System.Windows.Forms.Button
    Friend WithEvents Butlrsz As System.Windows.Forms.Button
    Friend WithEvents StateLabel As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
