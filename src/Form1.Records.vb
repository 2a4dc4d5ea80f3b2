Imports WindowsApplication1.Module2
Imports WindowsApplication1.ClassDB
Imports System.Management
Imports AxWEBCAPPIC

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "我的程序代码"

    ''' <summary>
    ''' Loads, edits, deletes, groups and filters the records of the current table (actable).
    ''' getable fills Grid1 from a query and lists the field names down column 1 of Grid2. Values
    ''' are typed into Grid2 column 2, and Butsav_Click saves them as an INSERT, or as an UPDATE
    ''' when edid holds a record number. Butsx_Click joins up to three checked conditions with sxand
    ''' into a parameterized WHERE clause, using lists that sxset rebuilds whenever actable differs
    ''' from sxtable. lrow and coltype, set by getable, are used by saving, editing, deleting and
    ''' filtering, so getable must have run on the current table first.
    ''' </summary>
    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
        ' Sizes are shown as width x height, e.g. 640x480.
        MsgBox("现在背景大小是" + cap.Width.ToString + "x" + cap.Height.ToString)
        MsgBox("现在窗口大小是" + Me.Width.ToString + "x" + Me.Height.ToString)
    End Sub

    Private Sub Butimgesz_Click(sender As Object, e As EventArgs) Handles Butimgesz.Click
        cap.CONFIGFILTER()
    End Sub

    Private Sub Butvidesz_Click(sender As Object, e As EventArgs) Handles Butvidesz.Click
        cap.CONFIGPIN()
    End Sub

    Private Sub Butdcard_Click(sender As Object, e As EventArgs) Handles Butdcard.Click
        Formcard.Show()
    End Sub

    Private Sub Buttj_Click(sender As Object, e As EventArgs) Handles Buttj.Click
        ' An empty grouping would leave empty brackets in the query, so the query is never built
        ' without one.
        If Comtj.Text = "" Then
            MsgBox("请先设置统计分组，再统计！")
            Exit Sub
        End If
        Dim sql As String
        ' Each ']' in the chosen column name is doubled, so the name stays one bracketed
        ' identifier. For example, a column named a]b becomes [a]]b]. The count is returned under
        ' the alias 数目.
        sql = "select [" & Comtj.Text.Replace("]", "]]") & "],count([" & Comtj.Text.Replace("]", "]]") & "]) as 数目 from " & actable & " GROUP BY [" & Comtj.Text.Replace("]", "]]") & "]"
        ' Calling getable1 directly leaves coltype, lrow and Grid2 describing the table's real
        ' columns, although Grid1 now shows only the group value and its count.
        getable1(sql)
        ' Every data column gets width 60, which here means the two result columns.
        fatgrid(60)
    End Sub

    Private Sub Butall_Click_1(sender As Object, e As EventArgs) Handles Butall.Click
        Dim sql As String
        ' Reloading every record also resets lrow, coltype and Grid2 after a grouping or a filter.
        sql = "select * from " & actable
        getable(sql)
    End Sub

    ''' <summary>
    ''' End stops the program at once, without the closing events that Me.Close below raises.
    ''' </summary>
    Private Sub Butclose_Click(sender As Object, e As EventArgs) Handles Butclose.Click
        End
    End Sub

    Private Sub 退出XToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 退出XToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 按 sql 读出记录到 Grid1：第 0 行是字段名，每条记录一行；同时记下最后一条记录的行 lrow、
    ''' 每个字段的类型 coltype，并把字段名列到 Grid2 的第 1 列（第 1 行是隐藏的编号）。
    ''' </summary>
    Public Sub getable(ByVal sql As String, ByVal ParamArray vals() As Object)
        ' coltype is zero-based by result column, so the field on Grid2 row i has its type in
        ' coltype(i - 1).
        coltype = getable1(sql, vals)
        ' Row 0 is the header, so the last record row equals the record count, and it is 0 when
        ' nothing was read.
        lrow = Grid1.Rows - 1
        With Grid2
            ' One Grid2 row per Grid1 column, so field i (Grid1 column i) lands on Grid2 row i,
            ' and row 0 pairs with the numbering column.
            .Rows = Grid1.Cols
            For i As Integer = 1 To .Rows - 1
                .Cell(i, 1).Text = Grid1.Cell(0, i).Text
                ' Row 1 keeps its own height; rows from 2 on, the ones filled in by hand, get
                ' height 30.
                If i > 1 Then .Row(i).Height = 30
            Next
        End With
    End Sub

    ''' <summary>
    ''' 按 sql 读出数据到 Grid1（第 0 行是字段名），日期显示为 yyyy/MM/dd；返回每列的类型名。
    ''' </summary>
    Private Function getable1(ByVal sql As String, ByVal ParamArray vals() As Object) As String()
        Dim drd As Mono.Data.Sqlite.SqliteDataReader = GetReader(sql, vals)
        ' types is indexed from 0, while the grid puts field i in column i + 1 because column 0
        ' holds the row numbers.
        Dim types(drd.FieldCount - 1) As String
        With Grid1
            ' Cutting back to the header row drops the old records before the new ones are
            ' appended one row at a time.
            .Rows = 1
            .Cols = drd.FieldCount + 1
            For i As Integer = 0 To drd.FieldCount - 1
                .Cell(0, i + 1).Text = drd.GetName(i)
                types(i) = drd.GetFieldType(i).Name
            Next
            Do While drd.Read()
                .Rows += 1
                For i As Integer = 0 To drd.FieldCount - 1
                    ' Only non-null DateTime values get the date-only format; a DBNull in a date
                    ' column takes the ToString branch.
                    If types(i) = "DateTime" And Not IsDBNull(drd(i)) Then
                        .Cell(.Rows - 1, i + 1).Text = Format(drd(i), "yyyy/MM/dd")
                    Else
                        .Cell(.Rows - 1, i + 1).Text = drd(i).ToString
                    End If
                Next
            Loop
        End With
        disp()
        Return types
    End Function

    ''' <summary>
    ''' Grid1 每个数据列的宽度设为 w。
    ''' </summary>
    Private Sub fatgrid(ByVal w As Integer)
        ' Starts at 1 so the numbering column keeps the width of 35 set in Grid1_Load.
        For i As Integer = 1 To Grid1.Cols - 1
            Grid1.Column(i).Width = w
        Next
    End Sub

    ''' <summary>
    ''' 筛选和统计的列表：Comxm1-3、Comtj 列出当前表的字段，Comgx1-3 列出比较方式，Comvu1-3 为空。
    ''' </summary>
    Private Sub sxset()
        ' Remembering the table lets Grosx_Enter skip this rebuild until actable changes.
        sxtable = actable
        ' The condition 1=0 returns no rows, so only the column names are read.
        Dim drd As Mono.Data.Sqlite.SqliteDataReader = GetReader("select * from " & actable & " where 1=0")
        For Each cb As ComboBox In New ComboBox() {Comxm1, Comxm2, Comxm3, Comtj}
            cb.Items.Clear()
            cb.Text = ""
            ' The three field lists accept only listed names; Comtj keeps its own drop-down style.
            If cb IsNot Comtj Then cb.DropDownStyle = ComboBoxStyle.DropDownList
            For i As Integer = 0 To drd.FieldCount - 1
                cb.Items.Add(drd.GetName(i))
            Next
        Next
        disp()
        For Each cb As ComboBox In New ComboBox() {Comgx1, Comgx2, Comgx3}
            cb.Items.Clear()
            cb.DropDownStyle = ComboBoxStyle.DropDownList
            ' Butsx_Click puts these operators into the SQL as they are, except 包含, which it turns
            ' into LIKE.
            cb.Items.AddRange(New Object() {"=", "<>", ">", "<", ">=", "<=", "包含"})
            cb.SelectedIndex = 0
        Next
        For Each cb As ComboBox In New ComboBox() {Comvu1, Comvu2, Comvu3}
            cb.Items.Clear()
            cb.Text = ""
        Next
        ' Setting Radand to the opposite of Rador leaves exactly one of the pair checked.
        Radand.Checked = Not Rador.Checked
        ' Re-runs the enabling chain so the condition rows match the state of the check boxes.
        Che1_CheckedChanged(Che1, EventArgs.Empty)
    End Sub

    Dim edid As String = "" '正在修改的记录的编号，为空时保存为新记录

    Private Sub Grid1_Load(sender As Object, e As EventArgs) Handles Grid1.Load
        With Grid1
            .GridColor = Color.Black
            .CellBorderColorFixed = Color.Black
            ' Column 0 holds the row numbers, and fatgrid never resizes it.
            .Column(0).Width = 35
            .Cell(0, 0).Text = "序号"
        End With
    End Sub

    Private Sub Butlr_Click(sender As Object, e As EventArgs) Handles Butlr.Click
        ' An empty edid makes the next save an INSERT.
        edid = ""
        For i As Integer = 1 To Grid2.Rows - 1
            Grid2.Cell(i, 2).Text = ""
        Next
        Grid2.Focus()
        ' Focus goes to row 2, the first field that is saved; row 1 is the record number.
        Grid2.Cell(2, 2).SetFocus()
        Butsav.Enabled = True
    End Sub

    ''' <summary>
    ''' 把 Grid2 的录入内容保存为当前表的新记录；修改时则更新那条记录。空的内容存为空值，
    ''' 日期字段按日期保存。
    ''' </summary>
    Private Sub Butsav_Click(sender As Object, e As EventArgs) Handles Butsav.Click
        ' Each piece is built with a leading comma that Substring(1) later removes; kong stays
        ' True only if every entry is blank.
        Dim names As String = "", marks As String = "", sets As String = ""
        Dim pars As New List(Of Object)
        Dim kong As Boolean = True
        Try
            ' Starting at row 2 means the first field, which identifies the record, is never
            ' written here.
            For i As Integer = 2 To Grid2.Rows - 1
                Dim t As String = Grid2.Cell(i, 2).Text.Trim
                Dim n As String = "[" & Grid2.Cell(i, 1).Text.Replace("]", "]]") & "]"
                names &= "," & n
                ' Parameter names use pars.Count before the Add, so they follow the order of pars:
                ' two fields give "@p0,@p1" and "[a]=@p0,[b]=@p1".
                marks &= ",@p" & pars.Count
                sets &= "," & n & "=@p" & pars.Count
                If t = "" Then
                    pars.Add(DBNull.Value)
                ElseIf coltype(i - 1) = "DateTime" Then
                    pars.Add(CDate(t))
                    kong = False
                Else
                    pars.Add(t)
                    kong = False
                End If
            Next
            If kong Then
                MsgBox("录入内容全部为空，不能保存！")
                Exit Sub
            End If
            If edid = "" Then
                ExecuteNonQuery("INSERT INTO [" & actable & "] (" & names.Substring(1) & ") VALUES (" & marks.Substring(1) & ")", pars.ToArray)
            Else
                ' The record number goes last, so its parameter is @p(Count - 1); with two fields
                ' it is @p2.
                pars.Add(edid)
                ExecuteNonQuery("UPDATE [" & actable & "] SET " & sets.Substring(1) & " WHERE [" & Grid2.Cell(1, 1).Text & "]=@p" & (pars.Count - 1), pars.ToArray)
            End If
        Catch ex As Exception
            MsgBox("保存失败！" & ex.Message)
            Exit Sub
        End Try
        getable("select * from " & actable)
        ' r defaults to the last record row; after an update the loop finds the row whose first
        ' column equals edid.
        Dim r As Integer = lrow
        For i As Integer = 1 To lrow
            If edid <> "" And Grid1.Cell(i, 1).Text = edid Then r = i
        Next
        ' edid is cleared only after the search above, which needs it.
        edid = ""
        Butsav.Enabled = False
        ' Only rows whose column 4 holds "1" are cleared; the other entries stay for the next
        ' record.
        If Checl.Checked Then
            For i As Integer = 2 To Grid2.Rows - 1
                If Grid2.Cell(i, 4).Text = "1" Then Grid2.Cell(i, 2).Text = ""
            Next
        End If
        If Chetozx.Checked Then
            ' After saving, the view moves to row r on tab 1 and the status line shows it against
            ' lrow.
            rac = r
            getfilepath(rac)
            getzptext(rac)
            Labsh2.Text = "当前行/总行数：" & rac & "/" & lrow
            TabControl1.SelectedIndex = 1
        End If
    End Sub

    Private Sub Butedt_Click(sender As Object, e As EventArgs) Handles Butedt.Click
        Dim r As Integer = Grid1.ActiveCell.Row
        ' Row 0 is the header and rows past lrow hold no record, so only 1 to lrow is accepted.
        If r < 1 Or r > lrow Then
            MsgBox("请先在表中选择要修改的记录！")
            Exit Sub
        End If
        For i As Integer = 1 To Grid2.Rows - 1
            ' Grid2 row i takes Grid1 column i, the same pairing that getable set up.
            Grid2.Cell(i, 2).Text = Grid1.Cell(r, i).Text
        Next
        ' The first column's text becomes the key that the UPDATE in Butsav_Click matches on.
        edid = Grid1.Cell(r, 1).Text
        Butsav.Enabled = True
    End Sub

    Private Sub Butdel_Click(sender As Object, e As EventArgs) Handles Butdel.Click
        Dim r As Integer = Grid1.ActiveCell.Row
        If r < 1 Or r > lrow Then
            MsgBox("请先在表中选择要删除的记录！")
            Exit Sub
        End If
        If MsgBox("确定删除第 " & r & " 行的记录：" & Grid1.Cell(r, 2).Text & "？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Every row whose first column equals the selected row's first-column text is deleted,
            ' with that text passed as a parameter.
            ExecuteNonQuery("DELETE FROM [" & actable & "] WHERE [" & Grid1.Cell(0, 1).Text & "]=@p0", Grid1.Cell(r, 1).Text)
            getable("select * from " & actable)
        End If
    End Sub

    Private Sub Texbt_TextChanged(sender As Object, e As EventArgs) Handles Texbt.TextChanged
        ' Nothing is written while dw is False.
        If Not dw Then Exit Sub
        acbm = Texbt.Text
        ' The display name in bmtb is changed for the entry whose table name is actable.
        ExecuteNonQuery("UPDATE bmtb SET [报名表名]=@p0 WHERE [表名]=@p1", acbm, actable)
        StatusStrip1.Items.Item(0).Text = "当前表：" & acbm & Space(10)
    End Sub

    ''' <summary>
    ''' 剪切、复制、粘贴：对正在编辑的文本框，或表格的当前单元格。
    ''' </summary>
    Private Sub TtMenuItem_Click(sender As Object, e As EventArgs) Handles TtMenuItem.Click, CtMenuItem.Click, PtMenuItem.Click
        Dim c As Control = Me.ActiveControl
        ' The form's ActiveControl may be a container, so the loop walks down to the innermost
        ' control that has focus.
        Do While TypeOf c Is ContainerControl AndAlso CType(c, ContainerControl).ActiveControl IsNot Nothing
            c = CType(c, ContainerControl).ActiveControl
        Loop
        If TypeOf c Is TextBoxBase Then
            Dim t As TextBoxBase = c
            If sender Is TtMenuItem Then t.Cut()
            If sender Is CtMenuItem Then t.Copy()
            If sender Is PtMenuItem Then t.Paste()
        ElseIf TypeOf c Is FlexCell.Grid Then
            Dim g As FlexCell.Grid = c
            Dim cl As FlexCell.Cell = g.Cell(g.ActiveCell.Row, g.ActiveCell.Col)
            ' Cut and copy put text on the clipboard only when the cell is not empty, because
            ' Clipboard.SetText throws on an empty string.
            If sender IsNot PtMenuItem And cl.Text <> "" Then Clipboard.SetText(cl.Text)
            If sender Is TtMenuItem Then cl.Text = ""
            ' Paste replaces the whole cell text.
            If sender Is PtMenuItem Then cl.Text = Clipboard.GetText()
        End If
    End Sub

    Dim sxand As String = " AND " '筛选条件之间的连接
    Dim sxtable As String = ""    '筛选列表所属的表

    ''' <summary>
    ''' 勾选的条件行可用，并使下一行的勾选框可用；取消勾选则其后的行不可用。
    ''' </summary>
    Private Sub Che1_CheckedChanged(sender As Object, e As EventArgs) Handles Che1.CheckedChanged, Che2.CheckedChanged, Che3.CheckedChanged
        Dim ches() As CheckBox = {Che1, Che2, Che3}
        Dim cbs() As ComboBox = {Comxm1, Comgx1, Comvu1, Comxm2, Comgx2, Comvu2, Comxm3, Comgx3, Comvu3}
        For i As Integer = 0 To 2
            ' A box is enabled only when the one before it is checked and enabled, so unchecking
            ' Che1 disables Che2 and, through it, Che3.
            If i > 0 Then ches(i).Enabled = ches(i - 1).Checked And ches(i - 1).Enabled
            If Not ches(i).Enabled Then ches(i).Checked = False
            For j As Integer = 0 To 2
                ' cbs holds three combos per condition, so condition i uses cbs(i*3) to
                ' cbs(i*3+2).
                cbs(i * 3 + j).Enabled = ches(i).Checked
            Next
        Next
    End Sub

    Private Sub Comxm1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Comxm1.SelectedIndexChanged, Comxm2.SelectedIndexChanged, Comxm3.SelectedIndexChanged
        ' Each field list is paired with the value list on the same row.
        Dim vu As ComboBox = If(sender Is Comxm1, Comvu1, If(sender Is Comxm2, Comvu2, Comvu3))
        vu.Items.Clear()
        vu.Text = ""
        ' The value list is refilled with the distinct values of the chosen field, and dates use
        ' the same yyyy/MM/dd text as the grid.
        Dim drd As Mono.Data.Sqlite.SqliteDataReader = GetReader("SELECT DISTINCT [" & CType(sender, ComboBox).Text.Replace("]", "]]") & "] from " & actable)
        Do While drd.Read()
            vu.Items.Add(If(TypeOf drd(0) Is Date, Format(drd(0), "yyyy/MM/dd"), drd(0).ToString))
        Loop
        disp()
    End Sub

    Private Sub Radand_CheckedChanged(sender As Object, e As EventArgs) Handles Radand.CheckedChanged, Rador.CheckedChanged
        sxand = If(Rador.Checked, " OR ", " AND ")
    End Sub

    Private Sub Grosx_Enter(sender As Object, e As EventArgs) Handles Grosx.Enter
        If sxtable <> actable Then sxset()
    End Sub

    ''' <summary>
    ''' 按勾选的条件筛选当前表，Grid1 只显示符合的记录，状态栏显示条数。
    ''' </summary>
    Private Sub Butsx_Click(sender As Object, e As EventArgs) Handles Butsx.Click
        Dim ches() As CheckBox = {Che1, Che2, Che3}
        Dim xms() As ComboBox = {Comxm1, Comxm2, Comxm3}
        Dim gxs() As ComboBox = {Comgx1, Comgx2, Comgx3}
        Dim vus() As ComboBox = {Comvu1, Comvu2, Comvu3}
        Dim tj As String = ""
        Dim pars As New List(Of Object)
        For i As Integer = 0 To 2
            If ches(i).Checked Then
                ' The field and operator lists only allow picking, so an index below 0 means
                ' nothing was chosen.
                If xms(i).SelectedIndex < 0 Or gxs(i).SelectedIndex < 0 Then
                    MsgBox("第" & (i + 1) & "个条件没有选择项目或关系！")
                    Exit Sub
                End If
                Dim n As String = "[" & xms(i).Text.Replace("]", "]]") & "]"
                If gxs(i).Text = "包含" Then
                    tj &= sxand & n & " LIKE @p" & pars.Count
                    ' The value is wrapped in wildcards, so 张 matches any text containing 张.
                    pars.Add("%" & vus(i).Text & "%")
                Else
                    tj &= sxand & n & " " & gxs(i).Text & " @p" & pars.Count
                    ' The field's list position equals its column index because sxset filled the
                    ' list in column order; date fields are converted with CDate, other values are
                    ' passed as text.
                    pars.Add(If(coltype(xms(i).SelectedIndex) = "DateTime", CObj(CDate(vus(i).Text)), vus(i).Text))
                End If
            End If
        Next
        If tj = "" Then
            MsgBox("请先勾选筛选条件！")
            Exit Sub
        End If
        ' Every condition begins with sxand, so removing sxand.Length characters drops only the
        ' first connector: " AND [a] = @p0 AND [b] > @p1" becomes "[a] = @p0 AND [b] > @p1".
        getable("select * from " & actable & " where " & tj.Substring(sxand.Length), pars.ToArray)
        ' getable has just set lrow to the number of matching records.
        StatusStrip1.Items.Item(0).Text = "当前表：" & acbm & "，筛选出 " & lrow & " 条记录" & Space(10)
    End Sub

#End Region


End Class
