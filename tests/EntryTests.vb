Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>A user's clicks and keys on the grid stand-in, through its protected handlers.</summary>
Public Module GridUser
    ''' <summary>
    ''' Calls the grid's protected handler by name through reflection, so input takes the same path
    ''' as a real click or key. A wrong name makes GetMethod return Nothing, and Invoke then throws
    ''' NullReferenceException.
    ''' </summary>
    Private Sub Raise(ByVal g As FlexCell.Grid, ByVal name As String, ByVal e As EventArgs)
        GetType(FlexCell.Grid).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {e})
    End Sub

    Public Sub ClickCell(ByVal g As FlexCell.Grid, ByVal r As Integer, ByVal c As Integer)
        ' Aims 3 pixels inside the cell's top-left corner by summing the widths of columns left of
        ' c and the heights of rows above r. With 60-pixel columns and 20-pixel rows, cell (5, 2)
        ' is hit at x = 3 + 120 = 123, y = 3 + 100 = 103; hidden columns and rows add 0.
        Dim x As Integer = 3, y As Integer = 3
        For i As Integer = 0 To c - 1 : x += g.Column(i).Width : Next
        For i As Integer = 0 To r - 1 : y += g.Row(i).Height : Next
        Raise(g, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    Public Sub TypeText(ByVal g As FlexCell.Grid, ByVal text As String)
        ' One KeyPress per character and no KeyDown, so text reaches the active cell as typed
        ' characters.
        For Each ch As Char In text
            Raise(g, "OnKeyPress", New KeyPressEventArgs(ch))
        Next
    End Sub

    Public Sub PressKey(ByVal g As FlexCell.Grid, ByVal k As Keys)
        ' Down then Up, like a real key stroke; navigation keys such as Down and Enter are sent
        ' this way.
        Raise(g, "OnKeyDown", New KeyEventArgs(k))
        Raise(g, "OnKeyUp", New KeyEventArgs(k))
    End Sub
End Module

''' <summary>
''' Records are typed into Grid2 (field names in column 1, values in column 2), saved to table bmb1,
''' and checked through Grid1 and ClassDB.
''' </summary>
Public Class EntryTests
    Private Shared Function Count() As Long
        ' Start(StartTests.Zhang) seeds one record, so a save that adds a record makes this 2.
        Return ClassDB.GetScalar("select count(*) from bmb1")
    End Function

    <Fact>
    Public Sub NewRecordIsTypedAndSaved()
        Start(StartTests.Zhang)
        Run(Sub()
                With Main
                    ' Butlr starts a new entry at the name row of Grid2, and Down moves to the row
                    ' below for the sex.
                    .Butlr.PerformClick()
                    TypeText(.Grid2, "王五")
                    PressKey(.Grid2, Keys.Down)
                    TypeText(.Grid2, "男")
                    ClickCell(.Grid2, 5, 2)
                    ' Typed as 1992-3-4; after saving, Grid1 shows it zero-padded with slashes as
                    ' 1992/03/04.
                    TypeText(.Grid2, "1992-3-4")
                    PressKey(.Grid2, Keys.Enter)
                    .Butsav.PerformClick()
                    Assert.Equal(2L, Count())
                    ' lrow follows the new record's row in Grid1, which is 2 after the seeded
                    ' record.
                    Assert.Equal(2, lrow)
                    Assert.Equal("王五", .Grid1.Cell(2, 2).Text)
                    Assert.Equal("1992/03/04", .Grid1.Cell(2, 5).Text)
                    Assert.Equal("序号", .Grid1.Cell(0, 0).Text)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub EmptyEntriesAreRefused()
        Start(StartTests.Zhang)
        Run(Sub()
                Main.Butlr.PerformClick()
                Main.Butsav.PerformClick()
                ' A new entry saved with every field blank adds nothing, and exactly one message,
                ' mentioning 全部为空, is shown.
                Assert.Equal(1L, Count())
                Assert.Contains("全部为空", Messages.Single())
            End Sub)
    End Sub

    <Fact>
    Public Sub EditChangesTheRecordInsteadOfAddingOne()
        Start(StartTests.Zhang, StartTests.Li)
        Run(Sub()
                With Main
                    ' Row 2 of Grid1 is the second seeded record, 李四. Saving after Butedt must
                    ' update the record with 编号 2 in place, so the count stays 2.
                    ClickCell(.Grid1, 2, 3)
                    .Butedt.PerformClick()
                    Assert.Equal("李四", .Grid2.Cell(2, 2).Text)
                    .Grid2.Cell(2, 2).Text = "李思"
                    .Butsav.PerformClick()
                    Assert.Equal(2L, Count())
                    Assert.Equal("李思", ClassDB.GetScalar("select [姓名] from bmb1 where [编号]=2"))
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAsksAndRemovesTheSelectedRecord()
        Start(StartTests.Zhang, StartTests.Li)
        Run(Sub()
                ClickCell(Main.Grid1, 1, 2)
                ' Queues the Yes answer for the confirmation; the single prompt names 张三. 李四 then
                ' moves up to Grid1 row 1, and lrow becomes 1.
                Answers.Enqueue(DialogResult.Yes)
                Main.Butdel.PerformClick()
                Assert.Contains("张三", Messages.Single())
                Assert.Equal(1L, Count())
                Assert.Equal("李四", Main.Grid1.Cell(1, 2).Text)
                Assert.Equal(1, lrow)
            End Sub)
    End Sub

    <Fact>
    Public Sub AutoListOffersKnownValuesAndCopiesThePick()
        Start(StartTests.Zhang, StartTests.Li)
        Run(Sub()
                With Main
                    ' Clicking column 3 of the birth-date row offers that field's known values,
                    ' one per seeded record. Picking index 1 copies 1991/02/20 into column 2 of
                    ' the same row.
                    ClickCell(.Grid2, 5, 3)
                    Dim cb As ComboBox = .Grid2.ComboBox(3)
                    Assert.Equal(2, cb.Items.Count)
                    cb.SelectedIndex = 1
                    Assert.Equal("1991/02/20", .Grid2.Cell(5, 2).Text)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub AfterSavingClearsTickedRowsAndGoesToThePhotoTab()
        Start(StartTests.Zhang)
        Run(Sub()
                With Main
                    ' With both boxes ticked, saving keeps the name row but empties row 8, whose
                    ' column-4 cell was clicked, and then switches to tab 1.
                    .Checl.Checked = True
                    .Chetozx.Checked = True
                    .Butlr.PerformClick()
                    .Grid2.Cell(2, 2).Text = "王五"
                    .Grid2.Cell(8, 2).Text = "三班"
                    ClickCell(.Grid2, 8, 4)
                    .Butsav.PerformClick()
                    Assert.Equal("王五", .Grid2.Cell(2, 2).Text)
                    Assert.Equal("", .Grid2.Cell(8, 2).Text)
                    Assert.Equal(1, .TabControl1.SelectedIndex)
                    Assert.Equal(2, rac)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub EnterOnTheLastRowGoesToSave()
        Start()
        Run(Sub()
                ' Row 8 is Grid2's last row (it has 9); Enter there moves focus to the save
                ' button.
                ClickCell(Main.Grid2, 8, 2)
                PressKey(Main.Grid2, Keys.Enter)
                Assert.True(Main.Butsav.Focused)
            End Sub)
    End Sub

    <Fact>
    Public Sub TitleEditRenamesTheTable()
        Start()
        Run(Sub()
                Assert.Equal("报名表", Main.Texbt.Text)
                ' The new title is written to bmtb as soon as the text changes, with no save
                ' click, and the status bar shows it.
                Main.Texbt.Text = "新生表"
                Assert.Equal("新生表", ClassDB.GetScalar("select [报名表名] from bmtb where [表名]='bmb1'"))
                Assert.Contains("新生表", Main.StatusStrip1.Items(0).Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub EditMenuCopiesAndPastesThroughTheClipboard()
        Start(StartTests.Zhang)
        Run(Sub()
                With Main
                    ' CtMenuItem copies the selected title (报名表) to the clipboard, PtMenuItem
                    ' pastes it into the focused Grid2 cell (2, 2), and TtMenuItem then leaves
                    ' that cell empty.
                    .Texbt.Focus()
                    .Texbt.SelectAll()
                    .CtMenuItem.PerformClick()
                    .Grid2.Focus()
                    .Grid2.Cell(2, 2).SetFocus()
                    .PtMenuItem.PerformClick()
                    Assert.Equal("报名表", .Grid2.Cell(2, 2).Text)
                    .TtMenuItem.PerformClick()
                    Assert.Equal("", .Grid2.Cell(2, 2).Text)
                End With
            End Sub)
    End Sub
End Class
