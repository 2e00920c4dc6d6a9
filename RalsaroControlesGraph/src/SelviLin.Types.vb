Partial Public Class SelviLin
    Inherits System.Windows.Forms.UserControl
    Implements ICloneable

#Region "ENUM"
    ''' <summary>mode de la souris pour le composant graphique</summary>
    Public Enum e_Mode_Souris
        ''' <summary>mode normal de la souris pour la sélection et le déplacement de la courbe</summary>
        Normal
        ''' <summary>mode de zoom où l'on utilise les flèches du clavier pour effectuer un zoom</summary>
        Zoom
        ''' <summary>mode de zoom par rapport aux dates seulement</summary>
        Zoom_Date
        ''' <summary>mode pour ajouter un nouveau courbe en cliquant sur le graphique</summary>
        Courbe
        ''' <summary>mode pour la manipulation des ligne, exemple ajout et suppression après un clic droit</summary>
        DeplacementLigne
        ' Names used by the program for the two zoom modes.
        rectangle_zoom_horizontal_et_vertical = Zoom
        rectangle_zoom_horizontal_seulement = Zoom_Date
    End Enum
    Public Enum e_Mouvement_Souris
        Aucun
        ''' <summary>déplacement de la courbe selon les unités de mesure</summary>
        Vertical
        ''' <summary>déplacement de la courbe selon les plages de date</summary>
        Horizontal
    End Enum
    Public Enum e_Action_GlisserDeplacer_Echelles
        Deplacer_Graphique
        Creer_Ligne
    End Enum
    ''' <summary>type d'action réalisée sur le composant graphique</summary>
    Public Enum e_Type_Action_Annullable
        Zoom_Change
        Deplacement
        Pas_Change

        Ajout_Ligne
        Modification_Ligne
        Suppression_Ligne

        Ajout_Marqueur
        Modification_Marqueur
        Suppression_Marqueur

        Ajout_Commentaire
        Modification_Commentaire
        Suppression_Commentaire
    End Enum
    ''' <summary>représente action qui a été réalisée sur le composant graphique</summary>
    Public Structure s_Action_Annullable
        Public date_action As Long
        Public Type_Action As e_Type_Action_Annullable
        ''' <summary>ajoute du détail pour l'affichage de l'action à annuller</summary>
        Public Details_Action As String
        ''' <summary>conserve l'état des différentes informations du composants, utilisés pour restituer les valeurs de la zone à annuller</summary>
        Public Les_Objets_Concernes As ArrayList
        Public Overrides Function ToString() As String
            Dim str_action As String = ""
            Select Case Type_Action
                Case e_Type_Action_Annullable.Zoom_Change : str_action = My.Resources.ZOOM
                Case e_Type_Action_Annullable.Deplacement : str_action = My.Resources.DEPLACEMENT
                Case e_Type_Action_Annullable.Pas_Change : str_action = My.Resources.MODIFICATION_PAS
                Case e_Type_Action_Annullable.Ajout_Ligne : str_action = My.Resources.AJOUT_LIGNE
                Case e_Type_Action_Annullable.Modification_Ligne : str_action = My.Resources.MODIFICATION_LIGNE
                Case e_Type_Action_Annullable.Suppression_Ligne : str_action = My.Resources.SUPPRESSION_LIGNE
                Case e_Type_Action_Annullable.Ajout_Marqueur : str_action = My.Resources.AJOUTER_MARQUEUR
                Case e_Type_Action_Annullable.Modification_Marqueur : str_action = My.Resources.MODIFICATION_MARQUEUR
                Case e_Type_Action_Annullable.Suppression_Marqueur : str_action = My.Resources.SUPPRESSION_MARQUEUR
                Case e_Type_Action_Annullable.Ajout_Commentaire : str_action = My.Resources.AJOUT_COMMENTAIRE
                Case e_Type_Action_Annullable.Modification_Commentaire : str_action = My.Resources.MODIFICATION_COMMENTAIRE
                Case e_Type_Action_Annullable.Suppression_Commentaire : str_action = My.Resources.SUPPRESSION_COMMENTAIRE
            End Select
            ' VB string comparison treats Nothing as empty, so a missing detail adds no " - "
            ' suffix.
            If Details_Action <> String.Empty Then str_action &= " - " & Details_Action
            Return str_action
        End Function
    End Structure
    Public Enum e_Type_Courbe
        Temperature
        Contact_Sec
        ''' <summary>ligne ou courbe représentant la valeur d'un paramètre mais à échelle multiple. exemple le code TOR pour les intrusions</summary>
        Multiple
        ''' <summary>courbe tracée en escalier : chaque valeur tient jusqu'au point suivant</summary>
        en_escalier
        ''' <summary>aucun type particulier : courbe tracée comme une température</summary>
        aucune = Temperature
    End Enum
    Public Structure s_Marqueur
        Public Marqueur As LGMarqueur
        Public Id_Ligne_Debut As Integer
        Public Id_Ligne_Fin As Integer
    End Structure
#End Region
#Region "EVENT"
    ''' <summary>se déclanche lorsqu'une nouvelle action annullable a été ajoutée. Peut être utilisé pour modifier les icônes d'annullation et de rétablisement</summary>
    Public Event OnActionAnnullable As OnActionAnnullableEventHandler
