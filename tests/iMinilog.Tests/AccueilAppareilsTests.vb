Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Stockage = Ralsaro.SQLite.iMinilog
Imports Appareil = Ralsaro.XMLD.iMinilog.iMinilide

' The home window's device jobs (iMinilog FRMAccueil) against the stand-in devices (stubs/iMinilideStandIn)
' started here on free ports of 127.0.0.1. The window runs on its own thread on a temporary database,
' as the program opens it, and each job starts through the handler that its button or menu item
' calls; the dialogs it opens are filled and validated as a user would.
Public Class AccueilAppareilsTests
    Implements IClassFixture(Of AccueilAppareilsTests.Appareils)

    ''' <summary>
    ''' Device 0 (in alarm, with cycles) answers on Port, device 1 (soft key refused) on Port + 1,
    ''' device 2 (asks for a newer iMinilog) on Port + 2; a new measure per channel every 2 s.
    ''' </summary>
    Public Class Appareils
        Implements IDisposable

        Public ReadOnly Simules As iMinilideStandIn.AppareilsSimules
        Public ReadOnly Port As Integer

        Private Shared ReadOnly DONNEES As XElement =
            <iminilides>
                <iminilide S="1080290115" N="Cuisine" T="4" E="1" R="3.2" TZ="MET-1METDST" VI="1.0" ip="127.0.0.1" masque="255.0.0.0" mac="02:00:00:00:91:15" interface="E">
                    <voie I="1" F="1" N="Chambre froide" T="0" A="1" AH="4" AB="0" AD="15" E="1" U="Degré Celsius" S="°C"/>
                    <voie I="2" F="1" N="Porte" T="1" EF="Fermée" EO="Ouverte" E="0" U="Contact"/>
                    <mesure I="1" V="1" D="2026-12-14 08:00:00" M="2.8" E="0"/>
                    <mesure I="2" V="2" D="2026-12-14 08:00:00" M="0" E="0"/>
                    <mesure I="3" V="1" D="2026-12-14 09:00:00" M="4.6" E="4"/>
                    <mesure I="4" V="2" D="2026-12-14 09:00:00" M="1" E="0"/>
                    <alarme I="1" V="1" D="2026-12-14 07:00:00" F="2026-12-14 07:30:00" A="2026-12-14 07:40:00"/>
                    <alarme I="2" V="1" D="2026-12-14 08:50:00"/>
                    <cycle I="1" V="1" D="2026-12-14 06:00:00" F="2026-12-14 06:45:00" L="Lot 41" T="1" VD="63" VF="3"/>
                </iminilide>
                <iminilide S="1080290215" N="Réserve" T="0" cle="0" ip="127.0.0.1"/>
                <iminilide S="1080290315" N="Cave" T="4" R="3.2" VI="99.0" ip="127.0.0.1"/>
            </iminilides>

        Public Sub New()
            ' The preferences that the main window sets up at the program's start.
            Ralsaro.Controles.Graph.Graph.Init("iMinilog")
            Ralsaro.Sys.Preference.Init("iMinilog")
            ' Under Mono a polling thread aborted in the middle of a request (the window aborts it
            ' at each restart) keeps its connection to the device: the tests' many windows would
            ' use up the two connections allowed by default.
            ServicePointManager.DefaultConnectionLimit = 100
            Ralsaro.Sys.Preference.SetPreferenceGenerale(Ralsaro.XMLD.iMinilog.Constantes.NOM_PREFERENCE_ADRESSE_BROADCAST, "127.0.0.1")
            Dim fichier As String = Path.GetTempFileName()
            DONNEES.Save(fichier)
            ' The system gives a free port; the next ones may be taken, then another is tried.
            For essai = 1 To 10
                Port = PortLibre()
                Try
                    Simules = New iMinilideStandIn.AppareilsSimules(fichier, Port, 2)
                    Exit For
                Catch ex As Exception
                End Try
            Next
            File.Delete(fichier)
        End Sub

        Public Function Adresse(Optional ByVal i As Integer = 0) As String
            Return "127.0.0.1:" & (Port + i)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Simules.Arreter()
            ' The windows' thread ends with the tests, so the test domain can be unloaded.
            If mFil IsNot Nothing Then mFil.Invoke(New Action(AddressOf Application.ExitThread))
            mFil = Nothing
        End Sub
    End Class

    Private Shared ReadOnly Programme As Assembly = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "iMinilog", "src", "bin", "Debug", "iMinilog.exe"))
    Private Const TOUS As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private ReadOnly mAppareils As Appareils

    Public Sub New(ByVal appareils As Appareils)
        mAppareils = appareils
    End Sub

    Private Shared Function PortLibre() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        PortLibre = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ' One thread, as in the program, runs every window of these tests (Mono's X11 driver is not
    ' safe with windows on several threads).
    Private Shared mFil As Form

    Private Shared Function FilDesFenetres() As Form
        If mFil Is Nothing Then
            Dim pret As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    mFil = New Form()
                                    Dim h As IntPtr = mFil.Handle
                                    pret.Set()
                                    Application.Run()
                                End Sub)
            t.IsBackground = True
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            pret.WaitOne()
        End If
        Return mFil
    End Function

    ''' <summary>
    ''' Opens the home window on a new temporary database that holds the devices at these addresses,
    ''' each stored as BTNAjouter_Click stores it; the window's Load starts the polling.
    ''' </summary>
    Private Shared Function Ouvrir(ByVal ParamArray adresses() As String) As Form
        Dim rep As String = Path.Combine(Path.GetTempPath(), "iminilog_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(rep)
        Stockage.iMinilog.Init(Path.Combine(rep, "iMinilog.db"))
        For Each a In adresses
            Dim im As New Stockage.iMinilide()
            im.Adresse = a
            im.Enregistrer()
        Next
        Dim f As Form = Nothing
        FilDesFenetres().Invoke(Sub()
                               f = CType(Activator.CreateInstance(Programme.GetType("iMinilog.FRMAccueil")), Form)
                               f.Show()
                           End Sub)
        Return f
    End Function

    ''' <summary>
    ''' Closing the window stops its polling threads, and any dialog still open is closed first (the
    ''' other windows, such as the main window of the program tests, stay).
    ''' </summary>
    Private Shared Sub Fermer(ByVal f As Form)
        For Each d In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
            d.BeginInvoke(New Action(AddressOf d.Close))
        Next
        f.Invoke(New Action(AddressOf f.Close))
    End Sub

    Private Shared Function Attendre(ByVal condition As Func(Of Boolean), Optional ByVal secondes As Integer = 60) As Boolean
        Dim limite As DateTime = Now.AddSeconds(secondes)
        While Now < limite
            Try
                If condition() Then Return True
            Catch ex As Exception
            End Try
            Thread.Sleep(250)
        End While
        Return False
    End Function

    ''' <summary>
    ''' Runs a handler of the window on its thread: Invoke waits for it, BeginInvoke does not (for a
    ''' handler that shows a dialog).
    ''' </summary>
    Private Shared Sub Lancer(ByVal f As Form, ByVal methode As String, ByVal attendre_fin As Boolean, ByVal ParamArray args() As Object)
        Dim m As MethodInfo = f.GetType().GetMethod(methode, TOUS)
        Dim a As Action = Sub() m.Invoke(f, args)
        If attendre_fin Then f.Invoke(a) Else f.BeginInvoke(a)
    End Sub

    ''' <summary>
    ''' A right-click menu item of the list, as LViMinilides_MouseDown builds it for a device.
    ''' </summary>
    Private Shared Function Menu(ByVal im As Object) As Object()
        Return New Object() {New ToolStripMenuItem() With {.Tag = im}, EventArgs.Empty}
    End Function

    Private Shared Function Dialogue(ByVal nom As String) As Form
        Dim d As Form = Nothing
        Assert.True(Attendre(Function()
                                 d = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType.Name = nom AndAlso x.Visible)
                                 Return d IsNot Nothing
                             End Function), nom)
        Return d
    End Function

    Private Shared Function Controle(Of T As Control)(ByVal parent As Control, ByVal nom As String) As T
        Return CType(parent.Controls.Find(nom, True).First(), T)
    End Function

    Private Shared Sub Cliquer(ByVal f As Form, ByVal bouton As String)
        f.Invoke(New Action(AddressOf Controle(Of Button)(f, bouton).PerformClick))
    End Sub

    Private Shared Function Lignes(ByVal f As Form) As List(Of String)
        Dim lv As ListView = Controle(Of ListView)(f, "LViMinilides")
        Return CType(f.Invoke(New Func(Of List(Of String))(Function() lv.Items.Cast(Of ListViewItem).Select(Function(l) String.Join(" | ", l.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToList())), List(Of String))
    End Function

    Private Shared Function Enregistre(ByVal adresse As String) As Stockage.iMinilide
        Return Stockage.iMinilide.LesiMinilides().Cast(Of Stockage.iMinilide).First(Function(x) x.Adresse = adresse)
    End Function

    Private Shared Function Interroge(ByVal adresse As String) As Boolean
        Return Attendre(Function() Enregistre(adresse).AUnNumeroSerie AndAlso Enregistre(adresse).GetLesVoies().Count > 0)
    End Function

    <Fact>
    Public Sub AjouterParAdresse_EnregistreLAppareilEtSesVoies()
        Dim f As Form = Ouvrir()
        Try
            Lancer(f, "BTNAjouter_Click", False, Nothing, EventArgs.Empty)
            Dim d As Form = Dialogue("FRMSaisiValeur")
            d.Invoke(Sub() Controle(Of TextBox)(d, "TXTValeur").Text = mAppareils.Adresse)
            Cliquer(d, "BTNValider")

            Assert.True(Interroge(mAppareils.Adresse))
            Dim im As Stockage.iMinilide = Enregistre(mAppareils.Adresse)
            Assert.Equal(1080290115L, im.NumeroSerie)
            Assert.Equal({"Chambre froide", "Porte"}, im.GetLesVoies().Select(Function(v) v.Nom))
            ' The list shows the device with its serial, name, type, last access, address and state.
            Assert.True(Attendre(Function() Lignes(f).Any(Function(l) l.StartsWith("1080290115 | Cuisine | i-MINILide Connect 4 | ") AndAlso l.Contains(" | " & mAppareils.Adresse & " | ") AndAlso l.Contains(" | Chambre froide = "))), String.Join(vbLf, Lignes(f)))
        Finally
            Fermer(f)
        End Try
    End Sub

    ' Error paths: an address that answers nothing stays unknown, a refused soft key is stored and
    ' brings no channel; both come before a device that answers, so its first pass has seen them.
    <Fact>
    Public Sub Interrogation_AdresseMuetteEtCleRefusee()
        Dim muette As String = "127.0.0.1:" & PortLibre()
        Dim f As Form = Ouvrir(muette, mAppareils.Adresse(1), mAppareils.Adresse)
        Try
            Assert.True(Interroge(mAppareils.Adresse))
            Assert.False(Enregistre(muette).AUnNumeroSerie)
            Assert.Equal(Date.MinValue, Enregistre(muette).DernierAcces)
            Dim refuse As Stockage.iMinilide = Enregistre(mAppareils.Adresse(1))
            Assert.False(refuse.CleSoftEstValide)
            Assert.Empty(refuse.GetLesVoies())
        Finally
            Fermer(f)
        End Try
    End Sub

    ' A polling pass copies channels (with their alarm delay), alarms and cycles, then the measures
    ' numbered after the last stored one as the device makes them.
    <Fact>
    Public Sub Interrogation_EnregistreLesMesuresApresLaDerniere()
        Dim f As Form = Ouvrir(mAppareils.Adresse)
        Try
            Assert.True(Interroge(mAppareils.Adresse))
            Dim im As Stockage.iMinilide = Enregistre(mAppareils.Adresse)
            Dim v As Stockage.Voie = CType(im.GetLesVoies()(0), Stockage.Voie)
            Assert.Equal(15, v.AlarmeDelai)
            Assert.True(Attendre(Function() Enregistre(mAppareils.Adresse).GetNumeroDerniereMesure() >= 4))
            Dim derniere As Long = Enregistre(mAppareils.Adresse).GetNumeroDerniereMesure()
            Assert.True(Attendre(Function() Enregistre(mAppareils.Adresse).GetNumeroDerniereMesure() > derniere))
            Assert.True(Stockage.Mesure.GetMesureEgalOuApresNumero(im, v, derniere + 1).Numero > derniere)
            Dim jour As New Date(2026, 12, 14)
            Assert.Equal(2, Stockage.Alarme.GetLesAlarmes(v, jour, jour.AddDays(1), im.TZ).Count)
            Assert.Single(Stockage.Cycle.GetLesCycles(v, jour, jour.AddDays(1), im.TZ))
        Finally
            Fermer(f)
        End Try
    End Sub

    ' A device that asks for a newer iMinilog shows the code's warning and gives no channel.
    <Fact>
    Public Sub Interrogation_VersionPlusRecenteAvertit()
        Dim f As Form = Ouvrir(mAppareils.Adresse(2))
        Try
            Dim d As Form = Dialogue("FRMMessageBox")
            Assert.Contains("99.0", CStr(d.GetType().GetProperty("Message").GetValue(d)))
            Assert.Empty(Enregistre(mAppareils.Adresse(2)).GetLesVoies())
        Finally
            Fermer(f)
        End Try
    End Sub

    ' Acknowledging from the menu marks the running alarm on the device.
    <Fact>
    Public Sub Menu_AcquitterMarqueLAlarmeSurLAppareil()
        Dim f As Form = Ouvrir(mAppareils.Adresse)
        Try
            Assert.True(Interroge(mAppareils.Adresse))
            Lancer(f, "iMinilide_Acquitter", True, Menu(Enregistre(mAppareils.Adresse)))
            Dim alarmes = Ralsaro.XMLD.iMinilog.Alarme.GetLesAlarmesAvant(New Appareil(mAppareils.Adresse, 2))
            Assert.Equal(2, alarmes.Count)
            Assert.All(alarmes, Sub(a) Assert.True(a.AEteAcquittee))
        Finally
            Fermer(f)
        End Try
    End Sub

    ' Forcing the download of a period stores that period's measures: the download thread that the
    ' menu item starts once FRMChoixPeriode is validated, here without its progress window.
    <Fact>
    Public Sub ForcerLeTelechargement_EnregistreLaPeriode()
        Dim f As Form = Ouvrir()
        Try
            Dim appareil As New Appareil(mAppareils.Adresse, 2)
            Dim im As New Stockage.iMinilide()
            im.CopieDepuis(appareil)
            im.Adresse = mAppareils.Adresse
            im.Enregistrer()
            Dim lue As New Stockage.Voie(im)
            lue.CopieDepuis(appareil.GetLesVoies()(0))
            Stockage.Voie.EnregistrerLesVoies(New List(Of Stockage.Voie) From {lue})
            Dim v As Stockage.Voie = CType(im.GetLesVoies()(0), Stockage.Voie)
            Dim jour As New Date(2026, 12, 14)
            f.GetType().GetMethod("ThreadTelechargerMesures", TOUS).Invoke(f, {New Object() {im, jour, jour}})
            Assert.Equal(3L, Stockage.Mesure.GetMesureEgalOuApresNumero(im, v, 3).Numero)
        Finally
            Fermer(f)
        End Try
    End Sub

    ' The menu's "consult measures" asks, through FRMChoixPeriodeMesure, for the graph of the
    ' device's displayed channels (the main window opens it as a tab).
    <Fact>
    Public Sub Menu_ConsulterLesMesuresDemandeLeGraph()
        Dim f As Form = Ouvrir(mAppareils.Adresse)
        Try
            Assert.True(Interroge(mAppareils.Adresse))
            Dim demandes As New List(Of EventArgs)
            Dim evenement As EventInfo = f.GetType().GetEvent("DemandeChargementGraph")
            Dim recu As Action(Of Object, EventArgs) = Sub(o, e) demandes.Add(e)
            evenement.AddEventHandler(f, [Delegate].CreateDelegate(evenement.EventHandlerType, recu.Target, recu.Method))
            Lancer(f, "iMinilide_ConsulterLesMesures", False, Menu(Enregistre(mAppareils.Adresse)))
            Cliquer(Dialogue("FRMChoixPeriodeMesure"), "BTNOk")
            Assert.True(Attendre(Function() demandes.Count = 2))
            Assert.Equal({"Chambre froide", "Porte"}, demandes.Select(Function(e) CStr(CallByName(e, "LesVoies", CallType.Get)(0).Nom)))
        Finally
            Fermer(f)
        End Try
    End Sub

    ' The show/hide button takes the channel rows out of the list and brings them back.
    <Fact>
    Public Sub AfficherMasquerLesVoies()
        Dim f As Form = Ouvrir(mAppareils.Adresse)
        Try
            Assert.True(Interroge(mAppareils.Adresse))
            Assert.True(Attendre(Function() Lignes(f).Count = 3))
            Cliquer(f, "BTNAfficherMasquerVoies")
            Assert.Single(Lignes(f))
            Cliquer(f, "BTNAfficherMasquerVoies")
            Assert.Equal(3, Lignes(f).Count)
        Finally
            Fermer(f)
        End Try
    End Sub

    ' The search window (its thread sends the UDP search) lists the stand-in; ticked and
    ' validated, it is stored with the address found.
    <Fact>
    Public Sub Rechercher_AjouteLAppareilCoche()
        If Not mAppareils.Simules.UdpActif Then Return
        Dim f As Form = Ouvrir()
        Try
            Lancer(f, "BTNRechercheriMinilides_Click", False, Nothing, EventArgs.Empty)
            Dim d As Form = Dialogue("FRMRechercheIMinilides")
            Dim lv As ListView = Controle(Of ListView)(d, "LVIMinilides")
            Assert.True(Attendre(Function() CBool(d.Invoke(New Func(Of Boolean)(Function() lv.Items.Cast(Of ListViewItem).Any(Function(l) l.Text = "1080290115"))))))
            d.Invoke(Sub() lv.Items.Cast(Of ListViewItem).First(Function(l) l.Text = "1080290115").Checked = True)
            Cliquer(d, "BTNValider")
            Assert.True(Attendre(Function() Enregistre("127.0.0.1").NumeroSerie = 1080290115L))
        Finally
            Fermer(f)
        End Try
    End Sub

    ' From the search window, "Paramétrer" (FRMParametreIMinilide) sends the name typed to the
    ' device (the 0x03 datagram).
    <Fact>
    Public Sub Rechercher_ParametrerEnvoieLeNom()
        If Not mAppareils.Simules.UdpActif Then Return
        Dim f As Form = Ouvrir()
        Try
            Lancer(f, "BTNRechercheriMinilides_Click", False, Nothing, EventArgs.Empty)
            Dim d As Form = Dialogue("FRMRechercheIMinilides")
            Dim lv As ListView = Controle(Of ListView)(d, "LVIMinilides")
            Dim trouve As Func(Of ListViewItem) = Function() CType(d.Invoke(New Func(Of ListViewItem)(Function() lv.Items.Cast(Of ListViewItem).FirstOrDefault(Function(l) l.Text = "1080290315"))), ListViewItem)
            Assert.True(Attendre(Function() trouve() IsNot Nothing))
            d.Invoke(Sub() trouve().Selected = True)
            d.BeginInvoke(New Action(AddressOf Controle(Of Button)(d, "BTNParametrer").PerformClick))
            Dim p As Form = Dialogue("FRMParametreIMinilide")
            p.Invoke(Sub()
                         Controle(Of TextBox)(p, "TXTNom1").Text = "Cave 2"
                         Controle(Of TextBox)(p, "TXTNom2").Text = "Nord"
                     End Sub)
            Cliquer(p, "BTNValider")
            ' The name's two lines go with a line break between them.
            Assert.True(Attendre(Function() New Appareil(mAppareils.Adresse(2), 2).Nom = "Cave 2" & vbCrLf & "Nord"))
        Finally
            Fermer(f)
        End Try
    End Sub

    ' FRMPageWeb opens on the device's page (Mono has no engine to show it) and its "external
    ' browser" button hands the page's address to the system's opener (here a script on PATH).
    <Fact>
    Public Sub PageWeb_NavigateurExterneRecoitLAdresse()
        Using ouvreur As New Ouvreur("xdg-open")
            Dim im As New Stockage.iMinilide()
            im.Adresse = mAppareils.Adresse
            Dim type As Type = Programme.GetType("iMinilog.FRMPageWeb")
            FilDesFenetres().Invoke(Sub()
                                        Dim f As Form = CType(Activator.CreateInstance(type, im, [Enum].ToObject(type.GetNestedType("ePage"), 1), Nothing), Form)
                                        f.Show()
                                        Controle(Of Button)(f, "BTNOuvrirNavigateurExterne").PerformClick()
                                        f.Close()
                                    End Sub)
            Assert.Equal("http://" & mAppareils.Adresse & "/?configuration_iminilide", ouvreur.Recu())
        End Using
    End Sub

End Class
