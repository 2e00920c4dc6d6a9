Imports System.Threading

Imports Ralsaro.Sys

Partial Public Class FRMConfigurationPlan
    Inherits System.Windows.Forms.Form

#Region "Déclaration des variables globales"

    ''' <summary>
    ''' Italic font given to the category nodes and the "no screen" node in the last rebuild. It is
    ''' kept so the next rebuild can dispose it once the nodes that use it have been cleared.
    ''' </summary>
    Private mTitreFontPrecedente As Font
    ''' <summary>
    ''' Italic font given to untitled sensor nodes in the last rebuild. It is disposed on the next
    ''' rebuild for the same reason as the title font.
    ''' </summary>
    Private mCapteurFontPrecedente As Font

#End Region

#Region "Lister objets sur le plan du TreeView"


    ''' <summary>
    ''' Charger la liste des différents ECRAN / POSTE / CAPTEUR du plan.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChargerListeObjectPlan()
        ' With no plan loaded, the tree is left as it was. Only mInitialisation is reset, at the
        ' end of the method.
        If mLidePlan IsNot Nothing Then
            ' The vertical scroll position is read before the nodes are cleared and written back
            ' after the rebuild, so the list keeps its place instead of jumping to the top.
            Dim pos As Integer = Native.GetScrollPos(TV_ListObject.Handle, Native.SB_VERT)

            ' Two fonts are created on every rebuild, each from the default control font in
            ' italic. One goes to category headers and the "no screen" node, the other to untitled
            ' sensors.
            Dim TitreFont As New Font(Control.DefaultFont, FontStyle.Italic)
            Dim CapteurFont As New Font(Control.DefaultFont, FontStyle.Italic)
            ' Mid grey (128, 128, 128) marks sensors that have no title and are listed under their
            ' NomReel instead.
            Dim couleurHorsPlan As Color = Color.FromArgb(128, 128, 128)
            mInitialisation = True
            mFeedlistObject = True

            ' Collects every node of this build that ends up expanded. It becomes mSaveNodesOpen
            ' at the end, so the next rebuild can reopen the same branches.
            Dim listNodeOpen As New List(Of TreeNode)

            ' BeginUpdate stops the tree from repainting while it is emptied and refilled.
            ' EndUpdate at the end repaints it once.
            TV_ListObject.BeginUpdate()
            TV_ListObject.Nodes.Clear()
            ' The previous fonts are disposed only after Nodes.Clear, because the nodes that
            ' referenced them are then gone. The new fonts take their place in the fields.
            If mTitreFontPrecedente IsNot Nothing Then mTitreFontPrecedente.Dispose()
            If mCapteurFontPrecedente IsNot Nothing Then mCapteurFontPrecedente.Dispose()
            mTitreFontPrecedente = TitreFont
            mCapteurFontPrecedente = CapteurFont

            ' Each screen becomes a root node tagged with its PMEcran2. Under it go up to three
            ' categories (postes, sensors, screen links), each created only when at least one item
            ' has that screen's NumEcran. For example, a screen with two postes and no sensors or
            ' links gets a single POSTE category with two children.
            For Each e As PMEcran2 In mLidePlan.LesPMEcrans
                Dim noeudEcran As New TreeNode
                noeudEcran.Text = e.Titre
                noeudEcran.Tag = e

                Dim noeudSousPostes As TreeNode = Nothing ' Noeud INGS s'il y au moins un INGS sur l'écran.
                ' The whole poste list is scanned once per screen, so the work grows with screens
                ' × postes. The same holds for sensors and links below.
                For Each p As PMPoste2 In mLidePlan.LesPMPostes
                    If p.NumEcran = e.NumEcran Then
                        ' Si le noeud "Ingénieurs" n'existe pas encore, on le créer.
                        If noeudSousPostes Is Nothing Then
                            noeudSousPostes = New TreeNode(My.Resources.POSTE)
                            noeudSousPostes.NodeFont = TitreFont
                        End If
                        ' Ajouter l'INGS au noeud "Ingénieurs"
                        Dim noeud As New TreeNode
                        noeud.Text = p.Titre
                        ' The Tag holds the plan object itself. Set_Ancienne_selection_TreeView
                        ' finds the node again by comparing Tags with the current selection.
                        noeud.Tag = p
                        noeudSousPostes.Nodes.Add(noeud)
                    End If
                Next

                Dim noeudSousCapteurs As TreeNode = Nothing ' Noeud IO s'il y au moins un capteur sur l'écran.
                ' Sensors are grouped the same way as postes. The only difference is how an
                ' untitled sensor is shown.
                For Each c As PMCapteur2 In mLidePlan.LesPMCapteurs
                    If c.NumEcran = e.NumEcran Then
                        ' Si le noeud "Capteur" n'existe pas encore, on le créer.
                        If noeudSousCapteurs Is Nothing Then
                            noeudSousCapteurs = New TreeNode(My.Resources.CAPTEUR)
                            noeudSousCapteurs.NodeFont = TitreFont
                        End If
                        ' Ajouter l'IO au noeud "Capteurs"
                        If c.Titre <> "" Then
                            Dim noeud As New TreeNode
                            noeud.Text = c.Titre
                            noeud.Tag = c

                            noeudSousCapteurs.Nodes.Add(noeud)
                        Else
                            ' Pas de titre, utiliser nom du capteur
                            Dim noeud As New TreeNode
                            ' Without a title, the sensor's NomReel is shown in the grey italic
                            ' style, which sets it apart from titled sensors.
                            noeud.Text = c.NomReel
                            noeud.Tag = c
                            noeud.NodeFont = CapteurFont
                            noeud.ForeColor = couleurHorsPlan
                            noeudSousCapteurs.Nodes.Add(noeud)
                        End If
                    End If
                Next

                Dim noeudSousLiensEcrans As TreeNode = Nothing ' Noeud des liens s'il y au moins un lien sur l'écran.
                ' Screen links are grouped by the screen they sit on (NumEcran), not by their
                ' destination.
                For Each l As lienEcran In mLidePlan.LesLiensEcran
                    If l.NumEcran = e.NumEcran Then
                        ' Si le noeud "Liens écran" n'existe pas encore, on le créer.
                        If noeudSousLiensEcrans Is Nothing Then
                            noeudSousLiensEcrans = New TreeNode(My.Resources.LIEN_ECRAN)
                            noeudSousLiensEcrans.NodeFont = TitreFont
                        End If
                        ' Ajouter le lien au noeud "Liens écran"
                        Dim noeud As New TreeNode
                        noeud.Text = l.Titre
                        noeud.Tag = l

                        noeudSousLiensEcrans.Nodes.Add(noeud)
                    End If
                Next

                ' Ouvrir Node sauvegarder ...
                For Each node As TreeNode In mSaveNodesOpen
                    If node.Parent IsNot Nothing Then
                        ' Equals on the Tag compares the old screen object with the current one.
                        ' The match therefore depends on how PMEcran2 defines equality, not on the
                        ' node instances.
                        If noeudEcran.Tag.Equals(node.Parent.Tag) Then
                            If noeudSousPostes IsNot Nothing AndAlso node.Text = noeudSousPostes.Text AndAlso node.IsExpanded Then
                                noeudSousPostes.Expand()
                                listNodeOpen.Add(noeudSousPostes)
                            End If
                            If noeudSousCapteurs IsNot Nothing AndAlso node.Text = noeudSousCapteurs.Text AndAlso node.IsExpanded Then
                                noeudSousCapteurs.Expand()
                                listNodeOpen.Add(noeudSousCapteurs)
                            End If
                            If noeudSousLiensEcrans IsNot Nothing AndAlso node.Text = noeudSousLiensEcrans.Text AndAlso node.IsExpanded Then
                                noeudSousLiensEcrans.Expand()
                                listNodeOpen.Add(noeudSousLiensEcrans)
                            End If
                        End If
                    Else
                        ' The "no screen" root has a Nothing Tag. This check skips it, and the
                        ' text comparison further down handles it instead.
                        If node.Tag IsNot Nothing Then
                            If noeudEcran.Tag.Equals(node.Tag) Then
                                noeudEcran.Expand()
                                listNodeOpen.Add(noeudEcran)
                            End If
                        End If
                    End If
                Next

                ' Both flags stay True until the rebuild ends. mInitialisation is also cleared by
                ' ChargerListeDesEcrans when it finishes.
                If noeudSousPostes IsNot Nothing Then
                    ' Categories are attached only when they exist and in a fixed order: postes,
                    ' sensors, then links. Set_Ancienne_selection_TreeView relies on items sitting
                    ' exactly two levels below a root.
                    noeudEcran.Nodes.Add(noeudSousPostes)
                End If
                If noeudSousCapteurs IsNot Nothing Then
                    noeudEcran.Nodes.Add(noeudSousCapteurs)
                End If
                If noeudSousLiensEcrans IsNot Nothing Then
                    noeudEcran.Nodes.Add(noeudSousLiensEcrans)
                End If

                ' Roots are added in the order of LesPMEcrans, so the tree follows the plan's
                ' screen order.
                TV_ListObject.Nodes.Add(noeudEcran)
            Next

            ' Lister ici pour chaque objet sur le plan ... si aucun ecran ...
            Dim listEcrans As New List(Of Integer)
            For Each ecran As PMEcran2 In mLidePlan.LesPMEcrans
                listEcrans.Add(ecran.NumEcran)
            Next

            ' The "no screen" root is always added, even with no orphans. Its Tag is Nothing, so
            ' the screen selection search never selects it.
            Dim node_Pas_Ecran As New TreeNode
            node_Pas_Ecran.Text = My.Resources.AUCUN_ECRANS
            node_Pas_Ecran.Tag = Nothing
            node_Pas_Ecran.NodeFont = TitreFont

            Dim noeudSousPostes_Sans_Ecran As TreeNode = Nothing ' Noeud INGS s'il y au moins un INGS sur l'écran.
            ' Same lazy category building as for real screens, but the test is the absence of the
            ' item's NumEcran from listEcrans.
            For Each p As PMPoste2 In mLidePlan.LesPMPostes
                If Not listEcrans.Contains(p.NumEcran) Then
                    ' Si le noeud "Ingénieurs" n'existe pas encore, on le créer.
                    If noeudSousPostes_Sans_Ecran Is Nothing Then
                        noeudSousPostes_Sans_Ecran = New TreeNode(My.Resources.POSTE)
                        noeudSousPostes_Sans_Ecran.NodeFont = TitreFont
                    End If
                    ' Ajouter l'INGS au noeud "Ingénieurs"
                    Dim noeud As New TreeNode
                    noeud.Text = p.Titre
                    noeud.Tag = p
                    noeudSousPostes_Sans_Ecran.Nodes.Add(noeud)
                End If
            Next

            Dim noeudSousCapteurs_Sans_Ecran As TreeNode = Nothing ' Noeud IO s'il y au moins un capteur sur l'écran.
            For Each c As PMCapteur2 In mLidePlan.LesPMCapteurs
                If Not listEcrans.Contains(c.NumEcran) Then
                    ' Si le noeud "Capteur" n'existe pas encore, on le créer.
                    If noeudSousCapteurs_Sans_Ecran Is Nothing Then
                        noeudSousCapteurs_Sans_Ecran = New TreeNode(My.Resources.CAPTEUR)
                        noeudSousCapteurs_Sans_Ecran.NodeFont = TitreFont
                    End If
                    ' Ajouter l'IO au noeud "Capteurs"
                    If c.Titre <> "" Then
                        Dim noeud As New TreeNode
                        noeud.Text = c.Titre
                        noeud.Tag = c

                        noeudSousCapteurs_Sans_Ecran.Nodes.Add(noeud)
                    Else
                        ' Pas de titre, utiliser nom du capteur

                        Dim noeud As New TreeNode
                        noeud.Text = c.NomReel
                        noeud.Tag = c
                        noeud.NodeFont = CapteurFont
                        noeud.ForeColor = couleurHorsPlan
                        noeudSousCapteurs_Sans_Ecran.Nodes.Add(noeud)
                    End If

                End If
            Next

            Dim noeudSousLiensEcrans_Sans_Ecran As TreeNode = Nothing ' Noeud des liens s'il y au moins un lien sans écran.
            For Each l As lienEcran In mLidePlan.LesLiensEcran
                If Not listEcrans.Contains(l.NumEcran) Then
                    ' Si le noeud "Liens écran" n'existe pas encore, on le créer.
                    If noeudSousLiensEcrans_Sans_Ecran Is Nothing Then
                        noeudSousLiensEcrans_Sans_Ecran = New TreeNode(My.Resources.LIEN_ECRAN)
                        noeudSousLiensEcrans_Sans_Ecran.NodeFont = TitreFont
                    End If
                    ' Ajouter le lien au noeud "Liens écran"
                    Dim noeud As New TreeNode
                    noeud.Text = l.Titre
                    noeud.Tag = l
                    noeudSousLiensEcrans_Sans_Ecran.Nodes.Add(noeud)
                End If
            Next

            ' Ouvrir Node sauvegarder ...
            For Each node As TreeNode In mSaveNodesOpen
                If node.Parent IsNot Nothing AndAlso node_Pas_Ecran.Text = node.Parent.Text Then
                    If noeudSousPostes_Sans_Ecran IsNot Nothing AndAlso node.Text = noeudSousPostes_Sans_Ecran.Text AndAlso node.IsExpanded Then
                        noeudSousPostes_Sans_Ecran.Expand()
                        listNodeOpen.Add(noeudSousPostes_Sans_Ecran)
                    End If
                    If noeudSousCapteurs_Sans_Ecran IsNot Nothing AndAlso node.Text = noeudSousCapteurs_Sans_Ecran.Text AndAlso node.IsExpanded Then
                        noeudSousCapteurs_Sans_Ecran.Expand()
                        listNodeOpen.Add(noeudSousCapteurs_Sans_Ecran)
                    End If
                    If noeudSousLiensEcrans_Sans_Ecran IsNot Nothing AndAlso node.Text = noeudSousLiensEcrans_Sans_Ecran.Text AndAlso node.IsExpanded Then
                        noeudSousLiensEcrans_Sans_Ecran.Expand()
                        listNodeOpen.Add(noeudSousLiensEcrans_Sans_Ecran)
                    End If
                ElseIf node_Pas_Ecran.Text = node.Text Then
                    node_Pas_Ecran.Expand()
                    listNodeOpen.Add(node_Pas_Ecran)
                End If
            Next

            If noeudSousPostes_Sans_Ecran IsNot Nothing Then

                node_Pas_Ecran.Nodes.Add(noeudSousPostes_Sans_Ecran)
            End If
            If noeudSousCapteurs_Sans_Ecran IsNot Nothing Then

                node_Pas_Ecran.Nodes.Add(noeudSousCapteurs_Sans_Ecran)
            End If
            If noeudSousLiensEcrans_Sans_Ecran IsNot Nothing Then

                node_Pas_Ecran.Nodes.Add(noeudSousLiensEcrans_Sans_Ecran)
            End If

            ' Added last, so the "no screen" node always follows the screen roots.
            TV_ListObject.Nodes.Add(node_Pas_Ecran)


            ' The previous selection is restored while updates are still suspended, after every
            ' node, including orphans, is in the tree.
            Set_Ancienne_selection_TreeView()


            ' Writes back the position read at the start. The last argument (False) asks for no
            ' immediate redraw, since EndUpdate follows.
            Native.SetScrollPos(TV_ListObject.Handle, Native.SB_VERT, pos, False) 'Set the vertical scroll bar to pos

            ' Liste qui sauvegarde les noeud ouvert.
            mSaveNodesOpen = listNodeOpen
            TV_ListObject.EndUpdate()
            mFeedlistObject = False
        End If
        mInitialisation = False
    End Sub

    ''' <summary>
    ''' Charger la selection pour le treeView si l'on choisi directement l'objet sur le plan.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Set_Ancienne_selection_TreeView()
        ' The selection fields are tested in a fixed priority: screen, poste, sensor, link. The
        ' same order is used in ChargerListeDesEcrans, Supprimer_object and Set_Champ_A_Afficher.
        If mEcranSelected IsNot Nothing Then
            ' Screens exist only as root nodes, so only the first level is searched for them.
            For i As Integer = 0 To TV_ListObject.Nodes.Count - 1
                Dim tagNode As Object = TV_ListObject.Nodes(i).Tag
                If TypeOf tagNode Is PMEcran2 Then
                    If tagNode.Equals(mEcranSelected) Then
                        TV_ListObject.SelectedNode = TV_ListObject.Nodes(i)
                        Exit For
                    End If
                End If
            Next
        ElseIf mPosteSelected IsNot Nothing Then
            For i As Integer = 0 To TV_ListObject.Nodes.Count - 1
                ' Postes, sensors and links always sit at root → category → item. The search walks
                ' exactly that depth under every root, including the "no screen" node, so orphans
                ' can be selected too.
                For e As Integer = 0 To TV_ListObject.Nodes(i).Nodes.Count - 1
                    For Each noeudIng As TreeNode In TV_ListObject.Nodes(i).Nodes(e).Nodes
                        Dim tagNode As Object = noeudIng.Tag
                        If TypeOf tagNode Is PMPoste2 Then
                            ' A node is selected when its Tag equals the current selection. The
                            ' TypeOf check keeps, for example, a sensor from being compared with
                            ' the selected poste.
                            If tagNode.Equals(mPosteSelected) Then
                                TV_ListObject.SelectedNode = noeudIng
                                Exit For
                            End If
                        End If
                    Next
                Next
            Next
        ElseIf mCapteurSelected IsNot Nothing Then
            For i As Integer = 0 To TV_ListObject.Nodes.Count - 1
                For e As Integer = 0 To TV_ListObject.Nodes(i).Nodes.Count - 1
                    For Each noeudIO As TreeNode In TV_ListObject.Nodes(i).Nodes(e).Nodes
                        Dim tagNode As Object = noeudIO.Tag
                        If TypeOf tagNode Is PMCapteur2 Then
                            If tagNode.Equals(mCapteurSelected) Then
                                TV_ListObject.SelectedNode = noeudIO
                                Exit For
                            End If
                        End If
                    Next
                Next
            Next
        ElseIf mLienEcranSelected IsNot Nothing Then
            For i As Integer = 0 To TV_ListObject.Nodes.Count - 1
                For e As Integer = 0 To TV_ListObject.Nodes(i).Nodes.Count - 1
                    For Each noeudLien As TreeNode In TV_ListObject.Nodes(i).Nodes(e).Nodes
                        Dim tagNode As Object = noeudLien.Tag
                        If TypeOf tagNode Is lienEcran Then
                            If tagNode.Equals(mLienEcranSelected) Then
                                TV_ListObject.SelectedNode = noeudLien
                                Exit For
                            End If
                        End If
                    Next
                Next
            Next
        End If
    End Sub

