''' <summary>
''' A user control that keeps a list of SelviLin charts and drives them as one group. Each button
''' handler applies the same move or zoom to every registered chart in one pass, then calls
''' DebloquerInvalidate on each chart in a second pass. AjouterGraphique adds a chart and subscribes
''' this control to its zoom-mode and scale events. When one chart's scale changes, the others take
''' its X range and are normalised; when one chart returns to normal mouse mode, the rest follow.
''' mLesGraphiques is the shared state, and the Load handler rebuilds it.
''' </summary>
Public Class SelviLinControleMince
    Private mLesGraphiques As New List(Of SelviLin)
    ''' <summary>
    ''' Each move or zoom call gets the comparison of a chart's drawn point count with this
    ''' threshold as its first argument: 1500 points gives True, 2500 gives False.
    ''' </summary>
    Private m_Nb_Points_Mini_Animation As Integer = 2000

    Public Sub AjouterGraphique(ByVal g As SelviLin)
        ' Nothing and duplicates are skipped, so each chart's handlers are attached only once;
        ' List.Contains(Nothing) returns False without throwing, even though `And` evaluates both
        ' sides.
        If g IsNot Nothing And Not mLesGraphiques.Contains(g) Then
            AddHandler g.OnModeZoomChange, AddressOf Me.SelviLin_OnModeZoomChange
            AddHandler g.OnEchelleModifiee, AddressOf Me.SelviLin_OnEchelleModifiee
            mLesGraphiques.Add(g)
        End If
    End Sub

    ''' <summary>
    ''' Handlers are detached before the list is cleared, so removed charts no longer call into this
    ''' control.
    ''' </summary>
    Public Sub RetirerTousLesGraphiques()
        For Each g As SelviLin In mLesGraphiques
            RemoveHandler g.OnModeZoomChange, AddressOf Me.SelviLin_OnModeZoomChange
            RemoveHandler g.OnEchelleModifiee, AddressOf Me.SelviLin_OnEchelleModifiee
        Next
        mLesGraphiques.Clear()
    End Sub

    Private Sub Normaliser_Graphique_En_Cours()
        For Each g As SelviLin In mLesGraphiques
            g.NormaliserEchelle()
        Next
    End Sub

    Private Sub BTNDeplHaut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNDeplHaut.Click
        For Each g As SelviLin In mLesGraphiques
            g.BloquerInvalidate()
            ' Every chart moves by the same step of 10, so charts that start aligned stay aligned.
            g.Deplacer_Vue_Vers_Le_Haut(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 10, Nothing, True)
        Next
        ' The second pass runs only after every chart has moved, so all charts are released
        ' together.
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()

        Next
    End Sub

    Private Sub BTNDeplBas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNDeplBas.Click
        For Each g As SelviLin In mLesGraphiques
            g.Deplacer_Vue_Vers_Le_Bas(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 10, Nothing, True)
        Next
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    Private Sub BTNDeplGauche_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNDeplGauche.Click
        For Each g As SelviLin In mLesGraphiques
            g.Deplacer_La_Vue_Vers_La_Gauche(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 10)
        Next

        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    Private Sub BTNDeplDroite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNDeplDroite.Click
        For Each g As SelviLin In mLesGraphiques
            g.Deplacer_La_Vue_Vers_La_Droite(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 10)
        Next
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    Private Sub BTNZoomGlobalMoins_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNZoomDateHeureMoins.Click
        For Each g As SelviLin In mLesGraphiques
            g.BloquerInvalidate()
        Next
        ' The guard prevents an index error on an empty list. Only the first chart is zoomed on
        ' dates. If that zoom raises OnEchelleModifiee, SelviLin_OnEchelleModifiee copies its
        ' X_Min and X_Max to the other charts.
        If mLesGraphiques.Count > 0 Then
            Dim g As SelviLin = mLesGraphiques(0)
            g.BloquerInvalidate()
            g.DeZoom_DateHeure(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 2)
        End If
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    Private Sub BTNZoomGlobalPlus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNZoomDateHeurePlus.Click
        For Each g As SelviLin In mLesGraphiques
            g.BloquerInvalidate()
        Next
        If mLesGraphiques.Count > 0 Then
            Dim g As SelviLin = mLesGraphiques(0)
            g.BloquerInvalidate()
            ' Zoom in uses a factor of 4, while zoom out above uses 2, so one click each way does
            ' not return to the same range.
            g.Zoom_DateHeure(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 4)
        End If
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    ''' <summary>
    ''' Every chart switches to date-selection mode. No BloquerInvalidate or DebloquerInvalidate
    ''' pair surrounds these calls.
    ''' </summary>
    Private Sub BTNZoomSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnZoomSelectionDate.Click
        For Each g As SelviLin In mLesGraphiques
            g.Mode_Zoom_Selection_Date()
        Next
    End Sub

    Private Sub BTNZoomValeursMoins_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNZoomValeursMoins.Click
        For Each g As SelviLin In mLesGraphiques
            g.DeZoom_Valeurs(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 2, Nothing, True)
        Next
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    Private Sub BTNZoomValeursPlus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNZoomValeursPlus.Click
        For Each g As SelviLin In mLesGraphiques

            g.Zoom_Valeurs(g.Nombre_Points_Courbes_Dessines <= m_Nb_Points_Mini_Animation, 4, Nothing, True)
        Next
        For Each g As SelviLin In mLesGraphiques
            g.DebloquerInvalidate()
        Next
    End Sub

    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The copy is needed because RetirerTousLesGraphiques empties mLesGraphiques. Re-adding each
    ''' chart detaches and then re-attaches its handlers exactly once. Any exception is swallowed,
    ''' which can leave the list partly rebuilt.
    ''' </summary>
    Private Sub SelviLinControleSimple_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim LesG As New List(Of SelviLin)(mLesGraphiques)
            RetirerTousLesGraphiques()
            For Each g As SelviLin In LesG
                AjouterGraphique(g)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' When one chart goes back to normal mode, where dragging moves the view, every other chart
    ''' goes back to normal mode too.
    ''' </summary>
    Private Sub SelviLin_OnModeZoomChange(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf (sender) Is SelviLin Then
            Dim Graph As SelviLin = CType(sender, SelviLin)
            If Graph.Mode_Souris = SelviLin.e_Mode_Souris.Normal Then
                For Each g As SelviLin In mLesGraphiques
                    ' The chart that raised the event is left as it is; only the others are forced
                    ' to Mode_Normal.
                    If Not g.Equals(Graph) Then
                        g.Mode_Normal()
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub SelviLin_OnEchelleModifiee(ByVal sender As Object, ByVal e As SelviLin.EchelleModifieeEventArgs)
        If TypeOf (sender) Is SelviLin Then
            Dim Graph As SelviLin = CType(sender, SelviLin)

            For Each g As SelviLin In mLesGraphiques
                If Not g.Equals(Graph) Then
                    g.BloquerInvalidate()
                    ' The handler is detached while Definir_Echelle_X runs. If that call raises
                    ' OnEchelleModifiee, this handler is not re-entered, and charts do not bounce
                    ' scales back and forth.
                    RemoveHandler g.OnEchelleModifiee, AddressOf Me.SelviLin_OnEchelleModifiee
                    g.Definir_Echelle_X(Graph.X_Min, Graph.X_Max, True)
                    AddHandler g.OnEchelleModifiee, AddressOf Me.SelviLin_OnEchelleModifiee
                End If
                ' This runs for every chart, including the sender. Date_X normalises only X,
                ' Valeur_Y only Y, and any other value normalises both through NormaliserEchelle.
                Select Case e.Echelle
                    Case SelviLin.EchelleModifieeEventArgs.eEchelle.Date_X
                        g.NormaliserEchelleX()
                    Case SelviLin.EchelleModifieeEventArgs.eEchelle.Valeur_Y
                        g.NormaliserEchelleY()
                    Case Else
                        g.NormaliserEchelle()
                End Select
            Next
            ' Only the charts blocked above are released; the sender was never blocked here.
            For Each g As SelviLin In mLesGraphiques
                If Not g.Equals(Graph) Then
                    g.DebloquerInvalidate()
                End If
            Next

        End If
    End Sub
End Class
