' Stand-in for the QQ-space blog server, which can't be reached here.
' Usage: BlogServer.exe PORT DATADIR - serves the data folder on 127.0.0.1:PORT.
Namespace BlogServer

    Public Module Program
        Public Sub Main(args As String())
            Dim server As New StubServer(args(1), CInt(args(0)))
            server.Start()
            Console.WriteLine("Blog server stand-in listening on 127.0.0.1:" & args(0) & ", serving " & args(1))
            Thread.Sleep(Timeout.Infinite)
        End Sub
    End Module

End Namespace