#End Region

#Region "Liste les différentes ECRANS"


    ''' <summary>
    ''' Charger la liste des différents Ecrans ( Combobox choix apparition sur écran )
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChargerListeDesEcrans()
        ' SelectedIndex is set many times below, and each change raises SelectedIndexChanged. The
        ' flag stays raised for the whole refill, so these programmatic changes can be told apart
        ' from the user's.
        mInitialisation = True
        ' -1 matches no screen number, so with nothing selected every combo stays on "Aucun"
        ' (index 0).
        Dim numEcranSelected As Integer = -1
        ' Déterminer le numéro de l'écran sélection ...
        If mEcranSelected IsNot Nothing Then
            numEcranSelected = mEcranSelected.NumEcran
        ElseIf mPosteSelected IsNot Nothing Then
            numEcranSelected = mPosteSelected.NumEcran
        ElseIf mCapteurSelected IsNot Nothing Then
            numEcranSelected = mCapteurSelected.NumEcran
        ElseIf mLienEcranSelected IsNot Nothing Then
            ' For a link, NumEcran is the screen the link is placed on. Its destination combo is
            ' rebuilt only in this branch and left untouched for other selections.
            numEcranSelected = mLienEcranSelected.NumEcran

            ' Ajouter ici la liste-déroulante des différents écrans.
            ComboBox_Lien_Vers_Autre_Ecran.Items.Clear()

            ' "Aucun" sits at index 0, so screen i of LesPMEcrans is at index i + 1. For example,
            ' a destination that is the third screen (i = 2) gives SelectedIndex 3.
            ComboBox_Lien_Vers_Autre_Ecran.Items.Add("Aucun")
            ComboBox_Lien_Vers_Autre_Ecran.SelectedIndex = 0

            For i As Integer = 0 To mLidePlan.LesPMEcrans.Count - 1
                Dim e As PMEcran2 = mLidePlan.LesPMEcrans.Item(i)
                ComboBox_Lien_Vers_Autre_Ecran.Items.Add(e)
                ' A destination number that matches no screen leaves "Aucun" selected.
                If e.NumEcran = mLienEcranSelected.NumEcranDestination Then
                    ComboBox_Lien_Vers_Autre_Ecran.SelectedIndex = i + 1
                End If
            Next
        End If

        ' The three placement combos, one for each kind of object, get the same list. Each one
        ' then selects the screen of the current selection, whatever its kind.
        For Each Cb As ComboBox In New List(Of ComboBox)(New ComboBox() {ComboBox_Config_Sur_Plan_Apparition_Ecran_Poste, _
                                                                          ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur, _
                                                                          ComboBox_Config_Sur_Plan_Apparition_Ecran_LienEcran})

            Cb.Items.Clear()
            Cb.Items.Add("Aucun")
            Cb.SelectedIndex = 0
            For i As Integer = 0 To mLidePlan.LesPMEcrans.Count - 1
                Dim e As PMEcran2 = mLidePlan.LesPMEcrans.Item(i)
                ' The PMEcran2 objects themselves are stored as items. Set_Champ_Ecran later finds
                ' a screen by type-testing the items and reading NumEcran.
                Cb.Items.Add(e)
                If e.NumEcran = numEcranSelected Then
                    Cb.SelectedIndex = i + 1
                End If
            Next

        Next

        mInitialisation = False
    End Sub
