''' <summary>
''' Coordinates a set of SelviLin graphs from one toolbar: pan, zoom, grid-step and display controls
''' act on the graphs held in mLesGraphiques. Vertical moves, value and global zooms and selection
''' zoom act either on all graphs or on the one picked in CBGraph, with the scale picked in
''' CBEchelles. AjouterGraphique and RetirerTousLesGraphiques keep the list, the graph event
''' handlers and the CBGraph items in step, and each CBGraph change rebuilds CBEchelles from the
''' targeted graph's units. A graph's OnEchelleModifiee copies its X range onto the others and
''' renormalises them, and OnModeZoomChange returns the others to normal mouse mode. Multi-graph
''' actions bracket their changes with BloquerInvalidate and a closing DebloquerInvalidate loop.
''' </summary>
Public Class SelviLinControleComplet

    ''' <summary>
    ''' Parameterless delegate used to hand AjouterCBGraph and RetirerCBGraph to Me.Invoke, which
    ''' runs them on the thread that owns the control.
    ''' </summary>
    Private Delegate Sub dSubWOParams()

    ''' <summary>
    ''' Graphs in the order they were added; the graph at position k matches CBGraph item k + 1,
    ''' because item 0 is the TOUS entry and AjouterCBGraph appends one item per graph.
    ''' </summary>
    Private mLesGraphiques As New List(Of SelviLin)

    ''' <summary>
    ''' Each display property reads or writes its checkbox directly; setting a different value
    ''' raises that box's CheckedChanged handler, which applies the choice to every registered graph
    ''' (for NormalisationAuto it normalises and toggles the manual grid buttons).
    ''' </summary>
    Public Property NormalisationAuto() As Boolean
        Get
            Return CHKNormalisationAuto.Checked
        End Get
        Set(ByVal value As Boolean)
            CHKNormalisationAuto.Checked = value
        End Set
    End Property

    Public Property AfficherLegende() As Boolean
        Get
            Return CHKLegende.Checked
        End Get
        Set(ByVal value As Boolean)
            CHKLegende.Checked = value
        End Set
    End Property
    Public Property AfficherGrille() As Boolean
        Get
            Return CHKGrille.Checked
        End Get
        Set(ByVal value As Boolean)
            CHKGrille.Checked = value
        End Set
    End Property

    Public Property AfficherLignes() As Boolean
        Get
            Return CHKAffichageLignes.Checked
        End Get
        Set(ByVal value As Boolean)
            CHKAffichageLignes.Checked = value
        End Set
    End Property
    Public Property AfficherCommentaires() As Boolean
        Get
            Return CHKAffichageCommentaires.Checked
        End Get
        Set(ByVal value As Boolean)
            CHKAffichageCommentaires.Checked = value
        End Set
    End Property
    Public Property AfficherDelimitationsJours() As Boolean
        Get
            Return CHKAffichageDelimitationsJours.Checked
        End Get
        Set(ByVal value As Boolean)
            CHKAffichageDelimitationsJours.Checked = value
        End Set
    End Property
    Public Property AffichagePointsDeMesures() As Boolean
        Get
            Return CHKAffichagePointsDeMesures.Checked
        End Get
        Set(ByVal value As Boolean)
            CHKAffichagePointsDeMesures.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Drawn-point threshold: each pan and zoom passes True as first argument only when a graph
    ''' draws at most this many points, e.g. 1500 points gives True and 2500 gives False.
    ''' </summary>
    Private m_Nb_Points_Mini_Animation As Integer = 2000

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Gives CBGraph its index-0 TOUS entry before any graph exists, so AjouterCBGraph only
        ' ever appends after it.
        RetirerCBGraph()

    End Sub


    Private Sub Graphique_OnEchelleModifiee(ByVal sender As Object, ByVal e As System.EventArgs)

        If CHKNormalisationAuto.Checked Then
            Normaliser_Graphique_En_Cours()
        End If

    End Sub


    Private Sub AjouterCBGraph()

        CBGraph.BeginUpdate()

        ' The label number is the count after the graph was added, so the first graph is labelled
        ' 1 and sits at item 1, matching mLesGraphiques(0).
        CBGraph.Items.Add(My.Resources.GRAPH & " " & mLesGraphiques.Count.ToString)
        ' With one graph the box stays disabled on TOUS, which already targets that graph.
        CBGraph.Enabled = (mLesGraphiques.Count > 1)

        ' Called directly because appending an item leaves SelectedIndex unchanged and raises no
        ' event, yet going from one to several graphs changes what the TOUS entry lists in
        ' CBEchelles.
        CBGraph_SelectedIndexChanged(CBGraph, New EventArgs)

        CBGraph.EndUpdate()
    End Sub

    Private Sub RetirerCBGraph()

        CBGraph.BeginUpdate()

        ' Drops every per-graph item and puts back TOUS at index 0, selected and disabled;
        ' selecting it after Clear raises CBGraph_SelectedIndexChanged, which rebuilds CBEchelles.
        CBGraph.Items.Clear()
        CBGraph.Items.Add(My.Resources.TOUS)
        CBGraph.Enabled = False
        CBGraph.SelectedIndex = 0

        CBGraph.EndUpdate()
    End Sub

    ''' <summary>
    ''' Maps the CBEchelles selection to one of g's Y scales, or Nothing for TOUTES, for the graph's
    ''' own unit or for an index out of range. When g.Unite is set, item 1 is that unit and scales
    ''' start at item 2, otherwise they start at item 1. Example: Unite set and SelectedIndex 3
    ''' gives LesEchellesY(1); Unite Nothing and SelectedIndex 3 gives LesEchellesY(2).
    ''' </summary>
    Private Function GetEchelleYChoisie(ByVal g As SelviLin) As SelviLin.EchelleY
        Dim e As SelviLin.EchelleY = Nothing

        If CBEchelles.SelectedIndex > 0 Then
            If g.Unite IsNot Nothing Then
                If CBEchelles.SelectedIndex > 1 AndAlso CBEchelles.SelectedIndex - 2 < g.LesEchellesY.Count Then
                    e = g.LesEchellesY(CBEchelles.SelectedIndex - 2)
                End If
            Else
                If CBEchelles.SelectedIndex > 0 AndAlso CBEchelles.SelectedIndex - 1 < g.LesEchellesY.Count Then
                    e = g.LesEchellesY(CBEchelles.SelectedIndex - 1)
                End If
            End If
        End If

        Return e

    End Function


#Region "Générique"

    ''' <summary>
    ''' Normalises every registered graph, regardless of the CBGraph selection.
    ''' </summary>
    Public Sub Normaliser_Graphique_En_Cours()

        For Each g As SelviLin In mLesGraphiques
            g.NormaliserEchelle()
        Next

    End Sub

    ''' <summary>
    ''' Copies display flags from the graphs into the checkboxes; each graph overwrites the previous
    ''' one's values, so the last graph in the list decides, and with no graphs nothing changes. A
    ''' box whose value changes raises its CheckedChanged handler, which pushes that state back to
    ''' every graph.
    ''' </summary>
    Public Sub Determiner_Coche_Affichage_Selon_Graphique()

        For Each g As SelviLin In mLesGraphiques
            CHKLegende.Checked = g.Affichage_Legende
            CHKGrille.Checked = g.Affichage_Axes
            CHKAffichageLignes.Checked = g.Affichage_Lignes
            CHKAffichageCommentaires.Checked = g.Affichage_Commentaires
            CHKAffichageDelimitationsJours.Checked = g.Affichage_Delimitation_Jour
            CHKAffichagePointsDeMesures.Checked = g.Affichage_Points

        Next

    End Sub

    ''' <summary>
    ''' Registers a graph once: Nothing and graphs already listed are ignored. Its zoom-mode and
    ''' scale events are hooked before it joins the list, and CBGraph gets its entry through
    ''' Me.Invoke on the control's thread.
    ''' </summary>
    Public Sub AjouterGraphique(ByVal g As SelviLin)

        If g IsNot Nothing And mLesGraphiques.Contains(g) = False Then

            AddHandler g.OnModeZoomChange, AddressOf SelviLin_OnModeZoomChange
            AddHandler g.OnEchelleModifiee, AddressOf SelviLin_OnEchelleModifiee

            mLesGraphiques.Add(g)

            Try
                ' If Invoke throws, for example before the window handle exists, the graph stays
                ' registered without a CBGraph entry; the Load handler rebuilds those entries.
                Me.Invoke(New dSubWOParams(AddressOf AjouterCBGraph))

            Catch ex As Exception
                Console.WriteLine("LGC : AjouterGraphique : " & vbCrLf & ex.Message)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Unhooks both handlers from each graph before clearing the list, so removed graphs no longer
    ''' reach this control's handlers, then resets CBGraph to the single TOUS entry.
    ''' </summary>
    Public Sub RetirerTousLesGraphiques()

        For Each g As SelviLin In mLesGraphiques
            RemoveHandler g.OnModeZoomChange, AddressOf SelviLin_OnModeZoomChange
            RemoveHandler g.OnEchelleModifiee, AddressOf SelviLin_OnEchelleModifiee
        Next

        mLesGraphiques.Clear()

        Try
            Me.Invoke(New dSubWOParams(AddressOf RetirerCBGraph))

        Catch ex As Exception
            Console.WriteLine("LGC : RetirerTousLesGraphiques : " & vbCrLf & ex.Message)
        End Try

    End Sub

#End Region

#Region "Déplacements"

    ''' <summary>
    ''' Moves the Y view up by 10 on the graphs chosen by CBGraph, using the scale chosen in
    ''' CBEchelles.
    ''' </summary>
    Private Sub BTNDeplHaut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplHaut.Click

        Dim i As Integer = 0

        For Each g As SelviLin In mLesGraphiques

            ' TOUS, or no selection, targets every graph; otherwise only position SelectedIndex -
            ' 1 matches, e.g. SelectedIndex 2 matches i = 1, the second graph.
            If CBGraph.SelectedIndex <= 0 OrElse i = CBGraph.SelectedIndex - 1 Then
                ' Redraws are held off while the view moves; the loop after this one calls
                ' DebloquerInvalidate on every graph, whether or not it was selected.
                g.BloquerInvalidate()

                ' tout_y is True when CBEchelles is on TOUTES or has no selection; otherwise ech
                ' names the single scale, or is Nothing for the graph's own unit.
                Dim tout_y As Boolean = (CBEchelles.SelectedIndex <= 0)

                Dim ech As SelviLin.EchelleY = GetEchelleYChoisie(g)

                g.Deplacer_Vue_Vers_Le_Haut((g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation), 10, ech, tout_y)
                g.DebloquerInvalidate()
            End If

            i += 1

        Next

        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next

    End Sub

    ''' <summary>
    ''' Same filter and scale choice as the upward move, shifting the Y view down by 10; affected
    ''' graphs stay blocked until the final loop.
    ''' </summary>
    Private Sub BTNDeplBas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplBas.Click

        Dim i As Integer = 0

        For Each g As SelviLin In mLesGraphiques

            If CBGraph.SelectedIndex <= 0 OrElse i = CBGraph.SelectedIndex - 1 Then
                g.BloquerInvalidate()

                Dim tout_y As Boolean = (CBEchelles.SelectedIndex <= 0)

                Dim ech As SelviLin.EchelleY = GetEchelleYChoisie(g)

                g.Deplacer_Vue_Vers_Le_Bas((g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation), 10, ech, tout_y)
            End If

            i += 1

        Next

        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next

    End Sub

    ''' <summary>
    ''' Horizontal moves ignore CBGraph and CBEchelles and shift every graph by 10, without the
    ''' BloquerInvalidate bracket the vertical moves use.
    ''' </summary>
    Private Sub BTNDeplGauche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplGauche.Click

        For Each g As SelviLin In mLesGraphiques
            g.Deplacer_La_Vue_Vers_La_Gauche((g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation), 10)
        Next

    End Sub

    ''' <summary>
    ''' Mirror of the left move, applied to every graph.
    ''' </summary>
    Private Sub BTNDeplDroite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplDroite.Click

        For Each g As SelviLin In mLesGraphiques
            g.Deplacer_La_Vue_Vers_La_Droite((g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation), 10)
        Next
    End Sub

