' Wraps one TcpClient, made either by connecting out or from a socket the listener accepted, to
' send raw bytes and to receive them synchronously. Each receive method resets the shared fields
' mDonneesRecues, mCarFin and mNbOctet and starts ThreadRecevoir. That thread reads one byte at a
' time until a stop condition or peer close. Meanwhile the caller polls it every 50 ms and aborts
' it once the timeout passes. Calls must not overlap on one instance because they share these
' fields and mThreadRecevoir.
Imports System.Net.Sockets
Imports System.Net

Public Class ConnexionTCP

        Private mTcpClient As TcpClient

        ''' <summary>
        ''' Filled by the receive thread and replaced by a new empty array at the start of every
        ''' receive call, so bytes from an earlier call never leak into the next result.
        ''' </summary>
        Private mDonneesRecues As Byte()
        ''' <summary>
        ''' Stop byte for ThreadRecevoir; -1 disables it, and only Recevoir sets another value.
        ''' </summary>
        Private mCarFin As Integer = -1
        ''' <summary>
        ''' Byte count at which ThreadRecevoir stops; -1 means no count limit.
        ''' </summary>
        Private mNbOctet As Integer = -1
        Private mThreadRecevoir As Threading.Thread

        ''' <summary>
        ''' Stays at DateTime.MaxValue until a connection is recorded.
        ''' </summary>
        Private mDateHeureDerniereConnexion As DateTime = DateTime.MaxValue
        Private mDateHeureDerniereDeconnexion As DateTime = DateTime.MaxValue

        Public ReadOnly Property EstConnecte() As Boolean
            Get
                ' TcpClient.Connected reflects the socket state as of the last I/O operation, so a
                ' peer that vanished silently can still read as connected.
                Return mTcpClient IsNot Nothing AndAlso mTcpClient.Connected
            End Get
        End Property

        Public ReadOnly Property DateHeureDerniereConnexion() As DateTime
            Get
                Return mDateHeureDerniereConnexion
            End Get
        End Property

        Public ReadOnly Property DateHeureDerniereDeconnexion() As DateTime
            Get
                Return mDateHeureDerniereDeconnexion
            End Get
        End Property

        Public ReadOnly Property LocalIPEndPoint() As IPEndPoint
            Get
                Return mTcpClient.Client.LocalEndPoint
            End Get
        End Property

        Public ReadOnly Property RemoteIPEndPoint() As IPEndPoint
            Get
                Return mTcpClient.Client.RemoteEndPoint
            End Get
        End Property

        Public Sub New()
            mTcpClient = New TcpClient()
        End Sub

        ''' <summary>
        ''' The accept timestamp is set only if the handed-over socket is already connected.
        ''' </summary>
        Friend Sub New(ByVal tcpclient As TcpClient) ' Created by the TcpListener
            mTcpClient = tcpclient
            If mTcpClient.Connected Then mDateHeureDerniereConnexion = Now
        End Sub


        ''' <summary>
        ''' Connect blocks, and the timestamp is updated only when it returns without throwing.
        ''' </summary>
        Public Sub SeConnecter(ByVal adresse As String, ByVal port As Integer)
            mTcpClient.Connect(adresse, port)
            mDateHeureDerniereConnexion = Now
        End Sub

        ''' <summary>
        ''' Abort ends a pending receive thread. Its exception is swallowed, for example when no
        ''' receive was ever started and mThreadRecevoir is Nothing.
        ''' </summary>
        Public Sub SeDeconnecter()
            Try
                mThreadRecevoir.Abort()
            Catch ex As Exception

            End Try
            mTcpClient.Close()
            mDateHeureDerniereDeconnexion = Now
        End Sub

        Public Sub Envoyer(ByVal data As Byte())
            mTcpClient.GetStream.Write(data, 0, data.Length)
        End Sub


        ''' <summary>
        ''' Returns the bytes read until car_fin arrives (included), the peer closes, or the timeout
        ''' passes. With both defaults it waits for the stop byte or the peer's close. Example:
        ''' car_fin=10 and incoming "AB\nC" gives {65,66,10} and leaves "C" unread.
        ''' </summary>
        Public Function Recevoir(Optional ByVal car_fin As Integer = -1, Optional ByVal temps_millisecondes_attente_maxi As Integer = -1) As Byte()
            mThreadRecevoir = New Threading.Thread(AddressOf ThreadRecevoir)
            mDonneesRecues = New Byte(-1) {}
            mCarFin = car_fin
            ' Clears any count limit so only the stop byte, close or timeout ends this read.
            mNbOctet = -1
            mThreadRecevoir.Start()
            Dim datepart As Date = Now

            While mThreadRecevoir.IsAlive
                Threading.Thread.Sleep(50)
                If temps_millisecondes_attente_maxi > -1 Then
                    If Now.Subtract(datepart).TotalMilliseconds >= temps_millisecondes_attente_maxi Then
                        Try
                            mThreadRecevoir.Abort()
                        Catch ex As Exception

                        End Try
                        Exit While
                    End If
                End If
            End While
            ' Waits for the aborted or finished thread to end before the buffer is returned, so
            ' the array is no longer being grown.
            mThreadRecevoir.Join()

            mCarFin = -1 ' pour qu'une nouvelle utilisation de la fonction on ne refasse pas œuvre de lire les données jusqu'à ce caractère!!!
            Return mDonneesRecues
        End Function

        ''' <summary>
        ''' Stops after nbOctet bytes. For example, nbOctet=4 with 10 bytes waiting returns the
        ''' first 4. The count is checked only after a byte is appended, so nbOctet=0 never matches
        ''' and reading lasts until close or timeout.
        ''' </summary>
        Public Function RecevoirNbOctet(Optional ByVal nbOctet As Integer = -1, Optional ByVal temps_millisecondes_attente_maxi As Integer = -1) As Byte()
            mThreadRecevoir = New Threading.Thread(AddressOf ThreadRecevoir)
            mDonneesRecues = New Byte(-1) {}
            mCarFin = -1
            mNbOctet = nbOctet
            mThreadRecevoir.Start()
            Dim datepart As Date = Now

            While mThreadRecevoir.IsAlive
                Threading.Thread.Sleep(50)
                If temps_millisecondes_attente_maxi > -1 Then
                    If Now.Subtract(datepart).TotalMilliseconds >= temps_millisecondes_attente_maxi Then
                        Try
                            mThreadRecevoir.Abort()
                        Catch ex As Exception

                        End Try
                        Exit While
                    End If
                End If
            End While
            mThreadRecevoir.Join()

            mNbOctet = -1 ' pour qu'une nouvelle utilisation de la fonction avec nbOctet ne calcule pas un nombre maxi par rapport à ce nombre!
            Return mDonneesRecues
        End Function

        ''' <summary>
        ''' Returns the byte as 0–255, or -1 if nothing arrived before the timeout or close.
        ''' </summary>
        Public Function RecevoirUnOctet(Optional ByVal temps_millisecondes_attente_maxi As Integer = -1) As Integer
            mThreadRecevoir = New Threading.Thread(AddressOf ThreadRecevoir)
            mDonneesRecues = New Byte(-1) {}
            mCarFin = -1
            mNbOctet = 1
            mThreadRecevoir.Start()
            Dim datepart As Date = Now

            While mThreadRecevoir.IsAlive
                Threading.Thread.Sleep(50)
                If temps_millisecondes_attente_maxi > -1 Then
                    If Now.Subtract(datepart).TotalMilliseconds >= temps_millisecondes_attente_maxi Then
                        Try
                            mThreadRecevoir.Abort()
                        Catch ex As Exception

                        End Try
                        Exit While
                    End If
                End If
            End While
            mThreadRecevoir.Join()

            mNbOctet = -1 ' pour qu'une nouvelle utilisation de la fonction avec nbOctet ne calcule pas un nombre maxi par rapport à ce nombre!

            ' -1 keeps "no byte" apart from a received zero byte.
            If mDonneesRecues.Length <= 0 Then Return -1

            Return mDonneesRecues(0)
        End Function

        ''' <summary>
        ''' Drops only the bytes DataAvailable reports now, and bytes arriving after the loop stay
        ''' in the stream.
        ''' </summary>
        Public Sub ViderDonneesRecues()
            If mTcpClient.Connected Then
                mTcpClient.GetStream.Flush()
                While mTcpClient.GetStream.DataAvailable
                    mTcpClient.GetStream.ReadByte()
                End While
                mTcpClient.GetStream.Flush()
            End If
        End Sub

        ''' <summary>
        ''' Runs on the thread started by the receive methods and stops on the stop byte, byte
        ''' count, peer close or abort.
        ''' </summary>
        Private Sub ThreadRecevoir()
            Try
                If mCarFin = 23 Then
                    Console.WriteLine()
                End If

                Do
                    Dim data(0) As Byte

                    ' Wait in short steps so that Abort can stop the thread between two calls.
                    While Not mTcpClient.Client.Poll(10000, SelectMode.SelectRead)
                    End While

                    ' Read returning 0 means the peer closed, so the client is closed and the data
                    ' gathered so far is kept.
                    If mTcpClient.GetStream.Read(data, 0, 1) = 0 Then ' disconnected
                        mTcpClient.Close()
                        Exit Sub
                    End If

                    Dim b As Integer = data(0)

                    If b <= -1 Then
                        mTcpClient.Close()
                        Exit Sub
                    End If

                    ' Grows the array by one element while keeping the earlier bytes.
                    ReDim Preserve mDonneesRecues(mDonneesRecues.Length)
                    mDonneesRecues(mDonneesRecues.Length - 1) = b

                    ' Checked after appending, so the stop byte ends up in the result.
                    If mCarFin > -1 Then
                        If b = mCarFin Then
                            Exit Sub
                        End If
                    End If

                    If mNbOctet > -1 Then
                        If mNbOctet = mDonneesRecues.Length Then
                            Exit Sub
                        End If
                    End If

                Loop

            Catch ex As Threading.ThreadAbortException

            Catch ex As Exception

            End Try
        End Sub

    End Class
