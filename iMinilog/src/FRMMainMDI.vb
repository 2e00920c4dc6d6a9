' Main MDI window: it hosts the consultations (graphs, alarm lists, cycle views, web pages,
' findings) as MDI children and shows each one as a button on the TSOnglets strip, whose Tag holds
' the child form. Children are opened from the toolbar and menus, mostly after a channel-choice
' dialog, or from request events raised by the home window and by the alarm, cycle and findings
' windows. Every tabbed child passes through ChargerFenetreEnfant, while the products,
' cycle-parameter, database, licence, version and contact windows open as modal dialogs. Each time
' the active child changes, the print, close and export commands are enabled according to the
' interfaces that child implements. The export and print handlers then call back into those
' interfaces. A language change tears the form down, rebuilds it with InitializeComponent under
' the new UI culture, and reruns the Load sequence.
Imports MigraDocCore.DocumentObjectModel
Imports MigraDoc.RtfRendering
Imports MigraDoc.Rendering
Imports System.IO
Imports System.Web
Imports PdfSharp.Pdf

Public Class FRMMainMDI

    ''' <summary>
    ''' Home window. The Load handler creates it and creates a new one each time Load reruns after a
    ''' language change. ChangerLangue disposes it. It is Nothing until Load has run once, so
    ''' GetFRMAccueil and the licence handler depend on Load having completed.
    ''' </summary>
    Private mFRMAccueil As FRMAccueil

    ''' <summary>
    ''' There is no direct InitializeComponent call here. ChangerLangue runs it after setting the UI
    ''' culture, so the designer's resource texts load in the chosen language. avec_load is False
    ''' because the Load event fires on its own when the form is first shown.
    ''' </summary>
    Public Sub New()
        Me.ChangerLangue(iMinilog.GetCultureInfo, False)
        ' A failure in font installation or graph initialisation is dropped without a message, so
        ' startup goes on.
        Try
            'init des preferences - stockées dans l'appdata de l'utilisateur
            ' The reports' fonts (README, "Reports") for every path that lays a document out, printing too.
            MigraDoc.Rendering.FontResolution.Install()
            Ralsaro.Controles.Graph.Graph.Init("iMinilog")
        Catch ex As Exception

        End Try
        ' Preference initialisation has its own Try, so a failure in the block above does not skip
        ' it, and a failure here does not undo the block above.
        Try
            'init des preferences - stockées dans l'appdata de l'utilisateur
            Ralsaro.Sys.Preference.Init("iMinilog")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Nonempty text gets the current date and time in front, and its line breaks are turned into
    ''' spaces so the label stays on one line. For example, "A" &amp; NewLine &amp; "B" becomes
    ''' "&lt;date time&gt; A B". Empty text becomes a single space, which TSSLPrincipal_Click trims
    ''' to nothing, so clicking then shows no message.
    ''' </summary>
    Public Sub SetTSSLPrincipale(texte As String)
        If texte.Length > 0 Then
            texte = Constantes.DateHeureActuelleToString() & " " & texte.Replace(Environment.NewLine, " ")
        Else
            texte = " "
        End If
        Me.TSSLPrincipal.Text = texte
        ' DoEvents lets the label repaint while a caller such as Load keeps the UI thread busy
        ' between steps. It also lets other queued events run in the middle of that caller.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Exposes the home window field. It returns Nothing before the first Load and a new instance
    ''' after each language change.
    ''' </summary>
    Friend Function GetFRMAccueil() As FRMAccueil
        Return Me.mFRMAccueil
    End Function


    ''' <summary>
    ''' The window title and the About menu item both carry Constantes.VersionProduit. Load calls
    ''' this, so after a language change the About text comes from the new culture's resources.
    ''' </summary>
    Private Sub MettreAJourTitreEtMenu()
        Me.Text = "SN Ralsaro - iMinilog " & Constantes.VersionProduit
        Me.AProposDeIMinilogDétailsSurLaVersionToolStripMenuItem.Text = My.Resources.A_PROPOS_DE_IMINILOG & " " & Constantes.VersionProduit & " - " & My.Resources.DETAILS_SUR_LA_VERSION
    End Sub

    ''' <summary>
    ''' ACtions Lorsqu'on charge une fenêtre enfant
    ''' </summary>
    ''' <param name="f">fRMEnfantMainMDI</param>
    Private Sub ChargerFenetreEnfant(f As FRMEnfantMainMDI)
        ' Disposed is hooked so that FRMEnfant_Disposed removes this child's tab once the form is
        ' gone. Without it, closed windows would leave dead buttons on the strip.
        AddHandler f.Disposed, AddressOf FRMEnfant_Disposed
        If TypeOf (f) Is IActionAnnullable Then
            AddHandler (CType(f, IActionAnnullable)).OnActionAnnullable, AddressOf FRMEnfant_OnActionAnnullable
        End If
        ' The tab shows the child's Abreviation, its Details as tooltip and its icon. Tag holds
        ' the form itself, and that reference is the only link the selection, click, context-menu
        ' and dispose handlers use to find the child behind a tab.
        Dim onglet As New ToolStripButton(f.Abreviation)
        TSOnglets.Items.Add(onglet)
        onglet.ToolTipText = f.Details
        onglet.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        onglet.Image = f.Icon.ToBitmap
        onglet.Tag = f
        AddHandler onglet.Click, AddressOf OngletGraphique_Click
        AddHandler onglet.MouseDown, AddressOf OngletGraphique_MouseDown

        ' MdiParent is also set again inside DisplayChild, just before Show.
        f.MdiParent = Me

        ' The tab is already on the strip and tagged before the child is shown. The
        ' MdiChildActivate raised by showing it can therefore find the tab and check it.
        DisplayChild(f)
        ' PerformClick runs OngletGraphique_Click. That handler unchecks the other tabs, makes the
        ' new child visible and active, and checks its tab.
        onglet.PerformClick()
    End Sub

    ''' <summary>
    ''' Sauf mEtion expresse, pour 1 voie par fenêtre
    ''' </summary>
    Private Sub ChoisirCapteurs()

        ' Opens graph windows for the channels picked in FrmChoixCapteur. Its
        ' Parametres_D_Affichage decide how the channels are split across windows. Every window
        ' built here gets the same dates, alarm-threshold and alarm flags, superposition mode,
        ' real-time and auto-move flags, -1 for the alarm number (the value the graph request
        ' handler uses when no alarm is carried), and True last.
        Dim choix As New FrmChoixCapteur(True, True, True, False, Nothing)

        ' Cancelling the dialog opens nothing.
        If choix.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Unless the same-window option is set, the superposition mode decides the split. A
            ' mode value other than the three handled below opens no window.
            If Not choix.Parametres_D_Affichage.Afficher_Graphiques_Meme_Fenetre Then
                Select Case choix.Parametres_D_Affichage.Mode_Superposition_Courbes
                    Case FrmChoixCapteur.e_Mode_Superposition_Courbes.Aucune
                        ' No superposition: each chosen channel gets its own window, built from a
                        ' one-element list.
                        For Each Un_Graph In choix.Parametres_D_Affichage.Les_Voies_A_Consulter
                            Dim Les_Voies As New List(Of Ralsaro.iMinilog.Voie)
                            Les_Voies.Add(Un_Graph)

                            Dim f As New FRMGraph(Les_Voies, choix.Parametres_D_Affichage.Date_Debut, choix.Parametres_D_Affichage.Date_Fin,
                                                  choix.Parametres_D_Affichage.Afficher_Seuils_Alarmes, _
                                                  choix.Parametres_D_Affichage.Afficher_Alarmes, _
                                                  choix.Parametres_D_Affichage.Mode_Superposition_Courbes, _
                                                  choix.Parametres_D_Affichage.Visualisation_Temps_Reel, _
                                                  choix.Parametres_D_Affichage.Mouvement_Automatique, -1, True)
                            ChargerFenetreEnfant(f)
                        Next
                    ' Grouping by device walks the channels in the order the dialog returns them.
                    ' A change of IdiMinilide from the previous channel flushes the list gathered
                    ' so far into a window, so only adjacent channels are grouped. With device ids
                    ' 3, 3, 5, 3 this opens three windows holding [3,3], [5] and [3].
                    Case FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle
                        Dim idMiniLide As Integer = -1
                        Dim Les_Voies As New List(Of Ralsaro.iMinilog.Voie)
                        ' Each element is read as the SQLite Voie type to reach IdiMinilide. The
                        ' windows still receive the lists typed as the base Voie.
                        For Each VoieSQLite As Ralsaro.SQLite.iMinilog.Voie In choix.Parametres_D_Affichage.Les_Voies_A_Consulter
                            ' idMiniLide starts at -1, so the first channel always starts a group.
                            ' The list is still empty at that point, so no window is built yet.
                            If VoieSQLite.IdiMinilide <> idMiniLide Then
                                If Les_Voies.Count > 0 Then
                                    Dim f As New FRMGraph(Les_Voies, choix.Parametres_D_Affichage.Date_Debut, choix.Parametres_D_Affichage.Date_Fin,
                                    choix.Parametres_D_Affichage.Afficher_Seuils_Alarmes, _
                                    choix.Parametres_D_Affichage.Afficher_Alarmes, _
                                    choix.Parametres_D_Affichage.Mode_Superposition_Courbes, _
                                    choix.Parametres_D_Affichage.Visualisation_Temps_Reel, _
                                    choix.Parametres_D_Affichage.Mouvement_Automatique, -1, True)
                                    ChargerFenetreEnfant(f)
                                    ' A new list rather than Clear, so the list already handed to
                                    ' the window just built is not changed by later Adds.
                                    Les_Voies = New List(Of Ralsaro.iMinilog.Voie)
                                End If

                                idMiniLide = VoieSQLite.IdiMinilide
                                Les_Voies.Add(VoieSQLite)
                            Else
                                Les_Voies.Add(VoieSQLite)
                            End If
                        Next
                        ' The last group is never flushed inside the loop, so it is opened here.
                        ' An empty selection reaches this point with an empty list and opens
                        ' nothing.
                        If Les_Voies.Count > 0 Then
                            Dim f As New FRMGraph(Les_Voies, choix.Parametres_D_Affichage.Date_Debut, choix.Parametres_D_Affichage.Date_Fin,
                                                  choix.Parametres_D_Affichage.Afficher_Seuils_Alarmes, _
                                                  choix.Parametres_D_Affichage.Afficher_Alarmes, _
                                                  choix.Parametres_D_Affichage.Mode_Superposition_Courbes, _
                                                  choix.Parametres_D_Affichage.Visualisation_Temps_Reel, _
                                                  choix.Parametres_D_Affichage.Mouvement_Automatique, -1, True)
                            ChargerFenetreEnfant(f)
                        End If

                    ' Full superposition: all chosen channels share a single window.
                    Case FrmChoixCapteur.e_Mode_Superposition_Courbes.Toute

                        Dim f As New FRMGraph(choix.Parametres_D_Affichage.Les_Voies_A_Consulter, choix.Parametres_D_Affichage.Date_Debut, choix.Parametres_D_Affichage.Date_Fin,
                                              choix.Parametres_D_Affichage.Afficher_Seuils_Alarmes, _
                                              choix.Parametres_D_Affichage.Afficher_Alarmes, _
                                              choix.Parametres_D_Affichage.Mode_Superposition_Courbes, _
                                              choix.Parametres_D_Affichage.Visualisation_Temps_Reel, _
                                              choix.Parametres_D_Affichage.Mouvement_Automatique, -1, True)
                        ChargerFenetreEnfant(f)

                End Select
            Else
                ' Same-window option: one window with all chosen channels, whatever the
                ' superposition mode. The mode is still passed to the window.
                Dim f As New FRMGraph(choix.Parametres_D_Affichage.Les_Voies_A_Consulter, choix.Parametres_D_Affichage.Date_Debut, choix.Parametres_D_Affichage.Date_Fin,
                                      choix.Parametres_D_Affichage.Afficher_Seuils_Alarmes, _
                                      choix.Parametres_D_Affichage.Afficher_Alarmes, _
                                      choix.Parametres_D_Affichage.Mode_Superposition_Courbes, _
                                      choix.Parametres_D_Affichage.Visualisation_Temps_Reel, _
                                      choix.Parametres_D_Affichage.Mouvement_Automatique, -1, True)
                ChargerFenetreEnfant(f)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first pass unchecks every tab button, so at most one is checked afterwards. The second
    ''' pass checks the first button whose Tag is the active child, compared by reference. With no
    ''' active child, or an active child that has no tab, every button stays unchecked.
    ''' </summary>
    Private Sub MettreAJourSelectionOnglets()
        For Each item As ToolStripItem In Me.TSOnglets.Items
            If TypeOf (item) Is ToolStripButton Then
                DirectCast(item, ToolStripButton).Checked = False
            End If
        Next
        For Each item As ToolStripItem In Me.TSOnglets.Items
            If TypeOf (item) Is ToolStripButton AndAlso Object.ReferenceEquals(item.Tag, Me.ActiveMdiChild) Then
                DirectCast(item, ToolStripButton).Checked = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Change la langue en réinitialisant la forme principale avec la nouvelle culture
    ''' </summary>
    ''' <param name="ci"></param>
    Private Sub ChangerLangue(ci As System.Globalization.CultureInfo, avec_load As Boolean)
        ' Children are closed before the controls are cleared, since Controls.Clear and the new
        ' InitializeComponent replace the MDI client area they live in.
        For Each child As Form In Me.MdiChildren
            child.Close()
        Next
        ' The home window refuses to close (it is not closable): it is disposed, and Load opens a new one.
        ' Clear below also drops the MDI client area, which InitializeComponent makes again once the
        ' container is switched off (Mono keeps writing to the old one otherwise).
        If Me.mFRMAccueil IsNot Nothing Then Me.mFRMAccueil.Dispose()
        Me.IsMdiContainer = False
        Me.Controls.Clear()
        ' The UI culture must be set before InitializeComponent, whose ApplyResources calls read
        ' the localized texts. This thread's own culture is set too: a click handled while a device
        ' thread's update runs here (Invoke, then DoEvents) carries that thread's older culture.
        System.Globalization.CultureInfo.DefaultThreadCurrentUICulture = ci
        System.Threading.Thread.CurrentThread.CurrentUICulture = ci
        ' InitializeComponent recreates every control and reassigns the WithEvents fields, so the
        ' Handles clauses of this class are hooked onto the new controls. The menu items tested
        ' below exist only after this call.
        Me.InitializeComponent()
        ' The menu item for the current language is hidden. ci.Name must be exactly one of these
        ' two-letter neutral names; a regional name such as "fr-FR" matches no case and leaves
        ' every language item visible.
        Select Case ci.Name
            Case "fr"
                Me.FrenchToolStripMenuItem.Visible = False
            Case "de"
                Me.GermanToolStripMenuItem.Visible = False
            Case "en"
                Me.EnglishToolStripMenuItem.Visible = False
            Case "es"

                Me.SpanishToolStripMenuItem.Visible = False
            Case "nl"
                Me.NederlandToolStripMenuItem.Visible = False
        End Select
        ' When called from a language menu, the form is already loaded, so Load is called by hand.
        ' It then reruns its whole sequence: framework check, splash pause, database Init and a
        ' new home window with its tab.
        If avec_load Then
            Me.FRMMainMDI_Load(Me, New EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Affiche la fenêtre enfant demandée
    ''' </summary>
    ''' <param name="child"></param>
    Public Sub DisplayChild(child As Form)
        ' When the active child is maximized, it is restored first and the new child is maximized
        ' after Show. The new window then opens with the same maximized look as the one it covers;
        ' otherwise the child keeps its own window state.
        Dim maximised As Boolean = False
        If Me.ActiveMdiChild IsNot Nothing AndAlso Me.ActiveMdiChild.WindowState = FormWindowState.Maximized Then
            Me.ActiveMdiChild.WindowState = FormWindowState.Normal
            maximised = True
        End If
        ' The parent is set before Show so the child opens inside the MDI client area rather than
        ' as a separate top-level window.
        child.MdiParent = Me
        child.Show()
        If maximised Then
            child.WindowState = FormWindowState.Maximized
        End If

    End Sub

    Private Sub FRMMainMDI_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the main window closes the children, then End stops the process at once,
        ' whatever other forms or threads remain.
        Try
            ' The loop counts down and reads MdiChildren afresh on each pass. A closed child
            ' leaves the array, and counting down keeps each remaining index in range. A child
            ' whose Close throws is skipped so the others still get closed.
            For i As Integer = MdiChildren.Length - 1 To 0 Step -1
                Try
                    MdiChildren(i).Close()
                Catch ex As Exception

                End Try
            Next

            End
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_DE_FORCER_L_ARRET_DU_LOGICIEL, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Startup sequence, also rerun by ChangerLangue. The window stays hidden until the home window
    ''' is ready. Any failure shows an error and ends the process, so the form is never left
    ''' half-built.
    ''' </summary>
    Private Sub FRMMainMDI_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Visible = False
            ' The required framework version is checked before anything else loads. If it is
            ' missing, the user is told which version is needed and the process ends.
            Dim V As String = Constantes.VersionFrameworkNecessaire()

            If Not Constantes.VersionFrameWorkInstalle(V) Then
                AfficherMessageErreur(String.Format(My.Resources.FRAMEWORK_VERSION_NECESSAIRE_IMINILOG, V.ToString) & vbCrLf & My.Resources.VEUILLEZ_METTRE_A_JOUR_FRAMEWORK, Nothing, True)
                End
            End If
            ' The splash is shown and pumped once so it paints before the pause below starts.
            Dim FRMSS As New FRMSplashScreen
            FRMSS.Show()
            FRMSS.BringToFront()
            Application.DoEvents()

            'je ne sais pas ce qui prend du temps en ce moment - fait juste le splashscreen comme ca
            Dim durée_deploiement As Integer = 2 'secondes
            Dim durée_parquette As Integer = 100 'ms
            ' Splash pause: 2 seconds in 100 ms slices. Math.Round(2000 / 100) gives 20, and the
            ' loop runs from 0 To 20, so 21 slices, about 2.1 seconds in all. DoEvents between
            ' sleeps keeps the splash and status label painting.
            For x As Integer = 0 To Math.Round((durée_deploiement * 1000) / durée_parquette, 0)
                Application.DoEvents()
                Threading.Thread.Sleep(durée_parquette)
            Next

            ' Title and menu texts are refreshed before the status messages start, so they use the
            ' current culture.
            MettreAJourTitreEtMenu()
            SetTSSLPrincipale(My.Resources.INITIALISATION_FICHIER_SQLITE)
            ' The first command-line argument, when present, is passed to Init as the database
            ' name. If initialisation fails, the message names the path given by CheminFichierDB,
            ' and the process ends since the windows below read from that database.
            Try
                Dim dbname As String = ""
                If My.Application.CommandLineArgs.Count > 0 Then
                    dbname = My.Application.CommandLineArgs(0)
                End If
                Ralsaro.SQLite.iMinilog.iMinilog.Init(dbname)
            Catch ex As Exception
                iMinilog.AfficherMessageErreur(String.Format(My.Resources.ERREUR_INITIALISATION_BD, Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(Nothing, True)) & vbCrLf & My.Resources.LOGICIEL_NE_PEUT_PAS_DEMARRER, ex, True)
                End
            End Try

            SetTSSLPrincipale(My.Resources.CHARGEMENT_FENETRE_ACCUEIL)
            'affichage de l'accueil
            Me.mFRMAccueil = New FRMAccueil
            ' The home window's requests (web page, graph, alarms and both cycle views) are routed
            ' to the handlers further down. Each of those handlers opens a new tabbed child.
            AddHandler mFRMAccueil.DemandeChargementPageWeb, AddressOf FRMAccueil_DemandeChargementPageWeb
            AddHandler mFRMAccueil.DemandeChargementGraph, AddressOf FRMEnfantMainMDI_DemandeChargementGraph
            AddHandler mFRMAccueil.DemandeChargementAlarmes, AddressOf FRMEnfantMainMDI_DemandeChargementAlarmes
            AddHandler mFRMAccueil.DemandeChargementCycles, AddressOf FRMEnfantMainMDI_DemandeChargementCycles
            AddHandler mFRMAccueil.DemandeChargementCycles63_10, AddressOf FRMEnfantMainMDI_DemandeChargementCycles63_10
            ' The home window goes through the same tab setup as every other child, so its tab is
            ' the first on the strip after a start or a language change.
            ChargerFenetreEnfant(mFRMAccueil)

            ' The splash is closed before the main window becomes visible, so the two are never on
            ' screen together.
            FRMSS.Close()

            Me.Visible = True
            Me.BringToFront()
            ' Under Mono the home window, shown while this window was hidden, stays hidden with it.
            Me.mFRMAccueil.Show()

            ' An empty text leaves a single space, which clears the startup messages from the
            ' status bar.
            SetTSSLPrincipale("")
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_FENETRE_PRINCIPALE, ex, True)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Finds the tab whose Tag is the disposed form and disposes that button, which takes it off
    ''' the strip. The loop must stop right after, because removing the button changes the Items
    ''' collection being enumerated. Errors here are ignored.
    ''' </summary>
    Private Sub FRMEnfant_Disposed(sender As Object, e As System.EventArgs)
        Try
            For Each item As ToolStripItem In Me.TSOnglets.Items
                If item.Tag Is sender Then
                    item.Dispose()
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FRMEnfant_OnActionAnnullable(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Every tab button is unchecked first. If the clicked tab holds a child form, that child is
    ''' made visible, restored from minimized and activated, and then this tab is checked. A tab
    ''' whose Tag is not such a form leaves every button unchecked.
    ''' </summary>
    Private Sub OngletGraphique_Click(sender As Object, e As EventArgs)
        Try
            For Each item As ToolStripItem In Me.TSOnglets.Items
                If TypeOf (item) Is ToolStripButton Then
                    DirectCast(item, ToolStripButton).Checked = False
                End If
            Next
            If TypeOf (sender) Is ToolStripButton AndAlso TypeOf (DirectCast(sender, ToolStripButton).Tag) Is FRMEnfantMainMDI Then
                If Not DirectCast(DirectCast(sender, ToolStripButton).Tag, FRMEnfantMainMDI).Visible Then
                    DirectCast(DirectCast(sender, ToolStripButton).Tag, FRMEnfantMainMDI).Visible = True
                End If
                If DirectCast(DirectCast(sender, ToolStripButton).Tag, FRMEnfantMainMDI).WindowState = FormWindowState.Minimized Then
                    DirectCast(DirectCast(sender, ToolStripButton).Tag, FRMEnfantMainMDI).WindowState = FormWindowState.Normal
                End If
                ' Activate brings the child forward (Focus does not under Mono).
                DirectCast(DirectCast(sender, ToolStripButton).Tag, FRMEnfantMainMDI).Activate()
                DirectCast(sender, ToolStripButton).Checked = True
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A right-click on a tab builds a fresh context menu each time. The close entry is added only
    ''' when the child's EstFermable is True, and it carries the child in its Tag for
    ''' FRMEnfantMainMDI_Fermer to read.
    ''' </summary>
    Private Sub OngletGraphique_MouseDown(sender As Object, e As MouseEventArgs)
        Try
            If e.Button = Windows.Forms.MouseButtons.Right AndAlso TypeOf (sender) Is ToolStripItem Then
                Dim menu As New ContextMenuStrip
                AddHandler menu.Closed, AddressOf MenuContextuel_Closed
                If TypeOf (DirectCast(sender, ToolStripItem).Tag) Is FRMEnfantMainMDI Then
                    If DirectCast(DirectCast(sender, ToolStripItem).Tag, FRMEnfantMainMDI).EstFermable Then
                        menu.ShowImageMargin = True
                        menu.Items.Add(My.Resources.FERMER_LA_CONSULTATION, My.Resources.croix, AddressOf FRMEnfantMainMDI_Fermer).Tag = DirectCast(sender, ToolStripItem).Tag
                    End If
                End If
                ' An empty menu is never shown, so a right-click on a tab of a non-closable child
                ' shows nothing. The menu appears at the mouse's screen position.
                If menu.Items.Count > 0 Then menu.Show(MousePosition)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Une page web est demandée par un clic dans "Accueil"
    ''' On l'affiche
    ''' </summary>
    ''' <param name="sender">DirectCast(sender, FRMAccueil)</param>
    ''' <param name="e">les paramètres de la page</param>
    Private Sub FRMAccueil_DemandeChargementPageWeb(sender As Object, e As Constantes.DemandeChargementPageWebEventArgs)
        ' Builds a web page child from the device, page and channel carried by the event. A
        ' failure in building or showing it is reported with the web-page error text.
        Try
            Dim f As New FRMPageWeb(e.Minilide, e.Page, e.Voie)
            ChargerFenetreEnfant(f)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_PAGE_WEB, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Une page graphique est demandée par un clic dans "Accueil"
    ''' On l'affiche
    ''' </summary>
    ''' <param name="sender">DirectCast(sender, FRMAccueil)</param>
    ''' <param name="e">les paramètres de la page</param>
    Private Sub FRMEnfantMainMDI_DemandeChargementGraph(sender As Object, e As Constantes.DemandeChargementGraphEventArgs)
        ' Also receives the graph requests of the alarm, cycle, 63/10 cycle and findings windows,
        ' so a click in any of them opens a new graph tab. Args of the alarm subtype pass their
        ' selected alarm number to the constructor, and all other args pass -1.
        Try
            Dim frmGraph As FRMGraph
            If TypeOf (e) Is Constantes.DemandeChargementGraphAvecAlarmeEventArgs Then
                frmGraph = New FRMGraph(e.LesVoies, e.DateDebut, e.DateFin, e.AfficherSeuilsAlarmes, e.AfficherAlarmes, e.ModeSuperposition, e.TempsReel, e.MouvementAutomatique, DirectCast(e, Constantes.DemandeChargementGraphAvecAlarmeEventArgs).NumeroAlarmeSelectionnee, e.AfficherCouleurAlarme)
            Else
                frmGraph = New FRMGraph(e.LesVoies, e.DateDebut, e.DateFin, e.AfficherSeuilsAlarmes, e.AfficherAlarmes, e.ModeSuperposition, e.TempsReel, e.MouvementAutomatique, -1, e.AfficherCouleurAlarme)
            End If
            ' The cycle test is separate from the alarm test, so args of a type matching both get
            ' both the alarm number and the cycle number. The cycle number is set on the window
            ' after it is built and before it is shown.
            If TypeOf (e) Is Constantes.DemandeChargementGraphAvecCycleEventArgs Then
                frmGraph.NumeroCycleSelectionne = DirectCast(e, Constantes.DemandeChargementGraphAvecCycleEventArgs).NumeroCycleSelectionne
            End If
            ' Each time-marker period is added before ChargerFenetreEnfant shows the window. An
            ' empty marker list adds nothing.
            If e.LesMarqueursDeTemps.Count > 0 Then
                For Each periode As Ralsaro.Periode In e.LesMarqueursDeTemps
                    frmGraph.AjouterMarqueurDeTemps(periode)
                Next
            End If

            ChargerFenetreEnfant(frmGraph)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_GRAPHIQUE, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Une page graphique est demandée par un clic dans "Accueil"
    ''' On l'affiche
    ''' </summary>
    ''' <param name="sender">DirectCast(sender, FRMAccueil)</param>
    ''' <param name="e">les paramètres de la page</param>
    Private Sub FRMEnfantMainMDI_DemandeChargementAlarmes(sender As Object, e As Constantes.DemandeChargementGraphEventArgs)
        Try
            ' Alarm list window for the requested channels and dates. Its own graph requests are
            ' routed back to the graph handler above, so they open as tabs here too.
            Dim f As New FRMAlarmes(e.LesVoies, e.DateDebut, e.DateFin)
            AddHandler f.DemandeChargementGraph, AddressOf FRMEnfantMainMDI_DemandeChargementGraph
            ChargerFenetreEnfant(f)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_ALARMES, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Une page graphique est demandée par un clic dans "Accueil"
    ''' On l'affiche
    ''' </summary>
    ''' <param name="sender">DirectCast(sender, FRMAccueil)</param>
    ''' <param name="e">les paramètres de la page</param>
    Private Sub FRMEnfantMainMDI_DemandeChargementCycles(sender As Object, e As Constantes.DemandeChargementGraphEventArgs)
        Try
            ' Cycle window for the requested channels and dates. Its graph requests go to the same
            ' graph handler.
            Dim f As New FRMCycles(e.LesVoies, e.DateDebut, e.DateFin)
            AddHandler f.DemandeChargementGraph, AddressOf FRMEnfantMainMDI_DemandeChargementGraph
            ChargerFenetreEnfant(f)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_CYCLES_PARAMETRES, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Une page graphique est demandée par un clic dans "Accueil"
    ''' On l'affiche
    ''' </summary>
    ''' <param name="sender">DirectCast(sender, FRMAccueil)</param>
    ''' <param name="e">les paramètres de la page</param>
    Private Sub FRMEnfantMainMDI_DemandeChargementCycles63_10(sender As Object, e As Constantes.DemandeChargementGraphEventArgs)
        Try
            ' 63/10 cycle window, wired like the plain cycle window. Its errors use the
            ' cycle-parameters error text.
            Dim f As New FRMCycles6310(e.LesVoies, e.DateDebut, e.DateFin)
            AddHandler f.DemandeChargementGraph, AddressOf FRMEnfantMainMDI_DemandeChargementGraph
            ChargerFenetreEnfant(f)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_CYCLES_PARAMETRES, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs each time the active child changes. It refreshes the tab check marks and enables
    ''' commands from what the child implements, keeping each toolbar button and its menu twin
    ''' equal. A tabbed child enables closing from its EstFermable; any other form leaves closing
    ''' enabled.
    ''' </summary>
    Private Sub FRMMainMDI_MdiChildActivate(sender As Object, e As System.EventArgs) Handles Me.MdiChildActivate
        Try
            MettreAJourSelectionOnglets()
            If TypeOf (Me.ActiveMdiChild) Is FRMEnfantMainMDI Then
                Me.TSBFermerConsultationEnCours.Enabled = DirectCast(Me.ActiveMdiChild, FRMEnfantMainMDI).EstFermable
            Else
                Me.TSBFermerConsultationEnCours.Enabled = True
            End If
            Me.FermerLaConsultationEncOursToolStripMenuItem.Enabled = Me.TSBFermerConsultationEnCours.Enabled

            ' Preview and print both need IFenetreImprimable, which their handlers call into.
            If TypeOf (Me.ActiveMdiChild) Is IFenetreImprimable Then
                Me.TSBApercu.Enabled = True
                Me.TSBImprimer.Enabled = True
            Else
                Me.TSBApercu.Enabled = False
                Me.TSBImprimer.Enabled = False
            End If
            Me.AperçuAvantImpressionToolStripMenuItem.Enabled = Me.TSBApercu.Enabled
            Me.ImprimerToolStripMenuItem.Enabled = Me.TSBImprimer.Enabled

            ' The export menu is enabled if the child has either export interface. PDF and RTF
            ' then need IFenetreExportable, image needs IFenetreExportableImage, and spreadsheet
            ' and HTML need IExportableExcelHtml.
            If TypeOf (Me.ActiveMdiChild) Is IFenetreExportable OrElse TypeOf (Me.ActiveMdiChild) Is IFenetreExportableImage Then
                Me.ExporterToolStripMenuItem.Enabled = True
                If TypeOf (Me.ActiveMdiChild) Is IFenetreExportable Then
                    Me.PDFToolStripMenuItem.Enabled = True
                    Me.TraitementDeTexteToolStripMenuItem.Enabled = True
                Else
                    Me.PDFToolStripMenuItem.Enabled = False
                    Me.TraitementDeTexteToolStripMenuItem.Enabled = False
                End If
                If TypeOf (Me.ActiveMdiChild) Is IFenetreExportableImage Then
                    Me.ImageToolStripMenuItem.Enabled = True
                Else
                    Me.ImageToolStripMenuItem.Enabled = False
                End If
                If TypeOf (Me.ActiveMdiChild) Is IExportableExcelHtml Then
                    Me.SpreadSheetToolStripMenuItem.Enabled = True
                    Me.HTMLWebPageToolStripMenuItem.Enabled = True
                Else
                    Me.SpreadSheetToolStripMenuItem.Enabled = False
                    Me.HTMLWebPageToolStripMenuItem.Enabled = False
                End If
            Else
                ' In this branch only the parent export menu is disabled. Its sub-items keep the
                ' states set for the last exportable child, and the copies below mirror those
                ' states.
                Me.ExporterToolStripMenuItem.Enabled = False
            End If
            ' The toolbar export button and its dropdown items copy the states just set on the
            ' main menu, so both places always agree.
            Me.TSBExporter.Enabled = Me.ExporterToolStripMenuItem.Enabled
            Me.PDF1ToolStripMenuItem.Enabled = Me.PDFToolStripMenuItem.Enabled
            Me.Image1ToolStripMenuItem.Enabled = Me.ImageToolStripMenuItem.Enabled
            Me.TraitementDeTexte1ToolStripMenuItem.Enabled = Me.TraitementDeTexteToolStripMenuItem.Enabled
            Me.SpreadsheetExcelCSVToolStripMenuItem.Enabled = Me.SpreadSheetToolStripMenuItem.Enabled
            Me.HTMLWebPageToolStripMenuItem1.Enabled = Me.HTMLWebPageToolStripMenuItem.Enabled
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Target of the tab context menu's close entry. It closes the form held in the clicked item's
    ''' Tag.
    ''' </summary>
    Private Sub FRMEnfantMainMDI_Fermer(sender As Object, e As EventArgs)
        If TypeOf (sender) Is ToolStripItem AndAlso TypeOf (DirectCast(sender, ToolStripItem).Tag) Is FRMEnfantMainMDI Then
            DirectCast(DirectCast(sender, ToolStripItem).Tag, FRMEnfantMainMDI).Close()
        End If
    End Sub

    ''' <summary>
    ''' Shared by both PDF items. The document is built only after a file name is accepted, and
    ''' always in landscape, unlike RTF export, which asks the window for its orientation. The file
    ''' is saved to the chosen path, named in a message box, and then opened with its associated
    ''' program if possible.
    ''' </summary>
    Private Sub PDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PDFToolStripMenuItem.Click, PDF1ToolStripMenuItem.Click

        Try
            ' The cast below needs IFenetreExportable, so any other active child makes the handler
            ' return without showing the dialog.
            If Not TypeOf (Me.ActiveMdiChild) Is IFenetreExportable Then Exit Sub
            Dim doc As Document = Nothing
            Dim Ouvrir As Boolean = True

            Dim s As New SaveFileDialog
            s.Title = My.Resources.EXPORTER_FORMAT_PDF
            s.FileName = ""
            s.Filter = My.Resources.FORMAT_PDF & " (*.pdf)|*.pdf|" & My.Resources.AUTRE & "|*.*"

            If s.ShowDialog = DialogResult.OK Then
                doc = DirectCast(Me.ActiveMdiChild, IFenetreExportable).GenererDocumentExport(MigraDocCore.DocumentObjectModel.Orientation.Landscape)

                ' Default font embedding. Ouvrir is passed as the renderer's first constructor
                ' argument.
                Dim font As PdfSharp.Pdf.PdfFontEmbedding = PdfFontEmbedding.Default
                Dim renderer As PdfDocumentRenderer = New PdfDocumentRenderer(Ouvrir, font)
                renderer.Document = doc
                ' RenderDocument lays out the pages from the document, and Save then writes that
                ' layout to the chosen path, so the two calls must stay in this order.
                renderer.RenderDocument()
                renderer.Save(s.FileName)
                ' Says where the file is, whether or not a program opens it.
                MessageBox.Show(s.FileName, s.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Try
                    Process.Start(s.FileName)
                Catch ex As Exception

                End Try
            End If

        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_EXPORT_PDF, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Image export. The filter only helps choose a name; CreerFichierImage receives only the path
    ''' and writes the file itself. Any error is reported with the image-export text.
    ''' </summary>
    Private Sub ImageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImageToolStripMenuItem.Click, Image1ToolStripMenuItem.Click
        Try
            If Not TypeOf (Me.ActiveMdiChild) Is IFenetreExportableImage Then Exit Sub
            Dim s As New SaveFileDialog
            s.Title = My.Resources.EXPORTER_FORMAT_IMAGE
            s.FileName = ""
            s.Filter = My.Resources.FORMAT_PNG & " (*.png)|*.png|" & My.Resources.FORMAT_JPG & " (*.jpg)|*.jpg;*.jpeg|" & My.Resources.FORMAT_BMP & " (*.bmp)|*.bmp|" & My.Resources.AUTRE & " (" & My.Resources.SELON_EXTENSION & ")|*.*"
            If s.ShowDialog = DialogResult.OK Then
                DirectCast(Me.ActiveMdiChild, IFenetreExportableImage).CreerFichierImage(s.FileName)
                MessageBox.Show(s.FileName, s.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Try
                    Process.Start(s.FileName)
                Catch ex As Exception

                End Try
            End If

        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_EXPORT_IMAGE, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' RTF export. The orientation comes from the window's OrientationPourTraitementDeTexte, and
    ''' Render writes the document straight to the chosen path.
    ''' </summary>
    Private Sub TraitementDeTexteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TraitementDeTexteToolStripMenuItem.Click, TraitementDeTexte1ToolStripMenuItem.Click
        Try
            If Not TypeOf (Me.ActiveMdiChild) Is IFenetreExportable Then Exit Sub
            Dim doc As Document = Nothing
            Dim s As New SaveFileDialog
            s.Title = My.Resources.EXPORTER_FORMAT_RTF
            s.FileName = ""
            s.Filter = My.Resources.FORMAT_RTF & " (*.rtf)|*.rtf|" & My.Resources.AUTRE & "|*.*"
            If s.ShowDialog = DialogResult.OK Then
                Dim renderer As RtfDocumentRenderer = New RtfDocumentRenderer
                doc = DirectCast(Me.ActiveMdiChild, IFenetreExportable).GenererDocumentExport(DirectCast(Me.ActiveMdiChild, IFenetreExportable).OrientationPourTraitementDeTexte)
                renderer.Render(doc, s.FileName, Nothing)
                MessageBox.Show(s.FileName, s.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Try
                    Process.Start(s.FileName)
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_EXPORT_RTF, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Spreadsheet export. For a graph window the user also picks a sampling step; any other window
    ''' exports with step 1 and offset 0. An IOException gets an extra hint to check whether the
    ''' spreadsheet program is open, since a file held open elsewhere cannot be overwritten.
    ''' </summary>
    Private Sub SpreadSheetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpreadSheetToolStripMenuItem.Click, SpreadsheetExcelCSVToolStripMenuItem.Click
        Try
            If Not TypeOf (Me.ActiveMdiChild) Is IExportableExcelHtml Then Exit Sub
            Dim s As New SaveFileDialog
            s.Title = My.Resources.EXPORTER_FORMAT_TABLEUR
            s.FileName = ""
            s.Filter = My.Resources.FORMAT_XLS & " (*.xls)|*.xls|" & My.Resources.FORMAT_CSV & " (*.csv)|*.csv|" & My.Resources.AUTRE & "|*.*"
            If s.ShowDialog = DialogResult.OK Then
                'on propose le choix de la période en fonction du grahique (pas seulement en minutes)
                If TypeOf (Me.ActiveMdiChild) Is FRMGraph Then
                    ' The five list entries map by index to steps 1, 15, 60, 360 and 720. Read as
                    ' minutes, they match the labels: 360 is six hours, so four a day, and 720 is
                    ' twelve hours, so two a day.
                    Dim choix As New Ralsaro.Controles.FRMChoixListe(My.Resources.CHOIX_FREQUENCE_EXPORT, My.Resources.CHOISIR_FREQUENCE_EXPORT, False)
                    choix.AjouterElement(My.Resources.TOUTES_LES_MINUTES, False)
                    choix.AjouterElement(My.Resources.TOUS_LES_QUARTS_D_HEURE, False)
                    choix.AjouterElement(My.Resources.TOUTES_LES_HEURES, False)
                    choix.AjouterElement(My.Resources.QUATRE_MESURES_PAR_JOUR, False)
                    choix.AjouterElement(My.Resources.DEUX_MESURES_PAR_JOUR, False)

                    ' Cancelling the frequency list writes nothing, even though a file name was
                    ' already accepted.
                    If choix.ShowDialog = DialogResult.OK Then
                        Dim interval As Integer = 1
                        Dim decalage As Integer = 0
                        ' Index 0, or any index outside 1 to 4, falls to Case Else and keeps step
                        ' 1, the same as the default.
                        Select Case choix.IndexElementChoisi
                            Case 1
                                interval = 15
                            Case 2
                                interval = 60
                            Case 3
                                interval = 360
                            ' Only the twice-a-day choice passes a nonzero offset (360). Every
                            ' other choice passes 0.
                            Case 4
                                interval = 720
                                decalage = 360 'question de présentation
                            Case Else
                                interval = 1
                        End Select

                        DirectCast(Me.ActiveMdiChild, IExportableExcelHtml).GenererFichierExcel(s.FileName, interval, decalage)
                        MessageBox.Show(s.FileName, s.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Try
                            Process.Start(s.FileName)
                        Catch ex As Exception

                        End Try
                    End If

                Else
                    ' Non-graph windows skip the frequency list and export every step with no
                    ' offset.
                    DirectCast(Me.ActiveMdiChild, IExportableExcelHtml).GenererFichierExcel(s.FileName, 1, 0)
                    MessageBox.Show(s.FileName, s.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Try
                        Process.Start(s.FileName)
                    Catch ex As Exception

                    End Try
                End If
            End If
        Catch ex As System.IO.IOException
            AfficherMessageErreur(My.Resources.ERREUR_EXPORT_TABLEUR & vbCrLf & My.Resources.VERIFIER_LOGICIEL_TABLEUR_OUVERT, ex, True)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_EXPORT_TABLEUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' HTML export. It uses the same frequency list and index-to-step mapping as the spreadsheet
    ''' export, and sends the result to GenererFichierHtml. Non-graph windows use step 1 and offset
    ''' 0.
    ''' </summary>
    Private Sub HTMLWebPageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HTMLWebPageToolStripMenuItem.Click, HTMLWebPageToolStripMenuItem1.Click
        Try
            If Not TypeOf (Me.ActiveMdiChild) Is IExportableExcelHtml Then Exit Sub
            Dim s As New SaveFileDialog
            s.Title = My.Resources.EXPORTER_FORMAT_HTML
            s.FileName = ""
            s.Filter = My.Resources.FORMAT_HTML & " (*.html)|*.html|" & My.Resources.AUTRE & "|*.*"
            If s.ShowDialog = DialogResult.OK Then
                If TypeOf (Me.ActiveMdiChild) Is FRMGraph Then
                    Dim choix As New Ralsaro.Controles.FRMChoixListe(My.Resources.CHOIX_FREQUENCE_EXPORT, My.Resources.CHOISIR_FREQUENCE_EXPORT, False)
                    choix.AjouterElement(My.Resources.TOUTES_LES_MINUTES, False)
                    choix.AjouterElement(My.Resources.TOUS_LES_QUARTS_D_HEURE, False)
                    choix.AjouterElement(My.Resources.TOUTES_LES_HEURES, False)
                    choix.AjouterElement(My.Resources.QUATRE_MESURES_PAR_JOUR, False)
                    choix.AjouterElement(My.Resources.DEUX_MESURES_PAR_JOUR, False)

                    ' Here too, cancelling the frequency list writes nothing after the file name
                    ' was accepted.
                    If choix.ShowDialog = DialogResult.OK Then
                        Dim interval As Integer = 1
                        Dim decalage As Integer = 0
                        Select Case choix.IndexElementChoisi
                            Case 1
                                interval = 15
                            Case 2
                                interval = 60
                            Case 3
                                interval = 360
                            Case 4
                                interval = 720
                                decalage = 360 'question de présentation
                            Case Else
                                interval = 1
                        End Select

                        DirectCast(Me.ActiveMdiChild, IExportableExcelHtml).GenererFichierHtml(s.FileName, interval, decalage)
                        MessageBox.Show(s.FileName, s.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Try
                            Process.Start(s.FileName)
                        Catch ex As Exception

                        End Try
                    End If
                Else
                    DirectCast(Me.ActiveMdiChild, IExportableExcelHtml).GenererFichierHtml(s.FileName, 1, 0)
                    MessageBox.Show(s.FileName, s.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Try
                        Process.Start(s.FileName)
                    Catch ex As Exception

                    End Try
                End If
            End If
        Catch ex As System.IO.IOException
            AfficherMessageErreur(My.Resources.ERREUR_EXPORT_TABLEUR & vbCrLf, ex, True)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_EXPORT_HTML, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Preview is delegated to the active child when it is printable; otherwise the click does
    ''' nothing.
    ''' </summary>
    Private Sub AperçuAvantImpressionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AperçuAvantImpressionToolStripMenuItem.Click, TSBApercu.Click
        Try
            If TypeOf (Me.ActiveMdiChild) Is IFenetreImprimable Then
                DirectCast(Me.ActiveMdiChild, IFenetreImprimable).Apercu()
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_GENERATION_APERCU, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Print: the extended print dialog runs first, and only its PrinterSettings are handed to the
    ''' child. Cancelling prints nothing.
    ''' </summary>
    Private Sub ImprimerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImprimerToolStripMenuItem.Click, TSBImprimer.Click
        Try
            If TypeOf (Me.ActiveMdiChild) Is IFenetreImprimable Then
                Dim D As New PrintDialog
                D.UseEXDialog = True
                If D.ShowDialog = DialogResult.OK Then
                    DirectCast(Me.ActiveMdiChild, IFenetreImprimable).Imprimer(D.PrinterSettings)
                End If
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_IMPRESSION, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Closes whichever child is active. MdiChildActivate decides, from EstFermable, when these two
    ''' commands are enabled.
    ''' </summary>
    Private Sub TSBFermerConsultationEnCours_Click(sender As Object, e As EventArgs) Handles TSBFermerConsultationEnCours.Click, FermerLaConsultationEncOursToolStripMenuItem.Click
        Try
            Me.ActiveMdiChild.Close()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_FERMER_CONSULTATION_EN_COURS, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' For Each reads the MdiChildren array once, so closing children during the loop does not
    ''' disturb it. Only tabbed children with EstFermable True are closed; all others stay open.
    ''' </summary>
    Private Sub TSBToutFermer_Click(sender As Object, e As EventArgs) Handles TSBToutFermer.Click, FermerToutesLesConsultationsToolStripMenuItem.Click
        Try
            For Each Fenetre As Form In Me.MdiChildren
                If TypeOf Fenetre Is FRMEnfantMainMDI Then
                    If DirectCast(Fenetre, FRMEnfantMainMDI).EstFermable Then
                        Fenetre.Close()
                    End If
                End If
            Next

        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_FERMER_TOUTES_CONSULTATIONS, ex, True)
        End Try
    End Sub

    Private Sub QuitterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuitterToolStripMenuItem.Click
        Try
            Me.Close()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_FERMER_FENETRE_PRINCIPALE, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Both the toolbar button and the menu item lead to the channel choice and window split in
    ''' ChoisirCapteurs.
    ''' </summary>
    Private Sub TSBMesures_Click(sender As Object, e As EventArgs) Handles TSBMesures.Click, MesuresToolStripMenuItem.Click
        Try
            ChoisirCapteurs()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHOIX_CAPTEUR_VISUALISATION_MESURES, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Alarm view. It uses FrmChoixCapteur with other flags than the graph choice, and opens one
    ''' alarm window holding every chosen channel. That window's graph requests open graph tabs.
    ''' </summary>
    Private Sub AlarmesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlarmesToolStripMenuItem.Click, TSBAlarmes.Click

        Try
            Dim choix As New FrmChoixCapteur(False, False, True, False, Nothing)

            If choix.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim f As New FRMAlarmes(choix.Parametres_D_Affichage.Les_Voies_A_Consulter, choix.Parametres_D_Affichage.Date_Debut, choix.Parametres_D_Affichage.Date_Fin)
                AddHandler f.DemandeChargementGraph, AddressOf FRMEnfantMainMDI_DemandeChargementGraph
                ChargerFenetreEnfant(f)
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHOIX_CAPTEUR_VISUALISATION_ALARMES, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Cycle view. One cycle window holds every chosen channel, and its graph requests are routed
    ''' like the alarm window's.
    ''' </summary>
    Private Sub CyclesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CyclesToolStripMenuItem.Click, TSBCycles.Click

        Try
            Dim choix As New FrmChoixCapteur(False, False, True, True, Nothing)

            If choix.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim f As New FRMCycles(choix.Parametres_D_Affichage.Les_Voies_A_Consulter, choix.Parametres_D_Affichage.Date_Debut, choix.Parametres_D_Affichage.Date_Fin)
                AddHandler f.DemandeChargementGraph, AddressOf FRMEnfantMainMDI_DemandeChargementGraph
                ChargerFenetreEnfant(f)
            End If


        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try

    End Sub
    ''' <summary>
    ''' 63/10 cycle view, with the same dialog flags and graph routing as the plain cycle view.
    ''' </summary>
    Private Sub Cycles6310ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Cycles6310ToolStripMenuItem.Click

        Try
            Dim choix As New FrmChoixCapteur(False, False, True, True, Nothing)

            If choix.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim f As New FRMCycles6310(choix.Parametres_D_Affichage.Les_Voies_A_Consulter, choix.Parametres_D_Affichage.Date_Debut, choix.Parametres_D_Affichage.Date_Fin)
                AddHandler f.DemandeChargementGraph, AddressOf FRMEnfantMainMDI_DemandeChargementGraph
                ChargerFenetreEnfant(f)
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Products: the user picks a device whose GereLesCycles is True. Its details are then read on
    ''' a worker thread while the progress dialog f is shown modally. The thread receives the
    ''' device, the dialog and an empty FRMProduits in one array, fills the form's iMinilide on
    ''' success, then calls Terminer on the dialog.
    ''' </summary>
    Private Sub ProductsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductsToolStripMenuItem.Click
        Dim f As Ralsaro.Controles.FRMDetailsChargements = Nothing
        Try
            'on doit choisir l'iMinilide 
            Dim choix As New Ralsaro.Controles.FRMChoixListe("iMinilide Connect", My.Resources.CHOISIR_IMINILIDE_PRODUITS, False)
            Dim liste_iminilide As List(Of Ralsaro.iMinilog.iMinilide)
            liste_iminilide = Ralsaro.SQLite.iMinilog.iMinilide.LesiMinilides
            choix.AjouterImage(My.Resources.symbole_iminilidecuisine)
            For Each im As Ralsaro.SQLite.iMinilog.iMinilide In liste_iminilide
                If im.GereLesCycles Then
                    choix.AjouterElement(im, 0, False)
                End If
            Next

            If choix.ShowDialog = DialogResult.OK AndAlso TypeOf (choix.Element) Is Ralsaro.iMinilog.iMinilide Then
                f = New Ralsaro.Controles.FRMDetailsChargements(My.Resources.GERER_PRODUITS)
                Dim t As New System.Threading.Thread(AddressOf Me.ThreadChargerProduits)
                Dim form As New FRMProduits
                Dim arg As Object() = {DirectCast(choix.Element, Ralsaro.iMinilog.iMinilide), f, form}
                t.Start(arg)
                ' ShowDialog blocks here until the progress dialog closes.
                f.ShowDialog()
                Try
                    ' Once the dialog is closed, the worker is aborted if still running, and any
                    ' error from that is ignored.
                    t.Abort()
                    t = Nothing
                Catch ex As Exception

                End Try
                ' The products window opens only if the worker got as far as setting iMinilide. A
                ' failed or aborted load leaves it Nothing and opens nothing.
                If form.iMinilide IsNot Nothing Then
                    form.ShowDialog()
                End If
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_PRODUITS, ex, True)
        End Try
        ' f is Nothing when no device was chosen, and the exception from Close is absorbed here.
        Try
            f.Close()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Worker body for the products load. An array of at least three items typed device, progress
    ''' dialog and products form goes on. A mismatched array exits at once, before Terminer is
    ''' called. The device name is shown as a progress detail, the device is read from its Adresse
    ''' into a new object built with 2 as second argument, and that object is stored on the form.
    ''' </summary>
    Private Sub ThreadChargerProduits(arg As Object)
        Dim f As Ralsaro.Controles.FRMDetailsChargements = Nothing
        Try
            Dim a As Object() = Nothing
            If TypeOf (arg) Is Object() Then a = DirectCast(arg, Object())
            If a IsNot Nothing Then
                If Not (a.Length > 2 AndAlso TypeOf (a(0)) Is Ralsaro.iMinilog.iMinilide AndAlso TypeOf (a(1)) Is Ralsaro.Controles.FRMDetailsChargements AndAlso TypeOf (a(2)) Is FRMProduits) Then
                    Exit Sub
                End If
            End If
            f = DirectCast(a(1), Ralsaro.Controles.FRMDetailsChargements)
            Dim Minilide As Ralsaro.iMinilog.iMinilide = DirectCast(a(0), Ralsaro.iMinilog.iMinilide)
            Dim form As FRMProduits = DirectCast(a(2), FRMProduits)
            f.AjouterDetailChargementParDelegate(Minilide.Nom, Nothing)
            Dim MinilideXMLD As New Ralsaro.XMLD.iMinilog.iMinilide(Minilide.Adresse, 2)
            form.iMinilide = MinilideXMLD
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_PRODUITS, ex, True)
        End Try
        ' Terminer runs in its own Try after the load, whether the load succeeded or failed, so
        ' the dialog is told the work has ended.
        Try
            f.Terminer()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Cycle parameters: only devices whose TypeAppareil equals the one value tested below are
    ''' listed. The chosen device is read from its Adresse with -1 as second argument, and the
    ''' parameters window opens modally on it.
    ''' </summary>
    Private Sub GestionDesCyclesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GestionDesCyclesToolStripMenuItem.Click
        Try
            'on doit choisir l'iMinilide 
            Dim choix As New Ralsaro.Controles.FRMChoixListe("iMinilide Connect", My.Resources.CHOISIR_IMINILIDE_CYCLES_PARAMETRES, False)
            Dim liste_iminilide As List(Of Ralsaro.iMinilog.iMinilide)
            liste_iminilide = Ralsaro.SQLite.iMinilog.iMinilide.LesiMinilides
            choix.AjouterImage(My.Resources.symbole_iminilidecuisine)
            For Each im As Ralsaro.SQLite.iMinilog.iMinilide In liste_iminilide
                If im.TypeAppareil = Ralsaro.iMinilog.iMinilide.eTypeAppareil.iMinilideConnectCuisine Then
                    choix.AjouterElement(im, 0, False)
                End If
            Next

            If choix.ShowDialog = DialogResult.OK AndAlso TypeOf (choix.Element) Is Ralsaro.iMinilog.iMinilide Then
                Dim f As New FRMCyclesParametres(New Ralsaro.XMLD.iMinilog.iMinilide(DirectCast(choix.Element, Ralsaro.iMinilog.iMinilide).Adresse, -1))
                f.ShowDialog()
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_CYCLES_PARAMETRES, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Findings: FrmChoixCapteurConstats supplies the calculation parameters and dates. The
    ''' findings window's graph requests open graph tabs like the other consultations.
    ''' </summary>
    Private Sub ConstatsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConstatsToolStripMenuItem.Click

        Try
            Dim choix As New FrmChoixCapteurConstats(True, False)

            If choix.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim f As New FRMConstat(choix.LesParametresCalculConstats, choix.DateDebut, choix.DateFin)
                AddHandler f.DemandeChargementGraph, AddressOf FRMEnfantMainMDI_DemandeChargementGraph
                ChargerFenetreEnfant(f)
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Opens Explorer on the database file. A path starting with four backslashes loses the first
    ''' two, leaving a two-backslash network prefix; for example "\\\\srv\base.db" becomes
    ''' "\\srv\base.db".
    ''' </summary>
    Private Sub OuvrirLeRépertoireContenantLeFichierDeBaseDeDonnéesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OuvrirLeRépertoireContenantLeFichierDeBaseDeDonnéesToolStripMenuItem.Click
        Try
            Dim chemin As String = Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(Nothing, True)
            If chemin.StartsWith("\\\\") Then
                chemin = chemin.Substring(2)
            End If
            ' explorer opens the file's folder and selects the file by its full path, in quotes so
            ' that spaces survive.
            Process.Start("explorer.exe", "/select,""" & chemin & """")
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_OUVRIR_EXPLORATEUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The database window opens modally, owned by this window. Any failure is ignored without a
    ''' message.
    ''' </summary>
    Private Sub DatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DatabaseToolStripMenuItem.Click
        Try
            Dim frm As New FRMBaseDeDonnees
            frm.ShowDialog(Me)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When the licence window returns OK, the home window refreshes its plan value. A failure
    ''' shows the message without the exception details.
    ''' </summary>
    Private Sub AjouterUneLicencePlanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AjouterUneLicencePlanToolStripMenuItem.Click
        Try
            Dim frm As New FRMAjouterLicencePlan
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.mFRMAccueil.MettreAJourValeurPlan()
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_OUVRIR_FENETRE_LICENCE_PLAN, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Each language item stores its culture by name through SetCultureInfo, reads it back through
    ''' GetCultureInfo and rebuilds the form with a fresh Load. The four other language handlers
    ''' follow the same pattern.
    ''' </summary>
    Private Sub FrenchToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FrenchToolStripMenuItem.Click
        Try
            iMinilog.SetCultureInfo("fr")
            Me.ChangerLangue(iMinilog.GetCultureInfo, True)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_SURVENUE_CHANGEMENT_LANGUE, ex, True)
        End Try
    End Sub

    Private Sub EnglishToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnglishToolStripMenuItem.Click
        Try
            iMinilog.SetCultureInfo("en")
            Me.ChangerLangue(iMinilog.GetCultureInfo, True)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_SURVENUE_CHANGEMENT_LANGUE, ex, True)
        End Try
    End Sub

    Private Sub GermanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GermanToolStripMenuItem.Click
        Try
            iMinilog.SetCultureInfo("de")
            Me.ChangerLangue(iMinilog.GetCultureInfo, True)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_SURVENUE_CHANGEMENT_LANGUE, ex, True)
        End Try
    End Sub

    Private Sub SpanishToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpanishToolStripMenuItem.Click
        Try
            iMinilog.SetCultureInfo("es")
            Me.ChangerLangue(iMinilog.GetCultureInfo, True)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_SURVENUE_CHANGEMENT_LANGUE, ex, True)
        End Try
    End Sub

    Private Sub NederlandToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NederlandToolStripMenuItem.Click
        Try
            iMinilog.SetCultureInfo("nl")
            Me.ChangerLangue(iMinilog.GetCultureInfo, True)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_SURVENUE_CHANGEMENT_LANGUE, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The version window opens modally. Failing to open it shows a message with the exception.
    ''' </summary>
    Private Sub AProposDeIMinilogDétailsSurLaVersionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AProposDeIMinilogDétailsSurLaVersionToolStripMenuItem.Click
        Try
            Dim frm As New FRMVersion
            frm.ShowDialog()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_OUVRIR_FENETRE_VERSION, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The contact window opens modally in the same way.
    ''' </summary>
    Private Sub CommentContacterSNRalsaroToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CommentContacterSNRalsaroToolStripMenuItem.Click
        Try
            Dim frm As New FRMContact
            frm.ShowDialog()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_OUVRIR_FENETRE_CONTACT, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the fixed portal address through OuvrirAdresse. The same address is appended to the
    ''' error text when it cannot be opened.
    ''' </summary>
    Private Sub AccéderAuPortailInternetDaccèsAuxIMinilideHttpiminilideralsarocomToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AccéderAuPortailInternetDaccèsAuxIMinilidesHttpiminilideralsarocomToolStripMenuItem.Click
        Try
            OuvrirAdresse("http://portail-capteurs.example/")
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSIBLE_OUVRIR_LIEN & " http://portail-capteurs.example/", ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the full status text in a message box. The single-space blank left by
    ''' SetTSSLPrincipale trims to nothing, so an empty status shows no box.
    ''' </summary>
    Private Sub TSSLPrincipal_Click(sender As Object, e As EventArgs) Handles TSSLPrincipal.Click
        Try
            If Me.TSSLPrincipal.Text.Trim.Length > 0 Then
                System.Windows.Forms.MessageBox.Show(Me.TSSLPrincipal.Text, My.Resources.MESSAGE_APPLICATION)
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