#End Region

#Region "Détecter l'objet sélectionner sur le plan et afficher ses propriétés"

    ''' <summary>
    ''' Supprimer l'objet selectionner.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Supprimer_object()
        ' Only one object is deleted, chosen by the usual selection priority. Screens go through
        ' their own deletion method, and the other kinds through the generic one as Object.
        If mLidePlan IsNot Nothing Then
            If mEcranSelected IsNot Nothing Then
                mLidePlan.Supprimer_Un_Ecran(mEcranSelected)
            ElseIf mPosteSelected IsNot Nothing Then
                mLidePlan.Supprimer_un_objet(CObj(mPosteSelected))
            ElseIf mCapteurSelected IsNot Nothing Then
                mLidePlan.Supprimer_un_objet(CObj(mCapteurSelected))
            ElseIf mLienEcranSelected IsNot Nothing Then
                mLidePlan.Supprimer_un_objet(CObj(mLienEcranSelected))
            End If
        End If
        ' Focus goes back to the form after the call, even when nothing was selected or no plan is
        ' loaded.
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Copier l'objet sélectionner.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Copier_Object()
        ' The clone stored is the whole selected object, but Coller_Object reads only its style
        ' properties from it.
        If mEcranSelected IsNot Nothing Then
            mStyleCopie = mEcranSelected.Clone()
        ElseIf mPosteSelected IsNot Nothing Then
            mStyleCopie = mPosteSelected.Clone()
        ElseIf mCapteurSelected IsNot Nothing Then
            mStyleCopie = mCapteurSelected.Clone()
        ElseIf mLienEcranSelected IsNot Nothing Then
            mStyleCopie = mLienEcranSelected.Clone()
        Else
            ' With no selection, the copy is cleared, so a later paste changes nothing.
            mStyleCopie = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Coller le style de l'objet copier au nouvel objet sélectionner.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Coller_Object()
        ' The style is pasted only when the copied object and the current selection are of the
        ' same kind. Otherwise no property changes, but the plan is still flagged as modified and
        ' redrawn.
        If mStyleCopie IsNot Nothing Then
            If TypeOf mStyleCopie Is PMEcran2 AndAlso mEcranSelected IsNot Nothing Then
                Dim aCopie As PMEcran2 = CType(mStyleCopie, PMEcran2)
                mEcranSelected.CouleurBord = aCopie.CouleurBord
                mEcranSelected.CouleurFond = aCopie.CouleurFond

                If aCopie.ImageFond Is Nothing Then
                    mEcranSelected.ImageFond = Nothing
                Else
                    ' A new Bitmap is built from the copied image, so the target does not share
                    ' the image object held by the copy. Title text, position and screen number
                    ' are not touched by a paste.
                    mEcranSelected.ImageFond = New System.Drawing.Bitmap(aCopie.ImageFond)
                End If

            ElseIf TypeOf mStyleCopie Is PMPoste2 AndAlso mPosteSelected IsNot Nothing Then
                Dim aCopie As PMPoste2 = CType(mStyleCopie, PMPoste2)
                mPosteSelected.AfficherTitre = aCopie.AfficherTitre
                mPosteSelected.CouleurTexte = aCopie.CouleurTexte
                mPosteSelected.PoliceTitre = aCopie.PoliceTitre
                mPosteSelected.PoliceTitre = aCopie.PoliceTitre
                mPosteSelected.CouleurBord = aCopie.CouleurBord
                mPosteSelected.CouleurFond = aCopie.CouleurFond

            ElseIf TypeOf mStyleCopie Is PMCapteur2 AndAlso mCapteurSelected IsNot Nothing Then
                Dim aCopie As PMCapteur2 = CType(mStyleCopie, PMCapteur2)
                mCapteurSelected.AfficherTitreVueGenerale = aCopie.AfficherTitreVueGenerale
                mCapteurSelected.PoliceTitre = aCopie.PoliceTitre
                mCapteurSelected.PositionTitre = aCopie.PositionTitre
                mCapteurSelected.CouleurTexte = aCopie.CouleurTexte
                mCapteurSelected.CouleurFondTitre = aCopie.CouleurFondTitre
                mCapteurSelected.CouleurBordTitre = aCopie.CouleurBordTitre
                mCapteurSelected.CouleurFond = aCopie.CouleurFond
                mCapteurSelected.CouleurBord = aCopie.CouleurBord

                ' The sensor icon is duplicated the same way as the screen background image. The
                ' icon's name and origin flag travel with it, so they stay consistent with the
                ' image.
                If aCopie.Icone IsNot Nothing Then
                    mCapteurSelected.Icone = New System.Drawing.Bitmap(aCopie.Icone)
                Else
                    mCapteurSelected.Icone = Nothing
                End If
                mCapteurSelected.EstIconeDuLogiciel = aCopie.EstIconeDuLogiciel
                mCapteurSelected.NomIcone = aCopie.NomIcone
                mCapteurSelected.Taille = aCopie.Taille

            ElseIf TypeOf mStyleCopie Is lienEcran AndAlso mLienEcranSelected IsNot Nothing Then
                Dim aCopie As lienEcran = CType(mStyleCopie, lienEcran)
                mLienEcranSelected.AfficherTitre = aCopie.AfficherTitre
                mLienEcranSelected.PoliceTitre = aCopie.PoliceTitre
                mLienEcranSelected.PositionTitre = aCopie.PositionTitre
                mLienEcranSelected.CouleurTexte = aCopie.CouleurTexte
                mLienEcranSelected.CouleurFondTitre = aCopie.CouleurFondTitre
                mLienEcranSelected.CouleurBordTitre = aCopie.CouleurBordTitre
                mLienEcranSelected.CouleurFond = aCopie.CouleurFond
                mLienEcranSelected.CouleurBord = aCopie.CouleurBord
                If aCopie.Icone IsNot Nothing Then
                    mLienEcranSelected.Icone = New System.Drawing.Bitmap(aCopie.Icone)
                Else
                    mLienEcranSelected.Icone = Nothing
                End If
                mLienEcranSelected.EstIconeDuLogiciel = aCopie.EstIconeDuLogiciel
                mLienEcranSelected.NomIcone = aCopie.NomIcone
                mLienEcranSelected.Taille = aCopie.Taille
            End If
        End If
        ' These three calls run after every paste attempt: the plan is marked as modified, the
        ' window is refreshed, and the plan is repainted.
        Plan_a_ete_modifie()
        Actualiser_fenetre()
        mLidePlan.Invalidate()
    End Sub


