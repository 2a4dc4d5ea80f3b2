Imports WindowsApplication1.ClassDB

''' <summary>
''' 新建报名表：输入报名表名和各字段（文本、数字或日期），确定后建表（第一列是自动编号的
''' [编号]），在 bmtb 中登记为当前表，主窗口随即换到这个表。
''' </summary>
Public Class FormXjtable

    ''' <summary>
    ''' Collects field names in Lstzd, each with its type text taken from Comlx. Butok_Click then
    ''' checks the table name and the fields, builds the CREATE TABLE column list, picks the first
    ''' name bmbN not yet in bmtb, registers it as the only current table and calls Form1.retable.
    ''' </summary>
    Private Sub FormXjtable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A type is always selected, so every added field has a type that Butok_Click can map to
        ' SQL.
        Comlx.SelectedIndex = 0
    End Sub

    Private Sub Butadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butadd.Click
        If Texzd.Text.Trim = "" Then Exit Sub
        ' The type text is kept as the item's second column, which Butok_Click reads back.
        Lstzd.Items.Add(Texzd.Text.Trim).SubItems.Add(Comlx.Text)
        Texzd.Text = ""
        Texzd.Focus()
    End Sub

    Private Sub Butdel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butdel.Click
        For Each it As ListViewItem In Lstzd.SelectedItems
            it.Remove()
        Next
    End Sub

    Private Sub Butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butcancel.Click
        Me.Close()
    End Sub

    Private Sub Butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butok.Click
        If Texbm.Text.Trim = "" Then
            MsgBox("请输入报名表名！")
            Exit Sub
        End If
        If Lstzd.Items.Count = 0 Then
            MsgBox("请添加字段！")
            Exit Sub
        End If
        ' 字段名不分大小写，也不能与 [编号] 同名。
        Dim names As New List(Of String) From {"编号"}
        Dim sql As String = "[编号] INTEGER PRIMARY KEY AUTOINCREMENT"
        Dim kinds() As String = {"TEXT", "REAL", "DATETIME"} '文本、数字、日期
        For Each it As ListViewItem In Lstzd.Items
            If names.Contains(it.Text.ToLower) Then
                MsgBox("字段名 " & it.Text & " 重复！")
                Exit Sub
            End If
            names.Add(it.Text.ToLower)
            ' The type's position in Comlx picks the SQL type: 0 is TEXT, 1 is REAL and 2 is
            ' DATETIME.
            sql &= ",[" & it.Text.Replace("]", "]]") & "] " & kinds(Comlx.Items.IndexOf(it.SubItems(1).Text))
        Next
        Try
            Dim n As Integer = 1
            ' The number is raised until the name is free: if bmb1 and bmb2 are registered, n ends
            ' at 3 and the table is named bmb3.
            Do While GetScalar("select count(*) from bmtb where [表名]=@p0", "bmb" & n) > 0
                n += 1
            Loop
            ExecuteNonQuery("create table [bmb" & n & "] (" & sql & ")")
            ' Every other table loses the current flag before the new one is inserted with the
            ' flag set to 1.
            ExecuteNonQuery("update bmtb set [当前]=0")
            ExecuteNonQuery("insert into bmtb ([表名],[报名表名],[当前]) values (@p0,@p1,1)", "bmb" & n, Texbm.Text.Trim)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        Form1.retable()
        Me.Close()
    End Sub

End Class
