' Draws a zoomable plan of postes and their capteurs inside a WinForms user control, and turns
' mouse input into zooms and sensor-request events. Positions are mapped between plan units and
' control pixels in one of two ways: over the whole mTaille extent, or over mZoneADessiner once a
' zoom is active. Every hit test and zoom goes through those conversion functions. A left click on
' a poste, or a drag after DefinirZoom, animates the visible zone through EffectuerZoom. A right
' click on a capteur opens a context menu whose items raise an event carrying that capteur's
' number.
Imports Ralsaro.Sys

Partial Public Class LidePlan
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        InitializeComponent()
        ' All drawing happens in OnPaint on a double buffer, which avoids flicker during the zoom
        ' animation. ResizeRedraw matters because every conversion scales with Width and Height,
        ' so a resize changes where everything lands.
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

#Region "Evènements"
    ''' <summary>
    ''' Each event passes a list, but the menu handlers below always send a list holding a single
    ''' capteur number.
    ''' </summary>
    Public Event OnDemandeMesure(ByVal lp As LidePlan, ByVal les_numero_capteurs As List(Of Integer))
    Public Event OnDemandeDepassement(ByVal lp As LidePlan, ByVal les_numero_capteurs As List(Of Integer))
    Public Event OnDemandeTexte(ByVal lp As LidePlan, ByVal les_numero_capteurs As List(Of Integer))
#End Region

#Region "Constantes"
    ''' <summary>
    ''' Multiplies the control height in every vertical conversion between plan and control
    ''' coordinates; horizontal conversions use the width unscaled.
    ''' </summary>
    Private Const RAPPORT_HAUTEUR As Single = 1.13164F
#End Region

#Region "Variables"
    ''' <summary>
    ''' Set at the start of each OnPaint and exposed through the Graphics property, so it holds the
    ''' Graphics of the most recent paint.
    ''' </summary>
    Private mGraphics As Drawing.Graphics
    ''' <summary>
    ''' Full plan extent in plan units; it serves as the visible area whenever no zoom zone is
    ''' active.
    ''' </summary>
    Private mTaille As Drawing.Size = New Size(100, 100)
    Private mBloquerDessin As Boolean = False

    Private mCouleurFond As Drawing.Color = Drawing.Color.White
    Private mLesPMEcrans As New List(Of PMEcran)
    Private mLesPMPostes As New List(Of PMPoste)
    Private mLesPMCapteurs As New List(Of PMCapteur)

    Private mDoitGriserPlan As Boolean = False

    ''' <summary>
    ''' When True, conversions map the control onto mZoneADessiner instead of the whole mTaille
    ''' extent; EffectuerZoom sets it and RevenirZoomNormal clears it.
    ''' </summary>
    Private mAUneZoneAdessiner As Boolean = False
    Private mZoneADessiner As Rectangle

    ''' <summary>
    ''' Moves from Normal to PretPourZoom (DefinirZoom), to Zoom (left button down), and back to
    ''' Normal (left button up).
    ''' </summary>
    Private mModeSouris As eModeSouris = eModeSouris.Normal
    ''' <summary>
    ''' Control-pixel anchor of the selection rectangle, used both by OnPaint while dragging and by
    ''' MouseUp to build the zoom area.
    ''' </summary>
    Private mPositionSourisMouseDown As Point = New Point(0, 0)

#End Region


#Region "Propriétés"


    Friend ReadOnly Property Graphics As Drawing.Graphics
        Get
            Return mGraphics
        End Get
    End Property

    Public Property Taille As Size
        Get
            Return mTaille
        End Get
        Set(ByVal value As Size)
            mTaille = value
        End Set
    End Property

    Public Property BloquerDessin As Boolean
        Get
            Return mBloquerDessin
        End Get
        Set(ByVal value As Boolean)
            mBloquerDessin = value
        End Set
    End Property

    Public Property CouleurFond As Color
        Get
            Return mCouleurFond
        End Get
        Set(ByVal value As Color)
            mCouleurFond = value
        End Set
    End Property
    Public ReadOnly Property LesPMPostes As List(Of PMPoste)
        Get
            Return mLesPMPostes
        End Get
    End Property
    Public ReadOnly Property LesPMCapteurs As List(Of PMCapteur)
        Get
            Return mLesPMCapteurs
        End Get
    End Property


    Public Property AUneZoneADessiner As Boolean
        Get
            Return mAUneZoneAdessiner
        End Get
        Set(ByVal value As Boolean)
            mAUneZoneAdessiner = value
        End Set
    End Property

    Public Property ZoneADessiner As Rectangle
        Get
            Return mZoneADessiner
        End Get
        Set(ByVal value As Rectangle)
            mZoneADessiner = value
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

    ''' <summary>
    ''' Only decides whether the DÉPASSEMENT menu item is enabled; the item is still listed for
    ''' eligible capteur types when this is False.
    ''' </summary>
    Public Property peutConfigurerAlarme As Boolean
        Get
            Return mPeutConfigurerAlarme
        End Get
        Set(ByVal value As Boolean)
            mPeutConfigurerAlarme = value
        End Set
    End Property

