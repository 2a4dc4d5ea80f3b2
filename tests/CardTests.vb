Imports System.IO
Imports Xunit
Imports WindowsApplication1

''' <summary>
''' Tests of the ID-card window, driven through its buttons. The reader's files sit in the folder
''' named by SDTAPI_READER, and opening the port fails once that variable is cleared.
''' </summary>
Public Class CardTests
    ''' <summary>
    ''' Read through the My.Forms default instance on every use, so after Card.Dispose() the next
    ''' access (or the next Butdcard click) yields a new Formcard rather than the disposed one.
    ''' </summary>
    Private ReadOnly Property Card As Formcard
        Get
            Return WindowsApplication1.My.MyProject.Forms.Formcard
        End Get
    End Property

    ''' <summary>Puts a reader (with a card when asked) in a new folder, starts Form1 and opens Formcard.</summary>
    Private Sub Open(ByVal withCard As Boolean)
        ' A random folder name under the temp path keeps each test's reader files apart from every
        ' other test's.
        Dim d As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(d)
        If withCard Then
            ' ReadsTheCard shows how these lines are rendered: the first becomes NameBox, the
            ' yyyyMMdd dates come out as 1990-01-15 and 2010-01-01, and the address and last line
            ' are copied as they are.
            File.WriteAllLines(Path.Combine(d, "card.txt"), {"王五", "男", "汉", "19900115", "110105199001151234", "北京市东城区", "东城分局", "20100101", "长期"})
            ' A 102 by 126 bitmap filled red; ReadsTheCard samples pixel (50, 60), which lies
            ' inside those bounds.
            Using b As New Drawing.Bitmap(102, 126)
                Drawing.Graphics.FromImage(b).Clear(Drawing.Color.Red)
                b.Save(Path.Combine(d, "photo.bmp"), Drawing.Imaging.ImageFormat.Bmp)
            End Using
        End If
        ' The variable is process-wide, so it keeps this folder for anything that runs later in
        ' the process until it is set again.
        Environment.SetEnvironmentVariable("SDTAPI_READER", d)
        Start()
        ' Every test begins with the card window opened from the main window's Butdcard button.
        Run(Sub() Main.Butdcard.PerformClick())
    End Sub

    <Fact>
    Public Sub OpensAndClosesThePort()
        Open(False)
        Run(Sub()
                Card.Button1.PerformClick()
                Assert.Equal("成功打开端口！", Card.StateLabel.Text)
                ' After a successful open, reading (InitCommand) and closing (Button2) are enabled
                ' and opening again is not; closing then reverses all three.
                Assert.True(Card.InitCommand.Enabled And Card.Button2.Enabled And Not Card.Button1.Enabled)
                Card.Button2.PerformClick()
                Assert.True(Card.Button1.Enabled And Not Card.InitCommand.Enabled And Not Card.Button2.Enabled)
                ' The port is closed by Button2 here, and CloseComm(1001) is expected to return 0;
                ' the whole sequence must raise no message.
                Assert.Equal(0, CloseComm(1001))
                Assert.Empty(Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaysWhenTheReaderIsAbsent()
        Open(False)
        ' Clearing the variable after the window is open makes Button1 fail; the message list is
        ' checked after Run returns.
        Environment.SetEnvironmentVariable("SDTAPI_READER", Nothing)
        Run(Sub()
                Card.Button1.PerformClick()
                Assert.False(Card.InitCommand.Enabled)
            End Sub)
        Assert.Equal({"打开端口不成功！请检查设备连接。"}, Messages)
    End Sub

    <Fact>
    Public Sub ReadsTheCard()
        Open(True)
        Run(Sub()
                Card.Button1.PerformClick()
                Card.InitCommand.PerformClick()
                Assert.Equal("读卡成功！", Card.StateLabel.Text)
                Assert.Equal("王五", Card.NameBox.Text)
                Assert.Equal("1990-01-15", Card.BirthYearBox.Text)
                Assert.Equal("北京市东城区", Card.AddrBox.Text)
                Assert.Equal("2010-01-01", Card.ExpireBox1.Text)
                Assert.Equal("长期", Card.ExpireBox2.Text)
                Assert.Equal(Drawing.Color.Red.ToArgb, CType(Card.Pic.Image, Drawing.Bitmap).GetPixel(50, 60).ToArgb)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaysWhenNoCardIsOnTheReader()
        Open(False)
        Run(Sub()
                Card.Button1.PerformClick()
                Card.InitCommand.PerformClick()
                ' With a reader folder but no card.txt, reading reports that no card was found and
                ' leaves the fields empty.
                Assert.Equal("未找到卡!请将卡远离后再置于机具上。", Card.StateLabel.Text)
                Assert.Equal("", Card.NameBox.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub EntersTheCardIntoTheChosenRows()
        Open(True)
        Run(Sub()
                ' Disabled first so that the test can see entering the card enable it again.
                Main.Butsav.Enabled = False
                Card.Button1.PerformClick()
                Card.InitCommand.PerformClick()
                ' Each combo's SelectedIndex is the Grid2 row that receives that field: name goes
                ' to row 2, birth date to row 5, the ID number to row 7 and the last card line
                ' (长期) to row 8.
                Card.ComName.SelectedIndex = 2
                Card.ComBirthYear.SelectedIndex = 5
                Card.ComCode.SelectedIndex = 7
                Card.ComExpire.SelectedIndex = 8
                Card.Butcardlr.PerformClick()
                ' Range(2, 7) yields rows 2 through 8 of column 2; rows that no combo points at
                ' stay empty.
                Assert.Equal({"王五", "", "", "1990-01-15", "", "110105199001151234", "长期"}, Enumerable.Range(2, 7).Select(Function(r) Main.Grid2.Cell(r, 2).Text))
                Assert.False(Card.Visible)
                Assert.Equal("", Card.NameBox.Text)
                Assert.True(Main.Butsav.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub KeepsTheMappingForTheNextOpening()
        Open(False)
        Run(Sub()
                Card.ComName.SelectedIndex = 2
                Card.ComSex.SelectedIndex = 0
                Card.ComExpire.SelectedIndex = 8
                ' Butlrsz stores the mapping. After the form is disposed and reopened, the three
                ' combos that were set come back as they were, and ComFolk, never set, is back at
                ' -1.
                Card.Butlrsz.PerformClick()
                Card.Dispose()
                Main.Butdcard.PerformClick()
                Assert.Equal({2, 0, -1, 8}, {Card.ComName.SelectedIndex, Card.ComSex.SelectedIndex, Card.ComFolk.SelectedIndex, Card.ComExpire.SelectedIndex})
            End Sub)
    End Sub

    <Fact>
    Public Sub ClosingTheMainWindowClosesThePort()
        Open(False)
        Run(Sub()
                Card.Button1.PerformClick()
                ' Closing the main window stands in for Button2, so the same CloseComm(1001)
                ' result of 0 is expected.
                Main.Close()
                Assert.Equal(0, CloseComm(1001))
            End Sub)
    End Sub
End Class
