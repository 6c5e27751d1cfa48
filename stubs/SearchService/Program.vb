' Starts the search service stand-in on the port given on the command line.
Module Program
    Sub Main(ByVal args() As String)
        Dim server As New SearchServer(CInt(args(0)))
        server.Start()
        Console.WriteLine("Search service stand-in listening on port " & args(0))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
