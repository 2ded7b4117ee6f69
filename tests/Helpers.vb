Imports Travian_Toolkit
Imports StandIn

' Starts the program's window the way the program does, in the build folder, and answers its message boxes.
Module Helpers
    Public Answers As New List(Of String)
    Public Game As Server = StartServer()

    ' The stand-in server on a free loopback port, serving copies of the language files; every
    ' request of the program goes to it as the start command's http_proxy sends them.
    Private Function StartServer() As Server
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim files = Path.Combine(Path.GetTempPath(), "lan" & port)
        Directory.CreateDirectory(files)
        For Each f In Directory.GetFiles(Dir(), "*.lan")
            File.Copy(f, Path.Combine(files, Path.GetFileName(f)), True)
        Next
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("127.0.0.1", port)
        Answer(DialogResult.No)
        Return New Server({"port=" & port, "files=" & files, "version=" & GetType(Form1).Assembly.GetName.Version.ToString})
    End Function

    Public Function Dir() As String
        Return Path.GetDirectoryName(GetType(Form1).Assembly.Location)
    End Function

    ' Writes einst.tkf for the given language and removes every other state file.
    Public Sub Prepare(ByVal lan As String, Optional ByVal seite As Boolean = True)
        Directory.SetCurrentDirectory(Dir())
        For Each f In {"aktub.tkf", "costlist.tkf", "deflist.tkf", "coks.tkf", "def.tkf", "einst.tkf", "ttin.txt"}
            File.Delete(f)
        Next
        If lan <> "" Then File.WriteAllText("einst.tkf", "" & Chr(2) & lan & Chr(2) & seite & Chr(2) & "False")
    End Sub

    ' A new main window, created and shown as the program does it.
    Public Function Open() As Form1
        Travian_Toolkit.My.MyProject.Forms.Form1 = Nothing
        Dim frm As Form1 = Travian_Toolkit.My.MyProject.Forms.Form1
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ' A click or a key on a control, as the user's would reach it.
    Public Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub

    Public Sub Press(ByVal c As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {New KeyEventArgs(key)})
    End Sub

    Public Sub Tick(ByVal t As Timer)
        GetType(Timer).GetMethod("OnTick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(t, {EventArgs.Empty})
    End Sub

    ' Answers each message box that opens with the given result, keeping its text in Answers.
    Public Reply As DialogResult
    Public Sub Answer(ByVal result As DialogResult)
        Reply = result
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If f.Modal Then
                                       Answers.Add(String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Select(Function(x) TryCast(x.GetValue(f), String))))
                                       f.DialogResult = Reply
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub
End Module
