''' <summary>
''' Exercises Form1's private checks against real machine state: each test sets up processes,
''' listening sockets, a hosts file or a closed connection, calls a check by reflection through Run
''' and asserts on the report string it returns. NewForm shows the form before any check runs, so
''' the checks see a loaded form. Processes and listeners are released in Finally blocks, so a
''' failed assertion leaves none of them running. Several tests rely on Linux paths such as
''' /bin/sleep and on particular loopback ports being free.
''' </summary>
Public Class Form1Tests

    ' The checks are Private members of Form1, so they are called by reflection.
    Private Shared Function Run(form As Form1, name As String, ParamArray args() As Object) As String
        ' Looks up a non-public instance method by its exact name and invokes it; a misspelled
        ' name makes GetMethod return Nothing, so the Invoke call throws.
        Return GetType(Form1).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, args)
    End Function

    Private Shared Function NewForm() As Form1
        Dim form As New Form1()
        form.Show()
        Return form
    End Function

    Private Shared Function NewTempFolder() As String
        ' A fresh Guid makes each folder name unique, so tests never share files.
        Return IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
    End Function

    Private Shared Function Listen(port As Integer) As Net.Sockets.TcpListener
        ' Passing port 0 lets the OS choose a free port, which tests read back from LocalEndpoint.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, port)
        listener.Start()
        Return listener
    End Function

    <Fact>
    Public Sub StartsWithPictureFromResourcesAndIconFromResx()
        Dim form As New Form1()
        Dim picture As PictureBox = form.Controls("PictureBox1")
        Dim designerImage As Image = picture.Image
        form.Show()
        ' Form1_Load reads My.Resources.bunny again after SetWindowTheme, so a new image
        ' shows that the load ran through the uxtheme stand-in to its end.
        Assert.NotNull(picture.Image)
        Assert.NotSame(designerImage, picture.Image)
        Assert.Equal(New Size(16, 16), form.Icon.Size)
        Assert.Equal(Color.White, form.ForeColor)
        form.Close()
    End Sub

    <Fact>
    Public Sub SuspiciousProcessesAreReportedAndHighlightedInRed()
        Dim folder As String = NewTempFolder()
        Dim names() As String = {"njrat_client", "XWorm-agent"}
        Dim procs As New List(Of Process)
        For Each name In names
            ' Copying the sleep binary under each name makes the running process carry that name,
            ' and the argument 60 keeps it alive while the check runs.
            IO.File.Copy("/bin/sleep", IO.Path.Combine(folder, name))
            procs.Add(Process.Start(IO.Path.Combine(folder, name), "60"))
        Next
        Try
            Dim form As Form1 = NewForm()
            Dim report As String = Run(form, "CheckSuspiciousProcesses")
            Run(form, "HighlightSuspiciousProcesses", report)
            Dim box As RichTextBox = form.Controls("textBoxResults")
            For i = 0 To names.Length - 1
                ' The expected line pairs each name with its PID, so the report must give both for
                ' every started process.
                Dim line As String = $"⚠️ Suspicious Process Detected: {names(i)} (PID: {procs(i).Id})"
                Assert.Contains(line, report)
                ' Selecting exactly this line and reading SelectionColor checks that its span was
                ' coloured red, not only that the text is present.
                box.Select(box.Text.IndexOf(line), line.Length)
                Assert.Equal(Color.Red, box.SelectionColor)
            Next
            Assert.DoesNotContain("No suspicious processes found", report)
            form.Close()
        Finally
            ' Kill runs even when an assertion fails, so the sleeping processes never outlive the
            ' test.
            procs.ForEach(Sub(p) p.Kill())
        End Try
    End Sub

    <Fact>
    Public Sub DangerousPortsAreReported()
        ' 4444 is not listening yet, so the first check shows whether the open port 44445 is
        ' wrongly counted as 4444.
        Dim listeners As New List(Of Net.Sockets.TcpListener) From {Listen(44445), Listen(1337)}
        Try
            Dim form As Form1 = NewForm()
            ' 44445 begins with 4444 but is another port.
            Assert.DoesNotContain("Suspicious Port Active: 4444", Run(form, "CheckDangerousPorts"))
            listeners.Add(Listen(4444))
            Dim report As String = Run(form, "CheckDangerousPorts")
            Assert.Contains("⚠️ Suspicious Port Active: 4444", report)
            Assert.Contains("⚠️ Suspicious Port Active: 1337", report)
            Assert.DoesNotContain("No dangerous ports detected", report)
        Finally
            ' This also stops the 4444 listener added after the first check.
            listeners.ForEach(Sub(l) l.Stop())
        End Try
    End Sub

    <Fact>
    Public Sub HostsFileEntriesAreListedWithoutComments()
        Dim form As Form1 = NewForm()
        Dim before As String = Environment.CurrentDirectory
        ' Mono names no System folder, so the hosts file is "drivers\etc\hosts" in the
        ' working directory: on Linux the backslashes are part of the file name.
        Environment.CurrentDirectory = NewTempFolder()
        Try
            ' Before the file exists, the check returns exactly this message, with no trailing
            ' newline.
            Assert.Equal("❌ Hosts file not found!", Run(form, "CheckHostsFile"))

            ' A file holding only comments, an indented comment and blank lines must give the
            ' clean message.
            IO.File.WriteAllText("drivers\etc\hosts", "# comment" & vbLf & "   # indented comment" & vbLf & vbLf)
            Assert.Equal("✔️ Hosts file looks clean." & Environment.NewLine, Run(form, "CheckHostsFile"))

            ' The leading spaces on the second entry show that lines are trimmed before they are
            ' reported.
            IO.File.AppendAllText("drivers\etc\hosts", "127.0.0.1 localhost" & vbLf & "  10.0.0.5 update.example.com" & vbLf)
            Assert.Equal("⚠️ Hosts entry: 127.0.0.1 localhost" & Environment.NewLine &
                         "⚠️ Hosts entry: 10.0.0.5 update.example.com" & Environment.NewLine, Run(form, "CheckHostsFile"))
        Finally
            Environment.CurrentDirectory = before
        End Try
    End Sub

    <Fact>
    Public Sub NetstatListsListeners()
        Dim listeners() = {Listen(0), Listen(0)}
        Try
            Dim listing As String = Run(NewForm(), "GetNetstat")
            For Each listener In listeners
                ' Each listener must appear as a LISTENING row owned by this process's PID and
                ' ending in CRLF.
                Assert.Matches($"TCP +{listener.LocalEndpoint} +\S+ +LISTENING +{Process.GetCurrentProcess().Id}\r\n", listing)
            Next
        Finally
            Array.ForEach(listeners, Sub(l) l.Stop())
        End Try
    End Sub

    <Fact>
    Public Sub ConnectionsAreMappedToTheirProgram()
        Dim listener = Listen(0)
        ' The side that closes first keeps its socket in TIME_WAIT, which no process owns.
        Dim client As New Net.Sockets.TcpClient()
        client.Connect(CType(listener.LocalEndpoint, Net.IPEndPoint))
        Dim closedPort As Integer = CType(client.Client.LocalEndPoint, Net.IPEndPoint).Port
        listener.AcceptTcpClient()
        ' The client closes first, so its port stays in TIME_WAIT with PID 0 and must show the
        ' unreadable-process message. The listener's row maps to this process's name and main
        ' module path.
        client.Close()
        Try
            Dim current As Process = Process.GetCurrentProcess()
            Dim analysis As String = Run(NewForm(), "AnalyzeConnections")
            Assert.Matches($"Local : {listener.LocalEndpoint}\s+Remote: \S+\s+PID   : {current.Id}\s+" &
                           $"Program: {current.ProcessName}\s+File Path: {current.MainModule.FileName}\s", analysis)
            Assert.Matches($"Local : 127.0.0.1:{closedPort}\s+Remote: \S+\s+PID   : 0\s+Program: ❌ Unable to access process", analysis)
        Finally
            listener.Stop()
        End Try
    End Sub
End Class
