Imports System.IO
Imports WindowsApplication1
Imports Xunit

Public Class RegisterTests
    <Fact>
    Public Sub WrongOrEmptyCodeIsRefused()
        Start()
        ' Both a wrong 16-character code and an empty one must each raise one 注册码不正确 message, two
        ' in all. The form shows bmhstr as the machine code.
        For Each code As String In {"1234ABCD1234ABCD", ""}
            Run(Sub()
                    Main.ZcMenu.PerformClick()
                    With WindowsApplication1.My.MyProject.Forms.ZhuceForm
                        Assert.Equal(bmhstr, .Texjqm.Text)
                        .Texzcm.Text = code
                        .Butzc.PerformClick()
                    End With
                End Sub)
        Next
        Assert.Equal(2, Messages.Count)
        Assert.All(Messages, Sub(m) Assert.Contains("注册码不正确", m))
        ' A refused code stores nothing in either registry setting, and Butsx stays disabled.
        Assert.Equal("", GetSetting("eisces", bmhstr, ueypeir, ""))
        Assert.Equal("", GetSetting("sigest", bmhstr, zhdyeir, ""))
        Run(Sub() Assert.False(Main.Butsx.Enabled))
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Start()
        Run(Sub()
                Main.ATMenu.PerformClick()
                Dim about As Aboutform = WindowsApplication1.My.MyProject.Forms.Aboutform
                ' Info describes the entry assembly: here the test runner, in a real start the program.
                Assert.Equal("版本 " & WindowsApplication1.My.MyProject.Application.Info.Version.ToString, about.Labver.Text)
                ' Butok both closes and disposes the About form.
                about.Butok.PerformClick()
                Assert.True(about.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub HelpAndSiteGoToTheOpener()
        Dim log As String = Path.GetTempFileName()
        ' The opener writes each target it is given as a line in the XDG_OPEN_LOG file: the .chm
        ' beside the test binaries, and the site's web address.
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", log)
        Start()
        Run(Sub()
                Main.HelpMenu.PerformClick()
                Main.TositeMenu.PerformClick()
            End Sub)
        ' Polls up to 50 times at 100 ms, about 5 seconds, for both lines. Sorting makes the check
        ' independent of the order in which they arrive.
        For i As Integer = 1 To 50
            If File.ReadAllLines(log).Length = 2 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal({Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "xxcjhelp.chm"), "http://www.photo-capture.example"}, File.ReadAllLines(log).OrderBy(Function(l) l))
    End Sub
End Class