#End Region

#Region "Interne"
    ''' <summary>class interne permettant de stocker toutes les informations sur l'échelle Y</summary>
    Public Class EchelleY
        Public Unite As String = String.Empty
        Public YMin As Single = DEFAULT_Y_MIN
        Public YMax As Single = DEFAULT_Y_MAX
        ''' <summary>pas sur l'axe Y</summary>
        Private mPasY As Single = DEFAULT_PAS_Y
        ''' <summary>
        ''' The setter rounds the requested step, raises it to at least m_Min_Pas_Y, then widens it
        ''' so the scale shows no more than m_Max_Axe_Y lines.
        ''' </summary>
        Public Property PasY() As Single
            Get
                Return mPasY
            End Get
            Set(ByVal value As Single)
                'ajuster le pas sur les integer
                Select Case value
                    ' Up to 1, the step snaps to the nearest 0.5 with banker's rounding: 0.8 gives
                    ' 1.0, 0.3 gives 0.5 and 0.2 gives 0. Negative values also land here.
                    Case Is <= 1
                        value = CSng(Math.Round(CDbl(value * 2), 0, MidpointRounding.ToEven) / 2)
                    ' From 1 to 5 the step snaps to a whole number, with halves going to the even
                    ' one: 2.5 gives 2.
                    Case Is <= 5
                        value = CSng(Math.Round(CDbl(value), 0, MidpointRounding.ToEven))
                    ' From 5 to 50 the step snaps to a multiple of 5: 12 gives 10, 12.5 gives 10
                    ' and 13 gives 15.
                    Case Is <= 50
                        value = CSng(Math.Round(CDbl(value / 5), 0, MidpointRounding.ToEven) * 5)
                    ' Above 50 the step snaps to a multiple of 10: 75 gives 80.
                    Case Else
                        value = CSng(Math.Round(CDbl(value / 10), 0, MidpointRounding.ToEven) * 10)
                End Select

                ' This catches a step of 0 from the rounding above, for example 0.2 becomes 0.1.
                If value < m_Min_Pas_Y Then value = m_Min_Pas_Y
                ' This check uses the YMin and YMax already held, so set those before the step.
                ' With 0..20 and a step of 0.1 there would be 200 lines, so the step becomes
                ' Round(20 / 50, 2) = 0.4. If YMax is not above YMin the ratio is zero or negative
                ' and the step is kept.
                If (YMax - YMin) / value > m_Max_Axe_Y Then
                    value = CSng(Math.Round((YMax - YMin) / m_Max_Axe_Y, 2))
                End If
                mPasY = value
            End Set
        End Property
        ''' <summary>valeur minimum du pas</summary>
        Private m_Min_Pas_Y As Single = 0.1
        ''' <summary>nombre maximum de ligne afficher dans l'axe Y</summary>
        Private m_Max_Axe_Y As Integer = 50

        Public Overrides Function ToString() As String
            Return "échelle " & Unite
        End Function
    End Class
    ''' <summary>
    ''' This is a class, so LGPoint.Courbe and this list point at the same object.
    ''' </summary>
    Public Class s_Courbe
        Public Titre As String
        Public Titre_Salle As String
        Public Couleur As Color
        Public Courbe As LGCourbe
        Public Type_Courbe As e_Type_Courbe
        ''' <summary>valeur comprise entre 0 et 100, représentant la quantité de place consacré à cette courbe sur l'axe Y</summary>
        Public Pourcentage_Pixel_Y As Integer
        Public NumCapteur As Integer
        Public NumPoste As Integer
        Public mLesPostes As New List(Of KeyValuePair(Of Integer, String))
        Public PeriodeAcquisition As TimeSpan
        'on mémorise la période de recherche sur laquelle les points de mesures ont déjà été chargé
        Public DebutRecherche As DateTime
        Public FinRecherche As DateTime
        'propriétés ajoutées le 04/04/2014
        ''' <summary>indique si la ligne est visible ou non sur le graphique</summary>
        Public Visible As Boolean = True
        ''' <summary>Etat sur un alarme lorsque le contact est ouvert</summary>
        ''' <remarks>contact GTC</remarks>
        Public Etat_Ouvert As String = ""
        ''' <summary>Etat sur un alarme lorsque le contact est fermé</summary>
        ''' <remarks>contact GTC</remarks>
        Public Etat_Ferme As String = ""
        ''' <summary>représente le sigle de l'unité de la courbe</summary>
        ''' <remarks>°C, %HR, Digit, mb, ° ou tout autre unité de mesure</remarks>
        Public UniteSigle As String = ""
        ''' <summary>indique l'échelle de la courbe sur l'axe Y</summary>
        Public EchelleY As EchelleY = Nothing
        'ajout 26/11/2014
        Public lesLibellesMultiple As New List(Of KeyValuePair(Of Single, String))

        ''' <summary>retourne le titre de la salle et le titre de la courbe</summary>
        ''' <returns>salle : courbe</returns>
        Public Overrides Function ToString() As String
            Return Titre_Salle & " : " & Titre
        End Function
    End Class
    ''' <summary>event se déclanchant lorsque le pas est modifié</summary>
    Public Delegate Sub OnPasModifieEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub OnModeZoomChangeEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Class EchelleModifieeEventArgs
        Inherits EventArgs
        Public Enum eEchelle
            Inconnue = 0
            Date_X = 1
            Valeur_Y = 2
        End Enum
        ''' <summary>
        ''' This stays Inconnue when the parameterless constructor is used.
        ''' </summary>
        Public Echelle As eEchelle = eEchelle.Inconnue
        Public Sub New()
        End Sub
        Public Sub New(ByVal echelle As eEchelle)
            Me.Echelle = echelle
        End Sub
    End Class
    Public Delegate Sub OnEchelleModifieeEventHandler(ByVal sender As Object, ByVal e As EchelleModifieeEventArgs)
    Public Delegate Sub OnAffichageGrilleModifieEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub OnAffichageLegendeModifieEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub OnAffichageLigneModifieEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub OnAffichagePointsDeMesuresModifieEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub OnAffichageDelimitationsJoursModifieEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub OnAffichageCommentairesModifieEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub OnActionAnnullableEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>permet de rajouter une action annullable dans la liste si elle n'est pas annullée</summary>
    ''' <param name="type">type d'action réalisée</param>
    ''' <param name="details">ajoute une information pour indiquer à l'utilisateur le type d'action (utile pour le composante commentaire)</param>
    ''' <param name="est_action_a_retablir">indique si l'action est a rétablir</param>
    ''' <param name="objet_concerne">à utiliser pour ajouter 
    ''' <para>id de l'objet ajouter</para>
    ''' </param>
    ''' <remarks>à laisser en private pour eviter d'être appelé depuis l'exterieur</remarks>
    Private Sub Ajouter_Action_Annullable_Retablissable(ByVal type As e_Type_Action_Annullable,
                                                        Optional ByVal details As String = "",
                                                        Optional ByVal est_action_a_retablir As Boolean = False,
                                                        Optional ByVal objet_concerne As Object = Nothing,
                                                        Optional ByVal Supprimer_Tout_Retablissable As Boolean = True)
        Dim sAct As New s_Action_Annullable : With sAct
            .Type_Action = type
            .Details_Action = details
            ' Milliseconds since 1970-01-01 UTC, stored in a Long: one second after that moment
            ' gives 1000.
            .date_action = DateTime.UtcNow.Subtract(New DateTime(1970, 1, 1)).TotalMilliseconds
        End With
        ' A new user action empties the redo list. Redo passes Supprimer_Tout_Retablissable False
        ' so the entries still waiting to be redone survive.
        If est_action_a_retablir = False Then
            If Supprimer_Tout_Retablissable Then m_Les_Actions_Retablissable.Clear()
        End If
        With sAct
            Select Case .Type_Action
                Case e_Type_Action_Annullable.Zoom_Change, _
                    e_Type_Action_Annullable.Deplacement
                    ' Snapshot layout read back by undo and redo: 0 X min, 1 X max, 2 Y min, 3 Y
                    ' max, then one EchelleY per scale from index 4.
                    .Les_Objets_Concernes = New ArrayList
                    .Les_Objets_Concernes.Add(Me.m_X_Min)
                    .Les_Objets_Concernes.Add(Me.m_X_Max)
                    .Les_Objets_Concernes.Add(Me.m_Y_Min)
                    .Les_Objets_Concernes.Add(Me.m_Y_Max)
                    'ajout toutes les échelles Y 
                    For Each ech As EchelleY In Me.LesEchellesY
                        ' The scale is copied so that later changes to the live scale do not alter
                        ' the saved view.
                        Dim yEch2 As New EchelleY With {.Unite = ech.Unite, .PasY = ech.PasY, .YMax = ech.YMax, .YMin = ech.YMin}
                        .Les_Objets_Concernes.Add(yEch2)
                    Next
                ' Index 0 holds the X step and index 1 the Y step.
                Case e_Type_Action_Annullable.Pas_Change
                    .Les_Objets_Concernes = New ArrayList
                    .Les_Objets_Concernes.Add(Me.m_Pas_X)
                    .Les_Objets_Concernes.Add(Me.m_Pas_Y)
                ' Line, marker and comment actions return here, so they are neither stored nor
                ' signalled.
                Case e_Type_Action_Annullable.Ajout_Ligne
                    Exit Sub
                Case e_Type_Action_Annullable.Modification_Ligne
                    Exit Sub
                Case e_Type_Action_Annullable.Suppression_Ligne
                    Exit Sub
                Case e_Type_Action_Annullable.Ajout_Marqueur
                    Exit Sub
                Case e_Type_Action_Annullable.Modification_Marqueur
                    Exit Sub
                Case e_Type_Action_Annullable.Suppression_Marqueur
                    Exit Sub
                Case e_Type_Action_Annullable.Ajout_Commentaire
                    Exit Sub
                Case e_Type_Action_Annullable.Modification_Commentaire
                    Exit Sub
                Case e_Type_Action_Annullable.Suppression_Commentaire
                    Exit Sub
            End Select

        End With
        If Not est_action_a_retablir Then
            ' Both lists are stacks with the newest action at index 0.
            m_Les_Actions_Annullables.Insert(0, sAct)
            RaiseEvent OnActionAnnullable(Me, New EventArgs)
        Else
            m_Les_Actions_Retablissable.Insert(0, sAct)
            RaiseEvent OnActionAnnullable(Me, New EventArgs)
        End If
    End Sub
    ''' <summary>annule la dernière action et supprime l'action de la liste des actions annullables.
    ''' L'action annullée est stockée dans les actions retablissables</summary>
    ''' <param name="index_action">permet d'indiquer le nombre d'actions à annuller en paramètre</param>
    Public Sub Annuller_Action(Optional ByVal index_action As Integer = 0)
        ' index_action 0 undoes one action; index_action n undoes at most n + 1.
        If m_Les_Actions_Annullables.Count > 0 Then
            'on annulle toutes les actions jusqu'à l'élément spécifié par l'index
            For n As Integer = 0 To index_action
                If m_Les_Actions_Annullables.Count = 0 Then Exit For
                Dim sAct As s_Action_Annullable = m_Les_Actions_Annullables.Item(0)
                With sAct
                    Select Case .Type_Action

                        Case e_Type_Action_Annullable.Zoom_Change, _
                        e_Type_Action_Annullable.Deplacement
                            Try
                                ' The current view is pushed to the redo list before the saved
                                ' values are written back, so redo returns to the view as it was
                                ' just before this undo.
                                Me.Ajouter_Action_Annullable_Retablissable(.Type_Action, .Details_Action, True)
                                Me.m_X_Min = CDate(.Les_Objets_Concernes.Item(0))
                                Me.m_X_Max = CDate(.Les_Objets_Concernes.Item(1))
                                Me.m_Y_Min = CSng(.Les_Objets_Concernes.Item(2))
                                Me.m_Y_Max = CSng(.Les_Objets_Concernes.Item(3))
                                'récupère toutes les échelles et les remettres dans l'ordre si le debut est différent de la fin
                                For xLigne As Integer = 4 To .Les_Objets_Concernes.Count - 1
                                    If TypeOf (.Les_Objets_Concernes.Item(xLigne)) Is EchelleY Then
                                        Dim echY As EchelleY = .Les_Objets_Concernes.Item(xLigne)
                                        For Each yEch As EchelleY In Me.LesEchellesY
                                            If echY.Unite.Equals(yEch.Unite) Then
                                                Definir_Echelle_Y(echY.YMin, echY.YMax, yEch, False)
                                            End If
                                        Next
                                    End If
                                Next
                            Catch ex As Exception

                            End Try
                        Case e_Type_Action_Annullable.Pas_Change

                        Case e_Type_Action_Annullable.Ajout_Ligne

                        Case e_Type_Action_Annullable.Modification_Ligne
                        Case e_Type_Action_Annullable.Suppression_Ligne

                        Case e_Type_Action_Annullable.Ajout_Marqueur

                        Case e_Type_Action_Annullable.Modification_Marqueur
                        Case e_Type_Action_Annullable.Suppression_Marqueur
                        Case e_Type_Action_Annullable.Ajout_Commentaire

                        Case e_Type_Action_Annullable.Modification_Commentaire
                        Case e_Type_Action_Annullable.Suppression_Commentaire

                    End Select
                End With
                ' The push above goes to the redo list only, so index 0 here is still the action
                ' being undone.
                m_Les_Actions_Annullables.RemoveAt(0)
                ' Each undone step is painted and followed by a pause of about 50 ms, so undoing 5
                ' steps takes about 250 ms. mBloquerInvalidate suppresses the repaint.
                If Not mBloquerInvalidate Then Me.Invalidate()
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Next
        End If
        ' Raised even when there was nothing to undo, so listeners can refresh their buttons.
        RaiseEvent OnActionAnnullable(Me, New EventArgs)
    End Sub
    ''' <summary>rétablit l'action en la supprimant de la liste des actions retablissable et en la mettant dans la liste des actions annullables</summary>
    ''' <param name="index_action">permet d'indiquer le nombre d'actions à rétablir en paramètre</param>
    Public Sub Retablir_Action(Optional ByVal index_action As Integer = 0)
        'on rétablie toutes les actions jusqu'à l'élément spécifié par l'index
        For n As Integer = 0 To index_action
            If m_Les_Actions_Retablissable.Count = 0 Then Exit For
            ' The newest undone action is taken off the redo list before it is replayed.
            Dim sAct As s_Action_Annullable = m_Les_Actions_Retablissable.Item(0)
            m_Les_Actions_Retablissable.RemoveAt(0)
            With sAct
                Select Case .Type_Action
                    Case e_Type_Action_Annullable.Zoom_Change, _
                    e_Type_Action_Annullable.Deplacement
                        Try
                            ' The current view goes back to the undo list without clearing the
                            ' remaining redo entries.
                            Me.Ajouter_Action_Annullable_Retablissable(.Type_Action, .Details_Action, False, , False)
                            Me.m_X_Min = CDate(.Les_Objets_Concernes(0))
                            Me.m_X_Max = CDate(.Les_Objets_Concernes(1))
                            Me.m_Y_Min = CSng(.Les_Objets_Concernes(2))
                            Me.m_Y_Max = CSng(.Les_Objets_Concernes(3))
                            'récupère toutes les échelles et les remettres dans l'ordre si le debut est différent de la fin
                            For xLigne As Integer = 4 To .Les_Objets_Concernes.Count - 1
                                If TypeOf (.Les_Objets_Concernes.Item(xLigne)) Is EchelleY Then
                                    Dim echY As EchelleY = .Les_Objets_Concernes.Item(xLigne)
                                    For Each yEch As EchelleY In Me.LesEchellesY
                                        If echY.Unite.Equals(yEch.Unite) Then
                                            Definir_Echelle_Y(echY.YMin, echY.YMax, yEch, False)
                                        End If
                                    Next
                                End If
                            Next

                        Catch ex As Exception

                        End Try
                    Case e_Type_Action_Annullable.Pas_Change
                    Case e_Type_Action_Annullable.Ajout_Ligne
                        ' The first stored object must be an LGLigne.
                        Dim idx As Integer = Me.AjouterLigne(DirectCast(.Les_Objets_Concernes(0), LGLigne))
                        Me.Ajouter_Action_Annullable_Retablissable(.Type_Action, .Details_Action, False, idx, False)

                    Case e_Type_Action_Annullable.Modification_Ligne
                    Case e_Type_Action_Annullable.Suppression_Ligne
                    Case e_Type_Action_Annullable.Ajout_Marqueur
                        ' The stored object is added back as the last marker.
                        Me.m_Les_Marqueurs.Add(.Les_Objets_Concernes(0))
                        Dim idx As Integer = Me.m_Les_Marqueurs.Count - 1
                    Case e_Type_Action_Annullable.Modification_Marqueur
                    Case e_Type_Action_Annullable.Suppression_Marqueur
                    Case e_Type_Action_Annullable.Ajout_Commentaire
                    Case e_Type_Action_Annullable.Modification_Commentaire
                    Case e_Type_Action_Annullable.Suppression_Commentaire
                End Select
            End With
            If Not mBloquerInvalidate Then Me.Invalidate()
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
        RaiseEvent OnActionAnnullable(Me, New EventArgs)
    End Sub
    ''' <summary>recherche et corrige les valeurs non valide avec des valeurs par défaut (Y_Min, Y_Max, Pas_Y) en cas de probleme
    ''' </summary>
    ''' <remarks>surttout utilisé au chargement du composant avec le designer ou dans des modes debug suite à des repetions de controles normés</remarks>
    Private Sub VerifierEtCorrigerValeurs()
        Dim tropGrand As Boolean = False
        ' Infinite bounds are reset to the default range 0..20.
        If m_Y_Min <= Single.NegativeInfinity OrElse m_Y_Min >= Single.PositiveInfinity OrElse m_Y_Max <= Single.NegativeInfinity OrElse m_Y_Max >= Single.PositiveInfinity Then
            m_Y_Min = DEFAULT_Y_MIN
            m_Y_Max = DEFAULT_Y_MAX
        End If

        ' Each scale's bounds are checked and reset on their own.
        For Each yEch As EchelleY In Me.mLesEchellesY
            If yEch.YMin <= Single.NegativeInfinity OrElse yEch.YMin >= Single.PositiveInfinity OrElse yEch.YMax <= Single.NegativeInfinity OrElse yEch.YMax >= Single.PositiveInfinity Then
                yEch.YMin = DEFAULT_Y_MIN
                yEch.YMax = DEFAULT_Y_MAX
            End If
            ' One infinite step among the scales or the main Y step is enough to trigger a single
            ' call to NormaliserEchelle.
            If tropGrand = False Then
                If yEch.PasY <= Single.NegativeInfinity OrElse yEch.PasY >= Single.PositiveInfinity Then tropGrand = True
            End If
        Next
        If tropGrand = False Then
            If m_Pas_Y <= Single.NegativeInfinity OrElse m_Pas_Y >= Single.PositiveInfinity Then tropGrand = True
        End If

        If tropGrand Then NormaliserEchelle()
    End Sub
    ''' <summary>renvoi l'échelle Y associé à une courbe donné en paramètre. Renvoi nothing en cas d'erreur</summary>
    ''' <returns>échelle Y de la courbe, renvoi nothing en cas d'erreur</returns>
    Private Function GetEchelleYParLGCourbe(ByVal lgc As LGCourbe) As EchelleY
        ' The scale of the first curve whose LGCourbe is equal is returned; if none matches, the
        ' result is Nothing.
        For Each cou As s_Courbe In m_Les_Courbes
            If cou.Courbe.Equals(lgc) Then
                Return cou.EchelleY
            End If
        Next
        Return Nothing
    End Function
#End Region

End Class
