' Runs each Sub of Tests whose name starts with Test on a fresh database and registry, as the
' program's own process would, and answers its dialogs.
Module Harness
    Public ReadOnly Db As String = IO.Path.Combine(Application.StartupPath, "zalvotia.dld")
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly handled As New List(Of Form)
    Private answerError As Exception
    Private WithEvents answerer As New Timer With {.Interval = 100}

    <STAThread()> _
    Sub Main(ByVal args() As String)
        If args.Length > 0 Then
            ' As its own process: starts the program, closes frmReg when it opens and, with --update, updates the channels.
            Answer(Sub(d)
                       Console.WriteLine(d.Name)
                       d.Close()
                   End Sub)
            Dim f As frmTV = Start()
            If args(0) = "--update" Then f.mnuUpdate.PerformClick()
            Console.WriteLine("still running")
            Environment.Exit(3)
        End If
        Dim passed As Integer, failed As Integer
        For Each m As Reflection.MethodInfo In GetType(Tests).GetMethods()
            If Not m.Name.StartsWith("Test") Then Continue For
            answers.Clear()
            handled.Clear()
            answerError = Nothing
            Console.Error.WriteLine("RUN " & m.Name)
            Try
                Fresh()
                m.Invoke(Nothing, Nothing)
                If answerError IsNot Nothing Then Throw answerError
                passed += 1
                Console.WriteLine("PASS " & m.Name)
            Catch ex As Exception
                failed += 1
                Console.WriteLine("FAIL " & m.Name & ": " & If(ex.InnerException, ex).ToString())
            End Try
            For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
                f.Dispose()
            Next
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Environment.Exit(If(failed = 0, 0, 1))
    End Sub

    Sub Fresh()
        IO.File.Delete(Db)
        Exec(IO.File.ReadAllText(IO.Path.Combine(Application.StartupPath, "zalvotia.sql")))
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft")
        key.DeleteSubKeyTree("RGG", False)
        key.DeleteSubKeyTree("RST", False)
    End Sub

    ' Runs sql on the program's database with the values as @p0, @p1, ... and gives the first value it reads.
    Function Exec(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using cn As New SqliteConnection("Data Source=" & Db)
            cn.Open()
            Dim cmd As New SqliteCommand(sql, cn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' Opens the main window the way the application framework does.
    Function Start() As frmTV
        Dim f As frmTV = Global.ZalvoTia.My.MyProject.Forms.frmTV
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' Each act answers the next modal window that opens, in turn.
    Sub Answer(ByVal ParamArray acts() As Action(Of Form))
        For Each act As Action(Of Form) In acts
            answers.Enqueue(act)
        Next
        answerer.Start()
    End Sub

    Private Sub answerer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerer.Tick
        Dim top As Form = Nothing
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible AndAlso Not handled.Contains(f) Then top = f
        Next
        If top Is Nothing OrElse answers.Count = 0 Then Exit Sub
        handled.Add(top)
        Dim act As Action(Of Form) = answers.Dequeue()
        If answers.Count = 0 Then answerer.Stop()
        top.BeginInvoke(New Action(Sub()
                                       Try
                                           act(top)
                                       Catch ex As Exception
                                           answerError = ex
                                           top.Close()
                                       End Try
                                   End Sub))
    End Sub

    ' Lets the window manager and the program's threads work until done() holds, five seconds at most.
    Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim until As Date = Date.Now.AddSeconds(5)
        Do Until done()
            If Date.Now > until Then Throw New Exception("timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    Function MessageText(ByVal box As Form) As String
        Return box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
    End Function

    Sub CallProtected(ByVal target As Control, ByVal name As String)
        target.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, New Object() {EventArgs.Empty})
    End Sub

    Sub Equal(ByVal expected As Object, ByVal actual As Object)
        If expected.ToString() <> If(actual, "").ToString() Then Throw New Exception("expected '" & expected.ToString() & "', got '" & If(actual, "").ToString() & "'")
    End Sub
End Module
