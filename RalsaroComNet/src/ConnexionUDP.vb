' Binds one UdpClient to each IPv4 unicast address of every adapter that is up, on a port the
' system picks, and sends each datagram through all of them. Recevoir posts an asynchronous
' receive on each client and then polls a flag every 10 ms. ReceiveCallback enqueues datagrams
' under mVerrou and sets that flag, and Recevoir then dequeues one datagram per call. UdpState
' carries the client and endpoint into the callback.
Imports System.Net.Sockets
Imports System.Net
Imports System.Net.NetworkInformation


Imports System.Threading

Public Class ConnexionUDP

        ''' <summary>
        ''' One entry per local IPv4 address, in adapter enumeration order.
        ''' </summary>
        Private mLesUDPClients As List(Of UdpClient) = New List(Of UdpClient)
        ''' <summary>
        ''' Set by the callback and recomputed from the queue count in Recevoir, so it stays true
        ''' while datagrams wait.
        ''' </summary>
        Private mDonneesRecues As Boolean = False
        Private mDonnees As New Queue(Of Byte())
        Private ReadOnly mVerrou As New Object()

        Public Sub New()
            For Each networkadapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                If networkadapter.Supports(NetworkInterfaceComponent.IPv4) AndAlso networkadapter.OperationalStatus = OperationalStatus.Up Then
                    Dim lesAdresses = networkadapter.GetIPProperties().UnicastAddresses
                    For Each networkadresse In lesAdresses
                        If networkadresse.Address.AddressFamily = AddressFamily.InterNetwork Then
                            ' Port 0 lets the system choose a free port separately for each
                            ' address.
                            mLesUDPClients.Add(New UdpClient(New IPEndPoint(networkadresse.Address(), 0))) ' 0 libere le port initiale utilise pour creer cette udpclient
                        End If
                    Next
                End If
            Next
        End Sub


        ''' <summary>
        ''' Sends one copy per local address, so a receiver may get duplicates; with three bound
        ''' addresses it gets three copies.
        ''' </summary>
        Public Sub Envoyer(ByVal adresse As String, ByVal port As Integer, ByVal donnees As Byte())
            For Each udpclient As UdpClient In mLesUDPClients
                udpclient.Send(donnees, donnees.Length, New IPEndPoint(IPAddress.Parse(adresse), port))
            Next
        End Sub


        ''' <summary>
        ''' The timeout is in seconds, and -1 waits until a datagram arrives. It returns an empty
        ''' array when time runs out with nothing queued.
        ''' </summary>
        Public Function Recevoir(Optional ByVal temps_secondes_attente_maxi As Integer = -1) As Byte()
            Dim result As Byte() = New Byte(-1) {}
            Dim datepart As Date = Now
            Dim anyip As New IPEndPoint(IPAddress.Any, 0)

            For Each udpclient As UdpClient In mLesUDPClients
                Dim state As UdpState = New UdpState()
                state.e = anyip
                state.u = udpclient
                udpclient.BeginReceive(AddressOf ReceiveCallback, state)
            Next

            While temps_secondes_attente_maxi <= -1 OrElse Now.Subtract(datepart).TotalSeconds < temps_secondes_attente_maxi
                If mDonneesRecues Then
                    Exit While
                End If
                Threading.Thread.Sleep(10)
            End While

            ' Dequeue and flag update share the callback's lock so they stay consistent with
            ' concurrent enqueues.
            SyncLock mVerrou
                If mDonneesRecues Then
                    result = mDonnees.Dequeue()
                End If
                ' Datagrams not yet read stay queued for the next calls.
                mDonneesRecues = mDonnees.Count > 0
            End SyncLock
            Return result
        End Function


        ''' <summary>
        ''' EndReceive fills the endpoint with the sender. Only a SocketException posts another
        ''' receive, so after a successful callback the next one comes from the next Recevoir call.
        ''' </summary>
        Private Sub ReceiveCallback(ByVal ar As IAsyncResult)
            Dim state As UdpState = CType(ar.AsyncState, UdpState)
            Try
                Dim udpclient As UdpClient = state.u
                Dim anyip As IPEndPoint = state.e
                Dim Buffer As Byte() = udpclient.EndReceive(ar, anyip)

                SyncLock mVerrou
                    mDonnees.Enqueue(Buffer)
                    mDonneesRecues = True
                End SyncLock
            Catch ex As SocketException
                Console.WriteLine("Recherche UDP : Erreur socket : " & ex.ErrorCode.ToString() & " : " & ex.Message)
                Try
                    state.u.BeginReceive(AddressOf ReceiveCallback, state)
                Catch ex2 As Exception
                    Console.WriteLine("Recherche UDP : Erreur " & ex2.ToString())
                End Try
            Catch ex As Exception
                Console.WriteLine("Recherche UDP : Erreur " & ex.ToString() & " : " & ex.ToString())
            End Try
        End Sub


        Public Class UdpState
            Public e As IPEndPoint
            Public u As UdpClient
            Public p As IPPacketInformation
        End Class

    End Class
