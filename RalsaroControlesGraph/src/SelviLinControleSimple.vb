' Lets one panel pan and zoom several SelviLin charts together. AjouterGraphique registers a
' chart: it subscribes to the chart's zoom-mode and scale-change events and adds a numbered entry
' to CBGraph. RetirerTousLesGraphiques undoes all of this. CBGraph picks either all charts (index
' 0) or one chart, and CBEchelles picks a Y scale; GetEchelleYChoisie turns that choice into an
' EchelleY for each chart. The button handlers wrap chart operations between BloquerInvalidate and
' DebloquerInvalidate, and a time-range change on any chart is copied to the others by
' SelviLin_OnEchelleModifiee.
Imports Ralsaro.Controles.Graph.SelviLin

Public Class SelviLinControleSimple

    ''' <summary>
    ''' Order matters: the chart at position n here is the one shown at CBGraph index n + 1.
    ''' </summary>
    Private mLesGraphiques As New List(Of SelviLin)
    ''' <summary>
    ''' The animation flag is True only when a chart draws at most this many points; 1500 points
    ''' animates, 2500 does not.
    ''' </summary>
    Private m_Nb_Points_Mini_Animation As Integer = 2000

#Region "Constructeur"
    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        RetirerCBGraph()
        ' Centres the checkbox in its parent; with a parent 200 wide and a checkbox 80 wide, Left
        ' becomes 60.
        CBZoomValeurs.Left = CInt(Math.Round((CBZoomValeurs.Parent.ClientSize.Width - CBZoomValeurs.Width) / 2, 0))
    End Sub
#End Region

#Region "Fonctions et méthodes publiques"
    Public Sub AjouterGraphique(ByVal g As SelviLin)
        ' Nothing and charts already in the list are ignored, so a chart is never subscribed
        ' twice.
        If Not g Is Nothing And Not mLesGraphiques.Contains(g) Then
            AddHandler g.OnModeZoomChange, New OnModeZoomChangeEventHandler(AddressOf SelviLin_OnModeZoomChange)
            AddHandler g.OnEchelleModifiee, New OnEchelleModifieeEventHandler(AddressOf SelviLin_OnEchelleModifiee)
            mLesGraphiques.Add(g)
            Try
                ' Invoke runs the combo update on the UI thread. If it fails, for example before
                ' the control has a handle, the chart stays registered without a combo entry; the
                ' Load handler later rebuilds the entries.
                Me.Invoke(New dSubWOParams(AddressOf AjouterCBGraph))
            Catch ex As Exception
                Console.WriteLine("LGC : AjouterGraphique : " & vbCrLf & ex.Message)
            End Try
        End If
    End Sub

    Public Sub RetirerTousLesGraphiques()
        ' RemoveHandler with a new delegate still detaches, because delegates compare equal when
        ' they have the same target and method.
        For Each g As SelviLin In mLesGraphiques
            RemoveHandler g.OnModeZoomChange, New OnModeZoomChangeEventHandler(AddressOf SelviLin_OnModeZoomChange)
            RemoveHandler g.OnEchelleModifiee, New OnEchelleModifieeEventHandler(AddressOf SelviLin_OnEchelleModifiee)
        Next
        mLesGraphiques.Clear()
        Try
            Me.Invoke(New dSubWOParams(AddressOf RetirerCBGraph))
        Catch ex As Exception
            Console.WriteLine("LGS : RetirerTousLesGraphiques : " & vbCrLf & ex.Message)
        End Try
    End Sub
#End Region

#Region "Méthodes Privées"
    Private Sub Normaliser_Graphique_En_Cours()
        For Each g As SelviLin In mLesGraphiques
            g.NormaliserEchelle()
        Next
    End Sub

    Private Delegate Sub dTraiterCBEchelles(ByVal g As SelviLin)
    ''' <summary>
    ''' Index 0 is "all", index 1 is the chart's own unit and later entries are LesEchellesY in
    ''' order, so the +2 offset in GetEchelleYChoisie applies. Without extra Y scales, only the unit
    ''' is listed and the combo is disabled.
    ''' </summary>
    Private Sub TraiterCBEchelles(ByVal g As SelviLin)
        CBEchelles.BeginUpdate()
        If Not g Is Nothing Then
            If g.LesEchellesY.Count <= 0 Then
                CBEchelles.Items.Clear()
                CBEchelles.Items.Add(g.Unite)
                CBEchelles.SelectedIndex = 0
                CBEchelles.Enabled = False
            Else
                CBEchelles.Items.Clear()
                CBEchelles.Items.Add(My.Resources.TOUTES)
                CBEchelles.Items.Add(g.Unite)
                For Each ey As EchelleY In g.LesEchellesY
                    CBEchelles.Items.Add(ey.Unite)
                Next
                CBEchelles.SelectedIndex = 0
                CBEchelles.Enabled = True
            End If
        Else
            CBEchelles.Items.Clear()
            CBEchelles.Enabled = False
        End If
        CBEchelles.EndUpdate()
    End Sub

    Private Delegate Sub dSubWOParams()
    Private Sub AjouterCBGraph()
        CBGraph.BeginUpdate()
        ' The label uses the count after the add, so the third chart becomes the GRAPH resource
        ' followed by " 3". The combo is enabled only once there are two charts.
        CBGraph.Items.Add(My.Resources.GRAPH & " " & mLesGraphiques.Count.ToString)
        CBGraph.Enabled = mLesGraphiques.Count > 1
        ' Adding an item does not change the selection, so the handler is called directly to
        ' refresh CBEchelles.
        CBGraph_SelectedIndexChanged(CBGraph, New EventArgs)
        CBGraph.EndUpdate()
    End Sub

    ''' <summary>
    ''' Leaves a single "all" entry selected at index 0, which every handler reads as "apply to all
    ''' charts".
    ''' </summary>
    Private Sub RetirerCBGraph()
        CBGraph.BeginUpdate()
        CBGraph.Items.Clear()
        CBGraph.Items.Add(My.Resources.TOUS)
        CBGraph.Enabled = False
        CBGraph.SelectedIndex = 0
        CBGraph.EndUpdate()
    End Sub

    ''' <summary>
    ''' Returns Nothing for index 0, meaning all scales. When the chart has a Unite, index 1 is that
    ''' unit (also Nothing) and index k ≥ 2 gives LesEchellesY(k - 2); when it has none, index k
    ''' gives LesEchellesY(k - 1). For example, with Unite set, index 3 gives LesEchellesY(1). Any
    ''' index past the list gives Nothing.
    ''' </summary>
    Private Function GetEchelleYChoisie(ByVal g As SelviLin) As EchelleY
        Dim ey As EchelleY = Nothing
        If CBEchelles.SelectedIndex > 0 Then
            If Not g.Unite Is Nothing Then
                If CBEchelles.SelectedIndex > 1 Then
                    If CBEchelles.SelectedIndex - 2 < g.LesEchellesY.Count Then
                        ey = g.LesEchellesY(CBEchelles.SelectedIndex - 2)
                    End If
                End If
            Else
                If CBEchelles.SelectedIndex > 0 Then
                    If CBEchelles.SelectedIndex - 1 < g.LesEchellesY.Count Then
                        ey = g.LesEchellesY(CBEchelles.SelectedIndex - 1)
                    End If
                End If
            End If
        End If
        Return ey
    End Function
