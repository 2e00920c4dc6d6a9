' Starts the stand-in iMinilide devices (see AppareilsSimules.vb):
'     mono iMinilideStandIn.exe <data file> <HTTP port> [seconds between two measures, 5]
Module Programme

    Sub Main(ByVal args() As String)
        If args.Length < 2 Then
            Console.WriteLine("Usage : mono iMinilideStandIn.exe <fichier de données> <port HTTP> [secondes entre deux mesures]")
            Environment.Exit(1)
        End If
        Dim port As Integer = CInt(args(1))
        Dim appareils As New AppareilsSimules(args(0), port, If(args.Length > 2, CInt(args(2)), 5))
        For Each im In appareils.Appareils()
            Console.WriteLine("iMinilide " & im.@S & " (" & im.@N & ") : http://127.0.0.1:" & port.ToString() & "/serveurxmld")
            port += 1
        Next
        If appareils.UdpActif Then Console.WriteLine("Recherche UDP : 127.0.0.1:" & AppareilsSimules.PORT_UDP.ToString())
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Module
