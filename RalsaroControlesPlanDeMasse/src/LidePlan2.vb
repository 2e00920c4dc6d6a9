' A Windows Forms control that draws and edits a floor plan made of screens (PMEcran2), postes
' drawn as polygons (PMPoste2), capteurs (PMCapteur2) and links to other screens (lienEcran).
' Every item carries a screen number, and only the items whose number matches mNumEcranEnCours are
' drawn, hit-tested or moved. The view is a zoom rectangle in plan units that is stored on the
' current screen. The Coordonnes*, Taille* and Rectangle* functions convert between control pixels
' and plan units through this rectangle, and every paint, hit test and drag relies on them. Mouse
' and keyboard handlers run a small mode machine (eModeSouris) that covers panning, moving the
' selection, rubber-band zoom and rubber-band selection, and _ClickLocation carries the last mouse
' position from one move to the next. Selection state lives on the items themselves
' (EstSelectionne, LesPointsSelectionne), while deleting, saving and adding or removing screens
' are only requested through events that the host handles.
Imports System.Drawing.Drawing2D
Imports Ralsaro.Conversion
Imports Ralsaro.Sys.Infos
Imports ImageMagick
Imports Ralsaro.Conversion.Conversion

''' <summary>
''' permet de créer un plan de masse d'un restaurant
''' </summary>
Public Class LidePlan2

    '***********************************************************************************
    '* Membres
    '***********************************************************************************
    Public DEBUG As Boolean = False
    ''' <summary>
    ''' Screen number currently shown; -1 means none, and every mouse, key and wheel handler, as
    ''' well as the item drawing in OnPaint, tests for it and does nothing. Items are matched
    ''' against it through their NumEcran, and Possede_Un_Ecran_Demo looks for a screen numbered -2.
    ''' </summary>
    Private mNumEcranEnCours As Integer = -1      'NumEcranenCours du plan
    ''' <summary>
    ''' The one configuration window that Afficher_Fenetre_Config reuses: while it is set, later
    ''' calls pass the chosen object to this window instead of opening another one.
    ''' </summary>
    Private mFenetreConfig As FRMConfigurationPlan = Nothing    'Formulaire de configuration du plan

    ''' <summary>
    ''' Set at the start of each OnPaint from the paint arguments and exposed through the Graphics
    ''' property, so that DessinerGrille and the Dessiner calls that receive Me draw on the surface
    ''' of the paint in progress; the value only means something during painting.
    ''' </summary>
    Private mGraphics As Graphics       'Graphiques permettant d'afficher le plan
    ''' <summary>
    ''' Plan extent in plan units. Without a zoom rectangle the conversions map the whole of it onto
    ''' the control, and vertex moves and pastes clamp positions to it.
    ''' </summary>
    Private mTaille As Size = New Size(100, 100)    'Taille du plan 
    Private mBloquerDessin As Boolean = False    'Bloquer l'affichage
    ''' <summary>
    ''' Set by Plan_a_ete_modifie, cleared by Enregistrer_plan and read through PlanModifie.
    ''' </summary>
    Private mPlanAEteModifie As Boolean = False 'positionne a true si le plan a été modifié

    ''' <summary>
    ''' Plan units added to or removed from the zoom origin by each Deplacement* call; no property
    ''' exposes it, so it stays 5.
    ''' </summary>
    Private mPuissanceDeplacement As Int32 = 5  'puissance de déplacement lors des appels des fonctions Deplacement***
    ''' <summary>
    ''' Plan units removed from (zoom in) or added to (zoom out) the zoom rectangle on each axis per
    ''' step; with 5, a view 100 units wide becomes 95 or 105.
    ''' </summary>
    Private mPuissanceZoom As Int32 = 5 'puissance de zoom lors des appels aux fonctions ZoomIn et ZoomOut
    Private mCouleurFond As Color = Color.White     'Couleur de fond du plan

    ''' <summary>
    ''' Holds all screens whatever their number; GetEcranEnCours and DessinerEcrans only use the
    ''' first one whose number matches mNumEcranEnCours.
    ''' </summary>
    Private mLesPMEcrans As New List(Of PMEcran2)
    ''' <summary>
    ''' Items of every screen share these lists. The order of a list is its drawing order, and the
    ''' single-item hit tests keep the last match, so the item drawn on top is the one that gets
    ''' picked.
    ''' </summary>
    Private mLesPMPostes As New List(Of PMPoste2)        'List des Postes contenu sur le plan
    Private mLesPMCapteurs As New List(Of PMCapteur2)    'List des Capteurs contenu sur le plan
    Private mLesLiensEcran As New List(Of lienEcran)    'List des liens vers les autres ecrans

    ''' <summary>
    ''' When true, OnPaint covers the whole control with translucent grey and writes a centred red
    ''' message on top of it.
    ''' </summary>
    Private mDoitGriserPlan As Boolean = False  'true si le plan doit etre grisé

    Private mEstModifiable As Boolean = False       'détermine si l'utilisateur peut modifier le plan
    ''' <summary>
    ''' The two default fields are only used by AUneZoneADessiner and ZoneADessiner while no screen
    ''' matches mNumEcranEnCours; otherwise the zoom state is stored on the current PMEcran2, so
    ''' each screen keeps its own view.
    ''' </summary>
    Private mAUneZoneAdessinerDefaut As Boolean = False 'détermine si la zone a dessiner est contrainte
    Private mZoneADessinerDefaut As RectangleF       'sauvegarde la zone a dessiner du plan par default 
    ''' <summary>
    ''' The Pret* values are set by DefinirZoom or ModeSelectionZone and wait for a left press,
    ''' which turns them into Zoom or SelectionItem. The next left release applies the rubber-band
    ''' rectangle and returns to Normal, and a right press cancels a mode that is waiting.
    ''' </summary>
    Private Enum eModeSouris
        Normal
        PretPourZoom
        Zoom
        PretPourSelectionItem
        SelectionItem
    End Enum
    Private mModeSouris As eModeSouris = eModeSouris.Normal
    ''' <summary>
    ''' Press point in control pixels. It is one corner of the rubber band that OnPaint draws and
    ''' that the RectangleMouseSelection* functions build; the current cursor position is the other
    ''' corner.
    ''' </summary>
    Private mPositionSourisMouseDown As Point = New Point(0, 0)    'position de la souris lors d'un mouseDown
    ''' <summary>
    ''' Only stored and exposed through peutConfigurerAlarme; nothing else in this class reads it.
    ''' </summary>
    Private mPeutConfigurerAlarme As Boolean = False
    ''' <summary>
    ''' Lets a left click select capteurs even when the plan cannot be edited (see MouseDown).
    ''' </summary>
    Private mSelectionSansModeModification As Boolean = False

    ''' <summary>
    ''' Blue brush at alpha 220, exposed through CouleurSelection.
    ''' </summary>
    Private mCouleurSelection As Brush = New SolidBrush(Color.FromArgb(220, 0, 115, 255))   'Couleur de selection du plan
    ''' <summary>
    ''' Largest width or height, in pixels, that ImageDepuisFichier returns; it is shared by every
    ''' instance because that function is Shared.
    ''' </summary>
    Private Shared mTailleMaxImage As Integer = 2000

    ''' <summary>
    ''' _mouseDown and _mouseMoved follow a left press in Normal mode: MouseMove only drags while
    ''' _mouseDown is set, and MouseUp marks the plan modified only if the drag actually moved the
    ''' selection.
    ''' </summary>
    Private _mouseDown As Boolean = False
    Private _mouseMoved As Boolean = False
    ''' <summary>
    ''' Last mouse position in control pixels. Each drag step measures its movement from here and
    ''' then stores the new position, so a drag is applied as a series of small deltas rather than
    ''' from the original press point.
    ''' </summary>
    Private _ClickLocation As PointF = Nothing
    ''' <summary>
    ''' Link found under a press outside edit mode; MouseUp follows it on release when no drag moved
    ''' anything and Ctrl is not held.
    ''' </summary>
    Private _Itemclicked As Object = Nothing
    ''' <summary>
    ''' Holds the copied items themselves; Coller clones them when pasting.
    ''' </summary>
    Private _PressePapier As New List(Of Object)

    ''' <summary>
    ''' Grid step in tenths of a plan unit: DessinerGrille and PositionSourisGrille both divide it
    ''' by 10. A value of 0 or less turns off both the grid drawing and the snapping.
    ''' </summary>
    Private mGrilleTaille As Integer = 0


    '***********************************************************************************
    '* Propriétés
    '***********************************************************************************
    Friend ReadOnly Property Graphics As Graphics
        Get
            Return mGraphics
        End Get
    End Property
    Public ReadOnly Property TailleMaxImage As Integer
        Get
            Return mTailleMaxImage
        End Get
    End Property
    Public Property FenetreConfig As FRMConfigurationPlan
        Get
            Return mFenetreConfig
        End Get
        Set(value As FRMConfigurationPlan)
            mFenetreConfig = value
        End Set
    End Property
    Public Property Taille As Size      'Taille du plan
        Get
            Return mTaille
        End Get
        Set(ByVal Value As Size)
            mTaille = Value
        End Set
    End Property
    Public Property BloquerDessin As Boolean     'Empêche le dessin du plan
        Get
            Return mBloquerDessin
        End Get
        Set(ByVal value As Boolean)
            mBloquerDessin = value
        End Set
    End Property
    Public Property CouleurFond As Color      'Couleur de fond du plan
        Get
            Return mCouleurFond
        End Get
        Set(ByVal Value As Color)
            mCouleurFond = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter only stores the number. Unlike ChangerEcranEnCours, it neither clears the
    ''' selection nor resets the zoom nor repaints.
    ''' </summary>
    Public Property EcranEnCours As Integer
        Get
            Return mNumEcranEnCours
        End Get
        Set(value As Integer)
            mNumEcranEnCours = value
        End Set
    End Property
    ''' <summary>
    ''' The lists are returned as they are, so the host adds and removes items directly on them; the
    ''' changes appear at the next repaint.
    ''' </summary>
    Public ReadOnly Property LesPMPostes As List(Of PMPoste2)
        Get
            Return mLesPMPostes
        End Get
    End Property
    Public ReadOnly Property LesPMCapteurs As List(Of PMCapteur2)
        Get
            Return mLesPMCapteurs
        End Get
    End Property
    Public ReadOnly Property LesPMEcrans As List(Of PMEcran2)
        Get
            Return mLesPMEcrans
        End Get
    End Property
    ''' <summary>
    ''' Resets the new screen's zoom rectangle to the default view for its background image, then
    ''' forces AUneZoneAdessiner so the conversions use that rectangle from the start. A Nothing
    ''' screen is ignored. RevenirZoomNormal also repaints, even though the screen is added
    ''' afterwards.
    ''' </summary>
    Public Sub AjouterEcran(e As PMEcran2)
        If e IsNot Nothing Then
            RevenirZoomNormal(e)
            e.AUneZoneAdessiner = True
            mLesPMEcrans.Add(e)
        End If
    End Sub
    Public ReadOnly Property LesLiensEcran As List(Of lienEcran)
        Get
            Return mLesLiensEcran
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes go to the current screen when there is one, and to mAUneZoneAdessinerDefaut
    ''' otherwise. ZoneADessiner follows the same rule, so changing EcranEnCours also switches the
    ''' zoom state that all conversions see.
    ''' </summary>
    Public Property AUneZoneADessiner() As Boolean      'determine si la variable zonedessiner doit etre utiliser pour 
        Get              'determiner la zone a dessiner du plan ou si on prend le plan entier.
            Dim mEcran = GetEcranEnCours()
            If mEcran Is Nothing Then
                Return mAUneZoneAdessinerDefaut
            Else
                Return mEcran.AUneZoneAdessiner
            End If
        End Get
        Set(value As Boolean)
            Dim mEcran = GetEcranEnCours()
            If mEcran Is Nothing Then
                mAUneZoneAdessinerDefaut = value
            Else
                mEcran.AUneZoneAdessiner = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Plan units: the location is the plan point drawn at the control's top-left corner, and the
    ''' width (or the height, for a portrait background) spans the whole control, as
    ''' RevenirZoomNormal's default (0,0,100,100) shows.
    ''' </summary>
    Public Property ZoneADessiner() As RectangleF
        Get
            Dim mEcran = GetEcranEnCours()
            If mEcran Is Nothing Then
                Return mZoneADessinerDefaut
            Else
                Return mEcran.ZoneADessiner
            End If
        End Get
        Set(value As RectangleF)
            Dim mEcran = GetEcranEnCours()
            If mEcran Is Nothing Then
                mZoneADessinerDefaut = value
            Else
                mEcran.ZoneADessiner = value
            End If
        End Set
    End Property
    Public Property DoitGriserPlan As Boolean
        Get
            Return mDoitGriserPlan
        End Get
        Set(ByVal value As Boolean)
            mDoitGriserPlan = value
        End Set
    End Property
    Public Property peutConfigurerAlarme As Boolean
        Get
            Return mPeutConfigurerAlarme
        End Get
        Set(value As Boolean)
            mPeutConfigurerAlarme = value
        End Set
    End Property
    Public Property TailleGrille As Integer
        Get
            Return mGrilleTaille
        End Get
        Set(value As Integer)
            mGrilleTaille = value
        End Set
    End Property
    Public Property PuissanceZoom As Integer        'utilisé dans les fonctions ZoomIn et ZoomOut
        Get
            Return mPuissanceZoom
        End Get
        Set(ByVal Value As Integer)
            mPuissanceZoom = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter only stores the flag. SetPlanModifiable also resets the drag state and the
    ''' selection, raises ChangementValeurPlanEstModifiable and repaints so the red edit border
    ''' appears or disappears.
    ''' </summary>
    Public Property EstModifiable As Boolean        'détermine si l'utilisateur peut modifier le plan
        Get
            Return mEstModifiable
        End Get
        Set(value As Boolean)
            mEstModifiable = value
        End Set
    End Property
    Public Property SelectionSansModeModification As Boolean
        Get
            Return mSelectionSansModeModification
        End Get
        Set(value As Boolean)
            mSelectionSansModeModification = value
        End Set
    End Property
    Public Property CouleurSelection As Brush        'Couleur de sélection du plan
        Get
            Return mCouleurSelection
        End Get
        Set(value As Brush)
            mCouleurSelection = value
        End Set
    End Property
    Public ReadOnly Property PlanModifie As Boolean     'true si le plan a été modifié (bool raz dans la fonctions enregistrer_plan)
        Get
            Return mPlanAEteModifie
        End Get
    End Property
    ''' <summary>
    ''' Assigning the same list to several controls lets them share copied items, because Coller
    ''' reads whatever list is set here.
    ''' </summary>
    Public Property PressePapier As List(Of Object)
        Get
            Return _PressePapier
        End Get
        Set(value As List(Of Object))
            _PressePapier = value
        End Set
    End Property
    '***********************************************************************************
    '* Méthodes
    '***********************************************************************************
    Public Sub New()
        InitializeComponent()

        'Paramétrage de l'affichage
        Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : LidePlan_MouseDown
    'date : 11.03.2013
    'objet : gestion des elements du plan grace a la souris
    '-------------------------------------------------------------------------------------
    Private Sub LidePlan_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' A press gives the plan the keyboard and the wheel (Mono leaves them elsewhere after a
        ' message box).
        Focus()
        ' Until a screen is chosen, every button is ignored.
        If mNumEcranEnCours <> -1 Then
            Select Case e.Button
                Case MouseButtons.Left
                    ' Stored on every left press so the Zoom and SelectionItem modes have their
                    ' first corner; a press while already in Zoom mode only refreshes that corner.
                    mPositionSourisMouseDown = e.Location
                    Select Case mModeSouris
                        Case eModeSouris.Zoom
                        Case eModeSouris.PretPourZoom
                            mModeSouris = eModeSouris.Zoom
                        Case eModeSouris.PretPourSelectionItem
                            mModeSouris = eModeSouris.SelectionItem
                        Case eModeSouris.Normal
                            ' Starts a possible drag: MouseMove pans or moves the selection for as
                            ' long as _mouseDown stays set, and _Itemclicked is reset so a link
                            ' from an earlier press is not followed.
                            _mouseDown = True
                            _mouseMoved = False
                            _ClickLocation = e.Location
                            _Itemclicked = Nothing

                            ' In edit mode the press selects or toggles whatever lies under the
                            ' cursor: a capteur, a link, a poste vertex or a whole poste. That
                            ' result decides whether the following drag moves items or pans the
                            ' plan.
                            If mEstModifiable Then
                                EffectuerSelection(e.Location, True, True, True, True)
                            Else

                                ' Outside edit mode, a link under the cursor is remembered so that
                                ' MouseUp can follow it on release.
                                Dim l As lienEcran = RecupererLienEcranSurCoordonneesControl(e.Location)
                                If l IsNot Nothing Then
                                    _Itemclicked = l
                                End If

                                If mSelectionSansModeModification Then
                                    ' Only capteurs can be selected this way, because the last two
                                    ' arguments exclude postes and links.
                                    EffectuerSelection(e.Location, True, True, False, False)
                                End If
                            End If
                    End Select
                Case MouseButtons.Right
                    Select Case mModeSouris
                        Case eModeSouris.Normal
                            ' The right-click target is the control itself by default. The
                            ' priority is capteur, then link, then poste, and each lookup returns
                            ' the topmost match.
                            Dim o As Object = Me
                            Dim c As PMCapteur2 = RecupererCapteurSurCoordonneesControl(e.Location)
                            Dim p As PMPoste2

                            If c IsNot Nothing Then
                                o = c
                            Else
                                Dim l As lienEcran = RecupererLienEcranSurCoordonneesControl(e.Location)
                                If l IsNot Nothing Then
                                    o = l
                                Else
                                    p = RecupererPosteSurCoordonneesControl(e.Location)
                                    If p IsNot Nothing Then
                                        o = p
                                    End If
                                End If
                            End If

                            ' Every item under the cursor, not only the topmost one, goes to
                            ' OnClicDroitLesObject before OnClicDroit fires, so handlers can offer
                            ' a choice when items overlap.
                            Dim listobject As List(Of Object) = RecupererToutLesObjectsSurCoordonneesControl(e.Location)

                            RaiseEvent OnClicDroitLesObject(Me, e, listobject)
                            RaiseEvent OnClicDroit(Me, e, o)
                        ' A right press cancels a zoom or selection mode that is waiting and
                        ' restores the arrow cursor.
                        Case eModeSouris.PretPourZoom, eModeSouris.PretPourSelectionItem
                            mModeSouris = eModeSouris.Normal
                            Cursor = Cursors.Arrow
                    End Select
            End Select
        End If
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : LidePlan_MouseMove
    'date : 11.03.2013
    'objet : gestion des elements du plan grace a la souris
    '-------------------------------------------------------------------------------------
    Private Sub LidePlan_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If mNumEcranEnCours <> -1 Then
            ' The rubber band follows the cursor: OnPaint reads the live mouse position itself, so
            ' a repaint is all that is needed here.
            If mModeSouris = eModeSouris.Zoom OrElse mModeSouris = eModeSouris.SelectionItem Then
                Me.Invalidate()
            ElseIf mModeSouris = eModeSouris.Normal AndAlso _mouseDown Then
                If mEstModifiable Then
                    ' The drag moves the selection when something is selected and pans otherwise.
                    ' MouseDown has already updated the selection, so pressing on an unselected
                    ' item selects it and the same drag moves it.
                    If PossedeAuMoinsUneSelection() Then
                        _mouseMoved = True
                        BougerSelection(e.Location)
                    Else
                        BougerPlan(e.Location)
                    End If
                Else
                    BougerPlan(e.Location)
                End If

                _ClickLocation = e.Location
            End If
        End If
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : LidePlan_MouseUp
    'date : 11.03.2013
    'objet : gestion des elements du plan grace a la souris
    '-------------------------------------------------------------------------------------
    Private Sub LidePlan_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If mNumEcranEnCours <> -1 Then
            ' Cleared for any button, so releasing any button ends a drag.
            _mouseDown = False
            Select Case e.Button
                Case Windows.Forms.MouseButtons.Left
                    Select Case mModeSouris
                        Case eModeSouris.PretPourZoom, eModeSouris.PretPourSelectionItem
                        Case eModeSouris.Normal
                            ' A drag that moved items marks the plan modified once per drag rather
                            ' than once per move, and the flag is reset for the next press.
                            If _mouseMoved Then
                                _mouseMoved = False
                                Plan_a_ete_modifie()
                                Invalidate()
                            ElseIf Not (Control.ModifierKeys = Keys.Control) AndAlso Not _Itemclicked Is Nothing AndAlso TypeOf _Itemclicked Is lienEcran Then
                                If DirectCast(_Itemclicked, lienEcran).NumEcranDestination > -1 Then
                                    ' Switching with the default zoom resets the destination
                                    ' screen's view before the event informs the host. A
                                    ' destination of -1 or lower keeps the current screen.
                                    ChangerEcranEnCours(DirectCast(_Itemclicked, lienEcran).NumEcranDestination, True)
                                    RaiseEvent Changement_EcranEnCours(Me)
                                End If
                                If DirectCast(_Itemclicked, lienEcran).EstLienZoom Then
                                    ' ZoneADessiner here reads the screen that is now current,
                                    ' which is the destination if the link just changed screen.
                                    ' Clicking a zoom link whose rectangle is already shown
                                    ' returns to the default view; otherwise the view zooms to
                                    ' that rectangle.
                                    If DirectCast(_Itemclicked, lienEcran).RectZoom = ZoneADessiner Then
                                        RevenirZoomNormal()
                                    Else
                                        Me.EffectuerZoom(DirectCast(_Itemclicked, lienEcran).RectZoom)
                                    End If
                                End If

                            End If
                        Case eModeSouris.Zoom
                            mModeSouris = eModeSouris.Normal
                            Me.Cursor = Cursors.Default
                            ' Drag rectangle in plan units; a plain click gives an empty rectangle
                            ' and leaves the zoom unchanged.
                            Dim rect As RectangleF = RectangleMouseSelectionVersPlan()

                            If rect.Width > 0 OrElse rect.Height > 0 Then
                                Me.EffectuerZoom(rect)
                            End If
                        Case eModeSouris.SelectionItem
                            mModeSouris = eModeSouris.Normal
                            Me.Cursor = Cursors.Default

                            If mEstModifiable Then

                                ' Left in control pixels because the item rectangles and vertex
                                ' positions compared against it are control coordinates.
                                Dim rect As RectangleF = RectangleMouseSelection()

                                ' A rubber-band selection replaces the previous selection rather
                                ' than adding to it.
                                ClearLaSelection()

                                Dim lesCapteurs As List(Of PMCapteur2) = RecupererCapteurSurZoneControl(rect)
                                Dim lesLiens As List(Of lienEcran) = RecupererLienEcranSurZoneControl(rect)

                                Dim lesPoints = RecupererPointPosteSurZoneControl(rect)

                                For Each c As PMCapteur2 In lesCapteurs
                                    c.EstSelectionne = True
                                Next

                                For Each l As lienEcran In lesLiens
                                    l.EstSelectionne = True
                                Next

                                ' Vertices are added one at a time, so a poste counts as fully
                                ' selected (for copy and delete) only if all of its vertices fell
                                ' inside the band.
                                For Each p As KeyValuePair(Of PMPoste2, Integer) In lesPoints
                                    p.Key.LesPointsSelectionne.Add(p.Value)
                                Next

                                Invalidate()
                            End If
                    End Select
            End Select
        End If
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : LidePlan_KeyDown
    'date : 11.03.2013
    'objet : gestion des elements du plan grace au clavier
    '-------------------------------------------------------------------------------------
    Private Sub LidePlan_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If mNumEcranEnCours <> -1 Then
            If mEstModifiable Then

                ' Editing shortcuts only work in edit mode: Ctrl+C copies, Ctrl+V pastes when the
                ' clipboard list is not empty, Delete asks for the selection to be removed, S arms
                ' rubber-band selection and D clears the selection.
                If e.Control Then
                    If e.KeyCode = Keys.C Then
                        Mettre_Selection_Dans_Presse_Papier()
                    ElseIf e.KeyCode = Keys.V Then
                        If _PressePapier.Count > 0 Then
                            Coller()
                        End If
                    End If
                ElseIf e.KeyCode = Keys.Delete Then
                    If PossedeAuMoinsUneSelection() Then
                        ' Only a request: Supprimer_un_objet raises SupprimerObjetSurLePlan with
                        ' the list, and the handler removes the items.
                        Supprimer_un_objet(RetournerSelectionEnCours())
                    End If
                ElseIf e.KeyCode = Keys.S Then
                    ModeSelectionZone()
                ElseIf e.KeyCode = Keys.D Then
                    ClearLaSelection()
                    Invalidate()
                End If

            End If
            ' The zoom keys work in either mode: Z arms rubber-band zoom and A returns to the
            ' default view.
            If e.KeyCode = Keys.Z Then
                DefinirZoom()
            ElseIf e.KeyCode = Keys.A Then
                RevenirZoomNormal()
            End If

        End If
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : LidePlan_MouseWheel
    'date : 11.03.2013
    'objet : gestion des elements du plan grace a la souris
    '-------------------------------------------------------------------------------------
    Private Sub LidePlan_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If mNumEcranEnCours <> -1 Then
            ' Each wheel event is one zoom step about the cursor, whatever the size of its delta.
            If e.Delta > 0 Then      'Si on scroll vers le haut
                ZoomIn_Mouse_Position(e.Location)
            Else                    'Si on scroll vers le bas
                ZoomOut_Mouse_Position(e.Location)
            End If
        End If
    End Sub

    '-------------------------------------------------------------------------------------
    'fonction : Rectangle_en_cours
    'objet : retourne le rectangle de travail a dessiner sur le plan
    '-------------------------------------------------------------------------------------
    Public Function Rectangle_en_cours() As RectangleF
        If Me.AUneZoneADessiner Then                 'Si on a une zone a dessiner
            Rectangle_en_cours = Me.ZoneADessiner        'Valeur de retour : la zone a dessiner
        Else                                            'Sinon
            Rectangle_en_cours = New RectangleF(0, 0, mTaille.Width, mTaille.Height) 'Valeur de retour : le plan entier
        End If
    End Function

    '-------------------------------------------------------------------------------------
    'fonction : CoordonnesControlVersPlan
    'objet : Permet de convertir les coordonnées du control en coordonnées pour le plan
    '-------------------------------------------------------------------------------------
    Public Function CoordonnesControlVersPlan(ByVal p As Point) As Point

        ' Both axes use a single scale, so plan units stay square on screen. The scale comes from
        ' the width when there is no background or the background is landscape, and from the
        ' height when it is portrait. Example: a control 500 px wide, zone (10,20,50,50) and point
        ' (250,100) give X = 250/500*50+10 = 35 and Y = 100/500*50+20 = 30.
        Dim mEcran As PMEcran2 = GetEcranEnCours()
        If mEcran Is Nothing OrElse mEcran.ImageFond Is Nothing OrElse mEcran.ImageFond.Width > mEcran.ImageFond.Height Then

            If AUneZoneADessiner = False Then 'décalage si on est en zoom
                ' Without a zoom rectangle the whole plan width spans the control, with no offset;
                ' CInt rounds each result to a whole plan unit.
                p.X = CInt(p.X / Me.Width * (mTaille.Width))
                p.Y = CInt(p.Y / Me.Width * (mTaille.Width))
            Else
                p.X = CInt(p.X / Me.Width * (ZoneADessiner.Width) + ZoneADessiner.X)
                p.Y = CInt(p.Y / Me.Width * (ZoneADessiner.Width) + ZoneADessiner.Y)
            End If
        Else

            If AUneZoneADessiner = False Then 'décalage si on est en zoom
                p.X = CInt(p.X / Me.Height * (mTaille.Height))
                p.Y = CInt(p.Y / Me.Height * (mTaille.Height))
            Else
                p.X = CInt(p.X / Me.Height * (ZoneADessiner.Height) + ZoneADessiner.X)
                p.Y = CInt(p.Y / Me.Height * (ZoneADessiner.Height) + ZoneADessiner.Y)
            End If

        End If
        CoordonnesControlVersPlan = p
    End Function
    ''' <summary>
    ''' Same conversion as the Point overload, but without rounding, for drags and snapping that
    ''' need fractional plan units.
    ''' </summary>
    Public Function CoordonnesControlVersPlan(ByVal p As PointF) As PointF

        Dim mEcran As PMEcran2 = GetEcranEnCours()
        If mEcran Is Nothing OrElse mEcran.ImageFond Is Nothing OrElse mEcran.ImageFond.Width > mEcran.ImageFond.Height Then

            If AUneZoneADessiner = False Then 'décalage si on est en zoom
                p.X = p.X / Me.Width * (mTaille.Width)
                p.Y = p.Y / Me.Width * (mTaille.Width)
            Else
                p.X = p.X / Me.Width * (ZoneADessiner.Width) + ZoneADessiner.X
                p.Y = p.Y / Me.Width * (ZoneADessiner.Width) + ZoneADessiner.Y
            End If
        Else

            If AUneZoneADessiner = False Then 'décalage si on est en zoom
                p.X = p.X / Me.Height * (mTaille.Height)
                p.Y = p.Y / Me.Height * (mTaille.Height)
            Else
                p.X = p.X / Me.Height * (ZoneADessiner.Height) + ZoneADessiner.X
                p.Y = p.Y / Me.Height * (ZoneADessiner.Height) + ZoneADessiner.Y
            End If

        End If
        CoordonnesControlVersPlan = p
    End Function

    '-------------------------------------------------------------------------------------
    'fonction : TailleControlVersPlan
    'objet : retourne la taille d'un objet tailleObjetControl en tailleObjetPlan
    '-------------------------------------------------------------------------------------
    Public Function TailleControlVersPlan(ByVal t As Size) As Size

        ' Unlike the point conversion, width and height are scaled separately, by the control
        ' width and the control height. Example: a control of 500x400 with a zone of 50x50 turns
        ' the size (100,80) into (10,10).
        If AUneZoneADessiner = False Then
            t.Width = DoubleToIntegerProche(t.Width / Me.Width * (Me.Taille.Width))
            t.Height = DoubleToIntegerProche(t.Height / Me.Height * (Me.Taille.Height))
        Else
            t.Width = DoubleToIntegerProche(t.Width / Me.Width * (Me.ZoneADessiner.Width))
            t.Height = DoubleToIntegerProche(t.Height / Me.Height * (Me.ZoneADessiner.Height))
        End If

        TailleControlVersPlan = t
    End Function
    Public Function TailleControlVersPlan(ByVal t As SizeF) As SizeF

        If AUneZoneADessiner = False Then
            t.Width = t.Width / Me.Width * (Me.Taille.Width)
            t.Height = t.Height / Me.Height * (Me.Taille.Height)
        Else
            t.Width = t.Width / Me.Width * (Me.ZoneADessiner.Width)
            t.Height = t.Height / Me.Height * (Me.ZoneADessiner.Height)
        End If

        TailleControlVersPlan = t
    End Function

    '-------------------------------------------------------------------------------------
    'fonction : CoordonnesPlanVersControlZoom
    'objet : retourne la position des coordonnées p du plan en un point dessiné par le control
    '-------------------------------------------------------------------------------------
    Public Function CoordonneesPlanVersControlZoom(ByVal p As PointF, Optional ByVal rapport_hauteur_diff As Single = 0) As PointF

        ' Inverse of CoordonnesControlVersPlan with the same single scale: with a control 500 px
        ' wide and zone (10,20,50,50), the plan point (35,30) maps back to (250,100). A positive
        ' rapport_hauteur_diff multiplies only the vertical scale.
        Dim mEcran As PMEcran2 = GetEcranEnCours()
        If mEcran Is Nothing OrElse mEcran.ImageFond Is Nothing OrElse mEcran.ImageFond.Width > mEcran.ImageFond.Height Then

            If AUneZoneADessiner = False Then 'retrait si on est en zoom
                p.X = p.X / mTaille.Width * Me.Width
                If rapport_hauteur_diff > 0 Then
                    p.Y = p.Y / mTaille.Width * (Me.Width * rapport_hauteur_diff)
                Else
                    p.Y = p.Y / mTaille.Width * (Me.Width)
                End If
            Else
                ' A zoom rectangle with zero size would cause a division by zero, so every point
                ' then maps to the control's top-left corner.
                If ZoneADessiner.Width <> 0 AndAlso ZoneADessiner.Height <> 0 Then
                    p.X = ((p.X - ZoneADessiner.X) / ZoneADessiner.Width * (Me.Width))
                    If rapport_hauteur_diff > 0 Then
                        p.Y = ((p.Y - ZoneADessiner.Y) / ZoneADessiner.Width * (Me.Width * rapport_hauteur_diff))
                    Else
                        p.Y = ((p.Y - ZoneADessiner.Y) / ZoneADessiner.Width * (Me.Width))
                    End If
                Else
                    p.X = 0
                    p.Y = 0
                End If

            End If
        Else

            ' Portrait background: the single scale comes from the control height and the zone
            ' height.
            If AUneZoneADessiner = False Then 'retrait si on est en zoom
                p.X = p.X / mTaille.Height * Me.Height
                If rapport_hauteur_diff > 0 Then
                    p.Y = p.Y / mTaille.Height * (Me.Height * rapport_hauteur_diff)
                Else
                    p.Y = p.Y / mTaille.Height * (Me.Height)
                End If
            Else

                If ZoneADessiner.Width <> 0 AndAlso ZoneADessiner.Height <> 0 Then
                    p.X = ((p.X - ZoneADessiner.X) / ZoneADessiner.Height * (Me.Height))
                    If rapport_hauteur_diff > 0 Then
                        p.Y = ((p.Y - ZoneADessiner.Y) / ZoneADessiner.Height * (Me.Height * rapport_hauteur_diff))
                    Else
                        p.Y = ((p.Y - ZoneADessiner.Y) / ZoneADessiner.Height * (Me.Height))
                    End If
                Else
                    p.X = 0
                    p.Y = 0

                End If
            End If

        End If

        CoordonneesPlanVersControlZoom = p
    End Function
    ''' <summary>
    ''' Integer version of the same mapping, rounding each coordinate through DoubleToIntegerProche.
    ''' </summary>
    Public Function CoordonneesPlanVersControlZoom(ByVal p As Point, Optional ByVal rapport_hauteur_diff As Single = 0) As Point

        Dim mEcran As PMEcran2 = GetEcranEnCours()
        If mEcran Is Nothing OrElse mEcran.ImageFond Is Nothing OrElse mEcran.ImageFond.Width > mEcran.ImageFond.Height Then

            If AUneZoneADessiner = False Then 'retrait si on est en zoom
                p.X = DoubleToIntegerProche(p.X / mTaille.Width * Me.Width)
                If rapport_hauteur_diff > 0 Then
                    p.Y = DoubleToIntegerProche(p.Y / mTaille.Width * (Me.Width * rapport_hauteur_diff))
                Else
                    p.Y = DoubleToIntegerProche(p.Y / mTaille.Width * (Me.Width))
                End If
            Else
                If ZoneADessiner.Width <> 0 AndAlso ZoneADessiner.Height <> 0 Then
                    p.X = DoubleToIntegerProche(((p.X - ZoneADessiner.X) / ZoneADessiner.Width * (Me.Width)))
                    If rapport_hauteur_diff > 0 Then
                        p.Y = DoubleToIntegerProche(((p.Y - ZoneADessiner.Y) / ZoneADessiner.Width * (Me.Width * rapport_hauteur_diff)))
                    Else
                        p.Y = DoubleToIntegerProche(((p.Y - ZoneADessiner.Y) / ZoneADessiner.Width * (Me.Width)))
                    End If
                Else
                    p.X = 0
                    p.Y = 0
                End If

            End If
        Else

            If AUneZoneADessiner = False Then 'retrait si on est en zoom
                p.X = DoubleToIntegerProche(p.X / mTaille.Height * Me.Height)
                If rapport_hauteur_diff > 0 Then
                    p.Y = DoubleToIntegerProche(p.Y / mTaille.Height * (Me.Height * rapport_hauteur_diff))
                Else
                    p.Y = DoubleToIntegerProche(p.Y / mTaille.Height * (Me.Height))
                End If
            Else
                If ZoneADessiner.Width <> 0 AndAlso ZoneADessiner.Height <> 0 Then
                    p.X = DoubleToIntegerProche(((p.X - ZoneADessiner.X) / ZoneADessiner.Height * (Me.Height)))
                    If rapport_hauteur_diff > 0 Then
                        p.Y = DoubleToIntegerProche(((p.Y - ZoneADessiner.Y) / ZoneADessiner.Height * (Me.Height * rapport_hauteur_diff)))
                    Else
                        p.Y = DoubleToIntegerProche(((p.Y - ZoneADessiner.Y) / ZoneADessiner.Height * (Me.Height)))
                    End If
                Else
                    p.X = 0
                    p.Y = 0
                End If
            End If

        End If

        CoordonneesPlanVersControlZoom = p
    End Function

    '-------------------------------------------------------------------------------------
    'fonction : TaillePlanVersControlZoom
    'objet : retourne la taille d'un objet tailleObjetPlan en tailleObjetControl
    '-------------------------------------------------------------------------------------
    Public Function TaillePlanVersControlZoom(ByVal p As Size) As Size

        ' Sizes scale per axis, as in TailleControlVersPlan, which makes this its inverse. A zoom
        ' rectangle with zero size gives a zero size.
        If AUneZoneADessiner = False Then 'décalage si on est en zoom
            p.Width = DoubleToIntegerProche(p.Width / mTaille.Width * Me.Width)
            p.Height = DoubleToIntegerProche(p.Height / mTaille.Height * Me.Height)
        Else
            If AUneZoneADessiner AndAlso ZoneADessiner.Width <> 0 AndAlso ZoneADessiner.Height <> 0 Then
                p.Width = DoubleToIntegerProche((p.Width / ZoneADessiner.Width * Me.Width))
                p.Height = DoubleToIntegerProche((p.Height / ZoneADessiner.Height * Me.Height))
            ElseIf AUneZoneADessiner Then
                p.Width = 0
                p.Height = 0
            End If
        End If

        TaillePlanVersControlZoom = p
    End Function
    Public Function TaillePlanVersControlZoom(ByVal p As SizeF) As SizeF

        If AUneZoneADessiner = False Then 'décalage si on est en zoom
            p.Width = p.Width / mTaille.Width * Me.Width
            p.Height = p.Height / mTaille.Height * Me.Height
        Else
            If AUneZoneADessiner AndAlso ZoneADessiner.Width <> 0 AndAlso ZoneADessiner.Height <> 0 Then
                p.Width = (p.Width / ZoneADessiner.Width * Me.Width)
                p.Height = (p.Height / ZoneADessiner.Height * Me.Height)
            ElseIf AUneZoneADessiner Then
                p.Width = 0
                p.Height = 0
            End If
        End If

        TaillePlanVersControlZoom = p
    End Function
    ''' <summary>
    ''' The location goes through the single-scale point conversion and the size through the
    ''' per-axis size conversion; the move routines use this to get an item's drawn rectangle in
    ''' plan units for clamping.
    ''' </summary>
    Public Function RectangleControlVersPlan(rect As RectangleF) As RectangleF
        rect.Location = CoordonnesControlVersPlan(rect.Location)
        rect.Size = TailleControlVersPlan(rect.Size)
        Return rect
    End Function
    Public Function RectangleControlVersPlan(rect As Rectangle) As Rectangle
        rect.Location = CoordonnesControlVersPlan(rect.Location)
        rect.Size = TailleControlVersPlan(rect.Size)
        Return rect
    End Function

    '-------------------------------------------------------------------------------------
    'fonction : RectangleMouseSelectionVersPlan
    'objet : retourne la surface de selection de la souris transformée selon le plan 
    '-------------------------------------------------------------------------------------
    Public Function RectangleMouseSelectionVersPlan() As RectangleF
        ' The second corner is the cursor position at the moment of the call, not an event
        ' argument, so the rectangle always runs from the press point to where the mouse is now.
        Dim positionMouseControl As Point = Me.PointToClient(MousePosition)
        Dim rectanglemouse As New RectangleF(0, 0, 0, 0)

        ' The four branches normalise the drag to a positive width and height whatever its
        ' direction. If the cursor is level with the press point on either axis, no branch matches
        ' and the rectangle stays empty. Example: a press at (200,150) with the cursor at
        ' (120,180) gives (120,150,80,30).
        If positionMouseControl.X > mPositionSourisMouseDown.X And positionMouseControl.Y > mPositionSourisMouseDown.Y Then
            rectanglemouse = New RectangleF(mPositionSourisMouseDown.X, mPositionSourisMouseDown.Y, positionMouseControl.X - mPositionSourisMouseDown.X, positionMouseControl.Y - mPositionSourisMouseDown.Y)
        ElseIf positionMouseControl.X > mPositionSourisMouseDown.X And positionMouseControl.Y < mPositionSourisMouseDown.Y Then
            rectanglemouse = New RectangleF(mPositionSourisMouseDown.X, positionMouseControl.Y, positionMouseControl.X - mPositionSourisMouseDown.X, mPositionSourisMouseDown.Y - positionMouseControl.Y)
        ElseIf positionMouseControl.X < mPositionSourisMouseDown.X And positionMouseControl.Y > mPositionSourisMouseDown.Y Then
            rectanglemouse = New RectangleF(positionMouseControl.X, mPositionSourisMouseDown.Y, mPositionSourisMouseDown.X - positionMouseControl.X, positionMouseControl.Y - mPositionSourisMouseDown.Y)
        ElseIf positionMouseControl.X < mPositionSourisMouseDown.X And positionMouseControl.Y < mPositionSourisMouseDown.Y Then
            rectanglemouse = New RectangleF(positionMouseControl.X, positionMouseControl.Y, mPositionSourisMouseDown.X - positionMouseControl.X, mPositionSourisMouseDown.Y - positionMouseControl.Y)
        End If

        ' Converted to plan units for EffectuerZoom; an empty drag becomes a zero-size rectangle
        ' at the zoom origin, which MouseUp ignores.
        Return New RectangleF(CoordonnesControlVersPlan(rectanglemouse.Location), TailleControlVersPlan(rectanglemouse.Size))
    End Function
    ''' <summary>
    ''' Same normalised drag rectangle, left in control pixels for the rubber-band selection.
    ''' </summary>
    Public Function RectangleMouseSelection() As RectangleF
        Dim positionMouseControl As Point = Me.PointToClient(MousePosition)
        Dim rectanglemouse As New RectangleF(0, 0, 0, 0)

        If positionMouseControl.X > mPositionSourisMouseDown.X And positionMouseControl.Y > mPositionSourisMouseDown.Y Then
            rectanglemouse = New RectangleF(mPositionSourisMouseDown.X, mPositionSourisMouseDown.Y, positionMouseControl.X - mPositionSourisMouseDown.X, positionMouseControl.Y - mPositionSourisMouseDown.Y)
        ElseIf positionMouseControl.X > mPositionSourisMouseDown.X And positionMouseControl.Y < mPositionSourisMouseDown.Y Then
            rectanglemouse = New RectangleF(mPositionSourisMouseDown.X, positionMouseControl.Y, positionMouseControl.X - mPositionSourisMouseDown.X, mPositionSourisMouseDown.Y - positionMouseControl.Y)
        ElseIf positionMouseControl.X < mPositionSourisMouseDown.X And positionMouseControl.Y > mPositionSourisMouseDown.Y Then
            rectanglemouse = New RectangleF(positionMouseControl.X, mPositionSourisMouseDown.Y, mPositionSourisMouseDown.X - positionMouseControl.X, positionMouseControl.Y - mPositionSourisMouseDown.Y)
        ElseIf positionMouseControl.X < mPositionSourisMouseDown.X And positionMouseControl.Y < mPositionSourisMouseDown.Y Then
            rectanglemouse = New RectangleF(positionMouseControl.X, positionMouseControl.Y, mPositionSourisMouseDown.X - positionMouseControl.X, mPositionSourisMouseDown.Y - positionMouseControl.Y)
        End If

        Return New RectangleF(rectanglemouse.Location, rectanglemouse.Size)
    End Function
    '-------------------------------------------------------------------------------------
    'fonction : ImageDepuisFichier
    'objet : crée une image a partir d'un path, si jamais l'image est trop grande
    '        on la réduit pour ne pas que cela ralentisse trop le programme
    '-------------------------------------------------------------------------------------
    Public Shared Function ImageDepuisFichier(path As String) As Image
        Try
            ' The extension test ignores case. PDFs are rasterised through ImageMagick, and every
            ' other file is opened directly by GDI+.
            If IO.Path.GetExtension(path).ToUpper = ".PDF" Then

                Dim readSetting As New MagickReadSettings
                readSetting.Density = New Density(300)
                Using images As New MagickImageCollection()
                    ' All pages are read at 300 DPI; AppendVertically stacks them into one tall
                    ' image, which is then passed to GDI+ as PNG bytes.
                    images.Read(path, readSetting)

                    ' Append all the pages of the PDF into one long image
                    Using appendImage As IMagickImage = images.AppendVertically()

                        Dim bitmap As New Bitmap(New IO.MemoryStream(appendImage.ToByteArray(MagickFormat.Png)))

                        ' An image within the limit on both sides is returned as a copy at its own
                        ' size.
                        If bitmap.Width <= mTailleMaxImage AndAlso bitmap.Height <= mTailleMaxImage Then
                            Return New Bitmap(bitmap)
                        Else
                            Dim facteurZoom As Double = 1

                            ' The longer side sets the factor, so that side becomes exactly the
                            ' limit and the aspect ratio is kept. Example: 4000x3000 gives
                            ' 2000/4000 = 0.5 and a result of 2000x1500.
                            If bitmap.Width >= bitmap.Height Then
                                facteurZoom = mTailleMaxImage / bitmap.Width
                            ElseIf bitmap.Width < bitmap.Height Then
                                facteurZoom = mTailleMaxImage / bitmap.Height
                            End If

                            Return New Bitmap(bitmap, New Size(DoubleToIntegerProche(bitmap.Width * facteurZoom), DoubleToIntegerProche(bitmap.Height * facteurZoom)))
                        End If
                    End Using
                End Using
            Else

                Using bitmap As New Bitmap(path)

                    ' New Bitmap(bitmap) copies the pixels, so the returned image no longer
                    ' depends on the bitmap loaded from the file, which the Using block disposes.
                    If bitmap.Width <= mTailleMaxImage AndAlso bitmap.Height <= mTailleMaxImage Then
                        Return New Bitmap(bitmap)
                    Else
                        Dim facteurZoom As Double = 1

                        If bitmap.Width >= bitmap.Height Then
                            facteurZoom = mTailleMaxImage / bitmap.Width
                        ElseIf bitmap.Width < bitmap.Height Then
                            facteurZoom = mTailleMaxImage / bitmap.Height
                        End If

                        Return New Bitmap(bitmap, New Size(DoubleToIntegerProche(bitmap.Width * facteurZoom), DoubleToIntegerProche(bitmap.Height * facteurZoom)))
                    End If
                End Using
            End If
        Catch ex As Exception
        End Try

        ' Any exception while reading or scaling ends up here with Nothing, so callers have to
        ' check the result.
        Return Nothing
    End Function

    '-------------------------------------------------------------------------------------
    'procedure : OnPaint
    'objet : dessine le plan sur le control
    '-------------------------------------------------------------------------------------
    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        If (Me.mBloquerDessin = False) Or True Then
            Try
                ' Stored for the drawing helpers and for the items' Dessiner calls, which draw
                ' through the Graphics property.
                mGraphics = e.Graphics                                                              'Début du dessin
                ' The background colour fills the whole control first, so areas not covered by the
                ' screen image show it.
                mGraphics.Clear(mCouleurFond)
                Me.mGraphics.SmoothingMode = SmoothingMode.HighQuality

                ' Drawing order sets the stacking: background screen, grid, postes, capteurs, then
                ' links. Within each list later items are drawn over earlier ones, which matches
                ' the hit tests that keep the last match.
                If mNumEcranEnCours <> -1 Then
                    Me.DessinerEcrans()                                                                 'Dessin de l'image de fond

                    Me.DessinerGrille()                                                                     'Dessin de la grille

                    Me.DessinerPostes()                                                                     'Dessin des postes 
                    Me.DessinerCapteurs()                                                                   'Dessin des capteurs
                    Me.DessinerLiensEcran()
                End If

                If Me.mEstModifiable Then   'si le mode modifiable est activé alors on dessine un rectangle rouge
                    mGraphics.DrawRectangle(New Pen(Color.Red, 10), Me.DisplayRectangle)
                End If

                ' Rubber band for the Zoom and SelectionItem modes, built from the press point and
                ' the live cursor in the same way as RectangleMouseSelection, so MouseMove only
                ' has to invalidate.
                If Me.mModeSouris = eModeSouris.Zoom OrElse Me.mModeSouris = eModeSouris.SelectionItem Then

                    Dim position_mouse As Point = Me.PointToClient(MousePosition)
                    Dim rectangleMouse As Rectangle = New Rectangle(0, 0, 0, 0)

                    If position_mouse.X > mPositionSourisMouseDown.X And position_mouse.Y > mPositionSourisMouseDown.Y Then
                        rectangleMouse = New Rectangle(mPositionSourisMouseDown.X, mPositionSourisMouseDown.Y, position_mouse.X - mPositionSourisMouseDown.X, position_mouse.Y - mPositionSourisMouseDown.Y)
                    ElseIf position_mouse.X > mPositionSourisMouseDown.X And position_mouse.Y < mPositionSourisMouseDown.Y Then
                        rectangleMouse = New Rectangle(mPositionSourisMouseDown.X, position_mouse.Y, position_mouse.X - mPositionSourisMouseDown.X, mPositionSourisMouseDown.Y - position_mouse.Y)
                    ElseIf position_mouse.X < mPositionSourisMouseDown.X And position_mouse.Y > mPositionSourisMouseDown.Y Then
                        rectangleMouse = New Rectangle(position_mouse.X, mPositionSourisMouseDown.Y, mPositionSourisMouseDown.X - position_mouse.X, position_mouse.Y - mPositionSourisMouseDown.Y)
                    ElseIf position_mouse.X < mPositionSourisMouseDown.X And position_mouse.Y < mPositionSourisMouseDown.Y Then
                        rectangleMouse = New Rectangle(position_mouse.X, position_mouse.Y, mPositionSourisMouseDown.X - position_mouse.X, mPositionSourisMouseDown.Y - position_mouse.Y)
                    End If

                    ' A translucent fill (alpha 90) and then an opaque outline of the same blue,
                    ' using one pen for both by changing its colour in between.
                    Dim p As Pen = New Pen(Color.DarkBlue, 1)
                    p.Color = Color.FromArgb(90, 0, 82, 255)
                    mGraphics.FillRectangle(p.Brush, rectangleMouse)
                    p.Color = Color.FromArgb(255, 0, 82, 255)
                    mGraphics.DrawRectangle(p, rectangleMouse)
                    p.Dispose()
                End If

                ' The overlay is drawn last so it covers everything, and the message is centred
                ' using its measured size.
                If mDoitGriserPlan Then
                    Dim rectangle As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
                    Dim p As Pen = New Pen(Color.FromArgb(125, 125, 125, 125))

                    mGraphics.FillRectangle(p.Brush, rectangle)
                    p.Dispose()

                    Dim text As String = "CGLIDE STOPPÉE"
                    Dim font As New System.Drawing.Font("Arial", 30, FontStyle.Bold)
                    Dim rectangleText As Size = TextRenderer.MeasureText(text, font)
                    Dim point As PointF = New PointF(CSng(Me.Width / 2 - rectangleText.Width / 2), CSng(Me.Height / 2 - rectangleText.Height / 2))

                    mGraphics.DrawString(text, font, New Pen(Color.Red).Brush, point)

                End If

            Catch ex As Exception
            End Try
        End If

    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : DessinerPostes et liens
    'objet : dessine des objet sur le plan
    '-------------------------------------------------------------------------------------
    Private Sub DessinerEcrans()
        ' Only the first screen with the current number draws; it receives the plan size along
        ' with the control.
        For Each p As PMEcran2 In mLesPMEcrans
            If p.NumEcran = mNumEcranEnCours Then
                p.Dessiner(Me, mTaille)
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Postes, capteurs and links of other screens stay in the lists but are skipped during
    ''' drawing.
    ''' </summary>
    Private Sub DessinerPostes()
        For Each p As PMPoste2 In mLesPMPostes
            If p.NumEcran = mNumEcranEnCours Then
                p.Dessiner(Me)
            End If
        Next
    End Sub
    Private Sub DessinerCapteurs()
        For Each c As PMCapteur2 In mLesPMCapteurs
            If c.NumEcran = mNumEcranEnCours Then
                c.Dessiner(Me)
            End If
        Next
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : Dessiner
    '-------------------------------------------------------------------------------------
    Private Sub DessinerLiensEcran()
        For Each c As lienEcran In mLesLiensEcran
            If c.NumEcran = mNumEcranEnCours Then
                c.Dessiner(Me, c)
            End If
        Next
    End Sub


    '-------------------------------------------------------------------------------------
    'procedure : DessinerGrille
    'objet : dessine la grille sur le plan
    '-------------------------------------------------------------------------------------
    Private Sub DessinerGrille()
        ' Walks the plan extent in tenths of a unit and draws a line across the whole plan at each
        ' multiple of the grid step. Example: a grid of 50 on a screen 100 units wide gives
        ' vertical lines at 0, 5, 10 and so on up to 100 plan units.
        If mGrilleTaille > 0 Then
            ' The extent comes from the current screen's plan rectangle, not from mTaille.
            Dim taillePlanEcran As Size = GetEcranEnCours.GetRectangleEcranPlan(Me).Size
            For i = 0 To taillePlanEcran.Width * 10 'Par 10 car c'est en mm et non cm
                If i Mod mGrilleTaille = 0 Then
                    Me.Graphics.DrawLine(Pens.Black, CoordonneesPlanVersControlZoom(New PointF(i / 10, 0), 0), CoordonneesPlanVersControlZoom(New PointF(i / 10, taillePlanEcran.Height), 0))
                End If
            Next
            For i = 0 To taillePlanEcran.Height * 10 'Par 10 car c'est en mm et non cm
                If i Mod mGrilleTaille = 0 Then
                    Me.Graphics.DrawLine(Pens.Black, CoordonneesPlanVersControlZoom(New PointF(0, i / 10), 0), CoordonneesPlanVersControlZoom(New PointF(taillePlanEcran.Width, i / 10), 0))
                End If
            Next
        End If

    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : EffectuerZoom
    'date : 04.08.2014
    'objet : centre le plan sur la zone indiquée
    '-------------------------------------------------------------------------------------
    Private Sub EffectuerZoom(rect As RectangleF)

        ' Makes the rectangle square about its centre by growing the shorter side, because the
        ' point conversions use one scale for both axes. Example: (10,20,40,20) becomes
        ' (10,10,40,40).
        If rect.Width > rect.Height Then
            Dim aajouter As Single = rect.Width - rect.Height
            rect.Height = rect.Width
            rect.Y = rect.Y - aajouter / 2
        End If

        If rect.Height > rect.Width Then
            Dim aajouter As Single = rect.Height - rect.Width
            rect.Width = rect.Height
            rect.X = rect.X - aajouter / 2
        End If

        ' Zooming always turns the rectangle on, even for a screen that had none; no bounds are
        ' applied here.
        AUneZoneADessiner = True
        ZoneADessiner = rect
        Invalidate()

    End Sub

    '-------------------------------------------------------------------------------------
    'fonction : RecupererPosteSurCoordonneesControl
    'date : 18.02.2014
    'objet : retourne le poste située aux coordonnes du control (coordonnees d'un mouse)
    '-------------------------------------------------------------------------------------
    Private Function RecupererPosteSurCoordonneesControl(ByVal p As Point) As PMPoste2
        ' Scans the whole list without stopping, so the last poste whose polygon contains the
        ' point wins, which is the one drawn on top. An exception leaves whatever was found so
        ' far, or Nothing.
        RecupererPosteSurCoordonneesControl = Nothing
        Try
            For Each poste As PMPoste2 In mLesPMPostes
                ' With And instead of AndAlso, the polygon test also runs for postes of other
                ' screens before their screen number is checked.
                If (poste.GetPolygone(Me).IsVisible(p) = True) And poste.NumEcran = EcranEnCours Then
                    RecupererPosteSurCoordonneesControl = poste
                End If
            Next
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Hit-tests a 10-pixel circle around each vertex of the current screen's postes, in control
    ''' pixels. It returns the last match, or (Nothing, -1) when no vertex is close enough.
    ''' </summary>
    Private Function RecupererPointPosteSurCoordonneesControl(ByVal p As Point) As KeyValuePair(Of PMPoste2, Integer)
        Dim poste As PMPoste2 = Nothing
        Dim numpoint As Integer = -1
        Try

            For Each c As PMPoste2 In Me.mLesPMPostes

                If c.NumEcran = EcranEnCours Then

                    For i = 0 To c.LesPoints.Count - 1

                        Dim gp = New GraphicsPath
                        Dim r = New Rectangle(CoordonneesPlanVersControlZoom(c.LesPoints(i)).X - 5, CoordonneesPlanVersControlZoom(c.LesPoints(i)).Y - 5, 10, 10)
                        gp.AddEllipse(r)

                        If gp.IsVisible(p) = True Then
                            poste = c
                            numpoint = i

                        End If

                    Next
                End If
            Next
        Catch ex As Exception
        End Try
        Return New KeyValuePair(Of PMPoste2, Integer)(poste, numpoint)
    End Function
    ''' <summary>
    ''' Every vertex whose control position lies inside the rectangle, as (poste, vertex index)
    ''' pairs; a poste appears once for each vertex that is inside.
    ''' </summary>
    Private Function RecupererPointPosteSurZoneControl(ByVal zone As RectangleF) As List(Of KeyValuePair(Of PMPoste2, Integer))
        Dim lesPoints As New List(Of KeyValuePair(Of PMPoste2, Integer))
        Try

            For Each c As PMPoste2 In Me.mLesPMPostes

                If c.NumEcran = EcranEnCours Then

                    For i = 0 To c.LesPoints.Count - 1

                        ' Vertex positions are converted to control pixels because the zone comes
                        ' from the mouse in control coordinates.
                        If zone.Contains(CoordonneesPlanVersControlZoom(c.LesPoints(i))) Then
                            lesPoints.Add(New KeyValuePair(Of PMPoste2, Integer)(c, i))
                        End If

                    Next
                End If
            Next
        Catch ex As Exception
        End Try
        Return lesPoints
    End Function

    '-------------------------------------------------------------------------------------
    'fonction : RecupererCapteurSurCoordonneesControl
    'date : 18.02.2014
    'objet : retourne le capteur située aux coordonnes du control (coordonnees d'un mouse)
    '-------------------------------------------------------------------------------------
    Private Function RecupererCapteurSurCoordonneesControl(p As Point) As PMCapteur2
        ' Capteurs hidden by CapteurEstAfficheSelonTaille cannot be clicked. A hit on either the
        ' capteur rectangle or its text rectangle counts, and the last match wins.
        RecupererCapteurSurCoordonneesControl = Nothing
        Try
            For Each c As PMCapteur2 In Me.mLesPMCapteurs
                If c.NumEcran = EcranEnCours AndAlso c.CapteurEstAfficheSelonTaille(Me) Then
                    If c.GetRectangle(Me).Contains(p) OrElse c.GetRectangleTexte(Me).Contains(p) Then
                        RecupererCapteurSurCoordonneesControl = c
                    End If

                End If
            Next
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Same visibility rule, but any overlap with the rectangle is enough, so the band does not
    ''' need to enclose the capteur.
    ''' </summary>
    Private Function RecupererCapteurSurZoneControl(rect As RectangleF) As List(Of PMCapteur2)
        Dim lesCapteurs As New List(Of PMCapteur2)
        Try
            For Each c As PMCapteur2 In Me.mLesPMCapteurs
                If c.NumEcran = EcranEnCours AndAlso c.CapteurEstAfficheSelonTaille(Me) Then
                    If rect.IntersectsWith(c.GetRectangle(Me)) OrElse rect.IntersectsWith(c.GetRectangleTexte(Me)) Then
                        lesCapteurs.Add(c)
                    End If

                End If
            Next
        Catch ex As Exception
        End Try
        Return lesCapteurs
    End Function

    '-------------------------------------------------------------------------------------
    'fonction : RecupererLienEcranSurCoordonneesControl
    'date : 18.02.2014
    'objet : retourne le lien ecran situe aux coordonnees du control (coordonnees d'un mouse)
    '-------------------------------------------------------------------------------------
    Private Function RecupererLienEcranSurCoordonneesControl(p As Point) As lienEcran
        ' Same rules as for capteurs, applied to the current screen's links through
        ' LienEcranEstAfficheSelonTaille.
        RecupererLienEcranSurCoordonneesControl = Nothing

        Try
            For Each c As lienEcran In Me.mLesLiensEcran
                If c.NumEcran = EcranEnCours AndAlso c.LienEcranEstAfficheSelonTaille(Me) Then
                    If c.GetRectangle(Me).Contains(p) OrElse c.GetRectangleTexte(Me).Contains(p) Then
                        RecupererLienEcranSurCoordonneesControl = c
                    End If

                End If
            Next
        Catch ex As Exception
        End Try
    End Function
    Private Function RecupererLienEcranSurZoneControl(rect As RectangleF) As List(Of lienEcran)
        Dim lesLiens As New List(Of lienEcran)

        Try
            For Each c As lienEcran In Me.mLesLiensEcran
                If c.NumEcran = EcranEnCours AndAlso c.LienEcranEstAfficheSelonTaille(Me) Then
                    If rect.IntersectsWith(c.GetRectangle(Me)) OrElse rect.IntersectsWith(c.GetRectangleTexte(Me)) Then
                        lesLiens.Add(c)
                    End If

                End If
            Next
        Catch ex As Exception
        End Try
        Return lesLiens
    End Function

    ''' <summary>
    ''' Collects every hit in type order (postes, capteurs, links). Each type has its own Try, so a
    ''' failure in one list does not lose the hits already found in the others.
    ''' </summary>
    Private Function RecupererToutLesObjectsSurCoordonneesControl(p As Point) As List(Of Object)
        Dim a As New List(Of Object)
        Try
            For Each po As PMPoste2 In Me.mLesPMPostes
                If (po.GetPolygone(Me).IsVisible(p) = True) And po.NumEcran = EcranEnCours Then
                    a.Add(po)
                End If
            Next
        Catch ex As Exception
        End Try

        Try
            For Each cap As PMCapteur2 In Me.mLesPMCapteurs
                If cap.NumEcran = EcranEnCours AndAlso cap.CapteurEstAfficheSelonTaille(Me) Then
                    If cap.GetRectangle(Me).Contains(p) OrElse cap.GetRectangleTexte(Me).Contains(p) Then
                        a.Add(cap)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

        Try
            For Each l As lienEcran In Me.mLesLiensEcran
                If l.NumEcran = EcranEnCours AndAlso l.LienEcranEstAfficheSelonTaille(Me) Then
                    If l.GetRectangle(Me).Contains(p) OrElse l.GetRectangleTexte(Me).Contains(p) Then
                        a.Add(l)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return a
    End Function

    '-------------------------------------------------------------------------------------
    'fonction : PositionSourisGrille
    'date : 14.04.2015
    'objet : retourne la position de la sourie (en mm) selon la grille (ex. si on est a 126 et
    '       que la grille = 50 ça renverra 150.
    '-------------------------------------------------------------------------------------
    Private Function PositionSourisGrille(p As PointF, Optional offset As PointF = Nothing) As PointF
        ' Rounds each coordinate to the nearest multiple of mGrilleTaille/10 plan units, with ties
        ' going down, and then subtracts the optional offset. With no grid, both the snapping and
        ' the offset are skipped. Example: a grid of 50 gives a step of 5, so 12.6 becomes 15 and
        ' 12.4 becomes 10; -2.6 has a remainder of -2.6 in VB, so it becomes 0.
        If mGrilleTaille > 0 Then

            ' VB gives Mod lower precedence than /, so this reads as p.X Mod (mGrilleTaille / 10).
            If p.X Mod mGrilleTaille / 10 > (mGrilleTaille / 10) / 2 Then
                p.X += mGrilleTaille / 10 - p.X Mod mGrilleTaille / 10
            Else
                p.X -= p.X Mod mGrilleTaille / 10
            End If

            If p.Y Mod mGrilleTaille / 10 > (mGrilleTaille / 10) / 2 Then
                p.Y += mGrilleTaille / 10 - p.Y Mod mGrilleTaille / 10
            Else
                p.Y -= p.Y Mod mGrilleTaille / 10
            End If

            ' An all-zero offset compares equal to Nothing and is skipped, which gives the same
            ' result anyway.
            If offset <> Nothing Then
                p = New PointF(p.X - offset.X, p.Y - offset.Y)
            End If
        End If
        Return p
    End Function

    '-------------------------------------------------------------------------------------
    'procedure : BougerPointSalle
    'date : 14.04.2015
    'objet : déplace un point d'une salle par rapport a la position de la souris
    '-------------------------------------------------------------------------------------
    Private Sub BougerPointSalle(mouseLocation As PointF, ByRef lePoste As PMPoste2, lePoint As Integer)
        ' Snapshot of the vertices so an invalid move can be undone; PointF is a value type, so
        ' the copy keeps the old positions.
        Dim listancieneposition As New List(Of PointF)
        listancieneposition.AddRange(lePoste.LesPoints)

        Dim new_location As PointF = CoordonnesControlVersPlan(mouseLocation)

        ' The vertex is clamped to the plan extent before it is snapped to the grid.
        If new_location.X < 0 Then
            new_location.X = 0
        End If
        If new_location.Y < 0 Then
            new_location.Y = 0
        End If
        If new_location.X > mTaille.Width Then
            new_location.X = CSng(mTaille.Width)
        End If
        If new_location.Y > mTaille.Height Then
            new_location.Y = CSng(mTaille.Height)
        End If
        lePoste.LesPoints(lePoint) = PositionSourisGrille(new_location)

        ' A move that leaves the polygon with an area of zero or less, as reported by GetArea, is
        ' rejected by restoring the snapshot.
        If lePoste.GetArea(Me) <= 0 Then
            lePoste.LesPoints = listancieneposition
        End If

        _ClickLocation = mouseLocation
        Invalidate()
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : BougerSalle
    'date : 20.02.2014
    'objet : déplace la salle par rapport a la position de la souris
    '-------------------------------------------------------------------------------------
    Private Sub BougerSalle(mouseLocation As PointF, ByRef lePoste As PMPoste2)

        ' Both positions are snapped before their difference is taken, so the poste moves in whole
        ' grid steps; the difference stays zero until the cursor crosses a rounding boundary.
        Dim new_locationMouse = PositionSourisGrille(CoordonnesControlVersPlan(mouseLocation))
        Dim _ClickLocationInPlan = PositionSourisGrille(CoordonnesControlVersPlan(_ClickLocation))
        Dim listancieneposition As New List(Of PointF)

        Dim positionnementImpossibleX As Boolean = False
        Dim positionnementImpossibleY As Boolean = False

        listancieneposition.AddRange(lePoste.LesPoints)
        For i = 0 To lePoste.LesPoints.Count - 1

            ' Each vertex is snapped as well, so a poste that is off the grid lands on it at its
            ' first move.
            Dim planPoint As PointF = PositionSourisGrille(lePoste.LesPoints(i))

            Dim new_location As New PointF(planPoint.X + new_locationMouse.X - _ClickLocationInPlan.X, planPoint.Y + new_locationMouse.Y - _ClickLocationInPlan.Y)
            If new_location.X < 0 Or new_location.X > mTaille.Width Then
                positionnementImpossibleX = True
            End If
            If new_location.Y < 0 Or new_location.Y > mTaille.Height Then
                positionnementImpossibleY = True
            End If

            lePoste.LesPoints(i) = new_location
        Next

        ' If both axes would leave the plan, or the area drops to zero or less, every vertex is
        ' restored. If only one axis would leave it, only that axis is restored and the other
        ' keeps the move, so the poste slides along the edge.
        If lePoste.GetArea(Me) <= 0 OrElse (positionnementImpossibleX AndAlso positionnementImpossibleY) Then
            lePoste.LesPoints = listancieneposition
        ElseIf positionnementImpossibleX Then
            For i = 0 To lePoste.LesPoints.Count - 1
                lePoste.LesPoints(i) = New PointF(listancieneposition(i).X, lePoste.LesPoints(i).Y)
            Next
        ElseIf positionnementImpossibleY Then
            For i = 0 To lePoste.LesPoints.Count - 1
                lePoste.LesPoints(i) = New PointF(lePoste.LesPoints(i).X, listancieneposition(i).Y)
            Next
        End If

        _ClickLocation = mouseLocation
        Invalidate()
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : BougerCapteur
    'date : 12.02.2014
    'objet : déplace le capteur par rapport a la position de la souris
    '-------------------------------------------------------------------------------------
    Private Sub BougerCapteur(mouseLocation As PointF, ByRef leCapteur As PMCapteur2)
        'permet de déplacer le capteur en offset par rapport a la position de la souris
        If leCapteur.CapteurEstAfficheSelonTaille(Me) Then

            ' offset is the gap, in control pixels, between the capteur's position and its drawn
            ' rectangle; subtracting it and half the rectangle puts the rectangle's centre under
            ' the cursor.
            Dim positioncaptor As PointF = CoordonneesPlanVersControlZoom(leCapteur.Position)
            Dim rectmere As RectangleF = leCapteur.GetRectangle(Me)
            Dim rectPlan = RectangleControlVersPlan(rectmere)

            Dim offset As New PointF(rectmere.X - positioncaptor.X, rectmere.Y - positioncaptor.Y)
            Dim new_location As New PointF(mouseLocation.X - offset.X - rectmere.Width / 2, mouseLocation.Y - offset.Y - rectmere.Height / 2)
            ' The same gap in plan units, which PositionSourisGrille subtracts after snapping the
            ' new position.
            Dim offsetplan As New PointF(rectPlan.X - leCapteur.Position.X, rectPlan.Y - leCapteur.Position.Y)

            Dim positionCap As PointF = PositionSourisGrille(CoordonnesControlVersPlan(new_location), offsetplan)

            If positionCap.X < 0 Then
                positionCap.X = 0
            End If
            If positionCap.Y < 0 Then
                positionCap.Y = 0
            End If
            ' The right and bottom clamps keep the whole rectangle inside the plan by using its
            ' size in plan units.
            If positionCap.X + rectPlan.Width > mTaille.Width Then
                positionCap.X = mTaille.Width - rectPlan.Width
            End If
            If positionCap.Y + rectPlan.Height > mTaille.Height Then
                positionCap.Y = mTaille.Height - rectPlan.Height
            End If

            leCapteur.Position = positionCap

            _ClickLocation = mouseLocation
            ' Only the old rectangle is invalidated, widened by 10 px on every side and by 25 px
            ' more at the bottom.
            Invalidate(New Rectangle(DoubleToIntegerProche(rectmere.X - 10), DoubleToIntegerProche(rectmere.Y - 10), DoubleToIntegerProche(rectmere.Width + 20), DoubleToIntegerProche(rectmere.Height + 35)))
        End If
    End Sub


    '-------------------------------------------------------------------------------------
    'procedure : BougerLienEcran
    'date : 12.02.2014
    'objet : déplace le lien vers l'ecran courant par rapport a la position de la souris
    '-------------------------------------------------------------------------------------
    Private Sub BougerLienEcran(mouseLocation As PointF, ByRef leLienEcran As lienEcran)
        'permet de déplacer le lien en offset par rapport a la position de la souris
        If leLienEcran.LienEcranEstAfficheSelonTaille(Me) Then

            Dim rectmere As RectangleF = leLienEcran.GetRectangle(Me)
            ' The link's drawn rectangle in plan units, used here only for its size.
            Dim rectPlan = RectangleControlVersPlan(rectmere)

            Dim new_location As New PointF(mouseLocation.X, mouseLocation.Y)
            ' A negative half-size offset: PositionSourisGrille subtracts it, so the snapped
            ' cursor position is shifted by half the link's plan size.
            Dim offsetplan As New PointF(rectPlan.Width / -2, rectPlan.Height / -2)
            new_location = PositionSourisGrille(CoordonnesControlVersPlan(new_location), offsetplan)

            ' The checks below bound Position by half the link's plan size at each edge of the
            ' plan.
            If new_location.X < rectPlan.Width / 2 Then
                new_location.X = 0 + rectPlan.Width / 2
            End If
            If new_location.Y < rectPlan.Width / 2 Then
                new_location.Y = 0 + rectPlan.Height / 2
            End If
            If new_location.X + rectPlan.Width / 2 > mTaille.Width Then
                new_location.X = mTaille.Width - rectPlan.Width / 2
            End If
            If new_location.Y + rectPlan.Height / 2 > mTaille.Height Then
                new_location.Y = mTaille.Height - rectPlan.Height / 2
            End If

            leLienEcran.Position = new_location

            _ClickLocation = mouseLocation
            Invalidate(New Rectangle(DoubleToIntegerProche(rectmere.X - 10), DoubleToIntegerProche(rectmere.Y - 10), DoubleToIntegerProche(rectmere.Width + 20), DoubleToIntegerProche(rectmere.Height + 35)))
        End If
    End Sub


    '-------------------------------------------------------------------------------------
    'procedure : BougerPlan
    'date : 12.02.2014
    'objet : déplace le plan par rapport a la position de la souris
    '-------------------------------------------------------------------------------------
    Private Sub BougerPlan(mouseLocation As PointF)

        ' Pans by converting the zoom origin to control pixels, moving it against the mouse delta
        ' and converting back, so the plan follows the cursor. Example: with a control 500 px wide
        ' and a zone 50 units wide, a 50 px drag to the right lowers the zone's X by 5.
        Dim new_location As New PointF(mouseLocation.X - _ClickLocation.X, mouseLocation.Y - _ClickLocation.Y)
        Dim new_locationplan = CoordonneesPlanVersControlZoom(Me.ZoneADessiner.Location)
        new_location = CoordonnesControlVersPlan(New PointF(new_locationplan.X - new_location.X, new_locationplan.Y - new_location.Y))

        ' The new origin is clamped and then applied with the old size, so panning never changes
        ' the zoom level.
        Empecher_Plan_Depasse_Vue(new_location)
        ' Turns the rectangle on in case the view had none.
        Me.AUneZoneADessiner = True
        Me.ZoneADessiner = New RectangleF(new_location, Me.ZoneADessiner.Size)

        _ClickLocation = mouseLocation
        Invalidate()

    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : BougerSelection
    'date : 26.02.2014
    'objet : déplace la selection des objets
    '-------------------------------------------------------------------------------------
    Private Sub BougerSelection(mouseLocation As PointF)
        ' Vertex moves are bounded by the current screen's plan rectangle, not by mTaille as in
        ' BougerSalle; this requires a current screen.
        Dim taillePlanEcran As Rectangle = GetEcranEnCours.GetRectangleEcranPlan(Me)
        ' As in BougerSalle, snapped positions make every selected item move by the same whole
        ' number of grid steps.
        Dim new_locationMouse = PositionSourisGrille(CoordonnesControlVersPlan(mouseLocation))
        Dim _ClickLocationInPlan = PositionSourisGrille(CoordonnesControlVersPlan(_ClickLocation))

        For Each p As PMPoste2 In mLesPMPostes
            If p.NumEcran = EcranEnCours AndAlso p.LesPointsSelectionne.Count > 0 Then
                Dim listancieneposition As New List(Of PointF)

                Dim positionnementImpossibleX As Boolean = False
                Dim positionnementImpossibleY As Boolean = False

                listancieneposition.AddRange(p.LesPoints)
                For Each i As Integer In p.LesPointsSelectionne

                    ' Selected indices beyond the end of LesPoints are skipped.
                    If i < p.LesPoints.Count Then
                        Dim plan_point As PointF = PositionSourisGrille(p.LesPoints(i))
                        Dim new_location As New PointF(plan_point.X + new_locationMouse.X - _ClickLocationInPlan.X, plan_point.Y + new_locationMouse.Y - _ClickLocationInPlan.Y)

                        If new_location.X < 0 Or new_location.X > taillePlanEcran.Width Then
                            positionnementImpossibleX = True
                        End If
                        If new_location.Y < 0 Or new_location.Y > taillePlanEcran.Height Then
                            positionnementImpossibleY = True
                        End If

                        p.LesPoints(i) = new_location

                        ' With Shift held and a single vertex selected, AlignerDeuxPoints is
                        ' applied to that vertex after it moves; the keyboard state is read live
                        ' rather than from an event.
                        If p.LesPointsSelectionne.Count = 1 AndAlso My.Computer.Keyboard.ShiftKeyDown Then
                            p.AlignerDeuxPoints(i)
                        End If
                    End If

                Next

                ' The same undo rules as BougerSalle, applied to each poste, restoring all of its
                ' vertices from its own snapshot.
                If p.GetArea(Me) <= 0 OrElse (positionnementImpossibleX AndAlso positionnementImpossibleY) Then
                    p.LesPoints = listancieneposition
                ElseIf positionnementImpossibleX Then
                    For i = 0 To p.LesPoints.Count - 1
                        p.LesPoints(i) = New PointF(listancieneposition(i).X, p.LesPoints(i).Y)
                    Next
                ElseIf positionnementImpossibleY Then
                    For i = 0 To p.LesPoints.Count - 1
                        p.LesPoints(i) = New PointF(p.LesPoints(i).X, listancieneposition(i).Y)
                    Next
                End If
            End If
        Next

        For Each c As PMCapteur2 In mLesPMCapteurs
            ' Hidden capteurs keep their position even when they are selected.
            If c.NumEcran = EcranEnCours AndAlso c.CapteurEstAfficheSelonTaille(Me) AndAlso c.EstSelectionne Then
                Dim rectCapteurMere As RectangleF = c.GetRectangle(Me)
                Dim rect As RectangleF = RectangleControlVersPlan(rectCapteurMere)

                Dim x As Single = c.Position.X + new_locationMouse.X - _ClickLocationInPlan.X
                Dim y As Single = c.Position.Y + new_locationMouse.Y - _ClickLocationInPlan.Y

                Dim new_location = New PointF(x, y)
                ' The item's top-left corner is clamped into the plan rectangle and then snapped,
                ' so snapping can push it slightly past the clamp.
                new_location = Empeche_Rectangle_DepassePlan(New RectangleF(new_location, rect.Size))
                c.Position = PositionSourisGrille(new_location)
            End If
        Next

        For Each l As lienEcran In mLesLiensEcran
            If l.NumEcran = EcranEnCours AndAlso l.LienEcranEstAfficheSelonTaille(Me) AndAlso l.EstSelectionne Then
                Dim rectLienMere As RectangleF = l.GetRectangle(Me)
                Dim rect As RectangleF = RectangleControlVersPlan(rectLienMere)

                Dim x As Single = l.Position.X + new_locationMouse.X - _ClickLocationInPlan.X
                Dim y As Single = l.Position.Y + new_locationMouse.Y - _ClickLocationInPlan.Y

                Dim new_location = New PointF(x, y)

                new_location = Empeche_Rectangle_DepassePlan(New RectangleF(new_location, rect.Size))
                l.Position = PositionSourisGrille(new_location)
            End If
        Next


        _ClickLocation = mouseLocation
        Invalidate()
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : Empecher_Rectangle_DepassePlan
    'date : 04.08.2014
    'objet : empeche les coordonnées du point location de sortir du rectangle du plan
    '-------------------------------------------------------------------------------------
    Public Function Empeche_Rectangle_DepassePlan(rect As RectangleF) As PointF
        ' Only the location is clamped, into [0, width] by [0, height] of the current screen's
        ' plan rectangle; the rectangle's size plays no part in the checks. A current screen is
        ' required.
        Dim taillePlanEcran As Rectangle = GetEcranEnCours.GetRectangleEcranPlan(Me)

        If rect.X < 0 Then
            rect.X = 0
        End If
        If rect.Y < 0 Then
            rect.Y = 0
        End If
        If rect.X > taillePlanEcran.Width Then
            rect.X = taillePlanEcran.Width
        End If
        If rect.Y > taillePlanEcran.Height Then
            rect.Y = taillePlanEcran.Height
        End If

        Return rect.Location
    End Function

    '-------------------------------------------------------------------------------------
    'procedure : Empecher_Plan_Depasse_Vue
    'date : 12.02.2014
    'objet : empêche le plan de sortir de l'ecran
    '-------------------------------------------------------------------------------------
    Private Sub Empecher_Plan_Depasse_Vue(ByRef location As PointF)
        ' Bounds the zoom origin, which is passed ByRef and changed in place, between a minimum
        ' and a maximum derived from the screen's plan rectangle and the zoom size. With no
        ' current screen the origin is left unchanged.
        Dim mEcran As PMEcran2 = GetEcranEnCours()
        If mEcran IsNot Nothing Then

            Dim location_max, location_min As PointF
            Dim taillePlanEcran As RectangleF = mEcran.GetRectangleEcranPlan(Me)

            ' Example with a background image: a landscape plan rectangle 100 wide and a zone 50
            ' wide give max X = 50*(0.5+1) = 75 and min X = -50*0.5 = -25, so the origin stays
            ' within [-25, 75].
            If mEcran.ImageFond IsNot Nothing Then
                ' max => le plan est plus grand que a partir de la en X
                location_max = New PointF(taillePlanEcran.Width / 2 * ((100 - Me.ZoneADessiner.Width) / 100 + 1), taillePlanEcran.Height / 2 * ((100 - Me.ZoneADessiner.Height) / 100 + 1))
                ' min => le plan est plus petit que a partir de la en X
                If taillePlanEcran.Width > taillePlanEcran.Height Then
                    location_min = New PointF(-taillePlanEcran.Width / 2 * (Me.ZoneADessiner.Width / 100), (-100 * (Me.Height / Me.Width) + taillePlanEcran.Height / 2) * (Me.ZoneADessiner.Height / 100))
                Else
                    location_min = New PointF((-100 * (Me.Width / Me.Height) + taillePlanEcran.Width / 2) * (Me.ZoneADessiner.Width / 100), -taillePlanEcran.Height / 2 * (Me.ZoneADessiner.Height / 100))
                End If
            Else
                ' max => le plan est plus grand que a partir de la en X
                location_max = New PointF(taillePlanEcran.Width / 2 * ((100 - Me.ZoneADessiner.Width) / 100 + 1), 50 * (Me.Height / Me.Width) * ((100 - Me.ZoneADessiner.Height) / 100 + 1))
                ' min => le plan est plus petit que a partir de la en X
                location_min = New PointF(-taillePlanEcran.Width / 2 * (Me.ZoneADessiner.Width / 100), -50 * (Me.Height / Me.Width) * (Me.ZoneADessiner.Height / 100))
            End If

            ' The bounds use the size already stored in ZoneADessiner; the zoom routines call this
            ' before they store their new size.
            If location.X > location_max.X Then
                location.X = location_max.X
            End If
            If location.X < location_min.X Then
                location.X = location_min.X
            End If
            If location.Y > location_max.Y Then
                location.Y = location_max.Y
            End If
            If location.Y < location_min.Y Then
                location.Y = location_min.Y
            End If

        End If

    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : EffectuerSelection
    'date : 26.02.2014
    'objet : selectionne les objets si on clique dessus
    '-------------------------------------------------------------------------------------
    Private Sub EffectuerSelection(location As Point, selectionControlUniquement As Boolean, selectCapteur As Boolean, selectPoste As Boolean, selectLienEcran As Boolean)

        Dim capteurclique As PMCapteur2 = Nothing

        Dim pointPosteCliqué As New KeyValuePair(Of PMPoste2, Integer)
        Dim postecliqué As PMPoste2 = Nothing

        Dim lienCliqué As lienEcran = Nothing

        ' Lookups only run for the requested types; otherwise pointPosteCliqué stays the default
        ' pair with a Nothing key.
        If selectCapteur Then capteurclique = RecupererCapteurSurCoordonneesControl(location)
        If selectPoste Then
            pointPosteCliqué = RecupererPointPosteSurCoordonneesControl(location)
            postecliqué = RecupererPosteSurCoordonneesControl(location)
        End If
        If selectLienEcran Then lienCliqué = RecupererLienEcranSurCoordonneesControl(location)

        ' Without Ctrl, a press on something already selected (a selected capteur or link, a
        ' selected vertex, or a poste whose vertices are all selected) keeps the whole selection,
        ' so the drag can move it as a group. A press anywhere else clears the selection first.
        If Not Control.ModifierKeys = Keys.Control Then 'si on clique sans ctrl enfoncé et qu'il y a une selection 
            'et que l'objet cliqué nest pas déja selectionné alors on deselectionne tout
            If PossedeAuMoinsUneSelection() Then
                Dim possedeAuMoinsUneselectionEgalObjetSelectionné As Boolean = False

                If capteurclique IsNot Nothing AndAlso capteurclique.EstSelectionne Then
                    possedeAuMoinsUneselectionEgalObjetSelectionné = True
                End If
                If lienCliqué IsNot Nothing AndAlso lienCliqué.EstSelectionne Then
                    possedeAuMoinsUneselectionEgalObjetSelectionné = True
                End If
                If pointPosteCliqué.Key IsNot Nothing AndAlso pointPosteCliqué.Key.LesPointsSelectionne.Contains(pointPosteCliqué.Value) Then
                    possedeAuMoinsUneselectionEgalObjetSelectionné = True
                End If
                If postecliqué IsNot Nothing AndAlso postecliqué.LesPointsSelectionne.Count = postecliqué.LesPoints.Count Then
                    possedeAuMoinsUneselectionEgalObjetSelectionné = True
                End If

                If possedeAuMoinsUneselectionEgalObjetSelectionné = False Then
                    ClearLaSelection()
                    Invalidate()
                End If
            End If

            ' Next, the first hit in priority order is selected: capteur, link, poste vertex, then
            ' whole poste. Each branch returns, so one press adds at most one thing, and with
            ' selectionControlUniquement False nothing is added.
            If selectionControlUniquement Then
                If capteurclique IsNot Nothing Then

                    capteurclique.EstSelectionne = True
                    Dim rect As RectangleF = capteurclique.GetRectangle(Me)
                    Me.Invalidate(New Rectangle(DoubleToIntegerProche(rect.X), DoubleToIntegerProche(rect.Y), DoubleToIntegerProche(rect.Width), DoubleToIntegerProche(rect.Height)))
                    Return

                ElseIf lienCliqué IsNot Nothing Then

                    lienCliqué.EstSelectionne = True
                    Dim rectLien As RectangleF = lienCliqué.GetRectangle(Me)
                    Me.Invalidate(New Rectangle(DoubleToIntegerProche(rectLien.X), DoubleToIntegerProche(rectLien.Y), DoubleToIntegerProche(rectLien.Width), DoubleToIntegerProche(rectLien.Height)))
                    Return

                ElseIf pointPosteCliqué.Key IsNot Nothing AndAlso pointPosteCliqué.Value > -1 Then
                    ' An unselected vertex becomes the only selected vertex of its poste; pressing
                    ' a vertex that is already selected changes nothing.
                    If pointPosteCliqué.Key.LesPointsSelectionne.Contains(pointPosteCliqué.Value) = False Then
                        pointPosteCliqué.Key.LesPointsSelectionne.Clear()
                        pointPosteCliqué.Key.LesPointsSelectionne.Add(pointPosteCliqué.Value)
                        Invalidate()
                    End If
                    Return
                ElseIf postecliqué IsNot Nothing Then
                    ' A press inside a poste but away from its vertices selects all of its
                    ' vertices, which is how a whole poste counts as selected.
                    postecliqué.LesPointsSelectionne.Clear()
                    For i = 0 To postecliqué.LesPoints.Count - 1
                        postecliqué.LesPointsSelectionne.Add(i)
                        Invalidate()
                    Next
                    Return
                End If
            End If

        Else 'si on clique avec ctrl enfoncé

            ' With Ctrl, the first hit in the same priority order is toggled and nothing else
            ' changes. For a whole poste, all vertices are cleared if all were selected; otherwise
            ' all become selected.
            If capteurclique IsNot Nothing Then
                capteurclique.EstSelectionne = Not capteurclique.EstSelectionne
                Dim rect As RectangleF = capteurclique.GetRectangle(Me)
                Me.Invalidate(New Rectangle(DoubleToIntegerProche(rect.X), DoubleToIntegerProche(rect.Y), DoubleToIntegerProche(rect.Width), DoubleToIntegerProche(rect.Height)))
                Return

            ElseIf lienCliqué IsNot Nothing Then
                lienCliqué.EstSelectionne = Not lienCliqué.EstSelectionne

                Dim rect As RectangleF = lienCliqué.GetRectangle(Me)
                Me.Invalidate(New Rectangle(DoubleToIntegerProche(rect.X), DoubleToIntegerProche(rect.Y), DoubleToIntegerProche(rect.Width), DoubleToIntegerProche(rect.Height)))
                Return

            ElseIf pointPosteCliqué.Key IsNot Nothing AndAlso pointPosteCliqué.Value > -1 Then
                If pointPosteCliqué.Key.LesPointsSelectionne.Contains(pointPosteCliqué.Value) Then
                    pointPosteCliqué.Key.LesPointsSelectionne.Remove(pointPosteCliqué.Value)
                Else
                    pointPosteCliqué.Key.LesPointsSelectionne.Add(pointPosteCliqué.Value)
                End If
                Invalidate()
                Return
            ElseIf postecliqué IsNot Nothing Then
                If postecliqué.LesPoints.Count = postecliqué.LesPointsSelectionne.Count Then
                    postecliqué.LesPointsSelectionne.Clear()
                Else
                    postecliqué.LesPointsSelectionne.Clear()

                    For i = 0 To postecliqué.LesPoints.Count - 1
                        postecliqué.LesPointsSelectionne.Add(i)
                    Next

                End If
                Invalidate()

                Return
            End If

        End If
    End Sub

    '-------------------------------------------------------------------------------------
    'fonction : GetEcranEnCours
    'date : 27.02.2014
    'objet : retourne l'ecran en cours
    '-------------------------------------------------------------------------------------
    Public Function GetEcranEnCours() As PMEcran2
        ' Returns the first screen whose number matches, or Nothing when none does; the zoom
        ' properties then fall back to their default fields.
        For Each p As PMEcran2 In mlesPMEcrans
            If p.NumEcran = mNumEcranEnCours Then
                Return p
            End If
        Next
        Return Nothing
    End Function

    '-------------------------------------------------------------------------------------
    'fonction : PossedeAuMoinsUneSelection
    'date : 27.02.2014
    'objet : retourne true si le plan a quelquechose de sélectionné
    '-------------------------------------------------------------------------------------
    Public Function PossedeAuMoinsUneSelection() As Boolean

        ' Looks at items on every screen, not only the current one, and a single selected vertex
        ' is enough.
        For Each p As PMPoste2 In mlesPMPostes
            If p.LesPointsSelectionne.Count > 0 Then
                Return True
            End If
        Next
        For Each c As PMCapteur2 In mlesPMCapteurs
            If c.EstSelectionne Then
                Return True
            End If
        Next
        For Each l As lienEcran In mlesLiensEcran
            If l.EstSelectionne Then
                Return True
            End If
        Next

        Return False
    End Function

    '-------------------------------------------------------------------------------------
    'fonction : RetournerSelectionEnCours
    'date : 27.02.2014
    'objet : retourne la selection en cours
    '-------------------------------------------------------------------------------------
    Public Function RetournerSelectionEnCours() As List(Of Object)
        Dim ListSelection As New List(Of Object)

        For Each poste As PMPoste2 In mLesPMPostes
            ' A poste is returned only when every one of its vertices is selected, so a selection
            ' of some vertices is not deleted or copied; a poste with no vertices always passes
            ' this test. Items from every screen are included.
            If poste.LesPointsSelectionne.Count = poste.LesPoints.Count Then
                ListSelection.Add(poste)
            End If
        Next
        For Each c As PMCapteur2 In mLesPMCapteurs
            If c.EstSelectionne Then
                ListSelection.Add(c)
            End If
        Next
        For Each l As lienEcran In mlesLiensEcran
            If l.EstSelectionne Then
                ListSelection.Add(l)
            End If
        Next

        Return ListSelection
    End Function

    '-------------------------------------------------------------------------------------
    'procedure : Mettre_Selection_Dans_Presse_Papier
    'date : 27.02.2014
    'objet : mets la sélection dans le presse papier
    '-------------------------------------------------------------------------------------
    Public Sub Mettre_Selection_Dans_Presse_Papier()

        If _PressePapier IsNot Nothing Then
            _PressePapier.Clear()
        End If

        ' Uses the same membership rules as RetournerSelectionEnCours; the items are stored as
        ' they are, and Coller clones them.
        For Each poste As PMPoste2 In mLesPMPostes
            If poste.LesPointsSelectionne.Count = poste.LesPoints.Count Then
                _PressePapier.Add(poste)
            End If
        Next
        For Each c As PMCapteur2 In mLesPMCapteurs
            If c.EstSelectionne Then
                _PressePapier.Add(c)
            End If
        Next
        For Each l As lienEcran In mlesLiensEcran
            If l.EstSelectionne Then
                _PressePapier.Add(l)
            End If
        Next
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : Coller
    'date : 27.02.2014
    'objet : colle la sélection dans le presse papier
    '-------------------------------------------------------------------------------------
    Public Sub Coller()
        ' Pasted items replace the selection: each clone is marked selected so it can be dragged
        ' right away.
        ClearLaSelection()
        For Each o As Object In _PressePapier
            If TypeOf (o) Is PMPoste2 Then
                ' Each paste calls Clone again and sets the current screen number, so copied items
                ' can be pasted onto another screen and pasted more than once.
                Dim p As PMPoste2 = DirectCast(o, PMPoste2).Clone
                p.NumEcran = mNumEcranEnCours
                p.LesPointsSelectionne.Clear()

                For i = 0 To p.LesPoints.Count - 1
                    Dim newpoint = p.LesPoints(i)
                    p.LesPointsSelectionne.Add(i)
                    ' Every vertex moves by +1 plan unit so the copy shows beside the original; a
                    ' vertex pushed past the plan edge goes back by 2, ending 1 unit before its
                    ' original coordinate.
                    newpoint = New PointF(newpoint.X + 1, newpoint.Y + 1)
                    If newpoint.X > mTaille.Width Then
                        newpoint = New PointF(newpoint.X - 2, newpoint.Y)
                    End If
                    If newpoint.Y > mTaille.Height Then
                        newpoint = New PointF(newpoint.X, newpoint.Y - 2)
                    End If
                    p.LesPoints(i) = newpoint
                Next

                mLesPMPostes.Add(p)
                ' The event receives the clipboard item and its clone; it is raised once per
                ' pasted item, and the plan is marked modified each time.
                RaiseEvent Collerobjet(Me, o, p)
                Plan_a_ete_modifie()
            ElseIf TypeOf (o) Is PMCapteur2 Then
                Dim c As PMCapteur2 = DirectCast(o, PMCapteur2).Clone
                c.EstSelectionne = True
                c.NumEcran = mNumEcranEnCours

                ' A capteur pasted on its own is placed at the cursor, clamped and snapped. When
                ' several items are pasted, each one instead moves by 1 unit, which keeps their
                ' relative layout.
                If _PressePapier.Count = 1 Then
                    Dim positionCap As PointF = CoordonnesControlVersPlan(PointToClient(MousePosition))

                    Dim rectCapteurMere As RectangleF = c.GetRectangle(Me)
                    Dim rect As RectangleF = RectangleControlVersPlan(rectCapteurMere)
                    positionCap = Empeche_Rectangle_DepassePlan(New RectangleF(positionCap, rect.Size))
                    c.Position = PositionSourisGrille(positionCap)
                Else
                    c.Position = New PointF((c.Position.X + 1), (c.Position.Y + 1))

                    If c.Position.X > mTaille.Width Then
                        c.Position = New PointF((c.Position.X - 2), c.Position.Y)
                    End If
                    If c.Position.Y > mTaille.Height Then
                        c.Position = New PointF(c.Position.X, (c.Position.Y - 2))
                    End If
                End If

                mLesPMCapteurs.Add(c)
                RaiseEvent Collerobjet(Me, o, c)
                Plan_a_ete_modifie()
            ElseIf TypeOf (o) Is lienEcran Then
                Dim l As lienEcran = DirectCast(o, lienEcran).Clone
                l.EstSelectionne = True
                l.NumEcran = mNumEcranEnCours

                If _PressePapier.Count = 1 Then
                    Dim positionLien As PointF = CoordonnesControlVersPlan(PointToClient(MousePosition))

                    Dim rectLienMere As RectangleF = l.GetRectangle(Me)
                    Dim rect As RectangleF = RectangleControlVersPlan(rectLienMere)
                    positionLien = Empeche_Rectangle_DepassePlan(New RectangleF(positionLien, rect.Size))
                    l.Position = PositionSourisGrille(positionLien)
                Else
                    l.Position = New PointF((l.Position.X + 1), (l.Position.Y + 1))

                    If l.Position.X > mTaille.Width Then
                        l.Position = New PointF((l.Position.X - 2), l.Position.Y)
                    End If
                    If l.Position.Y > mTaille.Height Then
                        l.Position = New PointF(l.Position.X, (l.Position.Y - 2))
                    End If
                End If

                mLesLiensEcran.Add(l)
                RaiseEvent Collerobjet(Me, o, l)
                Plan_a_ete_modifie()
            End If
        Next
        Invalidate()
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : DeplacementDroite
    'objet : Déplace la vue à droite
    '-------------------------------------------------------------------------------------
    Public Sub DeplacementDroite()
        ' Moves the view by mPuissanceDeplacement plan units. With no rectangle yet, it first
        ' becomes the whole plan shifted by that amount. Unlike dragging, no bounds are applied.
        If AUneZoneADessiner Then  'Si on a une zone a dessiner
            ZoneADessiner = New RectangleF(ZoneADessiner.X + mPuissanceDeplacement, ZoneADessiner.Y, ZoneADessiner.Width, ZoneADessiner.Height) 'On incrémente le X de la zone a dessiner  
        Else                    'Sinon
            ZoneADessiner = New RectangleF(New PointF(mPuissanceDeplacement, 0), mTaille) 'On met la zone a dessiner au plan entier
            AUneZoneADessiner = True                                                      'Donc AUneZoneADessiner = True
        End If
        Invalidate() 'redessine le plan
    End Sub


    '-------------------------------------------------------------------------------------
    'procedure : DeplacementGauche
    '-------------------------------------------------------------------------------------
    Public Sub DeplacementGauche()
        If AUneZoneADessiner Then  'Si on a une zone a dessiner
            ZoneADessiner = New RectangleF(ZoneADessiner.X - mPuissanceDeplacement, ZoneADessiner.Y, ZoneADessiner.Width, ZoneADessiner.Height) 'On décrémente le X de la zone a dessiner  
        Else                    'Sinon
            ZoneADessiner = New RectangleF(New PointF(-mPuissanceDeplacement, 0), mTaille) 'On met la zone a dessiner au plan entier
            AUneZoneADessiner = True                                                      'Donc AUneZoneADessiner = True
        End If
        Invalidate() 'redessine le plan
    End Sub


    '-------------------------------------------------------------------------------------
    'procedure : DeplacementHaut
    '-------------------------------------------------------------------------------------
    Public Sub DeplacementHaut()
        If AUneZoneADessiner Then  'Si on a une zone a dessiner
            ZoneADessiner = New RectangleF(ZoneADessiner.X, ZoneADessiner.Y - mPuissanceDeplacement, ZoneADessiner.Width, ZoneADessiner.Height) 'On décrémente le Y de la zone a dessiner  
        Else                    'Sinon
            ZoneADessiner = New RectangleF(New PointF(0, -mPuissanceDeplacement), mTaille) 'On met la zone a dessiner au plan entier
            AUneZoneADessiner = True                                                      'Donc AUneZoneADessiner = True
        End If
        Invalidate() 'redessine le plan
    End Sub


    '-------------------------------------------------------------------------------------
    'procedure : DeplacementBas
    '-------------------------------------------------------------------------------------
    Public Sub DeplacementBas()
        If AUneZoneADessiner Then  'Si on a une zone a dessiner
            ZoneADessiner = New RectangleF(ZoneADessiner.X, ZoneADessiner.Y + mPuissanceDeplacement, ZoneADessiner.Width, ZoneADessiner.Height) 'On incrémente le Y de la zone a dessiner  
        Else                    'Sinon
            ZoneADessiner = New RectangleF(New PointF(0, mPuissanceDeplacement), mTaille) 'On met la zone a dessiner au plan entier
            AUneZoneADessiner = True                                                      'Donc AUneZoneADessiner = True
        End If
        Invalidate() 'redessine le plan
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : DefinirZoom
    'date : 27.02.2014
    'objet : permet d'autorise un zoom en mode défini par des cliks
    '-------------------------------------------------------------------------------------
    Public Sub DefinirZoom()
        ' Only arms the mode: the next left press and release draw and apply the zoom rectangle,
        ' and a right press cancels it. Unlike ModeSelectionZone, it also works outside edit mode.
        mModeSouris = eModeSouris.PretPourZoom
        Cursor = Cursors.Cross
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : ModeSelectionZone
    'date : 20.02.2014
    'objet : permet de changer de mode de selection d'elements
    '-------------------------------------------------------------------------------------
    Public Sub ModeSelectionZone()
        If mEstModifiable Then
            mModeSouris = eModeSouris.PretPourSelectionItem
            Cursor = Cursors.Cross
        End If
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : RevenirZoomNormal
    'objet : supprime la zone a dessiner
    '-------------------------------------------------------------------------------------
    Sub RevenirZoomNormal(Optional ByVal e As PMEcran2 = Nothing) 'Supprise la zone a dessiner ce qui force une remise a (0,0) (0,0) (100,100) (100,100) du plan
        ' Defaults to the current screen. With no screen there is nothing to reset and only a
        ' repaint happens; AUneZoneAdessiner is never changed here.
        If e Is Nothing Then
            e = GetEcranEnCours()
        End If
        If e IsNot Nothing AndAlso e.ImageFond IsNot Nothing Then
            ' Ratio of the background image height to the control height, in pixels. Above 1, the
            ' default square grows by that ratio and is centred horizontally on 50. Example: an
            ' image 1200 px high in a 600 px control gives a ratio of 2 and the rectangle
            ' (-50,0,200,200).
            Dim tmpRapportHauteur As Single = e.ImageFond.Height / Height

            If tmpRapportHauteur > 1 Then
                e.ZoneADessiner = New RectangleF(New PointF(-100 * tmpRapportHauteur / 2 + 50, 0), New SizeF(100 * tmpRapportHauteur, 100 * tmpRapportHauteur))
            Else
                e.ZoneADessiner = New RectangleF(New PointF(0, 0), New SizeF(100, 100))
            End If
        ElseIf e IsNot Nothing Then
            e.ZoneADessiner = New RectangleF(New PointF(0, 0), New SizeF(100, 100))
        End If

        Invalidate()
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : ZoomIn
    'objet : Incrémente le zoom centré au plan
    '-------------------------------------------------------------------------------------
    Public Sub ZoomIn()

        ' Centred zoom: the rectangle shrinks by mPuissanceZoom on each axis and its origin moves
        ' by half that amount, which keeps the centre. Example: (0,0,100,100) with a power of 5
        ' becomes (2.5,2.5,95,95).
        Dim new_Location As PointF = New PointF(0, 0)
        Dim _location_en_cours As PointF = New PointF(0, 0)
        Dim _taille_en_cours As SizeF = New SizeF(0, 0)
        Dim _d_aver_new_taille As SizeF = New SizeF(0, 0)
        Dim new_Size_d_aver As Size = New Size(mPuissanceZoom * -1, mPuissanceZoom * -1)

        '1 on rcupere la taille et la position de travail
        If AUneZoneADessiner Then
            _taille_en_cours = ZoneADessiner.Size
            _location_en_cours = ZoneADessiner.Location
        Else
            ' Without a rectangle, the whole plan is the starting view.
            _taille_en_cours = New SizeF(mTaille.Width, mTaille.Height)
            _location_en_cours = New PointF(0, 0)
        End If

        '2 on effectue le calcul de la future taille et position
        _d_aver_new_taille = _taille_en_cours + new_Size_d_aver
        new_Location.X = _location_en_cours.X - new_Size_d_aver.Width / 2
        new_Location.Y = _location_en_cours.Y - new_Size_d_aver.Height / 2

        '3 puis on vérifie si on peut continuer a cartonner
        If _d_aver_new_taille.Width < 10 Then
            _d_aver_new_taille.Width = 10
            new_Location.X = _location_en_cours.X
        End If
        If _d_aver_new_taille.Height < 10 Then
            _d_aver_new_taille.Height = 10
            new_Location.Y = _location_en_cours.Y
        End If
        If _d_aver_new_taille.Width > 150 Then
            _d_aver_new_taille.Width = 150
            new_Location.X = _location_en_cours.X
        End If
        If _d_aver_new_taille.Height > 150 Then
            _d_aver_new_taille.Height = 150
            new_Location.Y = _location_en_cours.Y
        End If

        '4 on affiche le nouveau zoom
        ZoneADessiner = New RectangleF(new_Location, _d_aver_new_taille)
        AUneZoneADessiner = True
        Invalidate()
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : ZoomOut
    'objet : Décrémente le zoom centré au plan
    '-------------------------------------------------------------------------------------
    Public Sub ZoomOut()

        ' Same as ZoomIn with the opposite sign: (0,0,100,100) becomes (-2.5,-2.5,105,105), within
        ' the same limits of 10 to 150. No bounds are applied to the origin.
        Dim max_zoomout = 150

        Dim new_Location As PointF = New PointF(0, 0)
        Dim _location_en_cours As PointF = New PointF(0, 0)
        Dim _taille_en_cours As SizeF = New SizeF(0, 0)
        Dim _d_aver_new_taille As SizeF = New SizeF(0, 0)
        Dim new_Size_d_aver As Size = New Size(mPuissanceZoom, mPuissanceZoom)

        '1 on rcupere la taille et la position de travail
        If AUneZoneADessiner Then
            _taille_en_cours = ZoneADessiner.Size
            _location_en_cours = ZoneADessiner.Location
        Else
            _taille_en_cours = New SizeF(mTaille.Width, mTaille.Height)
            _location_en_cours = New PointF(0, 0)
        End If

        '2 on effectue le calcul de la future taille et position
        _d_aver_new_taille = _taille_en_cours + new_Size_d_aver
        new_Location.X = _location_en_cours.X - new_Size_d_aver.Width / 2
        new_Location.Y = _location_en_cours.Y - new_Size_d_aver.Height / 2

        '3 puis on vérifie si on peut continuer a cartonner
        If _d_aver_new_taille.Width < 10 Then
            _d_aver_new_taille.Width = 10
            new_Location.X = _location_en_cours.X
        End If
        If _d_aver_new_taille.Height < 10 Then
            _d_aver_new_taille.Height = 10
            new_Location.Y = _location_en_cours.Y
        End If
        If _d_aver_new_taille.Width > max_zoomout Then
            _d_aver_new_taille.Width = max_zoomout
            new_Location.X = _location_en_cours.X
        End If
        If _d_aver_new_taille.Height > max_zoomout Then
            _d_aver_new_taille.Height = max_zoomout
            new_Location.Y = _location_en_cours.Y
        End If

        '4 on affiche le nouveau zoom
        ZoneADessiner = New RectangleF(new_Location, _d_aver_new_taille)
        AUneZoneADessiner = True
        Invalidate()
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : ZoomIn_Mouse_Position
    'date : 12.02.2014
    'objet : Incrémente le zoom centré au plan avec la position de la souris
    '-------------------------------------------------------------------------------------
    Public Sub ZoomIn_Mouse_Position(location_mouse As PointF)

        Dim new_Location As PointF = New PointF(0, 0)
        Dim _location_en_cours As PointF = New PointF(0, 0)
        Dim _taille_en_cours As SizeF = New SizeF(0, 0)
        Dim _d_aver_new_taille As SizeF = New SizeF(0, 0)

        '1 on rcupere la taille et la position de travail
        If AUneZoneADessiner Then
            _taille_en_cours = ZoneADessiner.Size
            _location_en_cours = ZoneADessiner.Location
        Else
            _taille_en_cours = New SizeF(mTaille.Width, mTaille.Height)
            _location_en_cours = New PointF(0, 0)
        End If

        '2 on effectue le calcul de la future taille et position
        Dim new_Size_d_aver As Size = New Size(mPuissanceZoom, mPuissanceZoom)
        _d_aver_new_taille = _taille_en_cours - new_Size_d_aver

        ' decalage keeps the plan point under the cursor fixed: the origin moves by the cursor's
        ' distance from it times (new size / old size - 1). Example: zone (0,0,100,100) in a 500
        ' px control, cursor at 250 px (plan 50) and new width 95 give decalageX = 50*(-0.05) =
        ' -2.5 and a new origin of 2.5; then 2.5 + 250/500*95 = 50 is still under the cursor.
        Dim decalageX As Single = (CoordonnesControlVersPlan(location_mouse).X - _location_en_cours.X) * (_d_aver_new_taille.Width / _taille_en_cours.Width - 1)
        Dim decalageY As Single = (CoordonnesControlVersPlan(location_mouse).Y - _location_en_cours.Y) * (_d_aver_new_taille.Height / _taille_en_cours.Height - 1)

        new_Location.X = _location_en_cours.X - decalageX
        new_Location.Y = _location_en_cours.Y - decalageY

        '3 puis on vérifie si on peut continuer a cartonner
        If _d_aver_new_taille.Width < 10 Then
            _d_aver_new_taille.Width = 10
            new_Location.X = _location_en_cours.X
        End If
        If _d_aver_new_taille.Height < 10 Then
            _d_aver_new_taille.Height = 10
            new_Location.Y = _location_en_cours.Y
        End If
        If _d_aver_new_taille.Width > 150 Then
            _d_aver_new_taille.Width = 150
            new_Location.X = _location_en_cours.X
        End If
        If _d_aver_new_taille.Height > 150 Then
            _d_aver_new_taille.Height = 150
            new_Location.Y = _location_en_cours.Y
        End If

        ' Unlike ZoomIn, the result is bounded by Empecher_Plan_Depasse_Vue.
        Empecher_Plan_Depasse_Vue(new_Location)

        '4 on affiche le nouveau zoom
        ZoneADessiner = New RectangleF(new_Location, _d_aver_new_taille)
        AUneZoneADessiner = True
        Invalidate()
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : ZoomOut_Mouse_Position
    'date : 12.02.2014
    'objet : Décrémente le zoom centré au plan avec la position de la souris
    '-------------------------------------------------------------------------------------
    Public Sub ZoomOut_Mouse_Position(Location_mouse As PointF)

        Dim Location_by_center = New PointF(Location_mouse.X - Me.Size.Width / 2, Location_mouse.Y - Me.Size.Height / 2)
        Location_by_center = New PointF(Location_by_center.X / (Me.Width / 2), Location_by_center.Y / (Me.Height / 2))

        Dim max_zoomout = 150

        Dim new_Location As PointF = New PointF(0, 0)
        Dim _location_en_cours As PointF = New PointF(0, 0)
        Dim _taille_en_cours As SizeF = New SizeF(0, 0)
        Dim _d_aver_new_taille As SizeF = New SizeF(0, 0)

        '1 on rcupere la taille et la position de travail
        If AUneZoneADessiner Then
            _taille_en_cours = ZoneADessiner.Size
            _location_en_cours = ZoneADessiner.Location
        Else
            _taille_en_cours = New SizeF(mTaille.Width, mTaille.Height)
            _location_en_cours = New PointF(0, 0)
        End If

        '2 on effectue le calcul de la future taille et position
        Dim new_Size_d_aver As Size = New Size(mPuissanceZoom, mPuissanceZoom)
        ' Same cursor-anchored formula with a growing size: going from 100 to 105 moves the origin
        ' by -0.05 times the cursor's distance from it, with the same 10 to 150 limits and the
        ' same bounds.
        _d_aver_new_taille = _taille_en_cours + new_Size_d_aver

        Dim decalageX As Single = (CoordonnesControlVersPlan(Location_mouse).X - _location_en_cours.X) * (_d_aver_new_taille.Width / _taille_en_cours.Width - 1)
        Dim decalageY As Single = (CoordonnesControlVersPlan(Location_mouse).Y - _location_en_cours.Y) * (_d_aver_new_taille.Height / _taille_en_cours.Height - 1)

        new_Location.X = _location_en_cours.X - decalageX
        new_Location.Y = _location_en_cours.Y - decalageY

        '3 puis on vérifie si on peut continuer a cartonner
        If _d_aver_new_taille.Width < 10 Then
            _d_aver_new_taille.Width = 10
            new_Location.X = _location_en_cours.X
        End If
        If _d_aver_new_taille.Height < 10 Then
            _d_aver_new_taille.Height = 10
            new_Location.Y = _location_en_cours.Y
        End If
        If _d_aver_new_taille.Width > max_zoomout Then
            _d_aver_new_taille.Width = max_zoomout
            new_Location.X = _location_en_cours.X
        End If
        If _d_aver_new_taille.Height > max_zoomout Then
            _d_aver_new_taille.Height = max_zoomout
            new_Location.Y = _location_en_cours.Y
        End If

        Empecher_Plan_Depasse_Vue(new_Location)

        '4 on affiche le nouveau zoom
        ZoneADessiner = New RectangleF(new_Location, _d_aver_new_taille)
        AUneZoneADessiner = True
        Invalidate()
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : ChangerEcranEnCours
    'date : 12.02.2014
    'objet : change d'ecran
    '-------------------------------------------------------------------------------------
    Public Sub ChangerEcranEnCours(NumEcran As Integer, Optional ZoomDeFault As Boolean = False)
        ' The selection is cleared before switching because PossedeAuMoinsUneSelection and
        ' RetournerSelectionEnCours look at every screen, so items left selected on the old screen
        ' would still count for Delete and copy.
        ClearLaSelection()
        EcranEnCours = NumEcran
        ' This routine does not raise Changement_EcranEnCours; the link click in MouseUp raises it
        ' after calling here.
        If ZoomDeFault Then
            RevenirZoomNormal(Nothing)
        Else
            Invalidate()
        End If

    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : SetPlanModifiable
    'date : 27.02.2014
    'objet : change le mode de modification du plan
    '-------------------------------------------------------------------------------------
    Public Sub SetPlanModifiable(modifiable As Boolean)
        mEstModifiable = modifiable

        ' The drag state and the selection are reset so that a drag started in one mode cannot
        ' carry on in the other; the repaint shows or removes the red edit border.
        _mouseDown = False
        _mouseMoved = False
        _ClickLocation = Nothing
        ClearLaSelection()

        RaiseEvent ChangementValeurPlanEstModifiable(Me, modifiable)
        Invalidate()
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : ClearLaSelection
    'date : 27.02.2014
    'objet : dé-selectionne les objets faisant parties de la sélection
    '-------------------------------------------------------------------------------------
    Public Sub ClearLaSelection()

        ' Clears items on every screen. It does not repaint, so each caller invalidates on its
        ' own.
        For Each c As PMCapteur2 In mLesPMCapteurs
            If c.EstSelectionne Then
                c.EstSelectionne = False
            End If
        Next

        For Each l As lienEcran In mLesLiensEcran
            If l.EstSelectionne Then
                l.EstSelectionne = False
            End If
        Next

        For Each p As PMPoste2 In mLesPMPostes
            If p.LesPointsSelectionne.Count > 0 Then
                p.LesPointsSelectionne.Clear()
            End If
        Next

    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : Afficher_Fenetre_Config
    'date : 05.03.2014
    'objet : affiche la fenetre de configuration
    '-------------------------------------------------------------------------------------
    Public Sub Afficher_Fenetre_Config(Optional ByRef obj As Object = Nothing)
        ' Opens one top-most configuration window at a time. Later calls that pass an object send
        ' it to the open window and bring the window forward; calls without one do nothing.
        If mFenetreConfig Is Nothing Then
            Try
                Dim f As New FRMConfigurationPlan(Me, obj) With {.TopMost = True}
                f.Show()
                mFenetreConfig = f
            Catch ex As Exception
                Dim text As String = My.Resources.ERREUR_OUVERTURE_FENETRE_CONFIG
                ' The message is followed by ex.Message and by the full exception text.
                If Not ex Is Nothing Then text = text & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.ToString

                ' The new top-most owner form keeps the error box above the other top-most
                ' windows.
                MessageBox.Show(New System.Windows.Forms.Form With {.TopMost = True}, text, My.Resources.ERREUR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            If obj IsNot Nothing Then
                mFenetreConfig.New_item_selected(obj)
                mFenetreConfig.Select()
            End If
        End If

    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : Plan_a_ete_modifie
    'date : 27.02.2014
    'objet : appele quand le plan a été modifié
    '-------------------------------------------------------------------------------------
    Public Sub Plan_a_ete_modifie()
        mPlanAEteModifie = True
        RaiseEvent PlanAEteModifie(Me)
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : Enregistrer_plan
    'date : 27.02.2014
    'objet : appele pour demander l'enregistrement du plan
    '-------------------------------------------------------------------------------------
    Public Sub Enregistrer_plan()
        ' The flag is cleared only after the handlers return, so they still see PlanModifie as
        ' true while saving; the control itself stores nothing.
        RaiseEvent EnregistrerPlan(Me)
        mPlanAEteModifie = False
    End Sub

    '-------------------------------------------------------------------------------------
    'procedure : Ajouter_Un_Ecran
    'date : 21.12.2015
    'objet : appele pour demander l'ajout d'un ecran
    '-------------------------------------------------------------------------------------
    Public Sub Ajouter_Un_Ecran()
        ' This control adds nothing itself; a handler can create the screen and pass it to
        ' AjouterEcran.
        RaiseEvent Ajouter_Ecran(Me)
    End Sub
    Public Delegate Sub Ajouter_EcranEventHandler(lp As LidePlan2)
    Public Event Ajouter_Ecran As Ajouter_EcranEventHandler

    '-------------------------------------------------------------------------------------
    'procedure : Supprimer_Un_Ecran
    'date : 21.12.2015
    'objet : appele pour demander la suppr d'un ecran
    '-------------------------------------------------------------------------------------
    Public Sub Supprimer_Un_Ecran(ecran As PMEcran2)
        RaiseEvent Supprimer_Ecran(Me, ecran)
    End Sub
    Public Delegate Sub Supprimer_EcranEventHandler(lp As LidePlan2, ecran As PMEcran2)
    Public Event Supprimer_Ecran As Supprimer_EcranEventHandler

    ''' <summary>
    ''' Called by the Delete key with the list from RetournerSelectionEnCours. The parameter is
    ''' ByRef in the delegate as well, and the removal is done by the handler.
    ''' </summary>
    Public Sub Supprimer_un_objet(ByRef obj As Object)
        RaiseEvent SupprimerObjetSurLePlan(Me, obj)
    End Sub
    Public Delegate Sub SupprimerObjetSurLePlanEventHandler(lp As LidePlan2, ByRef obj As Object)
    Public Event SupprimerObjetSurLePlan As SupprimerObjetSurLePlanEventHandler


    '-------------------------------------------------------------------------------------
    'fonction : Possede_Un_Ecran_Demo
    'date : 11.12.2015
    'objet : renvoit true si le plan possede un ecran de demo
    '-------------------------------------------------------------------------------------
    Public Function Possede_Un_Ecran_Demo() As Boolean

        ' Scans all screens and returns true as soon as one has the number -2.
        For Each e As PMEcran2 In Me.LesPMEcrans
            If e.NumEcran = -2 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Builds a new array of fresh Bitmap copies from the embedded resources on each call, each
    ''' tagged with a string key so that callers can find an image by its Tag. The caller owns the
    ''' copies, and the last entry's tag differs from its resource name.
    ''' </summary>
    Shared Function GetImageLogiciel() As Bitmap()
        Return {
         New Bitmap(My.Resources.Images_plan.boitier_rouge) With {.Tag = "boitier_rouge"},
        New Bitmap(My.Resources.Images_plan.boitier_vert) With {.Tag = "boitier_vert"},
        New Bitmap(My.Resources.Images_plan.boitier_bleu) With {.Tag = "boitier_bleu"},
        New Bitmap(My.Resources.Images_plan.module_hf) With {.Tag = "module_hf"},
        New Bitmap(My.Resources.Images_plan.th) With {.Tag = "th"},
        New Bitmap(My.Resources.Images_plan.th_chaud) With {.Tag = "th_chaud"},
        New Bitmap(My.Resources.Images_plan.th_froid) With {.Tag = "th_froid"},
        New Bitmap(My.Resources.Images_plan.icone_temperature_a_coeur) With {.Tag = "icone_temperature_cuisson_a_coeur"},
        New Bitmap(My.Resources.Images_plan.icone_temperature_cuisson) With {.Tag = "icone_temperature_cuisson"},
        New Bitmap(My.Resources.Images_plan.icone_temperature_negative) With {.Tag = "icone_temperature_negative"},
        New Bitmap(My.Resources.Images_plan.icone_temperature_positive) With {.Tag = "icone_temperature_positive"},
        New Bitmap(My.Resources.Images_plan.icone_temperature_refroidissement) With {.Tag = "icone_temperature_refroidissement"},
        New Bitmap(My.Resources.Images_plan.icone_temperature_refroidissement_a_coeur) With {.Tag = "icone_temperature_refroidissement_a_coeur"},
        New Bitmap(My.Resources.Images_plan.icone_temperature) With {.Tag = "icone_temperature"},
        New Bitmap(My.Resources.Images_plan.batterie) With {.Tag = "batterie"},
        New Bitmap(My.Resources.Images_plan.batterie_texture) With {.Tag = "batterie_texture"},
        New Bitmap(My.Resources.Images_plan.bof) With {.Tag = "bof"},
        New Bitmap(My.Resources.Images_plan.bof_texture) With {.Tag = "bof_texture"},
        New Bitmap(My.Resources.Images_plan.bof2) With {.Tag = "bof2"},
        New Bitmap(My.Resources.Images_plan.fruits_et_legumes) With {.Tag = "fruits_et_legumes"},
        New Bitmap(My.Resources.Images_plan.fruits_et_legumes_texture) With {.Tag = "fruits_et_legumes_texture"},
        New Bitmap(My.Resources.Images_plan.fruits_et_legumes_2) With {.Tag = "fruits_et_legumes_2"},
        New Bitmap(My.Resources.Images_plan.fruits_et_legumes_2_texture) With {.Tag = "fruits_et_legumes_2_texture"},
        New Bitmap(My.Resources.Images_plan.viande) With {.Tag = "viande"},
        New Bitmap(My.Resources.Images_plan.viande_texture) With {.Tag = "viande_texture"},
        New Bitmap(My.Resources.Images_plan.poisson) With {.Tag = "poisson"},
        New Bitmap(My.Resources.Images_plan.poisson_texture) With {.Tag = "poisson_texture"},
        New Bitmap(My.Resources.Images_plan.casserole) With {.Tag = "casserole"},
        New Bitmap(My.Resources.Images_plan.casserole_texture) With {.Tag = "casserole_texture"},
        New Bitmap(My.Resources.Images_plan.casserole2) With {.Tag = "casserole2"},
        New Bitmap(My.Resources.Images_plan.casserole2_texture) With {.Tag = "casserole2_texture"},
        New Bitmap(My.Resources.Images_plan.chambre_froide_2) With {.Tag = "chambre_froide_2"},
        New Bitmap(My.Resources.Images_plan.chambre_froide) With {.Tag = "chambre_froide"},
        New Bitmap(My.Resources.Images_plan.chambre_froide_texture) With {.Tag = "chambre_froide_texture"},
        New Bitmap(My.Resources.Images_plan.congelateur) With {.Tag = "congelateur"},
        New Bitmap(My.Resources.Images_plan.congelateur_texture) With {.Tag = "congelateur_texture"},
        New Bitmap(My.Resources.Images_plan.vitrine_refrigeree) With {.Tag = "vitrine_refrigeree"},
        New Bitmap(My.Resources.Images_plan.couperet) With {.Tag = "couperet"},
        New Bitmap(My.Resources.Images_plan.couperet_texture) With {.Tag = "couperet_texture"},
        New Bitmap(My.Resources.Images_plan.coutellerie) With {.Tag = "coutellerie"},
        New Bitmap(My.Resources.Images_plan.coutellerie_texture) With {.Tag = "coutellerie_texture"},
        New Bitmap(My.Resources.Images_plan.flexichef_mkn) With {.Tag = "flexichef_mkn"},
        New Bitmap(My.Resources.Images_plan.four_convotherm) With {.Tag = "four_convotherm"},
        New Bitmap(My.Resources.Images_plan.four_mixte) With {.Tag = "four_mixte"},
        New Bitmap(My.Resources.Images_plan.four_mkn) With {.Tag = "four_mkn"},
        New Bitmap(My.Resources.Images_plan.vcc_racionnal) With {.Tag = "vcc_racionnal"},
        New Bitmap(My.Resources.Images_plan.four) With {.Tag = "four"},
        New Bitmap(My.Resources.Images_plan.four_texture) With {.Tag = "four_texture"},
        New Bitmap(My.Resources.Images_plan.cellule_acfri) With {.Tag = "cellule_acfri"},
        New Bitmap(My.Resources.Images_plan.frigo) With {.Tag = "frigo"},
        New Bitmap(My.Resources.Images_plan.porte_ferme) With {.Tag = "porte_ferme"},
        New Bitmap(My.Resources.Images_plan.porte) With {.Tag = "porte"},
        New Bitmap(My.Resources.Images_plan.frigo_texture) With {.Tag = "frigo_texture"},
        New Bitmap(My.Resources.Images_plan.fuite_gas2) With {.Tag = "fuite_gas2"},
        New Bitmap(My.Resources.Images_plan.gas) With {.Tag = "gas"},
        New Bitmap(My.Resources.Images_plan.gas_texture) With {.Tag = "gas_texture"},
        New Bitmap(My.Resources.Images_plan.hotte) With {.Tag = "hotte"},
        New Bitmap(My.Resources.Images_plan.hotte_texture) With {.Tag = "hotte_texture"},
        New Bitmap(My.Resources.Images_plan.interrupteur) With {.Tag = "interrupteur"},
        New Bitmap(My.Resources.Images_plan.interrupteur2) With {.Tag = "interrupteur2"},
        New Bitmap(My.Resources.Images_plan.lave_vaisselle) With {.Tag = "lave_vaisselle"},
        New Bitmap(My.Resources.Images_plan.lave_vaisselle_texture) With {.Tag = "lave_vaisselle_texture"},
        New Bitmap(My.Resources.Images_plan.lien) With {.Tag = "lien"},
        New Bitmap(My.Resources.Images_plan.louche) With {.Tag = "louche"},
        New Bitmap(My.Resources.Images_plan.louche_texture) With {.Tag = "louche_texture"},
        New Bitmap(My.Resources.Images_plan.loupe) With {.Tag = "loupe"},
        New Bitmap(My.Resources.Images_plan.micro_onde) With {.Tag = "micro_onde"},
        New Bitmap(My.Resources.Images_plan.micro_onde_texture) With {.Tag = "micro_onde_texture"},
        New Bitmap(My.Resources.Images_plan.pot) With {.Tag = "pot"},
        New Bitmap(My.Resources.Images_plan.pot_texture) With {.Tag = "pot_texture"},
        New Bitmap(My.Resources.Images_plan.poubelle) With {.Tag = "poubelle"},
        New Bitmap(My.Resources.Images_plan.poubelle_texture) With {.Tag = "poubelle_texture"},
        New Bitmap(My.Resources.Images_plan.prise) With {.Tag = "prise"},
        New Bitmap(My.Resources.Images_plan.prise_texture) With {.Tag = "prise_texture"},
        New Bitmap(My.Resources.Images_plan.robinet) With {.Tag = "robinet"},
        New Bitmap(My.Resources.Images_plan.robinet_texture) With {.Tag = "robinet_texture"},
        New Bitmap(My.Resources.Images_plan.spatule) With {.Tag = "spatule"},
        New Bitmap(My.Resources.Images_plan.spatule_texture) With {.Tag = "spatule_texture"},
        New Bitmap(My.Resources.Images_plan.camion) With {.Tag = "camion"},
        New Bitmap(My.Resources.Images_plan.camion_texture) With {.Tag = "camion_texture"},
        New Bitmap(My.Resources.Images_plan.vaisselle) With {.Tag = "vaisselle"},
        New Bitmap(My.Resources.Images_plan.vaisselle_texture) With {.Tag = "vaisselle_texture"},
        New Bitmap(My.Resources.Images_plan.verre_doseur) With {.Tag = "verre_doseur"},
        New Bitmap(My.Resources.Images_plan.verre_doseur_texture) With {.Tag = "verre_doseur_texture"},
        New Bitmap(My.Resources.Images_plan.zoom_out) With {.Tag = "zoom_out"},
        New Bitmap(My.Resources.Images_plan.zoom_in) With {.Tag = "zoom_in"},
        New Bitmap(My.Resources.Images_plan.zoom_texture) With {.Tag = "zoom_texture"},
                New Bitmap(My.Resources.Images_plan.Raccourci_256_sans_fond) With {.Tag = "raccourci"}
        }
    End Function

    ''' <summary>
    ''' OnClicDroit receives the topmost item under the cursor, or the control itself if there is
    ''' none; OnClicDroitLesObject, raised just before it, receives every item that was hit.
    ''' </summary>
    Public Delegate Sub OnClicDroitEventHandler(lp As LidePlan2, e As MouseEventArgs, o As Object)
    Public Event OnClicDroit As OnClicDroitEventHandler

    Public Delegate Sub OnClicDroitLesObjectEventHandler(lp As LidePlan2, e As MouseEventArgs, les_object As List(Of Object))
    Public Event OnClicDroitLesObject As OnClicDroitLesObjectEventHandler

    Public Delegate Sub PlanAEteModifieEventHandler(lp As LidePlan2)
    Public Event PlanAEteModifie As PlanAEteModifieEventHandler

    ''' <summary>
    ''' Raised once per pasted item, with the clipboard original and its clone, both passed ByRef.
    ''' </summary>
    Public Delegate Sub CollerObjetEventHandler(lp As LidePlan2, ByRef objet_copie As Object, ByRef objet_colle As Object)
    Public Event CollerObjet As CollerObjetEventHandler

    Public Delegate Sub EnregistrerPlanEventHandler(lp As LidePlan2)
    Public Event EnregistrerPlan As EnregistrerPlanEventHandler


    Public Delegate Sub ChangementValeurPlanEstModifiableEventHandler(lp As LidePlan2, estModificable As Boolean)
    Public Event ChangementValeurPlanEstModifiable As ChangementValeurPlanEstModifiableEventHandler

    ''' <summary>
    ''' Raised only by a link click in MouseUp, not by ChangerEcranEnCours or by the EcranEnCours
    ''' setter.
    ''' </summary>
    Public Delegate Sub Changement_EcranEnCoursEventHandler(lp As LidePlan2)
    Public Event Changement_EcranEnCours As Changement_EcranEnCoursEventHandler
End Class
