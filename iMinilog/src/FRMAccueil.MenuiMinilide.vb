' Builds the right-click menu for the device list and the mosaic tiles, and runs the actions
' picked from it: viewing measures, alarms and cycles, and forcing a download of measures over a
' period. MouseDown, or Mosaique_MouseClick forwarding to it, finds the object under the cursor,
' either a device or one of its channels (Voie). It builds a new ContextMenuStrip whose action
' items carry that object in their Tag. Each action handler reads the Tag back from the sender and
' asks for a period through a modal dialog. It then raises DemandeChargementGraph,
' DemandeChargementAlarmes, DemandeChargementCycles or DemandeChargementCycles63_10 with a
' DemandeChargementGraphEventArgs for the listener to open the view. The download action instead
' starts a worker thread and waits on a modal progress dialog, and the channel checkbox and its
' button reload the list.
Imports System.Web
Imports System.Deployment.Application
Imports System.Reflection.Assembly
Imports System.IO.Path
Imports Ralsaro.Controles
Imports Ralsaro.XMLD.iMinilog
Imports Ralsaro.Com.Net
Imports System.Threading
Imports iMinilog_Param
Imports Ralsaro.Com.Net.Services
Imports Ralsaro
Imports Ralsaro.iMinilog


Partial Public Class FRMAccueil
    Inherits FRMEnfantMainMDI
    Implements IFenetreExportableImage, IFenetreImprimable, IFenetreExportable, _
        IExportableExcelHtml

#Region "Evénements"


#End Region

