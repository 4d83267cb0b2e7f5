' Stand-in for the ACARS client (fsacars.exe), which can't be had here: it only says that it started.
Module Fsacars
    Sub Main()
        Console.WriteLine("ACARS client started")
    End Sub
End Module