#End Region

#Region "Privé"

    ''' <summary>
    ''' Capteur types that get a DÉPASSEMENT item; BlocCapteur appears here but not in the MESURES
    ''' list.
    ''' </summary>
    Private mTypeCapteursAutoriseDepassement As New List(Of Integer)(New Integer() _
    {PMCapteur.eTypeCapteur.Autre, PMCapteur.eTypeCapteur.BlocCapteur, PMCapteur.eTypeCapteur.Compresseur, _
    PMCapteur.eTypeCapteur.Compteur, PMCapteur.eTypeCapteur.Debitmetre, PMCapteur.eTypeCapteur.Horloge, _
    PMCapteur.eTypeCapteur.Pesage, PMCapteur.eTypeCapteur.CapteurImpulsionnel})

    Private mTypeCapteursAutoriseMesure As New List(Of Integer)(New Integer() _
   {PMCapteur.eTypeCapteur.Autre, PMCapteur.eTypeCapteur.Compresseur, _
   PMCapteur.eTypeCapteur.Compteur, PMCapteur.eTypeCapteur.Debitmetre, PMCapteur.eTypeCapteur.Horloge, _
   PMCapteur.eTypeCapteur.Pesage, PMCapteur.eTypeCapteur.CapteurImpulsionnel})

    ''' <summary>
    ''' Only InfoTexte capteurs get the TEXTE item, and that type is in neither of the other two
    ''' lists.
    ''' </summary>
    Private mTypeCapteurAutoriseTexte As New List(Of Integer)(New Integer() {PMCapteur.eTypeCapteur.InfoTexte})

    Private mPeutConfigurerAlarme As Boolean = False

#End Region