#Region "iMinilides"


    ''' <summary>
    ''' Gestion du clic droit dans la liste des iMinilides
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LViMinilides_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TLPMosaique.MouseDown, LViMinilides.MouseDown
        ' Any exception while resolving the clicked object or building the menu is caught and
        ' reported through AfficherMessageErreur with ERREUR_CLIC_LISTE, so it does not reach the
        ' WinForms message loop.
        Try
            ' Only the right button builds a menu; left and middle clicks fall through without
            ' doing anything.
            If e.Button = Windows.Forms.MouseButtons.Right Then

                ' Action génére par click droit
                Dim Menu As New ContextMenuStrip
                ' A fresh menu is created on every right click, and MenuContextuel_Closed is
                ' attached to it so that handler runs each time this menu is dismissed.
                AddHandler Menu.Closed, AddressOf MenuContextuel_Closed

                ' The margin is kept so the icon resources passed to Items.Add are drawn beside
                ' the labels.
                Menu.ShowImageMargin = True
                ' At most one of these two is set by the lookup below; if both stay Nothing, only
                ' the add and search entries end up in the menu.
                Dim iMinilide As Ralsaro.iMinilog.iMinilide = Nothing
                Dim Voie As Ralsaro.SQLite.iMinilog.Voie = Nothing

                ' For the list, the row under the cursor is found by hit-testing e.X and e.Y; a
                ' click on empty space returns Nothing and leaves both variables unset.
                If TypeOf sender Is System.Windows.Forms.ListView Then
                    Dim item As ListViewItem = Nothing
                    item = CType(LViMinilides, System.Windows.Forms.ListView).GetItemAt(e.X, e.Y)
                    If item IsNot Nothing Then
                        ' The row's Tag decides which menu is built, a device menu or a channel
                        ' menu.
                        If TypeOf item.Tag Is Ralsaro.iMinilog.iMinilide Then
                            iMinilide = CType(item.Tag, Ralsaro.SQLite.iMinilog.iMinilide)
                        ElseIf TypeOf item.Tag Is Ralsaro.iMinilog.Voie Then
                            Voie = CType(item.Tag, Ralsaro.SQLite.iMinilog.Voie)
                        End If
                    End If
                ElseIf TypeOf sender Is UCiMinilide Then
                    ' Mosaic tiles carry the same two kinds of Tag as the list rows, so both
                    ' sources feed the same menu-building code below.
                    If TypeOf CType(sender, UCiMinilide).Tag Is Ralsaro.iMinilog.iMinilide Then
                        iMinilide = CType(CType(sender, UCiMinilide).Tag, Ralsaro.iMinilog.iMinilide)
                    ElseIf TypeOf CType(sender, UCiMinilide).Tag Is Ralsaro.SQLite.iMinilog.Voie Then
                        Voie = CType(CType(sender, UCiMinilide).Tag, Ralsaro.SQLite.iMinilog.Voie)
                    End If
                End If

                ' Device menu: a title line, then actions whose Tag is the device itself, which
                ' sends the shared handlers into their device branch.
                If iMinilide IsNot Nothing Then
                    ' Items.Add returns the created ToolStripItem, which lets Enabled be set
                    ' inline; the disabled title cannot be clicked.
                    Menu.Items.Add(iMinilide.Nom & " - " & iMinilide.NumeroSerieToString & " (" & iMinilide.Adresse & ")").Enabled = False
                    Menu.Items.Add("-")

                    ' Si l'iMinilide est en état Défaut :: il faut afficher proposer la possibilité d'acquitter les alarmes
                    If iMinilide.Etat = Ralsaro.iMinilog.iMinilide.eEtat.Alarme_Defaut Then
                        ' Acknowledging alarms is offered only when Etat is Alarme_Defaut, and
                        ' gets its own separator below it.
                        Menu.Items.Add(My.Resources.ACQUITTER_ALARME, My.Resources.boule_rouge, New EventHandler(AddressOf iMinilide_Acquitter)).Tag = iMinilide
                        Menu.Items.Add("-")
                    End If
                    ' Measures and alarms entries are always present for a device; their handlers
                    ' read this Tag to find which device was clicked.
                    Menu.Items.Add(My.Resources.CONSULTER_LES_MESURES, My.Resources.mesures, AddressOf iMinilide_ConsulterLesMesures).Tag = iMinilide
                    Menu.Items.Add(My.Resources.CONSULTER_LES_ALARMES, My.Resources.alarme, AddressOf iMinilide_ConsulterLesAlarmes).Tag = iMinilide
                    ' Both cycle views are offered only when TypeAppareil is i_MINILIDE_CONNECT;
                    ' the two lines test the same condition independently.
                    If iMinilide.TypeAppareil = Ralsaro.iMinilog.iMinilide.eTypeAppareil.i_MINILIDE_CONNECT Then Menu.Items.Add(My.Resources.CONSULTER_LES_CYCLES, My.Resources.cycle, AddressOf iMinilide_ConsulterLesCycles).Tag = iMinilide
                    If iMinilide.TypeAppareil = Ralsaro.iMinilog.iMinilide.eTypeAppareil.i_MINILIDE_CONNECT Then Menu.Items.Add(My.Resources.CONSULTER_LES_CYCLES_63_10, My.Resources.cycle, AddressOf iMinilide_ConsulterLesCycles63_10).Tag = iMinilide

                    Menu.Items.Add("-")
                    ' The forced-download handler acts only on a Tag of the SQLite device type, so
                    ' this entry exists only in the device menu.
                    Menu.Items.Add(My.Resources.FORCER_TELECHARGEMENT_MESURES_PERIODE, My.Resources.download, AddressOf iMinilide_ForcerLeTelechargementDesMesuresSurUnePeriode).Tag = iMinilide
                    Menu.Items.Add("-")
                    Menu.Items.Add(My.Resources.AFFICHER_ETAT_PAGE_WEB, My.Resources.web, AddressOf iMinilide_AfficherPageWeb).Tag = iMinilide
                    Menu.Items.Add(My.Resources.AFFICHER_CONFIGURATION_PAGE_WEB, My.Resources.parametres, AddressOf iMinilide_AfficherPageWebConfiguration).Tag = iMinilide
                    Menu.Items.Add(My.Resources.MODIFIER_ADRESSE, Nothing, AddressOf iMinilide_ModifierAdresse).Tag = iMinilide
                    ' The label follows the current Actif flag: an active device shows DESACTIVER
                    ' and an inactive one shows ACTIVER, both wired to the same toggle handler.
                    Menu.Items.Add(CStr(IIf(iMinilide.Actif, My.Resources.DESACTIVER, My.Resources.ACTIVER)), Nothing, AddressOf iMinilide_ActiverDesactiver).Tag = iMinilide
                    Menu.Items.Add(My.Resources.INFORMATIONS, My.Resources.information, AddressOf iMinilide_Informations).Tag = iMinilide
                    ' Product management is added only for devices whose GereLesCycles is True.
                    If iMinilide.GereLesCycles Then
                        Menu.Items.Add("-")
                        Menu.Items.Add(My.Resources.GERER_PRODUITS, My.Resources.produitfini, AddressOf iMinilide_GererProduits).Tag = iMinilide
                    End If

                ElseIf Voie IsNot Nothing Then
                    ' A channel only carries IdiMinilide, so its parent device is built from that
                    ' id; the title, the alarm check and the cycle check use the parent, and
                    ' because iMinilide is now set the delete entry below also appears for a
                    ' channel click.
                    iMinilide = New Ralsaro.SQLite.iMinilog.iMinilide(CType(Voie, Ralsaro.SQLite.iMinilog.Voie).IdiMinilide)
                    Menu.Items.Add(iMinilide.Nom & " " & iMinilide.NumeroSerieToString & " : " & Voie.Numero & " - " & Voie.NomSansSautsDeLigne).Enabled = False
                    Menu.Items.Add("-")

                    ' Si l'iMinilide est en état Défaut :: il faut afficher proposer la possibilité d'acquitter les alarmes
                    If iMinilide.Etat = Ralsaro.iMinilog.iMinilide.eEtat.Alarme_Defaut Then
                        ' The acknowledge entry is tagged with the parent device, not the channel,
                        ' unlike the consult entries that follow.
                        Menu.Items.Add(My.Resources.ACQUITTER_ALARME, My.Resources.boule_rouge, New EventHandler(AddressOf iMinilide_Acquitter)).Tag = iMinilide
                        Menu.Items.Add("-")
                    End If

                    ' Tag = Voie sends the consult handlers into their channel branch, which
                    ' limits the view to this single channel.
                    Menu.Items.Add(My.Resources.CONSULTER_LES_MESURES, My.Resources.mesures, AddressOf iMinilide_ConsulterLesMesures).Tag = Voie
                    Menu.Items.Add(My.Resources.CONSULTER_LES_ALARMES, My.Resources.alarme, AddressOf iMinilide_ConsulterLesAlarmes).Tag = Voie
                    ' In the channel menu the device type is recognised by comparing
                    ' TypeAppareilToString with the literal "i-MINILide Connect", whereas the
                    ' device menu compares the TypeAppareil enum.
                    If iMinilide.TypeAppareilToString = "i-MINILide Connect" Then
                        Menu.Items.Add(My.Resources.CONSULTER_LES_CYCLES, My.Resources.cycle, AddressOf iMinilide_ConsulterLesCycles).Tag = Voie
                        Menu.Items.Add(My.Resources.CONSULTER_LES_CYCLES_63_10, My.Resources.cycle, AddressOf iMinilide_ConsulterLesCycles63_10).Tag = Voie
                    End If

                    Menu.Items.Add("-")
                    ' The only web page offered for a channel is its own configuration page.
                    Menu.Items.Add(My.Resources.AFFICHER_CONFIGURATION_VOIE_PAGE_WEB, My.Resources.parametres, AddressOf iMinilide_AfficherPageWebConfigurationVoie).Tag = Voie
                End If

                ' Séparateur pour la gestion des iMinilides
                If Menu.Items.Count > 0 Then Menu.Items.Add("-")

                ' Delete is offered whenever a device is known, which covers both a clicked device
                ' and the parent of a clicked channel.
                If iMinilide IsNot Nothing Then
                    'Supprimer l' iMinilide
                    Menu.Items.Add(My.Resources.SUPPRIMER_IMINILIDE, My.Resources.supprimer_poste, New EventHandler(AddressOf iMinilide_Supprimer)).Tag = iMinilide

                    Menu.Items.Add("-")
                End If

                ' Add and search are always present and reuse the toolbar button handlers, so they
                ' need no Tag.
                Menu.Items.Add(My.Resources.AJOUTER_IMINILIDE, My.Resources.poste_ajouter, AddressOf BTNAjouter_Click)

                Menu.Items.Add(My.Resources.RECHERCHER_IMINILIDES, My.Resources.poste_rechercher, AddressOf BTNRechercheriMinilides_Click)

                ' At this point the menu holds at least the two entries just added.
                If Menu.Items.Count > 0 Then
                    ' The menu is anchored to the control that received the click, so e.Location,
                    ' which is relative to that control, places it under the cursor; the final
                    ' branch uses the Show(Point) overload without an owner.
                    If ReferenceEquals(sender, LViMinilides) Then
                        Menu.Show(LViMinilides, e.Location)
                    ElseIf TypeOf sender Is UCiMinilide Then
                        Menu.Show(CType(sender, UCiMinilide), e.Location)
                    ElseIf TypeOf sender Is Control Then
                        Menu.Show(CType(sender, Control), e.Location)
                    Else
                        Menu.Show(e.Location)
                    End If
                End If
            End If

        Catch ex As Exception
            ' The True argument is passed through to AfficherMessageErreur together with the
            ' exception.
            AfficherMessageErreur(My.Resources.ERREUR_CLIC_LISTE, ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Gère les opérations de click sur le TLPMosaique 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Cette fonction permet de contourner l'impossibilité de gérer un click droit
    ''' via l'évènement MouseDown sur un tableau TableLayoutPanel.
    ''' </remarks>
    Private Sub Mosaique_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Exceptions are swallowed here; the forwarded MouseDown handler reports its own errors
        ' inside its own Try.
        Try
            ' Only right clicks are forwarded, and the original sender is kept so MouseDown can
            ' read the tile's Tag and anchor the menu on it.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                LViMinilides_MouseDown(sender, e)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Permet de savoir si le client souhaite afficher les voies mesures en rajoutant un niveau supplémentaire à la liste des iMinilides
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CBAfficherVoie_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBAfficherVoie.CheckedChanged
        ' Errors during the reload are reported with IMPOSSIBLE_AFFICHER_MASQUER_VOIES_MESURES.
        Try
            ' The list is rebuilt first so it shows or hides the channel level according to the
            ' new checkbox state.
            Me.ChargerEtRemplirLesiMinilides()

            'mettre à jour les détails
            If CBAfficherVoie.Checked Then
                ' The button label describes the next action: when channels are shown it offers to
                ' hide them, and the reverse when they are hidden.
                Me.BTNAfficherMasquerVoies.Text = My.Resources.MASQUER_LES_VOIES_MESURES
            Else
                Me.BTNAfficherMasquerVoies.Text = My.Resources.AFFICHER_LES_VOIES_MESURES
            End If

        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_AFFICHER_MASQUER_VOIES_MESURES, ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Evènement levé lors d'un clic sur le bouton Afficher/Masquer les voies mesures
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BTNAfficherMasquerVoies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAfficherMasquerVoies.Click
        Try
            ' Flipping the checkbox raises CheckedChanged, so the reload and the label change
            ' happen in CBAfficherVoie_CheckedChanged; the button keeps no state of its own.
            CBAfficherVoie.Checked = Not CBAfficherVoie.Checked
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Demande la consultation des mesures pour la ou les voies dont on spécifie l'adresse dans la Tag de l'object à l'origine de l'appel
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub iMinilide_ConsulterLesMesures(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Handles two kinds of Tag. A device asks for a period and shows only its channels flagged
        ' Affichee. A channel asks for a period and shows just that channel.
        Try
            If TypeOf sender Is ToolStripItem Then
                If TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.iMinilide Then
                    Dim iMinilide As Ralsaro.SQLite.iMinilog.iMinilide
                    iMinilide = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.iMinilide)
                    'demander la période de temps
                    Dim Periode As New FRMChoixPeriodeMesure(iMinilide.Nom & " (" & iMinilide.NumeroSerieToString & ")", False, False, True)
                    ' Anything other than OK from the period dialog ends the handler without
                    ' raising an event.
                    If Periode.ShowDialog() = DialogResult.OK Then
                        ' The list returned by GetLesVoies is filtered in place by removing hidden
                        ' channels.
                        Dim LesVoies As List(Of Ralsaro.iMinilog.Voie) = iMinilide.GetLesVoies()
                        ' The loop runs backwards so RemoveAt does not shift unvisited items: with
                        ' four channels where index 1 is hidden, i goes 3, 2, 1 (removed), 0 and
                        ' no index is skipped.
                        For i As Integer = LesVoies.Count - 1 To 0 Step -1
                            If LesVoies.Item(i).Affichee = False Then
                                LesVoies.RemoveAt(i)
                            End If
                        Next
                        ' AfficherGraphiquesMemeFenetre chooses between one event carrying every
                        ' visible channel and one event per channel; three visible channels give
                        ' either one event or three events, each with a one-element list.
                        If Periode.AfficherGraphiquesMemeFenetre Then
                            RaiseEvent DemandeChargementGraph(Me, New Constantes.DemandeChargementGraphEventArgs(LesVoies, Periode.DateDebut, Periode.DateFin, Periode.AfficherSeuilsAlarmes, Periode.AfficherAlarmes, Periode.SuperpositionCourbes, Periode.VisualisationTempsReel, Periode.MouvementGraphique, True))
                        Else
                            ' Each iteration builds its own one-element list, so every raised
                            ' event carries a separate list.
                            For Each Voie As Ralsaro.SQLite.iMinilog.Voie In LesVoies
                                Dim listeMesures As New List(Of Ralsaro.iMinilog.Voie)
                                listeMesures.Add(Voie)
                                RaiseEvent DemandeChargementGraph(Me, New Constantes.DemandeChargementGraphEventArgs(listeMesures, Periode.DateDebut, Periode.DateFin, Periode.AfficherSeuilsAlarmes, Periode.AfficherAlarmes, Periode.SuperpositionCourbes, Periode.VisualisationTempsReel, Periode.MouvementGraphique, True))
                            Next
                        End If
                    End If
                ElseIf TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.Voie Then
                    ' In the channel branch the parent device is loaded only to build the dialog
                    ' title from its name and serial number.
                    Dim Voie As Ralsaro.SQLite.iMinilog.Voie = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.Voie)
                    Dim iMinilide As New Ralsaro.SQLite.iMinilog.iMinilide(Voie.IdiMinilide)
                    'demander la période de temps
                    Dim Periode As New FRMChoixPeriodeMesure(iMinilide.Nom & " (" & iMinilide.NumeroSerieToString & ") : " & Voie.Numero.ToString & " - " & Voie.Nom, False, False, False)
                    ' The selected channel is wrapped in a one-element list because the event
                    ' arguments take a list of channels.
                    If Periode.ShowDialog() = DialogResult.OK Then
                        Dim listeMesures As New List(Of Ralsaro.iMinilog.Voie)
                        listeMesures.Add(Voie)
                        RaiseEvent DemandeChargementGraph(Me, New Constantes.DemandeChargementGraphEventArgs(listeMesures, Periode.DateDebut, Periode.DateFin, Periode.AfficherSeuilsAlarmes, Periode.AfficherAlarmes, Periode.SuperpositionCourbes, Periode.VisualisationTempsReel, Periode.MouvementGraphique, True))
                    End If
                End If
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CONSULTATION_MESURES, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the measures handler but raises DemandeChargementAlarmes. The threshold and alarm
    ''' flags are always True and superposition is always Aucune, whatever the dialog holds, and the
    ''' device branch passes every channel without the Affichee filter.
    ''' </summary>
    Private Sub iMinilide_ConsulterLesAlarmes(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If TypeOf sender Is ToolStripItem Then
                If TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.iMinilide Then
                    Dim iMinilide As Ralsaro.SQLite.iMinilog.iMinilide
                    iMinilide = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.iMinilide)
                    'demander la période de temps
                    Dim Periode As New FRMChoixPeriodeMesure(iMinilide.Nom & " (" & iMinilide.NumeroSerieToString & ")", True, False, True)
                    If Periode.ShowDialog() = DialogResult.OK Then
                        ' Hidden channels are kept here, unlike in the measures view.
                        Dim LesVoies As List(Of Ralsaro.iMinilog.Voie) = iMinilide.GetLesVoies()

                        ' Only the dates, real-time flag and movement flag are taken from the
                        ' dialog.
                        RaiseEvent DemandeChargementAlarmes(Me, New Constantes.DemandeChargementGraphEventArgs(LesVoies, Periode.DateDebut, Periode.DateFin, True, True, FrmChoixCapteur.e_Mode_Superposition_Courbes.Aucune, Periode.VisualisationTempsReel, Periode.MouvementGraphique, True))
                    End If
                ElseIf TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.Voie Then
                    ' The Tag is cast to the SQLite channel type to get IdiMinilide for the parent
                    ' lookup.
                    Dim Voie As Ralsaro.SQLite.iMinilog.Voie = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.Voie)
                    Dim iMinilide As New Ralsaro.SQLite.iMinilog.iMinilide(Voie.IdiMinilide)
                    'demander la période de temps
                    Dim Periode As New FRMChoixPeriodeMesure(iMinilide.Nom & " (" & iMinilide.NumeroSerieToString & ") : " & Voie.Numero.ToString & " - " & Voie.Nom, True, False, True)
                    If Periode.ShowDialog() = DialogResult.OK Then
                        Dim LesVoies As New List(Of Ralsaro.iMinilog.Voie)
                        LesVoies.Add(Voie)
                        RaiseEvent DemandeChargementAlarmes(Me, New Constantes.DemandeChargementGraphEventArgs(LesVoies, Periode.DateDebut, Periode.DateFin, True, True, FrmChoixCapteur.e_Mode_Superposition_Courbes.Aucune, Periode.VisualisationTempsReel, Periode.MouvementGraphique, True))
                    End If
                End If
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CONSULTATION_ALARMES, ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' For a device, FrmChoixCapteur is built from the device and supplies the channels and dates
    ''' through Parametres_D_Affichage. For a channel, the simpler period dialog is used with that
    ''' one channel.
    ''' </summary>
    Private Sub iMinilide_ConsulterLesCycles(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If TypeOf sender Is ToolStripItem Then
                If TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.iMinilide Then
                    Dim iMinilide As Ralsaro.SQLite.iMinilog.iMinilide
                    iMinilide = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.iMinilide)
                    'demander la période de temps
                    Dim fChoixCapteur As New FrmChoixCapteur(False, False, True, True, iMinilide)
                    If fChoixCapteur.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim fc As New FRMCycles(fChoixCapteur.Parametres_D_Affichage.Les_Voies_A_Consulter, fChoixCapteur.Parametres_D_Affichage.Date_Debut, fChoixCapteur.Parametres_D_Affichage.Date_Fin)

                        ' The device branch passes Par_Salle superposition and False for the
                        ' real-time and movement flags, while the channel branch below passes
                        ' Aucune and the dialog's own flags.
                        RaiseEvent DemandeChargementCycles(Me, New Constantes.DemandeChargementGraphEventArgs(fChoixCapteur.Parametres_D_Affichage.Les_Voies_A_Consulter, fChoixCapteur.Parametres_D_Affichage.Date_Debut, fChoixCapteur.Parametres_D_Affichage.Date_Fin, False, False, FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle, False, False, True))
                    End If
                ElseIf TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.Voie Then
                    ' The Tag is cast to the SQLite channel type so IdiMinilide is available.
                    Dim Voie As Ralsaro.SQLite.iMinilog.Voie = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.Voie)
                    Dim iMinilide As New Ralsaro.SQLite.iMinilog.iMinilide(Voie.IdiMinilide)
                    'demander la période de temps
                    Dim Periode As New FRMChoixPeriodeMesure(iMinilide.Nom & " (" & iMinilide.NumeroSerieToString & ") : " & Voie.Numero.ToString & " - " & Voie.Nom, True, False, True)
                    If Periode.ShowDialog() = DialogResult.OK Then
                        Dim listeVoie As New List(Of Ralsaro.iMinilog.Voie)
                        listeVoie.Add(Voie)
                        ' Raised only after the period dialog returns OK.
                        RaiseEvent DemandeChargementCycles(Me, New Constantes.DemandeChargementGraphEventArgs(listeVoie, Periode.DateDebut, Periode.DateFin, False, False, FrmChoixCapteur.e_Mode_Superposition_Courbes.Aucune, Periode.VisualisationTempsReel, Periode.MouvementGraphique, True))
                    End If
                End If
            End If
        Catch ex As Exception
            ' Failures are reported with ERREUR_CONSULTATION_ALARMES.
            AfficherMessageErreur(My.Resources.ERREUR_CONSULTATION_ALARMES, ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Same flow as iMinilide_ConsulterLesCycles, with the same dialogs and the same argument
    ''' choices per branch, but it raises DemandeChargementCycles63_10 instead.
    ''' </summary>
    Private Sub iMinilide_ConsulterLesCycles63_10(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If TypeOf sender Is ToolStripItem Then
                If TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.iMinilide Then
                    Dim iMinilide As Ralsaro.SQLite.iMinilog.iMinilide
                    iMinilide = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.iMinilide)
                    'demander la période de temps
                    Dim fChoixCapteur As New FrmChoixCapteur(False, False, True, True, iMinilide)
                    If fChoixCapteur.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim fc As New FRMCycles6310(fChoixCapteur.Parametres_D_Affichage.Les_Voies_A_Consulter, fChoixCapteur.Parametres_D_Affichage.Date_Debut, fChoixCapteur.Parametres_D_Affichage.Date_Fin)
                        ' The channels and dates come from the sensor-choice dialog's
                        ' Parametres_D_Affichage.
                        RaiseEvent DemandeChargementCycles63_10(Me, New Constantes.DemandeChargementGraphEventArgs(fChoixCapteur.Parametres_D_Affichage.Les_Voies_A_Consulter, fChoixCapteur.Parametres_D_Affichage.Date_Debut, fChoixCapteur.Parametres_D_Affichage.Date_Fin, False, False, FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle, False, False, True))
                    End If
                ElseIf TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.Voie Then
                    Dim Voie As Ralsaro.SQLite.iMinilog.Voie = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.Voie)
                    Dim iMinilide As New Ralsaro.SQLite.iMinilog.iMinilide(Voie.IdiMinilide)
                    'demander la période de temps
                    Dim Periode As New FRMChoixPeriodeMesure(iMinilide.Nom & " (" & iMinilide.NumeroSerieToString & ") : " & Voie.Numero.ToString & " - " & Voie.Nom, True, False, True)
                    If Periode.ShowDialog() = DialogResult.OK Then
                        Dim listeVoie As New List(Of Ralsaro.iMinilog.Voie)
                        listeVoie.Add(Voie)
                        ' Same arguments as the channel branch of the cycles handler.
                        RaiseEvent DemandeChargementCycles63_10(Me, New Constantes.DemandeChargementGraphEventArgs(listeVoie, Periode.DateDebut, Periode.DateFin, False, False, FrmChoixCapteur.e_Mode_Superposition_Courbes.Aucune, Periode.VisualisationTempsReel, Periode.MouvementGraphique, True))
                    End If
                End If
            End If
        Catch ex As Exception
            ' Failures are reported with ERREUR_CONSULTATION_ALARMES.
            AfficherMessageErreur(My.Resources.ERREUR_CONSULTATION_ALARMES, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a date range, then downloads measures for one device on a separate thread while a
    ''' modal progress dialog is shown.
    ''' </summary>
    Private Sub iMinilide_ForcerLeTelechargementDesMesuresSurUnePeriode(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The combined AndAlso checks the Tag only once the sender is known to be a
            ' ToolStripItem; any other Tag type makes the handler do nothing.
            If TypeOf sender Is ToolStripItem AndAlso TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.SQLite.iMinilog.iMinilide Then
                'créer une FRMChoixPeriode
                Dim fper As New Ralsaro.Controles.FRMChoixPeriode()
                fper.Texte = My.Resources.CHOISIR_PERIODE_A_TELECHARGER
                ' Cancelling the period dialog ends the handler with no thread started.
                If fper.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim iMinilide As Ralsaro.SQLite.iMinilog.iMinilide = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.iMinilide)
                    'appeler un thread de téléchargement et afficher probablement une frmDetailsChargement,
                    Dim fDetailChargement As Ralsaro.Controles.FRMDetailsChargements
                    ' Equal start and end dates are treated as a single-day download with the
                    ' one-date message; otherwise the message shows both dates.
                    If fper.DateFin <> fper.DateDebut Then ' téléchargement sur une période
                        fDetailChargement = New Ralsaro.Controles.FRMDetailsChargements(String.Format(My.Resources.TELECHARGEMENT_DES_MESURES_DU_AU, iMinilide.Nom, iMinilide.NumeroSerieToString, fper.DateDebut.ToShortDateString, fper.DateFin.ToShortDateString))
                    Else ' téléchargement du mesures d'un jour
                        fDetailChargement = New Ralsaro.Controles.FRMDetailsChargements(String.Format(My.Resources.TELECHARGEMENT_DES_MESURES_DU, iMinilide.Nom, iMinilide.NumeroSerieToString, fper.DateDebut.ToShortDateString))
                    End If
                    'créer le thread de chargement
                    Dim thTelechargerMesures As New Threading.Thread(AddressOf ThreadTelechargerMesures)
                    ' parametres(3) declares four slots, indices 0 to 3. ThreadTelechargerMesures
                    ' receives this array as its single Object argument in the order device,
                    ' start, end, dialog, so any change of order must be matched there.
                    Dim parametres(3) As Object
                    parametres(0) = iMinilide
                    parametres(1) = fper.DateDebut
                    parametres(2) = fper.DateFin
                    parametres(3) = fDetailChargement
                    ' The thread starts before the dialog is shown, so the worker already has the
                    ' dialog reference while ShowDialog blocks the UI thread.
                    thTelechargerMesures.Start(parametres)
                    ' The dialog is widened to 70 percent of the primary screen's working area,
                    ' for example 1920 pixels gives 1344.
                    CType(fDetailChargement, Control).Width = CInt(Math.Round(Screen.PrimaryScreen.WorkingArea.Width * 0.7, 0))
                    ' ShowDialog blocks until the dialog closes, and its result decides between
                    ' cancellation and completion.
                    Dim resultatDetailChargement As DialogResult = fDetailChargement.ShowDialog()
                    ' Any result other than OK counts as cancellation: the worker is aborted, its
                    ' reference dropped, any exception from that is ignored, and the status bar
                    ' shows the cancelled message.
                    If resultatDetailChargement <> Windows.Forms.DialogResult.OK Then
                        Try
                            thTelechargerMesures.Abort()
                            thTelechargerMesures = Nothing
                        Catch ex As Exception

                        End Try
                        ' SetTSSLPrincipale receives the cancelled message.
                        SetTSSLPrincipale(My.Resources.TELECHARGEMENT_DES_MESURES_ANNULE)
                    Else
                        ' SetTSSLPrincipale receives the finished message once the dialog closes
                        ' with OK.
                        SetTSSLPrincipale(My.Resources.TELECHARGEMENT_DES_MESURES_TERMINE)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Failures are written to the console and also shown through AfficherMessageErreur.
            Console.WriteLine(My.Resources.ERREUR_TELECHARGEMENT & ": " & ex.ToString & " : " & ex.Message)
            ' The True argument is passed to AfficherMessageErreur with the exception.
            AfficherMessageErreur(My.Resources.ERREUR_TELECHARGEMENT, ex, True)
        End Try
    End Sub

#End Region

End Class
