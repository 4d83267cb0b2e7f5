' Stand-in for the update server updates.example, which can't be had here.
' Serves the files of a folder over HTTP: UpdateServer.exe FOLDER PORT; a file that is not there gets 404.
Module UpdateServer
    Sub Main(args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://*:" & args(1) & "/")
        listener.Start()
        Console.WriteLine("Serving " & args(0) & " on port " & args(1))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim file As String = Path.Combine(args(0), context.Request.Url.AbsolutePath.TrimStart("/"c))
            If IO.File.Exists(file) Then
                Dim data() As Byte = IO.File.ReadAllBytes(file)
                context.Response.ContentLength64 = data.Length
                context.Response.OutputStream.Write(data, 0, data.Length)
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        Loop
    End Sub
End Module
