Imports System.Net
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' Set by getMyVersion: the first line of version.txt, or "0.0.0" whenever fsacars.exe is
    ''' missing; it stays "unknown" only when version.txt is absent but fsacars.exe exists.
    ''' </summary>
    Dim myVersion As String = "unknown"
    ''' <summary>
    ''' Server version fetched in Button1_Click; Button2_Click later writes it into version.txt.
    ''' </summary>
    Dim idVersion As String = "unknown"

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Runs at load so myVersion is set before Button1_Click compares it.
        getMyVersion()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Blocks repeat checks; the button is re-enabled only if the download fails.
        Button1.Enabled = False
        Dim wClient As New WebClient()
        pbar.Value = 10
        Try
            wClient.Credentials = New NetworkCredential("", "")
            ' Trim drops surrounding whitespace and newlines so the later equality test against
            ' myVersion is exact.
            idVersion = wClient.DownloadString(New Uri("http://updates.example/update/version.txt")).Trim()
            pbar.Value = 25
        Catch ex As Exception
            MsgBox(ex.Message)
            Button1.Enabled = True
            Exit Sub
        End Try
        While wClient.IsBusy
            Application.DoEvents()
        End While
        ' Timer1 adds 5 per tick, so from 25 it needs 15 ticks to reach 100; the DoEvents loop
        ' keeps the form responsive while waiting.
        Timer1.Enabled = True
        While pbar.Value < 100
            Application.DoEvents()
        End While
        lblver1.Text = myVersion
        lblver2.Text = idVersion
        ' Any text other than an exact match enables Button2, including a local "0.0.0".
        If lblver2.Text = lblver1.Text Then
            Label1.Text = "Current version. Exit now"
            MsgBox("You have the most current version. Updater will now close.", , "Version is Current")
            ' Kill ends the process at once, without the normal form-closing sequence.
            Process.GetCurrentProcess().Kill()
        Else
            Button2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Both button handlers share this tick, waiting in DoEvents loops until it brings pbar to 100,
    ''' after which it switches itself off.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        If pbar.Value < 100 Then
            pbar.Value += 5
        Else
            Timer1.Enabled = False
        End If
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Button2.Enabled = False
        ' Any running process named fsacars stops the update and re-enables Button2, so the
        ' executable is not replaced while it is in use.
        Dim accessFSACARS() As Process = Process.GetProcessesByName("fsacars")
        For Each p As Process In accessFSACARS
            MsgBox("Unable to update. Close ACARS before continuing.")
            Button2.Enabled = True
            Exit Sub
        Next
        Dim fsacarsProcesses() As Process = Process.GetProcessesByName("fsacars")
        For Each p As Process In fsacarsProcesses
            p.Kill()
        Next
        Dim wClient As New WebClient()
        pbar.Value = 0
        Try
            wClient.Credentials = New NetworkCredential("", "")
            ' The download is saved under a separate name, so fsacars.exe is untouched if the
            ' download throws.
            wClient.DownloadFile(New Uri("http://updates.example/update/fsacars.bin"), "fsacars.bin")
            pbar.Value = 20
        Catch ex As Exception
            MsgBox(ex.Message)
            Button2.Enabled = True
            Exit Sub
        End Try
        While wClient.IsBusy
            Application.DoEvents()
            pbar.Value += 1
        End While
        ' Rename fails when the target name already exists, so the old executable is removed
        ' first; on failure Button2 stays disabled.
        If My.Computer.FileSystem.FileExists("fsacars.exe") Then
            Try
                My.Computer.FileSystem.DeleteFile("fsacars.exe")
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Unable delete old version")
                Exit Sub
            End Try
        End If
        pbar.Value = 30
        Try
            Rename("fsacars.bin", "fsacars.exe")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Unable rename fsacars.bin to fsacars.exe")
            Exit Sub
        End Try
        pbar.Value = 40
        Timer1.Enabled = True
        While pbar.Value < 100
            Application.DoEvents()
        End While
        ' Either way, version.txt ends up holding only idVersion, because an existing file is
        ' deleted before the append-mode writer opens it.
        If My.Computer.FileSystem.FileExists("version.txt") Then
            Try
                My.Computer.FileSystem.DeleteFile("version.txt")
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Unable delete old version.txt")
                Exit Sub
            End Try
            Dim idw As StreamWriter
            idw = New StreamWriter("version.txt", True)
            idw.WriteLine(idVersion)
            idw.Close()
        Else
            Dim idw As StreamWriter
            idw = New StreamWriter("version.txt", True)
            idw.WriteLine(idVersion)
            lblver1.Text = idVersion
            idw.Close()
        End If
        Dim startOK As Long
        startOK = MsgBox("Updater will now close. Start acars?", vbYesNo, "Start ACARS")
        If startOK = vbYes Then
            Process.Start("fsacars.exe")
        End If
        Process.GetCurrentProcess().Kill()
    End Sub

    Private Sub getMyVersion()
        ' ReadLine returns Nothing for an empty file, and that then replaces myVersion.
        If My.Computer.FileSystem.FileExists("version.txt") Then
            Dim inFile As StreamReader = My.Computer.FileSystem.OpenTextFileReader("version.txt")
            Dim inData As String = inFile.ReadLine()
            inFile.Close()
            myVersion = inData
        End If
        ' A missing executable overrides version.txt, so the local version differs from any server
        ' version except "0.0.0".
        If My.Computer.FileSystem.FileExists("fsacars.exe") = False Then
            myVersion = "0.0.0"
        End If
    End Sub

End Class
