Imports WindowsApplication1.Module2
Imports System.Management
Imports AxWEBCAPPIC

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "我的程序代码"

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
        getable1(sql)
        fatgrid(60)
    End Sub

    Private Sub Butall_Click_1(sender As Object, e As EventArgs) Handles Butall.Click
        Dim sql As String
        sql = "select * from " & actable
        getable(sql)
    End Sub

    Private Sub Butclose_Click(sender As Object, e As EventArgs) Handles Butclose.Click
        End
    End Sub


#End Region


End Class