#End Region

#Region "Fonctions ImportModule"


    Private Sub Importer_image(ByVal pb As PictureBox, ByVal btn As Button)

        ' The dialog is created and shown on the window's thread. Only the file reading is moved
        ' to another thread.
        Dim dlg As New OpenFileDialog
        dlg.Title = My.Resources.SELECTION_IMAGE
        dlg.InitialDirectory = "C:\"
        ' Filter index 1 (one-based) selects the first entry, the listed image extensions. The
        ' second entry accepts any file.
        dlg.Filter = "Files|*.jpg;*.jpeg;*.png;*.gif;*.tif;*.pdf;...|All files (*.*)|*.*"
        dlg.FilterIndex = 1
        dlg.RestoreDirectory = True

        If dlg.ShowDialog = DialogResult.OK Then

            ' The loaded image reaches the controls only through Invoke in ConvertirFichier. The
            ' thread is kept in a field, and pb and btn are captured by the lambda.
            threadResultatFenetre = New Thread(Sub() ConvertirFichier(dlg, pb, btn))
            threadResultatFenetre.SetApartmentState(ApartmentState.STA)
            threadResultatFenetre.Start()
        End If
    End Sub


    ''' <summary>
    ''' Runs on the import thread: the loading panel shows while the file is read, then the image
    ''' goes to the picture box and to the selected object on the window's thread.
    ''' </summary>
    Private Sub ConvertirFichier(ByVal dlg As OpenFileDialog, ByVal pb As PictureBox, ByVal btn As Button)
        ' This runs off the window's thread, so every control access, including showing the
        ' loading panel, goes through Invoke.
        Invoke(New SimpleCallBack(AddressOf AfficherChargementEnCours))
        Try
            ' A Nothing result is reported as "try another image". An exception from reading gets
            ' the "could not be loaded" message instead.
            Dim img As Image = LidePlan2.ImageDepuisFichier(dlg.FileName)
            If img Is Nothing Then
                Invoke(New AfficherMessageBoxErreurCallBack(AddressOf AfficherMessageBoxErreur), My.Resources.ERREUR_ESSAYEZ_AUTRE_IMAGE)
            Else
                Invoke(New Set_Champ_Image_Callback(AddressOf Set_Champ_Image), pb, btn, img)
                ' The picture box and the selected object each get their own Image, because the
                ' object receives a clone. Set_Champ_Image may later dispose the picture box's
                ' image without affecting the object.
                Invoke(New Modifer_Image_import_CallBack(AddressOf Modifier_Image_import), img.Clone())
            End If
        Catch ex As Exception
            Invoke(New AfficherMessageBoxErreurCallBack(AddressOf AfficherMessageBoxErreur), My.Resources.ERREUR_IMAGE_NA_PAS_PU_ETRE_CHARGEE)
        Finally
            ' In Finally, the loading panel is hidden whether the load succeeded, returned Nothing
            ' or threw.
            Invoke(New SimpleCallBack(AddressOf MasquerChargementEnCours))
        End Try
    End Sub

    Private Sub AfficherChargementEnCours()
        ' Docked to fill and brought to the front, the panel covers every other control while the
        ' file loads.
        PANChargement.Dock = DockStyle.Fill
        PANChargement.Show()
        PANChargement.BringToFront()
        ' DoEvents processes pending messages so the panel is painted right away, before the
        ' import thread goes on reading the file.
        Application.DoEvents()
    End Sub
    Private Sub MasquerChargementEnCours()
        PANChargement.Hide()
        Application.DoEvents()
    End Sub

    Private Sub Selection_image(ByVal pc As PictureBox, ByVal btn As Button)
        ' The picker is disposed when the block ends, whether or not an image was chosen.
        Using F As New FRMChoixImage
            F.TopMost = True
            If F.ShowDialog = DialogResult.OK Then
                Try
                    ' The chosen image is copied into a new Bitmap, so the field does not hold the
                    ' picker's image, which goes away with the form. The Tag string of the chosen
                    ' image is passed along as its name.
                    Dim img As System.Drawing.Image = New Bitmap(F.ImageChoisie)
                    If img IsNot Nothing Then
                        Set_Champ_Image(pc, btn, img)

                        ' As with an import, the object gets a clone and the picture box keeps the
                        ' copy shown.
                        Modifier_Image_Selection(img.Clone(), CStr(F.ImageChoisie.Tag))
                    End If
                Catch ex As Exception
                    AfficherMessageBoxErreur(ex.Message)
                End Try
            End If
        End Using
    End Sub

    Private Sub AfficherMessageBoxErreur(ByVal message As String)
        ' A temporary TopMost form is used as owner so the message box appears above other
        ' windows. It is disposed once the box closes.
        Using owner As New Form With {.TopMost = True}
            MessageBox.Show(owner, message, My.Resources.ERREUR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Using
    End Sub


#End Region


#Region "Changer de PANEL"

    ''' <summary>
    ''' Choisi le groupe à afficher en fonction de l'objet sélectionner.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Set_Champ_A_Afficher()

        ' Exactly one property panel is shown, picked by the selection priority. The delete button
        ' is shown for postes, sensors and links and hidden when nothing is selected. The screen
        ' branch leaves the button's visibility unchanged.
        If mEcranSelected IsNot Nothing Then
            Panel_Ecran.Visible = True
            Panel_Poste.Visible = False
            Panel_Capteur.Visible = False
            Panel_LienEcran.Visible = False
        ElseIf mPosteSelected IsNot Nothing Then
            Btn_Supprimer_Objet.Visible = True
            Panel_Ecran.Visible = False
            Panel_Poste.Visible = True
            Panel_Capteur.Visible = False
            Panel_LienEcran.Visible = False
        ElseIf mCapteurSelected IsNot Nothing Then
            Btn_Supprimer_Objet.Visible = True
            Panel_Ecran.Visible = False
            Panel_Poste.Visible = False
            Panel_Capteur.Visible = True
            Panel_LienEcran.Visible = False
        ElseIf mLienEcranSelected IsNot Nothing Then
            Btn_Supprimer_Objet.Visible = True
            Panel_Ecran.Visible = False
            Panel_Poste.Visible = False
            Panel_Capteur.Visible = False
            Panel_LienEcran.Visible = True
        Else
            Btn_Supprimer_Objet.Visible = False
            Panel_Ecran.Visible = False
            Panel_Poste.Visible = False
            Panel_Capteur.Visible = False
            Panel_LienEcran.Visible = False
        End If
    End Sub

#End Region

#Region "Actualisation des données"

    ''' <summary>
    ''' Afficher les données de l'objet dans les différents champ.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Set_Champ_Afficher_Titre(ByVal afficher As Boolean, ByVal CB As CheckBox)
        CB.Checked = afficher
    End Sub

    Private Sub Set_Champ_Titre(ByVal texte As String, ByVal txtBox As TextBox)
        txtBox.Text = texte
    End Sub


    Private Sub Set_Champ_Position_Titre(ByVal position As Integer, ByVal cb As ComboBox)
        ' The index must exist in the combo's items, or ComboBox raises
        ' ArgumentOutOfRangeException.
        cb.SelectedIndex = position
    End Sub

    Private Sub Set_Champ_Position_Titre_Poste(ByVal tb As TrackBar, ByVal lbl As Label, ByVal valeur As Integer, ByVal nom As String)
        ' The value must lie within the TrackBar's Minimum..Maximum. The label reads, for example,
        ' "<nom> 40%" for 40.
        tb.Value = valeur
        lbl.Text = nom & " " & valeur.ToString & "%"
    End Sub

    Private Sub Set_Champ_Couleur(ByVal Couleur As Color, ByVal pictureBox As PictureBox, ByVal trackBar As TrackBar, ByVal labelTrackBar As Label)
        pictureBox.BackColor = Couleur
        ' The trackbar receives the raw alpha (0–255), while the label shows it as a percentage.
        ' For example, A = 128 gives 128 / 255 × 100 ≈ 50.2, shown as "50%".
        trackBar.Value = Couleur.A
        Dim pour As Integer = Ralsaro.Conversion.Conversion.DoubleToIntegerProche((Couleur.A / 255) * 100)
        labelTrackBar.Text = My.Resources.OPACITE & " " & pour.ToString & "%"
    End Sub

    Private Sub Set_Champ_Ecran(ByVal LeNumEcran As Integer, ByVal cb As ComboBox)
        ' Starts from index 0 ("Aucun" when the list was filled by ChargerListeDesEcrans). It
        ' stays there when no PMEcran2 item has the given number, and the first matching screen
        ' wins.
        If cb.Items.Count > 0 Then cb.SelectedIndex = 0
        For i As Integer = 0 To cb.Items.Count - 1
            If TypeOf cb.Items(i) Is PMEcran2 Then
                If DirectCast(cb.Items(i), PMEcran2).NumEcran = LeNumEcran Then
                    cb.SelectedIndex = i
                    Exit For
                End If
            End If
        Next
    End Sub

    Private Sub Set_Champ_Taille(ByVal taille As Integer, ByVal tb As TrackBar, ByVal l As Label)
        ' The size is clamped to 1..100 before use. For example, 150 shows "100%" and 0 shows
        ' "1%". The trackbar is also enabled and the label set to black on every call.
        If taille > 100 Then taille = 100
        If taille < 1 Then taille = 1
        tb.Enabled = True
        l.ForeColor = Color.Black
        l.Text = taille.ToString & "%"
        tb.Value = taille
    End Sub


    Private Sub Set_Champ_NombreDePoints(ByVal nb As Integer, ByVal nud As NumericUpDown)
        ' NumericUpDown.Value raises ArgumentOutOfRangeException when nb lies outside the
        ' control's Minimum..Maximum.
        nud.Value = nb
    End Sub

    Private Sub Set_Champ_Image(ByVal pb As PictureBox, ByVal btn As Button, Optional ByVal img As System.Drawing.Image = Nothing)

        ' An image is shown zoomed, and the button next to it becomes visible. Errors while
        ' setting the image are ignored.
        If img IsNot Nothing Then
            pb.BackgroundImageLayout = ImageLayout.Stretch
            Try
                pb.InitialImage = Nothing
                pb.SizeMode = PictureBoxSizeMode.Zoom
                pb.Image = img

                btn.Visible = True

            Catch ex As Exception
            End Try
        Else
            ' The image being cleared is disposed first, so the picture box owns what it displays.
            ' Callers therefore hand the plan object a separate clone.
            If pb.Image IsNot Nothing Then
                pb.Image.Dispose()
            End If

            pb.Image = Nothing
            btn.Visible = False
        End If


    End Sub

    Private Sub Set_Champ_Ecran_Destination_Lien(ByVal numEcran As Integer, ByVal cb As ComboBox)
        ' Same search as Set_Champ_Ecran, run on the destination combo. An unknown screen number
        ' leaves index 0 selected.
        If cb.Items.Count > 0 Then cb.SelectedIndex = 0
        For i As Integer = 0 To cb.Items.Count - 1
            If TypeOf cb.Items(i) Is PMEcran2 Then
                If DirectCast(cb.Items(i), PMEcran2).NumEcran = numEcran Then
                    cb.SelectedIndex = i
                    Exit For
                End If
            End If
        Next
    End Sub

    Private Sub Set_Champ_Possede_Zoom(ByVal possedeZoom As Boolean, ByVal c As CheckBox)
        c.Checked = possedeZoom
    End Sub

    ''' <summary>
    ''' Screens have no title-display flag here. For sensors, the flag set is the one for the
    ''' general view.
    ''' </summary>
    Private Sub Modifier_Afficher_Titre(ByVal afficher As Boolean)
        If mPosteSelected IsNot Nothing Then
            mPosteSelected.AfficherTitre = afficher
        ElseIf mCapteurSelected IsNot Nothing Then
            mCapteurSelected.AfficherTitreVueGenerale = afficher
        ElseIf mLienEcranSelected IsNot Nothing Then
            mLienEcranSelected.AfficherTitre = afficher
        End If

        Refresh_Plan()
        Plan_a_ete_modifie()
    End Sub


    Private Sub Modifier_Titre(ByVal titre As String)
        If mEcranSelected IsNot Nothing Then
            mEcranSelected.Titre = titre
            Label_Titre_Selection.Text = titre

            ' A screen's title also appears in the screen combos, so they are rebuilt before the
            ' tree. Other objects appear only in the tree. The rebuild keeps expanded branches,
            ' the selection and the scroll position.
            ChargerListeDesEcrans()
            ChargerListeObjectPlan()
        ElseIf mPosteSelected IsNot Nothing Then
            mPosteSelected.Titre = titre
            Label_Titre_Selection.Text = titre

            ChargerListeObjectPlan()
        ElseIf mCapteurSelected IsNot Nothing Then
            mCapteurSelected.Titre = titre
            Label_Titre_Selection.Text = titre

            ChargerListeObjectPlan()
        ElseIf mLienEcranSelected IsNot Nothing Then
            mLienEcranSelected.Titre = titre
            Label_Titre_Selection.Text = titre

            ChargerListeObjectPlan()
        End If
        ' For every kind of object, the plan is redrawn and flagged as modified after the title
        ' changes.
        Refresh_Plan()
        Plan_a_ete_modifie()


    End Sub

#End Region

End Class
