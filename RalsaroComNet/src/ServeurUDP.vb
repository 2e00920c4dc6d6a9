Imports System.Net.Sockets
Imports System.Net

''' <summary>
''' Receives datagrams on the given port on every local address. The callback runs on the socket's
''' completion thread.
''' </summary>
Public Class ServeurUDP
        ' http://www.developpez.net/forums/d1517766/
        ' http://msdn.microsoft.com/en-us/library/system.windows.forms.control.invoke(v=vs.110).aspx

        Private mUdpListener As UdpClient
        Public Delegate Sub DonneesRecuesCallBack(ByVal udp As ConnexionUDP.UdpState, ByVal data As Byte())

        Private mFonctionsDonneesRecuesCallBack As DonneesRecuesCallBack = Nothing

        ''' <summary>
        ''' The callback may be Nothing, in which case datagrams are read and dropped. The UdpClient
        ''' constructor throws if the port is taken.
        ''' </summary>
        Public Sub New(port As Integer, ByVal fonction_donnees_recues As DonneesRecuesCallBack)
            mFonctionsDonneesRecuesCallBack = fonction_donnees_recues
            Dim state As ConnexionUDP.UdpState
            Dim anyip As IPEndPoint
            anyip = New IPEndPoint(IPAddress.Any, port)
            mUdpListener = New UdpClient(anyip)
            state = New ConnexionUDP.UdpState()
            state.e = anyip
            state.u = mUdpListener
            ' Only one receive is pending at a time. Each completion starts the next one.
            mUdpListener.BeginReceive(AddressOf ReceiveCallback, state)
        End Sub

        Private Sub ReceiveCallback(ByVal ar As IAsyncResult)
            Dim state As ConnexionUDP.UdpState
            Dim udpclient As UdpClient
            Dim anyip As IPEndPoint
            Dim ipinfo As IPPacketInformation
            Dim relance As Boolean = False

            ' An exception thrown by the callback is logged and receiving continues, since the
            ' next receive is already posted. A socket error in EndReceive happens before reposting,
            ' so the next receive is posted from the error handler.
            Try
                state = CType(ar.AsyncState, ConnexionUDP.UdpState)
                udpclient = state.u
                anyip = state.e

                Dim newip As ConnexionUDP.UdpState = New ConnexionUDP.UdpState()
                newip.u = udpclient
                newip.p = ipinfo

                Dim Buffer As Byte() = udpclient.EndReceive(ar, anyip)
                newip.e = anyip
                ' The next receive is posted before the callback runs, so datagrams can be taken
                ' in while the callback works.
                udpclient.BeginReceive(AddressOf ReceiveCallback, state)
                relance = True

                ' si gros traitement à faire c'est déconseiller de le faire sur cette fonction appelé par le socket
                ' car le temps de traitement pourrait empecher de recevoir les données! (impossible de lire le socket 
                ' pendant qu'on traite!)
                ' Au lieu de l'appeler, tant que le traitement n'est pas fini, il est préférable de créer une file
                ' de travail qui sera analysé plus tard et traiter par un thread ou timer (a tester?)
                If mFonctionsDonneesRecuesCallBack IsNot Nothing Then mFonctionsDonneesRecuesCallBack.Invoke(newip, Buffer)
            Catch ex As SocketException
                Console.WriteLine("Réception UDP : Erreur socket : " & ex.ErrorCode.ToString() & " : " & ex.Message)
                If Not relance AndAlso udpclient IsNot Nothing Then
                    Try
                        udpclient.BeginReceive(AddressOf ReceiveCallback, state)
                    Catch ex2 As Exception
                        Console.WriteLine("Réception UDP : Erreur " & ex2.ToString())
                    End Try
                End If
            Catch ex As Exception
                Console.WriteLine("Réception UDP : Erreur " & ex.ToString() & " : " & ex.ToString())
            End Try
        End Sub


    End Class
