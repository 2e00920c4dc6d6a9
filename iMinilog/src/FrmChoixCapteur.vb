' Runs a modal dialog where the user picks measurement channels from a tree of devices, a date
' range and display options, and then reads the result from Parametres_D_Affichage. Checking nodes
' in TVPostesCapteurs routes through AfterCheck, which keeps mLesVoiesSelectionnees up to date and
' rebuilds the TVPostesCapteursSelectionnes summary tree from it. The two name filters rebuild the
' source tree on every keystroke, re-checking channels that are already in the selection list.
' Saved configurations in the combo box can restore the options and the channel set, or save the
' current ones under a name. OK validates the choices and copies them into the parameter structure
' before closing; ShowDialog then returns the stored result instead of the form's own.
Imports System.Runtime.InteropServices

Public Class FrmChoixCapteur

#Region " Types, Enums, Structures "

    ''' <summary>
    ''' The value is chosen in BTNOkClick from the radio buttons: RBSuperposerCourbes gives Toute,
    ''' RBSuperposerCourbesSalles gives Par_Salle, and anything else gives Aucune. It is also stored
    ''' in saved configurations as TypeSuperposition.
    ''' </summary>
    Public Enum e_Mode_Superposition_Courbes
        Aucune
        Toute
        Par_Salle
    End Enum

    ''' <summary>
    ''' Filled only by BTNOkClick when the user confirms. Being a structure, the property hands out
    ''' a copy, but Les_Voies_A_Consulter is a list reference shared by every copy.
    ''' </summary>
    Public Structure s_Parametres_Affichages_Graphiques
        Public Date_Debut As Date
        Public Date_Fin As Date
        Public Les_Voies_A_Consulter As List(Of Ralsaro.iMinilog.Voie)
        Public Afficher_Seuils_Alarmes As Boolean
        Public Afficher_Alarmes As Boolean
        Public Mode_Superposition_Courbes As e_Mode_Superposition_Courbes
        Public Echelle_Commune As Boolean
        Public Afficher_Graphiques_Meme_Fenetre As Boolean
        Public Visualisation_Temps_Reel As Boolean
        Public Mouvement_Automatique As Boolean
    End Structure

#End Region

#Region " Variables "
    ''' <summary>
    ''' Win32 PostMessage queues a message for a window and returns without waiting. It is used to
    ''' send synthetic mouse clicks to the day picker.
    ''' </summary>
    Declare Function PostMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean

    ''' <summary>
    ''' Starts at Cancel, so closing the window any way other than a successful OK makes ShowDialog
    ''' return Cancel.
    ''' </summary>
    Private mDialogResult As DialogResult = DialogResult.Cancel
    ''' <summary>
    ''' Either every device loaded from the database, or just the one passed to the constructor. The
    ''' selected-channels tree looks up a channel's parent device here by serial number.
    ''' </summary>
    Private mLesiMinilides As New List(Of Ralsaro.iMinilog.iMinilide)
    ''' <summary>
    ''' The single source of truth for the selection; both trees are drawn from it, and saved
    ''' configurations store the Id of each entry.
    ''' </summary>
    Private mLesVoiesSelectionnees As New List(Of Ralsaro.SQLite.iMinilog.Voie)
    Private m_parametres_d_affichage As s_Parametres_Affichages_Graphiques
    Private mAfficherVoies As Boolean = True
    Private mSeulementiMinilidesAvecCycles As Boolean = False
    ''' <summary>
    ''' When set, the source tree is limited to this single device instead of the full database
    ''' list.
    ''' </summary>
    Private mleIminilide As Ralsaro.iMinilog.iMinilide = Nothing
    ''' <summary>
    ''' True while the source tree is being rebuilt, so AfterCheck events raised by setting Checked
    ''' on new nodes are ignored.
    ''' </summary>
    Private mEnChargement As Boolean = False
    ''' <summary>
    ''' Re-entrancy guard: AfterCheck changes Checked on parent and child nodes, which raises
    ''' AfterCheck again, and this flag makes those nested calls do nothing.
    ''' </summary>
    Private mTVPostesCapteursEnCheck As Boolean = False
#End Region

#Region " Propriétés "

    Public ReadOnly Property Parametres_D_Affichage() As s_Parametres_Affichages_Graphiques
        Get
            Return m_parametres_d_affichage
        End Get
    End Property

#End Region

#Region " Constructeurs "

    ''' <summary>
    ''' The default range runs from seven days before today up to today; for example, on day D the
    ''' pickers show D-7 and D. The optional flags hide the real-time panel or the display options
    ''' group, hide the channel level of the tree, or keep only devices that handle cycles.
    ''' </summary>
    Public Sub New(Optional ByVal avec_temps_reel As Boolean = True,
                   Optional ByVal avec_options_affichage As Boolean = True,
                   Optional ByVal afficher_voies As Boolean = True,
                   Optional ByVal seulement_iminilide_avec_cycles As Boolean = False,
                   Optional ByVal leIminilide As Ralsaro.iMinilog.iMinilide = Nothing)
        InitializeComponent()
        DTPDebut.Value = Now.Date.AddDays(-7).Date
        DTPFin.Value = Now.Date
        PANTempsReel.Visible = avec_temps_reel
        GBOptionsAffichage.Visible = avec_options_affichage
        CHKAfficherAlarmes.Checked = True
        mAfficherVoies = afficher_voies
        mSeulementiMinilidesAvecCycles = seulement_iminilide_avec_cycles
        mleIminilide = leIminilide
    End Sub

