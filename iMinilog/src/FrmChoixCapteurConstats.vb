' Shows a dialog where the user picks iMinilide channels from a filterable tree, sets a date
' range, and adjusts alarm thresholds and delays for each channel before confirming. When the form
' loads, the tree and the predefined-list combo are filled. Checking nodes in TVPostesCapteurs
' calls Ajouter_Capteur_Selectionne or Retirer_Capteur_Selectionne, which keep
' mLesVoiesSelectionnees up to date. Remplir_Liste_Capteurs_Selectionnes then rebuilds the tree of
' selected channels and adds any missing rows to LVParametresCalcul, whose Tag objects carry the
' parameters. OK copies those Tag objects into LesParametresCalculConstats. The flags
' mEnChargement and mTVPostesCapteursEnCheck stop AfterCheck from reacting to Checked changes the
' code makes itself.
Imports Ralsaro.SQLite.iMinilog

''' <summary>
''' Permet de choisir un ou plusieurs capteurs (iMinilides / Voies) pour la liste des constats.
''' La liste énumère les postes et voie. L'opérateur du logiciel peut sélectionner un capteur ou un ensemble de capteurs dans la liste CheckList box. 
''' La liste est arrangée en structure arborescente (un poste et des voies). 
''' </summary>
''' <remarks>Peut permettre d' être redimensionnée à souhait par l' utilisateur.</remarks>
Public Class FrmChoixCapteurConstats

    ''' <summary>
    ''' Win32 PostMessage puts a message in a window's queue and returns without waiting for it to
    ''' be handled; the date-picker handlers below use it to post a synthetic left-button press and
    ''' release.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="PostMessage")>
    Public Shared Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Dialog résult de la fenêtre. 
    ''' </summary>
    ''' <remarks>Valeurs possibles : OK - annulé</remarks>
    Private mDialogResult As DialogResult = Windows.Forms.DialogResult.Cancel
    ''' <summary>
    ''' Liste des iMinilides présents dans la base de données.
    ''' </summary>
    ''' <remarks>Ces iMinilides sont triés par nom.</remarks>
    Private mLesiMinilides As New List(Of Ralsaro.iMinilog.iMinilide)
    ''' <summary>
    ''' Liste des voies selectionnées par l'opérateur. 
    ''' </summary>
    Private mLesVoiesSelectionnees As New List(Of Voie)

    ''' <summary>
    ''' Renvoie la liste des voies sélectionnées par l'utilisateur en vue de leur associer des parametres de constats. ENCAPSULATION.
    ''' </summary>
    Public ReadOnly Property LesParametresCalculConstats As List(Of sParametresCalculConstats)
        Get
            ' Empty until BTNOkClick succeeds; its items are the same sParametresCalculConstats
            ' objects held as Tag by the LVParametresCalcul rows.
            Return mLesParametresCalculConstats
        End Get
    End Property

    ''' <summary>
    ''' Date de début choisie par l'utilisateur.
    ''' </summary>
    Public ReadOnly Property DateDebut As Date
        Get
            ' Value.Date drops the time of day, so callers always receive midnight of the chosen
            ' day.
            Return DTPDebut.Value.Date
        End Get
    End Property

    ''' <summary>
    ''' Date de fin choisie par l'utilisateur.
    ''' </summary>
    Public ReadOnly Property DateFin As Date
        Get
            Return DTPFin.Value.Date
        End Get
    End Property

    ''' <summary>
    ''' Les parametres de calcul via les constats de chaque voie sélectionnee par le biais des curseurs dans le listview Parametres_Calcul_Personnalisees. VARIABLE DE TRAVAIL.
    ''' </summary>
    Private mLesParametresCalculConstats As New List(Of sParametresCalculConstats)

    ''' <summary>
    ''' Données liées à une voie, un seuil haut, un seuil bas et un délai de validitée de l' alarme.
    ''' </summary>
    Public Class sParametresCalculConstats

        ''' <summary>
        ''' Voie du Log9000, capteur qui sera utilisé dans la liste des constats.
        ''' </summary>
        ''' <remarks>La notion de capteur ne fait pas immédiatement écho aux iMinilides (une voie est aussi un capteur) mais permet de fiabiliser le code et de prévoir l' évol. 
        ''' </remarks>
        Public Voie As Ralsaro.SQLite.iMinilog.Voie
        ''' <summary>
        ''' Seuil bas de l' alarme enregistrée dans cette structure.
        ''' </summary>
        Public SeuilBas As Double = Double.NaN 'exprimé en valeur du capteur.
        ''' <summary>
        ''' Seuil haut de l' alarme enregistrée dans cette structure.
        ''' </summary>
        Public SeuilHaut As Double = Double.NaN 'exprimé en valeur du capteur.
        ''' <summary>
        ''' Durée du delai entre deux alarmes signifiant une nouvelle alarme.
        ''' </summary>
        ''' <remarks>Pas encore implémentée.</remarks>
        Public Delai As Integer = 0 'exprimé en minutes.
    End Class

    ''' <summary>
    ''' Permet d' afficher ou non les voies sous les iMinilides.
    ''' </summary>
    Private mAfficherVoies As Boolean = True
    ''' <summary>
    ''' Afficher seulement les iMinilides avec cycles ?
    ''' </summary>
    Private mSeulementiMinilidesAvecCycles As Boolean = False

    ''' <summary>
    ''' When afficher_voies is False, the tree shows only iMinilide nodes and no channel can be
    ''' ticked; when seulement_iminilide_avec_cycles is True, iMinilides whose GereLesCycles is
    ''' False are skipped.
    ''' </summary>
    Public Sub New(Optional ByVal afficher_voies As Boolean = True, Optional ByVal seulement_iminilide_avec_cycles As Boolean = False)
        InitializeComponent()

        ' The default range runs from seven days before today to today, both at midnight.
        Me.DTPDebut.Value = Now.Date.AddDays(-7)
        Me.DTPFin.Value = Now.Date
        mAfficherVoies = afficher_voies
        mSeulementiMinilidesAvecCycles = seulement_iminilide_avec_cycles
    End Sub

    ''' <summary>
    ''' Affiche, par le bais de la fonction Showdialog l' interface permettant de choisir les capteurs - pour une liste de constats. 
    ''' </summary>
    ''' <returns>Si les capteurs renvoyés sont pris en compte avec les paramétres par défaut ou si l' utilisateur a pré-paramétré des seuils et delais par voies. </returns>
    Public Overloads Function ShowDialog() As Windows.Forms.DialogResult
        ' The base result is ignored; the form's own mDialogResult is returned, and only
        ' BTNOkClick sets it to OK.
        MyBase.ShowDialog()
        Return mDialogResult
    End Function
    ''' <summary>
    ''' Charge la liste des iMinilides dans TVPostesCapteurs et les voies associées aux iMinilides.
    ''' </summary>
    Private Sub ChargerEtRemplirLesiMinilidesEtCapteurs()

        ' While this flag is True, AfterCheck skips selection updates for the Checked values set
        ' during the rebuild below.
        mEnChargement = True

        Dim NombreDeVoies As Integer = 0

        TVPostesCapteurs.BeginUpdate()
        TVPostesCapteurs.Nodes.Clear()
        mLesiMinilides = iMinilide.LesiMinilides

        Dim Nodes As TreeNode, NodesVoie As TreeNode
        For Each unIminilide As Ralsaro.iMinilog.iMinilide In mLesiMinilides
            ' An iMinilide is kept when it passes the cycle filter and either the name filter is
            ' empty or the text appears, case-insensitively through ToUpper, in its name or
            ' serial-number string.
            If Not mSeulementiMinilidesAvecCycles OrElse unIminilide.GereLesCycles Then
                If TXTNomiMinilide.Text.Length <= 0 OrElse unIminilide.Nom.ToUpper.Contains(TXTNomiMinilide.Text.ToUpper) OrElse unIminilide.NumeroSerieToString.ToUpper.Contains(TXTNomiMinilide.Text.ToUpper) Then
                    Nodes = TVPostesCapteurs.Nodes.Add(unIminilide.Nom)
                    ' A serial number below zero counts as unknown, so the label shows a resource
                    ' text plus the device address instead.
                    If unIminilide.NumeroSerie > -1 Then
                        Nodes.Text &= " - " & unIminilide.NumeroSerie
                    Else
                        Nodes.Text &= " - " & My.Resources.NUMERO_SERIE_INCONNU & " (" & unIminilide.Adresse & ")"
                    End If
                    ' The iMinilide kept in Tag lets CBListePredefinie_SelectedIndexChanged find
                    ' this node by Id.
                    Nodes.Tag = unIminilide

                    If mAfficherVoies Then
                        Dim lesVoies As List(Of Ralsaro.iMinilog.Voie) = unIminilide.GetLesVoies
                        For Each voi As Ralsaro.iMinilog.Voie In lesVoies
                            ' The channel filter matches the name case-insensitively or the
                            ' channel number as a substring: filter text "1" keeps channels 1, 10
                            ' and 12.
                            If TXTNomVoie.Text.Length <= 0 OrElse voi.Nom.ToUpper.Contains(TXTNomVoie.Text.ToUpper) OrElse voi.Numero.ToString.Contains(TXTNomVoie.Text) Then
                                ' The node key combines serial number and channel number; image
                                ' index 1 marks a channel, as in the tree of selected channels.
                                NodesVoie = Nodes.Nodes.Add(unIminilide.NumeroSerie & "-" & voi.Numero.ToString, voi.Numero & " : " & voi.NomSansSautsDeLigne, 1, 1)
                                NodesVoie.Tag = voi
                                ' The check state comes from mLesVoiesSelectionnees, and the
                                ' parent is ticked as soon as one of its shown channels is.
                                NodesVoie.Checked = Voie_Est_Selectionne(voi)
                                Nodes.Checked = Nodes.Checked OrElse NodesVoie.Checked
                                NombreDeVoies += 1
                            End If
                        Next
                    End If

                End If
            End If
        Next

        ' The tree is expanded only when it holds at most 12 channel nodes: with 13 it stays
        ' collapsed.
        If NombreDeVoies <= 12 Then
            TVPostesCapteurs.ExpandAll()
        End If

        If TVPostesCapteurs.Nodes.Count > 0 Then
            TVPostesCapteurs.Nodes(0).EnsureVisible()
        End If

        TVPostesCapteurs.EndUpdate()
        ' The label depends on the number of iMinilides loaded, not on the nodes shown, so it
        ' stays hidden even when the filters leave the tree empty.
        If mLesiMinilides.Count > 0 Then
            LBLAucunCapteur.Hide()
        End If

        mEnChargement = False
    End Sub

    ''' <summary>
    ''' Lists are reloaded as new objects, so lpc is reselected by comparing Id rather than by
    ''' reference; setting SelectedItem raises CBListePredefinie_SelectedIndexChanged, which
    ''' reapplies the list's channels and parameters.
    ''' </summary>
    Private Sub ChargerEtRemplirLesListesPredefinies(Optional lpc As ListePredefinieConstat = Nothing)

        CBListePredefinie.BeginUpdate()
        mLesListesPredefinies = ListePredefinieConstat.GetLesListesPredefiniesConstat
        CBListePredefinie.Items.Clear()
        For Each l As ListePredefinieConstat In mLesListesPredefinies
            CBListePredefinie.Items.Add(l)
        Next

        ' With no list given, both the selection and any typed name are cleared.
        If lpc Is Nothing Then
            CBListePredefinie.SelectedIndex = -1
            CBListePredefinie.Text = ""
        Else
            For Each o As Object In CBListePredefinie.Items
                If TypeOf (o) Is ListePredefinieConstat AndAlso CType(o, ListePredefinieConstat).Id = lpc.Id Then
                    CBListePredefinie.SelectedItem = o
                    Exit For
                End If
            Next
        End If
        
        CBListePredefinie.EndUpdate()

    End Sub

    ''' <summary>
    ''' Charge la liste des iMinilides dans TVPostesCapteurs.
    ''' </summary>
    Private Sub ChargerLesiMinilides()
        ' Refreshes only mLesiMinilides; neither tree is touched.
        mLesiMinilides = iMinilide.LesiMinilides
    End Sub

    ''' <summary>
    ''' Rebuilds the tree of selected channels from scratch, but only adds LVParametresCalcul rows
    ''' for channels that have none, so parameters already edited survive; rows are deleted only by
    ''' Retirer_Capteur_Selectionne.
    ''' </summary>
    Private Sub Remplir_Liste_Capteurs_Selectionnes()

        ' The grouping below starts a new parent node whenever consecutive channels differ in
        ' serial number, so channels of one iMinilide must be adjacent; this sort makes them so.
        mLesVoiesSelectionnees.Sort(New Voie.TrierParIdiMinilide)
        Dim cimin As Ralsaro.iMinilog.iMinilide = Nothing
        Dim noeud_capteur_parent As TreeNode = Nothing

        TVPostesCapteursSelectionnes.BeginUpdate()
        TVPostesCapteursSelectionnes.Nodes.Clear()

        LVParametresCalcul.BeginUpdate()
        
        For Each v As Voie In mLesVoiesSelectionnees
            Dim Noeud_Fils As TreeNode

            ' When the group changes, the finished parent node is added first and a new one is
            ' built; the last group is added after the loop.
            If cimin Is Nothing OrElse v.NumeroSerieiMinilide <> cimin.NumeroSerie Then

                If Not cimin Is Nothing Then
                    TVPostesCapteursSelectionnes.Nodes.Add(noeud_capteur_parent)
                End If

                ' The owning iMinilide is found by serial number in mLesiMinilides.
                For Each mimin As Ralsaro.iMinilog.iMinilide In mLesiMinilides
                    If mimin.NumeroSerie = v.NumeroSerieiMinilide Then
                        cimin = mimin
                        Exit For
                    End If
                Next

                noeud_capteur_parent = New TreeNode(cimin.Nom & " - " & cimin.NumeroSerieToString, 0, 0)
                noeud_capteur_parent.Checked = False
                noeud_capteur_parent.Tag = cimin

            End If

            If Not noeud_capteur_parent Is Nothing Then
                Noeud_Fils = New TreeNode(v.Numero & " - " & v.NomSansSautsDeLigne, 1, 1)
                Noeud_Fils.Tag = v
                If Voie_Est_Selectionne(v) Then
                    Noeud_Fils.Checked = True
                    noeud_capteur_parent.Checked = True
                Else
                    Noeud_Fils.Checked = False
                End If
                noeud_capteur_parent.Nodes.Add(Noeud_Fils)
            End If

            ' An existing row is found by Voie equality, which keeps user-edited thresholds
            ' instead of resetting them.
            Dim voi_trouve As Boolean = False
            For Each lvi As ListViewItem In LVParametresCalcul.Items
                If TypeOf lvi.Tag Is sParametresCalculConstats AndAlso CType(lvi.Tag, sParametresCalculConstats).Voie = v Then
                    voi_trouve = True
                    Exit For
                End If
            Next
            If Not voi_trouve Then
                ' A new row starts from the channel's stored alarm settings; columns 2, 3 and 4
                ' hold low threshold, high threshold and delay, and the edit handlers write those
                ' same SubItems indexes.
                Dim lvi As New ListViewItem({cimin.NumeroSerie & " - " & cimin.Nom, v.Numero.ToString & " - " & v.Nom, v.AlarmeSeuilBas.ToString, v.AlarmeSeuilHaut.ToString, v.AlarmeDelai.ToString})
                Dim lpc As New sParametresCalculConstats
                lpc.Voie = v
                lpc.SeuilBas = v.AlarmeSeuilBas
                lpc.SeuilHaut = v.AlarmeSeuilHaut
                lpc.Delai = v.AlarmeDelai
                lvi.Tag = lpc
                lvi.ImageIndex = 1
                LVParametresCalcul.Items.Add(lvi)
            End If

        Next

        If Not noeud_capteur_parent Is Nothing Then
            TVPostesCapteursSelectionnes.Nodes.Add(noeud_capteur_parent)
        End If

        ' The selected tree is expanded only up to 30 selected channels.
        If mLesVoiesSelectionnees.Count <= 30 Then
            TVPostesCapteursSelectionnes.ExpandAll()
        End If

        TVPostesCapteursSelectionnes.EndUpdate()
        LVParametresCalcul.EndUpdate()

        ' Each column takes the wider of its content width and its header width: content 80 and
        ' header 120 gives 120.
        For Each ch As ColumnHeader In LVParametresCalcul.Columns
            Dim max As Integer = 0
            ch.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            If ch.Width > max Then max = ch.Width
            ch.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            If ch.Width > max Then max = ch.Width
            ch.Width = max
        Next

    End Sub

    ''' <summary>
    ''' Adds the channel to mLesVoiesSelectionnees; the Contains test, using the list's default
    ''' equality, keeps the list free of duplicates.
    ''' </summary>
    Private Sub Ajouter_Capteur_Selectionne(v As Voie)

        Dim d As Boolean = False

        For Each Noeud_Fils As TreeNode In TVPostesCapteursSelectionnes.Nodes
            If TypeOf (Noeud_Fils.Tag) Is Ralsaro.iMinilog.Voie AndAlso CType(Noeud_Fils.Tag, Ralsaro.iMinilog.Voie) = v Then
                d = True
                Exit For
            End If
        Next

        If Not d Then
            If Not mLesVoiesSelectionnees.Contains(v) Then
                mLesVoiesSelectionnees.Add(v)
            End If

        End If

    End Sub

    ''' <summary>
    ''' On the first match, the channel leaves the selection and its parameter row is deleted, so
    ''' edited values are lost; ticking the channel again recreates the row from the channel's
    ''' stored alarm settings.
    ''' </summary>
    Private Sub Retirer_Capteur_Selectionne(v As Voie)
        For index_liste_charges As Integer = mLesVoiesSelectionnees.Count - 1 To 0 Step -1
            If CType(mLesVoiesSelectionnees(index_liste_charges), Ralsaro.iMinilog.Voie) = v Then
                mLesVoiesSelectionnees.Remove(v)
                For Each lvi As ListViewItem In LVParametresCalcul.Items
                    If TypeOf lvi.Tag Is sParametresCalculConstats AndAlso CType(lvi.Tag, sParametresCalculConstats).Voie = v Then
                        lvi.Remove()

                        Exit For
                    End If
                Next


                Exit For

            End If
        Next
    End Sub

    ''' <summary>
    ''' Linear search with Voie's = operator, the same comparison used for rows in
    ''' LVParametresCalcul.
    ''' </summary>
    Private Function Voie_Est_Selectionne(v As Ralsaro.iMinilog.Voie) As Boolean
        Dim a As Boolean = False

        For Each e As Voie In mLesVoiesSelectionnees
            If e = v Then
                a = True
                Exit For
            End If
        Next
        Return a
    End Function

    ''' <summary>
    ''' Déselectionne tous les capteurs dans TVPostesCapteurs. VARIABLE DE TRAVAIL.
    ''' </summary>
    Private Sub DeselectionnerTousLesCapteurs()

        ' Each Checked assignment can raise AfterCheck; VerifierCheck then brings the selection
        ' list in line with the now unticked nodes.
        For Each nic As TreeNode In TVPostesCapteurs.Nodes
            nic.Checked = False
            For Each nic2 As TreeNode In nic.Nodes
                nic2.Checked = False
            Next
        Next
        VerifierCheck()
    End Sub

    ''' <summary>
    ''' Separate Try blocks let the predefined lists load even if loading the iMinilides fails.
    ''' </summary>
    Private Sub FrmChoixCapteurLoad(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ChargerEtRemplirLesiMinilidesEtCapteurs()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_CHARGER_LES_IMINILIDES, ex, True)
        End Try

        Try
            ChargerEtRemplirLesListesPredefinies()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' If Close throws, the error is shown and Close is tried once more with its own error ignored.
    ''' </summary>
    Private Sub BTNAnnulerClick(sender As Object, e As System.EventArgs) Handles BTNAnnuler.Click
        Try
            mDialogResult = Windows.Forms.DialogResult.Cancel
            Close()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_ANNULATION, ex, True)
            Try
                Close()
            Catch
            End Try

        End Try
    End Sub

    ''' <summary>
    ''' The dialog stays open on either validation failure: the selected tree must have at least one
    ''' node, and the start day must not be after the end day (compared by date only, so start and
    ''' end on the same day is accepted).
    ''' </summary>
    Private Sub BTNOkClick(sender As Object, e As System.EventArgs) Handles BTNOk.Click
        Try
            If TVPostesCapteursSelectionnes.Nodes.Count <= 0 Then
                MessageBox.Show(My.Resources.VOUS_DEVEZ_CHOISIR_AU_MOINS_UN_CAPTEUR, My.Resources.AUCUN_CAPTEUR_SELECTIONNE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                mDialogResult = Windows.Forms.DialogResult.Cancel
            ElseIf DTPDebut.Value.Date > DTPFin.Value.Date Then
                MessageBox.Show(My.Resources.DATE_DEBUT_DOIT_ETRE_INFERIEURE_OU_EGALE_DATE_FIN_RECHE, My.Resources.DATE_ERRONNEES, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                mDialogResult = Windows.Forms.DialogResult.Cancel
            Else
                ' Clearing first keeps repeated OK attempts from piling up duplicate entries.
                mLesParametresCalculConstats.Clear()

                'Remplissage de mLesParametresCalculConstats.
                For Each lvi As ListViewItem In LVParametresCalcul.Items
                    If TypeOf lvi.Tag Is sParametresCalculConstats Then
                        Dim plc As sParametresCalculConstats = lvi.Tag
                        mLesParametresCalculConstats.Add(plc)
                    End If
                Next

                mDialogResult = Windows.Forms.DialogResult.OK
                Close()
            End If

        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_VALIDATION, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Passing ByKeyboard instead of Unknown gets past the action test in AfterCheck, so a
    ''' double-click reapplies the node's current state to its children and the selection.
    ''' </summary>
    Private Sub TVPostesCapteurs_NodeMouseDoubleClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TVPostesCapteurs.NodeMouseDoubleClick
        Try
            Dim evt As New System.Windows.Forms.TreeViewEventArgs(e.Node, TreeViewAction.ByKeyboard)
            TVPostesCapteurs_AfterCheck(sender, evt)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CLIC_LISTE, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Setting Checked on other nodes inside this handler raises AfterCheck again;
    ''' mTVPostesCapteursEnCheck makes those nested calls return at once. Action Unknown means a
    ''' Checked change made by code, which skips parent and child propagation but still rebuilds the
    ''' selected list.
    ''' </summary>
    Private Sub TVPostesCapteurs_AfterCheck(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TVPostesCapteurs.AfterCheck
        Try
            If Not mTVPostesCapteursEnCheck Then
                Try
                    mTVPostesCapteursEnCheck = True
                    TVPostesCapteurs.BeginUpdate()
                    If Not mEnChargement Then

                        If e.Action <> TreeViewAction.Unknown Then

                            ' A top-level node was toggled: every channel under it takes its state
                            ' and is added to or removed from the selection.
                            If e.Node.Parent Is Nothing Then
                                For Each n As TreeNode In e.Node.Nodes
                                    If n.Checked <> e.Node.Checked Then
                                        n.Checked = e.Node.Checked
                                        If n.Checked Then
                                            Ajouter_Capteur_Selectionne(n.Tag)
                                        Else
                                            Retirer_Capteur_Selectionne(n.Tag)
                                        End If
                                    End If
                                Next
                            Else
                                ' An unticked channel keeps its parent ticked only if at least one
                                ' sibling is still ticked.
                                If Not e.Node.Checked Then
                                    Retirer_Capteur_Selectionne(e.Node.Tag)
                                    Dim auMoinsUnFrere As Boolean = False
                                    For Each fnc As TreeNode In e.Node.Parent.Nodes
                                        If fnc.Checked Then
                                            auMoinsUnFrere = True
                                            Exit For
                                        End If
                                    Next
                                    If auMoinsUnFrere Then
                                        If Not e.Node.Parent.Checked Then
                                            e.Node.Parent.Checked = True
                                        End If
                                    Else
                                        If e.Node.Parent.Checked Then
                                            e.Node.Parent.Checked = False
                                        End If
                                    End If
                                Else
                                    ' A ticked channel always ticks its parent.
                                    Ajouter_Capteur_Selectionne(e.Node.Tag)
                                    If Not e.Node.Parent.Checked Then
                                        e.Node.Parent.Checked = True
                                    End If
                                End If
                            End If
                        End If
                        ' The selected tree and parameter rows are rebuilt after every user
                        ' change.
                        Remplir_Liste_Capteurs_Selectionnes()
                        TVPostesCapteurs.EndUpdate()
                        mTVPostesCapteursEnCheck = False
                    End If
                Catch ex As Exception
                    ' On failure the guard flag and the update lock are both released, so later
                    ' check events are not ignored and the tree does not stay frozen.
                    Try
                        mTVPostesCapteursEnCheck = False
                    Catch
                    End Try
                    Try
                        TVPostesCapteurs.EndUpdate()
                    Catch
                    End Try
                    AfficherMessageErreur(My.Resources.ERREUR_SELECTION_LISTE, ex, True)
                End Try
                ' VerifierCheck runs after every event that passes the guard, even during loading,
                ' and rebuilds parent states and the selection from the ticked channel nodes.
                Try
                    VerifierCheck()
                Catch iex As Exception

                End Try
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try

        Try
            TVPostesCapteurs.EndUpdate()
        Catch

        End Try

    End Sub

    Private Sub TVPostesCapteurs_DoubleClick(sender As Object, e As System.EventArgs) Handles TVPostesCapteurs.DoubleClick
        VerifierCheck()
    End Sub

    ''' <summary>
    ''' Raises the guard flag so its own Checked changes do not re-enter AfterCheck; each parent is
    ''' unticked, then ticked again if any child channel is ticked, and every shown channel is added
    ''' to or removed from the selection to match its box.
    ''' </summary>
    Private Sub VerifierCheck()
        mTVPostesCapteursEnCheck = True
        For Each n As TreeNode In TVPostesCapteurs.Nodes
            n.Checked = False
            For Each c As TreeNode In n.Nodes
                If TypeOf (c.Tag) Is Voie Then
                    If c.Checked Then
                        If Not n.Checked Then
                            n.Checked = True
                        End If
                        Ajouter_Capteur_Selectionne(c.Tag)
                    Else
                        Retirer_Capteur_Selectionne(c.Tag)
                    End If
                End If
            Next
        Next
        mTVPostesCapteursEnCheck = False
    End Sub

    ''' <summary>
    ''' Every keystroke in either filter reloads the tree; ticks come back from
    ''' mLesVoiesSelectionnees.
    ''' </summary>
    Private Sub ChampsFiltres_TextChanged(sender As Object, e As System.EventArgs) Handles TXTNomiMinilide.TextChanged, TXTNomVoie.TextChanged
        Try
            ChargerEtRemplirLesiMinilidesEtCapteurs()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_ACTUALISER_RECHERCHE, ex, True)
        End Try
    End Sub

    Private Sub BTNActualiserRecherche_Click(sender As Object, e As System.EventArgs) Handles BTNActualiserRecherche.Click

    End Sub

    ''' <summary>
    ''' Choosing one day sets both start and end to it, giving a one-day range; focus then moves to
    ''' the button, and a left press and release are posted to the form at client point (5, 5).
    ''' </summary>
    Private Sub DTPChoixJournee_CloseUp(sender As Object, e As System.EventArgs) Handles DTPChoixJournee.CloseUp
        Try
            DTPDebut.Value = DTPChoixJournee.Value
            DTPFin.Value = DTPChoixJournee.Value

            BTNChoixJournee.Focus()

            Const WM_LBUTTONDOWN As UInt32 = &H201
            Const WM_LBUTTONUP As UInt32 = &H202

            Dim ctrl As Control = Me
            Dim pt As New Point(5, 5)
            Dim msgAppui As UInt32 = WM_LBUTTONDOWN
            Dim wParamAppui As New IntPtr(&H1)
            Dim msgRelache As UInt32 = WM_LBUTTONUP
            Dim wParamRelache As IntPtr = IntPtr.Zero
            Try
                ' lParam packs x in the low word and y in the high word: 5 Or (5 << 16) = 327685;
                ' a wParam of 1 on the press marks the left button as down.
                Dim lParam As New IntPtr(pt.X Or (pt.Y << 16))
                PostMessage(ctrl.Handle, msgAppui, wParamAppui, lParam)
                PostMessage(ctrl.Handle, msgRelache, wParamRelache, lParam)
            Catch exPost As Exception
            End Try
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHOIX_JOURNEE, ex, True)
        End Try
    End Sub

    Private Sub BTNChoixJournee_Click(sender As Object, e As System.EventArgs)
        Try
            Const WM_LBUTTONDOWN As UInt32 = &H201
            Const WM_LBUTTONUP As UInt32 = &H202

            Dim ctrl As Control = Me.DTPChoixJournee
            Dim pt As New Point(DTPChoixJournee.Width - 5, 5)
            Dim msgAppui As UInt32 = WM_LBUTTONDOWN
            Dim wParamAppui As New IntPtr(&H1)
            Dim msgRelache As UInt32 = WM_LBUTTONUP
            Dim wParamRelache As IntPtr = IntPtr.Zero
            Try
                Dim lParam As New IntPtr(pt.X Or (pt.Y << 16))
                PostMessage(ctrl.Handle, msgAppui, wParamAppui, lParam)
                PostMessage(ctrl.Handle, msgRelache, wParamRelache, lParam)
            Catch exPost As Exception
                Console.WriteLine(exPost.Message)
            End Try
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHOIX_JOURNEE, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The channels of every selected row go to FRMParametresCalculConstats, but current values are
    ''' prefilled only when exactly one row is selected; on OK, the same values are written to all
    ''' of those rows.
    ''' </summary>
    Private Sub BTNModifierParametreCalcul_Click(sender As Object, e As System.EventArgs) Handles BTNModifierParametreCalcul.Click
        Try

            If LVParametresCalcul.SelectedItems.Count > 0 Then
                Dim frm As New FRMParametresCalculConstats

                For Each lvi As ListViewItem In LVParametresCalcul.SelectedItems
                    If TypeOf lvi.Tag Is sParametresCalculConstats Then
                        frm.ParametresCalculConstats.LesVoies.Add(CType(lvi.Tag, sParametresCalculConstats).Voie)
                    End If
                Next

                If LVParametresCalcul.SelectedItems.Count = 1 AndAlso TypeOf LVParametresCalcul.SelectedItems.Item(0).Tag Is sParametresCalculConstats Then
                    Dim plc As sParametresCalculConstats = LVParametresCalcul.SelectedItems.Item(0).Tag
                    frm.ParametresCalculConstats.SeuilBas = plc.SeuilBas
                    frm.ParametresCalculConstats.SeuilHaut = plc.SeuilHaut
                    frm.ParametresCalculConstats.Delai = plc.Delai
                End If

                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    LVParametresCalcul.BeginUpdate()
                    For Each v As Voie In frm.ParametresCalculConstats.LesVoies
                        For Each lvi As ListViewItem In LVParametresCalcul.Items
                            If TypeOf lvi.Tag Is sParametresCalculConstats AndAlso ReferenceEquals(CType(lvi.Tag, sParametresCalculConstats).Voie, v) Then
                                Dim plc As sParametresCalculConstats = lvi.Tag
                                plc.SeuilBas = frm.ParametresCalculConstats.SeuilBas
                                lvi.SubItems(2).Text = frm.ParametresCalculConstats.SeuilBas.ToString
                                plc.SeuilHaut = frm.ParametresCalculConstats.SeuilHaut
                                lvi.SubItems(3).Text = frm.ParametresCalculConstats.SeuilHaut.ToString
                                plc.Delai = frm.ParametresCalculConstats.Delai
                                lvi.SubItems(4).Text = frm.ParametresCalculConstats.Delai.ToString
                            End If
                        Next
                    Next
                    LVParametresCalcul.EndUpdate()
                    For Each ch As ColumnHeader In LVParametresCalcul.Columns
                        Dim max As Integer = 0
                        ch.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                        If ch.Width > max Then max = ch.Width
                        ch.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                        If ch.Width > max Then max = ch.Width
                        ch.Width = max
                    Next

                End If
            End If


        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a row acts as the edit button, so the rows selected at that moment are the
    ''' ones edited.
    ''' </summary>
    Private Sub LVParametresCalcul_DoubleClick(sender As Object, e As System.EventArgs) Handles LVParametresCalcul.DoubleClick
        Try
            BTNModifierParametreCalcul.PerformClick()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Filled from storage by ChargerEtRemplirLesListesPredefinies, in the same order as the combo
    ''' items.
    ''' </summary>
    Private mLesListesPredefinies As New List(Of ListePredefinieConstat)
    ''' <summary>
    ''' True only while ChargerEtRemplirLesiMinilidesEtCapteurs rebuilds the tree.
    ''' </summary>
    Private mEnChargement As Boolean = False
    ''' <summary>
    ''' Re-entry guard shared by AfterCheck and VerifierCheck.
    ''' </summary>
    Private mTVPostesCapteursEnCheck As Boolean = False

    ''' <summary>
    ''' With no list selected, the combo text names a new list and an empty name is refused; with a
    ''' list selected, its lines are replaced. Lines store the iMinilide Id and channel number
    ''' rather than the Voie object, so a list can be reapplied after the data is reloaded.
    ''' </summary>
    Private Sub BTNAjouterLP_Click(sender As Object, e As System.EventArgs) Handles BTNAjouterLP.Click
        Try
            If CBListePredefinie.SelectedIndex <= -1 Then
                MsgBox("nouveau : " & CBListePredefinie.Text)
                If CBListePredefinie.Text.Length <= 0 Then
                    MessageBox.Show("Aucun nom renseigné.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    CBListePredefinie.Focus()
                    CBListePredefinie.SelectAll()
                Else
                    Dim lp As New ListePredefinieConstat()
                    lp.Nom = CBListePredefinie.Text
                    For Each lvi As ListViewItem In LVParametresCalcul.Items
                        If TypeOf lvi.Tag Is sParametresCalculConstats Then
                            Dim plc As sParametresCalculConstats = lvi.Tag
                            Dim plp As New ListePredefinieConstat.sLigneListePredefinieConstat()
                            plp.IdIminilide = plc.Voie.IdiMinilide
                            plp.NumeroVoie = plc.Voie.Numero
                            plp.SeuilHaut = plc.SeuilHaut
                            plp.SeuilBas = plc.SeuilBas
                            plp.Delai = plc.Delai
                            lp.LesLignesListePredefinieConstat.Add(plp)
                        End If
                    Next
                    lp.Enregistrer()
                    ' Reloading with lp reselects the saved list, which raises
                    ' SelectedIndexChanged and reapplies it to the tree and rows.
                    ChargerEtRemplirLesListesPredefinies(lp)
                End If
            Else
                If TypeOf CBListePredefinie.SelectedItem Is ListePredefinieConstat Then
                    MsgBox("maj : " & CBListePredefinie.Text)
                    Dim lp As ListePredefinieConstat = CBListePredefinie.SelectedItem
                    ' The saved lines are replaced by the rows shown, as a new list is built.
                    lp.LesLignesListePredefinieConstat.Clear()
                    For Each lvi As ListViewItem In LVParametresCalcul.Items
                        If TypeOf lvi.Tag Is sParametresCalculConstats Then
                            Dim plc As sParametresCalculConstats = lvi.Tag
                            Dim plp As New ListePredefinieConstat.sLigneListePredefinieConstat()
                            plp.IdIminilide = plc.Voie.IdiMinilide
                            plp.NumeroVoie = plc.Voie.Numero
                            plp.SeuilHaut = plc.SeuilHaut
                            plp.SeuilBas = plc.SeuilBas
                            plp.Delai = plc.Delai
                            lp.LesLignesListePredefinieConstat.Add(plp)
                        End If
                    Next
                    lp.Enregistrer()
                    ChargerEtRemplirLesListesPredefinies(lp)

                End If

            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The confirmation defaults to No; after deletion the combo is reloaded with nothing selected.
    ''' </summary>
    Private Sub BTNRetirerLP_Click(sender As Object, e As System.EventArgs) Handles BTNRetirerLP.Click
        Try
            If CBListePredefinie.SelectedIndex > -1 AndAlso TypeOf CBListePredefinie.SelectedItem Is ListePredefinieConstat Then
                If MessageBox.Show(String.Format("Confirmez-vous la suppression de la liste prédéfinie {0} ?", CBListePredefinie.SelectedItem), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    CType(CBListePredefinie.SelectedItem, ListePredefinieConstat).Supprimer()
                    ChargerEtRemplirLesListesPredefinies()
                End If
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Applying a list first clears every tick and selected channel; ToArray copies the selection
    ''' because Retirer_Capteur_Selectionne removes items from it during the loop.
    ''' </summary>
    Private Sub CBListePredefinie_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBListePredefinie.SelectedIndexChanged
        Try
            If CBListePredefinie.SelectedIndex > -1 AndAlso TypeOf CBListePredefinie.SelectedItem Is ListePredefinieConstat Then

                DeselectionnerTousLesCapteurs()
                For Each vs As Voie In mLesVoiesSelectionnees.ToArray
                    Retirer_Capteur_Selectionne(vs)
                Next
                Dim lp As ListePredefinieConstat = CBListePredefinie.SelectedItem
                TVPostesCapteurs.BeginUpdate()
                For Each l As ListePredefinieConstat.sLigneListePredefinieConstat In lp.LesLignesListePredefinieConstat
                    ' Only nodes currently in the tree can be ticked, so channels hidden by the
                    ' filters, or by afficher_voies False, are not selected from the list.
                    For Each noeudIminilide As TreeNode In TVPostesCapteurs.Nodes
                        If TypeOf noeudIminilide.Tag Is iMinilide AndAlso CType(noeudIminilide.Tag, iMinilide).Id = l.IdIminilide Then
                            For Each noeudVoie As TreeNode In noeudIminilide.Nodes
                                If TypeOf noeudVoie.Tag Is Voie AndAlso CType(noeudVoie.Tag, Voie).Numero = l.NumeroVoie Then
                                    noeudVoie.Checked = True
                                End If
                            Next
                        End If
                    Next
                Next
                TVPostesCapteurs.EndUpdate()
                ' VerifierCheck syncs the selection from the ticked nodes, then
                ' Remplir_Liste_Capteurs_Selectionnes creates rows with default alarm values,
                ' which the loop below overwrites with the saved ones.
                VerifierCheck()
                Remplir_Liste_Capteurs_Selectionnes()

                LVParametresCalcul.BeginUpdate()
                For Each pc As ListePredefinieConstat.sLigneListePredefinieConstat In lp.LesLignesListePredefinieConstat
                    For Each lvi As ListViewItem In LVParametresCalcul.Items
                        If TypeOf lvi.Tag Is sParametresCalculConstats Then
                            Dim plc As sParametresCalculConstats = lvi.Tag
                            ' Saved lines are matched to rows by iMinilide Id and channel number,
                            ' and columns 2 to 4 are updated along with the Tag object.
                            If plc.Voie.IdiMinilide = pc.IdIminilide AndAlso plc.Voie.Numero = pc.NumeroVoie Then
                                plc.SeuilBas = pc.SeuilBas
                                lvi.SubItems(2).Text = pc.SeuilBas.ToString
                                plc.SeuilHaut = pc.SeuilHaut
                                lvi.SubItems(3).Text = pc.SeuilHaut.ToString
                                plc.Delai = pc.Delai
                                lvi.SubItems(4).Text = pc.Delai.ToString
                            End If
                        End If
                    Next
 
                Next
                LVParametresCalcul.EndUpdate()

            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the drop-down by posting a click near the right edge of DTPChoixJournee, where its
    ''' button sits: with a width of 120, x is 115 and lParam is 115 Or (5 &lt;&lt; 16) = 327795.
    ''' </summary>
    Private Sub BTNChoixJournee_Click_1(sender As Object, e As System.EventArgs) Handles BTNChoixJournee.Click
        Try
            Const WM_LBUTTONDOWN As UInt32 = &H201
            Const WM_LBUTTONUP As UInt32 = &H202

            Dim ctrl As Control = Me.DTPChoixJournee
            Dim pt As New Point(DTPChoixJournee.Width - 5, 5)
            Dim msgAppui As UInt32 = WM_LBUTTONDOWN
            Dim wParamAppui As New IntPtr(&H1)
            Dim msgRelache As UInt32 = WM_LBUTTONUP
            Dim wParamRelache As IntPtr = IntPtr.Zero
            Try
                Dim lParam As New IntPtr(pt.X Or (pt.Y << 16))
                PostMessage(ctrl.Handle, msgAppui, wParamAppui, lParam)
                PostMessage(ctrl.Handle, msgRelache, wParamRelache, lParam)
            Catch exPost As Exception
                Console.WriteLine(exPost.Message)
            End Try
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHOIX_JOURNEE, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Each Clear that changes the text raises TextChanged, which reloads the tree with no filter;
    ''' the selection is kept.
    ''' </summary>
    Private Sub BTNRemiseAZero_Click(sender As Object, e As System.EventArgs) Handles BTNRemiseAZero.Click
        TXTNomiMinilide.Clear()
        TXTNomVoie.Clear()
    End Sub

End Class
