' The host's part for SolriLio: creates the RequestHandler and hands it one queue path.
' Usage: SolriLioHost.exe QUEUEPATH   (for instance .\private$\helpdeskrequests)
Module Program

    Sub Main(ByVal args() As String)
        Dim handler As IRequestHandler = New RequestHandler()
        handler.ProcessMessage(args(0))
        ' The queue's connection thread would keep the process running.
        Environment.Exit(0)
    End Sub

End Module