#End Region

#Region "Evenements"
    Private Sub BTNDeplHaut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplHaut.Click
        Dim i As Integer = 0
        For Each g As SelviLin In mLesGraphiques
            ' A CBGraph index of 0 or -1 targets every chart; otherwise only the chart at position
            ' index - 1 is moved, so index 2 moves the chart with i = 1.
            If CBGraph.SelectedIndex <= 0 OrElse i = CBGraph.SelectedIndex - 1 Then
                g.BloquerInvalidate()
                ' True when the scale combo shows "all" or has no selection.
                Dim bToutesEchellesY As Boolean = CBEchelles.SelectedIndex <= 0
                Dim ey As EchelleY = GetEchelleYChoisie(g)
                g.Deplacer_Vue_Vers_Le_Haut(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 10, ey, bToutesEchellesY)
            End If
            i += 1
        Next
        ' Redraws are released only after every targeted chart has moved, so the charts repaint
        ' together.
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    Private Sub BTNDeplBas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplBas.Click
        Dim i As Integer = 0
        For Each g As SelviLin In mLesGraphiques
            If CBGraph.SelectedIndex <= 0 OrElse i = CBGraph.SelectedIndex - 1 Then
                g.BloquerInvalidate()
                Dim bToutesEchellesY As Boolean = CBEchelles.SelectedIndex <= 0
                Dim ey As EchelleY = GetEchelleYChoisie(g)
                g.Deplacer_Vue_Vers_Le_Bas(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 10, ey, bToutesEchellesY)
            End If
            i += 1
        Next
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    Private Sub BTNDeplGauche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplGauche.Click
        ' Horizontal pans ignore CBGraph and CBEchelles and shift every chart.
        For Each g As SelviLin In mLesGraphiques
            g.Deplacer_La_Vue_Vers_La_Gauche(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 10)
        Next
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    Private Sub BTNDeplDroite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplDroite.Click
        For Each g As SelviLin In mLesGraphiques
            g.Deplacer_La_Vue_Vers_La_Droite(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 10)
        Next
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    ''' <summary>
    ''' Only the first chart is zoomed here; the other charts get the new time range only through
    ''' SelviLin_OnEchelleModifiee.
    ''' </summary>
    Private Sub BTNZoomGlobalMoins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomGlobalMoins.Click
        ' Every chart is blocked before the zoom and released after it, around the redraws
        ' triggered by the scale-change handler.
        For Each g As SelviLin In mLesGraphiques
            g.BloquerInvalidate()
        Next
        If mLesGraphiques.Count > 0 Then
            With mLesGraphiques.Item(0)
                .BloquerInvalidate()
                .DeZoom_DateHeure(.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 2)
            End With
        End If
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    Private Sub BTNZoomGlobalPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomGlobalPlus.Click
        For Each g As SelviLin In mLesGraphiques
            g.BloquerInvalidate()
        Next
        If mLesGraphiques.Count > 0 Then
            With mLesGraphiques.Item(0)
                .BloquerInvalidate()
                .Zoom_DateHeure(.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 4)
            End With
        End If
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    Private Sub BTNZoomSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomSelection.Click
        ' Selection zoom mode is switched on for every chart; SelviLin_OnModeZoomChange brings
        ' them back to normal together.
        For Each g As SelviLin In mLesGraphiques
            g.Mode_Zoom_Selection_Date()
        Next
    End Sub

    Private Sub BTNZoomValeursMoins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomValeursMoins.Click
        Dim i As Integer = 0
        For Each g As SelviLin In mLesGraphiques
            ' Same targeting rule as the vertical pans: all charts, or only the one at CBGraph
            ' index - 1.
            If CBGraph.SelectedIndex <= 0 OrElse i = CBGraph.SelectedIndex - 1 Then
                g.BloquerInvalidate()
                Dim bToutesEchellesY As Boolean = CBEchelles.SelectedIndex <= 0
                Dim ey As EchelleY = GetEchelleYChoisie(g)
                g.DeZoom_Valeurs(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 2, ey, bToutesEchellesY)
            End If
            i += 1
        Next
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    Private Sub BTNZoomValeursPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomValeursPlus.Click
        Dim i As Integer = 0
        For Each g As SelviLin In mLesGraphiques
            If CBGraph.SelectedIndex <= 0 OrElse i = CBGraph.SelectedIndex - 1 Then
                g.BloquerInvalidate()
                Dim bToutesEchellesY As Boolean = CBEchelles.SelectedIndex <= 0
                Dim ey As EchelleY = GetEchelleYChoisie(g)
                g.Zoom_Valeurs(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 4, ey, bToutesEchellesY)
            End If
            i += 1
        Next
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    Private Sub SelviLinControleSimple_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' A copy is needed because RetirerTousLesGraphiques clears mLesGraphiques. Re-adding
            ' each chart now rebuilds the CBGraph entries whose Invoke failed before the handle
            ' existed. Any exception here is swallowed.
            Dim raz As New List(Of SelviLin)(mLesGraphiques)
            RetirerTousLesGraphiques()
            For Each g As SelviLin In raz
                AjouterGraphique(g)
            Next
            ' Applies the control height that matches the checkbox's initial state.
            CBZoomValeurs_CheckedChanged(sender, e)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CBZoomValeurs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBZoomValeurs.CheckedChanged
        Try
            ' Showing the value-zoom panel grows both the control (367 to 401) and the group box
            ' (143 to 177) by 34 pixels; hiding it reverses both.
            If CBZoomValeurs.Checked = True Then
                Me.Size = New Drawing.Size(Me.Size.Width, 401)
                Me.GBZooms.Size = New Drawing.Size(GBZooms.Size.Width, 177)
                PANZoomValeurs.Show()
            Else
                Me.PANZoomValeurs.Hide()
                Me.GBZooms.Size = New Drawing.Size(GBZooms.Size.Width, 143)
                Me.Size = New Drawing.Size(Me.Size.Width, 367)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CBGraph_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBGraph.SelectedIndexChanged
        CBEchelles.BeginUpdate()
        CBEchelles.Items.Clear()
        ' In "all charts" mode, scales can be chosen only when there is one chart. With several
        ' charts, only "all" is listed and the combo is disabled, because each chart has its own
        ' scales.
        If CBGraph.SelectedIndex <= 0 Then
            If mLesGraphiques.Count = 1 Then
                CBEchelles.Enabled = True
                With mLesGraphiques.Item(0)
                    ' The order used here (all, Unite, then LesEchellesY) matches the offsets in
                    ' GetEchelleYChoisie. A chart with neither Unite nor Y scales shows AUCUNE and
                    ' is disabled.
                    If Not .Unite Is Nothing Then
                        CBEchelles.Items.Add(My.Resources.TOUTES)
                        CBEchelles.Items.Add(.Unite)
                    ElseIf .LesEchellesY.Count <= 0 Then
                        CBEchelles.Items.Add(My.Resources.AUCUNE)
                        CBEchelles.Enabled = False
                    Else
                        CBEchelles.Items.Add(My.Resources.TOUTES)
                    End If
                    For Each ey As EchelleY In mLesGraphiques.Item(0).LesEchellesY
                        CBEchelles.Items.Add(ey.Unite)
                    Next
                End With
            Else
                CBEchelles.Items.Add(My.Resources.TOUTES)
                CBEchelles.Enabled = False
            End If
            CBEchelles.SelectedIndex = 0
        Else
            ' Guards against a CBGraph entry that has no matching chart in the list.
            If CBGraph.SelectedIndex - 1 < mLesGraphiques.Count Then
                Dim g As SelviLin = mLesGraphiques.Item(CBGraph.SelectedIndex - 1)
                If Not g Is Nothing Then
                    ' With no extra Y scales, the single disabled entry keeps SelectedIndex at 0,
                    ' so the chart's actions apply to all of its scales.
                    If g.LesEchellesY.Count <= 0 Then
                        CBEchelles.Items.Clear()
                        If Not g.Unite Is Nothing Then
                            CBEchelles.Items.Add(g.Unite)
                        Else
                            CBEchelles.Items.Add(My.Resources.AUCUNE)
                        End If
                        CBEchelles.SelectedIndex = 0
                        CBEchelles.Enabled = False
                    Else
                        CBEchelles.Items.Clear()
                        CBEchelles.Items.Add(My.Resources.TOUTES)
                        If Not g.Unite Is Nothing Then
                            CBEchelles.Items.Add(g.Unite)
                        End If
                        For Each ey As EchelleY In g.LesEchellesY
                            CBEchelles.Items.Add(ey.Unite)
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

    Private Sub SelviLin_OnModeZoomChange(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If TypeOf sender Is SelviLin Then
            Dim g As SelviLin = CType(sender, SelviLin)
            ' When one chart returns to Normal mouse mode, every other chart is forced back to
            ' Normal too, so the charts stay in the same mode.
            If g.Mode_Souris = SelviLin.e_Mode_Souris.Normal Then
                For Each g2 As SelviLin In mLesGraphiques
                    If Not g2.Equals(g) Then
                        g2.Mode_Normal()
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the sender's X_Min and X_Max to every other chart, then normalises each chart on the
    ''' axis that changed.
    ''' </summary>
    Private Sub SelviLin_OnEchelleModifiee(ByVal sender As System.Object, ByVal e As SelviLin.EchelleModifieeEventArgs)
        If TypeOf sender Is SelviLin Then
            Dim g As SelviLin = CType(sender, SelviLin)
            For Each g2 As SelviLin In mLesGraphiques
                If Not g2.Equals(g) Then
                    g2.BloquerInvalidate()
                    ' The handler is detached while Definir_Echelle_X runs, so the scale change it
                    ' causes on g2 does not call back here and send the range back to the other
                    ' charts in a loop.
                    RemoveHandler g2.OnEchelleModifiee, New SelviLin.OnEchelleModifieeEventHandler(AddressOf SelviLin_OnEchelleModifiee)
                    g2.Definir_Echelle_X(g.X_Min, g.X_Max, True)
                    AddHandler g2.OnEchelleModifiee, New SelviLin.OnEchelleModifieeEventHandler(AddressOf SelviLin_OnEchelleModifiee)
                End If
                ' This runs for every chart, the sender included: a Date_X change normalises X, a
                ' Valeur_Y change normalises Y, and any other value normalises both.
                Select Case e.Echelle
                    Case EchelleModifieeEventArgs.eEchelle.Date_X
                        g2.NormaliserEchelleX()
                    Case EchelleModifieeEventArgs.eEchelle.Valeur_Y
                        g2.NormaliserEchelleY()
                    Case Else
                        g2.NormaliserEchelle()
                End Select
            Next
            ' Only the charts blocked above are released here; the sender's blocking is handled by
            ' whoever changed its scale.
            For Each g2 As SelviLin In mLesGraphiques
                If Not g2.Equals(g) Then
                    g2.DebloquerInvalidate()
                End If
            Next
        End If
    End Sub
#End Region

End Class