#End Region

#Region " Méthodes "

    ''' <summary>
    ''' Hides the base ShowDialog and ignores its result. The caller gets mDialogResult, which is OK
    ''' only when BTNOkClick got through all of its checks.
    ''' </summary>
    Overloads Function ShowDialog() As DialogResult
        MyBase.ShowDialog()
        Return mDialogResult
    End Function

    ''' <summary>
    ''' Rebuilds the device tree from scratch. A device is shown if it passes the cycle filter and
    ''' its name (case-insensitive) or serial-number text contains TXTNomiMinilide. Each shown
    ''' channel must match TXTNomVoie by name or number and have Affichee set. A device node is
    ''' checked as soon as one of its channels is already in mLesVoiesSelectionnees. Filtering
    ''' therefore never loses the selection, because check states are read back from the list.
    ''' </summary>
    Private Sub ChargerEtRemplirLesiMinilidesEtCapteurs()
        'Chargement des postes
        mEnChargement = True
        ' Counts the channel nodes actually added; the tree is expanded only when it stays small.
        Dim i As Integer = 0
        TVPostesCapteurs.BeginUpdate()
        Try
        TVPostesCapteurs.Nodes.Clear()
        If mleIminilide Is Nothing Then
            mLesiMinilides = Ralsaro.SQLite.iMinilog.iMinilide.LesiMinilides()
        Else
            mLesiMinilides.Clear()
            mLesiMinilides.Insert(0, mleIminilide)
        End If
        Dim laNode As TreeNode
        For Each leIMinilide As Ralsaro.iMinilog.iMinilide In mLesiMinilides
            ' With the cycle restriction off, every device passes; with it on, only those where
            ' GereLesCycles is true.
            If (Not mSeulementiMinilidesAvecCycles) OrElse (mSeulementiMinilidesAvecCycles AndAlso leIMinilide.GereLesCycles) Then
                ' The name is compared in upper case on both sides, while the serial number text
                ' is compared with the filter exactly as typed.
                If TXTNomiMinilide.Text.Length <= 0 OrElse leIMinilide.Nom.ToUpper.Contains(TXTNomiMinilide.Text.ToUpper) OrElse leIMinilide.NumeroSerieToString.ToUpper.Contains(TXTNomiMinilide.Text) Then
                    laNode = TVPostesCapteurs.Nodes.Add(leIMinilide.Nom)
                    ' A serial number of -1 or lower is treated as unknown, and the device address
                    ' is shown in brackets in its place.
                    If leIMinilide.NumeroSerie > -1 Then
                        laNode.Text &= " - " & leIMinilide.NumeroSerie
                    Else
                        laNode.Text &= " - " & My.Resources.NUMERO_SERIE_INCONNU & " (" & leIMinilide.Adresse & ")"
                    End If
                    laNode.Tag = leIMinilide
                    If mAfficherVoies Then
                        For Each laVoie As Ralsaro.iMinilog.Voie In leIMinilide.GetLesVoies
                            If TXTNomVoie.Text.Length <= 0 OrElse laVoie.Nom.ToUpper.Contains(TXTNomVoie.Text.ToUpper) = True OrElse laVoie.Numero.ToString.Contains(TXTNomVoie.Text) Then
                                If laVoie.Affichee Then
                                    ' The node key is "serial-number" and both image indexes are
                                    ' 1, while device nodes keep the default image.
                                    Dim laNode1 As TreeNode = laNode.Nodes.Add(leIMinilide.NumeroSerie & "-" & laVoie.Numero.ToString, laVoie.Numero & " : " & laVoie.NomSansSautsDeLigne, 1, 1)
                                    laNode1.Tag = laVoie
                                    laNode1.Checked = Voie_Est_Selectionne(laVoie)
                                    laNode.Checked = laNode.Checked OrElse laNode1.Checked
                                    i += 1
                                End If
                            End If
                        Next

                    End If
                End If
            End If
        Next
        ' Twelve channel nodes or fewer are shown fully expanded; with 13 or more, the devices
        ' stay collapsed.
        If i <= 12 Then
            TVPostesCapteurs.ExpandAll()
        End If
        If TVPostesCapteurs.Nodes.Count > 0 Then
            TVPostesCapteurs.Nodes(0).EnsureVisible()
        End If
        Finally
            ' Runs even if loading throws, so the tree is never left frozen in BeginUpdate and
            ' AfterCheck is not left muted.
            TVPostesCapteurs.EndUpdate()
            mEnChargement = False
        End Try

        ' The "no sensor" label is hidden when devices were loaded, even if the filters leave the
        ' tree empty.
        If mLesiMinilides.Count > 0 Then
            LBLAucunCapteur.Hide()
        End If
        mEnChargement = False
    End Sub

    Private Sub ChargerLesiMinilides()

        mLesiMinilides = Ralsaro.SQLite.iMinilog.iMinilide.LesiMinilides()

    End Sub

    ''' <summary>
    ''' Rebuilds the read-only summary tree of chosen channels, with one parent per device. A new
    ''' parent starts whenever the serial number changes from the previous channel, so channels of
    ''' one device must be consecutive after the sort. Each channel's serial must also match a
    ''' device in mLesiMinilides to get a parent name. A parent node is added to the tree only when
    ''' the next device starts, or after the loop for the last one.
    ''' </summary>
    Private Sub Remplir_Liste_Capteurs_Selectionnes()
        'On prend chaque voie de la liste des voies choisies
        'Pour chaque voie on crée un noeud parent
        mLesVoiesSelectionnees.Sort(New Ralsaro.SQLite.iMinilog.Voie.TrierParIdiMinilide)
        Dim derniereiMinilide As Ralsaro.iMinilog.iMinilide = Nothing
        Dim nodeCapteur As TreeNode = Nothing

        TVPostesCapteursSelectionnes.BeginUpdate()
        TVPostesCapteursSelectionnes.Nodes.Clear()
        For Each laVoie As Ralsaro.iMinilog.Voie In mLesVoiesSelectionnees
            ' The first channel, or any change of serial number, closes the current parent and
            ' opens a new one.
            If derniereiMinilide Is Nothing OrElse laVoie.NumeroSerieiMinilide <> derniereiMinilide.NumeroSerie Then

                If derniereiMinilide IsNot Nothing Then
                    'Ajout du noeud
                    TVPostesCapteursSelectionnes.Nodes.Add(nodeCapteur)
                End If

                'Iminilide de la voie
                For Each iMinilide As Ralsaro.iMinilog.iMinilide In mLesiMinilides
                    If iMinilide.NumeroSerie = laVoie.NumeroSerieiMinilide Then
                        derniereiMinilide = iMinilide
                        Exit For
                    End If
                Next


                nodeCapteur = New TreeNode(derniereiMinilide.Nom & " - " & derniereiMinilide.NumeroSerieToString, 0, 0)
                nodeCapteur.Checked = False
                nodeCapteur.Tag = derniereiMinilide

            End If

            If nodeCapteur IsNot Nothing Then
                'Ajout de la voie au noeud parent
                Dim leNoeudVoie As New TreeNode(laVoie.Numero & " - " & laVoie.NomSansSautsDeLigne, 1, 1)
                leNoeudVoie.Tag = laVoie

                'Cochage au besoin
                If Voie_Est_Selectionne(laVoie) Then
                    leNoeudVoie.Checked = True
                    nodeCapteur.Checked = True
                Else
                    leNoeudVoie.Checked = False
                End If

                nodeCapteur.Nodes.Add(leNoeudVoie)
            End If

        Next

        ' Adds the last open parent, which the loop itself never adds.
        If nodeCapteur IsNot Nothing Then
            TVPostesCapteursSelectionnes.Nodes.Add(nodeCapteur)
        End If

        ' With 30 selected channels or fewer the summary is expanded; with 31 or more it stays
        ' collapsed.
        If mLesVoiesSelectionnees.Count <= 30 Then
            TVPostesCapteursSelectionnes.ExpandAll()
        End If
        TVPostesCapteursSelectionnes.EndUpdate()

    End Sub

    ''' <summary>
    ''' Adds a channel to the selection unless it is already present. The check uses both the tags
    ''' of the summary tree's top-level nodes and the list's own Contains, so checking the same
    ''' channel twice keeps a single entry.
    ''' </summary>
    Private Sub Ajouter_Capteur_Selectionne(ByVal v As Ralsaro.SQLite.iMinilog.Voie)

        'Test pour ne pas ajouter deux capteurs avec le même numro de série
        Dim dejaPresent As Boolean = False

        For Each capteur As TreeNode In TVPostesCapteursSelectionnes.Nodes
            If TypeOf (capteur.Tag) Is Ralsaro.iMinilog.Voie AndAlso CType(capteur.Tag, Ralsaro.iMinilog.Voie) = v Then
                dejaPresent = True
                Exit For
            End If
        Next
        If Not dejaPresent Then
            If Not mLesVoiesSelectionnees.Contains(v) Then
                mLesVoiesSelectionnees.Add(v)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans from the end and stops at the first entry equal to v under the Voie = operator. It
    ''' then removes v through List.Remove, so at most one entry is taken out for each call.
    ''' </summary>
    Private Sub Retirer_Capteur_Selectionne(ByVal v As Ralsaro.SQLite.iMinilog.Voie)
        For i As Integer = mLesVoiesSelectionnees.Count - 1 To 0 Step -1
            If CType(mLesVoiesSelectionnees.Item(i), Ralsaro.iMinilog.Voie) = CType(v, Ralsaro.iMinilog.Voie) Then
                mLesVoiesSelectionnees.Remove(v)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' A linear search with the Voie = operator; the trees use it to decide each channel node's
    ''' check state.
    ''' </summary>
    Private Function Voie_Est_Selectionne(ByVal v As Ralsaro.iMinilog.Voie) As Boolean
        Dim laVoieEstSelectionnee As Boolean = False
        For Each laVoieSelectionnee As Ralsaro.iMinilog.Voie In mLesVoiesSelectionnees
            If laVoieSelectionnee = v Then
                laVoieEstSelectionnee = True
                Exit For
            End If
        Next
        Return laVoieEstSelectionnee
    End Function

    ''' <summary>
    ''' Real-time mode keeps the end date open, so DTPFin is locked and automatic movement becomes
    ''' available. Leaving real-time mode unchecks and disables automatic movement.
    ''' </summary>
    Private Sub ActualiserAffichagePeriode()
        If CBVisualisationTempsReel.Checked Then
            DTPFin.Enabled = False
            CBMouvementGraphique.Enabled = True
        Else
            CBMouvementGraphique.Enabled = False
            CBMouvementGraphique.Checked = False
            DTPFin.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Index 0 is always the "new..." placeholder, followed by each saved configuration. Setting
    ''' SelectedIndex to 0 raises SelectedIndexChanged, which disables the delete button without
    ''' changing the current selection.
    ''' </summary>
    Private Sub ChargerLesConfigurationsPrechargees()
        CBConfigurationsPreChargees.BeginUpdate()
        CBConfigurationsPreChargees.Items.Clear()
        CBConfigurationsPreChargees.Items.Add(My.Resources.NOUVEAU_3_POINTS)
        For Each laConfigurationCapteur As Constantes.Parametres.ConfigurationCapteur In Constantes.Parametres.LesConfigurationCapteurs
            CBConfigurationsPreChargees.Items.Add(laConfigurationCapteur)
        Next
        CBConfigurationsPreChargees.SelectedIndex = 0
        CBConfigurationsPreChargees.EndUpdate()
    End Sub
