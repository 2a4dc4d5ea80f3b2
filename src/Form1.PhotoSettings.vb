' Builds the save path and caption for a photo from a row of Grid1 or from typed text, and holds
' the form's other photo tools: saving and restoring these settings in setable, checking which
' rows already have a photo file, starting the capture control, showing a stored photo and
' exporting a copy of the database. Almost every settings control handler calls getfilepath for
' the row held in rac. That call writes the shared mypath, finame and mypathfile and shows the
' result in the status bar. getzptext then builds zptext, and its first source reuses finame, so
' it reflects the last getfilepath call. zpbcadd must fill the combo boxes first, because a combo
' index k is read as grid column k + 2.
Imports Mono.Data.Sqlite
Imports System.IO
Imports System.Drawing.Imaging
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the four column pickers with the header texts of Grid1 columns 2 to Cols - 1, in that
    ''' order, so item k in any of them stands for column k + 2; getfilepath and getzptext read
    ''' cells by this mapping, and savezpset stores the indexes. Comzpgs gets the two file
    ''' extensions. Clearing first keeps a repeated call from adding duplicate items. With fewer
    ''' than three grid columns the loop adds nothing.
    ''' </summary>
    Private Sub zpbcadd()

        Comml1.Items.Clear()
        Comml2.Items.Clear()
        Comf1.Items.Clear()
        Comf2.Items.Clear()
        Comzpgs.Items.Clear()
        Dim i As Integer
        For i = 2 To Grid1.Cols - 1
            Comml1.Items.Add(Grid1.Cell(0, i).Text)
            Comml2.Items.Add(Grid1.Cell(0, i).Text)
            Comf1.Items.Add(Grid1.Cell(0, i).Text)
            Comf2.Items.Add(Grid1.Cell(0, i).Text)

        Next
        Comzpgs.Items.Add(".jpg")
        Comzpgs.Items.Add(".bmp")


    End Sub
    ''' <summary>
    ''' Builds the photo path for grid row r and stores it in mypath (folder), finame (name without
    ''' extension) and mypathfile (full path). It returns without touching these when dw is False, r
    ''' is below 1 or the base folder Texml is empty, so they keep the values of the previous call.
    ''' Example in data mode: Texml /home/u/pics, Comml1 on item 1 whose cell in row r holds Class2,
    ''' Comf1 on item 0 with cell 1001, Texqbm _a shown and .jpg chosen gives mypath
    ''' /home/u/pics/Class2/, finame 1001_a and mypathfile /home/u/pics/Class2/1001_a.jpg.
    ''' </summary>
    Private Sub getfilepath(ByVal r)
        Dim fdir As String
        Dim fdir1 As String
        Dim fdir2 As String
        Dim fdir3 As String
        If Not dw Then Exit Sub

        If r < 1 Then Exit Sub
        fdir = Texml.Text.Trim
        fdir1 = "" ' ----定义保存目录-----------------------------
        fdir2 = ""
        fdir3 = "" '----定义文件名---------
        If fdir = "" Then
            Exit Sub
        End If
        ' Adds a trailing separator when it is missing, so subfolders and the file name join onto
        ' the base folder correctly.
        If fdir.Substring(fdir.Length - 1, 1) <> Path.DirectorySeparatorChar Then
            fdir += Path.DirectorySeparatorChar
        End If
        mypath = fdir 'mypath 为照片保存目录
        If Rad1.Checked Then
            '--------按数据来自动生成路径-----------------------------

            '-------设置目录部分---------------
            If Cheml1.Checked And Comml1.Enabled Then
                If Comml1.SelectedIndex < 0 Then
                End If
                ' Selected index k reads column k + 2 of row r, matching zpbcadd; with nothing
                ' selected the index is -1 and column 1 is read.
                fdir1 = Grid1.Cell(r, Comml1.SelectedIndex + 2).Text.Trim + Path.DirectorySeparatorChar
                mypath += fdir1
                ' The second folder level is nested inside the first, so it is used only when the
                ' first level is also on.
                If Cheml2.Checked And Comml2.Enabled Then
                    If Comml2.SelectedIndex < 0 Then
                    End If
                    fdir2 = Grid1.Cell(r, Comml2.SelectedIndex + 2).Text.Trim + Path.DirectorySeparatorChar
                    mypath += fdir2
                End If

            End If
        Else
        End If
        '-------设置文件名部分（finame ）---------------
        If Rad1.Checked Then
            ' The name is joined from the first name column, then the optional second column, then
            ' the suffix Texqbm; the Enabled and Visible tests follow the states set by Rad1,
            ' Cheand1 and Cheand2.
            fdir3 = Grid1.Cell(r, Comf1.SelectedIndex + 2).Text.Trim
            If fdir3 = "" Then
            End If
            If Cheand1.Checked And Comf2.Enabled Then
                fdir3 += Grid1.Cell(r, Comf2.SelectedIndex + 2).Text.Trim
            End If
            If Cheand2.Checked And Texqbm.Visible Then
                fdir3 += Texqbm.Text
            End If
            ' finame is taken before the extension is added, so a caption built from it carries no
            ' extension.
            finame = fdir3

            '---------设置照片格式部分------------------

            If Comzpgs.Text <> "" Then fdir3 += Comzpgs.Text.Trim

        Else
            ' Manual mode: the name comes from Texfile and only the base folder is used, with no
            ' subfolders.
            fdir3 = Texfile.Text.Trim
            If fdir3 = "" Then
            End If
            If Cheand2.Checked And Texqbm.Visible Then
                fdir3 += Texqbm.Text
            End If
            finame = fdir3
            If Comzpgs.Text <> "" Then fdir3 += Comzpgs.Text.Trim
        End If
        mypathfile = mypath + fdir3
        ' Status bar item 1 shows the full path; the notice in Butjczp_Click points the user
        ' there.
        StatusStrip1.Items(1).Text = "照片保存路径：" & mypathfile & Space(10)
    End Sub

    ''' <summary>
    ''' Sets zptext, the caption text, from the source chosen in Comsel: index 0 reuses finame from
    ''' the last getfilepath call, 1 joins one or two cells of row r (index k again meaning column k
    ''' + 2) and 2 takes Texsr. With no selection (-1) zptext keeps its old value. The result is
    ''' previewed in Texsl with the font and colour kept on Butf.
    ''' </summary>
    Private Sub getzptext(ByVal r As Integer)
        If Comsel.SelectedIndex = 0 Then
            zptext = finame
        End If
        If Comsel.SelectedIndex = 1 Then
            zptext = Grid1.Cell(r, Comzp1.SelectedIndex + 2).Text.Trim
            If Chezpa.Checked Then
                zptext += Grid1.Cell(r, Comzp2.SelectedIndex + 2).Text.Trim
            End If

        End If

        If Comsel.SelectedIndex = 2 Then
            zptext = Texsr.Text
        End If
        Texsl.Text = zptext
        Texsl.ForeColor = Butf.ForeColor
        Texsl.Font = Butf.Font
    End Sub

    ''' <summary>
    ''' This handler and the ones below recompute the path for the current row rac as soon as their
    ''' control changes, so the status bar follows the controls.
    ''' </summary>
    Private Sub Texml_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Texml.TextChanged

        getfilepath(rac)
    End Sub

    Private Sub Comml1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Comml1.SelectedIndexChanged

        Call getfilepath(rac)
    End Sub


    Private Sub Comml2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Comml2.SelectedIndexChanged
        Call getfilepath(rac)
    End Sub

    Private Sub Comf1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Comf1.SelectedIndexChanged
        Call getfilepath(rac)
    End Sub

    Private Sub Comf2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Comf2.SelectedIndexChanged
        Call getfilepath(rac)
    End Sub

    Private Sub Texqbm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Texqbm.TextChanged
        Call getfilepath(rac)
    End Sub

    Private Sub Comzpgs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Comzpgs.SelectedIndexChanged
        Call getfilepath(rac)
    End Sub

    Private Sub Texfile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Texfile.TextChanged
        Call getfilepath(rac)
    End Sub

    Private Sub Rad1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rad1.CheckedChanged
        '从数据表获取：目录和文件名可选；手工输入：只用 Texfile
        Dim yz As Boolean = Rad1.Checked
        Cheml1.Enabled = yz
        Cheml2.Enabled = yz
        ' A picker is enabled only when data mode is on and its own check box is ticked;
        ' getfilepath tests Enabled, so these states decide which parts enter the path.
        Comml1.Enabled = yz And Cheml1.Checked
        Comml2.Enabled = yz And Cheml2.Checked
        Comf1.Enabled = yz
        Cheand1.Enabled = yz
        Comf2.Enabled = yz And Cheand1.Checked
        Texfile.Enabled = Not yz
        Call getfilepath(rac)
    End Sub

    Private Sub Cheml1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cheml1.CheckedChanged
        Comml1.Enabled = Cheml1.Checked
        Call getfilepath(rac)
    End Sub

    Private Sub Cheml2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cheml2.CheckedChanged
        Comml2.Enabled = Cheml2.Checked
        Call getfilepath(rac)
    End Sub

    Private Sub Cheand1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cheand1.CheckedChanged
        Comf2.Enabled = Cheand1.Checked
        Call getfilepath(rac)
    End Sub

    Private Sub Cheand2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cheand2.CheckedChanged
        ' getfilepath adds the Texqbm suffix only while it is visible, so this check box switches
        ' the suffix on and off in both modes.
        Texqbm.Visible = Cheand2.Checked
        Call getfilepath(rac)
    End Sub

    Private Sub Butll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butll.Click
        If dailog.ShowDialog() = DialogResult.OK Then
            ' Setting Texml fires Texml_TextChanged, which rebuilds the path; a cancelled dialog
            ' leaves the folder unchanged.
            Texml.Text = dailog.SelectedPath
        End If
    End Sub

    Private Sub Picsave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picsave.Click
        '照片按 Zoom 显示：把点击处换算成照片上的像素，作为文字的左边距和上边距
        Dim p As Point = CType(e, MouseEventArgs).Location
        Dim img As Image = Picsave.Image
        ' Example: a 400 x 300 box showing an 800 x 400 photo gives bl = min(0.5, 0.75) = 0.5, so
        ' the photo is drawn 400 x 200 with a top margin of (300 - 200) / 2 = 50; a click at (100,
        ' 150) yields left 200 and top 200. The code assumes Picsave holds an image.
        Dim bl As Single = Math.Min(Picsave.Width / img.Width, Picsave.Height / img.Height)
        Texleft.Text = Int((p.X - (Picsave.Width - img.Width * bl) / 2) / bl)
        Textop.Text = Int((p.Y - (Picsave.Height - img.Height * bl) / 2) / bl)
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Each shutdown step is wrapped so that a failure, such as stopping a camera that was not
        ' started, does not stop the close; the window size is saved between them.
        Try
            cap.STOPCAM()

            Butopencam.Enabled = True
            Button4.Enabled = False
        Catch ex As Exception

        End Try

        ' SaveSetting stores the width and height under the application name xxcj, section
        ' formsize.
        SaveSetting("xxcj", "formsize", "szw", Me.Width)
        SaveSetting("xxcj", "formsize", "szh", Me.Height)
        Try
            ' The port is closed only when Comm is set.
            If Comm Then
                Try
                    CloseComm(CommPort)
                Catch ex As Exception

                End Try

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Texsrow_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Texsrow.TextChanged

        If Not dw Then Exit Sub

        ' Val reads the leading number, so 12a counts as 12 and non-numeric text as 0. Example
        ' with lrow 50: 60 or 0 shows the message and resets the box to 1, which fires this
        ' handler again with a valid row; 7 makes row 7 current and rebuilds its path.
        If Val(Texsrow.Text) > lrow Or Val(Texsrow.Text) = 0 Then
            MsgBox("开始行数不能为0 或超过总行数：" & lrow)
            Texsrow.Text = 1

        Else
            rac = Val(Texsrow.Text)
            Call getfilepath(rac)

        End If

    End Sub

    Private Sub Radfs2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Radfs2.CheckedChanged

        If Radfs2.Checked Then
            ' Switching to this mode makes the row typed in Texsrow current again.
            rac = Texsrow.Text
            Call getfilepath(rac)
        End If
    End Sub

    Private Sub Radfs1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Radfs1.CheckedChanged
        Dim yz As Boolean '逆辑值
        ' Choosing this mode disables the start-row controls and makes row lrow current.
        yz = Not Radfs1.Checked
        Labsh1.Enabled = yz
        Labsh2.Enabled = yz
        Texsrow.Enabled = yz
        If Radfs1.Checked Then
            rac = lrow
            Call getfilepath(rac)


        End If


    End Sub

    Private Sub TositeMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TositeMenu.Click
        ' Mono 6.8's Process.Start hands a file or address to no opener (it throws Win32Exception), so
        ' the desktop's opener xdg-open is started by name.
        System.Diagnostics.Process.Start("xdg-open", "http://www.photo-capture.example")
    End Sub


    Private Sub ZcMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZcMenu.Click
        ZhuceForm.Show()
    End Sub


    Private Sub HelpMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpMenu.Click
        Dim helpadd As String
        helpadd = Application.StartupPath
        If helpadd.Last <> Path.DirectorySeparatorChar Then helpadd += Path.DirectorySeparatorChar
        ' As in TositeMenu, xdg-open is started by name; the path is quoted, as it may hold spaces.
        System.Diagnostics.Process.Start("xdg-open", """" + helpadd + "xxcjhelp.chm""")


    End Sub


    Private Sub ATMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ATMenu.Click
        Aboutform.Show()
    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Result As DialogResult
        Result = Fd.ShowDialog()
    End Sub

    Private Sub Butf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butf.Click

        ' The chosen font and colour are stored on Butf itself, and getzptext copies them from
        ' there to the preview; the dialog result is compared with 0, the value of
        ' DialogResult.None.
        If Fd.ShowDialog <> 0 Then
            Butf.Font = Fd.Font
            Butf.ForeColor = Fd.Color

        End If

    End Sub

    Private Sub Chetex_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chetex.CheckedChanged
        ' The caption group and its preview are enabled together with the check box.
        If Chetex.Checked Then
            GroupBox7.Enabled = True
            Texsl.Enabled = True
        Else
            GroupBox7.Enabled = Chetex.Checked
            Texsl.Enabled = Chetex.Checked
        End If
    End Sub

    Private Sub Comzp2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Comzp2.SelectedIndexChanged
        Call getzptext(rac)
    End Sub

    Private Sub Chezpa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chezpa.CheckedChanged
        Comzp2.Enabled = Chezpa.Checked
        Call getzptext(rac)
    End Sub

    Private Sub Comsel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Comsel.SelectedIndexChanged

        ' Shows only the inputs used by the chosen caption source, then rebuilds the caption.
        Select Case Comsel.SelectedIndex
            Case 0
                Comzp1.Visible = False
                Comzp2.Visible = False
                Chezpa.Visible = False
                Texsr.Visible = False
            Case 1
                Comzp1.Visible = True
                Comzp2.Visible = True
                Chezpa.Visible = True
                Texsr.Visible = False
            Case 2
                Comzp1.Visible = False
                Comzp2.Visible = False
                Chezpa.Visible = False
                Texsr.Visible = True
        End Select
        Call getzptext(rac)
    End Sub

    Private Sub Comzp1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Comzp1.SelectedIndexChanged
        Call getzptext(rac)
    End Sub

    Private Sub Texsr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Texsr.TextChanged
        Call getzptext(rac)
    End Sub



    ''' <summary>
    ''' Stores the settings for table actable in setable: it counts the rows with that tam and runs
    ''' an UPDATE when one exists, else an INSERT. With b = 0 the folder and file name settings are
    ''' written, with b = 1 only the capture size sw and sh. Text values are built into the SQL with
    ''' single quotes doubled (O'Neil becomes O''Neil), booleans go in as True or False text and
    ''' combo choices as indexes. A positive affected-row count is reported as success.
    ''' </summary>
    Private Sub savezpset(ByVal b As Integer)

        Dim RDread As SqliteDataReader
        Dim rs As Integer
        Dim str1 As String
        Dim tadmb As String
        Dim ysql0 As String
        Dim ysql1 As String
        Dim he As String
        ysql0 = "select [tam] from  setable where tam='" & Replace(actable, "'", "''") & "'"
        ysql1 = "tam,mr,mra,mrb,mrac,mrbc,zpma,zpmb,zpmc,zpmqc,zpmq,zpgs"
        tadmb = "UPDATE [tam] SET 当前=0 where tam='" & Replace(actable, "'", "''") & "'"
        RDread = ClassDB.GetReader(ysql0)
        Dim b1 As Integer
        b1 = 0
        ' Counting the rows only tells whether a settings row for actable already exists.
        Do While RDread.Read
            b1 += 1
        Loop
        If b1 > 0 Then
            he = "[mr]='" & Replace(Texml.Text.Trim, "'", "''") & "',[mra]=" & Comml1.SelectedIndex & ",[mrb]=" & Comml2.SelectedIndex _
                & ",[mrac]=" & Cheml1.Checked & ",[mrbc]=" & Cheml2.Checked
            he += ",[zpma]=" & Comf1.SelectedIndex & ",[zpmb]=" & Comf2.SelectedIndex & ",[zpmc]=" & Cheand1.Checked _
                & ",[zpmqc]=" & Cheand2.Checked & ",[zpmq]='" & Replace(Texqbm.Text.Trim, "'", "''") & "',[zpgs]=" & Comzpgs.SelectedIndex


            If b = 1 Then
                ' For b = 1 the whole SET list is replaced, so only the size is updated and the
                ' other settings in the row stay as they were.
                he = "[sw]=" & Val(Texcjw.Text) & ",[sh]=" & Val(Texcjh.Text)
            End If

            str1 = "UPDATE [setable] SET " & he & " where tam='" & Replace(actable, "'", "''") & "'"
            tadmb = str1

        Else
            he = "'" & Replace(Texml.Text.Trim, "'", "''") & "'," & Comml1.SelectedIndex & "," & Comml2.SelectedIndex & "," & Cheml1.Checked & "," & Cheml2.Checked & ","
            he += Comf1.SelectedIndex & "," & Comf2.SelectedIndex & "," & Cheand1.Checked & "," & Cheand2.Checked & ",'" & Replace(Texqbm.Text.Trim, "'", "''") & "'," & Comzpgs.SelectedIndex
            ' The table name goes first, to match tam at the head of ysql1.
            he = "'" & Replace(actable, "'", "''") & "'," & he
            If b = 1 Then
                ysql1 = "tam,sw,sh"
                ' A row created by a size save holds only tam, sw and sh; a later save with b = 0
                ' then updates that row.
                he = "'" & Replace(actable, "'", "''") & "'," & Val(Texcjw.Text.Trim) & "," & Val(Texcjh.Text.Trim)
            End If
            str1 = "INSERT INTO setable (" & ysql1 & ") VALUES (" & he & ")"
            tadmb = str1
        End If
        rs = ClassDB.ExecuteNonQuery(tadmb)
        If rs > 0 Then
            MsgBox("保存成功！")
        Else
            MsgBox("保存失败！")
        End If
        ClassDB.disp()
    End Sub

    ''' <summary>
    ''' Loads the settings saved by savezpset for actable back into the controls: b = 0 restores
    ''' folder, name and format choices and, when sw is above 10, the size; b = 1 restores only the
    ''' size. Combo indexes are restored as stored, so they name the same columns only while the
    ''' grid header order is unchanged. An assignment that changes a control fires its change
    ''' handler, so getfilepath runs repeatedly on partly restored settings; the last one, from
    ''' Comzpgs, sees all of them.
    ''' </summary>
    Private Sub readzpset(ByVal b As Integer)
        If (b = 0) Then

            Dim ds As DataTable
            Dim ysql1 As String

            ysql1 = "select [tam],[mr],[mra],[mrb],[mrac],[mrbc],[zpma],[zpmb],[zpmc],[zpmqc],[zpmq],[zpgs],[sw],[sh] from setable where tam='" & Replace(actable, "'", "''") & "'"
            ds = ClassDB.GetDataSet(ysql1)
            ' From here a failing assignment, such as a null column or an index out of range, is
            ' skipped and the next line runs; this stays in force to the end of the procedure.
            On Error Resume Next
            If ds.Rows.Count > 0 Then
                Texml.Text = ds.Rows(0).Item(1)
                Comml1.SelectedIndex = ds.Rows(0).Item(2)
                Comml2.SelectedIndex = ds.Rows(0).Item(3)
                Cheml1.Checked = ds.Rows(0).Item(4)
                Cheml2.Checked = ds.Rows(0).Item(5)

                Comf1.SelectedIndex = ds.Rows(0).Item(6)
                Comf2.SelectedIndex = ds.Rows(0).Item(7)
                Cheand1.Checked = ds.Rows(0).Item(8)
                Cheand2.Checked = ds.Rows(0).Item(9)
                Texqbm.Text = ds.Rows(0).Item(10)
                Comzpgs.SelectedIndex = ds.Rows(0).Item(11)
                ' A stored width of 10 or less is treated as unset, matching the check in
                ' Butsize_Click.
                If ds.Rows(0).Item(12) > 10 Then
                    Texcjw.Text = ds.Rows(0).Item(12)
                    Texcjh.Text = ds.Rows(0).Item(13)

                End If
            End If
            ClassDB.disp()
        End If
        If (b = 1) Then
            Dim ds As DataTable
            Dim ysql1 As String

            ysql1 = "select [tam],[sw],[sh] from setable where tam='" & Replace(actable, "'", "''") & "'"
            ds = ClassDB.GetDataSet(ysql1)

            If ds.Rows.Count > 0 Then
                Texcjw.Text = ds.Rows(0).Item(1)
                Texcjh.Text = ds.Rows(0).Item(2)

            End If
        End If
        ClassDB.disp()
    End Sub

    Private Sub Butpzsv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butpzsv.Click
        savezpset(0)
    End Sub

    Private Sub Butsize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butsize.Click
        ' Both dimensions must exceed 10 before the size is saved.
        If Val(Texcjh.Text) > 10 And Val(Texcjw.Text) > 10 Then
            savezpset(1)
        Else
            MsgBox("尺寸太少！请重新设置")
        End If

    End Sub

    Private Sub NumD1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Butjczp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butjczp.Click
        Dim rowc As Integer
        Dim xqr As String

        ' The notice lists the rules of the check and the current row's path; hcf is placed
        ' between its items.
        xqr = "照片检测：" & hcf & hcf & "1、将从报名表中第一记录开始到最后一条记录检测。"
        xqr += hcf & hcf & "2、检测到照片的行，将第一列单元格内容显示为蓝色。"
        xqr += hcf & hcf & "3、只有从数据表自动获取保存路径保存的照片方可检测，手工输入方式保存的不能检测。"
        xqr += hcf & hcf & "4、本检测将按照当前的照片保存路径设置（从数据表自动获取）检测。检测路径见下方状态栏。"
        xqr += hcf & hcf & "5、当前行的照片检查路径：" & mypathfile & " "


        If MsgBox(xqr, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            With Grid1
                ' Rows 1 to Rows - 1 are checked, and row 0 is the header. Each call overwrites
                ' mypath, finame and mypathfile, so afterwards they and the status bar describe
                ' the last checked row.
                For rowc = 1 To .Rows - 1
                    Call getfilepath(rowc)
                    If File.Exists(mypathfile) Then
                        ' A found photo marks the row's column 2 cell blue and bold; rows without
                        ' a file are not reset, so marks from an earlier run stay.
                        .Cell(rowc, 2).ForeColor = Color.Blue
                        .Cell(rowc, 2).FontBold = True
                    End If
                Next
            End With
            TabControl1.SelectedIndex = 0
        End If


    End Sub



    ''' <summary>
    ''' Shows the photo at oldfpath in Picold. When the file exists it is loaded once and the timer
    ''' stops. Otherwise the placeholder nopho.jpg from the program folder is shown and the timer
    ''' keeps running, so each tick checks again until the file appears. The old image is disposed
    ''' only after the new one is assigned, and an error in a tick is dropped without a message.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            If File.Exists(oldfpath) Then
                If oldfpath <> "" Then
                    Dim fs1 As FileStream = New FileStream(oldfpath, FileMode.Open, FileAccess.Read)
                    ' An image from a stream needs the stream while it lives, so Picold gets a copy
                    ' and both are released, leaving the file free.
                    Dim img1 As Image = Image.FromStream(fs1)
                    Dim img0 As Image = Picold.Image
                    Picold.Image = New Bitmap(img1)
                    If img0 IsNot Nothing Then img0.Dispose()
                    img1.Dispose()
                    fs1.Dispose()
                End If
                Timer1.Enabled = False
            Else
                Dim addphot As String
                addphot = Application.StartupPath
                If addphot.Last <> Path.DirectorySeparatorChar Then
                    addphot += Path.DirectorySeparatorChar
                End If
                Dim img0 As Image = Picold.Image
                Picold.Image = Image.FromFile(addphot.Trim + "nopho.jpg")
                If img0 IsNot Nothing Then img0.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Grid2_EnterRow(ByVal Sender As System.Object, ByVal e As FlexCell.Grid.EnterRowEventArgs) Handles Grid2.EnterRow
        ' Entering a row of Grid2 enables the save button again.
        Butsav.Enabled = True

    End Sub

    Private Sub Butsav_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butsav.Enter
        ' Butsav turns blue while it has focus and black again when focus leaves.
        Butsav.ForeColor = Color.Blue
    End Sub

    Private Sub Butsav_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butsav.Leave
        Butsav.ForeColor = Color.Black
    End Sub

    Private Sub Grid2_KeyUp(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Grid2.KeyUp
        Dim r, c As Integer
        r = Grid2.ActiveCell.Row
        c = Grid2.ActiveCell.Col


        ' Enter or Down in column 2 of the last row hands focus to Butsav, so the next key acts on
        ' the save button.
        If (r = Grid2.Rows - 1 And c = 2) And (e.KeyData = Keys.Enter Or e.KeyData = Keys.Down) Then
            Butsav.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Exports a copy of the program's bmzxdb.MDB to a chosen folder as mybmdb.MDB, opens the copy
    ''' with SQLite and drops its setable and bmtb tables. The Finally block closes the connection
    ''' and disposes the command on every path, including the Exit Sub in the Catch.
    ''' </summary>
    Private Sub dbcopy()
        Dim mycXS As SqliteCommand
        Dim myadd, bmurl, myxtb, myotb As String
        Dim cXS As SqliteConnection
        myxtb = "" '原来的数据库
        myotb = "" '后来的数据库
        myadd = ""
        myadd = Application.StartupPath
        If myadd.Last <> Path.DirectorySeparatorChar Then myadd += Path.DirectorySeparatorChar
        myxtb = myadd & "bmzxdb.MDB"

        dailog.ShowDialog()

        If dailog.SelectedPath <> "" Then
            myotb = dailog.SelectedPath
            If myotb.Last <> Path.DirectorySeparatorChar Then myotb += Path.DirectorySeparatorChar
            myotb += "mybmdb.MDB"
        End If


        Try

            ' If the dialog is cancelled, myotb is empty and the copy fails, and the catch ends
            ' the export without a message. A target that already exists also fails, because
            ' File.Copy does not overwrite; that failure, like any later one, is shown.
            File.Copy(myxtb, myotb)
            bmurl = "Data Source=" & myotb
            cXS = New SqliteConnection(bmurl)

            cXS.Open()

            ' setable is dropped first, then bmtb; if the first drop fails, the message is shown
            ' and the copied file keeps bmtb.
            myadd = "Drop table setable"
            mycXS = New SqliteCommand(myadd, cXS)
            mycXS.ExecuteNonQuery()

            myadd = "Drop table bmtb"
            mycXS = New SqliteCommand(myadd, cXS)
            mycXS.ExecuteNonQuery()

            cXS.Close()
            mycXS.Dispose()
        Catch ex As Exception
            If myotb <> "" Then MsgBox(ex.Message)
            Exit Sub
        Finally
            ' cXS and mycXS are Nothing until assigned, so these checks also cover a failure
            ' before they are created.
            If Not cXS Is Nothing AndAlso cXS.State = ConnectionState.Open Then
                cXS.Close()
            End If
            If Not mycXS Is Nothing Then
                mycXS.Dispose()
            End If

        End Try

    End Sub

    Private Sub mdbMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mdbMenuItem.Click
        dbcopy()
    End Sub

    Private Sub Chenocut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chenocut.CheckedChanged
        ' Button4 can be used only while Chenocut is clear.
        Button4.Enabled = Not Chenocut.Checked
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Configures cap and starts the camera. The photo width and height come from Texcjw and
    ''' Texcjh, truncated to whole numbers and also kept in rew and reh; a non-numeric entry gives
    ''' 0. On success the capture buttons are enabled and this button disabled, the reverse of
    ''' FormClosing; an error is shown and leaves the buttons unchanged.
    ''' </summary>
    Private Sub Butopencam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butopencam.Click
        Try

            cap.USERCAPTION = xuysze
            cap.USERKEY = xkyeze
            cap.LICENSEKEY = xlyizc
            rew = Int(Val(Texcjw.Text))
            reh = Int(Val(Texcjh.Text))

            cap.PHOTOWIDTH = rew
            cap.PHOTOHEIGHT = reh

            cap.STARTCAM()

            Button5.Enabled = True
            Button4.Enabled = True
            Butopencam.Enabled = False

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub GroupBox4_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox4.Enter

    End Sub

    Private Sub SplitContainer1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitContainer1.Resize
        ' TextBox1 and TextBox2 show cap's current size after the layout changes, giving the
        ' starting values for Butbjok_Click.
        TextBox1.Text = cap.Width
        TextBox2.Text = cap.Height
    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        TextBox1.Text = cap.Width
        TextBox2.Text = cap.Height
    End Sub

    Private Sub SplitContainer1_SplitterMoving(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles SplitContainer1.SplitterMoving

    End Sub

    ''' <summary>
    ''' Resizes the capture area to the width and height typed in TextBox1 and TextBox2. Width must
    ''' be 640 to 1600 and height 480 to 800; an out-of-range value is reset to the minimum and
    ''' nothing else changes. Otherwise the difference from cap's current size is added to the
    ''' splitter distance and to the form height: with cap at 640 x 480 and a request of 800 x 600,
    ''' the splitter moves by 160 and the form grows by 120. cap's size after the change is then
    ''' shown.
    ''' </summary>
    Private Sub Butbjok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butbjok.Click
        Dim w3, h3, w2, h2, w1, h1 As Integer
        w3 = Val(TextBox1.Text)
        h3 = Val(TextBox2.Text)
        w2 = cap.Width
        h2 = cap.Height
        w1 = Me.Width
        h1 = Me.Height
        ' Width is checked first, so when both values are out of range only the width is reset and
        ' reported.
        If w3 < 640 Or w3 > 1600 Then
            MsgBox("背景太宽！请重新设置。")
            TextBox1.Text = 640
            Exit Sub
        End If
        If h3 < 480 Or h3 > 800 Then
            MsgBox("背景太高！请重新设置。")
            TextBox2.Text = 480
            Exit Sub
        End If

        SplitContainer1.SplitterDistance += w3 - w2
        Me.Height += h3 - h2
        TextBox1.Text = cap.Width
        TextBox2.Text = cap.Height

    End Sub
End Class
