' Represents one device reached at an IP address. The public constructor asks the device for its
' configuration over XMLD and fills the inherited fields, falling back to a fixed time zone for a
' set of serial numbers. Rechercher and RechercherNonBloquant broadcast a UDP byte to port 16055
' and decode each reply into a device built with the private constructor; these replies are the
' only source of the DHCP, mask, gateway, DNS, MAC and interface fields. EnvoyerParametres
' broadcasts those fields back in a similar layout. Channel and product access is delegated to
' Voie and Produits.
Imports Ralsaro.iMinilog
Imports Ralsaro.Com.XMLD
Imports Ralsaro.Com.Net
Imports System.Net

Public Class iMinilide
    Inherits Ralsaro.iMinilog.iMinilide

    ''' <summary>
    ''' Network settings are filled only from a discovery reply and are sent by EnvoyerParametres.
    ''' The configuration constructor leaves them at these defaults.
    ''' </summary>
    Private mDHCP As Boolean = False
    Private mPasserelle As String = ""
    Private mDNS As String = ""
    Private mMasque As String = ""
    Private mMac As String = ""
    Private mTypeInterface As eTypeInterface = eTypeInterface.Cable

    Private mVersionMinimumIMinilog As String = ""
    ''' <summary>
    ''' A value of -1 means no timeout was given; the constructor applies the timeout to its
    ''' connection only when it is positive.
    ''' </summary>
    Private mTimeOut As Integer = -1

    Public Enum eTypeInterface
        Cable = 0
        WiFi = 1
    End Enum

    Public Sub New(ByVal adresse As String, Optional ByVal timeout As Integer = -1)

        mAdresse = adresse
        mTimeOut = timeout
        Dim com As XMLDCom = New XMLDCom("http://" + mAdresse + "/serveurxmld")
        ' A single attempt is made, so an unreachable address fails quickly instead of being
        ' retried.
        com.NbEssaiMax = 1
        If timeout > 0 Then
            com.TimeOut = timeout
        End If
        com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "getConfiguration")
        Dim rep As XMLDReponse = Nothing
        Try

            rep = com.EnvoyerDemande()

        Catch ex As Exception
            ' A failure whose message contains this text marks the soft key invalid and leaves rep
            ' as Nothing, so no configuration field is filled and the object is still built. Every
            ' other exception propagates to the caller.
            If (ex.Message.Contains("Clé soft invalide")) Then
                mCleSoftEstValide = False
            Else
                Throw ex
            End If

        End Try
        ' Only the first returned line is read. The key is marked valid only when at least one
        ' line came back; an empty reply leaves the flag unchanged.
        If rep IsNot Nothing AndAlso rep.LesLignes.Count > 0 Then
            mCleSoftEstValide = True
            For Each c In rep.LesLignes(0).LesChamps
                Select Case c.Nom
                    Case "S"
                        mNumeroSerie = c.ValeurLong()
                    Case "N"
                        mNom = c.Valeur
                    Case "T"
                        mType = c.ValeurInteger()
                    Case "E"
                        mEtat = iMinilide.IntegerToeEtat(c.ValeurInteger())
                    Case "V"
                        mValeursResumees = c.Valeur
                    Case "R"
                        mVersion = c.Valeur
                    Case "TZ"
                        mTZ = c.Valeur
                    Case "VI"
                        mVersionMinimumIMinilog = c.Valeur
                End Select
            Next
        End If
        ' Runs when the device reported no TZ field. Each listed serial number gets the same fixed
        ' time-zone string, and any other serial keeps an empty one.
        If mTZ.Length <= 0 Then
            Select Case mNumeroSerie
                Case "1080103914"
                    mTZ = "MET-1METDST"
                Case "1160100314"
                    mTZ = "MET-1METDST"
                Case "1160100512"
                    mTZ = "MET-1METDST"
                Case "1080104014"
                    mTZ = "MET-1METDST"
                Case "1080104114"
                    mTZ = "MET-1METDST"
                Case "1160103214"
                    mTZ = "MET-1METDST"
                Case "1080104214"
                    mTZ = "MET-1METDST"
                Case "1040103914"
                    mTZ = "MET-1METDST"
                Case "1080104314"
                    mTZ = "MET-1METDST"
                Case "1160103314"
                    mTZ = "MET-1METDST"
                Case "1010207914"
                    mTZ = "MET-1METDST"
                Case "1010208014"
                    mTZ = "MET-1METDST"
                Case "1010208114"
                    mTZ = "MET-1METDST"
                Case "1010208214"
                    mTZ = "MET-1METDST"
                Case "1010208314"
                    mTZ = "MET-1METDST"
                Case "1010208414"
                    mTZ = "MET-1METDST"
                Case "1010208514"
                    mTZ = "MET-1METDST"
                Case "1010208614"
                    mTZ = "MET-1METDST"
                Case "1010208714"
                    mTZ = "MET-1METDST"
                Case "1010208814"
                    mTZ = "MET-1METDST"
                Case "1010208914"
                    mTZ = "MET-1METDST"
                Case "1010209014"
                    mTZ = "MET-1METDST"
                Case "1010209114"
                    mTZ = "MET-1METDST"
                Case "1010209214"
                    mTZ = "MET-1METDST"
                Case "1010209314"
                    mTZ = "MET-1METDST"
                Case "1010209414"
                    mTZ = "MET-1METDST"
                Case "1010209514"
                    mTZ = "MET-1METDST"
                Case "1010209614"
                    mTZ = "MET-1METDST"
                Case "1010209714"
                    mTZ = "MET-1METDST"
                Case "1010209814"
                    mTZ = "MET-1METDST"
                Case "1010101013"
                    mTZ = "MET-1METDST"
            End Select

        End If
        ' The last-access time is set even when the soft key was rejected.
        mDernierAcces = Now

    End Sub

    ''' <summary>
    ''' Used by discovery to build a device from a UDP reply without contacting it over XMLD.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Property DHCP() As Boolean
        Get
            Return mDHCP
        End Get
        Set(ByVal value As Boolean)
            mDHCP = value
        End Set
    End Property

    Public Property Passerelle() As String
        Get
            Return mPasserelle
        End Get
        Set(ByVal value As String)
            mPasserelle = value
        End Set
    End Property

    Public Property DNS() As String
        Get
            Return mDNS
        End Get
        Set(ByVal value As String)
            mDNS = value
        End Set
    End Property

    Public Property Masque() As String
        Get
            Return mMasque
        End Get
        Set(ByVal value As String)
            mMasque = value
        End Set
    End Property

    Public ReadOnly Property Mac() As String
        Get
            Return mMac
        End Get
    End Property

    Public ReadOnly Property TypeInterface() As eTypeInterface
        Get
            Return mTypeInterface
        End Get
    End Property

    ''' <summary>
    ''' Timeout in seconds given when the device was built, used by every request to it.
    ''' </summary>
    Public ReadOnly Property TimeOut() As Integer
        Get
            Return mTimeOut
        End Get
    End Property

    Public ReadOnly Property VersionMinimumIMinilog() As String
        Get
            Return mVersionMinimumIMinilog
        End Get
    End Property

    ''' <summary>
    ''' The List(Of Voie) is copied into a list of the base type because List(Of T) is not
    ''' covariant.
    ''' </summary>
    Public Overrides Function GetLesVoies() As System.Collections.Generic.List(Of Ralsaro.iMinilog.Voie)

        Dim l As New System.Collections.Generic.List(Of Ralsaro.iMinilog.Voie)
        Dim lv As List(Of Voie) = Voie.GetLesVoies(Me)
        For Each v In lv
            l.Add(v)
        Next
        Return l

    End Function

    ''' <summary>
    ''' Packet layout: byte 3, the serial as 4 bytes least-significant first, the name in UTF-8
    ''' ending with a 0 byte, a DHCP byte (1 or 0), then four 4-byte addresses in the order address,
    ''' mask, gateway, DNS. For example, serial 10 with name "AB" starts 03 0A 00 00 00 41 42 00.
    ''' </summary>
    Public Sub EnvoyerParametres()

        Dim com As New ConnexionUDP
        Dim lb As New List(Of Byte)

        lb.Add(3)

        Dim bnum() As Byte = BitConverter.GetBytes(CUInt(mNumeroSerie))
        ' Reversing on big-endian machines keeps the serial least-significant byte first on the
        ' wire whatever the host order.
        If Not BitConverter.IsLittleEndian Then
            Array.Reverse(bnum)
        End If
        lb.AddRange(bnum)
        lb.AddRange(System.Text.Encoding.UTF8.GetBytes(mNom))
        lb.Add(0)
        lb.Add(IIf(mDHCP, 1, 0))
        ' With DHCP on, or an empty field, the address is sent as four zero bytes. Otherwise
        ' IPAddress.Parse throws FormatException on text that is not an address.
        If mDHCP OrElse mAdresse.Length <= 0 Then
            lb.AddRange(New Byte() {0, 0, 0, 0})
        Else
            lb.AddRange(IPAddress.Parse(mAdresse).GetAddressBytes())
        End If
        If mDHCP OrElse mMasque.Length <= 0 Then
            lb.AddRange(New Byte() {0, 0, 0, 0})
        Else
            lb.AddRange(IPAddress.Parse(mMasque).GetAddressBytes())
        End If
        If mDHCP OrElse mPasserelle.Length <= 0 Then
            lb.AddRange(New Byte() {0, 0, 0, 0})
        Else
            lb.AddRange(IPAddress.Parse(mPasserelle).GetAddressBytes())
        End If
        If mDHCP OrElse mDNS.Length <= 0 Then
            lb.AddRange(New Byte() {0, 0, 0, 0})
        Else
            lb.AddRange(IPAddress.Parse(mDNS).GetAddressBytes())
        End If
        ' Sent to the broadcast address on port 16055, the same port discovery uses, rather than
        ' to mAdresse.
        com.Envoyer(Constantes.AdresseBroadcast(), 16055, lb.ToArray)

    End Sub

    ''' <summary>
    ''' Compares dotted version strings part by part, treating a missing part as 0. The first higher
    ''' part returns True and the first lower part returns False; all-equal parts, or an empty
    ''' minimum, return True. For example, "2.3" against "2.10.1" gives 3 &lt; 10, so False; "2.10"
    ''' against "2.10.0" gives True. CInt throws on a non-numeric part.
    ''' </summary>
    Public Function GereVersionIMinilog(ByVal version_iminilog As String) As Boolean

        Dim gere As Boolean = True
        If mVersionMinimumIMinilog.Length > 0 Then
            Dim vaconn() As String = version_iminilog.Split(New Char() {"."c})
            Dim vadm() As String = mVersionMinimumIMinilog.Split(New Char() {"."c})
            ' Loops over the longer of the two part counts, so trailing parts on either side are
            ' compared against 0.
            For i = 0 To CInt(IIf(vaconn.Length > vadm.Length, vaconn.Length, vadm.Length)) - 1
                Dim vc As Integer = 0
                Dim vdm As Integer = 0
                If vaconn.Length > i Then
                    vc = CInt(vaconn(i))
                End If
                If vadm.Length > i Then
                    vdm = CInt(vadm(i))
                End If
                If vc > vdm Then
                    gere = True
                    Exit For
                ElseIf vc = vdm Then
                    gere = True
                Else
                    gere = False
                    Exit For
                End If
            Next
        End If
        Return gere

    End Function

    Public Shared Sub Acquitter(ByVal im As Ralsaro.iMinilog.iMinilide)

        ' Building a new iMinilide first runs the full getConfiguration exchange of the
        ' constructor, which can throw, before the acquitter action is sent.
        Dim c As XMLDCom = Constantes.CreerXMLDComiMinilide(New iMinilide(im.Adresse, -1))
        c.setAction(XMLDCom.eTypeDonnees.CSVONLY, "acquitter")
        c.EnvoyerDemande()

    End Sub

    ''' <summary>
    ''' Callback invoked once per decoded discovery reply.
    ''' </summary>
    Public Delegate Sub IMinilideTrouve(ByVal im As iMinilide)

    ''' <summary>
    ''' Broadcasts the single byte 1 and collects replies until the wait time has elapsed; it never
    ''' stops early. A device that answers twice is added twice. Reply layout after the leading byte
    ''' 2: 4-byte serial, name ending with a 0 byte, DHCP byte, four 4-byte addresses, 6-byte MAC,
    ''' interface letter.
    ''' </summary>
    Public Shared Function Rechercher( _
                            Optional ByVal temps_attente_secondes_maxi As Integer = 5, _
                            Optional ByVal fonction_iminilide_trouve As IMinilideTrouve = Nothing) As List(Of iMinilide)

        Dim lim As New List(Of iMinilide)

        'on envoie une commande broadcast pour chercher tous les imini ...
        Dim com As New ConnexionUDP
        com.Envoyer(Constantes.AdresseBroadcast(), 16055, New Byte() {1})
        Dim debut As DateTime = Now
        Do
            ' The wait passed to Recevoir is the seconds left, rounded by CInt. For example, 5
            ' seconds minus 1.6 elapsed gives 3.4, which becomes 3.
            Dim r() As Byte = com.Recevoir(CInt(temps_attente_secondes_maxi - (Now.Subtract(debut).TotalSeconds())))
            Dim im As New iMinilide()
            Dim valide_trouve As Boolean = False
            ' Only a reply whose first byte is 2 is decoded; an empty reply or any other leading
            ' byte is skipped.
            If r.Length > 0 Then
                Select Case r(0)
                    Case &H2
                        valide_trouve = True
                    Case Else
                        valide_trouve = False
                End Select
            End If
            If valide_trouve Then
                Dim i As Integer
                If r.Length > 4 Then
                    Dim numero_serie As Int64 = -1
                    ' Bytes 1 to 4 hold the serial in host byte order; ToUInt32 reads only the
                    ' first four bytes of the array. On a little-endian machine, 0A 00 00 00 gives
                    ' 10.
                    numero_serie = BitConverter.ToUInt32(New Byte() {r(1), r(2), r(3), r(4), 0}, 0)
                    im.mNumeroSerie = numero_serie
                    im.DefinirTypeSelonNumeroSerie()
                End If
                ' The name starts at offset 5 and is read byte by byte, one char per byte, until a
                ' 0 byte or the end. This leaves i on the terminator.
                i = 5
                If r.Length > i Then
                    Dim n As String = ""
                    While i < r.Length AndAlso r(i) <> 0
                        n += Convert.ToChar(r(i))
                        i += 1
                    End While
                    im.mNom = n
                End If
                i += 1
                If r.Length > i Then
                    im.mDHCP = (r(i) = 1)
                End If
                ' Each step moves i to the last byte of the next 4-byte field, which is read as
                ' bytes i-3 to i only if all four are present. With name "AB", the terminator is
                ' at 7, DHCP at 8, the address at 9 to 12, the mask at 13 to 16, the gateway at 17
                ' to 20, the DNS at 21 to 24, the MAC at 25 to 30 and the interface letter at 31.
                i += 4
                If r.Length > i Then
                    Dim adr As Int64 = -1
                    adr = BitConverter.ToUInt32(New Byte() {r(i - 3), r(i - 2), r(i - 1), r(i)}, 0)
                    Dim ip As New IPAddress(adr)
                    im.mAdresse = ip.ToString()
                End If
                i += 4
                If r.Length > i Then
                    Dim adr As UInt32 = 0
                    adr = BitConverter.ToUInt32(New Byte() {r(i - 3), r(i - 2), r(i - 1), r(i)}, 0)
                    Dim ip As New IPAddress(adr)
                    im.mMasque = ip.ToString()
                End If
                i += 4
                If r.Length > i Then
                    Dim adr As Int64 = -1
                    adr = BitConverter.ToUInt32(New Byte() {r(i - 3), r(i - 2), r(i - 1), r(i)}, 0)
                    Dim ip As New IPAddress(adr)
                    im.mPasserelle = ip.ToString()
                End If
                i += 4
                If r.Length > i Then
                    Dim adr As Int64 = -1
                    adr = BitConverter.ToUInt32(New Byte() {r(i - 3), r(i - 2), r(i - 1), r(i)}, 0)
                    Dim ip As New IPAddress(adr)
                    im.mDNS = ip.ToString()
                End If
                i += 6
                If r.Length > i Then
                    Dim m As String = ""
                    For ic = 0 To 5
                        Dim b As Integer = 0
                        ' Each MAC byte becomes two uppercase hex digits, with colons between
                        ' bytes, for example "00:1A:2B:3C:4D:5E".
                        b = r(i - 5 + ic)
                        If b < 16 Then
                            m += "0" + b.ToString("X")
                        Else
                            m += b.ToString("X")
                        End If
                        If ic < 5 Then
                            m = m + ":"
                        End If
                    Next
                    im.mMac = m
                End If

                i += 1
                If r.Length > i Then
                    Dim type_i As String = ""
                    type_i = Convert.ToChar(r(i))
                    ' E means cable and W means WiFi; any other letter keeps the default Cable.
                    Select Case type_i
                        Case "E"
                            im.mTypeInterface = eTypeInterface.Cable
                        Case "W"
                            im.mTypeInterface = eTypeInterface.WiFi
                    End Select
                End If

                ' The callback sees each device before it is added to the returned list.
                If fonction_iminilide_trouve IsNot Nothing Then
                    fonction_iminilide_trouve(im)
                End If
                lim.Add(im)

            End If

        Loop While Now.Subtract(debut).TotalSeconds() < temps_attente_secondes_maxi

        Return lim

    End Function

    ''' <summary>
    ''' Runs the same broadcast and wait loop as Rechercher, reporting devices only through the
    ''' callback, which must not be Nothing. It returns once the time is up. Unlike Rechercher, it
    ''' neither calls DefinirTypeSelonNumeroSerie nor reads the interface letter.
    ''' </summary>
    Public Shared Sub RechercherNonBloquant(ByVal fonction_iminilide_trouve As IMinilideTrouve, Optional ByVal temps_attente_secondes_maxi As Integer = 5)

        'on envoie une commande broadcast pour chercher tous les imini ...
        Dim com As New ConnexionUDP
        com.Envoyer(Constantes.AdresseBroadcast(), 16055, New Byte() {1})
        Dim debut As DateTime = Now
        Do
            Dim r() As Byte = com.Recevoir(CInt(temps_attente_secondes_maxi - (Now.Subtract(debut).TotalSeconds())))
            Dim im As New iMinilide
            Dim valide_trouve As Boolean = False
            If r.Length > 0 Then
                Select Case r(0)
                    Case &H2
                        valide_trouve = True
                    Case Else
                        valide_trouve = False
                End Select
            End If
            If valide_trouve Then
                Dim i As Integer
                If r.Length > 4 Then
                    Dim numero_serie As Int64 = -1
                    numero_serie = BitConverter.ToUInt32(New Byte() {r(1), r(2), r(3), r(4), 0}, 0)
                    im.mNumeroSerie = numero_serie
                End If
                i = 5
                If r.Length > i Then
                    Dim n As String = ""
                    While i < r.Length AndAlso r(i) <> 0
                        n += Convert.ToChar(r(i))
                        i += 1
                    End While
                    im.mNom = n
                End If
                ' Offsets are taken from the terminator index i and match Rechercher's layout:
                ' DHCP at i+1, the address at i+2 to i+5, the mask at i+6 to i+9, the gateway at
                ' i+10 to i+13, the DNS at i+14 to i+17 and the MAC at i+18 to i+23.
                If r.Length > i + 1 Then
                    im.mDHCP = (r(i + 1) = 1)
                End If
                If r.Length > i + 5 Then
                    Dim adr As Int64 = -1
                    adr = BitConverter.ToUInt32(New Byte() {r(i + 2), r(i + 3), r(i + 4), r(i + 5)}, 0)
                    Dim ip As New IPAddress(adr)
                    im.mAdresse = ip.ToString()
                End If
                If r.Length > i + 9 Then
                    Dim adr As UInt32 = 0
                    adr = BitConverter.ToUInt32(New Byte() {r(i + 6), r(i + 7), r(i + 8), r(i + 9)}, 0)
                    Dim ip As New IPAddress(adr)
                    im.mMasque = ip.ToString()
                End If
                If r.Length > i + 13 Then
                    Dim adr As Int64 = -1
                    adr = BitConverter.ToUInt32(New Byte() {r(i + 10), r(i + 11), r(i + 12), r(i + 13)}, 0)
                    Dim ip As New IPAddress(adr)
                    im.mPasserelle = ip.ToString()
                End If
                If r.Length > i + 17 Then
                    Dim adr As Int64 = -1
                    adr = BitConverter.ToUInt32(New Byte() {r(i + 14), r(i + 15), r(i + 16), r(i + 17)}, 0)
                    Dim ip As New IPAddress(adr)
                    im.mDNS = ip.ToString()
                End If
                If r.Length > i + 23 Then
                    Console.Write("@MAC : ")
                    Dim m As String = ""
                    For ic = 0 To 5
                        Dim b As Integer = 0
                        b = r(i + 18 + ic)
                        If b < 16 Then
                            m += "0" + b.ToString("X")
                        Else
                            m += b.ToString("X")
                        End If
                        If ic < 5 Then
                            m = m + ":"
                        End If
                    Next
                    im.mMac = m
                End If

                fonction_iminilide_trouve(im)

            End If

        Loop While Now.Subtract(debut).TotalSeconds() < temps_attente_secondes_maxi

    End Sub

    ''' <summary>
    ''' The List(Of Produits) is copied into a list of the base type for the same covariance reason
    ''' as GetLesVoies.
    ''' </summary>
    Public Overloads Function GetLesProduits() As System.Collections.Generic.List(Of Ralsaro.iMinilog.Produits)

        Dim l As New System.Collections.Generic.List(Of Ralsaro.iMinilog.Produits)
        Dim lv As List(Of Produits) = Produits.GetLesProduits(Me)
        For Each v In lv
            l.Add(v)
        Next
        Return l

    End Function

    Public Overloads Sub SetLesProduits(ByVal les_produits As List(Of Ralsaro.iMinilog.Produits))

        Produits.SetLesProduits(Me, les_produits)

    End Sub

End Class
