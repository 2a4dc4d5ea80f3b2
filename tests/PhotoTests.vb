Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' Tests the photo settings on tab 1, the save path shown in status item 1, capture from the
''' WEBCAP_FRAME image, the photo check, and Form1.KiCut.
''' </summary>
Public Class PhotoTests
    Private Shared Function NewDir() As String
        ' The "N" format gives 32 hex digits without hyphens, so every call makes a new folder.
        Dim d As String = Path.Combine(Path.GetTempPath(), "photos" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>The photo settings on the second tab: folder Texml, name from 姓名, ".jpg".</summary>
    Private Shared Sub Settings(ByVal dir As String)
        With Main
            .TabControl1.SelectedIndex = 1
            .Texml.Text = dir
            .Comf1.SelectedIndex = 0
            .Comzpgs.SelectedIndex = 0
        End With
    End Sub

    <Fact>
    Public Sub PathComesFromColumnsOrTexfile()
        Start(StartTests.Zhang, StartTests.Li)
        Dim dir As String = NewDir()
        Run(Sub()
                With Main
                    Settings(dir)
                    ' Index 6 of Comml1 adds the current record's class as a subfolder. The
                    ' current record is 李四, so the path is dir, 二班, 李四.jpg, and the status text
                    ' ends in ten spaces.
                    .Cheml1.Checked = True
                    .Comml1.SelectedIndex = 6
                    Assert.Equal("照片保存路径：" & Path.Combine(dir, "二班", "李四.jpg") & Space(10), .StatusStrip1.Items(1).Text)
                    ' Rad2 takes the file name from Texfile instead, disables Comml1 and drops the
                    ' subfolder, giving dir\abc.jpg.
                    .Rad2.Checked = True
                    .Texfile.Text = "abc"
                    Assert.True(.Texfile.Enabled And Not .Comml1.Enabled)
                    Assert.Equal("照片保存路径：" & Path.Combine(dir, "abc.jpg") & Space(10), .StatusStrip1.Items(1).Text)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub SmallSizeIsRefusedAndSettingsComeBackAtTheNextStart()
        Start(StartTests.Zhang)
        Run(Sub()
                With Main
                    Settings("/tmp/photos")
                    ' A width of 5 is refused with a message, and setable stays empty; 300 by 400
                    ' is then accepted and saved with Butpzsv.
                    .Texcjw.Text = "5"
                    .Texcjh.Text = "400"
                    .Butsize.PerformClick()
                    Assert.Equal("尺寸太少！请重新设置", Messages.Last)
                    Assert.Equal(0, CInt(ClassDB.GetScalar("select count(*) from setable")))
                    .Texcjw.Text = "300"
                    .Butsize.PerformClick()
                    .Cheml1.Checked = True
                    .Comml1.SelectedIndex = 6
                    .Butpzsv.PerformClick()
                    .Dispose()
                End With
            End Sub)
        ' The old Main was disposed, so this shows a new default instance, which must load the
        ' saved settings at start.
        Run(Sub() Main.Show())
        Run(Sub()
                With Main
                    Assert.Equal("/tmp/photos", .Texml.Text)
                    Assert.True(.Cheml1.Checked)
                    Assert.Equal(6, .Comml1.SelectedIndex)
                    Assert.Equal("300x400", .Texcjw.Text & "x" & .Texcjh.Text)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub PhotoIsTakenStampedSavedAndTheNextRecordFollows()
        Dim dir As String = NewDir()
        Dim frame As String = Path.Combine(dir, "frame.png")
        Using bm As New Bitmap(640, 480)
            Using g As Graphics = Graphics.FromImage(bm)
                g.Clear(Color.Red)
            End Using
            bm.Save(frame, Imaging.ImageFormat.Png)
        End Using
        ' The camera capture reads this 640 by 480 all-red frame.
        Environment.SetEnvironmentVariable("WEBCAP_FRAME", frame)
        Start(StartTests.Zhang, StartTests.Li)
        Run(Sub()
                With Main
                    Settings(dir)
                    .Radfs2.Checked = True
                    .Texcjw.Text = "300"
                    .Texcjh.Text = "400"
                    .Butopencam.PerformClick()
                    .Button5.PerformClick()
                    Dim shot As Bitmap = .Picsave.Image
                    ' The shot is cut to the Texcjw by Texcjh size, and its corner stays red.
                    Assert.Equal(New Size(300, 400), shot.Size)
                    Assert.True(shot.GetPixel(5, 5).R > 200 And shot.GetPixel(5, 5).G < 50)
                    ' The unregistered copy's yellow 请注册 lines start at three quarters of the height.
                    Assert.True(Enumerable.Range(0, 300).Any(Function(x) shot.GetPixel(x, 310).G > 150))
                    ' Button3 saves the shot as 张三.jpg and moves to the next record, 李四, as shown
                    ' by the counter, the name box and the new path.
                    .Button3.PerformClick()
                    Assert.Equal("当前行/总行数：2/2", .Labsh2.Text)
                    Assert.Equal("李四", .Texsl.Text)
                    Assert.Equal("照片保存路径：" & Path.Combine(dir, "李四.jpg") & Space(10), .StatusStrip1.Items(1).Text)
                End With
            End Sub)
        ' Read after Run returns; Using releases the file again.
        Using saved As New Bitmap(Path.Combine(dir, "张三.jpg"))
            Assert.Equal(New Size(300, 400), saved.Size)
        End Using
    End Sub

    <Fact>
    Public Sub PhotoCheckMarksRowsUpToTheLastRecord()
        Dim dir As String = NewDir()
        ' An empty file is enough, since only the presence of 李四.jpg is being tested.
        File.WriteAllText(Path.Combine(dir, "李四.jpg"), "")
        Start(StartTests.Zhang, StartTests.Li)
        Run(Sub()
                With Main
                    Settings(dir)
                    Answers.Enqueue(DialogResult.Yes)
                    .Butjczp.PerformClick()
                    ' The confirmation is answered Yes. Row 2 (李四, with a file) turns blue and
                    ' bold, and row 1 (张三, without one) does not.
                    Assert.Equal(Color.Blue, .Grid1.Cell(2, 2).ForeColor)
                    Assert.True(.Grid1.Cell(2, 2).FontBold)
                    Assert.NotEqual(Color.Blue, .Grid1.Cell(1, 2).ForeColor)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub KiCutClipsAtTheEdgesAndRefusesAnOutsideStart()
        Using b As New Bitmap(640, 480)
            Using g As Graphics = Graphics.FromImage(b)
                ' Red fills only the bottom-right 40 by 80 block of the 640 by 480 bitmap.
                g.FillRectangle(Brushes.Red, 600, 400, 40, 80)
            End Using
            ' Asking for 100 by 100 from (600, 400) is clipped to the 40 by 80 that remain inside
            ' the bitmap, all of it red.
            Using c As Bitmap = Form1.KiCut(b, 600, 400, 100, 100)
                Assert.Equal(New Size(40, 80), c.Size)
                Assert.Equal(Color.Red.ToArgb, c.GetPixel(20, 40).ToArgb)
            End Using
            ' A start at x = 640 or y = 480, just past the last pixel, gives Nothing.
            Assert.Null(Form1.KiCut(b, 640, 0, 10, 10))
            Assert.Null(Form1.KiCut(b, 0, 480, 10, 10))
        End Using
    End Sub
End Class
