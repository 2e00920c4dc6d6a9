Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Ralsaro.Com.Net

' The public classes of the libraries that no window reaches, each called as a caller would.
Public Class LibrairiesTests

    Private Shared Function PortLibre(type As SocketType, protocole As ProtocolType) As Integer
        Using s As New Socket(AddressFamily.InterNetwork, type, protocole)
            s.Bind(New IPEndPoint(IPAddress.Loopback, 0))
            Return CType(s.LocalEndPoint, IPEndPoint).Port
        End Using
    End Function

    ' 006: the server hands each client to its callback, which echoes up to the end byte 0.
    <Fact>
    Public Sub ServeurTCP_EchangeAvecConnexionTCP()
        Dim port = PortLibre(SocketType.Stream, ProtocolType.Tcp)
        Dim serveur As New ServeurTCP(port, Sub(ct) ct.Envoyer(ct.Recevoir(0, 5000)))
        Try
            Dim client As New ConnexionTCP()
            client.SeConnecter("127.0.0.1", port)
            Assert.True(client.EstConnecte)
            client.Envoyer(New Byte() {1, 2, 3, 0})
            Assert.Equal(New Byte() {1, 2, 3, 0}, client.RecevoirNbOctet(4, 5000))
            client.SeDeconnecter()
            Assert.False(client.EstConnecte)
        Finally
            serveur.StopperServeur()
        End Try
    End Sub

    <Fact>
    Public Sub ServeurUDP_RecoitUnDatagramme()
        Dim port = PortLibre(SocketType.Dgram, ProtocolType.Udp)
        Dim recu As Byte() = Nothing
        Dim arrive As New ManualResetEvent(False)
        Dim serveur As New ServeurUDP(port, Sub(etat, data)
                                                recu = data
                                                arrive.Set()
                                            End Sub)
        Using envoi As New UdpClient()
            envoi.Send(New Byte() {7, 8, 9}, 3, "127.0.0.1", port)
        End Using
        Assert.True(arrive.WaitOne(5000))
        Assert.Equal(New Byte() {7, 8, 9}, recu)
    End Sub

    <Fact>
    Public Sub Connexion_AdressesEtMasques()
        Assert.True(Connexion.AdresseIPValide("192.168.1.20"))
        Assert.True(Connexion.AdresseIPValide("0.0.0.0"))
        For Each mauvaise In {"", "192.168.1", "192.168.1.256", "192.168..1", "a.b.c.d", "1.2.3.4.5", " 1.2.3.4"}
            Assert.False(Connexion.AdresseIPValide(mauvaise), mauvaise)
        Next
        Assert.True(Connexion.AdresseReseauValide("255.255.255.0"))
        Assert.True(Connexion.AdresseReseauValide("255.255.240.0"))
        For Each mauvais In {"255.0.255.0", "255.255.255.1", "0.0.0.0", "255.255.256.0"}
            Assert.False(Connexion.AdresseReseauValide(mauvais), mauvais)
        Next
    End Sub

End Class
