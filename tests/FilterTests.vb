Imports WindowsApplication1
Imports Xunit

''' <summary>
''' Tests the filter panel: three condition rows (tick box, field, comparison, value), the And/Or
''' choice, Butall, and the statistics button.
''' </summary>
Public Class FilterTests
    ''' <summary>
    ''' A third record that is both male and in 二班, so that And and Or give different counts.
    ''' </summary>
    Private Const Wang As String = "'王五','男','汉','1992-03-04','上海','310105199203041234','二班'"

    ''' <summary>Ticks condition row i (0-based) with a field, a comparison and a value.</summary>
    Private Shared Sub Condition(ByVal i As Integer, ByVal field As String, ByVal gx As String, ByVal value As String)
        With Main
            ' The arrays pick the i-th row's controls. Field and comparison are chosen through
            ' SelectedItem, while the value is set as Text and so need not be in Comvu's list.
            CType({ .Che1, .Che2, .Che3}(i), Windows.Forms.CheckBox).Checked = True
            CType({ .Comxm1, .Comxm2, .Comxm3}(i), Windows.Forms.ComboBox).SelectedItem = field
            CType({ .Comgx1, .Comgx2, .Comgx3}(i), Windows.Forms.ComboBox).SelectedItem = gx
            CType({ .Comvu1, .Comvu2, .Comvu3}(i), Windows.Forms.ComboBox).Text = value
        End With
    End Sub

    <Fact>
    Public Sub ConditionRowsOpenOneAfterAnother()
        Start()
        Run(Sub()
                With Main
                    ' Only the first row can be ticked at the start. Ticking a row enables its
                    ' combos and the next row's tick box, and unticking Che1 unticks and disables
                    ' every row after it.
                    Assert.False(.Che2.Enabled Or .Comxm1.Enabled)
                    Assert.Contains("班级", .Comxm1.Items.Cast(Of String))
                    Assert.Contains("包含", .Comgx1.Items.Cast(Of String))
                    .Che1.Checked = True
                    .Che2.Checked = True
                    Assert.True(.Comxm1.Enabled And .Comvu2.Enabled And .Che3.Enabled)
                    .Che1.Checked = False
                    Assert.False(.Che2.Enabled Or .Che2.Checked Or .Comxm2.Enabled Or .Che3.Enabled)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub FieldOffersItsValues()
        Start(StartTests.Zhang, StartTests.Li, Wang)
        Run(Sub()
                Main.Che1.Checked = True
                Main.Comxm1.SelectedItem = "班级"
                ' Three records but only two classes (一班, 二班), so the value list holds 2 distinct
                ' entries.
                Assert.Equal(2, Main.Comvu1.Items.Count)
                Assert.Contains("二班", Main.Comvu1.Items.Cast(Of String))
            End Sub)
    End Sub

    <Fact>
    Public Sub AndNeedsBothConditionsOrEither()
        Start(StartTests.Zhang, StartTests.Li, Wang)
        Run(Sub()
                With Main
                    ' Butsx is disabled after an unregistered start, so the test enables it
                    ' directly.
                    .Butsx.Enabled = True
                    Condition(0, "性别", "=", "男")
                    Condition(1, "班级", "包含", "二")
                    .Butsx.PerformClick()
                    ' Rows include the header. With And, 2 means one match: 王五 is the only record
                    ' that is male and in a class containing 二. With Or, 张三 (male) and 李四 (二班)
                    ' also match, giving 4, the same as Butall.
                    Assert.Equal(2, .Grid1.Rows)
                    Assert.Equal("王五", .Grid1.Cell(1, 2).Text)
                    Assert.Contains("1 条", .StatusStrip1.Items(0).Text)
                    .Rador.Checked = True
                    .Butsx.PerformClick()
                    Assert.Equal(4, .Grid1.Rows)
                    .Butall.PerformClick()
                    Assert.Equal(4, .Grid1.Rows)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub FilterWithoutConditionIsRefused()
        Start(StartTests.Zhang, StartTests.Li)
        Run(Sub()
                Main.Butsx.Enabled = True
                Main.Butsx.PerformClick()
                ' With no condition ticked, one message asks for a tick (勾选), and Grid1 still
                ' shows the header plus both records.
                Assert.Contains("勾选", Messages.Single())
                Assert.Equal(3, Main.Grid1.Rows)
            End Sub)
    End Sub

    <Fact>
    Public Sub ListsFollowTheCurrentTable()
        Start()
        Run(Sub()
                ' After actable is pointed at a new table, raising Grosx's Enter reloads the field
                ' list from that table's columns, in column order.
                ClassDB.ExecuteNonQuery("CREATE TABLE bmb2 ([编号] INTEGER PRIMARY KEY, [学号] TEXT)")
                actable = "bmb2"
                GetType(Windows.Forms.Control).GetMethod("OnEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main.Grosx, {EventArgs.Empty})
                Assert.Equal({"编号", "学号"}, Main.Comxm1.Items.Cast(Of String))
            End Sub)
    End Sub

    <Fact>
    Public Sub StatisticsCountEachValue()
        Start(StartTests.Zhang, StartTests.Li, Wang)
        Run(Sub()
                With Main
                    ' Without a grouping field, Buttj only shows a message. Grouped by 性别, the
                    ' three records give 男 with 2 in row 2 (张三 and 王五), leaving 女 with 1 in row 1,
                    ' under a 数目 header.
                    .Buttj.PerformClick()
                    Assert.Contains("统计分组", Messages.Single())
                    .Comtj.Text = "性别"
                    .Buttj.PerformClick()
                    Assert.Equal("数目", .Grid1.Cell(0, 2).Text)
                    Assert.Equal("男", .Grid1.Cell(2, 1).Text)
                    Assert.Equal("2", .Grid1.Cell(2, 2).Text)
                    Assert.Equal(60, .Grid1.Column(2).Width)
                End With
            End Sub)
    End Sub
End Class
