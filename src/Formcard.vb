''' <summary>
''' Reads a card's personal fields and photo through a device link, shows them, and copies the
''' chosen ones into another form's grid. Button1 calls comin, which sets the shared Comm flag and
''' CommPort. InitCommand then reads the card into the text boxes and picture and enables Butcardlr.
''' Butcardlr writes each field into Form1.Grid2, at the row picked in its combo box. The combo
''' lists come from Grid1's header row, and their selected indexes are saved and restored as one
''' comma-separated setting.
''' </summary>
Public Class Formcard
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' comin sets Comm, and the buttons switch only when a port opened, so reading stays
        ' disabled after a failed open.
        Call comin()
        If Comm Then
            Button1.Enabled = False
            InitCommand.Enabled = True
            Button2.Enabled = True
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The Comm guard means CloseComm only gets a port number that comin actually stored in
        ' CommPort.
        If Comm Then
            Try
                CloseComm(CommPort)
                InitCommand.Enabled = False
                Button2.Enabled = False
                Button1.Enabled = True
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub comin()
        Comm = False
        ' Tries port numbers 1001 to 1016 in order and keeps the first that InitComm accepts; if
        ' 1001 and 1002 fail and 1003 succeeds, CommPort becomes 1003 and the loop stops.
        For i As Integer = 1001 To 1016 Step 1
            If InitComm(i) Then
                Comm = True
                CommPort = i
                StateLabel.Text = "成功打开端口！"
                Exit For
            End If
        Next
        ' On failure it returns here, before the clearing below, so fields from an earlier read
        ' stay on screen.
        If Not Comm Then
            MsgBox("打开端口不成功！请检查设备连接。", MsgBoxStyle.Critical, "错误")
            StateLabel.Text = "打开端口不成功！请检查设备连接。"
            Exit Sub
        End If


        ' After a successful open, the copy button is disabled and every field is cleared, so
        ' nothing is copied until a new read succeeds.
        Butcardlr.Enabled = False
        NameBox.Text = ""
        SexBox.Text = ""
        FolkBox.Text = ""
        BirthYearBox.Text = ""
        AddrBox.Text = ""
        CodeBox.Text = ""
        AgencyBox.Text = ""
        ExpireBox1.Text = ""
        ExpireBox2.Text = ""

    End Sub

    Private Sub InitCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InitCommand.Click
        Dim Name As String, Sex As String, Folk As String, BirthDay As String
        Dim Code As String, Agency As String, ExpireStart As String, ExpireEnd As String
        Dim Address As String
        ' With encoding at 0, each buffer length is just the sum shown: Name gets 31 spaces, Code
        ' 19 and Address 71. The buffers are pre-sized because ReadBaseInfos fills them in place,
        ' and Trim later strips the padding.
        Dim encoding As Integer = 0
        Name = Space(15 + 16 + encoding)
        Sex = Space(1 + 2 + encoding)
        Folk = Space(5 + 5 + encoding)
        Code = Space(8 + 9 + 2 + encoding)
        Address = Space(35 + 36 + encoding)
        BirthDay = Space(9 + encoding)
        ExpireStart = Space(9 + encoding)
        ExpireEnd = Space(9 + encoding)
        Agency = Space(15 + 16 + encoding)
        ''定位当前目录
        Dim cdir As String = System.Windows.Forms.Application.StartupPath()
        ' The relative path "photo.bmp" opened below resolves against this startup folder.
        ChDir(cdir)
        '找卡函数快捷读卡
        StateLabel.Text = "正在找卡..."

        ' Only a result of 1 counts as a card found; any other value shows the not-found message.
        Dim ret As Integer = Authenticate()
        If ret = 1 Then

            StateLabel.Text = "找到卡，正在读卡..."
            Try
                ret = ReadBaseInfos(Name, Sex, Folk, BirthDay, Code, Address, Agency, _
                            ExpireStart, ExpireEnd)
            Catch ex As Exception
            End Try
            If ret = 1 Then
                StateLabel.Text = "读卡成功！"
                NameBox.Text = Trim(Name)
                SexBox.Text = Trim(Sex)
                FolkBox.Text = Trim(Folk)
                BirthYearBox.Text = Mid(Trim(BirthDay), 1, 4) + "年" + Mid(Trim(BirthDay), 5, 2) + "月" + Mid(Trim(BirthDay), 7, 2) + "日"
                ' Treats the date as eight digits, year-month-day, and slices characters 1–4, 5–6
                ' and 7–8; "19900512" becomes "1990-05-12".
                BirthYearBox.Text = Mid(Trim(BirthDay), 1, 4) + "-" + Mid(Trim(BirthDay), 5, 2) + "-" + Mid(Trim(BirthDay), 7, 2)
                AddrBox.Text = Trim(Address)
                CodeBox.Text = Trim(Code)
                AgencyBox.Text = Trim(Agency)
                ExpireBox1.Text = Mid(Trim(ExpireStart), 1, 4) + "-" + Mid(Trim(ExpireStart), 5, 2) + "-" + Mid(Trim(ExpireStart), 7, 2)
                ExpireBox2.Text = Mid(Trim(ExpireEnd), 1, 4) + "-" + Mid(Trim(ExpireEnd), 5, 2) + "-" + Mid(Trim(ExpireEnd), 7, 2)
                ' An end value equal to this literal is shown unchanged instead of being sliced
                ' like a date.
                If Trim(ExpireEnd) = "长期" Then
                    ExpireBox1.Text = Mid(Trim(ExpireStart), 1, 4) + "-" + Mid(Trim(ExpireStart), 5, 2) + "-" + Mid(Trim(ExpireStart), 7, 2)
                    ExpireBox2.Text = "长期"
                Else
                    ExpireBox1.Text = Mid(Trim(ExpireStart), 1, 4) + "-" + Mid(Trim(ExpireStart), 5, 2) + "-" + Mid(Trim(ExpireStart), 7, 2)
                    ExpireBox2.Text = Mid(Trim(ExpireEnd), 1, 4) + "-" + Mid(Trim(ExpireEnd), 5, 2) + "-" + Mid(Trim(ExpireEnd), 7, 2)
                End If


                ' Draws the file's image scaled to 102×126 onto a new 24-bit bitmap. The form
                ' keeps that copy, so the bitmap loaded from the file can be disposed.
                Dim bitMap1 As Bitmap = New Bitmap("photo.bmp")
                Dim bitMap2 As Bitmap = New Bitmap(102, 126, Imaging.PixelFormat.Format24bppRgb)
                Dim flg As Graphics = System.Drawing.Graphics.FromImage(bitMap2)
                flg.DrawImage(bitMap1, 0, 0, 102, 126)
                ' Disposes the previous picture before replacing it, so repeated reads do not pile
                ' up undisposed images.
                If Pic.Image IsNot Nothing Then Pic.Image.Dispose()
                Pic.Image = bitMap2
                flg.Dispose()
                bitMap1.Dispose()
                ' Copying is allowed only after a full successful read.
                Butcardlr.Enabled = True
            Else
                StateLabel.Text = "读卡不成功！请重新开始读卡。"
            End If
        Else
            StateLabel.Text = "未找到卡!请将卡远离后再置于机具上。"
        End If

    End Sub

    Private Sub Formcard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each of the nine combo boxes gets a "no fill" item at index 0, followed by Grid1's row-0
        ' text for columns 1 to Cols-1. Combo index k therefore matches Grid1 column k.
        ComName.Items.Clear()
        ComSex.Items.Clear()
        ComFolk.Items.Clear()
        ComBirthYear.Items.Clear()
        ComAddr.Items.Clear()
        ComCode.Items.Clear()
        ComAgency.Items.Clear()
        ComExpire1.Items.Clear()
        ComExpire.Items.Clear()
        ComName.Items.Add("不填充")
        ComSex.Items.Add("不填充")
        ComFolk.Items.Add("不填充")
        ComBirthYear.Items.Add("不填充")
        ComAddr.Items.Add("不填充")
        ComCode.Items.Add("不填充")
        ComAgency.Items.Add("不填充")
        ComExpire1.Items.Add("不填充")
        ComExpire.Items.Add("不填充")
        With Form1.Grid1
            For i As Integer = 1 To .Cols - 1 Step 1
                ComName.Items.Add(.Cell(0, i).Text)
                ComSex.Items.Add(.Cell(0, i).Text)
                ComFolk.Items.Add(.Cell(0, i).Text)
                ComBirthYear.Items.Add(.Cell(0, i).Text)
                ComAddr.Items.Add(.Cell(0, i).Text)
                ComCode.Items.Add(.Cell(0, i).Text)
                ComAgency.Items.Add(.Cell(0, i).Text)
                ComExpire1.Items.Add(.Cell(0, i).Text)
                ComExpire.Items.Add(.Cell(0, i).Text)
            Next
        End With
        ' Restoring must follow the list filling, because setting SelectedIndex needs the items to
        ' exist.
        Call recardsz()

    End Sub

    Private Sub Butcardlr_Click(sender As System.Object, e As System.EventArgs) Handles Butcardlr.Click
        ' Each field goes to column 2 of Form1.Grid2, in the row equal to its combo index. If
        ' ComName is at index 3, the name lands in row 3, column 2. The > 0 tests skip index 0
        ' ("no fill") and -1 (nothing selected).
        Dim Col As Integer = 2
        Dim CombSelectedIndex As Integer = 0
        With Form1.Grid2
            CombSelectedIndex = ComName.SelectedIndex
            If CombSelectedIndex > 0 Then
                .Cell(CombSelectedIndex, Col).Text = NameBox.Text
            End If

            CombSelectedIndex = ComSex.SelectedIndex
            If CombSelectedIndex > 0 Then
                .Cell(CombSelectedIndex, Col).Text = SexBox.Text
            End If

            CombSelectedIndex = ComFolk.SelectedIndex
            If CombSelectedIndex > 0 Then
                .Cell(CombSelectedIndex, Col).Text = FolkBox.Text
            End If

            CombSelectedIndex = ComBirthYear.SelectedIndex
            If CombSelectedIndex > 0 Then
                .Cell(CombSelectedIndex, Col).Text = BirthYearBox.Text
            End If

            CombSelectedIndex = ComAddr.SelectedIndex
            If CombSelectedIndex > 0 Then
                .Cell(CombSelectedIndex, Col).Text = AddrBox.Text
            End If

            CombSelectedIndex = ComCode.SelectedIndex
            If CombSelectedIndex > 0 Then
                .Cell(CombSelectedIndex, Col).Text = CodeBox.Text
            End If


            CombSelectedIndex = ComAgency.SelectedIndex
            If CombSelectedIndex > 0 Then
                .Cell(CombSelectedIndex, Col).Text = AgencyBox.Text
            End If

            CombSelectedIndex = ComExpire1.SelectedIndex
            If CombSelectedIndex > 0 Then
                .Cell(CombSelectedIndex, Col).Text = ExpireBox1.Text
            End If

            CombSelectedIndex = ComExpire.SelectedIndex
            If CombSelectedIndex > 0 Then
                .Cell(CombSelectedIndex, Col).Text = ExpireBox2.Text
            End If
        End With
        ' The form is hidden, not closed. Clearing the fields and disabling the button stops the
        ' same read from being copied twice.
        Me.Hide()
        NameBox.Text = ""
        SexBox.Text = ""
        FolkBox.Text = ""
        BirthYearBox.Text = ""
        AddrBox.Text = ""
        CodeBox.Text = ""
        AgencyBox.Text = ""
        ExpireBox1.Text = ""
        ExpireBox2.Text = ""
        Butcardlr.Enabled = False
        Form1.Butsav.Enabled = True
    End Sub

    Private Sub Butlrsz_Click(sender As System.Object, e As System.EventArgs) Handles Butlrsz.Click
        ' Saves the nine selected indexes in a fixed order, for example "1,2,0,3,4,5,6,7,8", with
        ' -1 for an unselected box. recardsz reads them back by position, so both orders must stay
        ' identical.
        Dim lrsz As String = ComName.SelectedIndex & "," & ComSex.SelectedIndex & "," & ComFolk.SelectedIndex & "," & ComBirthYear.SelectedIndex & "," & _
            ComAddr.SelectedIndex & "," & ComCode.SelectedIndex & "," & ComAgency.SelectedIndex & "," & ComExpire1.SelectedIndex & "," & ComExpire.SelectedIndex

        SaveSetting("xxcj", "cordlr", "lrsz", lrsz)
    End Sub
    Private Sub recardsz()
        Dim LRSZ As String = GetSetting("xxcj", "cordlr", "lrsz")
        ' With no saved setting, the combo boxes keep no selection.
        If LRSZ = "" Then Exit Sub

        Dim strarr() As String
        strarr = LRSZ.Split(","c)
        ' Val turns each piece into a number. If there are fewer than nine pieces, or an index
        ' exceeds the current item count, the exception ends the remaining assignments. Boxes
        ' already set keep their selection.
        Try
            ComName.SelectedIndex = CInt(Val(strarr(0)))
            ComSex.SelectedIndex = CInt(Val(strarr(1)))
            ComFolk.SelectedIndex = CInt(Val(strarr(2)))
            ComBirthYear.SelectedIndex = CInt(Val(strarr(3)))
            ComAddr.SelectedIndex = CInt(Val(strarr(4)))
            ComCode.SelectedIndex = CInt(Val(strarr(5)))
            ComAgency.SelectedIndex = CInt(Val(strarr(6)))
            ComExpire1.SelectedIndex = CInt(Val(strarr(7)))
            ComExpire.SelectedIndex = CInt(Val(strarr(8)))
        Catch ex As Exception
        End Try
    End Sub

End Class