#End Region

#Region "Zooms"

    ''' <summary>
    ''' Calls DeZoom_Valeurs with 2 on the selected graph or graphs, then normalises every graph
    ''' when auto-normalisation is checked; normalisation runs before the DebloquerInvalidate loop,
    ''' so it falls inside the blocked span.
    ''' </summary>
    Private Sub BTNZoomValeursMoins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomValeursMoins.Click

        Dim i As Integer = 0

        For Each g As SelviLin In mLesGraphiques

            If CBGraph.SelectedIndex <= 0 OrElse i = CBGraph.SelectedIndex - 1 Then
                g.BloquerInvalidate()

                Dim tout_y As Boolean = (CBEchelles.SelectedIndex <= 0)

                Dim ech As SelviLin.EchelleY = GetEchelleYChoisie(g)

                g.DeZoom_Valeurs((g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation), 2, ech, tout_y)

            End If

            i += 1

        Next

        If CHKNormalisationAuto.Checked Then
            Normaliser_Graphique_En_Cours()
        End If

        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next


    End Sub

    ''' <summary>
    ''' Counterpart calling Zoom_Valeurs with 4; the same graph filter, scale choice and
    ''' normalisation order apply.
    ''' </summary>
    Private Sub BTNZoomValeursPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomValeursPlus.Click


        Dim i As Integer = 0

        For Each g As SelviLin In mLesGraphiques

            If CBGraph.SelectedIndex <= 0 OrElse i = CBGraph.SelectedIndex - 1 Then
                g.BloquerInvalidate()

                Dim tout_y As Boolean = (CBEchelles.SelectedIndex <= 0)

                Dim ech As SelviLin.EchelleY = GetEchelleYChoisie(g)

                g.Zoom_Valeurs((g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation), 4, ech, tout_y)
            End If

            i += 1

        Next

        If CHKNormalisationAuto.Checked Then
            Normaliser_Graphique_En_Cours()
        End If

        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    ''' <summary>
    ''' Date zooms act on every graph, as the horizontal moves do, with 2 here and 4 in the zoom-in
    ''' handler, followed by the optional normalisation and no BloquerInvalidate bracket.
    ''' </summary>
    Private Sub BTNZoomDateHeureMoins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomDateHeureMoins.Click

        For Each g As SelviLin In mLesGraphiques
            g.DeZoom_DateHeure((g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation), 2)
        Next

        If CHKNormalisationAuto.Checked Then
            Normaliser_Graphique_En_Cours()
        End If

    End Sub

    Private Sub BTNZoomDateHeurePlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomDateHeurePlus.Click

        For Each g As SelviLin In mLesGraphiques
            g.Zoom_DateHeure((g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation), 4)
        Next

        If CHKNormalisationAuto.Checked Then
            Normaliser_Graphique_En_Cours()
        End If

    End Sub

    ''' <summary>
    ''' Combined zoom through DeZoom with 2, filtered by CBGraph and given the CBEchelles scale like
    ''' the value zooms.
    ''' </summary>
    Private Sub BTNZoomGlobalMoins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomGlobalMoins.Click

        Dim i As Integer = 0

        For Each g As SelviLin In mLesGraphiques

            If CBGraph.SelectedIndex <= 0 OrElse i = CBGraph.SelectedIndex - 1 Then
                g.BloquerInvalidate()

                Dim tout_y As Boolean = (CBEchelles.SelectedIndex <= 0)

                Dim ech As SelviLin.EchelleY = GetEchelleYChoisie(g)

                g.DeZoom((g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation), 2, ech, tout_y)
            End If

            i += 1

        Next

        If CHKNormalisationAuto.Checked Then
            Normaliser_Graphique_En_Cours()
        End If

        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next

    End Sub

    ''' <summary>
    ''' Combined zoom with 4; the local Tout_y has the same CBEchelles meaning as tout_y elsewhere.
    ''' </summary>
    Private Sub BTNZoomGlobalPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomGlobalPlus.Click

        Dim i As Integer = 0

        For Each g As SelviLin In mLesGraphiques

            If CBGraph.SelectedIndex <= 0 OrElse i = CBGraph.SelectedIndex - 1 Then
                g.BloquerInvalidate()

                Dim Tout_y As Boolean = (CBEchelles.SelectedIndex <= 0)

                Dim ech As SelviLin.EchelleY = GetEchelleYChoisie(g)

                g.Zoom((g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation), 4, ech, Tout_y)

            End If

            i += 1

        Next

        If CHKNormalisationAuto.Checked Then
            Normaliser_Graphique_En_Cours()
        End If

        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next

    End Sub

    ''' <summary>
    ''' Puts each graph picked by the CBGraph filter into selection zoom for the CBEchelles scale,
    ''' or Nothing for all scales.
    ''' </summary>
    Private Sub BTNZoomSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomSelection.Click

        Dim i As Integer = 0

        For Each g As SelviLin In mLesGraphiques
            If CBGraph.SelectedIndex <= 0 OrElse i = CBGraph.SelectedIndex - 1 Then

                Dim tout_y As Boolean = (CBEchelles.SelectedIndex <= 0)

                Dim ech As SelviLin.EchelleY = GetEchelleYChoisie(g)

                g.Mode_Zoom_Selection(ech)
            End If

            i += 1

        Next

    End Sub

    ''' <summary>
    ''' Date selection zoom is started on every graph, regardless of CBGraph.
    ''' </summary>
    Private Sub BtnZoomSelectionDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnZoomSelectionDate.Click

        For Each g As SelviLin In mLesGraphiques
            g.Mode_Zoom_Selection_Date()
        Next

    End Sub

#End Region

#Region "Grille"

    ''' <summary>
    ''' Doubles each graph's Y grid step and repaints; reachable only while auto-normalisation is
    ''' off, because CHKNormalisationAuto_CheckStateChanged disables the manual grid buttons.
    ''' </summary>
    Private Sub BTNGrilleValeursMoins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNGrilleValeursMoins.Click

        For Each g As SelviLin In mLesGraphiques
            g.Pas_Y *= 2
            g.Invalidate()
        Next

    End Sub

    ''' <summary>
    ''' Halves each graph's Y grid step and repaints.
    ''' </summary>
    Private Sub BTNGrilleValeursPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNGrilleValeursPlus.Click

        For Each g As SelviLin In mLesGraphiques
            g.Pas_Y /= 2
            g.Invalidate()
        Next

    End Sub

    ''' <summary>
    ''' Doubles each graph's X grid step and repaints.
    ''' </summary>
    Private Sub BTNGrilleDatesHeuresMoins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNGrilleDatesHeuresMoins.Click

        For Each g As SelviLin In mLesGraphiques
            g.Pas_X *= 2
            g.Invalidate()
        Next
    End Sub

    Private Sub BTNGrilleDateHeuresPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNGrilleDateHeuresPlus.Click

        For Each g As SelviLin In mLesGraphiques
            ' The halved X step is rounded back to an integer with Math.Round's default to-even
            ' rule: 5 gives 2, 3 gives 2, and 1 gives 0.
            g.Pas_X = CInt(Math.Round(g.Pas_X / 2, 0))
            g.Invalidate()
        Next

    End Sub

    ''' <summary>
    ''' Doubles both grid steps on every graph.
    ''' </summary>
    Private Sub BTNGrilleGlobalMoins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNGrilleGlobalMoins.Click

        For Each g As SelviLin In mLesGraphiques
            g.Pas_Y *= 2
            g.Pas_X *= 2
            g.Invalidate()
        Next

    End Sub

    ''' <summary>
    ''' Halves both steps, with the same integer rounding on Pas_X as the X-only handler.
    ''' </summary>
    Private Sub BTNGrilleGlobalPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNGrilleGlobalPlus.Click

        For Each g As SelviLin In mLesGraphiques
            g.Pas_Y /= 2
            g.Pas_X = CInt(Math.Round(g.Pas_X / 2, 0))
            g.Invalidate()
        Next

    End Sub

    ''' <summary>
    ''' Manual normalisation of all graphs, available whatever the auto setting.
    ''' </summary>
    Private Sub BTNGrilleNormaliser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNGrilleNormaliser.Click
        Normaliser_Graphique_En_Cours()
    End Sub

    ''' <summary>
    ''' Manual grid-step buttons are enabled only while auto-normalisation is off; the normaliser
    ''' button stays available in both states.
    ''' </summary>
    Private Sub CHKNormalisationAuto_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKNormalisationAuto.CheckStateChanged

        If CHKNormalisationAuto.Checked Then
            BTNGrilleDateHeuresPlus.Enabled = False
            BTNGrilleDatesHeuresMoins.Enabled = False
            BTNGrilleValeursPlus.Enabled = False
            BTNGrilleValeursMoins.Enabled = False
            BTNGrilleGlobalPlus.Enabled = False
            BTNGrilleGlobalMoins.Enabled = False
        Else
            BTNGrilleDateHeuresPlus.Enabled = True
            BTNGrilleDatesHeuresMoins.Enabled = True
            BTNGrilleValeursPlus.Enabled = True
            BTNGrilleValeursMoins.Enabled = True
            BTNGrilleGlobalPlus.Enabled = True
            BTNGrilleGlobalMoins.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Turning auto-normalisation on normalises all graphs at once; turning it off leaves the
    ''' current scales as they are.
    ''' </summary>
    Private Sub CHKNormalisationAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKNormalisationAuto.CheckedChanged

        If CHKNormalisationAuto.Checked Then
            Normaliser_Graphique_En_Cours()
        End If

    End Sub

