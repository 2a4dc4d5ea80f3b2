Imports System.IO
Imports System.Drawing.Printing
Imports WindowsApplication1.ClassDB
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Manages the choice of sign-up table, CSV export of Grid1 and printing of Grid1. After
    ''' stable_Click or FormXjtable marks a table as current in bmtb, retable reloads the main
    ''' window the same way as at startup. Printing runs through prdoc: BeginPrint resets prrow to
    ''' 1, and each PrintPage draws the header and then as many rows as fit, keeping in prrow the
    ''' row where the next page resumes.
    ''' </summary>
    Dim WithEvents prdoc As New PrintDocument
    Dim prrow As Integer '下一页从 Grid1 的这一行印起

    ''' <summary>
    ''' 换了当前报名表（新建或选择）后，主窗口像启动时那样读出当前表。
    ''' </summary>
    Public Sub retable()
        Form1_Load(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' 列出 bmtb 中的报名表名（当前的打勾），点哪个，哪个就成为当前表。
    ''' </summary>
    Private Sub StMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StMenuItem1.Click
        StMenuItem1.DropDownItems.Clear()
        ' Column 2 is compared as text, so an item is checked when its 当前 value is 1.
        For Each r As DataRow In GetDataSet("select [表名],[报名表名],[当前] from bmtb").Rows
            Dim it As New ToolStripMenuItem(r(1).ToString)
            it.Tag = r(0).ToString
            it.Checked = (r(2).ToString = "1")
            AddHandler it.Click, AddressOf stable_Click
            StMenuItem1.DropDownItems.Add(it)
        Next
        StMenuItem1.ShowDropDown()
    End Sub

    Private Sub stable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' All flags are cleared first, so only the clicked table, found by its Tag, ends up
        ' current.
        ExecuteNonQuery("update bmtb set [当前]=0")
        ExecuteNonQuery("update bmtb set [当前]=1 where [表名]=@p0", sender.Tag)
        retable()
    End Sub

    ''' <summary>
    ''' 把 Grid1 的表头和各行存为 CSV 文件（UTF-8，带 BOM），含逗号、引号或换行的内容加引号。
    ''' </summary>
    Private Sub ExMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExMenuItem.Click
        Dim sd As New SaveFileDialog
        sd.Filter = "CSV 文件(*.csv)|*.csv"
        If sd.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim sb As New System.Text.StringBuilder
        For r As Integer = 0 To Grid1.Rows - 1
            For c As Integer = 1 To Grid1.Cols - 1
                Dim s As String = Grid1.Cell(r, c).Text
                ' Inner quotes are doubled inside the quoted field, so a"b is written as "a""b".
                If s.IndexOfAny(New Char() {","c, """"c, vbCr, vbLf}) >= 0 Then s = """" & s.Replace("""", """""") & """"
                sb.Append(If(c > 1, ",", "") & s)
            Next
            sb.Append(hcf)
        Next
        File.WriteAllText(sd.FileName, sb.ToString, New System.Text.UTF8Encoding(True))
    End Sub

    Private Sub PrMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrMenuItem.Click
        prdoc.Print()
    End Sub

    Private Sub PrvMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrvMenuItem.Click
        Dim pv As New PrintPreviewDialog
        pv.Document = prdoc
        pv.ShowDialog()
    End Sub

    Private Sub prdoc_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles prdoc.BeginPrint
        ' Each print or preview starts again at record row 1 instead of where the last run
        ' stopped.
        prrow = 1
    End Sub

    ''' <summary>
    ''' 每页先印表头（Grid1 第 0 行），再接着上一页印各行，印不下时另起一页。
    ''' </summary>
    Private Sub prdoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles prdoc.PrintPage
        ' 文字转成路径来画：Mono 打印时 DrawString 的位置不按页面单位换算，路径则与线条一致。
        Dim zt As New Drawing2D.GraphicsPath
        Dim m As Rectangle = e.MarginBounds
        ' One point is 1/72 inch, so dividing by 0.72 gives hundredths of an inch; 9 points gives
        ' 12.5.
        Dim fs As Single = Me.Font.SizeInPoints / 0.72F '字号，以 1/100 英寸计
        ' Row height is 120% of the font size plus 6 units of padding; with fs = 12.5 it is 21.
        Dim h As Single = fs * 1.2F + 6
        ' The data columns share the margin width equally, and column 0 is skipped.
        Dim w As Single = m.Width / (Grid1.Cols - 1)
        Dim y As Single = m.Top
        Dim r As Integer = 0
        Do
            For c As Integer = 1 To Grid1.Cols - 1
                zt.AddString(Grid1.Cell(r, c).Text, Me.Font.FontFamily, Me.Font.Style, fs, New PointF(m.Left + (c - 1) * w, y + 3), StringFormat.GenericDefault)
            Next
            y += h
            e.Graphics.DrawLine(Pens.Black, m.Left, y, m.Right, y)
            ' After the header (r = 0) the next row is prrow, so every page repeats the header.
            r = If(r = 0, prrow, r + 1)
        Loop While r < Grid1.Rows And y + h <= m.Bottom
        ' All text collected on the page is filled in one call after the loop.
        e.Graphics.FillPath(Brushes.Black, zt)
        prrow = r
        e.HasMorePages = r < Grid1.Rows
    End Sub

End Class
