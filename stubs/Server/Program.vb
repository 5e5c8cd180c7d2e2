' Stand-in server for the services DALSATRA.FE calls: AFIP's WSAA, AGIP's login service and, as
' they are added, the other AFIP and ARBA services. It is not the real thing: it listens on
' 127.0.0.1, serves each service on the path of its real endpoint, computes its answers from the
' requests and keeps its state in memory.
' Start: mono DALSATRA.FE.StandIn.exe <port>
Module Program
    Sub Main(ByVal args() As String)
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8080)
        Server.Start(port)
        Console.WriteLine("Stand-in server on http://127.0.0.1:" & port & "/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
