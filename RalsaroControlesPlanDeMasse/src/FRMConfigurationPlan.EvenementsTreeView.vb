' Binds the configuration form to a plan and lets the user pick, style and delete the plan's
' objects through a tree, then edit the selected screen's title and colours. Every tree selection
' goes through New_item_selected, and nodes without a Tag act as group nodes that can only be
' expanded or collapsed. The expand and collapse handlers keep mSaveNodesOpen up to date unless
' mFeedlistObject is set. The screen property controls send their values to the Modifier_*
' methods, and the colour alpha always comes from the matching track bar.
Imports Ralsaro.Conversion.Conversion
Imports Ralsaro.Sys
Imports ImageMagick

Partial Public Class FRMConfigurationPlan
    Inherits System.Windows.Forms.Form

#Region "Variables"
    ''' <summary>
    ''' Nodes the user has expanded, in the order they were opened. Each expand appends the node and
    ''' each collapse removes its first matching entry.
    ''' </summary>
    Private mSaveNodesOpen As List(Of TreeNode) = New List(Of TreeNode)
    Private mInitialisation As Boolean = False
    ''' <summary>
    ''' While set, expand and collapse events leave mSaveNodesOpen unchanged.
    ''' </summary>
    Private mFeedlistObject As Boolean = False

#End Region


    ''' <summary>
    ''' obj, when given, is selected directly; otherwise the plan's current screen is selected when
    ''' there is one.
    ''' </summary>
    Public Sub New(ByVal lePlan As LidePlan2, Optional ByRef obj As Object = Nothing)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        mLidePlan = lePlan

        ' Saving starts enabled only if the plan already carries modifications.
        Me.Btn_Enregistrer.Enabled = mLidePlan.PlanModifie

        ChargerListeObjectPlan()

        Me.ChargerListeDesEcrans()

        If obj IsNot Nothing Then
            Me.New_item_selected(obj)
        Else
            ' EcranEnCours of -1 means no current screen. If no screen's NumEcran matches, nothing
            ' is selected and Set_Champ_A_Afficher is not called either.
            If Not mLidePlan Is Nothing AndAlso mLidePlan.EcranEnCours > -1 AndAlso mLidePlan.LesPMEcrans.Count > 0 Then
                For Each PMEcran In mLidePlan.LesPMEcrans
                    If PMEcran.NumEcran = mLidePlan.EcranEnCours Then
                        Me.New_item_selected(PMEcran)
                        Exit For
                    End If
                Next
            Else
                Me.Set_Champ_A_Afficher()
            End If
        End If


    End Sub

#Region "Event_Treeview"

    ' Sélection d'un objet dans le treeview
    Private Sub TV_ListObject_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TV_ListObject.AfterSelect
        Try
            If Not e.Node.Tag Is Nothing Then
                Me.New_item_selected(e.Node.Tag)
            End If

        Catch
        End Try
    End Sub

    Private Sub TV_ListObject_BeforeSelect(sender As Object, e As TreeViewCancelEventArgs) Handles TV_ListObject.BeforeSelect
        Try
            ' Cancelling selection of an untagged node keeps the previous object selected, so
            ' AfterSelect only ever sees nodes with a Tag.
            If e.Node.Tag Is Nothing Then
                e.Cancel = True
            End If
        Catch
        End Try
    End Sub

    Private Sub TV_ListObject_On_Expand(sender As Object, e As TreeViewEventArgs) Handles TV_ListObject.AfterExpand
        Try
            If Not mFeedlistObject Then mSaveNodesOpen.Add(e.Node)
        Catch
        End Try
    End Sub

    Private Sub TV_ListObject_On_Collapse(sender As Object, e As TreeViewEventArgs) Handles TV_ListObject.AfterCollapse
        Try
            If Not mFeedlistObject Then
                ' The search matches with Equals and removes only the first copy, so a node
                ' recorded twice keeps one entry.
                For i = 0 To mSaveNodesOpen.Count - 1
                    If mSaveNodesOpen(i).Equals(e.Node) Then
                        mSaveNodesOpen.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If
        Catch
        End Try
    End Sub

    ' click on treeview
    Private Sub TV_ListOject_On_Click(ByVal Sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TV_ListObject.NodeMouseClick
        Try
            Select Case e.Button
                Case MouseButtons.Left
                    If e.Node.Tag Is Nothing Then
                        ' Clicks on the plus/minus glyph are left to the TreeView itself. Toggling
                        ' here as well would undo its expand or collapse.
                        If TV_ListObject.HitTest(e.Location).Location <> TreeViewHitTestLocations.PlusMinus Then
                            If e.Node.IsExpanded Then
                                e.Node.Collapse()

                                ' The group's first child shows what the group holds. If it holds
                                ' the same kind of object as the current poste, capteur or screen
                                ' link, the selection may have been inside the collapsed group.
                                ' Example: collapsing a group of PMPoste2 while mPosteSelected is
                                ' set moves the selection to the tagged parent, or else to the
                                ' first tagged root node.
                                If e.Node.Nodes.Count > 0 AndAlso ((Not mPosteSelected Is Nothing AndAlso TypeOf (e.Node.Nodes(0).Tag) Is PMPoste2) OrElse (Not mCapteurSelected Is Nothing AndAlso TypeOf (e.Node.Nodes(0).Tag) Is PMCapteur2) OrElse (Not mLienEcranSelected Is Nothing AndAlso TypeOf (e.Node.Nodes(0).Tag) Is lienEcran)) Then
                                    If Not e.Node.Parent Is Nothing AndAlso Not e.Node.Parent.Tag Is Nothing Then
                                        Me.TV_ListObject.SelectedNode = e.Node.Parent
                                    Else
                                        For Each node As TreeNode In Me.TV_ListObject.Nodes
                                            If Not node.Tag Is Nothing Then
                                                Me.TV_ListObject.SelectedNode = node
                                                Exit For
                                            End If
                                        Next

                                    End If
                                End If

                            Else
                                e.Node.Expand()
                            End If
                        End If
                    End If
                Case MouseButtons.Right
                    If Not e.Node.Tag Is Nothing Then

                        ' Selecting the node first raises AfterSelect, so the clicked object
                        ' becomes the current item before any menu action runs.
                        Me.TV_ListObject.SelectedNode = e.Node

                        Dim item As ToolStripItem

                        Dim copyitem As New ContextMenuStrip
                        ' Disposal is posted with BeginInvoke so that it runs only after the
                        ' Closed event has returned.
                        AddHandler copyitem.Closed, Sub() Me.BeginInvoke(New MethodInvoker(Sub() copyitem.Dispose()))
                        copyitem.ShowImageMargin = True

                        ' The disabled first entry works as a title showing the node's text.
                        item = copyitem.Items.Add(e.Node.Text)
                        item.Enabled = False
                        copyitem.Items.Add("-")


                        If TypeOf (Sender) Is Control Then
                            copyitem.Show(CType(Sender, Control), e.Location)
                        End If


                        item = copyitem.Items.Add(My.Resources.COPIER_STYLE, My.Resources.copier, Sub() Me.Copier_Object())
                        item = copyitem.Items.Add(My.Resources.COLLER_STYLE, My.Resources.coller, Sub() Me.Coller_Object())

                        ' Only the paste item is affected. Paste is disabled unless a style has
                        ' been copied from an object of exactly the same runtime type as the
                        ' clicked node's object.
                        If mStyleCopie Is Nothing OrElse e.Node.Tag.GetType IsNot mStyleCopie.GetType Then item.Enabled = False


                        item = copyitem.Items.Add("-")


                        item = copyitem.Items.Add(My.Resources.SUPPRIMER, My.Resources.delete, Sub() Me.Supprimer_object())

                    End If
            End Select

        Catch
        End Try
    End Sub

#End Region


#Region "Event control propriete ecran"

    Private Sub TextBox_Titre_Nom_Ecran_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Titre_Nom_Ecran.TextChanged
        Try
            ' Skips title edits raised while mInitialisation is true.
            If Not mInitialisation AndAlso TypeOf (sender) Is TextBox Then
                Me.Modifier_Titre(CType(sender, TextBox).Text)
            End If
        Catch

        End Try

    End Sub

    Private Sub Btn_Config_Couleur_Bord_Ecran_Click(sender As Object, e As EventArgs) Handles Btn_Config_Couleur_Bord_Ecran.Click
        Try
            Dim dialogueCouleur As New ColorDialog()

            If dialogueCouleur.ShowDialog() = DialogResult.OK Then
                ' The dialog's RGB is combined with the track bar's alpha. Example: with the bar
                ' at 128 and pure red chosen, the colour is ARGB(128, 255, 0, 0).
                Dim newcolor As Color = Color.FromArgb(TrackBar_Config_Couleur_Bord_Ecran.Value, dialogueCouleur.Color)
                Me.Set_Champ_Couleur(newcolor, PictureBox_Config_Couleur_Bord_Ecran, TrackBar_Config_Couleur_Bord_Ecran, Label_Config_Couleur_Bord_Alpha_Ecran)
                Me.Modifier_CouleurBord(newcolor, True)

            End If
        Catch

        End Try

    End Sub

    Private Sub TrackBar_Config_Couleur_Bord_Ecran_Scroll(sender As Object, e As EventArgs) Handles TrackBar_Config_Couleur_Bord_Ecran.Scroll
        Try
            If TypeOf (sender) Is TrackBar Then
                ' The RGB comes from the preview box's BackColor and only the alpha comes from the
                ' bar.
                Dim Couleur As Color = Color.FromArgb(CType(sender, TrackBar).Value, Me.PictureBox_Config_Couleur_Bord_Ecran.BackColor)
                Me.Set_Champ_Couleur(Couleur, PictureBox_Config_Couleur_Bord_Ecran, TrackBar_Config_Couleur_Bord_Ecran, Label_Config_Couleur_Bord_Alpha_Ecran)
                ' While the bar is dragged, each step is applied with False. The
                ' MouseCaptureChanged handler applies the final value again with True.
                Me.Modifier_CouleurBord(Couleur, False)

            End If
        Catch
        End Try
    End Sub

    Private Sub TrackBar_Config_Couleur_Bord_Ecran_MouseCaptureChanged(sender As Object, e As EventArgs) Handles TrackBar_Config_Couleur_Bord_Ecran.MouseCaptureChanged
        Try
            If TypeOf (sender) Is TrackBar Then
                ' Rebuilds the same colour as the Scroll handler, so the value where the drag
                ' stops is what gets passed with True.
                Dim Couleur As Color = Color.FromArgb(CType(sender, TrackBar).Value, Me.PictureBox_Config_Couleur_Bord_Ecran.BackColor)
                Me.Set_Champ_Couleur(Couleur, PictureBox_Config_Couleur_Bord_Ecran, TrackBar_Config_Couleur_Bord_Ecran, Label_Config_Couleur_Bord_Alpha_Ecran)
                Me.Modifier_CouleurBord(Couleur, True)

            End If
        Catch
        End Try
    End Sub

    Private Sub Btn_Config_Couleur_Fond_Ecran_Click(sender As Object, e As EventArgs) Handles Btn_Config_Couleur_Fond_Ecran.Click
        Try
            Dim dialogueCouleur As New ColorDialog()

            If dialogueCouleur.ShowDialog() = DialogResult.OK Then
                ' Works as the border colour button does: the chosen RGB takes the background
                ' track bar's alpha before the preview and the screen are updated.
                Dim newcolor As Color = Color.FromArgb(TrackBar_Config_Couleur_Fond_Ecran.Value, dialogueCouleur.Color)
                Me.Set_Champ_Couleur(newcolor, PictureBox_Config_Couleur_Fond_Ecran, TrackBar_Config_Couleur_Fond_Ecran, Label_Config_Couleur_Fond_Alpha_Ecran)
                Me.Modifier_CouleurFond(newcolor, True)

            End If
        Catch

        End Try
    End Sub

#End Region

End Class
