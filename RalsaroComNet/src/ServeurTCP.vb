Imports System.Net.Sockets
Imports System.Net
Imports System.Threading

''' <summary>
''' Listens on every local address. Each accepted client is handed to the callback on its own
''' thread.
''' </summary>
Public Class ServeurTCP
        ' http://www.developpez.net/forums/d1517766/
        ' http://msdn.microsoft.com/en-us/library/system.windows.forms.control.invoke(v=vs.110).aspx

        Private mTcpListener As TcpListener

        Public Delegate Sub NouvelleConnexionCallBack(ct As ConnexionTCP)

        Private mFonctionNouvelleConnexion As NouvelleConnexionCallBack

        Public Sub New(port As Integer, ByVal fonction_nouvelle_connexion As NouvelleConnexionCallBack)
            mTcpListener = New TcpListener(IPAddress.Any, port)
            ' Start throws if the port is already in use.
            mTcpListener.Start()
            mFonctionNouvelleConnexion = fonction_nouvelle_connexion
            mTcpListener.BeginAcceptSocket(AddressOf DoAcceptTcpClientCallback, mTcpListener)
        End Sub

        ' Accepts a new connection and calls the EndAcceptTcpClient method
        ' to obtain the TcpClient object. A new thread is created to 
        ' handle the connection.
        ' http://msdn.microsoft.com/en-us/library/system.net.sockets.tcplistener.begindtcpClient(v=vs.110).aspx
        Private Sub DoAcceptTcpClientCallback(ByVal ar As IAsyncResult)
            ' Get the listener that handles the client request.
            Dim listener As TcpListener = CType(ar.AsyncState, TcpListener)

            ' A failed accept is skipped and listening goes on. After StopperServeur the pending
            ' accept fails and listening cannot restart, which stops further accepts.
            Try
                ' Get the client object of the incoming connection.
                Dim client As TcpClient = CType(listener.EndAcceptTcpClient(ar), TcpClient)

                ' A l'inverse de l'exemple de msdn, on initialise le thread avec une variable non locale
                ' Du coup, a chaque passage du new thread, la variable client passée sera écrasée par la suivante
                ' car c'est une variable locale à cette fonction
                ' Donc on doit passer par une variable de type objet pour ce problème
                Dim thr As New Thread(AddressOf Thread_FonctionNouvelleConnexionInvoke)
                ' A dedicated thread lets a slow callback run without delaying the next accept.
                thr.Start(CType(client, Object))

                ' Continue listening for clients.
                mTcpListener.BeginAcceptSocket(AddressOf DoAcceptTcpClientCallback, listener)

            Catch ex As Exception
                Try
                    listener.BeginAcceptSocket(AddressOf DoAcceptTcpClientCallback, listener)
                Catch
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Anything other than a TcpClient is ignored.
        ''' </summary>
        Private Sub Thread_FonctionNouvelleConnexionInvoke(o As Object)
            If TypeOf o Is TcpClient Then
                Dim client As TcpClient = CType(o, TcpClient)
                mFonctionNouvelleConnexion.Invoke(New ConnexionTCP(client))
            End If
        End Sub


        ''' <summary>
        ''' Stops new connections only. ConnexionTCP objects already handed out stay open.
        ''' </summary>
        Public Sub StopperServeur()
            mTcpListener.Stop()
        End Sub


    End Class