#Region "Events"

    Private Enum eModeSouris
        Normal
        PretPourZoom
        Zoom
    End Enum

    ''' <summary>
    ''' Left button in Normal mode zooms onto the clicked poste, and left button after DefinirZoom
    ''' starts a drag selection. Right button in Normal mode opens the capteur menu; right clicks
    ''' are ignored in the zoom modes.
    ''' </summary>
    Private Sub LidePlan_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                mPositionSourisMouseDown = e.Location
                Select Case mModeSouris
                    Case eModeSouris.Normal
                        Dim p As PMPoste = RecupererPosteSurCoordonneesControl(e.Location)
                        ' The target is the poste rectangle grown by 2 plan units on each side.
                        ' For example, a poste at (50,40) of size 100x60 zooms to (48,38) with
                        ' size 104x64.
                        If p IsNot Nothing Then EffectuerZoom(New Rectangle(p.Position - New Size(2, 2), p.Taille + New Size(4, 4)))
                    Case eModeSouris.PretPourZoom
                        mModeSouris = eModeSouris.Zoom
                End Select
            Case Windows.Forms.MouseButtons.Right
                Select Case mModeSouris
                    Case eModeSouris.Normal
                        Dim c As PMCapteur = RecupererCapteurSurCoordonneesControl(e.Location)
                        If c IsNot Nothing Then


                            Dim po As PMPoste = RecupererPoste(c.NumPoste)

                            Dim menu As New ContextMenu()
                            Dim mi As MenuItem
                            mi = New MenuItem("== " & po.Titre & " / " & c.Titre & " ==")
                            mi.Enabled = False


                            menu.MenuItems.Add(mi)

                            ' Menu items are added in a fixed order (MESURES, DÉPASSEMENT, TEXTE),
                            ' each gated by its own type list. Tag carries the capteur so the
                            ' click handler can read its number.
                            If mTypeCapteursAutoriseMesure.Contains(c.TypeCapteur) Then
                                mi = New MenuItem("MESURES", AddressOf MenuItem_OnDemandeMesure)
                                mi.Tag = c
                                menu.MenuItems.Add(mi)
                            End If

                            If mTypeCapteursAutoriseDepassement.Contains(c.TypeCapteur) Then
                                mi = New MenuItem("DÉPASSEMENT", AddressOf MenuItem_OnDemandeDepassement)
                                mi.Tag = c
                                mi.Enabled = False

                                If mPeutConfigurerAlarme Then
                                    mi.Enabled = True
                                End If
                                menu.MenuItems.Add(mi)
                            End If

                            If mTypeCapteurAutoriseTexte.Contains(c.TypeCapteur) Then
                                mi = New MenuItem("TEXTE", AddressOf MenuItem_OnDemandeTexte)
                                mi.Tag = c
                                menu.MenuItems.Add(mi)
                            End If

                            ' The disabled title line is always present, so a capteur whose type
                            ' is in no list shows a menu holding only its title.
                            menu.Show(Me, e.Location)
                        End If
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' While dragging, each move forces a repaint so OnPaint redraws the selection rectangle up to
    ''' the current cursor.
    ''' </summary>
    Private Sub LidePlan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Select Case mModeSouris
            Case eModeSouris.Zoom
                Invalidate()
        End Select
    End Sub

    ''' <summary>
    ''' Ends a drag selection. The mode returns to Normal whatever the outcome, so a new drag needs
    ''' another DefinirZoom call.
    ''' </summary>
    Private Sub LidePlan_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                Select Case mModeSouris
                    Case eModeSouris.Zoom
                        mModeSouris = eModeSouris.Normal
                        ' The rectangle is normalised from the anchor and the current cursor for
                        ' each of the four drag directions. If the cursor ends level with the
                        ' anchor on either axis, no branch matches and rect stays empty.
                        Dim p As Point = PointToClient(MousePosition)
                        Dim rect As New Rectangle(0, 0, 0, 0)
                        If p.X > mPositionSourisMouseDown.X And p.Y > mPositionSourisMouseDown.Y Then


                            rect = New Rectangle(mPositionSourisMouseDown.X, mPositionSourisMouseDown.Y, _
                                                                     p.X - mPositionSourisMouseDown.X, p.Y - mPositionSourisMouseDown.Y)

                        ElseIf p.X > mPositionSourisMouseDown.X And p.Y < mPositionSourisMouseDown.Y Then
                            rect = New Rectangle(mPositionSourisMouseDown.X, p.Y, _
                                                              p.X - mPositionSourisMouseDown.X, mPositionSourisMouseDown.Y - p.Y)
                        ElseIf p.X < mPositionSourisMouseDown.X And p.Y > mPositionSourisMouseDown.Y Then
                            rect = New Rectangle(p.X, mPositionSourisMouseDown.Y, _
                                                              mPositionSourisMouseDown.X - p.X, p.Y - mPositionSourisMouseDown.Y)
                        ElseIf p.X < mPositionSourisMouseDown.X And p.Y < mPositionSourisMouseDown.Y Then
                            rect = New Rectangle(p.X, p.Y, _
                                                              mPositionSourisMouseDown.X - p.X, mPositionSourisMouseDown.Y - p.Y)
                        End If
                        ' Converted to plan units here because EffectuerZoom and mZoneADessiner
                        ' work in plan coordinates, not pixels.
                        rect = New Rectangle(CoordonnesControlVersPlan(rect.Location), TailleControlVersPlan(rect.Size))

                        ' An empty or collapsed selection, including one that shrinks to zero
                        ' after conversion, leaves the view unchanged.
                        If rect.Width > 0 AndAlso rect.Height > 0 Then EffectuerZoom(rect)
                End Select

        End Select
    End Sub

    ''' <summary>
    ''' Maps a control pixel to plan units through the current visible area. With Width 500,
    ''' mTaille.Width 1000 and no zoom, X 250 becomes 250/500*1000 = 500. With a zone at X 200 of
    ''' width 400, the same X gives 250/500*400+200 = 400.
    ''' </summary>
    Public Function CoordonnesControlVersPlan(ByVal p As Point) As Point
        If Not mAUneZoneAdessiner Then
            p.X = Conversion.DoubleToIntegerProche(p.X / Me.Width * mTaille.Width)
            p.Y = Conversion.DoubleToIntegerProche(p.Y / (Me.Height * RAPPORT_HAUTEUR) * mTaille.Height)
        Else
            p.X = Conversion.DoubleToIntegerProche(p.X / Me.Width * mZoneADessiner.Width + mZoneADessiner.X)
            p.Y = Conversion.DoubleToIntegerProche(p.Y / (Me.Height * RAPPORT_HAUTEUR) * mZoneADessiner.Height + mZoneADessiner.Y)
        End If
        Return p
    End Function

    ''' <summary>
    ''' Same scaling as CoordonnesControlVersPlan but without the zone offset, because a size has no
    ''' origin.
    ''' </summary>
    Public Function TailleControlVersPlan(ByVal t As Size) As Size
        If Not mAUneZoneAdessiner Then
            t.Width = Conversion.DoubleToIntegerProche(t.Width / Me.Width * mTaille.Width)
            t.Height = Conversion.DoubleToIntegerProche(t.Height / (Me.Height * RAPPORT_HAUTEUR) * mTaille.Height)
        Else
            t.Width = Conversion.DoubleToIntegerProche(t.Width / Me.Width * mZoneADessiner.Width)
            t.Height = Conversion.DoubleToIntegerProche(t.Height / (Me.Height * RAPPORT_HAUTEUR) * mZoneADessiner.Height)
        End If
        Return t
    End Function

    ''' <summary>
    ''' Inverse of CoordonnesControlVersPlan. The optional rapport_hauteur_diff is added to the
    ''' height factor, so callers can shift the vertical scale; the default 0 keeps the standard
    ''' factor.
    ''' </summary>
    Public Function CoordonneesPlanVersControlZoom(ByVal p As Point, Optional ByVal rapport_hauteur_diff As Single = 0) As Point
        Dim r_h As Single = rapport_hauteur_diff + RAPPORT_HAUTEUR
        If Not mAUneZoneAdessiner Then
            p.X = Conversion.DoubleToIntegerProche(p.X / mTaille.Width * Me.Width)
            p.Y = Conversion.DoubleToIntegerProche(p.Y / mTaille.Height * (Me.Height * r_h))
        ElseIf mZoneADessiner.Width <> 0 AndAlso mZoneADessiner.Height <> 0 Then
            p.X = Conversion.DoubleToIntegerProche((p.X - mZoneADessiner.X) / mZoneADessiner.Width * Me.Width)
            p.Y = Conversion.DoubleToIntegerProche((p.Y - mZoneADessiner.Y) / mZoneADessiner.Height * (Me.Height * r_h))
        Else
            p.X = 0
            p.Y = 0
        End If
        Return p
    End Function

    ''' <summary>
    ''' Inverse of TailleControlVersPlan. A zero-sized active zone yields an empty size rather than
    ''' a division by zero.
    ''' </summary>
    Public Function TaillePlanVersControlZoom(ByVal p As Size) As Size
        If Not mAUneZoneAdessiner Then
            p.Width = Conversion.DoubleToIntegerProche(p.Width / mTaille.Width * Me.Width)
            p.Height = Conversion.DoubleToIntegerProche(p.Height / mTaille.Height * (Me.Height * RAPPORT_HAUTEUR))
        ElseIf mAUneZoneAdessiner AndAlso mZoneADessiner.Width <> 0 AndAlso mZoneADessiner.Height <> 0 Then
            p.Width = Conversion.DoubleToIntegerProche(p.Width / mZoneADessiner.Width * Me.Width)
            p.Height = Conversion.DoubleToIntegerProche(p.Height / mZoneADessiner.Height * (Me.Height * RAPPORT_HAUTEUR))
        ElseIf mAUneZoneAdessiner Then
            p.Width = 0
            p.Height = 0
        End If
        Return p
    End Function


    ''' <summary>
    ''' Paint order is significant: postes first, then capteurs on top of them, then the
    ''' drag-selection overlay, then the grey veil last so it dims everything beneath it.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Not mBloquerDessin Or 1 = 1 Then
            Try
                mGraphics = e.Graphics
                mGraphics.Clear(mCouleurFond)
                mGraphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                DessinerPostes()
                DessinerCapteurs()
                Select Case mModeSouris
                    Case eModeSouris.Zoom
                        Dim p As Point = PointToClient(MousePosition)
                        Dim rect As New Rectangle(0, 0, 0, 0)
                        If p.X > mPositionSourisMouseDown.X And p.Y > mPositionSourisMouseDown.Y Then
                            rect = New Rectangle(mPositionSourisMouseDown.X, mPositionSourisMouseDown.Y, _
                                                                    p.X - mPositionSourisMouseDown.X, p.Y - mPositionSourisMouseDown.Y)
                        ElseIf p.X > mPositionSourisMouseDown.X And p.Y < mPositionSourisMouseDown.Y Then
                            rect = New Rectangle(mPositionSourisMouseDown.X, p.Y, _
                                                              p.X - mPositionSourisMouseDown.X, mPositionSourisMouseDown.Y - p.Y)
                        ElseIf p.X < mPositionSourisMouseDown.X And p.Y > mPositionSourisMouseDown.Y Then
                            rect = New Rectangle(p.X, mPositionSourisMouseDown.Y, _
                                                              mPositionSourisMouseDown.X - p.X, p.Y - mPositionSourisMouseDown.Y)
                        ElseIf p.X < mPositionSourisMouseDown.X And p.Y < mPositionSourisMouseDown.Y Then
                            rect = New Rectangle(p.X, p.Y, _
                                                              mPositionSourisMouseDown.X - p.X, mPositionSourisMouseDown.Y - p.Y)
                        End If
                        ' The selection is filled with a translucent blue (alpha 90) and then
                        ' outlined in the same colour at full opacity.
                        Dim P_ As New Pen(Color.DarkBlue, 1)
                        P_.Color = Color.FromArgb(90, 0, 82, 255)
                        mGraphics.FillRectangle(P_.Brush, rect)
                        P_.Color = Color.FromArgb(255, 0, 82, 255)
                        mGraphics.DrawRectangle(P_, rect)
                        P_.Dispose()
                End Select

                ' A half-transparent grey (alpha 125) covers the whole client area when
                ' DoitGriserPlan is set.
                If mDoitGriserPlan Then
                    Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
                    Dim P_ As New Pen(Color.FromArgb(125, 125, 125, 125))
                    mGraphics.FillRectangle(P_.Brush, rect)
                    P_.Dispose()

                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub DessinerPostes()
        For Each pm As PMPoste In mLesPMPostes
            pm.Dessiner(Me)
        Next
    End Sub

    ''' <summary>
    ''' Draws each capteur relative to the first poste with the same NumPoste; a capteur with no
    ''' matching poste is not drawn.
    ''' </summary>
    Private Sub DessinerCapteurs()
        Dim x As Boolean = False
        ' The minimum-size filter is active only when the preference equals "A". Thresholds that
        ' are missing or invalid read as 0, which lets every capteur through.
        x = Preference.GetPreference("pm_dessin_capteur") = "A"
        Dim w As Integer = 0
        Dim h As Integer = 0

        If x Then
            w = Conversion.StringToInteger(Preference.GetPreference("pm_dessin_capteur_w"), 0, False)
            h = Conversion.StringToInteger(Preference.GetPreference("pm_dessin_capteur_h"), 0, False)
        End If

        For Each pm As PMCapteur In mLesPMCapteurs
            For Each pm_p As PMPoste In mLesPMPostes
                If pm_p.NumPoste = pm.NumPoste Then
                    Dim rect As Rectangle = pm.GetRectangle(Me, pm_p)
                    ' A capteur is skipped when either dimension falls below its threshold. For
                    ' example, with w=10 and h=8, a 12x6 rectangle is hidden because 6 < 8.
                    If x AndAlso (rect.Width < w OrElse rect.Height < h) Then

                    Else
                        pm.Dessiner(Me, pm_p)

                    End If
                    Exit For
                End If
            Next
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Animates from the current visible area (the whole plan, or the active zone) to rect in ten
    ''' interpolated steps, then snaps to rect exactly.
    ''' </summary>
    Private Sub EffectuerZoom(ByVal rect As Rectangle)
        Dim r As Rectangle
        If Not mAUneZoneAdessiner Then
            r = New Rectangle(New Point(0, 0), mTaille)
        Else
            r = mZoneADessiner
        End If


        Dim r_prec As Rectangle
        Dim nb_colonne_boucle As Integer = 10
        For i As Integer = 1 To nb_colonne_boucle
            ' Each step moves linearly toward rect. From (0,0,1000,1000) to (200,100,400,300),
            ' step 1 gives X 20, Y 10, width 940 and height 930, and step 10 reaches rect.
            r_prec = New Rectangle(Conversion.DoubleToIntegerProche(r.X + (rect.X - r.X) / nb_colonne_boucle * i), Conversion.DoubleToIntegerProche(r.Y + (rect.Y - r.Y) / nb_colonne_boucle * i), Conversion.DoubleToIntegerProche(r.Width + (rect.Width - r.Width) / nb_colonne_boucle * i), Conversion.DoubleToIntegerProche(r.Height + (rect.Height - r.Height) / nb_colonne_boucle * i))
            ' Setting the flag inside the loop switches the conversions to zone mode from the
            ' first animation frame.
            mAUneZoneAdessiner = True
            mZoneADessiner = r_prec
            Invalidate()
            ' Pumps the message queue so each intermediate frame is actually painted before the
            ' next step.
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Next

        mZoneADessiner = rect
        Invalidate()



    End Sub
    ''' <summary>
    ''' Tests the point, converted to plan units, against each poste rectangle. Because the loop
    ''' does not stop at a match, the last matching poste in the list wins, which is also the last
    ''' one DessinerPostes draws.
    ''' </summary>
    Private Function RecupererPosteSurCoordonneesControl(ByVal p As Point) As PMPoste
        Dim r As PMPoste = Nothing
        For Each pm As PMPoste In mLesPMPostes
            If New Rectangle(pm.Position, pm.Taille).Contains(CoordonnesControlVersPlan(p)) Then
                r = pm
            End If
        Next
        Return r
    End Function

    ''' <summary>
    ''' Returns the first poste with the given number, or Nothing when none matches.
    ''' </summary>
    Private Function RecupererPoste(ByVal numposte As Integer) As PMPoste
        Dim r As PMPoste = Nothing
        For Each po As PMPoste In mLesPMPostes
            If po.NumPoste = numposte Then
                r = po
                Exit For
            End If
        Next
        Return r
    End Function

    ''' <summary>
    ''' Builds each capteur's rectangle from PositionSurEcran and TailleSurEcran relative to its
    ''' poste, and tests the plan-converted point against it. As with postes, the last match in list
    ''' order is returned.
    ''' </summary>
    Private Function RecupererCapteurSurCoordonneesControl(ByVal p As Point) As PMCapteur
        Dim r As PMCapteur = Nothing
        For Each pm As PMCapteur In mLesPMCapteurs
            Dim po As PMPoste = RecupererPoste(pm.NumPoste)
            If New Rectangle(pm.PositionSurEcran(Me, po), pm.TailleSurEcran(Me, po)).Contains(CoordonnesControlVersPlan(p)) Then
                r = pm
            End If
        Next
        Return r
    End Function

#Region "Event"

    ''' <summary>
    ''' Reads the capteur back from the menu item's Tag and raises OnDemandeMesure with a
    ''' one-element list holding its NumCapteur; the two handlers below do the same for their own
    ''' events.
    ''' </summary>
    Private Sub MenuItem_OnDemandeMesure(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf sender Is MenuItem AndAlso TypeOf DirectCast(sender, MenuItem).Tag Is PMCapteur Then
            Dim i As Integer = DirectCast(DirectCast(sender, MenuItem).Tag, PMCapteur).NumCapteur
            Dim l As New List(Of Integer)
            l.Add(i)
            RaiseEvent OnDemandeMesure(Me, l)
        End If
    End Sub

    Private Sub MenuItem_OnDemandeDepassement(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf sender Is MenuItem AndAlso TypeOf DirectCast(sender, MenuItem).Tag Is PMCapteur Then
            Dim i As Integer = DirectCast(DirectCast(sender, MenuItem).Tag, PMCapteur).NumCapteur
            Dim l As New List(Of Integer)
            l.Add(i)
            RaiseEvent OnDemandeDepassement(Me, l)
        End If
    End Sub

    Private Sub MenuItem_OnDemandeTexte(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf sender Is MenuItem AndAlso TypeOf DirectCast(sender, MenuItem).Tag Is PMCapteur Then
            Dim i As Integer = DirectCast(DirectCast(sender, MenuItem).Tag, PMCapteur).NumCapteur
            Dim l As New List(Of Integer)
            l.Add(i)
            RaiseEvent OnDemandeTexte(Me, l)
        End If
    End Sub


#End Region

#Region "Fonction"
    ''' <summary>
    ''' Only arms the zoom; the drag itself starts at the next left mouse-down.
    ''' </summary>
    Public Sub DefinirZoom()
        mModeSouris = eModeSouris.PretPourZoom
    End Sub
    ''' <summary>
    ''' Animates back to the full plan extent and then leaves zone mode. Clearing the flag after the
    ''' animation makes the conversions use mTaille again instead of a zone that equals it.
    ''' </summary>
    Public Sub RevenirZoomNormal()
        EffectuerZoom(New Rectangle(New Point(0, 0), mTaille))
        mZoneADessiner = New Rectangle
        mAUneZoneAdessiner = False
        Invalidate()
    End Sub
#End Region

End Class
