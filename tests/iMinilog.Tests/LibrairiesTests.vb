Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports Ralsaro.Com.Net
Imports Ralsaro.Com.XMLD

' The public classes of the libraries that no window reaches, each called as a caller would.
Public Class LibrairiesTests

    ''' <summary>
    ''' Binding to port 0 on loopback lets the system pick a free port. The socket is disposed on
    ''' return, so the port is released again for the server under test to bind. The stream/TCP or
    ''' datagram/UDP pair chosen by the caller must match the server that will use the port.
    ''' </summary>
    Private Shared Function PortLibre(type As SocketType, protocole As ProtocolType) As Integer
        Using s As New Socket(AddressFamily.InterNetwork, type, protocole)
            s.Bind(New IPEndPoint(IPAddress.Loopback, 0))
            Return CType(s.LocalEndPoint, IPEndPoint).Port
        End Using
    End Function

    ' RalsaroComNet: the server hands each client to its callback, which echoes up to the end byte 0.
    <Fact>
    Public Sub ServeurTCP_EchangeAvecConnexionTCP()
        ' The port comes from the helper just above, so two test runs never clash on a fixed
        ' number.
        Dim port = PortLibre(SocketType.Stream, ProtocolType.Tcp)
        ' The callback receives each accepted connection. It sends back whatever Recevoir returns
        ' for end byte 0, so the client must finish its message with a 0 to get an answer.
        Dim serveur As New ServeurTCP(port, Sub(ct) ct.Envoyer(ct.Recevoir(0, 5000)))
        Try
            ' The client is a separate object from the server. EstConnecte is expected to follow
            ' SeConnecter and SeDeconnecter.
            Dim client As New ConnexionTCP()
            client.SeConnecter("127.0.0.1", port)
            Assert.True(client.EstConnecte)
            ' The trailing 0 is the end byte the server's callback waits for. Without it, the echo
            ' would only come once Recevoir gives up.
            client.Envoyer(New Byte() {1, 2, 3, 0})
            ' The four bytes come back unchanged, terminating zero included, so RecevoirNbOctet is
            ' asked for exactly four.
            Assert.Equal(New Byte() {1, 2, 3, 0}, client.RecevoirNbOctet(4, 5000))
            client.SeDeconnecter()
            Assert.False(client.EstConnecte)
        Finally
            ' This runs even when an assertion fails, so the server stops and the port does not
            ' stay bound for later tests.
            serveur.StopperServeur()
        End Try
    End Sub

    ''' <summary>
    ''' The server's callback runs on another thread, so the test waits on an event rather than
    ''' reading the results straight after sending.
    ''' </summary>
    <Fact>
    Public Sub ServeurUDP_RecoitUnDatagramme()
        Dim port = PortLibre(SocketType.Dgram, ProtocolType.Udp)
        Dim recu As Byte() = Nothing
        Dim expediteur As IPEndPoint = Nothing
        ' Created unsignalled. The callback sets it only after writing both captured variables, so
        ' reading them after WaitOne sees the values from the callback.
        Dim arrive As New ManualResetEvent(False)
        ' The callback receives a state object and the datagram bytes. The state's e field carries
        ' the endpoint the datagram came from.
        Dim serveur As New ServeurUDP(port, Sub(etat, data)
                                                recu = data
                                                expediteur = etat.e
                                                arrive.Set()
                                            End Sub)
        ' The sender binds to loopback with a system-chosen port. Its LocalEndPoint is then a
        ' concrete address and port that can be compared with what the server reports.
        Using envoi As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            envoi.Send(New Byte() {7, 8, 9}, 3, "127.0.0.1", port)
            ' WaitOne returns False if nothing arrives within 5000 ms, which fails the test
            ' instead of hanging it.
            Assert.True(arrive.WaitOne(5000))
            ' The callback is handed the sender, to which an answer goes.
            Assert.Equal(envoi.Client.LocalEndPoint, expediteur)
        End Using
        ' Checked after the sender is disposed. This is safe because recu was written before the
        ' event was set.
        Assert.Equal(New Byte() {7, 8, 9}, recu)
    End Sub

    ' RalsaroComXMLD: "1" and "-1" read as True, "0" as False, whether a failure throws or not;
    ' other text throws.
    <Fact>
    Public Sub XMLDConversion_StringToBoolean()
        ' Each case is run twice: once with failures returned as False, once with failures thrown.
        For Each exception_si_echec In {False, True}
            Dim resultat As Boolean = False
            ' The return value tells whether the text parsed; the Boolean itself comes back
            ' through the ByRef argument.
            Assert.True(XMLDConversion.StringToBoolean("1", resultat, exception_si_echec))
            Assert.True(resultat)
            ' Only the converted value is checked here; the return value for "-1" is not asserted.
            XMLDConversion.StringToBoolean("-1", resultat, exception_si_echec)
            Assert.True(resultat)
            Assert.True(XMLDConversion.StringToBoolean("0", resultat, exception_si_echec))
            Assert.False(resultat)
        Next
        ' The False literal is passed where the ByRef result goes, so any write lands in a
        ' temporary. xUnit's Throws(Of Exception) needs the thrown type to be exactly Exception,
        ' not a subclass.
        Assert.Throws(Of Exception)(Function() XMLDConversion.StringToBoolean("oui", False, True))
    End Sub

    <Fact>
    Public Sub Connexion_AdressesEtMasques()
        Assert.True(Connexion.AdresseIPValide("192.168.1.20"))
        Assert.True(Connexion.AdresseIPValide("0.0.0.0"))
        ' The rejected set covers empty text, three parts, an octet of 256, an empty part,
        ' letters, five parts and a leading space. The second Assert argument names the failing
        ' string in the report.
        For Each mauvaise In {"", "192.168.1", "192.168.1.256", "192.168..1", "a.b.c.d", "1.2.3.4.5", " 1.2.3.4"}
            Assert.False(Connexion.AdresseIPValide(mauvaise), mauvaise)
        Next
        Assert.True(Connexion.AdresseReseauValide("255.255.255.0"))
        Assert.True(Connexion.AdresseReseauValide("255.255.240.0"))
        For Each mauvais In {"255.0.255.0", "255.255.255.1", "255.255.256.0"}
            Assert.False(Connexion.AdresseReseauValide(mauvais), mauvais)
        Next
    End Sub

    ' A local XMLD server: every request gets the version reply; returns its URL.
    Private Shared Function ServeurVersion(designation As String) As String
        ' HttpListener prefixes must end with "/", which the URL provides. The port is again a
        ' free one picked by the helper.
        Dim url = "http://127.0.0.1:" & PortLibre(SocketType.Stream, ProtocolType.Tcp) & "/"
        Dim http As New HttpListener()
        http.Prefixes.Add(url)
        http.Start()
        ' The background thread does not keep the test process alive. GetContext blocks until a
        ' request arrives, so the loop answers requests one at a time for as long as the listener
        ' runs.
        Dim t As New Thread(Sub()
                                While http.IsListening
                                    Dim ctx = http.GetContext()
                                    ' Every request gets the same body, whatever its path. The V,
                                    ' N and D cells are read back by TesterConnexion as Version,
                                    ' NomVersion and DesignationClient, as the asserts below show.
                                    Dim corps = Text.Encoding.UTF8.GetBytes("<XMLD version=""1"" contenu=""version_logiciel""><L><C n=""V"">3</C><C n=""N"">3.0</C><C n=""D"">" & designation & "</C></L></XMLD>")
                                    ctx.Response.ContentType = "text/xml"
                                    ctx.Response.OutputStream.Write(corps, 0, corps.Length)
                                    ctx.Response.Close()
                                End While
                            End Sub) With {.IsBackground = True}
        t.Start()
        Return url
    End Function

    ' RalsaroComXMLD: the server list kept in the general preferences, and the version test of a server.
    <Fact>
    Public Sub ServeursXMLD_SauvesEtRelusEtTesterConnexion()
        ' The stored text is kept so the Finally can put the user's server list back; setting
        ' LesServeursXMLD writes into the general preferences.
        Dim avant = Ralsaro.Sys.Preference.GetPreferenceGenerale("Les Serveurs XMLD")
        Try
            ' The second server has no TimeoutS, to check the value it gets when read back.
            Parametres.LesServeursXMLD = New List(Of ServeurXMLD) From {
                New ServeurXMLD With {.NomSite = "Site, nord", .URL = "http://127.0.0.1:1/", .TimeoutS = 12},
                New ServeurXMLD With {.NomSite = "Sud", .URL = "http://127.0.0.1:2/"}}
            ' Reading the property again goes through the stored preference rather than the list
            ' just assigned.
            Dim relus = Parametres.LesServeursXMLD
            ' The comma in "Site, nord" comes back as a space, giving two spaces. Site names
            ' therefore cannot keep a comma through saving.
            Assert.Equal({"Site  nord", "Sud"}, relus.Select(Function(s) s.NomSite))
            ' URLXMLD is the stored URL with "xmld/" appended.
            Assert.Equal("http://127.0.0.1:1/xmld/", relus(0).URLXMLD)
            ' The server saved without a timeout reads back with 10.
            Assert.Equal({12, 10}, relus.Select(Function(s) s.TimeoutS))
        Finally
            Ralsaro.Sys.Preference.SetPreferenceGenerale("Les Serveurs XMLD", avant)
        End Try
        ' The local server answers any path, so the "xmld/" suffix that real servers use can be
        ' added here.
        Dim v = XMLDCom.TesterConnexion(ServeurVersion("Client") & "xmld/")
        Assert.Equal(3, v.Version)
        Assert.Equal("3.0", v.NomVersion)
        Assert.Equal("Client", v.DesignationClient)
    End Sub

    ''' <summary>
    ''' Find searches the whole control tree. Single throws when no control or several share the
    ''' name, so a renamed control fails the test at once.
    ''' </summary>
    Private Shared Function Controle(Of T As Control)(parent As Control, nom As String) As T
        Return CType(parent.Controls.Find(nom, True).Single(), T)
    End Function

    ' Closes every open window after 10 s, so a message box on a failure ends the test instead of
    ' blocking it.
    Private Shared Function Gardien() As IDisposable
        ' A Windows Forms timer ticks on the UI thread, only while a message loop runs, which is
        ' exactly when a modal window could be waiting.
        Dim t As New Windows.Forms.Timer() With {.Interval = 10000}
        AddHandler t.Tick, Sub()
                               ' ToList copies the open forms first, because closing a form
                               ' changes Application.OpenForms during the loop.
                               For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        ' The timer is returned as IDisposable, so the Using that holds it stops and disposes it
        ' when the test ends.
        Return t
    End Function

    ' The dialog keeps a site added to its list (shown by "Plus..."), tests the typed URL and connects on Valider.
    <Fact>
    Public Sub FRMServeurXMLD_AjouteEtValide()
        ' Both the stored list and the current choice are saved, because validating the dialog
        ' changes both.
        Dim avant = Ralsaro.Sys.Preference.GetPreferenceGenerale("Les Serveurs XMLD")
        Dim choisi = XMLDCom.GetServeurXMLDChoisi()
        ' The designation given to the local server is what the dialog later keeps as the site
        ' name.
        Dim url = ServeurVersion("Entrepôt")
        Try
            Using garde = Gardien(), f As New FRMServeurXMLD()
                f.Show()
                ' The URL is typed without its final slash. The stored list keeps it as typed,
                ' while the chosen server's URL ends with the slash.
                Controle(Of TextBox)(f, "TXTURL").Text = url.TrimEnd("/"c)
                Controle(Of TextBox)(f, "TXTTimeOut").Text = "5"
                Controle(Of Button)(f, "BTNPlusMoins").PerformClick()
                Controle(Of Button)(f, "BTNAjouterSite").PerformClick()
                ' Valider queries the typed URL, here the local server, before closing with OK.
                Controle(Of Button)(f, "BTNValider").PerformClick()
                Assert.Equal(DialogResult.OK, f.Resultat)
            End Using
            Assert.Equal("Entrepôt", XMLDCom.GetServeurXMLDChoisi().NomSite)
            Assert.Equal(url, XMLDCom.GetServeurXMLDChoisi().URL)
            ' The list holds exactly one site, the one added through BTNAjouterSite.
            Assert.Equal(url.TrimEnd("/"c), Parametres.LesServeursXMLD.Single().URL)
        Finally
            Ralsaro.Sys.Preference.SetPreferenceGenerale("Les Serveurs XMLD", avant)
            ' Reconnecting to the previously chosen server leaves the program's connection as it
            ' was before the test.
            XMLDCom.ConnexionXMLD(choisi)
        End Try
    End Sub

    ' RalsaroControles: the message box answers with the button clicked; its details repeat the message.
    <Fact>
    Public Sub FRMMessageBox_RendLeBoutonClique()
        ' The last argument is the details text. YesNoCancel gives three buttons in the flow
        ' panel.
        Using garde = Gardien(), f As New Ralsaro.Controles.FRMMessageBox("Titre", "Supprimer ?", Ralsaro.Controles.FRMMessageBox.eIcone.Question, MessageBoxButtons.YesNoCancel, "3 appareils")
            Dim details As String = Nothing
            ' The work is done in Shown because ShowDialog blocks until the box closes. Shown runs
            ' inside its modal loop, after the controls exist.
            AddHandler f.Shown, Sub()
                                    ' ChangerEtat is called before the details box is read.
                                    f.ChangerEtat()
                                    details = Controle(Of TextBox)(f, "TXTDetails").Text
                                    ' Index 1 is the second of the Yes, No, Cancel buttons, so
                                    ' ShowDialog is expected to return No.
                                    CType(Controle(Of FlowLayoutPanel)(f, "FLPButtons").Controls(1), Button).PerformClick()
                                End Sub
            Assert.Equal(DialogResult.No, f.ShowDialog())
            Assert.Equal("Titre", f.Text)
            ' The details hold the message, a CRLF, then the details argument.
            Assert.Equal("Supprimer ?" & vbCrLf & "3 appareils", details)
        End Using
    End Sub

    ' FRMValeurs shows one UCValeur per element, each edited in its own kind of box.
    <Fact>
    Public Sub FRMValeurs_UCValeur_Modifies()
        ' Each AjouterElement takes a key, a label and a value. The value's type decides the
        ' editor: the string and integer both use TXTChaineEntier, the Boolean a check box.
        Using garde = Gardien(), f As New Ralsaro.Controles.FRMValeurs("Réglages")
            f.AjouterElement("NOM", "Nom", "Cuisine")
            f.AjouterElement("ACTIF", "Actif", True)
            f.AjouterElement("DELAI", "Délai", 15)
            Dim montre As String = Nothing
            AddHandler f.Shown, Sub()
                                    ' OfType keeps the UCValeur rows in the order the elements
                                    ' were added, so the indexes match the three AjouterElement
                                    ' calls.
                                    Dim lignes = Controle(Of FlowLayoutPanel)(f, "FLPGeneral").Controls.OfType(Of Ralsaro.Controles.UCValeur)().ToList()
                                    montre = Controle(Of TextBox)(lignes(0), "TXTChaineEntier").Text
                                    Controle(Of TextBox)(lignes(0), "TXTChaineEntier").Text = "Réserve"
                                    Controle(Of CheckBox)(lignes(1), "CBBooleen").Checked = False
                                    Controle(Of TextBox)(lignes(2), "TXTChaineEntier").Text = "30"
                                    ' Painting the form before validating makes the edited rows go
                                    ' through their drawing code too.
                                    Dessiner(f)
                                    Controle(Of Button)(f, "BTNValider").PerformClick()
                                End Sub
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal("Cuisine", montre)
            ' Each value comes back with its own type: text, Boolean, and 30 as a whole number
            ' rather than a string.
            Assert.Equal({"Réserve", False, 30}, f.LesElements.Select(Function(e) e.Valeur))
        End Using
        ' A wrong value, here a negative whole number, keeps the dialog open and every element as it was.
        Dim messages As New List(Of Integer)
        Using garde = Repondre(messages), f As New Ralsaro.Controles.FRMValeurs("Réglages")
            f.AjouterElement("DELAI", "Délai", 15)
            f.AjouterElement("PAS", "Pas", 5)
            AddHandler f.Shown, Sub()
                                    Dim lignes = Controle(Of FlowLayoutPanel)(f, "FLPGeneral").Controls.OfType(Of Ralsaro.Controles.UCValeur)().ToList()
                                    Controle(Of TextBox)(lignes(0), "TXTChaineEntier").Text = "30"
                                    Controle(Of TextBox)(lignes(1), "TXTChaineEntier").Text = "-5"
                                    Controle(Of Button)(f, "BTNValider").PerformClick()
                                    ' The refused Valider leaves the dialog open, so it is closed
                                    ' here for ShowDialog to return.
                                    f.Close()
                                End Sub
            Assert.NotEqual(DialogResult.OK, f.ShowDialog())
            ' Exactly one message is expected for the refused validation.
            Assert.Single(messages)
            Assert.Equal({15, 5}, f.LesElements.Select(Function(e) e.Valeur))
        End Using
    End Sub

    ' The loading step shows its progress, then "terminé".
    <Fact>
    Public Sub UCDetailChargement_AvancementPuisTermine()
        ' A size is given because the control is never placed on a form.
        Using uc As New Ralsaro.Controles.UCDetailChargement() With {.Size = New Drawing.Size(300, 30)}
            uc.Description = "Mesures"
            ' The percentage label shows the number followed by " %".
            uc.Avancement = 40
            Assert.Equal("40 %", Controle(Of Label)(uc, "LBLPourcentage").Text)
            uc.EstTermine = True
            Assert.Equal("terminé", Controle(Of Label)(uc, "LBLPourcentage").Text)
            Assert.Equal("Mesures", Controle(Of Label)(uc, "LBLDescription").Text)
            ' Drawing to a bitmap runs the paint code with both labels set.
            Using b As New Drawing.Bitmap(300, 30)
                uc.DrawToBitmap(b, New Drawing.Rectangle(0, 0, 300, 30))
            End Using
        End Using
    End Sub

    ' RalsaroControlesGraph: a chart with one curve over a day, shown in the given form.
    Private Shared ReadOnly JOUR As New Date(2024, 3, 12)

    ''' <summary>
    ''' Builds 25 hourly points from midnight to the next midnight, valued h Mod 5, so they cycle 0,
    ''' 1, 2, 3, 4; for example, hour 7 gives 2. The time scale is then set to the whole day, and
    ''' the chart is added to the given form.
    ''' </summary>
    Private Shared Function Graphique(f As Form) As Ralsaro.Controles.Graph.SelviLin
        Dim g As New Ralsaro.Controles.Graph.SelviLin() With {.Size = New Drawing.Size(400, 200)}
        Dim courbe As New Ralsaro.Controles.Graph.LGCourbe()
        For h = 0 To 24
            courbe.AjouterLGPoint(New Ralsaro.Controles.Graph.LGPoint(JOUR.AddHours(h), CSng(h Mod 5), True))
        Next
        g.Ajouter_Courbe(courbe, "Voie 1", Drawing.Color.Blue, 1, 1, "Cuisine", Ralsaro.Controles.Graph.SelviLin.e_Type_Courbe.aucune, JOUR, JOUR.AddDays(1))
        g.Definir_Echelle_X(JOUR, JOUR.AddDays(1))
        f.Controls.Add(g)
        Return g
    End Function

    ''' <summary>
    ''' Renders the control into a throwaway bitmap so its painting code runs; the image itself is
    ''' discarded.
    ''' </summary>
    Private Shared Sub Dessiner(c As Control)
        Using b As New Drawing.Bitmap(c.Width, c.Height)
            c.DrawToBitmap(b, New Drawing.Rectangle(0, 0, c.Width, c.Height))
        End Using
    End Sub

    ' The thin toolbar zooms the first chart in time; the second one follows its scale.
    <Fact>
    Public Sub SelviLinControleMince_ZoomeEtSynchronise()
        ' Both charts start with the same one-day scale, so equal bounds after the zoom show that
        ' g2 followed g1.
        Using f As New Form() With {.Size = New Drawing.Size(500, 700)}
            Dim g1 = Graphique(f), g2 = Graphique(f)
            Dim barre As New Ralsaro.Controles.Graph.SelviLinControleMince() With {.Dock = DockStyle.Top}
            f.Controls.Add(barre)
            barre.AjouterGraphique(g1)
            barre.AjouterGraphique(g2)
            f.Show()
            ' A single zoom-in click must narrow g1's time window below a day.
            Controle(Of Button)(barre, "BTNZoomDateHeurePlus").PerformClick()
            Assert.True(g1.X_Max - g1.X_Min < TimeSpan.FromDays(1))
            Assert.Equal(g1.X_Min, g2.X_Min)
            Assert.Equal(g1.X_Max, g2.X_Max)
            Dessiner(barre)
        End Using
    End Sub

    ' The full toolbar lists its charts and shows or hides their legend.
    <Fact>
    Public Sub SelviLinControleComplet_ListeEtLegende()
        ' Unlike the thin toolbar test, the form is shown before the charts are attached.
        Using f As New Form() With {.Size = New Drawing.Size(900, 700)}
            Dim g1 = Graphique(f), g2 = Graphique(f)
            Dim barre As New Ralsaro.Controles.Graph.SelviLinControleComplet() With {.Dock = DockStyle.Top}
            f.Controls.Add(barre)
            f.Show()
            barre.AjouterGraphique(g1)
            barre.AjouterGraphique(g2)
            ' The combo box holds one more entry than the two charts added.
            Assert.Equal(3, Controle(Of ComboBox)(barre, "CBGraph").Items.Count)
            ' The legend state is flipped from g1's current value, so the check holds whatever the
            ' default is.
            barre.AfficherLegende = Not g1.Affichage_Legende
            Assert.Equal(barre.AfficherLegende, g1.Affichage_Legende)
            Assert.Equal(barre.AfficherLegende, g2.Affichage_Legende)
            ' The zoom reaches g2 as well, not just the first chart.
            Controle(Of Button)(barre, "BTNZoomDateHeurePlus").PerformClick()
            Assert.True(g2.X_Max - g2.X_Min < TimeSpan.FromDays(1))
            Dessiner(barre)
        End Using
    End Sub

    ' A clone has the same scales and curves in lists of its own.
    <Fact>
    Public Sub SelviLin_Clone()
        Using f As New Form()
            Dim g = Graphique(f)
            ' Clone returns an Object, hence the cast back to the chart type.
            Dim c = CType(g.Clone(), Ralsaro.Controles.Graph.SelviLin)
            Assert.Equal(g.X_Min, c.X_Min)
            Assert.Equal(g.X_Max, c.X_Max)
            Assert.Equal(1, c.Les_Courbes.Count)
            ' Adding a curve to the clone must leave the original at one curve, so the curve lists
            ' are not shared.
            c.Ajouter_Courbe(New Ralsaro.Controles.Graph.LGCourbe(), "Voie 2", Drawing.Color.Red, 2, 1, "Cuisine", Ralsaro.Controles.Graph.SelviLin.e_Type_Courbe.aucune, JOUR, JOUR.AddDays(1))
            Assert.Equal(1, g.Les_Courbes.Count)
            ' The clone's size is set before drawing; a Bitmap with zero width or height throws.
            c.Size = g.Size
            Dessiner(c)
        End Using
    End Sub

    ' The time marker dialog proposes the start line plus 2 hours.
    <Fact>
    Public Sub dlgAjoutLigneMarqueurTemps_DeuxHeuresApres()
        Using f As New Form()
            ' The chart is passed to the line's constructor. The start is a vertical line at
            ' 14:30.
            Dim depart As New Ralsaro.Controles.Graph.LGLigne(Graphique(f)) With {.Orientation = Ralsaro.Controles.Graph.LGLigne.e_Orientation.Verticale, .DateHeure = JOUR.AddHours(14.5)}
            Using d As New Ralsaro.Controles.Graph.dlgAjoutLigneMarqueurTemps(depart)
                d.Show()
                Controle(Of Button)(d, "BTNValider").PerformClick()
                Assert.Equal(DialogResult.OK, d.Resultat)
                ' The arrival proposed without any edit is the start plus 2 hours, 16:30.
                Assert.Equal(JOUR.AddHours(16.5), d.Ligne_Arrivee.DateHeure)
                ' Validating must not move the start line.
                Assert.Equal(JOUR.AddHours(14.5), depart.DateHeure)
            End Using
            ' The date and time given at 23:00 are those of the next day, 01:00.
            depart.DateHeure = JOUR.AddHours(23)
            Using d As New Ralsaro.Controles.Graph.dlgAjoutLigneMarqueurTemps(depart)
                d.Show()
                ' Index 1 is the second tab page; validation from it must also give start plus 2
                ' hours, 23 + 2 = 25 hours after JOUR.
                Controle(Of TabControl)(d, "TCPrincipal").SelectedIndex = 1
                Controle(Of Button)(d, "BTNValider").PerformClick()
                Assert.Equal(JOUR.AddHours(25), d.Ligne_Arrivee.DateHeure)
            End Using
        End Using
    End Sub

    ' RalsaroControlesPlanDeMasse: the first site plan, with one station and one sensor on it, as the program's older plan
    ' windows fill it. A click on a station zooms on it.
    Private Class PlanCliquable
        Inherits Ralsaro.Controles.PlanDeMasse.LidePlan
        ''' <summary>
        ''' OnMouseDown is protected, so the subclass exposes it. The arguments are one left click
        ''' at x, y, with wheel delta 0.
        ''' </summary>
        Public Sub Cliquer(x As Integer, y As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Sub
    End Class

    ''' <summary>
    ''' Samples every second pixel in each direction, a quarter of them, so an area under 2 pixels
    ''' wide can be missed. Colours are compared as ARGB integers.
    ''' </summary>
    Private Shared Function Couleurs(c As Control) As HashSet(Of Integer)
        Dim l As New HashSet(Of Integer)
        Using b As New Drawing.Bitmap(c.Width, c.Height)
            c.DrawToBitmap(b, New Drawing.Rectangle(0, 0, c.Width, c.Height))
            For x = 0 To b.Width - 1 Step 2
                For y = 0 To b.Height - 1 Step 2
                    l.Add(b.GetPixel(x, y).ToArgb())
                Next
            Next
        End Using
        Return l
    End Function

    <Fact>
    Public Sub LidePlan_PostesEtCapteursDessinesEtZoomSurUnPoste()
        ' Preferences are initialised under a test-only name before the plan is built.
        Ralsaro.Sys.Preference.Init("iMinilogTests")
        Using f As New Form() With {.ClientSize = New Drawing.Size(200, 200)}
            ' The plan's own size is 100 × 100 while the control fills the 200 × 200 client area.
            Dim lp As New PlanCliquable() With {.Dock = DockStyle.Fill, .Taille = New Drawing.Size(100, 100)}
            lp.LesPMPostes.Add(New Ralsaro.Controles.PlanDeMasse.PMPoste With {.NumPoste = 1, .Titre = "Cuisine", .Position = New Drawing.Point(10, 10),
                                                                               .Taille = New Drawing.Size(40, 40), .CouleurFond = Drawing.Color.Yellow, .AfficherTitre = True})
            lp.LesPMCapteurs.Add(New Ralsaro.Controles.PlanDeMasse.PMCapteur With {.NumCapteur = 3, .NumPoste = 1, .Titre = "Frigo", .Position = New Drawing.Point(50, 50),
                                                                                   .Taille = New Drawing.Size(40, 40), .CouleurFond = Drawing.Color.Red, .ValeurCouranteStr = "4.2", .Unite = "°C"})
            f.Controls.Add(lp)
            f.Show()
            Dim vues = Couleurs(lp)
            Assert.Contains(Drawing.Color.Yellow.ToArgb(), vues)
            Assert.Contains(Drawing.Color.Red.ToArgb(), vues)
            ' The point 30, 30 lies inside the station at 10, 10 sized 40 × 40.
            lp.Cliquer(30, 30)
            Assert.True(lp.AUneZoneADessiner)
            ' The zoom area is the station grown by 2 on each side: 10 − 2 = 8 and 40 + 4 = 44.
            Assert.Equal(New Drawing.Rectangle(8, 8, 44, 44), lp.ZoneADessiner)
            lp.RevenirZoomNormal()
            Assert.False(lp.AUneZoneADessiner)
            ' With the plan greyed, the station's yellow background no longer appears.
            lp.DoitGriserPlan = True
            Assert.DoesNotContain(Drawing.Color.Yellow.ToArgb(), Couleurs(lp))
        End Using
    End Sub

    ' The thin plan toolbar hands each button on as its event.
    <Fact>
    Public Sub LidePlanControleMince_Evenements()
        Using f As New Form()
            Dim barre As New Ralsaro.Controles.PlanDeMasse.LidePlanControleMince()
            f.Controls.Add(barre)
            f.Show()
            Dim recus As New List(Of String)
            ' The events are raised synchronously by the clicks, so the list order is the click
            ' order.
            AddHandler barre.Monde, Sub() recus.Add("monde")
            AddHandler barre.DeplamentGauche, Sub() recus.Add("gauche")
            Controle(Of Button)(barre, "BTNMonde").PerformClick()
            Controle(Of Button)(barre, "BTNDeplGauche").PerformClick()
            Assert.Equal({"monde", "gauche"}, recus)
            Dessiner(barre)
        End Using
    End Sub

    ' The plan panel shows the alarms in progress and acknowledges both levels through its dialog.
    <Fact>
    Public Sub LidePlanControleSimple_AlarmesEtAcquittement()
        Using garde = Gardien(), f As New Form() With {.ClientSize = New Drawing.Size(300, 600)}
            Dim panneau As New Ralsaro.Controles.PlanDeMasse.LidePlanControleSimple() With {.Dock = DockStyle.Fill, .peutAcquitterLesAlarmes = True}
            f.Controls.Add(panneau)
            f.Show()
            ' The label below is consistent with 4 × (100 − 25) / 100 = 3 minutes for a 4-minute
            ' period at 25 %.
            panneau.setPeriodeAcquisition(4)
            panneau.setPourcentage(25)
            Assert.Equal("25% (3min)", Controle(Of Label)(panneau, "LBLChronoPourc").Text)
            ' The second argument is the level: 0 for alarm A, 1 for alarm B.
            panneau.ajouterAlarmeEnCours(New Ralsaro.Controles.PlanDeMasse.LidePlanControleSimple.AlarmeEnCours("Cuisine", 0))
            panneau.ajouterAlarmeEnCours(New Ralsaro.Controles.PlanDeMasse.LidePlanControleSimple.AlarmeEnCours("Four", 1))
            ' Once alarm A is acknowledged for 10 minutes, the in-progress box shows only alarm B.
            panneau.DefinirAcquittementA(10)
            panneau.MettreAJourAffichageLesAlarmesEnCours()
            Assert.Equal("ALARME B", Controle(Of TextBox)(panneau, "TXTAlarmeEnCours").Text)
            Assert.Equal("Alarme A acquittée (10 min)", Controle(Of TextBox)(panneau, "TXTAcquittement").Text)
            Dessiner(panneau)

            Dim acquits As New List(Of String)
            ' The event hands over the duration, the alarm type and the description.
            AddHandler panneau.Acquitter, Sub(duree, type, texte) acquits.Add(duree & "/" & type & "/" & texte)
            ' Clicking BTNAcquitter opens the acknowledge dialog modally and blocks. This timer,
            ' polling every 100 ms, fills and validates the dialog from inside that modal loop.
            Dim minuteur As New Windows.Forms.Timer() With {.Interval = 100}
            AddHandler minuteur.Tick, Sub()
                                          For Each d In Application.OpenForms.OfType(Of Ralsaro.Controles.PlanDeMasse.FRMEntrerInformationsAcquittement)().ToList()
                                              ' Stopped before filling, so no later tick handles
                                              ' the dialog a second time.
                                              minuteur.Stop()
                                              Controle(Of TextBox)(d, "TXTDureeAcquittement").Text = "8"
                                              Controle(Of TextBox)(d, "TXTDescriptionAcquittement").Text = "Porte ouverte"
                                              Controle(Of Button)(d, "BTNValider").PerformClick()
                                          Next
                                      End Sub
            minuteur.Start()
            Controle(Of Button)(panneau, "BTNAcquitter").PerformClick()
            ' One validation raises Acquitter once per alarm type, 0 then 1, with the same text. 8
            ' is already a multiple of the 4-minute period, so it stays unchanged.
            Assert.Equal({"8/0/Porte ouverte", "8/1/Porte ouverte"}, acquits)
        End Using
    End Sub

    ' The acknowledge dialog returns a duration rounded to the acquisition period, the alarm
    ' allowed and the text.
    <Fact>
    Public Sub FRMEntrerInformationsAcquittement_DureeTypeEtTexte()
        ' The constructor argument 5 is the acquisition period, and only alarm A may be
        ' acknowledged.
        Using garde = Gardien(), d As New Ralsaro.Controles.PlanDeMasse.FRMEntrerInformationsAcquittement(5) With {.PeutAcquitterAlarmeA = True}
            AddHandler d.Shown, Sub()
                                    Controle(Of TextBox)(d, "TXTDureeAcquittement").Text = "12"
                                    Controle(Of TextBox)(d, "TXTDescriptionAcquittement").Text = "Dégivrage"
                                    Controle(Of Button)(d, "BTNValider").PerformClick()
                                End Sub
            Assert.Equal(DialogResult.OK, d.ShowDialog())
            ' 12 minutes typed gives 10: 12 / 5 = 2.4, and 2 × 5 = 10.
            Assert.Equal(10, d.DureeAcquittement)
            Assert.True(d.AcquitterAlarmeA)
            Assert.False(d.AcquitterAlarmeB)
            Assert.Equal("Dégivrage", d.DescriptionAcquittement)
        End Using
    End Sub

    ' The measure box takes the colour of its state.
    <Fact>
    Public Sub UCCaseMesure_CouleurDeLEtat()
        Using f As New Form()
            ' The box starts in alarm, which must paint red.
            Dim cm As New Ralsaro.Controles.PlanDeMasse.UCCaseMesure() With {.Size = New Drawing.Size(200, 160), .Nom = "Frigo", .Mesure = "4.2", .SigleUnite = "°C",
                                                                             .Etat = Ralsaro.Controles.PlanDeMasse.UCCaseMesure.eEtat.EnAlarme}
            f.Controls.Add(cm)
            f.Show()
            Assert.Contains(Drawing.Color.Red.ToArgb(), Couleurs(cm))
            ' Changing Etat after the box is shown must repaint it gold, with no red left.
            cm.Etat = Ralsaro.Controles.PlanDeMasse.UCCaseMesure.eEtat.Acquitte
            Dim apres = Couleurs(cm)
            Assert.Contains(Drawing.Color.Gold.ToArgb(), apres)
            Assert.DoesNotContain(Drawing.Color.Red.ToArgb(), apres)
        End Using
    End Sub

End Class
