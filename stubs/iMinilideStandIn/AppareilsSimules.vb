' Stand-in for iMinilide data loggers (not the real device, which cannot be had here). It plays the
' devices of an XML data file (see exemple.xml) for iMinilog's device layer (RalsaroXMLDiMinilog):
' - XMLD over HTTP: device i of the file (from 0) answers on http://127.0.0.1:<port + i>/serveurxmld,
'   and serves plain HTML pages for /, ?configuration_iminilide and ?configuration_voieN;
' - the UDP search (byte 1, answered with byte 2) and configure (byte 3) on 127.0.0.1:16055;
' - a new measure for each channel every few seconds.
' Every reply is computed from the data file and the request; changes stay in memory.
' Data file: <iminilides> holds <iminilide> elements whose attributes S N T E V R TZ VI are the fields
' of getConfiguration, plus cle ("0": invalid soft key), ip, masque, passerelle, dns, dhcp ("1"), mac
' and interface ("E" cable, "W" WiFi) for the UDP search. Inside, <voie>, <mesure>, <alarme>, <cycle>
' and <produit> elements carry the XMLD fields of their rows as attributes, dates as
' "yyyy-MM-dd HH:mm:ss"; an alarm or cycle without F is still running, an alarm without A is not
' acknowledged.
Public Class AppareilsSimules

    Public Const PORT_UDP As Integer = 16055
    ' Most rows in one reply: older or newer records come with the next request.
    Private Const NB_LIGNES_MAXI As Integer = 200
    Private Const FORMAT_DATE As String = "yyyy-MM-dd HH:mm:ss"

    Private ReadOnly mDonnees As XElement
    Private ReadOnly mEcouteurs As New List(Of HttpListener)
    Private mUdp As UdpClient = Nothing
    Private ReadOnly mMinuterie As Threading.Timer
    Private ReadOnly mHasard As New Random()
    Private mArrete As Boolean = False

    Private Shared ReadOnly Num As Func(Of XElement, Long) = Function(x) CLng(x.@I)

    Public Sub New(ByVal fichier As String, ByVal port As Integer, Optional ByVal secondes_entre_mesures As Integer = 5)
        mDonnees = XElement.Load(fichier)
        Dim i As Integer = 0
        For Each im In Appareils()
            Dim l As New HttpListener()
            l.Prefixes.Add("http://127.0.0.1:" & (port + i).ToString() & "/")
            l.Start()
            mEcouteurs.Add(l)
            Dim t As New Threading.Thread(Sub() Ecouter(l, im))
            t.IsBackground = True
            t.Start()
            i += 1
        Next
        ' Another run on this machine may hold the UDP port: the devices then answer HTTP only.
        Try
            mUdp = New UdpClient(New IPEndPoint(IPAddress.Loopback, PORT_UDP))
            Dim t As New Threading.Thread(AddressOf EcouterUDP)
            t.IsBackground = True
            t.Start()
        Catch ex As SocketException
            mUdp = Nothing
            Console.WriteLine("UDP 127.0.0.1:" & PORT_UDP & " indisponible : " & ex.Message)
        End Try
        mMinuterie = New Threading.Timer(AddressOf AjouterMesures, Nothing, secondes_entre_mesures * 1000, secondes_entre_mesures * 1000)
    End Sub

    Public Function Appareils() As List(Of XElement)
        Return mDonnees.<iminilide>.ToList()
    End Function

    Public ReadOnly Property UdpActif As Boolean
        Get
            Return mUdp IsNot Nothing
        End Get
    End Property

    Public Sub Arreter()
        mArrete = True
        mMinuterie.Dispose()
        For Each l In mEcouteurs
            l.Close()
        Next
        If mUdp IsNot Nothing Then mUdp.Close()
    End Sub

    Private Sub Ecouter(ByVal l As HttpListener, ByVal im As XElement)
        Do
            Dim ctx As HttpListenerContext
            Try
                ctx = l.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            ' Each request on a thread of its own: a client stopped in the middle of its request (the
            ' program aborts its polling thread) leaves the next ones served.
            Dim t As New Threading.Thread(Sub() Servir(ctx, im))
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    Private Sub Servir(ByVal ctx As HttpListenerContext, ByVal im As XElement)
        ' A client that went away mid-request (the program aborts its polling thread) leaves a
        ' response that can no longer be answered: an error escaping this thread would end the process.
        Try
            Try
                Repondre(ctx, im)
            Catch ex As Exception
                Console.WriteLine("Requête " & ctx.Request.Url.ToString() & " : " & ex.Message)
                ctx.Response.StatusCode = 500
            End Try
            ctx.Response.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Repondre(ByVal ctx As HttpListenerContext, ByVal im As XElement)
        Dim chemin As String = ctx.Request.Url.AbsolutePath
        Dim texte As String
        If ctx.Request.HttpMethod = "POST" AndAlso chemin.StartsWith("/serveurxmld") Then
            Dim demande As XDocument
            Using r As New IO.StreamReader(ctx.Request.InputStream, Text.Encoding.UTF8)
                demande = XDocument.Parse(r.ReadToEnd())
            End Using
            ' The reply names the resource asked for: the path after /serveurxmld, or "iminilide" for
            ' the base path itself.
            Dim contenu As String = chemin.Substring("/serveurxmld".Length).Trim("/"c)
            If contenu.Length = 0 Then contenu = "iminilide"
            ' Line breaks are written as character references, so that they come back as stored.
            Dim sortie As New IO.StringWriter()
            Using w = Xml.XmlWriter.Create(sortie, New Xml.XmlWriterSettings With {.OmitXmlDeclaration = True, .NewLineHandling = Xml.NewLineHandling.Entitize})
                SyncLock mDonnees
                    ReponseXMLD(im, demande.Root.<D>.First(), contenu).WriteTo(w)
                End SyncLock
            End Using
            texte = "<?xml version=""1.0"" encoding=""UTF-8""?>" & sortie.ToString()
            ' XMLDCom accepts this content type only when it stands alone, without a charset.
            ctx.Response.ContentType = "text/xml"
        ElseIf ctx.Request.HttpMethod = "GET" AndAlso chemin = "/" Then
            SyncLock mDonnees
                texte = "<!DOCTYPE html>" & PageWeb(im, ctx.Request.Url.Query).ToString()
            End SyncLock
            ctx.Response.ContentType = "text/html; charset=utf-8"
        Else
            ctx.Response.StatusCode = 404
            Return
        End If
        Dim octets() As Byte = Text.Encoding.UTF8.GetBytes(texte)
        ctx.Response.ContentLength64 = octets.Length
        ctx.Response.OutputStream.Write(octets, 0, octets.Length)
    End Sub

    Private Function ReponseXMLD(ByVal im As XElement, ByVal d As XElement, ByVal contenu As String) As XElement
        Dim lignes As List(Of XElement)
        Try
            ' The message that the device layer looks for when the key is refused.
            If im.@cle = "0" Then Throw New Exception("Clé soft invalide")
            lignes = Executer(im, d.@v, d.<C>.ToList())
        Catch ex As Exception
            Return <XMLD version="1" contenu="erreur"><L><C n="C">1</C><C n="M"><%= ex.Message %></C></L></XMLD>
        End Try
        Return <XMLD version="1" contenu=<%= contenu %>><%= lignes %></XMLD>
    End Function

    Private Function Executer(ByVal im As XElement, ByVal action As String, ByVal parametres As List(Of XElement)) As List(Of XElement)
        Dim p = Function(nom As String) parametres.Where(Function(c) c.@v = nom).Select(Function(c) c.Value).FirstOrDefault()
        Select Case action
            Case "getConfiguration"
                Return New List(Of XElement) From {Ligne(im, "S", "N", "T", "E", "V", "R", "TZ", "VI")}
            Case "getVoies"
                Return im.<voie>.Select(Function(v) LigneVoie(im, v)).ToList()
            Case "acquitter"
                ' Only alarms not yet acknowledged get the time; the others keep theirs. A channel
                ' in alarm (state 1, 3 or 4) becomes acknowledged (2).
                For Each a In im.<alarme>.Where(Function(x) x.@A Is Nothing)
                    a.@A = Now.ToString(FORMAT_DATE)
                Next
                For Each v In im.<voie>.Where(Function(x) {"1", "3", "4"}.Contains(x.@E))
                    v.@E = "2"
                Next
                Return New List(Of XElement)
            Case "getProduits"
                Return im.<produit>.Select(Function(x) <L><C n="C"><%= x.@C %></C><C n="N"><%= Web.HttpUtility.HtmlEncode(x.@N) %></C></L>).ToList()
            Case "setProduits"
                ' The list sent replaces the stored one. Names arrive with line breaks written \r and \n.
                im.<produit>.Remove()
                For Each c In parametres.Where(Function(x) x.@v = "N")
                    im.Add(<produit C=<%= c.@code %> N=<%= c.Value.Replace("\r", vbCr).Replace("\n", vbLf) %>/>)
                Next
                Return New List(Of XElement)
            Case "getDerniereAlarmeDeChaqueVoie", "getDernierCycleDeChaqueVoie"
                Dim nom As String = If(action.Contains("Alarme"), "alarme", "cycle")
                Return im.Elements(nom).GroupBy(Function(x) x.@V).Select(Function(g) g.OrderBy(Num).Last()).OrderBy(Num).Select(Function(x) LigneEnregistrement(im, x)).ToList()
        End Select
        ' getMesuresApres, getAlarmesAvant, getCyclesPeriode...: "Apres" gives the records numbered
        ' above "numero", oldest first; "Avant" those below it (all without it), newest first;
        ' "Periode" those between DateDebut and DateFin, oldest first.
        Dim m = Text.RegularExpressions.Regex.Match(action, "^get(Mesure|Alarme|Cycle)s(Apres|Avant|Periode)$")
        If Not m.Success Then Throw New Exception("Action inconnue : " & action)
        Dim liste As IEnumerable(Of XElement) = im.Elements(m.Groups(1).Value.ToLower())
        Select Case m.Groups(2).Value
            Case "Apres"
                Dim n As Long = CLng(p("numero"))
                liste = liste.Where(Function(x) Num(x) > n).OrderBy(Num).Take(NB_LIGNES_MAXI)
            Case "Avant"
                Dim n As Long = If(p("numero") Is Nothing, Long.MaxValue, CLng(p("numero")))
                liste = liste.Where(Function(x) Num(x) < n).OrderByDescending(Num).Take(NB_LIGNES_MAXI)
            Case Else
                ' A record lies in the period when it starts before its end and ends (or still
                ' runs) at or after its start; a measure has only its start.
                Dim debut As Date = LireDate(p("DateDebut"))
                Dim fin As Date = LireDate(p("DateFin"))
                liste = liste.Where(Function(x) LireDate(x.@D) < fin AndAlso If(x.@F Is Nothing, If(x.Name = "mesure", LireDate(x.@D), Date.MaxValue), LireDate(x.@F)) >= debut).OrderBy(Num)
        End Select
        Return liste.Select(Function(x) LigneEnregistrement(im, x)).ToList()
    End Function

    ''' <summary>
    ''' A running alarm ends, for now, at the last measure of its channel.
    ''' </summary>
    Private Shared Function LigneEnregistrement(ByVal im As XElement, ByVal x As XElement) As XElement
        Dim l As XElement = Ligne(x)
        If x.Name = "alarme" AndAlso x.@F Is Nothing Then
            Dim derniere = im.<mesure>.Where(Function(m) m.@V = x.@V).OrderBy(Num).LastOrDefault()
            If derniere IsNot Nothing Then l.Add(<C n="F"><%= derniere.@D %></C>)
        End If
        Return l
    End Function

    ''' <summary>
    ''' One XMLD row: a field per attribute named, or per attribute of the record without names.
    ''' </summary>
    Private Shared Function Ligne(ByVal x As XElement, ByVal ParamArray noms() As String) As XElement
        Dim attributs = If(noms.Length = 0, x.Attributes(), noms.Select(Function(n) x.Attribute(n)).Where(Function(a) a IsNot Nothing))
        Return <L><%= attributs.Select(Function(a) <C n=<%= a.Name.LocalName %>><%= a.Value %></C>) %></L>
    End Function

    ''' <summary>
    ''' A channel's row adds its current value (its last measure) and its running cycle, if any.
    ''' </summary>
    Private Shared Function LigneVoie(ByVal im As XElement, ByVal v As XElement) As XElement
        Dim l As XElement = Ligne(v)
        Dim derniere = im.<mesure>.Where(Function(x) x.@V = v.@I).OrderBy(Num).LastOrDefault()
        If derniere IsNot Nothing Then l.Add(<C n="V"><%= derniere.@M %></C>)
        Dim cycle = im.<cycle>.Where(Function(x) x.@V = v.@I AndAlso x.@F Is Nothing).OrderBy(Num).LastOrDefault()
        If cycle IsNot Nothing Then l.Add(<C n="CD"><%= cycle.@D %></C>, <C n="CL"><%= cycle.@L %></C>, <C n="CVD"><%= cycle.@VD %></C>)
        Return l
    End Function

    Private Shared Function LireDate(ByVal s As String) As Date
        Return Date.Parse(s, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function LireNombre(ByVal s As String) As Double
        Return If(s Is Nothing, 0.0, Double.Parse(s, CultureInfo.InvariantCulture))
    End Function

    ''' <summary>
    ''' A temperature drifts by up to 0.3 from its last measure (it starts halfway between the
    ''' thresholds); a contact changes one time in five.
    ''' </summary>
    Private Sub AjouterMesures(ByVal etat As Object)
        SyncLock mDonnees
            For Each im In Appareils()
                Dim numero As Long = im.<mesure>.Select(Num).DefaultIfEmpty(0).Max()
                For Each v In im.<voie>
                    Dim derniere = im.<mesure>.Where(Function(x) x.@V = v.@I).OrderBy(Num).LastOrDefault()
                    Dim valeur As Double
                    If v.@T = "1" Then
                        valeur = If(derniere Is Nothing, 0.0, LireNombre(derniere.@M))
                        If mHasard.Next(5) = 0 Then valeur = 1 - valeur
                    Else
                        valeur = If(derniere Is Nothing, (LireNombre(v.@AB) + LireNombre(v.@AH)) / 2, LireNombre(derniere.@M))
                        valeur = Math.Round(valeur + (mHasard.NextDouble() - 0.5) * 0.6, 1)
                    End If
                    numero += 1
                    im.Add(<mesure I=<%= numero %> V=<%= v.@I %> D=<%= Now.ToString(FORMAT_DATE) %> M=<%= valeur.ToString(CultureInfo.InvariantCulture) %> E=<%= If(v.@E, "0") %>/>)
                Next
            Next
        End SyncLock
    End Sub

    Private Sub EcouterUDP()
        Do
            Dim de As New IPEndPoint(IPAddress.Any, 0)
            Dim r() As Byte
            Try
                r = mUdp.Receive(de)
            Catch ex As Exception
                If mArrete Then Exit Do
                Continue Do
            End Try
            If r.Length = 0 Then Continue Do
            SyncLock mDonnees
                Select Case r(0)
                    Case 1
                        For Each im In Appareils()
                            Dim reponse() As Byte = ReponseRecherche(im)
                            mUdp.Send(reponse, reponse.Length, de)
                        Next
                    Case 3
                        Configurer(r)
                End Select
            End SyncLock
        Loop
    End Sub

    ''' <summary>
    ''' Byte 2, the serial (4 bytes, least significant first), the name in UTF-8, NUL, DHCP, the
    ''' address, mask, gateway and DNS (4 bytes each), the MAC (6 bytes), "E" or "W".
    ''' </summary>
    Private Shared Function ReponseRecherche(ByVal im As XElement) As Byte()
        Dim o As New List(Of Byte) From {2}
        Dim serie() As Byte = BitConverter.GetBytes(CUInt(im.@S))
        If Not BitConverter.IsLittleEndian Then Array.Reverse(serie)
        o.AddRange(serie)
        o.AddRange(Text.Encoding.UTF8.GetBytes(im.@N))
        o.Add(0)
        o.Add(If(im.@dhcp = "1", 1, 0))
        For Each a In {im.@ip, im.@masque, im.@passerelle, im.@dns}
            o.AddRange(IPAddress.Parse(If(String.IsNullOrEmpty(a), "0.0.0.0", a)).GetAddressBytes())
        Next
        o.AddRange(If(im.@mac, "00:00:00:00:00:00").Split(":"c).Select(Function(h) Convert.ToByte(h, 16)))
        o.Add(AscW(If(im.@interface, "E")))
        Return o.ToArray()
    End Function

    ''' <summary>
    ''' Byte 3, the serial, the name, NUL, DHCP, then address, mask, gateway and DNS. The device is
    ''' only ever reached on this machine, so it takes a new address only when it is a loopback one.
    ''' </summary>
    Private Sub Configurer(ByVal r() As Byte)
        Dim serie As UInteger = BitConverter.ToUInt32(r, 1)
        Dim im = Appareils().FirstOrDefault(Function(x) CUInt(x.@S) = serie)
        If im Is Nothing Then Return
        Dim fin As Integer = Array.IndexOf(r, CByte(0), 5)
        im.@N = Text.Encoding.UTF8.GetString(r, 5, fin - 5)
        im.@dhcp = r(fin + 1).ToString()
        Dim adresses() As String = Enumerable.Range(0, 4).Select(Function(k) New IPAddress(r.Skip(fin + 2 + 4 * k).Take(4).ToArray()).ToString()).ToArray()
        If r(fin + 1) = 0 AndAlso IPAddress.IsLoopback(IPAddress.Parse(adresses(0))) Then im.@ip = adresses(0)
        im.@masque = adresses(1)
        im.@passerelle = adresses(2)
        im.@dns = adresses(3)
    End Sub

    Private Shared ReadOnly LIBELLES_IMINILIDE As New Dictionary(Of String, String) From {
        {"S", "Numéro de série"}, {"N", "Nom"}, {"T", "Type"}, {"E", "État"}, {"V", "Valeurs"}, {"R", "Version"},
        {"TZ", "Fuseau horaire"}, {"VI", "Version minimum d'iMinilog"}, {"ip", "Adresse IP"}, {"masque", "Masque"},
        {"passerelle", "Passerelle"}, {"dns", "DNS"}, {"dhcp", "DHCP"}, {"mac", "Adresse MAC"}, {"interface", "Interface"}}
    Private Shared ReadOnly LIBELLES_VOIE As New Dictionary(Of String, String) From {
        {"I", "Numéro"}, {"F", "Affichée"}, {"N", "Nom"}, {"T", "Type"}, {"EF", "Libellé fermé"}, {"EO", "Libellé ouvert"},
        {"A", "Contrôle d'alarme"}, {"AH", "Seuil haut"}, {"AB", "Seuil bas"}, {"AD", "Délai d'alarme"}, {"E", "État"},
        {"U", "Unité"}, {"S", "Sigle"}}

    ''' <summary>
    ''' "/" lists the channels with their current values, "?configuration_iminilide" the device's
    ''' settings and "?configuration_voieN" those of channel N.
    ''' </summary>
    Private Shared Function PageWeb(ByVal im As XElement, ByVal requete As String) As XElement
        Dim titre As String = im.@N
        Dim lignes As IEnumerable(Of String())
        Dim voie = im.<voie>.FirstOrDefault(Function(v) requete = "?configuration_voie" & v.@I)
        If voie IsNot Nothing Then
            titre = "Configuration de la voie " & voie.@I
            lignes = LIBELLES_VOIE.Where(Function(kv) voie.Attribute(kv.Key) IsNot Nothing).Select(Function(kv) New String() {kv.Value, voie.Attribute(kv.Key).Value})
        ElseIf requete = "?configuration_iminilide" Then
            titre = "Configuration de l'iMinilide " & im.@S
            lignes = LIBELLES_IMINILIDE.Where(Function(kv) im.Attribute(kv.Key) IsNot Nothing).Select(Function(kv) New String() {kv.Value, im.Attribute(kv.Key).Value})
        Else
            lignes = im.<voie>.Select(Function(v) New String() {v.@N, LigneVoie(im, v).<C>.Where(Function(c) c.@n = "V").Select(Function(c) c.Value & " " & v.@S).FirstOrDefault()})
        End If
        Return <html>
                   <head><meta charset="utf-8"/><title><%= titre %></title></head>
                   <body>
                       <h1><%= titre %></h1>
                       <table><%= lignes.Select(Function(l) <tr><td><%= l(0) %></td><td><%= l(1) %></td></tr>) %></table>
                       <p><a href="/">Accueil</a> <a href="?configuration_iminilide">Configuration</a> <%= im.<voie>.Select(Function(v) <a href=<%= "?configuration_voie" & v.@I %>><%= v.@N %></a>) %></p>
                   </body>
               </html>
    End Function

End Class
