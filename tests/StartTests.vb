Imports Xunit

Public Class StartTests
    ''' <summary>
    ''' Values for seeding bmb1; the birth date stored as 1990-01-15 is shown in Grid1 as
    ''' 1990/01/15.
    ''' </summary>
    Public Const Zhang As String = "'张三','男','汉','1990-01-15','北京','110105199001151234','一班'"
    Public Const Li As String = "'李四','女','回','1991-02-20','上海','310105199102201234','二班'"

    <Fact>
    Public Sub OpensOnTheCurrentTable()
        Start(Zhang, Li)
        Run(Sub()
                With Main
                    ' Grid1 shows the header plus two records. Grid2 has 9 rows, with field names
                    ' in column 1 from 姓名 in row 2 to 班级 in row 8.
                    Assert.Equal(3, .Grid1.Rows)
                    Assert.Equal("姓名", .Grid1.Cell(0, 2).Text)
                    Assert.Equal("李四", .Grid1.Cell(2, 2).Text)
                    Assert.Equal("1990/01/15", .Grid1.Cell(1, 5).Text)
                    Assert.Equal("姓名", .Grid2.Cell(2, 1).Text)
                    Assert.Equal("班级", .Grid2.Cell(8, 1).Text)
                    Assert.Equal(9, .Grid2.Rows)
                    Assert.Contains("报名表", .StatusStrip1.Items(0).Text)
                    Assert.Empty(Messages)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub ClosingKeepsTheWindowSize()
        Start()
        Run(Sub()
                Main.Width = 900
                Main.Height = 650
                ' Leaving through the Exit menu item stores the window size, and the next Start
                ' must restore 900 by 650.
                Main.退出XToolStripMenuItem.PerformClick()
            End Sub)
        Start()
        Run(Sub() Assert.Equal(New Drawing.Size(900, 650), Main.Size))
    End Sub
End Class
