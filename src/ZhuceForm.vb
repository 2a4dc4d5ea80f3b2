''' <summary>
''' 注册：显示本机的机器码，输入注册码；正确的注册码保存到设置中，供 Form1 的注册检查读取。
''' </summary>
Public Class ZhuceForm

    Private Sub ZhuceForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This shows an empty box unless gedueflr has already filled bmhstr.
        Texjqm.Text = bmhstr
    End Sub

    Private Sub Butzc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butzc.Click
        ' The comparison is exact and case-sensitive after trimming, against the code gedueflr
        ' computed for this machine.
        If Texzcm.Text.Trim <> ieu3gje Then
            MsgBox("注册码不正确，请与软件提供者联系！")
            Exit Sub
        End If
        ' The setting is keyed by the machine code, so a stored value only matches on a machine
        ' with the same code.
        SaveSetting("eisces", bmhstr, ueypeir, Texzcm.Text.Trim)
        SaveSetting("sigest", bmhstr, zhdyeir, dfrtggdeg("dej$#gk*rf"))
        zcyn = True
        ' Enables the button on Form1's default instance.
        Form1.Butsx.Enabled = True
        MsgBox("注册成功，谢谢使用！")
        Me.Close()
    End Sub

    Private Sub Butclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butclose.Click
        Me.Close()
    End Sub
End Class
