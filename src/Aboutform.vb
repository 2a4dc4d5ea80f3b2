''' <summary>
''' 关于：程序的标题、版本和版权，取自 My.Application.Info。
''' </summary>
Public Class Aboutform

    ''' <summary>
    ''' The window caption and the title label both show the assembly title.
    ''' </summary>
    Private Sub Aboutform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "关于 " & My.Application.Info.Title
        Labtitle.Text = My.Application.Info.Title
        Labver.Text = "版本 " & My.Application.Info.Version.ToString
        Labcopy.Text = My.Application.Info.Copyright
    End Sub

    Private Sub Butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butok.Click
        Me.Close()
    End Sub
End Class
