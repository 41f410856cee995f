Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Each test runs mono AutoUpdate.exe in a fresh copy of the build output against an HTTP server
''' of its own on 127.0.0.1.
''' </summary>
Public Class UpdateRunTests
    Implements IDisposable
    ''' <summary>
    ''' A new GUID per instance gives each test its own folder, which Dispose removes with
    ''' everything in it.
    ''' </summary>
    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "AutoUpdateTest-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly app As String = Path.Combine(root, "app")
    ''' <summary>
    ''' Every path the server was asked for, in order; the server thread adds to it under a lock.
    ''' </summary>
    Private ReadOnly requests As New List(Of String)
    Private serverList As String
    Private sendChunked As Boolean
    ''' <summary>
    ''' Running total of warning boxes answered while AutoUpdate.exe ran; tests expect zero on
    ''' success and more than zero when a file is missing.
    ''' </summary>
    Private warnings As Integer

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(root) Then Directory.Delete(root, True)
    End Sub

    ''' <summary>The server's UpdateList.xml, with one Files element for each "Name=Ver".</summary>
    Private Shared Function ListXml(ByVal ParamArray files As String()) As String
        Dim xml As String = "<AutoUpdater>"
        For Each f As String In files
            ' Byte is always 9; "MainApp.dat=1.1" becomes one Files element with Name MainApp.dat
            ' and Ver 1.1.
            xml &= "<Files><Name>" & f.Split("="c)(0) & "</Name><Ver>" & f.Split("="c)(1) & "</Ver><Byte>9</Byte></Files>"
        Next
        Return xml & "</AutoUpdater>"
    End Function

    ''' <summary>Serves the files, runs AutoUpdate.exe with the arguments and waits until it ends.</summary>
    Private Sub RunUpdate(ByVal args As String, ByVal files As Dictionary(Of String, String))
        Dim bin As String = Path.GetDirectoryName(New Uri(GetType(FrmUpdate).Assembly.CodeBase).LocalPath)
        For Each f As String In Directory.GetFiles(bin, "*", SearchOption.AllDirectories)
            ' Keeps each file's path relative to the build output, leading separator included:
            ' with bin "/b", "/b/x/y.dll" becomes app & "/x/y.dll".
            Dim target As String = app & f.Substring(bin.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target)
        Next
        ' Binding to port 0 lets the OS pick a free port; the listener is stopped at once so
        ' HttpListener can take that port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim url As String = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        Dim localList As String = Path.Combine(app, "UpdateList.xml")
        ' The copied sample list points at port 8765; rewriting it aims AutoUpdate.exe at this
        ' test's own server.
        File.WriteAllText(localList, File.ReadAllText(localList).Replace("http://127.0.0.1:8765/", url))
        serverList = files("UpdateList.xml")

        Using listener As New HttpListener()
            listener.Prefixes.Add(url)
            listener.Start()
            Dim serve As New Thread(
                Sub()
                    Try
                        While True
                            Dim context As HttpListenerContext = listener.GetContext()
                            ' Drops the leading "/" and unescapes, so a request for
                            ' "/plugins/Plugin.txt" is looked up as "plugins/Plugin.txt".
                            Dim name As String = Uri.UnescapeDataString(context.Request.Url.AbsolutePath.Substring(1))
                            SyncLock requests
                                requests.Add(name)
                            End SyncLock
                            If files.ContainsKey(name) Then
                                Dim body As Byte() = Text.Encoding.UTF8.GetBytes(files(name))
                                ' Chunked responses carry no Content-Length, which the theory case
                                ' withoutLength = True exercises.
                                If sendChunked Then context.Response.SendChunked = True Else context.Response.ContentLength64 = body.Length
                                context.Response.OutputStream.Write(body, 0, body.Length)
                            Else
                                ' Names not in files get a 404 and an empty body, which the
                                ' missing-component test depends on.
                                context.Response.StatusCode = 404
                            End If
                            ' Disposing the listener at the end of RunUpdate makes GetContext
                            ' throw; the empty Catch lets the thread end quietly.
                            context.Response.Close()
                        End While
                    Catch
                    End Try
                End Sub)
            serve.IsBackground = True
            serve.Start()

            Dim start As New ProcessStartInfo("mono", "AutoUpdate.exe " & args) With {.WorkingDirectory = app, .UseShellExecute = False}
            ' MONO_IOMAP=all has Mono map Windows-style paths, with backslashes or differing case,
            ' onto the file system.
            start.EnvironmentVariables("MONO_IOMAP") = "all"
            Using p As Process = Process.Start(start)
                Dim deadline As Date = Date.Now.AddMinutes(1)
                ' Polls every 500 ms so warning boxes can be answered while the process waits on
                ' them; after a minute it is killed and the test fails.
                While Not p.WaitForExit(500)
                    warnings += AnswerWarnings()
                    If Date.Now > deadline Then
                        p.Kill()
                        Assert.True(False, "AutoUpdate.exe did not end within a minute")
                    End If
                End While
            End Using
        End Using
    End Sub

    ''' <summary>Presses OK on each open 警告 box and returns how many there were.</summary>
    Private Shared Function AnswerWarnings() As Integer
        Dim count As Integer = 0
        ' "--name ." matches every window with a non-empty name; xdotool prints one window id per
        ' line.
        For Each id As String In Xdotool("search --name .").Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            ' Trim removes the trailing newline of xdotool's output before comparing the title.
            If Xdotool("getwindowname " & id).Trim() = "警告" Then
                Xdotool("key --window " & id & " Return")
                count += 1
            End If
        Next
        Return count
    End Function

    Private Shared Function Xdotool(ByVal args As String) As String
        Dim start As New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using p As Process = Process.Start(start)
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>What MainApp wrote to MainApp.log, once it has been started.</summary>
    Private Function MainAppLog() As String
        Dim log As String = Path.Combine(app, "MainApp.log")
        ' Waits up to 100 × 200 ms = 20 s for MainApp to create its log; if it never appears,
        ' ReadAllText throws and the test fails.
        For i As Integer = 1 To 100
            If File.Exists(log) Then Exit For
            Thread.Sleep(200)
        Next
        ' Gives MainApp a moment to finish writing after the file first appears.
        Thread.Sleep(200)
        Return File.ReadAllText(log).Trim()
    End Function

    Private Function Served(ByVal ParamArray nameAndBody As String()) As Dictionary(Of String, String)
        Dim files As New Dictionary(Of String, String)
        ' Takes arguments in name, body pairs; a repeated name keeps its last body.
        For i As Integer = 0 To nameAndBody.Length - 1 Step 2
            files(nameAndBody(i)) = nameAndBody(i + 1)
        Next
        Return files
    End Function

    ''' <summary>A server with MainApp.dat 1.1, newer than the sample's 1.0, and a new plugins/Plugin.txt.</summary>
    Private Function NewerComponents() As Dictionary(Of String, String)
        Return Served("UpdateList.xml", ListXml("MainApp.dat=1.1", "plugins/Plugin.txt=1.0"),
                      "MainApp.dat", "MainApp 1.1", "plugins/Plugin.txt", "plugin")
    End Function

    Private Sub AssertNewerComponentsInstalled()
        Assert.Equal("MainApp 1.1", File.ReadAllText(Path.Combine(app, "MainApp.dat")))
        Assert.Equal("plugin", File.ReadAllText(Path.Combine(app, "plugins", "Plugin.txt")))
        ' The UpdateFile folder must exist and hold no files once the run is over.
        Assert.Empty(Directory.GetFiles(Path.Combine(app, "UpdateFile"), "*", SearchOption.AllDirectories))
        ' The local list is replaced by the server's list only after a complete run.
        Assert.Equal(serverList, File.ReadAllText(Path.Combine(app, "UpdateList.xml")))
        ' "hello" is the third argument to AutoUpdate.exe, passed on to MainApp.
        Assert.Equal("hello", MainAppLog())
        Assert.Equal(0, warnings)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub OutdatedAndNewComponentsAreInstalledAndMainAppStarts(ByVal withoutLength As Boolean)
        sendChunked = withoutLength
        RunUpdate("x 1 hello", NewerComponents())
        AssertNewerComponentsInstalled()
    End Sub

    <Fact>
    Public Sub SilentRunInstallsTheComponentsAndStartsMainApp()
        RunUpdate("0 1 hello", NewerComponents())
        AssertNewerComponentsInstalled()
    End Sub

    <Fact>
    Public Sub NothingNewerFetchesOnlyTheListAndStartsMainApp()
        ' The server's version 1.0 equals the sample's, so MainApp.dat must not be fetched even
        ' though the server offers a body for it.
        RunUpdate("x 1 hello", Served("UpdateList.xml", ListXml("MainApp.dat=1.0"), "MainApp.dat", "MainApp 1.1"))
        Assert.Equal(New String() {"UpdateList.xml"}, requests)
        Assert.Equal("hello", MainAppLog())
    End Sub

    <Fact>
    Public Sub AComponentOutsideTheFolderIsNeitherFetchedNorWritten()
        RunUpdate("x 1 hello", Served("UpdateList.xml", ListXml("../outside.txt=1.0"), "outside.txt", "outside"))
        ' The client asks for "../outside.txt", and the server would answer a request for
        ' outside.txt; neither the request nor the file may appear.
        Assert.DoesNotContain("outside.txt", requests)
        Assert.False(File.Exists(Path.Combine(app, "outside.txt")))
        Assert.Equal("hello", MainAppLog())
    End Sub

    <Fact>
    Public Sub AComponentTheServerLacksIsTriedAgainThenLeftOut()
        RunUpdate("x 1 hello", Served("UpdateList.xml", ListXml("missing.dat=1.0", "MainApp.dat=1.1"), "MainApp.dat", "MainApp 1.1"))
        ' missing.dat gets a 404 each time; more than one request shows it was retried.
        Assert.True(requests.FindAll(Function(r) r = "missing.dat").Count > 1)
        Assert.False(File.Exists(Path.Combine(app, "missing.dat")))
        Assert.Equal("MainApp 1.1", File.ReadAllText(Path.Combine(app, "MainApp.dat")))
        ' The local list must not be replaced with the server's list, because one component could
        ' not be fetched.
        Assert.NotEqual(serverList, File.ReadAllText(Path.Combine(app, "UpdateList.xml")))
        Assert.True(warnings > 0)
        Assert.Equal("hello", MainAppLog())
    End Sub
End Class
