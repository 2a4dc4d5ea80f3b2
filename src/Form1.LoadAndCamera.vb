' Sets up the main form at load time and drives a grab-then-save photo workflow over the rows of
' the current table. Load reads the current table names from bmtb, builds the entry grid Grid2 and
' the photo-name combos from Grid1's header row, restores the saved window size and leaves the
' capture buttons disabled. Button5 grabs a frame into temp.jpg and shows a copy in Picsave,
' Button3 writes the picture to mypathfile and moves rac to the next row, and Button6 and Button4
' stop capture and the camera. Each handler enables only the buttons for the next step, so the
' steps follow that order. Grid2's column 3 dropdown offers the distinct values of the field named
' in column 1 and copies the choice into column 2.
Imports System.IO
Imports System.Drawing
Imports System
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports WindowsApplication1.ClassDB
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' actable and acbm must be read before the status text, the title box and getable use them,
    ''' and adzptext runs after getable because it reads Grid1's header row.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load
        Call gedueflr()
        Try
            Call dbset()  '先读初始设置
            actable = GetScalar("select [表名] from bmtb where [当前]=1")
            acbm = GetScalar("select [报名表名] from bmtb where [当前]=1")
            disp()
            StatusStrip1.Items.Item(0).Text = "当前表：" & acbm & Space(10)
            Texbt.Text = acbm
            gridlr()
            getable("select * from " & actable)
            Che2.Enabled = False
            Che3.Enabled = False
            Call sxset()
            TabControl1.SelectedIndex = 1
            zpbcadd()
            Rad1.Checked = True
            Texsrow.Text = 1
            Radfs1.Checked = True
            dw = True
            adzptext()
            getfilepath(rac)
            Button5.Enabled = False
            Button4.Enabled = False
            Button3.Enabled = False
            Button6.Enabled = False
            Cheref.Checked = True
            Chetolr.Checked = True
            If GetSetting("eisces", bmhstr, ueypeir, "") = ieu3gje Then
                zcyn = True
                Butsx.Enabled = True
            Else
                Butsx.Enabled = False
            End If
            TabControl1.SelectedIndex = 0
            readzpset(0)
            Dim fom_w, fom_h As Integer
            fom_w = Val(GetSetting("xxcj", "formsize", "szw", ""))
            fom_h = Val(GetSetting("xxcj", "formsize", "szh", ""))
            ' Missing settings come back as "" and Val gives 0, so the designer size stays; a
            ' saved 800 by 600 is applied, but a width of 40 is ignored.
            If fom_w > 50 And fom_h > 30 Then
                Me.Width = fom_w
                Me.Height = fom_h
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub adzptext()
        Comzp1.Items.Clear()
        Comzp2.Items.Clear()
        Comsel.Items.Clear()
        Comsel.Items.Add("照片文件名")
        Comsel.Items.Add("从数据表获取")
        Comsel.Items.Add("手工输入")
        With Grid1
            Dim i As Integer
            ' Starts at column 2, so Grid1's columns 0 and 1 never become photo-name choices.
            For i = 2 To .Cols - 1
                Comzp1.Items.Add(.Cell(0, i).Text)
                Comzp2.Items.Add(.Cell(0, i).Text)
            Next
        End With
        ' Setting each box to True and then False leaves both unchecked, and the value changes
        ' either way, whatever the designer state was.
        Chetex.Checked = True
        Chezpa.Checked = True
        Chetex.Checked = False
        Chezpa.Checked = False
        Comsel.SelectedIndex = 0
    End Sub

    Private Sub tpclcopy()

        My.Application.DoEvents()
        cccap.GrabImage("c:\test\test.bmp")
        ' The stream must stay open while img is in use, because Image.FromStream reads from it,
        ' so it is disposed only after the image.
        Dim fp As New FileStream("c:\test\test.bmp", FileMode.Open, FileAccess.Read)
        Dim img As Image = Image.FromStream(fp)
        Dim wwt As Integer = img.Width
        Dim hht As Integer = img.Height
        Dim w, h As Integer
        w = wwt : h = hht
        ' wl and hl are set only when the frame is larger; for example, a 1280-wide frame gives wl
        ' = 640 / 1280 = 0.5, while a 320-wide frame leaves wl unchanged.
        If wwt > 325 Then
            w = 640
            wl = w / wwt
        Else
            w = wwt
        End If
        If hht > 245 Then
            h = 480
            hl = h / hht
        Else
            h = hht
        End If
        img.Dispose()
        fp.Dispose()

    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click

        Try
            If Not Directory.Exists(mypath) Then
                Directory.CreateDirectory(mypath)
            End If
            ' The old file is deleted only after the user answers Yes; No leaves the file, the row
            ' and the buttons as they were.
            If IO.File.Exists(mypathfile) Then
                If MsgBox(mypathfile & "文件已存在！是否替换？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
                IO.File.Delete(mypathfile)
            End If
            ' When the stored setting matches, Chetex chooses between saving the Picsave image
            ' with its text overlay and copying the raw temp.jpg; otherwise the Picsave image is
            ' always saved.
            If GetSetting("sigest", bmhstr, zhdyeir, "") = dfrtggdeg("dej$#gk*rf") Then
                If Chetex.Checked Then
                    Picsave.Image.Save(mypathfile)
                Else
                    File.Copy(Application.StartupPath & Path.DirectorySeparatorChar & "temp.jpg", mypathfile)
                End If
            Else
                Picsave.Image.Save(mypathfile)
            End If
        Catch ex As Exception
            MsgBox("保存失败！请检查保存路。")
            MsgBox(ex.Message)
            ' Leaving here skips the row advance, so a failed save keeps rac on the same row.
            Exit Sub
        End Try
        oldfpath = mypathfile
        Timer1.Enabled = True
        ' In Radfs1 mode rac jumps to lrow; otherwise it steps one row, for example from row 4 of
        ' 10 to row 5, and at row 10 it stays and shows a message.
        If Radfs1.Checked = True Then
            rac = lrow
            getfilepath(rac)
            getzptext(rac)
        Else
            If rac < lrow Then
                rac = rac + 1
                getfilepath(rac)
                getzptext(rac)
            Else
                MsgBox("已经照到表中的最后一行了！")
            End If
        End If
        Labsh2.Text = "当前行/总行数：" & rac & "/" & lrow
        If Chetolr.Checked = True Then
            MsgBox("保存成功，见[当前已保存的照片 图]")

            TabControl1.SelectedIndex = 0
        End If
        ' With Cheref on, capture stops and Button5 is ready for the next grab; otherwise capture
        ' keeps running and only Button6 can stop it.
        If Cheref.Checked = True Then
            cap.STOPCAPTURE()
            Button5.Enabled = True
            Button4.Enabled = False
            Button3.Enabled = False
            Button6.Enabled = False
        Else
            Button5.Enabled = False
            Button4.Enabled = False
            Button3.Enabled = False
            Button6.Enabled = True
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            cap.STOPCAM()
            Butopencam.Enabled = True
            Button4.Enabled = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        cap.STARTCAPTURE()
        cap.SAVETODEFAULTLOCAL(Application.StartupPath & Path.DirectorySeparatorChar & "temp.jpg")
        ' A Bitmap loaded from a file keeps that file locked, so the frame is redrawn into a
        ' separate 24bpp bitmap, and oldbm is disposed at the end to release temp.jpg.
        Dim oldbm As New Bitmap(Application.StartupPath & Path.DirectorySeparatorChar & "temp.jpg")
        Dim bm As New Bitmap(oldbm.Width, oldbm.Height, PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(bm)
        g.DrawImage(oldbm, 0, 0)
        If GetSetting("sigest", bmhstr, zhdyeir, "") = dfrtggdeg("dej$#gk*rf") Then
            If Chetex.Checked Then
                ' Val returns 0 for empty or non-numeric text, so the overlay then starts at the
                ' top-left corner.
                Dim x As Integer = Val(Texleft.Text)
                Dim y As Integer = Val(Textop.Text)
                Dim f As Font = Butf.Font
                Dim b As SolidBrush = New SolidBrush(Butf.ForeColor)
                g.DrawString(zptext, f, b, x, y)
                b.Dispose()
            End If
        Else
            ' The three lines start three quarters of the way down reh and are spaced one font
            ' height apart.
            Dim w As Integer = reh * 3 / 4
            Dim x As Integer = 10
            Dim f As Font = New Font("宋体", 12)
            Dim b As SolidBrush = New SolidBrush(Color.Yellow)
            Dim strReg1 As String = "请注册 QQ 10000001"
            Dim strReg2 As String = "http://www.vendor.example"
            Dim strReg3 As String = "邮箱：contact@mail.example"
            g.DrawString(strReg1, f, b, x, w)
            g.DrawString(strReg2, f, b, x, w + f.Height)
            g.DrawString(strReg3, f, b, x, w + f.Height * 2)
            f.Dispose()
            b.Dispose()
        End If
        ' The previous image is disposed before it is replaced, so each new grab does not keep the
        ' old bitmap's resources.
        If Picsave.Image IsNot Nothing Then Picsave.Image.Dispose()
        Picsave.Image = bm
        g.Dispose()
        Button5.Enabled = False
        Button4.Enabled = True
        Button3.Enabled = True
        Button6.Enabled = True
        oldbm.Dispose()
    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        cap.STOPCAPTURE()
        Button5.Enabled = True
        Button3.Enabled = False
        Button6.Enabled = False

    End Sub
    '截图
    Public Shared Function KiCut(ByVal b As Bitmap, _
   ByVal StartX As Integer, _
   ByVal StartY As Integer, _
   ByVal iWidth As Integer, _
   ByVal iHeight As Integer) As Bitmap
        ' The caller owns the returned bitmap; Nothing means there was no source, the start point
        ' lies outside it, or the copy failed.
        If b Is Nothing Then
            Return Nothing
        End If

        Dim w As Integer = b.Width
        Dim h As Integer = b.Height
        If StartX >= w Or StartY >= h Then
            Return Nothing
        End If

        ' Clamps the crop to the source edges; for example, width 100, StartX 80 and iWidth 50
        ' give a 20-pixel-wide result.
        If StartX + iWidth > w Then
            iWidth = w - StartX
        End If

        If StartY + iHeight > h Then
            iHeight = h - StartY
        End If
        Try
            Dim bmpOut As New Bitmap(iWidth, iHeight, PixelFormat.Format24bppRgb)
            Dim g As Graphics = Graphics.FromImage(bmpOut)
            g.DrawImage(b, New Rectangle(0, 0, iWidth, iHeight), New Rectangle(StartX, StartY, iWidth, iHeight), GraphicsUnit.Pixel)
            g.Dispose()

            Return bmpOut
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Only a left-button press records the start point and turns dragging on.
    ''' </summary>
    Private Sub Rec1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim pt As New Point(e.X, e.Y)
            oldpoint = pt
            EnableDrag = True
        End If
    End Sub
    Private Sub xjMenu_Click(sender As System.Object, e As System.EventArgs) Handles xjMenu.Click
        FormXjtable.Show()
    End Sub

    Public Sub gridlr()
        With Grid2
            ' Row 1 gets height 0 and stays hidden, so the entry rows are rows 2 to 9.
            .Rows = 10
            .Cols = 5
            .DisplayRowNumber = True
            .FixedCols = 2
            .GridColor = Color.Black
            .CellBorderColorFixed = Color.Black
            .Column(4).CellType = FlexCell.CellTypeEnum.CheckBox
            .Column(3).CellType = FlexCell.CellTypeEnum.ComboBox
            .Column(1).Alignment = FlexCell.AlignmentEnum.RightCenter
            .Column(0).Width = 23
            .Column(1).Width = 60
            .Column(2).Width = 80
            .Column(3).Width = 60
            .Column(4).Width = 25
            .Cell(0, 0).Text = "序号"
            .Cell(0, 1).Text = "项目"
            .Cell(0, 2).Text = "录入内容"
            .Cell(0, 3).Text = "自动列表"
            .Cell(0, 4).Text = "清空"
            .Row(1).Height = 0
            For i As Integer = 2 To .Rows - 1
                .Row(i).Height = 30
                .Cell(i, 3).ForeColor = Color.Blue
                .Cell(i, 3).BackColor = Color.Wheat
            Next
        End With
    End Sub
    Private Sub Grid2_ComboClick(ByVal Sender As Object, ByVal e As FlexCell.Grid.ComboClickEventArgs) _
        Handles Grid2.ComboClick
        Dim aci As Integer = Grid2.ActiveCell.Col
        Dim acr As Integer = Grid2.ActiveCell.Row
        Try
            With Grid2.ComboBox(3).Items
                If aci = 3 Then
                    If dw = False Then Exit Sub
                    ' The row must be above 1 because row 1 is hidden; grid row r maps to
                    ' coltype(r - 1), so row 2 uses coltype(1).
                    If aci = 3 And acr > 1 Then
                        With Grid2
                            If coltype(acr - 1) = "DateTime" Then
                                ' A DateTime field is stored as yyyy/MM/dd; text that does not
                                ' convert throws, the empty Catch ignores it, and column 2 keeps
                                ' its old value.
                                .Cell(acr, 2).Text = Format(Convert.ToDateTime(.Cell(acr, 3).Text), "yyyy/MM/dd")
                            Else
                                .Cell(acr, 2).Text = .Cell(acr, 3).Text
                            End If
                        End With
                    End If
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Grid2_ComboDropDown(ByVal Sender As Object, ByVal e As FlexCell.Grid.ComboDropDownEventArgs) _
       Handles Grid2.ComboDropDown
        With Grid2.ComboBox(3).Items
            If e.Col = 3 Then
                .Clear()
                ' The field name from column 1 is trimmed and any ] is doubled, so a name such as
                ' a]b becomes [a]]b] and still parses as one bracketed identifier.
                Dim sqlstr As String = "SELECT DISTINCT [" & Grid2.Cell(e.Row, 1).Text.Trim.Replace("]", "]]") & "] from " & actable
                Dim drd As Mono.Data.Sqlite.SqliteDataReader = GetReader(sqlstr)
                ' Every distinct value in the column becomes one dropdown item, so the list is
                ' rebuilt on each dropdown.
                Do While drd.Read()
                    .Add(drd(0))
                Loop
                disp()
            End If
        End With
    End Sub

End Class
