' Sends requests to an XMLD HTTP server and turns its XML replies into results. A caller sets the
' data type and action with setAction, adds parameters with the addParametre overloads, then calls
' one Envoyer method. Each of those goes through EnvoyerEtRecevoirHttpWebResponse, which builds
' the URL from the base address, the path from getChemin and the name from eTypeDonneesToString,
' then POSTs the parameters wrapped in an XMLD/D/C document. EnvoyerEtRecevoirReponseNodeList
' checks the reply's root, version and contenu, turns server error replies into exceptions, and
' returns the L rows that EnvoyerDemande and EnvoyerEtRecevoirResultatSimple reshape. Shared
' fields hold the chosen server, a cookie container reused by CreerCopiemXMLDCom, the path
' segments and the default timeout, so changing them affects every instance.
Imports Ralsaro.Conversion
Imports System.Net
Imports System.IO
Imports System.Xml
Imports System.Drawing
Imports System.Windows.Forms

Public Class XMLDCom

    ''' <summary>
    ''' Sent as the version attribute of every request root. Replies are not held to this exact
    ''' number; EnvoyerEtRecevoirReponseNodeList only rejects a version below 1.
    ''' </summary>
    Public Const XMLD_VERSION As Integer = 1

    ''' <summary>
    ''' Server error codes compared as strings against the C code field of an "erreur" reply. Only
    ''' three of these four are matched there; 50002 falls through to the generic server error
    ''' message.
    ''' </summary>
    Private Const XMLD_EXCEPTION_UTILISATEUR_NON_IDENTIFIE As Integer = 50000
    Private Const XMLD_EXCEPTION_ACTION_REFUSEE As Integer = 50001
    Private Const XMLD_EXCEPTION_ACTION_NON_SUPPORTEE As Integer = 50002
    Private Const XMLD_EXCEPTION_INFORMATION_VERSION As Integer = 50003

    ''' <summary>
    ''' Server used by CreerCopiemXMLDCom when no server is passed; replaced by ConnexionXMLD.
    ''' </summary>
    Private Shared SERVEUR_XMLD_CHOISI As ServeurXMLD = New ServeurXMLD()
    ''' <summary>
    ''' Cookie container shared by every copy made through CreerCopiemXMLDCom with neither server
    ''' nor container passed. It is created on first such call, so cookies set by one reply travel
    ''' with later requests from those copies.
    ''' </summary>
    Friend Shared COOKIECONTAINER_COURANT As CookieContainer = Nothing

    ''' <summary>
    ''' Path segments placed between the base URL and the resource name by getChemin. They are
    ''' shared and writable, so a change alters the URL of every later request from every instance.
    ''' </summary>
    Public Shared CHEMIN_TRACALIDE As String = "tracalide"
    Public Shared CHEMIN_CGLIDE As String = "cglide"
    Public Shared CHEMIN_CGLIDE2 As String = "cglide2"

    'Timeout par defaut de la requete.
    Public Shared XMLD_TIMEOUT_DEFAUT As Integer = 7000

    Private mTypeDonnees As eTypeDonnees = eTypeDonnees.Mesure
    Private mCookieContainer As CookieContainer = New CookieContainer
    Private mAction As String = ""
    Private mParametres As List(Of Parametre) = New List(Of Parametre)
    Private mVersionModule As String = ""
    Private mURLServerRalsaro As String = ""
    ''' <summary>
    ''' Milliseconds, passed straight to HttpWebRequest.Timeout.
    ''' </summary>
    Private mTimeout As Long = XMLD_TIMEOUT_DEFAUT
    ''' <summary>
    ''' Number of attempts at opening the request stream; a value below 1 still allows one attempt
    ''' because the loop tests its exit condition after each pass.
    ''' </summary>
    Private mNbEssaiMax As Integer = 1

    Public Shared Sub ConnexionXMLD(ByVal sxmld As ServeurXMLD)
        SERVEUR_XMLD_CHOISI = sxmld
    End Sub

    Public Shared Function GetServeurXMLDChoisi() As ServeurXMLD
        Return SERVEUR_XMLD_CHOISI
    End Function

    '-----------------------------------------------------------------------------
    'Timeout en secondes.
    Public Property TIMEOUT_DEFAUT() As Integer
        Get
            Return XMLD_TIMEOUT_DEFAUT
        End Get
        Set(ByVal Value As Integer)
            ' Writes the shared default, so every instance created afterwards, and any instance
            ' whose TimeOut is then set to zero or less, picks this value up.
            XMLD_TIMEOUT_DEFAUT = Value
        End Set
    End Property

    Public Property TimeOut() As Long
        Get
            ' Converts stored milliseconds to seconds with rounding: 7000 gives 7, and 7500 gives
            ' 8 because CLng rounds halves to even.
            Return CLng(mTimeout / 1000)
        End Get
        Set(ByVal Value As Long)
            ' A positive number of seconds is stored as milliseconds and also becomes the shared
            ' default; for example 10 sets mTimeout and XMLD_TIMEOUT_DEFAUT to 10000. Zero or a
            ' negative value keeps the current default instead.
            If Value > 0 Then
                mTimeout = Value * 1000
                XMLD_TIMEOUT_DEFAUT = CInt(mTimeout)
            Else
                mTimeout = XMLD_TIMEOUT_DEFAUT
            End If
        End Set
    End Property

    ReadOnly Property TypeDonnees() As eTypeDonnees
        Get
            ' Set only through setAction; it chooses both the URL and the contenu value the reply
            ' must carry.
            Return mTypeDonnees
        End Get
    End Property

    '----------------------------------------------------------------------
    '  CookieContainer
    Property CookieContainer() As CookieContainer
        Get
            Return mCookieContainer
        End Get
        Set(ByVal Value As CookieContainer)
            ' Every request attaches this container, so cookies set by one reply are sent with the
            ' next request made through the same container.
            mCookieContainer = Value
        End Set
    End Property

    Property NbEssaiMax() As Integer
        Get
            Return mNbEssaiMax
        End Get
        Set(ByVal Value As Integer)
            ' Read by EnvoyerEtRecevoirHttpWebResponse to bound its retry loop.
            mNbEssaiMax = Value
        End Set
    End Property

    'Constructeur qui stocke l'adresse de l'application distante
    Public Sub New(ByVal url_serveur_ralsaro As String)
        ' The file description and product version of the executing assembly become the User-Agent
        ' header of each request.
        Dim LaVersion As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
        mURLServerRalsaro = url_serveur_ralsaro
        mVersionModule = LaVersion.FileDescription + " " + LaVersion.ProductVersion
    End Sub

    Public Sub New(ByVal adresse As String, _
                      ByVal port As Integer, _
                      Optional ByVal chemin_xmld As String = "xmld")
        Me.New("http://" + adresse + ":" + CStr(port) + "/" + chemin_xmld + "/")
    End Sub

    ''' <summary>
    ''' Maps the data type to the resource name appended to the URL and expected back in the reply's
    ''' contenu attribute. The blank ones target the base path itself. A type with no case here
    ''' yields "erreur".
    ''' </summary>
    Private Function eTypeDonneesToString() As String
        Dim LeType As String = "erreur"

        Select Case mTypeDonnees
            Case eTypeDonnees.iMinilide
                ' These types target the base URL itself, and their replies are accepted under the
                ' names listed in EnvoyerEtRecevoirReponseNodeList rather than under an empty
                ' contenu.
                LeType = ""
            Case eTypeDonnees.Identification
                LeType = ""
            Case eTypeDonnees.Version
                LeType = ""

            Case eTypeDonnees.ModuleXMLD
                LeType = ""
            Case eTypeDonnees.CSVONLY, eTypeDonnees.DEMANDE
                LeType = ""

            Case eTypeDonnees.Mesure
                LeType = "mesures"
            Case eTypeDonnees.Alarme
                LeType = "alarmes"
            Case eTypeDonnees.Evenement
                LeType = "evenements"
            Case eTypeDonnees.Cycle
                LeType = "cycles"
            Case eTypeDonnees.Capteur
                LeType = "capteurs"
            Case eTypeDonnees.Poste
                LeType = "postes"
            Case eTypeDonnees.TypeEquipement
                LeType = "typesdequipement"

            Case eTypeDonnees.CGOPERAT
                LeType = "cgoperat"
            Case eTypeDonnees.CGENTSOR
                LeType = "cgentsor"
            Case eTypeDonnees.CGSALLES
                LeType = "cgsalles"
            Case eTypeDonnees.CGECRANS
                LeType = "cgecrans"

            Case eTypeDonnees.CGLIDE_INI
                LeType = "cglide_ini"
            Case eTypeDonnees.Parametres_CGLide
                LeType = "parametres_cglide"

            Case eTypeDonnees.MesureFour
                LeType = "mesuresfour"

            Case eTypeDonnees.Denrees
                LeType = "denrees"

            Case eTypeDonnees.ProduitsFinis
                LeType = "produitsfinis"

            Case eTypeDonnees.UnitesDeStockage
                LeType = "unitesdestockage"

            Case eTypeDonnees.LotsFabrication
                LeType = "lotsdefabrication"
            Case eTypeDonnees.LotsReception
                LeType = "lotsdereception"

            Case eTypeDonnees.Parcours
                LeType = "parcours"
            Case eTypeDonnees.ParcoursActions
                LeType = "parcoursactions"
            Case eTypeDonnees.Operateurs_Tracalide
                LeType = "operateurstracalide"
            Case eTypeDonnees.Fournisseurs
                LeType = "fournisseurs"
            Case eTypeDonnees.Commandes
                LeType = "commandes"
            Case eTypeDonnees.CommandesPrevues
                LeType = "commandesprevues"

            Case eTypeDonnees.Parametres_Tracalide
                LeType = "parametres_tracalide"

            Case eTypeDonnees.Peripheriques
                LeType = "peripheriques"

            Case eTypeDonnees.EAN13
                LeType = "ean13"

            Case eTypeDonnees.ControlesReception
                LeType = "controlesreception"

            Case eTypeDonnees.Receptions
                LeType = "receptions"
            Case eTypeDonnees.Motifs
                LeType = "motifs"
            Case eTypeDonnees.Origines
                LeType = "origines"
            Case eTypeDonnees.Transferts
                LeType = "transferts"

            Case eTypeDonnees.Conformites_Fabrication
                LeType = "conformitesfabrication"

            Case eTypeDonnees.Zones
                LeType = "zones"

            Case eTypeDonnees.FabricationsPrevues
                LeType = "fabricationsprevues"

            Case eTypeDonnees.SortiesPrevues
                LeType = "sortiesprevues"
            Case eTypeDonnees.Sorties
                LeType = "sorties"

            Case eTypeDonnees.MouvementsDeStock
                LeType = "mouvementsdestock"

            Case eTypeDonnees.ExpeditionsPrevues
                LeType = "expeditionsprevues"
            Case eTypeDonnees.Expeditions
                LeType = "expeditions"
            Case eTypeDonnees.Clients
                LeType = "clients"
            Case eTypeDonnees.Liaisons
                LeType = "liaisons"

            Case eTypeDonnees.Ateliers
                LeType = "ateliers"

            Case eTypeDonnees.ProduitsFinisConditionnements
                LeType = "produitsfinisconditionnements"

            Case eTypeDonnees.MouvementsDeStockPrevus
                LeType = "mouvementsprevus"

            Case eTypeDonnees.Etiquettes
                LeType = "etiquettes"

            Case eTypeDonnees.Filtres
                LeType = "filtres"

            Case eTypeDonnees.Actions
                LeType = "actions"

            Case eTypeDonnees.TypesDePart
                LeType = "typesdepart"

            Case eTypeDonnees.Editions
                LeType = "editions"
            Case eTypeDonnees.DenreesFournisseurs
                LeType = "denreesfournisseurs"

            Case eTypeDonnees.Allergenes
                LeType = "allergenes"

            Case eTypeDonnees.Menus
                LeType = "menus"

            Case eTypeDonnees.Pocket
                LeType = "pocket"

            Case eTypeDonnees.CG2_Mesure
                ' The CG2 names repeat several CGLide names such as "mesures"; the requests differ
                ' only by the "cglide2/" path from getChemin.
                LeType = "mesures"
            Case eTypeDonnees.CG2_Alarme
                LeType = "alarmes"
            Case eTypeDonnees.CG2_Ecran
                LeType = "ecrans"
            Case eTypeDonnees.CG2_Poste
                LeType = "postes"
            Case eTypeDonnees.CG2_Capteur
                LeType = "capteurs"
            Case eTypeDonnees.CG2_LienEcran
                LeType = "liensecran"
            Case eTypeDonnees.CG2_Evenement
                LeType = "evenements"
            Case eTypeDonnees.CG2_Cycle
                LeType = "cycles"
            Case eTypeDonnees.CG2_Operateur
                LeType = "operateurs"

        End Select

        Return LeType
    End Function

    Private Function getChemin() As String
        ' A type missing from every case below keeps this empty path and is addressed directly
        ' under the base URL.
        Dim LeChemin As String = ""
        Select Case mTypeDonnees
            Case eTypeDonnees.iMinilide, eTypeDonnees.Version, eTypeDonnees.Identification, eTypeDonnees.ModuleXMLD, eTypeDonnees.CSVONLY, eTypeDonnees.DEMANDE
                LeChemin = ""
            Case eTypeDonnees.Mesure, eTypeDonnees.Alarme, eTypeDonnees.Evenement, eTypeDonnees.Cycle, eTypeDonnees.CGOPERAT, _
                  eTypeDonnees.CGENTSOR, eTypeDonnees.CGSALLES, eTypeDonnees.CGECRANS, eTypeDonnees.CGLIDE_INI, eTypeDonnees.Parametres_CGLide, _
                  eTypeDonnees.MesureFour
                LeChemin = CHEMIN_CGLIDE + "/"
            Case eTypeDonnees.Capteur, eTypeDonnees.Poste, eTypeDonnees.TypeEquipement, eTypeDonnees.Zones, _
                 eTypeDonnees.Denrees, eTypeDonnees.ProduitsFinis, eTypeDonnees.UnitesDeStockage, eTypeDonnees.LotsFabrication, eTypeDonnees.LotsReception, _
                 eTypeDonnees.Parcours, eTypeDonnees.ParcoursActions, eTypeDonnees.Operateurs_Tracalide, eTypeDonnees.Fournisseurs, eTypeDonnees.Commandes, eTypeDonnees.CommandesPrevues, _
                 eTypeDonnees.Parametres_Tracalide, eTypeDonnees.Peripheriques, eTypeDonnees.EAN13, eTypeDonnees.ControlesReception, _
                 eTypeDonnees.Receptions, eTypeDonnees.Motifs, eTypeDonnees.Origines, eTypeDonnees.Transferts, eTypeDonnees.Conformites_Fabrication, _
                 eTypeDonnees.FabricationsPrevues, eTypeDonnees.SortiesPrevues, eTypeDonnees.Sorties, eTypeDonnees.MouvementsDeStock, eTypeDonnees.ExpeditionsPrevues, _
                 eTypeDonnees.Expeditions, eTypeDonnees.Clients, eTypeDonnees.Liaisons, eTypeDonnees.Ateliers, eTypeDonnees.Etiquettes, eTypeDonnees.ProduitsFinisConditionnements, eTypeDonnees.MouvementsDeStockPrevus, _
                 eTypeDonnees.Filtres, eTypeDonnees.Actions, eTypeDonnees.TypesDePart, eTypeDonnees.Editions, eTypeDonnees.DenreesFournisseurs, eTypeDonnees.Allergenes, eTypeDonnees.Menus, eTypeDonnees.Pocket
                LeChemin = CHEMIN_TRACALIDE + "/"

            Case eTypeDonnees.CG2_Mesure, eTypeDonnees.CG2_Alarme, eTypeDonnees.CG2_Capteur, eTypeDonnees.CG2_Evenement, _
                    eTypeDonnees.CG2_Cycle, eTypeDonnees.CG2_Ecran, eTypeDonnees.CG2_Poste, eTypeDonnees.CG2_LienEcran, _
                    eTypeDonnees.CG2_Operateur
                LeChemin = CHEMIN_CGLIDE2 + "/"

        End Select
        Return LeChemin
    End Function

    'Retourne le HttpWebResponse
    Private Function EnvoyerEtRecevoirHttpWebResponse() As HttpWebResponse
        ' Action and resource name are read once, before the loop, so every attempt sends the same
        ' request.
        Dim LaCommande As String = mAction
        Dim LeType As String = eTypeDonneesToString()
        Dim IndexEssai As Integer = 0
        Dim LeRStreamPost As Stream = Nothing
        Dim RequeteSaisissable As Boolean = False
        Dim ExceptionCapture As Exception = Nothing
        Dim LeBufferPost As Byte() = Nothing
        Dim httpReq As HttpWebRequest = Nothing
        Dim LaDate As Date = Now

        ' Only creating the request and opening its request stream are retried. Writing the body
        ' and reading the response happen once, after the loop, so a failure there is thrown to
        ' the caller without another attempt.
        Do
            Try
                IndexEssai += 1
                'Si échec à l'essai de requete précédent on essaye quand même d'utiliser cette requete même si l'utilisation provoque une exception.
                Try
                    httpReq = Nothing
                Catch
                End Try

                ' URL = base address + getChemin() + resource name; a new request object is
                ' created on each attempt.
                httpReq = CType(WebRequest.Create(mURLServerRalsaro + getChemin() + LeType), HttpWebRequest)
                httpReq.Timeout = CInt(mTimeout)
                ' A Nothing proxy makes the request go straight to the server rather than through
                ' the system proxy.
                httpReq.Proxy = Nothing
                httpReq.Method = "POST"
                httpReq.UserAgent = mVersionModule
                httpReq.ContentType = "text/xml"

                ' The document has the shape <XMLD version="1"><D v="action"><C
                ' v="name">value</C>...</D></XMLD>; for example action "getversion" with parameter
                ' ("id", 5) gives <D v="getversion"><C v="id">5</C></D>.
                Dim LeContenu As String = "<?xml version='1.0' encoding='UTF-8' ?>" + _
                        "<XMLD version=" + Chr(34) + XMLD_VERSION.ToString + Chr(34) + ">" + _
                        "<D v=" + Chr(34) + LaCommande + Chr(34) + ">"
                For Each LeParam As Parametre In mParametres
                    ' Names and values go through toXmlText, while additional attributes are
                    ' inserted with key and value exactly as given.
                    LeContenu &= "<C v=" + Chr(34) + toXmlText(LeParam.Nom) + Chr(34)
                    If LeParam.LesParametresAdditionnels.Count > 0 Then
                        For Each ParamAdd As KeyValuePair(Of String, String) In LeParam.LesParametresAdditionnels
                            LeContenu &= " " + ParamAdd.Key + "=" + Chr(34) + ParamAdd.Value + Chr(34)
                        Next
                    End If
                    ' A parameter whose value is Nothing becomes a self-closing <C v="name" />
                    ' element, which differs from an empty string value written as <C
                    ' v="name"></C>.
                    If Not LeParam.Valeur Is Nothing Then
                        LeContenu &= ">" + toXmlText(LeParam.Valeur) + "</C>"
                    Else
                        LeContenu &= " />"
                    End If
                Next
                LeContenu &= "</D></XMLD>"

                'On sauvegarde le contenu a poster pour essayer de le réemettre en cas de perte de la connexion
                LeBufferPost = System.Text.Encoding.UTF8.GetBytes(LeContenu)

                ' The length is taken from the UTF-8 bytes, not the string, because accented
                ' characters take more than one byte each.
                httpReq.ContentLength = LeBufferPost.Length
                httpReq.KeepAlive = True
                ' Sharing the container here is what carries cookies from earlier replies into
                ' this request.
                httpReq.CookieContainer = mCookieContainer
                LeRStreamPost = httpReq.GetRequestStream()
                ' Opening the request stream is the step that proves the server accepted the
                ' connection; reaching it ends the loop.
                RequeteSaisissable = True
            Catch ex As Exception
                ' Only the last attempt's exception is kept, and it is rethrown after the loop
                ' when every attempt failed.
                ExceptionCapture = ex
                RequeteSaisissable = False
                Try
                    ' Any exception from this cleanup call, including one raised when httpReq is
                    ' still Nothing, is swallowed so the loop can go on to the next attempt.
                    httpReq.GetResponse.Close()
                Catch
                End Try
            End Try
        Loop Until RequeteSaisissable Or IndexEssai >= mNbEssaiMax

        If Not RequeteSaisissable Then
            If Not ExceptionCapture Is Nothing Then
                Throw ExceptionCapture
            Else
                ' Reached only if the loop ended without success and without a recorded exception.
                Throw New Exception("Impossible de dialoguer avec le serveur après " + CStr(mNbEssaiMax) + " essais.")
            End If
        End If

        ' The body is written only after a stream was obtained; closing the stream completes the
        ' request before GetResponse is called.
        LeRStreamPost.Write(LeBufferPost, 0, LeBufferPost.Length)
        LeRStreamPost.Flush()
        LeRStreamPost.Close()


        ' The response is returned open. The caller owns it and must read and close it; each
        ' public Envoyer method below does this except on paths that throw.
        Dim httpResponse As HttpWebResponse = CType(httpReq.GetResponse(), HttpWebResponse)
        Dim LeStream As StreamReader = New StreamReader(httpResponse.GetResponseStream())
        Dim LaDateFinOperation As Date = Now
        Return httpResponse
    End Function

    ''' <summary>
    ''' Clears parameters left from the previous request, so it must be called before addParametre
    ''' for each new request on a reused instance.
    ''' </summary>
    Public Sub setAction(ByVal type_donnee As eTypeDonnees, _
                         ByVal action As String)
        mTypeDonnees = type_donnee
        mParametres.Clear()
        mAction = action
    End Sub

    Public Sub addParametre(ByVal nom As String, _
                            ByVal valeur As String)
        mParametres.Add(New Parametre(nom, valeur))
    End Sub

    Public Sub addParametre(ByVal nom As String, _
                            ByVal valeur As Integer)
        ' Invariant culture keeps the wire format independent of the machine's settings; for
        ' example 3.5 is sent as "3.5" even under a culture that writes "3,5".
        mParametres.Add(New Parametre(nom, valeur.ToString(System.Globalization.CultureInfo.InvariantCulture)))
    End Sub

    Public Sub addParametre(ByVal nom As String, _
                            ByVal valeur As Double)
        mParametres.Add(New Parametre(nom, valeur.ToString(System.Globalization.CultureInfo.InvariantCulture)))
    End Sub

    Public Sub addParametre(ByVal nom As String, _
                            ByVal valeur As Boolean)
        ' Booleans, dates and integer lists are formatted by XMLDConversion so the server receives
        ' one fixed format for each.
        mParametres.Add(New Parametre(nom, XMLDConversion.BooleanToString(valeur)))
    End Sub

    Public Sub addParametre(ByVal nom As String, _
                            ByVal valeur As Date)
        mParametres.Add(New Parametre(nom, XMLDConversion.DateToString(valeur)))
    End Sub

    Public Sub addParametre(ByVal nom As String, _
                            ByVal valeur As List(Of Integer))
        mParametres.Add(New Parametre(nom, XMLDConversion.ListIntegerToString(valeur)))
    End Sub

    Public Sub addParametreAdditionnelDernierParametre(ByVal nom As String, ByVal valeur As String)
        ' "v" is refused because the C element already uses v for the parameter name, and a second
        ' v attribute would make the element invalid XML.
        If nom = "v" Then Throw New Exception("Le nom du paramètre additionnel ne peut pas être ""v"" : Ce nom est réservé pour le fonctionnement interne du protocole.")
        ' Attaches to the most recently added parameter and does nothing when none has been added
        ' yet. Adding the same name twice to one parameter makes Dictionary.Add throw.
        If mParametres.Count > 0 Then
            mParametres(mParametres.Count - 1).LesParametresAdditionnels.Add(nom, valeur)
        End If
    End Sub

    Public Function EnvoyerEtRecevoirReponseNodeList(Optional ByVal envoyer_version As Boolean = True) As XmlNodeList
        ' The resource name is computed again here so it can be compared with the contenu
        ' attribute of the reply.
        Dim LeType As String = eTypeDonneesToString()
        Dim LeReponseHttp As HttpWebResponse = EnvoyerEtRecevoirHttpWebResponse()
        Dim LeContentType As String = LeReponseHttp.ContentType
        Dim LeNodeList As XmlNodeList

        ' The content type must equal one of these strings exactly; a header carrying a parameter
        ' such as "; charset=utf-8" goes to the non-XML branch and raises an exception.
        If LeContentType = "application/xml" Or LeContentType = "text/xml" Then

            Dim LeStreamR As StreamReader = New StreamReader(LeReponseHttp.GetResponseStream())
            Dim dom As XmlDocument = New XmlDocument
            ' The whole body is read into a string first so that it can be quoted in the exception
            ' if parsing fails.
            Dim flux_xml As String = LeStreamR.ReadToEnd

            Try
                dom.LoadXml(flux_xml)

                Try
                    ' The response is closed as soon as the document is loaded; everything after
                    ' this works on the in-memory DOM.
                    LeReponseHttp.Close()
                Catch
                End Try

            Catch ex As Exception
                Try
                    LeReponseHttp.Close()
                Catch
                End Try

                Throw New Exception("Le flux XML reçu est incorrect :" + ControlChars.CrLf + ex.Message + ControlChars.CrLf + "Flux XML : " + flux_xml)

            End Try

            'Vérification de la version du protocole
            If dom.DocumentElement.Name <> "XMLD" Then

                Throw New Exception("Le flux XML reçu ne respecte pas le protocole XMLD :" + ControlChars.CrLf + "Element racine : " + dom.DocumentElement.Name)

            End If

            Dim VersionXMLD As Integer = 0
            Dim ContenuXMLD As String = ""

            'D'abord on vérifie les attributs "version" et "contenu"
            For Each attribut_node As XmlAttribute In dom.DocumentElement.Attributes

                Select Case attribut_node.Name
                    Case "version"
                        VersionXMLD = Ralsaro.Conversion.Conversion.StringToInteger(attribut_node.InnerText, 0, False)
                    Case "contenu"
                        ContenuXMLD = attribut_node.InnerText
                End Select

            Next

            If VersionXMLD < 1 Then
                Throw New Exception("Le flux XML reçu ne respecte pas le protocole XMLD :" + ControlChars.CrLf + "Version incorrecte : reçu = " + VersionXMLD.ToString + " | attendu = " + XMLD_VERSION.ToString)
            End If

            If ContenuXMLD.Length <= 0 Then
                Throw New Exception("Le flux XML reçu ne respecte pas le protocole XMLD :" + ControlChars.CrLf + "Aucun contenu spécifié.")
            End If

            If ContenuXMLD = "erreur" Then
                Dim CodeErreur As String = ""
                Dim LibelleErreur As String = ""
                Dim FichierErreur As String = ""
                Dim LigneErreur As String = ""
                Dim TraceErreur As String = ""

                ' Each C element anywhere in the error reply is checked, and the attribute value
                ' chosen by the server (C, M, F, L or T) decides which field its text fills. A
                ' later element with the same key overwrites an earlier one.
                For Each parserror As XmlNode In dom.GetElementsByTagName("C")
                    For Each attribut_node As XmlAttribute In parserror.Attributes
                        Select Case attribut_node.InnerText
                            Case "C"
                                CodeErreur = parserror.InnerText
                            Case "M"
                                LibelleErreur = parserror.InnerText
                            Case "F"
                                FichierErreur = parserror.InnerText
                            Case "L"
                                LigneErreur = parserror.InnerText
                            Case "T"
                                TraceErreur = parserror.InnerText
                        End Select
                    Next
                Next

                'Si c'est une erreur de connexion.
                Select Case CodeErreur
                    Case XMLD_EXCEPTION_UTILISATEUR_NON_IDENTIFIE.ToString
                        Throw New XMLDUtilisateurNonIdentifie(CodeErreur, LibelleErreur, FichierErreur, LigneErreur, TraceErreur)
                    Case CStr(XMLD_EXCEPTION_ACTION_REFUSEE)
                        Throw New XMLDActionRefusee(CodeErreur, LibelleErreur, FichierErreur, LigneErreur, TraceErreur)
                    Case CStr(XMLD_EXCEPTION_INFORMATION_VERSION)
                        Throw New XMLDInformationVersion(CodeErreur, LibelleErreur, FichierErreur, LigneErreur, TraceErreur)
                End Select

                'Sinon c'est une erreur normale.
                Dim LeTexteErreur As String = ""
                ' Any other code builds one message with only the non-empty fields, for example
                ' "Erreur serveur :" then "code = 12" then "message = ...", trimmed of the final
                ' line break.
                LeTexteErreur = "Erreur serveur :" + ControlChars.CrLf
                If CodeErreur.Length > 0 Then
                    LeTexteErreur += "code = " + CodeErreur + ControlChars.CrLf
                End If
                If LibelleErreur.Length > 0 Then
                    LeTexteErreur += "message = " + LibelleErreur + ControlChars.CrLf
                End If
                If FichierErreur.Length > 0 Then
                    LeTexteErreur += "fichier = " + FichierErreur + ControlChars.CrLf
                End If
                If LigneErreur.Length > 0 Then
                    LeTexteErreur += "ligne = " + LigneErreur + ControlChars.CrLf
                End If
                If TraceErreur.Length > 0 Then
                    LeTexteErreur += "trace = " + TraceErreur + ControlChars.CrLf
                End If

                Throw New Exception(LeTexteErreur.Trim)

            ElseIf ContenuXMLD = LeType Then
                'C'est ok on a le bon contenu.
            ElseIf (ContenuXMLD = "version_logiciel" _
                    Or ContenuXMLD = "identification" _
                    Or ContenuXMLD = "iminilide" _
                    Or ContenuXMLD = "modulexmld") _
                    And LeType = "" Then
                'C'est ok on a le bon contenu : version du logiciel
            Else
                Throw New Exception("Le flux XML reçu ne respecte pas le protocole XMLD :" + ControlChars.CrLf + "Contenu différent : reçu =" + ContenuXMLD + " | attendu = " + eTypeDonneesToString())
            End If

            'On récupère la liste des données
            LeNodeList = dom.GetElementsByTagName("L")

        Else
            Dim LeFluxRecu2 As String
            ' The body of a non-XML reply is read so that its text can be included in the
            ' exception message.
            Dim LeStreamReader As StreamReader = New StreamReader(LeReponseHttp.GetResponseStream)
            LeFluxRecu2 = LeStreamReader.ReadToEnd
            LeReponseHttp.Close()

            Throw New Exception("Le flux n'est pas de type XML (" + LeContentType + ")" + ControlChars.CrLf + LeFluxRecu2)
        End If

        Return LeNodeList
    End Function

    Public Function EnvoyerEtRecevoirResultatSimple() As String
        Dim LeNodeList As XmlNodeList = EnvoyerEtRecevoirReponseNodeList(True)

        Dim Resultat As String = ""
        ' Keeps overwriting the result, so it returns the text of the last C child of the last row
        ' that has one, or "" when the reply holds no C.
        For Each XmlLigne As XmlNode In LeNodeList
            For Each xmlcolonne As XmlNode In XmlLigne.ChildNodes
                If xmlcolonne.Name = "C" Then
                    Resultat = xmlcolonne.InnerText
                End If
            Next
        Next

        Return Resultat
    End Function

    Public Function EnvoyerDemande() As XMLDReponse
        Dim LaReponse As XMLDReponse = New XMLDReponse
        Dim LaLigne As XMLDLigne
        Dim LeChamp As XMLDChamp
        Dim LeNodeList As XmlNodeList = EnvoyerEtRecevoirReponseNodeList(True)

        ' Each L row becomes one XMLDLigne and each C child one XMLDChamp, in document order;
        ' children with other names are skipped.
        For Each XmlLigne As XmlNode In LeNodeList
            LaLigne = New XMLDLigne
            For Each xmlcolonne As XmlNode In XmlLigne.ChildNodes
                If xmlcolonne.Name = "C" Then
                    LeChamp = New XMLDChamp
                    ' The field name comes from the attribute's value. If a C element has several
                    ' attributes the last one wins, and with none the field keeps its initial Nom
                    ' and Valeur.
                    For Each xmlattribut As XmlAttribute In xmlcolonne.Attributes
                        LeChamp.Nom = xmlattribut.Value
                        LeChamp.Valeur = xmlcolonne.InnerText
                    Next

                    Dim NbTag As Integer = xmlcolonne.ChildNodes.Count
                    LaLigne.LesChamps.Add(LeChamp)
                End If
            Next
            LaReponse.LesLignes.Add(LaLigne)
        Next

        Return LaReponse
    End Function

    'Retourne une image, c'est la requete qui interroge le serveur XMLD et une image est retournée
    Public Function EnvoyerDemandeImage() As Image
        ' The image path skips the XMLD envelope checks, because the reply body is the image
        ' itself.
        Dim LeHTTPResponse As HttpWebResponse = EnvoyerEtRecevoirHttpWebResponse()
        Dim LeContentType As String = LeHTTPResponse.ContentType
        Dim LImage As Image
        ' A Bitmap built from a stream needs that stream to stay readable for its whole lifetime.
        ' The body is therefore copied into memory and the response is closed.
        If LeContentType.StartsWith("image/") Then
            Dim LeFluxImage As MemoryStream = New MemoryStream()
            Dim LeTampon(4095) As Byte
            Dim NbLus As Integer
            Try
                Dim LeStreamImage As Stream = LeHTTPResponse.GetResponseStream()
                NbLus = LeStreamImage.Read(LeTampon, 0, LeTampon.Length)
                Do While NbLus > 0
                    LeFluxImage.Write(LeTampon, 0, NbLus)
                    NbLus = LeStreamImage.Read(LeTampon, 0, LeTampon.Length)
                Loop
            Finally
                LeHTTPResponse.Close()
            End Try
            ' Rewinding is needed because the copy loop leaves the position at the end of the
            ' memory stream.
            LeFluxImage.Position = 0
            LImage = New Bitmap(LeFluxImage)

        Else
            ' Any content type not starting with "image/" is treated as an error, and its body
            ' text is placed in the exception message.
            Dim LeFluxRecu As String
            Dim LeStreamReader As StreamReader = New StreamReader(LeHTTPResponse.GetResponseStream)
            LeFluxRecu = LeStreamReader.ReadToEnd
            LeHTTPResponse.Close()

            Throw New Exception("Le flux n'est pas de type image (" + LeContentType + ")" + ControlChars.CrLf + LeFluxRecu)
        End If

        Return LImage
    End Function

    Public Function EnvoyerDemandeTexte() As String
        Dim LeTexte As String = ""
        ' Returns the raw body whatever its content type, with no XMLD envelope or error checks.
        Dim response As HttpWebResponse = EnvoyerEtRecevoirHttpWebResponse()
        Dim LeStreamReader As StreamReader = New StreamReader(response.GetResponseStream)
        LeTexte = LeStreamReader.ReadToEnd

        Try
            LeStreamReader.Close()
        Catch
        End Try

        Try
            response.Close()
        Catch
        End Try

        Return LeTexte
    End Function

    '------------------------------------------------------------------------
    'Affiche la boite de dialogue pour choisir la connexion au serveur
    'Retourne vrai si l'utilisateur sélectionne le serveur ou false s'il annule
    Public Shared Function OuvrirFenetreTestConnexionXMLD() As Boolean
        Dim ok As Boolean = False
        Dim ResultatModal As DialogResult

        Dim FormServeurXMLD As FRMServeurXMLD = New FRMServeurXMLD
        ' The dialog is shown modally; only an OK result counts as a choice, and any other way of
        ' closing it returns false.
        ResultatModal = FormServeurXMLD.Showdialog()

        If ResultatModal = DialogResult.OK Then
            ok = True
        Else
            ok = False
        End If

        Return ok
    End Function

    Public Shared Function TesterConnexion(ByVal url As String) As XMLDVersion
        Dim LaVersion As XMLDVersion = New XMLDVersion
        ' Uses a fresh instance, so the test runs with its own empty cookie container, the current
        ' default timeout and a single attempt.
        Dim LeXMLDCom As XMLDCom = New XMLDCom(url)

        LeXMLDCom.setAction(eTypeDonnees.Version, "getversion")
        Dim LaReponse As XMLDReponse = LeXMLDCom.EnvoyerDemande()
        For Each LaLigne As XMLDLigne In LaReponse.LesLignes
            For Each LeChamp As XMLDChamp In LaLigne.LesChamps
                Select Case LeChamp.Nom
                    Case "V" 'Version
                        ' The V field is handed to XMLDConversion.StringToInteger with
                        ' LaVersion.Version as its second argument; the function's return value is
                        ' not used here.
                        XMLDConversion.StringToInteger(LeChamp.Valeur, LaVersion.Version, False)
                    Case "N" 'NomVersion
                        LaVersion.NomVersion = LeChamp.Valeur
                    Case "D" 'Designation
                        LaVersion.DesignationClient = LeChamp.Valeur
                End Select
            Next
        Next

        Return LaVersion
    End Function

    Public Shared Function toXmlText(ByVal texte As String) As String
        ' Nothing is returned as Nothing, and the caller then writes the parameter as a
        ' self-closing element.
        If texte Is Nothing Then Return texte
        ' Line breaks are sent as the two-character sequences \r and \n rather than as raw
        ' characters.
        texte = texte.Replace(ControlChars.Cr, "\r")
        texte = texte.Replace(ControlChars.Lf, "\n")
        ' The ampersand must be replaced before < and >, otherwise the & of the &#60; and &#62;
        ' references would be escaped a second time; for example "a<b&c" becomes "a&#60;b&amp;c".
        texte = texte.Replace("&", "&amp;")
        texte = texte.Replace("<", "&#60;")
        texte = texte.Replace(">", "&#62;")
        ' Character code 29 is written as the numeric reference &#29;.
        texte = texte.Replace(CStr(Convert.ToChar(29)), "&#29;")
        Return texte
    End Function

    Public Shared Function StringToeTypeDonnee(ByVal td As String) As eTypeDonnees
        Dim LeType As eTypeDonnees
        ' Some strings here differ from those produced by eTypeDonneesToString, so a round trip
        ' does not hold for every type: "version" maps to Version, "mesure_four" to MesureFour,
        ' and the CG2 types expect a "cg2_" prefix.
        Select Case td
            Case "iminilide"
                LeType = eTypeDonnees.iMinilide
            Case "identification"
                LeType = eTypeDonnees.Identification
            Case "version"
                LeType = eTypeDonnees.Version
            Case "modulexmld"
                LeType = eTypeDonnees.ModuleXMLD
            Case "mesures"
                LeType = eTypeDonnees.Mesure
            Case "alarmes"
                LeType = eTypeDonnees.Alarme
            Case "evenements"
                LeType = eTypeDonnees.Evenement
            Case "cycles"
                LeType = eTypeDonnees.Cycle
            Case "capteurs"
                LeType = eTypeDonnees.Capteur
            Case "postes"
                LeType = eTypeDonnees.Poste
            Case "typesdequipement"
                LeType = eTypeDonnees.TypeEquipement
            Case "cgoperat"
                LeType = eTypeDonnees.CGOPERAT
            Case "cgentsor"
                LeType = eTypeDonnees.CGENTSOR
            Case "cgsalles"
                LeType = eTypeDonnees.CGSALLES
            Case "cgecrans"
                LeType = eTypeDonnees.CGECRANS
            Case "cglide_ini"
                LeType = eTypeDonnees.CGLIDE_INI
            Case "parametres_cglide"
                LeType = eTypeDonnees.Parametres_CGLide
            Case "mesure_four"
                LeType = eTypeDonnees.MesureFour
            Case "denrees"
                LeType = eTypeDonnees.Denrees
            Case "produitsfinis"
                LeType = eTypeDonnees.ProduitsFinis
            Case "unitesdestockage"
                LeType = eTypeDonnees.UnitesDeStockage
            Case "lotsdefabrication"
                LeType = eTypeDonnees.LotsFabrication
            Case "lotsdereception"
                LeType = eTypeDonnees.LotsReception
            Case "parcours"
                LeType = eTypeDonnees.Parcours
            Case "parcoursactions"
                LeType = eTypeDonnees.ParcoursActions
            Case "operateurstracalide"
                LeType = eTypeDonnees.Operateurs_Tracalide
            Case "fournisseurs"
                LeType = eTypeDonnees.Fournisseurs
            Case "commandes"
                LeType = eTypeDonnees.Commandes
            Case "commandesprevues"
                LeType = eTypeDonnees.CommandesPrevues
            Case "parametres_tracalide"
                LeType = eTypeDonnees.Parametres_Tracalide
            Case "peripheriques"
                LeType = eTypeDonnees.Peripheriques
            Case "ean13"
                LeType = eTypeDonnees.EAN13
            Case "controlesreception"
                LeType = eTypeDonnees.ControlesReception
            Case "receptions"
                LeType = eTypeDonnees.Receptions
            Case "motifs"
                LeType = eTypeDonnees.Motifs
            Case "origines"
                LeType = eTypeDonnees.Origines
            Case "transferts"
                LeType = eTypeDonnees.Transferts

            Case "conformitesfabrication"
                LeType = eTypeDonnees.Conformites_Fabrication

            Case "zones"
                LeType = eTypeDonnees.Zones

            Case "fabricationsprevues"
                LeType = eTypeDonnees.FabricationsPrevues
            Case "sortiesprevues"
                LeType = eTypeDonnees.SortiesPrevues
            Case "sorties"
                LeType = eTypeDonnees.Sorties


            Case "mouvementsdestock"
                LeType = eTypeDonnees.MouvementsDeStock

            Case "expeditionsprevues"
                LeType = eTypeDonnees.ExpeditionsPrevues
            Case "expeditions"
                LeType = eTypeDonnees.Expeditions
            Case "clients"
                LeType = eTypeDonnees.Clients
            Case "liaisons"
                LeType = eTypeDonnees.Liaisons

            Case "ateliers"
                LeType = eTypeDonnees.Ateliers

            Case "produitsfinisconditionnements"
                LeType = eTypeDonnees.ProduitsFinisConditionnements

            Case "mouvementsprevus"
                LeType = eTypeDonnees.MouvementsDeStockPrevus

            Case "etiquettes"
                LeType = eTypeDonnees.Etiquettes

            Case "filtres"
                LeType = eTypeDonnees.Filtres

            Case "actions"
                LeType = eTypeDonnees.Actions
            Case "typesdepart"
                LeType = eTypeDonnees.TypesDePart
            Case "editions"
                LeType = eTypeDonnees.Editions

            Case "denreesfournisseurs"
                LeType = eTypeDonnees.DenreesFournisseurs
            Case "allergenes"
                LeType = eTypeDonnees.Allergenes

            Case "menus"
                LeType = eTypeDonnees.Menus

            Case "pocket"
                LeType = eTypeDonnees.Pocket

            Case "cg2_mesures"
                LeType = eTypeDonnees.CG2_Mesure
            Case "cg2_alarmes"
                LeType = eTypeDonnees.CG2_Alarme
            Case "cg2_ecrans"
                LeType = eTypeDonnees.CG2_Ecran
            Case "cg2_postes"
                LeType = eTypeDonnees.CG2_Poste
            Case "cg2_capteurs"
                LeType = eTypeDonnees.CG2_Capteur
            Case "cg2_liensecran"
                LeType = eTypeDonnees.CG2_LienEcran
            Case "cg2_evenements"
                LeType = eTypeDonnees.CG2_Evenement
            Case "cg2_cycles"
                LeType = eTypeDonnees.CG2_Cycle
            Case "cg2_operateurs"
                LeType = eTypeDonnees.CG2_Operateur

            Case Else
                ' Any unknown text, including an empty string or Nothing, falls back to iMinilide,
                ' which is addressed at the base path.
                LeType = eTypeDonnees.iMinilide

        End Select

        Return LeType
    End Function

    Public Shared Function CreerCopiemXMLDCom(Optional ByVal sxmld As ServeurXMLD = Nothing, _
                                              Optional ByVal cc As CookieContainer = Nothing) As XMLDCom
        ' Without a server, the shared chosen server is used, and a missing container is replaced
        ' by the shared one so every copy of this kind keeps the same cookies.
        If sxmld Is Nothing Then
            sxmld = SERVEUR_XMLD_CHOISI
            If cc Is Nothing Then
                If COOKIECONTAINER_COURANT Is Nothing Then COOKIECONTAINER_COURANT = New CookieContainer
                cc = COOKIECONTAINER_COURANT
            End If
        End If

        Dim LeMXMLDCom As XMLDCom = New XMLDCom(sxmld.URLXMLD)

        ' A server passed in without a container gets a new empty one, so that copy does not share
        ' cookies with the others.
        If cc Is Nothing Then cc = New CookieContainer
        LeMXMLDCom.CookieContainer = cc
        ' TimeoutS is in seconds; the TimeOut setter multiplies it by 1000 and also overwrites the
        ' shared default, for example 10 gives 10000 for both, while zero or less keeps the
        ' current default.
        LeMXMLDCom.TimeOut = sxmld.TimeoutS
        Return LeMXMLDCom
    End Function

    ''' <summary>
    ''' One C element of the request: Nom fills its v attribute, Valeur its text (Nothing makes it
    ''' self-closing), and each additional entry becomes an extra attribute.
    ''' </summary>
    Private Class Parametre
        Public Nom As String = ""
        Public Valeur As String = ""
        Public LesParametresAdditionnels As Dictionary(Of String, String) = New Dictionary(Of String, String)

        Public Sub New()
        End Sub

        Public Sub New(ByVal nom As String, _
                       ByVal valeur As String)
            Me.Nom = nom
            Me.Valeur = valeur
        End Sub

    End Class

    ''' <summary>
    ''' Members take implicit values in declaration order starting at 0. Each new member also needs
    ''' a case in eTypeDonneesToString and getChemin, otherwise it gets the name "erreur" and an
    ''' empty path.
    ''' </summary>
    Public Enum eTypeDonnees
        iMinilide 'Nouveau
        Identification
        Version
        ModuleXMLD 'Nouveau
        Mesure
        Alarme
        Evenement
        Cycle
        Capteur
        Poste
        TypeEquipement
        Zones
        Denrees
        ProduitsFinis
        UnitesDeStockage
        LotsFabrication
        LotsReception
        Parcours
        ParcoursActions
        Operateurs_Tracalide
        Fournisseurs
        Commandes
        CommandesPrevues
        Parametres_Tracalide
        Peripheriques
        EAN13 'Nouveau
        ControlesReception
        Receptions
        Motifs
        Origines
        Transferts
        Conformites_Fabrication
        FabricationsPrevues
        SortiesPrevues
        Sorties
        MouvementsDeStock
        ExpeditionsPrevues
        Expeditions
        Clients
        Liaisons
        Ateliers
        Etiquettes 'Nouveau
        ProduitsFinisConditionnements
        MouvementsDeStockPrevus
        Filtres
        Actions
        TypesDePart
        Editions
        DenreesFournisseurs
        Allergenes
        Menus
        Pocket
        CGOPERAT
        CGENTSOR
        CGSALLES
        CGECRANS
        CGLIDE_INI
        Parametres_CGLide
        MesureFour
        CG2_Mesure
        CG2_Alarme
        CG2_Ecran
        CG2_Poste
        CG2_Capteur
        CG2_LienEcran
        CG2_Evenement
        CG2_Cycle
        CG2_Operateur
        ''' <summary>
        ''' CSVONLY and DEMANDE have an empty name and path, like the first four members, so they
        ''' address the base URL.
        ''' </summary>
        CSVONLY
        DEMANDE
    End Enum

End Class