#End Region

#Region " Evennements "

    ''' <summary>
    ''' A failure while loading devices is reported, but a failure while loading saved
    ''' configurations is silently ignored so that the dialog still opens.
    ''' </summary>
    Private Sub FrmChoixCapteurLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ChargerEtRemplirLesiMinilidesEtCapteurs()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_CHARGER_LES_IMINILIDES, ex, True)
        End Try
        Try
            ChargerLesConfigurationsPrechargees()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Closing with Cancel stored ensures ShowDialog returns Cancel. If closing throws, the error
    ''' is shown and closing is tried once more with any error dropped.
    ''' </summary>
    Private Sub BTNAnnulerClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNAnnuler.Click
        Try
            mDialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_ANNULATION, ex, True)
            Try
                Me.Close()
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Validation order: at least one channel, then start not after end, then a confirmation for
    ''' long periods. Each failure returns with the dialog still open, and only a full pass stores
    ''' OK and closes.
    ''' </summary>
    Private Sub BTNOkClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNOk.Click
        Try
            If mLesVoiesSelectionnees.Count <= 0 Then
                MessageBox.Show(My.Resources.VOUS_DEVEZ_CHOISIR_AU_MOINS_UN_CAPTEUR, My.Resources.AUCUN_CAPTEUR_SELECTIONNE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                mDialogResult = DialogResult.Cancel
                Return
            End If

            If DTPDebut.Value.Date > DTPFin.Value.Date Then
                MessageBox.Show(My.Resources.DATE_DEBUT_DOIT_ETRE_INFERIEURE_OU_EGALE_DATE_FIN_RECHE, My.Resources.DATE_ERRONNEES, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                mDialogResult = DialogResult.Cancel
                Return
            End If
            ' Only calendar days count. For example, a start of day D and an end of D+181 give 181
            ' days and ask for confirmation, while D+180 does not.
            Dim laDifference As TimeSpan = DTPFin.Value.Date.Subtract(DTPDebut.Value.Date)
            If laDifference.Days > 180 Then
                ' Button2, "No", is the default, so pressing Enter cancels the long request and
                ' leaves the dialog open.
                If MessageBox.Show((String.Format(My.Resources.N_JOURS_SELECTIONNES, laDifference.Days.ToString) & vbCrLf &
                                    My.Resources.SELECTIONNE_GRANDE_PERIODE_FAIT_RALENTIR_PC & vbCrLf & vbCrLf &
                                    My.Resources.CONFIRMEZ_VOUS_VISUALISATION_PERIODE), My.Resources.LONGUE_PERIODE_SELECTIONNEE, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                    Return
                End If
            End If


            ' A new list is built so the returned parameters do not change if
            ' mLesVoiesSelectionnees is changed later.
            m_parametres_d_affichage.Les_Voies_A_Consulter = New List(Of Ralsaro.iMinilog.Voie)
            For Each laVoie As Ralsaro.iMinilog.Voie In mLesVoiesSelectionnees
                m_parametres_d_affichage.Les_Voies_A_Consulter.Add(laVoie)
            Next

            ' The range is widened to whole days: the start is set to 00:00:00 on its day and the
            ' end to 23:59:59 on its day, so the data of the last day is included.
            m_parametres_d_affichage.Date_Debut = New Date(DTPDebut.Value.Year, DTPDebut.Value.Month, DTPDebut.Value.Day, 0, 0, 0)
            m_parametres_d_affichage.Date_Fin = New Date(DTPFin.Value.Year, DTPFin.Value.Month, DTPFin.Value.Day, 23, 59, 59)

            m_parametres_d_affichage.Afficher_Seuils_Alarmes = CHKAfficherSeuilsAlarme.Checked
            m_parametres_d_affichage.Afficher_Alarmes = CHKAfficherAlarmes.Checked

            If RBSuperposerCourbes.Checked Then
                m_parametres_d_affichage.Mode_Superposition_Courbes = FrmChoixCapteur.e_Mode_Superposition_Courbes.Toute
            ElseIf RBSuperposerCourbesSalles.Checked Then
                m_parametres_d_affichage.Mode_Superposition_Courbes = FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle
            Else
                m_parametres_d_affichage.Mode_Superposition_Courbes = FrmChoixCapteur.e_Mode_Superposition_Courbes.Aucune
            End If

            m_parametres_d_affichage.Echelle_Commune = CHKEchellesCommunes.Checked
            m_parametres_d_affichage.Afficher_Graphiques_Meme_Fenetre = CHKGraphiqueMemeFenetre.Checked

            m_parametres_d_affichage.Visualisation_Temps_Reel = CBVisualisationTempsReel.Checked
            m_parametres_d_affichage.Mouvement_Automatique = CBMouvementGraphique.Checked

            mDialogResult = DialogResult.OK
            mDialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_VALIDATION, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a node is treated as a user check change. The node is passed to AfterCheck
    ''' with a ByKeyboard action, because AfterCheck ignores events whose action is Unknown.
    ''' </summary>
    Private Sub TVPostesCapteurs_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TVPostesCapteurs.NodeMouseDoubleClick
        Try
            Dim lArgs As New TreeViewEventArgs(e.Node, TreeViewAction.ByKeyboard)
            TVPostesCapteurs_AfterCheck(sender, lArgs)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CLIC_LISTE, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Handles check changes in the device tree. A user change on a device node copies its state to
    ''' every channel node and adds or removes each one. A change on a channel node adds or removes
    ''' that channel and sets the parent to checked when any of its channels is checked.
    ''' Programmatic changes (action Unknown) skip this propagation but still rebuild the summary
    ''' tree. After loading, VerifierCheck always runs, and its errors are ignored.
    ''' </summary>
    Private Sub TVPostesCapteurs_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles TVPostesCapteurs.AfterCheck

        Try

            If Not mTVPostesCapteursEnCheck Then

                mTVPostesCapteursEnCheck = True

                TVPostesCapteurs.BeginUpdate()
                If Not mEnChargement Then

                    ' Unknown is the action WinForms reports when Checked is set from code, for
                    ' example when loading a saved configuration.
                    If e.Action <> TreeViewAction.Unknown Then
                        'Une action de l'utilisateur  a eu lieu
                        If e.Node.Parent Is Nothing Then
                            'Il s'agit d'un noeud parent (I-Minilide)
                            'Il faut cocher ses enfants
                            For Each leNoeudEnfant As TreeNode In e.Node.Nodes
                                If leNoeudEnfant.Checked <> e.Node.Checked Then
                                    leNoeudEnfant.Checked = e.Node.Checked
                                    If leNoeudEnfant.Checked Then
                                        Ajouter_Capteur_Selectionne(CType(leNoeudEnfant.Tag, Ralsaro.SQLite.iMinilog.Voie))
                                    Else
                                        Retirer_Capteur_Selectionne(CType(leNoeudEnfant.Tag, Ralsaro.SQLite.iMinilog.Voie))
                                    End If
                                End If
                            Next
                        Else
                            ' Example: a device with three channels, two of them checked.
                            ' Unchecking one leaves a checked sibling, so the parent stays
                            ' checked. Unchecking the last one then unchecks the parent.
                            If Not e.Node.Checked Then
                                'Décoche
                                Retirer_Capteur_Selectionne(CType(e.Node.Tag, Ralsaro.SQLite.iMinilog.Voie))
                                'On cherche si au moins un frère est coché
                                Dim uneVoieEstCochee As Boolean = False
                                For Each frere As TreeNode In e.Node.Parent.Nodes
                                    If frere.Checked Then
                                        uneVoieEstCochee = True
                                        Exit For
                                    End If
                                Next
                                If uneVoieEstCochee = True Then
                                    If e.Node.Parent.Checked = False Then
                                        ' Because the guard flag is set, this change to the parent
                                        ' raises AfterCheck without spreading the state down to
                                        ' the children again.
                                        e.Node.Parent.Checked = True
                                    End If
                                Else
                                    If e.Node.Parent.Checked = True Then
                                        e.Node.Parent.Checked = False
                                    End If
                                End If
                            Else
                                'Coche
                                Ajouter_Capteur_Selectionne(CType(e.Node.Tag, Ralsaro.SQLite.iMinilog.Voie))
                                If Not e.Node.Parent.Checked Then
                                    e.Node.Parent.Checked = True
                                End If
                            End If
                        End If
                    End If

                    Remplir_Liste_Capteurs_Selectionnes()

                End If
                TVPostesCapteurs.EndUpdate()
                mTVPostesCapteursEnCheck = False
            End If
        Catch ex As Exception
            ' The guard flag and EndUpdate are restored before the message appears, so the tree
            ' keeps responding after an error.
            Try
                mTVPostesCapteursEnCheck = False
            Catch : End Try
            Try
                TVPostesCapteurs.EndUpdate()
            Catch : End Try
            AfficherMessageErreur(My.Resources.ERREUR_SELECTION_LISTE, ex, True)
        End Try
        Try
            VerifierCheck()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TVPostesCapteurs_DoubleClick(sender As Object, e As EventArgs) Handles TVPostesCapteurs.DoubleClick
        VerifierCheck()
    End Sub

    ''' <summary>
    ''' Runs over the top-level nodes of the device tree and syncs the selection list with the check
    ''' state of any node tagged with a channel instead of a device.
    ''' </summary>
    Private Sub VerifierCheck()

        For Each leNoeudIminilide As TreeNode In TVPostesCapteurs.Nodes
            If Not TypeOf (leNoeudIminilide.Tag) Is Ralsaro.SQLite.iMinilog.iMinilide Then
                If TypeOf (leNoeudIminilide.Tag) Is Ralsaro.SQLite.iMinilog.Voie Then
                    If leNoeudIminilide.Checked Then
                        Ajouter_Capteur_Selectionne(CType(leNoeudIminilide.Tag, Ralsaro.SQLite.iMinilog.Voie))
                    Else
                        Retirer_Capteur_Selectionne(CType(leNoeudIminilide.Tag, Ralsaro.SQLite.iMinilog.Voie))
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Every keystroke in either filter box rebuilds the whole device tree.
    ''' </summary>
    Private Sub ChampsFiltres_TextChanged(sender As Object, e As EventArgs) Handles TXTNomVoie.TextChanged, TXTNomiMinilide.TextChanged
        Try
            ChargerEtRemplirLesiMinilidesEtCapteurs()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_ACTUALISER_RECHERCHE, ex, True)
        End Try

    End Sub

    Private Sub BTNActualiserRecherche_Click(sender As Object, e As EventArgs) Handles BTNActualiserRecherche.Click
    End Sub

    ''' <summary>
    ''' When the single-day calendar closes, the chosen day becomes the start. Outside real-time
    ''' mode it also becomes the end, so the range covers exactly one day. Focus then moves to the
    ''' button, and a left click at point (5, 5) is posted to the picker.
    ''' </summary>
    Private Sub DTPChoixJournee_CloseUp(sender As Object, e As EventArgs) Handles DTPChoixJournee.CloseUp
        Try
            DTPDebut.Value = DTPChoixJournee.Value
            If Not CBVisualisationTempsReel.Checked Then
                DTPFin.Value = DTPChoixJournee.Value
            End If
            BTNChoixJournee.Focus()
            With DTPChoixJournee
                Dim coordinates As New Point(5, 5)
                Dim msgDown As UInteger = &H201
                Dim wDown As IntPtr = New IntPtr(1) ' MK_LBUTTON = 1
                Dim msgUp As UInteger = &H202
                Dim wUp As IntPtr = IntPtr.Zero ' MK_LBUTTON = 0 for WM_LBUTTONUP
                Dim lParam As IntPtr
                Try
                    ' The point is packed into lParam with X in the low 16 bits and Y in the high
                    ' 16 bits. For example, (5, 5) gives 5 Or (5 << 16) = 327685.
                    lParam = New IntPtr(coordinates.X Or (coordinates.Y << 16))
                    PostMessage(.Handle, msgDown, wDown, lParam)
                    PostMessage(.Handle, msgUp, wUp, lParam)
                Catch ex As Exception
                End Try
            End With
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHOIX_JOURNEE, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Posts a left button down and up near the right edge of DTPChoixJournee, 5 pixels from that
    ''' edge and 5 from the top, so the picker reacts as if it had been clicked there.
    ''' </summary>
    Private Sub BTNChoixJournee_Click(sender As Object, e As EventArgs) Handles BTNChoixJournee.Click
        Try
            With DTPChoixJournee
                Dim coordinates As New Point(.Width - 5, 5)
                Dim msgDown As UInteger = &H201
                Dim wDown As IntPtr = New IntPtr(1) ' MK_LBUTTON = 1
                Dim msgUp As UInteger = &H202
                Dim wUp As IntPtr = IntPtr.Zero ' MK_LBUTTON = 0 for WM_LBUTTONUP
                Dim lParam As IntPtr
                Try
                    lParam = New IntPtr(coordinates.X Or (coordinates.Y << 16))
                    PostMessage(.Handle, msgDown, wDown, lParam)
                    PostMessage(.Handle, msgUp, wUp, lParam)
                Catch ex As Exception
                    Console.WriteLine(ex.Message)
                End Try
            End With
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHOIX_JOURNEE, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Drawing all curves together forces a common scale and a single window, so both boxes are
    ''' checked and locked. Choosing another mode unlocks them and leaves their values as they were.
    ''' </summary>
    Private Sub RBSuperposerCourbes_CheckedChanged(sender As Object, e As EventArgs) Handles RBSuperposerCourbes.CheckedChanged
        Try
            If RBSuperposerCourbes.Checked Then
                CHKEchellesCommunes.Checked = True
                CHKEchellesCommunes.Enabled = False
                CHKGraphiqueMemeFenetre.Checked = True
                CHKGraphiqueMemeFenetre.Enabled = False
            Else
                CHKEchellesCommunes.Enabled = True
                CHKGraphiqueMemeFenetre.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Movement is enabled and checked together with real time, so turning real time on also turns
    ''' automatic movement on by default.
    ''' </summary>
    Private Sub CBVisualisationTempsReel_CheckedChanged(sender As Object, e As EventArgs) Handles CBVisualisationTempsReel.CheckedChanged
        Try
            CBMouvementGraphique.Enabled = CBVisualisationTempsReel.Checked
            CBMouvementGraphique.Checked = CBMouvementGraphique.Enabled
            ActualiserAffichagePeriode()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the current options and selected channel Ids under a name the user types, starting
    ''' from the name of the selected configuration. The list is rebuilt in display order: the entry
    ''' with the old name is replaced in place by the new one. Another entry that already has the
    ''' new name needs a confirmation; "Yes" drops it and "No" cancels the whole save. If nothing
    ''' was replaced, the new configuration is appended at the end.
    ''' </summary>
    Private Sub BTNEnregistrerConfigurationPreChargee_Click(sender As Object, e As EventArgs) Handles BTNEnregistrerConfigurationPreChargee.Click
        Try
            Dim laConfigurationCapteur As Constantes.Parametres.ConfigurationCapteur = Nothing
            If TypeOf CBConfigurationsPreChargees.SelectedItem Is Constantes.Parametres.ConfigurationCapteur Then
                laConfigurationCapteur = CType(CBConfigurationsPreChargees.SelectedItem, Constantes.Parametres.ConfigurationCapteur)
            End If
            ' Stays empty when the "new..." placeholder is selected, so the new configuration
            ' replaces no entry by position.
            Dim lastname As String = ""
            If laConfigurationCapteur IsNot Nothing Then
                lastname = laConfigurationCapteur.Nom
            End If
            laConfigurationCapteur = New Constantes.Parametres.ConfigurationCapteur
            Dim saisie As New Ralsaro.Controles.FRMSaisiValeur(My.Resources.CONFIGURATION_PRE_CHARGEE, My.Resources.NOM_NOUVELLE_CONFIGURATION, lastname)
            If saisie.ShowDialog = Windows.Forms.DialogResult.OK Then
                laConfigurationCapteur.Nom = saisie.Valeur
                laConfigurationCapteur.VisualisationTempsReel = CBVisualisationTempsReel.Checked
                laConfigurationCapteur.MouvementAutomatiqueGraphique = CBMouvementGraphique.Checked
                If RBSuperposerCourbesSalles.Checked Then
                    laConfigurationCapteur.TypeSuperposition = FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle
                ElseIf RBSuperposerCourbes.Checked Then
                    laConfigurationCapteur.TypeSuperposition = FrmChoixCapteur.e_Mode_Superposition_Courbes.Toute
                ElseIf RBSuperposerUneCourbe.Checked Then
                    laConfigurationCapteur.TypeSuperposition = FrmChoixCapteur.e_Mode_Superposition_Courbes.Aucune
                End If
                laConfigurationCapteur.AfficherGraphiqueMemeFenetre = CHKGraphiqueMemeFenetre.Checked
                For Each laVoie As Ralsaro.SQLite.iMinilog.Voie In mLesVoiesSelectionnees
                    laConfigurationCapteur.LesIdsVoies.Add(laVoie.Id)
                Next
                Dim lesCapteurs As New List(Of Constantes.Parametres.ConfigurationCapteur)
                For Each item As Object In CBConfigurationsPreChargees.Items
                    If TypeOf item Is Constantes.Parametres.ConfigurationCapteur Then
                        If CType(item, Constantes.Parametres.ConfigurationCapteur).Nom = lastname Then
                            lesCapteurs.Add(laConfigurationCapteur)
                        ElseIf laConfigurationCapteur.Nom <> lastname AndAlso CType(item, Constantes.Parametres.ConfigurationCapteur).Nom = laConfigurationCapteur.Nom Then
                            If MessageBox.Show(String.Format(My.Resources.NOM_DEJA_EXISTANT_SOUHAITEZ_VOUS_ECRASER, laConfigurationCapteur.Nom), Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                                Return
                            End If
                        Else
                            lesCapteurs.Add(CType(item, Constantes.Parametres.ConfigurationCapteur))
                        End If
                    End If
                Next
                If Not lesCapteurs.Contains(laConfigurationCapteur) Then
                    lesCapteurs.Add(laConfigurationCapteur)
                End If
                ' Assigning the whole list is how the change is saved; only what is assigned here
                ' is kept.
                Constantes.Parametres.LesConfigurationCapteurs = lesCapteurs
                Try
                    ChargerLesConfigurationsPrechargees()
                Catch ex As Exception
                End Try
                ' The new configuration is reselected by name. This raises SelectedIndexChanged,
                ' which applies its options and channels to the form again.
                For Each item As Object In CBConfigurationsPreChargees.Items
                    If TypeOf item Is Constantes.Parametres.ConfigurationCapteur Then
                        If CType(item, Constantes.Parametres.ConfigurationCapteur).Nom = laConfigurationCapteur.Nom Then
                            CBConfigurationsPreChargees.SelectedItem = item
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.CONFIGURATION_PRE_CHARGEE, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the first saved configuration whose name matches the selected one, writes the list
    ''' back and reloads the combo box, which returns the selection to the placeholder. Any error is
    ''' silently ignored.
    ''' </summary>
    Private Sub BTNSupprimerConfigurationPreChargee_Click(sender As Object, e As EventArgs) Handles BTNSupprimerConfigurationPreChargee.Click
        Try
            If CBConfigurationsPreChargees.SelectedItem IsNot Nothing AndAlso TypeOf CBConfigurationsPreChargees.SelectedItem Is Constantes.Parametres.ConfigurationCapteur AndAlso MessageBox.Show(String.Format(My.Resources.SOUHAITEZ_VOUS_SUPPRIMER_CONFIGURATION, CType(CBConfigurationsPreChargees.SelectedItem, Constantes.Parametres.ConfigurationCapteur).Nom), Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim lesCapteurs As List(Of Constantes.Parametres.ConfigurationCapteur) = Constantes.Parametres.LesConfigurationCapteurs
                For Each capteur As Constantes.Parametres.ConfigurationCapteur In lesCapteurs
                    If capteur.Nom = CType(CBConfigurationsPreChargees.SelectedItem, Constantes.Parametres.ConfigurationCapteur).Nom Then
                        lesCapteurs.Remove(capteur)
                        Exit For
                    End If
                Next
                Constantes.Parametres.LesConfigurationCapteurs = lesCapteurs
                ChargerLesConfigurationsPrechargees()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Choosing a saved configuration replaces the current options and selection. Every node is
    ''' unchecked, then each node whose channel Id is in the configuration is checked and added to
    ''' the list. Only channels visible in the tree under the current filters can be restored.
    ''' Choosing the placeholder just disables the delete button.
    ''' </summary>
    Private Sub CBConfigurationsPreChargees_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBConfigurationsPreChargees.SelectedIndexChanged
        Try
            If CBConfigurationsPreChargees.SelectedItem IsNot Nothing AndAlso TypeOf CBConfigurationsPreChargees.SelectedItem Is Constantes.Parametres.ConfigurationCapteur Then
                BTNSupprimerConfigurationPreChargee.Enabled = True
                Dim laConfigurationCapteur As Constantes.Parametres.ConfigurationCapteur = CType(CBConfigurationsPreChargees.SelectedItem, Constantes.Parametres.ConfigurationCapteur)
                CBVisualisationTempsReel.Checked = laConfigurationCapteur.VisualisationTempsReel
                CBMouvementGraphique.Checked = laConfigurationCapteur.MouvementAutomatiqueGraphique
                Select Case laConfigurationCapteur.TypeSuperposition
                    Case FrmChoixCapteur.e_Mode_Superposition_Courbes.Aucune
                        RBSuperposerUneCourbe.Checked = True
                    Case FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle
                        RBSuperposerCourbesSalles.Checked = True
                    Case FrmChoixCapteur.e_Mode_Superposition_Courbes.Toute
                        RBSuperposerCourbes.Checked = True
                End Select
                CHKGraphiqueMemeFenetre.Checked = laConfigurationCapteur.AfficherGraphiqueMemeFenetre
                ' The list is cleared before the nodes are unchecked. The AfterCheck events raised
                ' by these changes have an Unknown action, so they remove nothing and only rebuild
                ' the summary tree.
                mLesVoiesSelectionnees.Clear()
                For Each noeud As TreeNode In TVPostesCapteurs.Nodes
                    noeud.Checked = False
                    For Each capteur As TreeNode In noeud.Nodes
                        capteur.Checked = False
                    Next
                Next
                For Each idVoie As Integer In laConfigurationCapteur.LesIdsVoies
                    For Each noeudIMinilide As TreeNode In TVPostesCapteurs.Nodes
                        For Each noeudVoie As TreeNode In noeudIMinilide.Nodes
                            If TypeOf noeudVoie.Tag Is Ralsaro.SQLite.iMinilog.Voie AndAlso CType(noeudVoie.Tag, Ralsaro.SQLite.iMinilog.Voie).Id = idVoie Then
                                noeudIMinilide.Checked = True
                                noeudVoie.Checked = True
                                If Not mLesVoiesSelectionnees.Contains(CType(noeudVoie.Tag, Ralsaro.SQLite.iMinilog.Voie)) Then
                                    mLesVoiesSelectionnees.Add(CType(noeudVoie.Tag, Ralsaro.SQLite.iMinilog.Voie))
                                End If
                            End If
                        Next
                    Next
                Next
                Remplir_Liste_Capteurs_Selectionnes()
            Else
                BTNSupprimerConfigurationPreChargee.Enabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Owner drawing that shows the "new..." placeholder at index 0 in italics and the other
    ''' entries in the combo's own font. A negative index means there is no item to draw.
    ''' </summary>
    Private Sub CBConfigurationsPreChargees_DrawItem(sender As Object, e As DrawItemEventArgs) Handles CBConfigurationsPreChargees.DrawItem
        Try
            If e.Index > -1 Then
                Dim textFont As Font = CBConfigurationsPreChargees.Font
                Dim textColor As Brush = Brushes.Black
                Dim labelText As String = CBConfigurationsPreChargees.Items(e.Index).ToString()
                If e.Index = 0 Then
                    textFont = New Font(textFont, FontStyle.Italic)
                End If
                e.DrawBackground()
                e.Graphics.DrawString(labelText, textFont, textColor, e.Bounds)
                e.DrawFocusRectangle()
                ' Only the italic font created above is disposed; the combo's own font is left
                ' alone.
                If e.Index = 0 Then
                    textFont.Dispose()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each Clear raises TextChanged, so the device tree is rebuilt once for each box and ends up
    ''' unfiltered.
    ''' </summary>
    Private Sub BTNRemiseAZero_Click(sender As Object, e As EventArgs) Handles BTNRemiseAZero.Click
        TXTNomiMinilide.Clear()
        TXTNomVoie.Clear()
    End Sub

#End Region

End Class
