Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports Xunit

Public Class TablesTests
    ''' <summary>
    ''' Points at the same file that Start deletes and rebuilds from bmzxdb.sql, so each test checks
    ''' the database it just started on.
    ''' </summary>
    Private Shared ReadOnly Db As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "bmzxdb.MDB")

    ''' <summary>
    ''' Opens a new connection on each call and returns the first column of the first row, or
    ''' Nothing when no rows come back. SQLite counts come back as Long, which is why the counts are
    ''' compared with 1L and 0L. When the text holds several statements, all of them run.
    ''' </summary>
    Private Shared Function Query(ByVal file As String, ByVal sql As String) As Object
        Using c As New SqliteConnection("Data Source=" & file)
            c.Open()
            Return New SqliteCommand(sql, c).ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Makes an empty folder with a random name under the temp path, so the file written by the
    ''' program cannot clash with earlier runs.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    <Fact>
    Public Sub NewTableBecomesCurrent()
        Start(StartTests.Zhang)
        Run(Sub()
                Main.xjMenu.PerformClick()
                With WindowsApplication1.My.MyProject.Forms.FormXjtable
                    .Texbm.Text = "体检表"
                    .Texzd.Text = "姓名"
                    .Butadd.PerformClick()
                    .Texzd.Text = "身高"
                    ' Gives the second field a different type from the first; the REAL column
                    ' checked after the run comes from this choice.
                    .Comlx.SelectedIndex = 1
                    .Butadd.PerformClick()
                    .Butok.PerformClick()
                End With
                Assert.Equal("身高", Main.Grid2.Cell(3, 1).Text)
                Assert.Equal(1, Main.Grid1.Rows)
                Assert.Contains("体检表", Main.StatusStrip1.Items(0).Text)
            End Sub)
        ' The schema's data table is bmb1, so the new table is expected to take the next name,
        ' bmb2.
        Assert.Equal("bmb2", Query(Db, "select [表名] from bmtb where [当前]=1 and [报名表名]='体检表'"))
        ' Making the new table current must also clear the flag on the old one, leaving exactly
        ' one current row.
        Assert.Equal(1L, Query(Db, "select count(*) from bmtb where [当前]=1"))
        Assert.Equal("REAL", Query(Db, "select type from pragma_table_info('bmb2') where name='身高'"))
    End Sub

    <Fact>
    Public Sub NewTableWithoutTitleIsRefused()
        Start()
        Run(Sub()
                Main.xjMenu.PerformClick()
                With WindowsApplication1.My.MyProject.Forms.FormXjtable
                    .Texzd.Text = "姓名"
                    .Butadd.PerformClick()
                    .Butok.PerformClick()
                    .Close()
                End With
            End Sub)
        ' CloseBoxes in UI records each message box and answers it, so this list holds every box
        ' shown, in order.
        Assert.Equal({"请输入报名表名！"}, Messages)
        ' With no title refused, bmtb keeps only the row from the schema, and no bmb2 table
        ' exists.
        Assert.Equal(1L, Query(Db, "select count(*) from bmtb"))
        Assert.Equal(0L, Query(Db, "select count(*) from sqlite_master where name='bmb2'"))
    End Sub

    <Fact>
    Public Sub ChosenTableBecomesCurrent()
        Start(StartTests.Zhang)
        ' Adds a second table, not current (flag 0), so the menu shows two entries and only the
        ' first is checked.
        Query(Db, "create table bmb2 ([编号] INTEGER PRIMARY KEY AUTOINCREMENT, [单位] TEXT); insert into bmtb values ('bmb2','体检表',0)")
        Run(Sub()
                Main.StMenuItem1.PerformClick()
                Assert.True(CType(Main.StMenuItem1.DropDownItems(0), ToolStripMenuItem).Checked)
                Main.StMenuItem1.DropDownItems(1).PerformClick()
                Assert.Equal("单位", Main.Grid1.Cell(0, 2).Text)
                Assert.Contains("体检表", Main.StatusStrip1.Items(0).Text)
            End Sub)
        Assert.Equal("bmb2", Query(Db, "select group_concat([表名]) from bmtb where [当前]=1"))
    End Sub

    <Fact>
    Public Sub EmptyDatabaseKeepsOnlyTheDataTable()
        Start(StartTests.Zhang)
        Dim dir As String = NewFolder()
        ' The next folder dialog gets this folder and is answered OK by CloseBoxes.
        Paths.Enqueue(dir)
        Run(Sub() Main.mdbMenuItem.PerformClick())
        Dim copy As String = Path.Combine(dir, "mybmdb.MDB")
        Assert.Equal(0L, Query(copy, "select count(*) from sqlite_master where name in ('setable','bmtb')"))
        Assert.Equal(1L, Query(copy, "select count(*) from bmb1"))
    End Sub

    <Fact>
    Public Sub ExportWritesCsv()
        ' The address holds a comma, so the CSV must quote that field.
        Start("'王五','男','汉','1992-03-03','北京,海淀','1','三班'")
        Dim file As String = Path.Combine(NewFolder(), "bm.csv")
        Paths.Enqueue(file)
        Run(Sub() Main.ExMenuItem.PerformClick())
        Dim b() As Byte = System.IO.File.ReadAllBytes(file)
        ' The file must start with the UTF-8 byte order mark.
        Assert.Equal({&HEF, &HBB, &HBF}, b.Take(3).ToArray())
        ' Each line ends in CRLF, so splitting leaves an empty last element.
        Assert.Equal({"编号,姓名,性别,民族,出生日期,住址,身份证号,班级", "1,王五,男,汉,1992/03/03,""北京,海淀"",1,三班", ""},
                     System.IO.File.ReadAllText(file).Split({vbCrLf}, StringSplitOptions.None))
    End Sub

    <Fact>
    Public Sub PrintMakesAPdf()
        ' Finds the user's home folder as the sixth field of their /etc/passwd line.
        Dim home As String = System.IO.File.ReadAllLines("/etc/passwd").Select(Function(l) l.Split(":"c)).First(Function(p) p(0) = Environment.UserName)(5)
        Dim dir As String = Path.Combine(home, "PDF")
        ' Counts the PDFs already there, so only a new file makes the test pass.
        Dim before As Integer = If(Directory.Exists(dir), Directory.GetFiles(dir, "*.pdf").Length, 0)
        Start(StartTests.Zhang, StartTests.Li)
        Run(Sub() Main.PrMenuItem.PerformClick())
        ' Waits up to 60 × 500 ms = 30 seconds for the PDF to appear.
        For i As Integer = 1 To 60
            If Directory.Exists(dir) AndAlso Directory.GetFiles(dir, "*.pdf").Length > before Then Exit For
            Thread.Sleep(500)
        Next
        Assert.True(Directory.GetFiles(dir, "*.pdf").Length > before)
    End Sub

    <Fact>
    Public Sub PreviewOpens()
        Start(StartTests.Zhang)
        ' BeginInvoke returns at once; with Invoke, Run would block inside the preview's modal
        ' loop until the dialog closed.
        Run(Sub() Main.BeginInvoke(New MethodInvoker(AddressOf Main.PrvMenuItem.PerformClick)))
        Dim pv As Form = Nothing
        For i As Integer = 1 To 50
            Thread.Sleep(200)
            ' Application.OpenForms is read on the forms' own thread, so each check goes through
            ' Run.
            Run(Sub() pv = Application.OpenForms.OfType(Of PrintPreviewDialog).FirstOrDefault())
            If pv IsNot Nothing Then Exit For
        Next
        Assert.NotNull(pv)
        Run(Sub() pv.Close())
        Assert.Empty(Messages)
    End Sub
End Class
