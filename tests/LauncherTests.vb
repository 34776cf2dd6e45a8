''' <summary>
''' Runs the launcher as users start it, in a temporary copy of the build folder with a registry of
''' its own (Mono keeps SaveSetting under $HOME), its updates in a folder or served on 127.0.0.1.
''' </summary>
Public Class LauncherTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh random folder under temp for the program copy, its updates and its
    ''' home; Dispose deletes all of it.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly App As String = Path.Combine(Root, "app")
    Private ReadOnly Updates As String = Path.Combine(Root, "updates")
    Private Listener As HttpListener

    ''' <summary>
    ''' Copies every file of the test build into App, so the launcher, the game and their shipped
    ''' Settings.xml run from a place the test may change and delete.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(App)
        For Each Built As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            File.Copy(Built, Path.Combine(App, Path.GetFileName(Built)))
        Next
    End Sub

    Private Sub Settle(ByVal Location As String)
        ' Replaces the copied settings so the launcher looks for updates at Location, which is a
        ' folder or a web address.
        File.WriteAllText(Path.Combine(App, "Settings.xml"), "<Settings><Update_Location>" & Location & "</Update_Location></Settings>")
    End Sub

    Private Sub Put(ByVal Folder As String, ByVal Name As String, ByVal Text As String)
        Directory.CreateDirectory(Path.Combine(Updates, Folder))
        File.WriteAllText(Path.Combine(Updates, Folder, Name), Text)
    End Sub

    ''' <summary>
    ''' 001 is included in the build; 003 is newer than 002 and brings its own a.txt.
    ''' </summary>
    Private Sub Offer()
        ' Three update folders, each with a filelist that maps a file to its target folder under
        ' $(AppPath).
        Put("001", "filelist.txt", "x.txt => $(AppPath)")
        Put("001", "x.txt", "001")
        Put("002", "filelist.txt", "a.txt => $(AppPath)" & vbCrLf & "b.txt => $(AppPath)\sub")
        Put("002", "a.txt", "002")
        Put("002", "b.txt", "002")
        Put("003", "filelist.txt", "a.txt => $(AppPath)")
        Put("003", "a.txt", "003")
    End Sub

    Private Sub AssertInstalled()
        Assert.Equal("003", File.ReadAllText(Path.Combine(App, "a.txt")))
        Assert.Equal("002", File.ReadAllText(Path.Combine(App, "sub", "b.txt")))
        ' x.txt would only appear if 001 were installed, and that version counts as part of the
        ' build.
        Assert.False(File.Exists(Path.Combine(App, "x.txt")))
        Dim Installed As String = Recorded()
        Assert.Contains("name=""002""", Installed)
        Assert.Contains("name=""003""", Installed)
        Assert.DoesNotContain("name=""001""", Installed)
    End Sub

    ''' <summary>
    ''' Joins every values.xml that the settings store left under the test home; the result is empty
    ''' if the launcher never saved any.
    ''' </summary>
    Private Function Recorded() As String
        Dim Home As String = Path.Combine(Root, "home")
        If Not Directory.Exists(Home) Then Return ""
        Return String.Concat(Directory.GetFiles(Home, "values.xml", SearchOption.AllDirectories).Select(AddressOf File.ReadAllText))
    End Function

    ''' <summary>
    ''' Runs the launcher to its end and tells whether it started the game beside it, which is then
    ''' ended.
    ''' </summary>
    Private Function Run() As Boolean
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(App, "tordaRoStart.exe") & """") With {.UseShellExecute = False, .WorkingDirectory = App}
        ' HOME points the settings store into Root, so runs never share or keep state outside it.
        Info.EnvironmentVariables("HOME") = Path.Combine(Root, "home")
        ' MONO_IOMAP lets Mono map the backslash in the filelist targets to a path separator.
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using Launcher As Process = Process.Start(Info)
            ' The launcher must finish within a minute.
            Assert.True(Launcher.WaitForExit(60000))
        End Using
        Dim Games As Process() = {}
        Dim Limit As Date = Now.AddSeconds(10)
        ' The game may appear after the launcher exits, so processes are polled for up to 10
        ' seconds.
        Do While Games.Length = 0 AndAlso Now < Limit
            Threading.Thread.Sleep(50)
            Games = Process.GetProcesses().Where(AddressOf IsGame).ToArray
        Loop
        For Each Game As Process In Games
            ' Every game found is ended so none outlives the test; finding more than one still
            ' makes Run return False.
            Game.Kill()
            Game.WaitForExit()
        Next
        Return Games.Length = 1
    End Function

    Private Function IsGame(ByVal P As Process) As Boolean
        Try
            ' Finds the game by its command line under /proc, which exists on Linux; a process
            ' that is gone by then throws an IOException and is skipped.
            Return File.ReadAllText("/proc/" & P.Id & "/cmdline").Contains(Path.Combine(App, "mileLia.exe"))
        Catch ex As IOException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serves the updates folder on 127.0.0.1. A missing file is answered with a page, as many web
    ''' servers do.
    ''' </summary>
    Private Function Serve() As String
        ' Port 0 lets the system choose a free port, which is released again so HttpListener can
        ' take it.
        Dim Free As New Sockets.TcpListener(IPAddress.Loopback, 0)
        Free.Start()
        Dim Address As String = "http://127.0.0.1:" & CType(Free.LocalEndpoint, IPEndPoint).Port & "/"
        Free.Stop()
        Listener = New HttpListener
        Listener.Prefixes.Add(Address)
        Listener.Start()
        Threading.Tasks.Task.Run(
            Sub()
                Try
                    Do
                        Dim Context As HttpListenerContext = Listener.GetContext()
                        ' The unescaped URL path names a file under the updates folder.
                        Dim Asked As String = Path.Combine(Updates, Uri.UnescapeDataString(Context.Request.Url.AbsolutePath.TrimStart("/"c)))
                        ' A missing file is answered with a page and the default status instead of
                        ' an error.
                        Dim Body As Byte() = If(File.Exists(Asked), File.ReadAllBytes(Asked), Text.Encoding.ASCII.GetBytes("<html>Not Found</html>"))
                        Context.Response.OutputStream.Write(Body, 0, Body.Length)
                        Context.Response.Close()
                    Loop
                Catch ex As Exception When Not Listener.IsListening
                End Try
            End Sub)
        Return Address
    End Function

    <Fact>
    Sub StartsTheGameBesideItWithTheShippedSettings()
        ' The shipped Settings.xml names an updates folder beside the program, here without updates.txt.
        Assert.True(Run())
        ' With no updates offered, nothing is recorded.
        Assert.Equal("", Recorded())
    End Sub

    <Fact>
    Sub UpdatesFromAFolderAreInstalledOnce()
        Settle(Updates)
        Offer()
        ' updates.txt lists the versions to consider; 001 is among them but must be skipped.
        Put("", "updates.txt", "001" & vbCrLf & "002" & vbCrLf & "003")
        Assert.True(Run())
        AssertInstalled()
        File.Delete(Path.Combine(App, "a.txt"))
        ' The second run finds 002 and 003 already recorded and does not bring back the deleted
        ' a.txt.
        Assert.True(Run())
        Assert.False(File.Exists(Path.Combine(App, "a.txt")))
    End Sub

    <Fact>
    Sub UpdatesFromAWebAddress()
        Settle(Serve())
        Offer()
        ' Without updates.txt, the server answers with its page and nothing is installed.
        Assert.True(Run())
        Assert.False(File.Exists(Path.Combine(App, "a.txt")))
        Put("", "updates.txt", "001" & vbCrLf & "002" & vbCrLf & "003")
        Assert.True(Run())
        AssertInstalled()
    End Sub

    <Fact>
    Sub FailingUpdatesAreNotRecordedAndTheGameStillStarts()
        Settle(Updates)
        Dim Outside As String = Path.Combine(Root, "outside")
        ' This filelist targets a folder outside the program; the update must not write there and
        ' must not be recorded.
        Put("002", "filelist.txt", "c.txt => " & Outside)
        Put("002", "c.txt", "002")
        Put("", "updates.txt", "002")
        Assert.True(Run())
        Assert.False(File.Exists(Path.Combine(Outside, "c.txt")))
        ' 003 is listed but offered nowhere, so nothing gets recorded.
        Put("", "updates.txt", "002" & vbCrLf & "003")
        Assert.True(Run())
        Assert.Equal("", Recorded())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The listener is closed first so its loop ends before the folder is deleted.
        If Listener IsNot Nothing Then Listener.Close()
        Directory.Delete(Root, True)
    End Sub

End Class