#End Region

#Region "Affichage"

    ''' <summary>
    ''' Each display checkbox pushes its state to every graph, ignoring CBGraph; AjouterGraphique
    ''' does not align a newly added graph with the boxes.
    ''' </summary>
    Private Sub CHKLegende_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKLegende.CheckedChanged
        For Each g As SelviLin In mLesGraphiques
            If CHKLegende.Checked Then
                g.Afficher_Legende()
            Else
                g.Masquer_Legende()
            End If
        Next
    End Sub

    Private Sub CHKGrille_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKGrille.CheckedChanged

        For Each g As SelviLin In mLesGraphiques
            If CHKGrille.Checked Then
                g.Afficher_Grille()
            Else
                g.Masquer_Grille()
            End If
        Next

    End Sub

    Private Sub CHKAffichageLignes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKAffichageLignes.CheckedChanged

        For Each g As SelviLin In mLesGraphiques
            If CHKAffichageLignes.Checked Then
                g.Afficher_Lignes()
            Else
                g.Masquer_Lignes()
            End If
        Next

    End Sub

    Private Sub CHKAffichageCommentaires_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKAffichageCommentaires.CheckedChanged

        For Each g As SelviLin In mLesGraphiques
            If CHKAffichageCommentaires.Checked Then
                g.Afficher_Commentaires()
            Else
                g.Masquer_Commentaires()
            End If
        Next
    End Sub

    Private Sub CHKAffichageDelimitationsJours_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKAffichageDelimitationsJours.CheckedChanged

        For Each g As SelviLin In mLesGraphiques
            If CHKAffichageDelimitationsJours.Checked Then
                g.Afficher_Delimitations_Jours()
            Else
                g.Masquer_Delimitations_Jours()
            End If
        Next
    End Sub

    Private Sub CHKAffichagePointsDeMesures_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKAffichagePointsDeMesures.CheckedChanged
        For Each g As SelviLin In mLesGraphiques
            If CHKAffichagePointsDeMesures.Checked Then
                g.Afficher_Points_De_Mesures()
            Else
                g.Masquer_Points_De_Mesures()
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the registration on load, so graphs added before the window handle existed, whose
    ''' Invoke failed, now get their CBGraph entries.
    ''' </summary>
    Private Sub SelviLinControleComplet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' Copy taken first because RetirerTousLesGraphiques clears mLesGraphiques, and adding
            ' to a list while iterating it throws.
            Dim lst_Graphiques As New List(Of SelviLin)(mLesGraphiques)

            RetirerTousLesGraphiques()

            For Each g As SelviLin In lst_Graphiques
                ' Each re-add hooks the handlers again and appends a CBGraph entry numbered 1, 2,
                ' ... in the original order.
                AjouterGraphique(g)
            Next

        Catch ex As Exception
            Console.WriteLine("LGC : SelviLinControleComplet_Load : " & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds CBEchelles so its item layout matches what GetEchelleYChoisie expects for the graph
    ''' or graphs targeted by CBGraph.
    ''' </summary>
    Private Sub CBGraph_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBGraph.SelectedIndexChanged

        CBEchelles.BeginUpdate()

        CBEchelles.Items.Clear()

        If CBGraph.SelectedIndex <= 0 Then

            ' On TOUS, scales are listed only when exactly one graph exists; with zero or several
            ' graphs the box shows only TOUTES, disabled, so actions use all scales.
            If mLesGraphiques.Count = 1 Then

                CBEchelles.Enabled = True

                Dim g As SelviLin = mLesGraphiques(0)

                If g.Unite IsNot Nothing Then
                    CBEchelles.Items.Add(My.Resources.TOUTES)
                    CBEchelles.Items.Add(g.Unite)
                Else
                    ' A graph with no unit and no scales offers only AUCUNE, disabled; the scale
                    ' loop below then adds nothing.
                    If g.LesEchellesY.Count <= 0 Then
                        CBEchelles.Items.Add(My.Resources.AUCUNE)
                        CBEchelles.Enabled = False
                    Else
                        CBEchelles.Items.Add(My.Resources.TOUTES)
                    End If
                End If

                ' Example: Unite set and two scales gives TOUTES, the unit, scale 0, scale 1, so
                ' index 3 selects LesEchellesY(1).
                For Each ech As SelviLin.EchelleY In mLesGraphiques(0).LesEchellesY
                    CBEchelles.Items.Add(ech.Unite)
                Next

            Else

                CBEchelles.Items.Add(My.Resources.TOUTES)
                CBEchelles.Enabled = False
            End If

            CBEchelles.SelectedIndex = 0

        Else

            ' Item k maps to mLesGraphiques(k - 1); an index past the list leaves CBEchelles empty
            ' after the Clear above.
            If CBGraph.SelectedIndex - 1 < mLesGraphiques.Count Then

                Dim g As SelviLin = mLesGraphiques(CBGraph.SelectedIndex - 1)

                If g IsNot Nothing Then

                    ' Without scales the box shows only the graph's unit or AUCUNE and is
                    ' disabled, so GetEchelleYChoisie sees index 0 and returns Nothing.
                    If g.LesEchellesY.Count <= 0 Then

                        CBEchelles.Items.Clear()

                        If g.Unite IsNot Nothing Then
                            CBEchelles.Items.Add(g.Unite)
                        Else
                            CBEchelles.Items.Add(My.Resources.AUCUNE)
                        End If
                        CBEchelles.SelectedIndex = 0
                        CBEchelles.Enabled = False

                    Else

                        CBEchelles.Items.Clear()

                        CBEchelles.Items.Add(My.Resources.TOUTES)

                        If g.Unite IsNot Nothing Then
                            CBEchelles.Items.Add(g.Unite)
                        End If

                        For Each ech As SelviLin.EchelleY In g.LesEchellesY
                            CBEchelles.Items.Add(ech.Unite)
                        Next
                        CBEchelles.SelectedIndex = 0

                        CBEchelles.Enabled = True

                    End If
                Else
                    CBEchelles.Items.Clear()
                    CBEchelles.Enabled = False
                End If

            End If

        End If

        CBEchelles.EndUpdate()
    End Sub

    ''' <summary>
    ''' When a graph goes back to normal mouse mode, every other graph is put in normal mode too;
    ''' other mode changes are not propagated.
    ''' </summary>
    Private Sub SelviLin_OnModeZoomChange(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is SelviLin Then
            Dim g As SelviLin = CType(sender, SelviLin)

            If g.Mode_Souris = SelviLin.e_Mode_Souris.Normal Then
                For Each g0 As SelviLin In mLesGraphiques
                    If g0.Equals(g) = False Then
                        g0.Mode_Normal()
                    End If
                Next

            End If

        End If
    End Sub

    ''' <summary>
    ''' Keeps X ranges aligned: the graph that raised the event is the reference, and each other
    ''' graph receives its X_Min and X_Max while its redraws are blocked.
    ''' </summary>
    Private Sub SelviLin_OnEchelleModifiee(ByVal sender As Object, ByVal e As SelviLin.EchelleModifieeEventArgs)

        If TypeOf sender Is SelviLin Then
            Dim recepteur As SelviLin = CType(sender, SelviLin)

            For Each g0 As SelviLin In mLesGraphiques
                If g0.Equals(recepteur) = False Then

                    g0.BloquerInvalidate()


                    ' The handler is detached around Definir_Echelle_X so that any scale event g0
                    ' raises there does not re-enter this method and bounce ranges between graphs.
                    RemoveHandler g0.OnEchelleModifiee, AddressOf SelviLin_OnEchelleModifiee

                    g0.Definir_Echelle_X(recepteur.X_Min, recepteur.X_Max, True)

                    AddHandler g0.OnEchelleModifiee, AddressOf SelviLin_OnEchelleModifiee
                End If

                ' Every graph, the sender included, is then normalised on the axis named by
                ' e.Echelle: X for Date_X, Y for Valeur_Y, both otherwise.
                Select Case e.Echelle
                    Case SelviLin.EchelleModifieeEventArgs.eEchelle.Date_X
                        g0.NormaliserEchelleX()
                    Case SelviLin.EchelleModifieeEventArgs.eEchelle.Valeur_Y
                        g0.NormaliserEchelleY()
                    Case Else
                        g0.NormaliserEchelle()
                End Select

            Next

            ' Only the graphs blocked above are unblocked; the sender was never blocked.
            For Each g0 As SelviLin In mLesGraphiques
                If g0.Equals(recepteur) = False Then
                    g0.DebloquerInvalidate()
                End If
            Next


        End If

    End Sub

End Class
