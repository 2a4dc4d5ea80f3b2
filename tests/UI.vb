Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms on one thread of their own, as the program does (its default form
''' instances belong to a thread), starts Form1 on a new database, and answers message boxes.
''' </summary>
Public Module UI
    Private host As Control
    ''' <summary>The texts of the message boxes shown, in order.</summary>
    Public Messages As New List(Of String)
    ''' <summary>The answers the next message boxes get; OK or Yes when empty.</summary>
    Public Answers As New Queue(Of DialogResult)
    ''' <summary>The paths the next file or folder dialogs get, each then answered OK.</summary>
    Public Paths As New Queue(Of String)

    Public Sub Run(ByVal act As Action)
        If host Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    host = New Control()
                                    host.CreateControl()
                                    Dim tm As New System.Windows.Forms.Timer With {.Interval = 50}
                                    AddHandler tm.Tick, AddressOf CloseBoxes
                                    tm.Start()
                                    ready.Set()
                                    Application.Run()
                                End Sub)
            t.SetApartmentState(ApartmentState.STA)
            t.IsBackground = True
            t.Start()
            ready.WaitOne()
            ' The forms go before the process ends, so no finalizer of theirs runs after the display is gone.
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() host.Invoke(Sub()
                                                                                 For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                                                     f.Dispose()
                                                                                 Next
                                                                                 Application.ExitThread()
                                                                             End Sub)
        End If
        Dim err As Exception = Nothing
        host.Invoke(Sub()
                        Try
                            act()
                        Catch ex As Exception
                            err = ex
                        End Try
                    End Sub)
        If err IsNot Nothing Then Throw New Exception(err.ToString())
    End Sub

    Private Sub CloseBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
            ElseIf f.GetType().Name = "DialogForm" AndAlso f.Visible AndAlso Paths.Count > 0 Then
                ' Mono's file and folder dialogs: fill in the path and press OK.
                Dim d As Object = f.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                Dim t As Type = If(TypeOf d Is FileDialog, GetType(FileDialog), d.GetType())
                Dim field = Function(n As String) t.GetField(n, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d)
                If TypeOf d Is FileDialog Then
                    field("fileNameComboBox").Text = Paths.Dequeue()
                    field("openSaveButton").PerformClick()
                Else
                    d.SelectedPath = Paths.Dequeue()
                    field("okButton").PerformClick()
                End If
            End If
        Next
    End Sub

    ''' <summary>The program's main form, its default instance.</summary>
    Public ReadOnly Property Main As WindowsApplication1.Form1
        Get
            Return WindowsApplication1.My.MyProject.Forms.Form1
        End Get
    End Property

    ''' <summary>
    ''' Makes bmzxdb.MDB anew from the schema beside the tests, with the given records in the
    ''' current table, then shows Form1 as the program starts it.
    ''' </summary>
    Public Sub Start(ByVal ParamArray records() As String)
        Run(Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    f.Dispose()
                Next
            End Sub)
        Dim db As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "bmzxdb.MDB")
        File.Delete(db)
        Using c As New SqliteConnection("Data Source=" & db)
            c.Open()
            Dim sql As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "bmzxdb.sql"))
            For Each r As String In records
                sql &= "INSERT INTO bmb1 ([姓名],[性别],[民族],[出生日期],[住址],[身份证号],[班级]) VALUES (" & r & ");"
            Next
            Using cmd As New SqliteCommand(sql, c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Messages.Clear()
        Answers.Clear()
        Run(Sub() Main.Show())
    End Sub
End Module
