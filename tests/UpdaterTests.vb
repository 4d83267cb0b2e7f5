' Each test runs the built update.exe under Mono as a user runs it: in a fresh ACARS folder, against the
' stand-in update server, clicked and keyed with xdotool on the screen that xvfb-run gives.
Public Class UpdaterTests
    Implements IDisposable

    ''' <summary>
    ''' The trailing slash is trimmed so that Parent counts from the net48 folder itself; four steps
    ''' up from tests/bin/&lt;configuration&gt;/net48 reach the folder holding src, stubs and tests.
    ''' </summary>
    Private Shared ReadOnly TestBin As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))
    Private Shared ReadOnly Root As String = TestBin.Parent.Parent.Parent.Parent.FullName
    Private Shared ReadOnly ServedBin As String = Path.Combine(Root, "stubs", "www", "update", "fsacars.bin")
    ''' <summary>
    ''' Each test gets a new empty temporary folder. It serves as the ACARS folder and the working
    ''' directory of every started process, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    ''' <summary>
    ''' Every process started through Run is collected here, so Dispose can kill those still
    ''' running.
    ''' </summary>
    Private ReadOnly Started As New List(Of Process)
    Private Updater As Process
    Private Window As String
    Private Scale As Double

    ' Where the same configuration as the tests' own builds a project's program.
    Private Shared Function Built(project As String, exe As String) As String
        ' The path is quoted because it goes into a mono command line, where a space in it would
        ' split the argument.
        Return """" & Path.Combine(Root, project, "bin", TestBin.Parent.Name, "net48", exe) & """"
    End Function

    Private Function Run(file As String, args As String, Optional proxy As String = Nothing) As Process
        ' Standard output is redirected so callers can read what a process printed.
        Dim info As New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Folder}
        If proxy IsNot Nothing Then info.EnvironmentVariables("http_proxy") = proxy
        Dim p As Process = Process.Start(info)
        Started.Add(p)
        Return p
    End Function

    Private Function Xdo(args As String) As String
        ' timeout bounds every xdotool call to 30 seconds, so a search with --sync that never
        ' matches ends with empty output instead of hanging the test.
        Dim p As Process = Run("timeout", "30 xdotool " & args)
        Dim output As String = p.StandardOutput.ReadToEnd().Trim()
        p.WaitForExit()
        Return output
    End Function

    ' Starts the updater with http_proxy at a free port, where the stand-in server listens when serve is True.
    Private Sub StartUpdater(Optional serve As Boolean = True)
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        ' ReadLine waits for the server's "Serving" line, which it writes only after it has
        ' started listening.
        If serve Then Run("mono", Built("stubs/UpdateServer", "UpdateServer.exe") & " """ & Path.Combine(Root, "stubs", "www") & """ " & port).StandardOutput.ReadLine()
        Updater = Run("mono", Built("src", "update.exe"), "http://127.0.0.1:" & port)
        Window = Xdo("search --sync --name ""^ACARS Updater$""")
        ' getwindowgeometry --shell prints lines such as WIDTH=655. Substring(6) drops "WIDTH=",
        ' and dividing by 524 gives the scale, here 1.25.
        Dim width As String = Xdo("getwindowgeometry --shell " & Window).Split(ControlChars.Lf).First(Function(l) l.StartsWith("WIDTH="))
        Scale = Integer.Parse(width.Substring(6)) / 524
    End Sub

    ' Clicks the centre of a button at its place in Form1.Designer.vb, scaled as Mono shows the form.
    Private Sub Click(button As Integer)
        ' The x comes from the button's designer x and the y from 74, both scaled. With a scale of
        ' 1.25, DOWNLOAD is clicked at 489, 92, because CInt rounds 92.5 to the even 92.
        Xdo("mousemove --window " & Window & " " & CInt(button * Scale) & " " & CInt(74 * Scale) & " click 1")
    End Sub

    ''' <summary>
    ''' These are x positions of button centres in designer units, before scaling.
    ''' </summary>
    Private Const VersionCheck As Integer = 133
    Private Const Download As Integer = 391

    ' Clicks DOWNLOAD until it is enabled and has brought up the message box of that name.
    Private Sub DownloadUntil(box As String)
        ' Up to 60 tries about 500 ms apart, roughly 30 seconds in all.
        For i As Integer = 1 To 60
            Click(Download)
            ' Without --sync the search returns at once, with empty output when no window has that
            ' name.
            If Xdo("search --name """ & box & """") <> "" Then Exit Sub
            Threading.Thread.Sleep(500)
        Next
        Throw New TimeoutException("no message box " & box)
    End Sub

    Private Sub Answer(box As String, keys As String)
        ' If the box never appears, the 30-second timeout yields empty output and the assertion
        ' fails. The keys then go to the focused box.
        Assert.NotEmpty(Xdo("search --sync --name """ & box & """"))
        Xdo("key " & keys)
    End Sub

    ' VERSION CHECK, DOWNLOAD and keys at "Start ACARS": the served client is installed and the updater ends.
    ' Returns what the updater and the client it started wrote.
    Private Function Install(keys As String) As String
        StartUpdater()
        Click(VersionCheck)
        DownloadUntil("^Start ACARS$")
        Answer("^Start ACARS$", keys)
        ' WaitForExit returns False if the updater is still running after 30 seconds.
        Assert.True(Updater.WaitForExit(30000))
        ' The installed client must match the served fsacars.bin byte for byte.
        Assert.Equal(IO.File.ReadAllBytes(ServedBin), IO.File.ReadAllBytes(Path.Combine(Folder, "fsacars.exe")))
        Return Updater.StandardOutput.ReadToEnd()
    End Function

    Private Sub Write(file As String, text As String)
        IO.File.WriteAllText(Path.Combine(Folder, file), text)
    End Sub

    Private Function Read(file As String) As String
        Return IO.File.ReadAllText(Path.Combine(Folder, file))
    End Function

    <Fact>
    Public Sub StartsWithItsWindow()
        StartUpdater(serve:=False)
        Assert.NotEmpty(Window)
        Assert.False(Updater.HasExited)
    End Sub

    <Fact>
    Public Sub UpdatesAnOldClientAndStartsIt()
        Write("version.txt", "1.0" & vbCrLf)
        Write("fsacars.exe", "old")
        ' Return takes the focused button of "Start ACARS", which starts the client.
        Dim output As String = Install("Return")
        Assert.Equal("2.0", IO.File.ReadAllLines(Path.Combine(Folder, "version.txt"))(0))
        Assert.Contains("ACARS client started", output)
    End Sub

    <Fact>
    Public Sub CurrentVersionClosesWithoutDownload()
        Write("version.txt", "2.0" & vbCrLf)
        Write("fsacars.exe", "old")
        StartUpdater()
        Click(VersionCheck)
        Answer("^Version is Current$", "Return")
        Assert.True(Updater.WaitForExit(30000))
        Assert.Equal("old", Read("fsacars.exe"))
        Assert.False(IO.File.Exists(Path.Combine(Folder, "fsacars.bin")))
    End Sub

    <Fact>
    Public Sub MissingClientCountsAsOldAndIsInstalled()
        Write("version.txt", "2.0" & vbCrLf)
        ' fsacars.exe was never written, and Tab moves focus off the default button, so the client
        ' is installed but not started.
        Assert.DoesNotContain("ACARS client started", Install("Tab Return"))
    End Sub

    <Fact>
    Public Sub UnreachableServerShowsTheErrorAndStaysOpen()
        Write("version.txt", "1.0" & vbCrLf)
        Write("fsacars.exe", "old")
        StartUpdater(serve:=False)
        Click(VersionCheck)
        Answer("^update$", "Return")
        Threading.Thread.Sleep(1000)
        Assert.False(Updater.HasExited)
        ' Only the two files written above may exist, so nothing was downloaded or written.
        Assert.Equal(2, Directory.GetFiles(Folder).Length)
        Assert.Equal("1.0" & vbCrLf, Read("version.txt"))
        Assert.Equal("old", Read("fsacars.exe"))
    End Sub

    <Fact>
    Public Sub RunningClientIsNotReplaced()
        Write("version.txt", "1.0" & vbCrLf)
        Write("fsacars.exe", "old")
        ' A copy of sleep named fsacars runs for 60 seconds, so a client process is running while
        ' the updater works.
        IO.File.Copy("/bin/sleep", Path.Combine(Folder, "fsacars"))
        Dim client As Process = Run(Path.Combine(Folder, "fsacars"), "60")
        StartUpdater()
        Click(VersionCheck)
        DownloadUntil("^update$")
        Answer("^update$", "Return")
        Threading.Thread.Sleep(1000)
        Assert.Equal("old", Read("fsacars.exe"))
        Assert.False(IO.File.Exists(Path.Combine(Folder, "fsacars.bin")))
        Assert.False(client.HasExited)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In Started
            ' HasExited is checked first because Kill throws on a process that has already exited.
            If Not p.HasExited Then p.Kill()
        Next
        Directory.Delete(Folder, True)
    End Sub
End Class
