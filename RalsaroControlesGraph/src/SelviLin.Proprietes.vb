' Exposes the chart control's data collections, computed axis bounds, display switches and text
' formats, and routes mouse presses to the right action by button and screen region. Each display
' switch setter stores its flag, raises the matching change event and repaints unless
' mBloquerInvalidate is set. A left press in the plot records the hit comment, line, marker or
' curve in the m_Index_*_MouseDown fields and may put m_Mode_Souris into line dragging. A left
' press on an axis either sets up panning or creates a new line. A right press builds a context
' menu for the region and passes the clicked object or its index to the click handlers through
' each item's Tag.
Imports System.ComponentModel
Imports Ralsaro.Controles.Graph.SelviLin

Partial Public Class SelviLin
    Inherits System.Windows.Forms.UserControl
    Implements ICloneable

    ''' <summary>
    ''' Each of these events is raised by the matching display switch setter below with empty
    ''' EventArgs, before the repaint, so handlers see the new flag value.
    ''' </summary>
    Public Event OnAffichageLigneModifie As OnAffichageLigneModifieEventHandler
    Public Event OnAffichagePointsDeMesuresModifie As OnAffichagePointsDeMesuresModifieEventHandler
    Public Event OnAffichageDelimitationsJoursModifie As OnAffichageDelimitationsJoursModifieEventHandler
    Public Event OnAffichageLegendeModifie As OnAffichageLegendeModifieEventHandler
    Public Event OnAffichageGrilleModifie As OnAffichageGrilleModifieEventHandler

    ''' <summary>
    ''' Get and Set hand over the list reference itself, so edits a caller makes to the returned
    ''' list act directly on the control's lines. OnMouseDown indexes this list with
    ''' m_Index_Ligne_MouseDown.
    ''' </summary>
    Public Property Les_Lignes As List(Of LGLigne)
        Get
            Return m_Les_Lignes
        End Get
        Set(value As List(Of LGLigne))
            m_Les_Lignes = value
        End Set
    End Property

    ''' <summary>
    ''' Untyped ArrayList of the chart's comments, exposed by reference in both directions like
    ''' Les_Lignes.
    ''' </summary>
    Public Property Les_Commentaires As ArrayList
        Get
            Return m_Les_Commentaires
        End Get
        Set(value As ArrayList)
            m_Les_Commentaires = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only only in that the list cannot be replaced; its contents can still be changed
    ''' through the returned reference. OnMouseDown indexes it with m_Index_Marqueur_MouseDown.
    ''' </summary>
    Public ReadOnly Property Les_Marqueurs As List(Of s_Marqueur)
        Get
            Return m_Les_Marqueurs
        End Get
    End Property

    ''' <summary>
    ''' Setting this property always raises the event and requests a repaint, even when the new
    ''' value equals the old one.
    ''' </summary>
    Public Property Affichage_Points As Boolean
        Get
            Return m_Affichage_Points
        End Get
        Set(value As Boolean)
            m_Affichage_Points = value
            RaiseEvent OnAffichagePointsDeMesuresModifie(Me, New EventArgs())
            ' mBloquerInvalidate lets a caller change several display flags in a row without a
            ' repaint for each; the same guard is repeated in every display setter and in
            ' OnMouseDown.
            If Not mBloquerInvalidate Then Invalidate()
        End Set
    End Property

    Public Property Affichage_Legende As Boolean
        Get
            Return m_Affichage_Legende
        End Get
        Set(value As Boolean)
            m_Affichage_Legende = value
            RaiseEvent OnAffichageLegendeModifie(Me, New EventArgs())
            If Not mBloquerInvalidate Then Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The X and Y bounds are read-only here; they are only read from fields that the control sets
    ''' elsewhere.
    ''' </summary>
    Public ReadOnly Property X_Min As Date
        Get
            Return m_X_Min
        End Get
    End Property

    Public ReadOnly Property X_Max As Date
        Get
            Return m_X_Max
        End Get
    End Property

    Public ReadOnly Property Y_Min As Single
        Get
            Return m_Y_Min
        End Get
    End Property

    Public ReadOnly Property Y_Max As Single
        Get
            Return m_Y_Max
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other display switches, this setter raises no event and does not repaint, so the
    ''' change shows only at the next redraw.
    ''' </summary>
    Public Property Affichage_Point_Souris_Courbe As Boolean
        Get
            Return m_Affichage_Point_Souris_Courbe
        End Get
        Set(value As Boolean)
            m_Affichage_Point_Souris_Courbe = value
        End Set
    End Property

    ''' <summary>
    ''' Toggling the axes raises the grid change event, because no separate axes event is declared.
    ''' </summary>
    Public Property Affichage_Axes As Boolean
        Get
            Return m_Affichage_Axes
        End Get
        Set(value As Boolean)
            m_Affichage_Axes = value
            RaiseEvent OnAffichageGrilleModifie(Me, New EventArgs())
            If Not mBloquerInvalidate Then Invalidate()
        End Set
    End Property

    Public Property Affichage_Lignes As Boolean
        Get
            Return m_Affichage_Lignes
        End Get
        Set(value As Boolean)
            m_Affichage_Lignes = value
            RaiseEvent OnAffichageLigneModifie(Me, New EventArgs())
            If Not mBloquerInvalidate Then Invalidate()
        End Set
    End Property

    Public Property Affichage_Commentaires As Boolean
        Get
            Return m_Affichage_Commentaires
        End Get
        Set(value As Boolean)
            m_Affichage_Commentaires = value
            RaiseEvent OnAffichageCommentairesModifie(Me, New EventArgs())
            If Not mBloquerInvalidate Then Invalidate()
        End Set
    End Property

    Public Property Affichage_Delimitation_Jour As Boolean
        Get
            Return m_Affichage_Delimitation_Jour
        End Get
        Set(value As Boolean)
            m_Affichage_Delimitation_Jour = value
            RaiseEvent OnAffichageDelimitationsJoursModifie(Me, New EventArgs())
            If Not mBloquerInvalidate Then Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Reports the number of curve points drawn in the last paint, as kept in
    ''' m_Nombre_Points_Courbes_Affiches, not the number loaded.
    ''' </summary>
    Public ReadOnly Property Nombre_Points_Courbes_Dessines As Integer
        Get
            Return m_Nombre_Points_Courbes_Affiches
        End Get
    End Property

    ''' <summary>
    ''' Computed on each read by walking every curve, so the cost grows with the number of loaded
    ''' points. Example: two curves of 1200 and 300 points give 1500. A Long is used so that large
    ''' totals do not overflow.
    ''' </summary>
    Public ReadOnly Property NombrePointsCharges As Long
        Get
            Dim Total As Long = 0
            For Each Item As s_Courbe In m_Les_Courbes
                ' Les_Points_Clone is read once per curve on every access; only its Count is used.
                Total += Item.Courbe.Les_Points_Clone.Count
            Next
            Return Total
        End Get
    End Property

    ''' <summary>
    ''' Plain setter with no repaint; the new smoothing mode applies at the next paint.
    ''' </summary>
    Public Property Type_Lissage As System.Drawing.Drawing2D.SmoothingMode
        Get
            Return m_Type_Lissage
        End Get
        Set(value As System.Drawing.Drawing2D.SmoothingMode)
            m_Type_Lissage = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only: m_Mode_Souris is changed only by the control's own mouse handling, for example to
    ''' DeplacementLigne in OnMouseDown.
    ''' </summary>
    Public ReadOnly Property Mode_Souris As e_Mode_Souris
        Get
            Return m_Mode_Souris
        End Get
    End Property

    Public Property Titre As String
        Get
            Return m_Titre
        End Get
        Set(value As String)
            m_Titre = value
        End Set
    End Property

    Public Property FormatDateHeureLigne As String
        Get
            Return m_format_dateheure_ligne
        End Get
        Set(value As String)
            m_format_dateheure_ligne = value
        End Set
    End Property

    Public Property FormatDateEchelle As String
        Get
            Return m_format_date_echelle
        End Get
        Set(value As String)
            m_format_date_echelle = value
        End Set
    End Property

    Public Property FormatHeureEchelle As String
        Get
            Return m_format_heure_echelle
        End Get
        Set(value As String)
            m_format_heure_echelle = value
        End Set
    End Property

    ''' <summary>
    ''' Plain stored setting with no repaint; the value is kept for code that computes automatic
    ''' line steps.
    ''' </summary>
    Public Property Precision_Pas_Automatique_Lignes As Integer
        Get
            Return m_precision_pas_automatique_lignes
        End Get
        Set(value As Integer)
            m_precision_pas_automatique_lignes = value
        End Set
    End Property

    ''' <summary>
    ''' Chooses what a left press on an axis does in OnMouseDown: Deplacer_Graphique starts panning,
    ''' and Creer_Ligne adds a new line and starts dragging it.
    ''' </summary>
    Public Property Action_GlisserDeplacer_Echelles As e_Action_GlisserDeplacer_Echelles
        Get
            Return m_action_glisserdeplacer_echelles
        End Get
        Set(value As e_Action_GlisserDeplacer_Echelles)
            m_action_glisserdeplacer_echelles = value
        End Set
    End Property

    ''' <summary>
    ''' Undo stack exposed by reference; callers can read or change the pending undoable actions.
    ''' </summary>
    Public ReadOnly Property Les_Actions_Annullables As List(Of s_Action_Annullable)
        Get
            Return m_Les_Actions_Annullables
        End Get
    End Property

    ''' <summary>
    ''' Redo counterpart of Les_Actions_Annullables, backed by m_Les_Actions_Retablissable.
    ''' </summary>
    Public ReadOnly Property Les_Actions_Retablissables As List(Of s_Action_Annullable)
        Get
            Return m_Les_Actions_Retablissable
        End Get
    End Property

    ''' <summary>
    ''' Distinct from Type_Lissage: this is a Boolean flag kept in m_Lissage_Courbe, while
    ''' Type_Lissage holds a GDI+ SmoothingMode.
    ''' </summary>
    Public Property LissageCourbe As Boolean
        Get
            Return m_Lissage_Courbe
        End Get
        Set(value As Boolean)
            m_Lissage_Courbe = value
        End Set
    End Property

    Public Property DessinCourbeAlarme As Boolean
        Get
            Return mDessinCourbeAlarme
        End Get
        Set(value As Boolean)
            mDessinCourbeAlarme = value
        End Set
    End Property

    Public Property AfficherNumeroSalleLegende As Boolean
        Get
            Return mAfficherNumeroSalleLegende
        End Get
        Set(value As Boolean)
            mAfficherNumeroSalleLegende = value
        End Set
    End Property

    Public Property AfficherSalleLegende As Boolean
        Get
            Return mAfficherSalleLegende
        End Get
        Set(value As Boolean)
            mAfficherSalleLegende = value
        End Set
    End Property

    Public Property AfficherSallesACoteDesCapteurs As Boolean
        Get
            Return mAfficherSallesACoteDesCapteurs
        End Get
        Set(value As Boolean)
            mAfficherSallesACoteDesCapteurs = value
        End Set
    End Property

    ''' <summary>
    ''' Its Count sets how many scale bands of width DISTANCE_ECHELLE_DROITE OnMouseDown reserves on
    ''' the right edge, with at least one band reserved when the list is empty.
    ''' </summary>
    Public ReadOnly Property LesEchellesY As List(Of EchelleY)
        Get
            Return mLesEchellesY
        End Get
    End Property

    ''' <summary>
    ''' Plain stored unit text; the setter does not repaint.
    ''' </summary>
    Public Property Unite As String
        Get
            Return mUnite
        End Get
        Set(value As String)
            mUnite = value
        End Set
    End Property


    <EditorBrowsable()> _
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Trouve carries "something already hit" from one hit test to the next, so each press
        ' selects at most one object type.
        Dim Trouve As Boolean = False
        Dim MenuItem As MenuItem
        Dim index As Integer
        Dim Point As LGPoint = Nothing
        Dim Courbe_Found As s_Courbe = Nothing

        Try
            ' The current cursor position is converted to client coordinates and stored, rather
            ' than copied from e.Location, for use by later mouse handlers.
            m_Position_Souris_MouseDown = PointToClient(Control.MousePosition)
            'Selection d'un marqueur, d'un commentaire, d'une ligne ou d'un point de courbe
            'Ce dernier н'est fait que si l'action de dйplacer n'est pas effectuйe
            If e.Button = Windows.Forms.MouseButtons.Left Then
                'bouton de la souris est enfoncй
                m_MouseDown_Gauche = True
                ' Plot area test. The right edge leaves one DISTANCE_ECHELLE_DROITE band per Y
                ' scale, and at least one band. Example: width 800, 3 scales and a band of 40 give
                ' a right edge of 680; with no scales the edge is 760.
                If e.Location.X > DISTANCE_ECHELLE_GAUCHE And e.Location.X < (m_Largeur_Controle - ((If(mLesEchellesY.Count <= 0, 1, mLesEchellesY.Count) * DISTANCE_ECHELLE_DROITE))) And e.Location.Y > DISTANCE_ECHELLE_HAUT And e.Location.Y < DISTANCE_ECHELLE_HAUT + m_Longueur_Axe_Y Then
                    'click sur le graphe
                    Select Case m_Mode_Souris
                        ' Only in Normal mode. The order of checks is comment, then line,
                        ' then marker, then curve point, and the first hit stops the rest
                        ' through Trouve.
                        Case e_Mode_Souris.Normal
                            'Commentaire
                            If m_Affichage_Commentaires And Not Trouve Then
                                ' A result of -1 means no comment is near the point, and the
                                ' stored index is then reset to -1.
                                index = LGCommentaire_Proche(e.Location, True)
                                If index > -1 Then
                                    'Un commentaire cliquй
                                    Trouve = True
                                    m_Index_Commentaire_MouseDown = index
                                Else
                                    Trouve = False
                                    m_Index_Commentaire_MouseDown = -1
                                End If
                            End If

                            If m_Affichage_Lignes Then
                                Dim Libelle As Boolean
                                'Ligne
                                If Not Trouve Then
                                    Libelle = False
                                    ' Libelle is read back after the call, so the lookup reports
                                    ' through it whether the line's label was the part hit.
                                    index = LGLigne_Proche(e.Location, Libelle, True)
                                    If index > -1 Then
                                        Trouve = True
                                        m_Index_Ligne_MouseDown = index
                                        ' Switching to DeplacementLigne makes the following mouse
                                        ' handling move this line; it stays in that mode until
                                        ' other code resets it.
                                        m_Mode_Souris = e_Mode_Souris.DeplacementLigne
                                        If Libelle Then
                                            m_A_Clique_Sur_Libelle = True
                                        Else
                                            m_A_Clique_Sur_Libelle = False
                                        End If
                                    Else
                                        Trouve = False
                                        m_Index_Ligne_MouseDown = -1
                                    End If
                                End If

                                'Marqueur
                                If Not Trouve Then
                                    Libelle = False
                                    ' Markers are only hit-tested when lines are displayed,
                                    ' because this test sits inside the m_Affichage_Lignes block.
                                    index = LGMarqueur_Proche(e.Location, Libelle)
                                    If index > -1 Then
                                        Trouve = True
                                        m_Index_Marqueur_MouseDown = index
                                        If Libelle Then
                                            m_A_Clique_Sur_Libelle = True
                                        Else
                                            m_A_Clique_Sur_Libelle = False
                                        End If
                                    Else
                                        Trouve = False
                                        m_Index_Marqueur_MouseDown = -1
                                    End If
                                End If
                            End If

                            'Point de la courbe
                            If Not Trouve Then
                                ' A fresh LGPoint is passed so the lookup can fill it with the
                                ' nearest curve point; Courbe_Found receives the curve itself.
                                Point = New LGPoint
                                ' A curve hit only records m_Index_Courbe_MouseDown; it does not
                                ' change the mouse mode or set Trouve.
                                index = LGCourbe_Proche(e.Location, Point, Courbe_Found)
                                If index > -1 Then
                                    m_Index_Courbe_MouseDown = index
                                Else
                                    Trouve = False
                                    m_Index_Courbe_MouseDown = -1
                                End If
                            End If
                    End Select
                Else 'click sur les axes
                    ' Axis presses are handled only in Normal mode, so a press during a line drag
                    ' or another mode changes nothing here.
                    Select Case m_Mode_Souris
                        Case e_Mode_Souris.Normal
                            Dim Ligne As LGLigne
                            ' This test and the X axis test below use the m_Position_Souris field,
                            ' not e.Location. The Y axis band lies between 0 and
                            ' DISTANCE_ECHELLE_GAUCHE horizontally, across the height of the plot.
                            If m_Position_Souris.X > 0 And m_Position_Souris.X < DISTANCE_ECHELLE_GAUCHE And m_Position_Souris.Y > DISTANCE_ECHELLE_HAUT And m_Position_Souris.Y < DISTANCE_ECHELLE_HAUT + m_Longueur_Axe_Y Then
                                'On est sur l'axe Y
                                Select Case m_action_glisserdeplacer_echelles
                                    Case e_Action_GlisserDeplacer_Echelles.Deplacer_Graphique
                                        ' Setting the movement direction and the matching cursor
                                        ' only prepares panning; the drag itself is carried out by
                                        ' later mouse handling.
                                        m_Mouvement_Souris = e_Mouvement_Souris.Vertical
                                        Cursor = Cursors.NoMoveVert
                                    Case e_Action_GlisserDeplacer_Echelles.Creer_Ligne
                                        ' A vertical line is created from the Y axis, and its time
                                        ' comes from the press's X pixel through
                                        ' Pixel_En_DateHeure.
                                        Ligne = New LGLigne(Me, Nothing)
                                        Ligne.Orientation = LGLigne.e_Orientation.Verticale
                                        Ligne.DateHeure = Pixel_En_DateHeure(m_Position_Souris.X)
                                        m_A_Clique_Sur_Libelle = False
                                        ' The return value of Ajouter_Ligne is kept as the line
                                        ' index. Together with the mode change below, this lets
                                        ' the new line be dragged at once, as if it had been
                                        ' picked with the mouse.
                                        m_Index_Ligne_MouseDown = Ajouter_Ligne(Ligne)
                                        m_Mode_Souris = e_Mode_Souris.DeplacementLigne
                                End Select
                            ElseIf m_Position_Souris.X > DISTANCE_ECHELLE_GAUCHE And m_Position_Souris.X < (m_Largeur_Controle - DISTANCE_ECHELLE_DROITE) And m_Position_Souris.Y > DISTANCE_ECHELLE_HAUT + m_Longueur_Axe_Y And m_Position_Souris.Y < DISTANCE_ECHELLE_HAUT + m_Longueur_Axe_Y + DISTANCE_ECHELLE_BAS_SANS_LEGENDE Then
                                'On est sur l'axe X
                                Select Case m_action_glisserdeplacer_echelles
                                    ' X axis band: below the plot bottom by up to
                                    ' DISTANCE_ECHELLE_BAS_SANS_LEGENDE, with only one right scale
                                    ' band excluded, not one per scale.
                                    Case e_Action_GlisserDeplacer_Echelles.Deplacer_Graphique
                                        m_Mouvement_Souris = e_Mouvement_Souris.Horizontal
                                        Cursor = Cursors.NoMoveHoriz
                                    Case e_Action_GlisserDeplacer_Echelles.Creer_Ligne
                                        Ligne = New LGLigne(Me, Nothing)
                                        Ligne.Orientation = LGLigne.e_Orientation.Horizontale
                                        ' Passing Nothing to Pixel_En_Valeur converts the pixel
                                        ' without naming a particular scale.
                                        Ligne.Valeur = Pixel_En_Valeur(m_Position_Souris.Y, Nothing)
                                        m_A_Clique_Sur_Libelle = False
                                        m_Index_Ligne_MouseDown = Ajouter_Ligne(Ligne)
                                        m_Mode_Souris = e_Mode_Souris.DeplacementLigne
                                End Select
                            Else
                                ' A press outside both axis bands clears any movement left over
                                ' from a previous press.
                                m_Mouvement_Souris = e_Mouvement_Souris.Aucun
                            End If
                    End Select
                End If
                ' The repaint follows every left press, whether or not something was hit, so the
                ' selection state drawn stays current.
                If Not mBloquerInvalidate Then Invalidate()
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                ' The menu from the previous right press is disposed before a new one may be
                ' built; after this, m_Menu holds only the latest menu.
                If m_Menu IsNot Nothing Then m_Menu.Dispose()
                Select Case m_Mode_Souris
                    Case e_Mode_Souris.Normal
                        ' X axis region for right presses: from the plot bottom down to the
                        ' control height minus the legend height (DISTANCE_ECHELLE_BAS minus
                        ' DISTANCE_ECHELLE_BAS_SANS_LEGENDE), across the plot width with right
                        ' scales excluded.
                        If e.Location.Y > DISTANCE_ECHELLE_HAUT + m_Longueur_Axe_Y And e.Location.Y < (m_Hauteur_Controle - (DISTANCE_ECHELLE_BAS - DISTANCE_ECHELLE_BAS_SANS_LEGENDE)) And e.Location.X > DISTANCE_ECHELLE_GAUCHE And e.Location.X < (m_Largeur_Controle - (If(mLesEchellesY.Count <= 0, 1, mLesEchellesY.Count) * DISTANCE_ECHELLE_DROITE)) Then
                            'Clique droit sur axe X
                            m_Menu = New ContextMenu
                            MenuItem = New MenuItem()
                            MenuItem.Text = My.Resources.DEFINIR_ECHELLES_DATES
                            AddHandler MenuItem.Click, AddressOf MenuItemDefinirEchelleDate
                            m_Menu.MenuItems.Add(MenuItem)
                            m_Menu.MenuItems.Add("-")
                            MenuItem = New MenuItem()
                            MenuItem.Text = My.Resources.DEFINIR_DATE_DEBUT_ECHELLE
                            AddHandler MenuItem.Click, AddressOf MenuItemModifierDateMinEchelle
                            m_Menu.MenuItems.Add(MenuItem)
                            MenuItem = New MenuItem()
                            MenuItem.Text = My.Resources.DEFINIR_DATE_FIN_ECHELLE
                            AddHandler MenuItem.Click, AddressOf MenuItemModifierDateMaxEchelle
                            m_Menu.MenuItems.Add(MenuItem)
                            m_Menu.MenuItems.Add("-")
                            MenuItem = New MenuItem()
                            MenuItem.Text = My.Resources.DEFINIR_PAS_ECHELLE_DATES
                            AddHandler MenuItem.Click, AddressOf MenuItemModifierPasEchelleDate
                            m_Menu.MenuItems.Add(MenuItem)
                            m_Menu.Show(Me, e.Location)
                        ElseIf e.Location.Y > DISTANCE_ECHELLE_HAUT And e.Location.Y < DISTANCE_ECHELLE_HAUT + m_Longueur_Axe_Y And e.Location.X < DISTANCE_ECHELLE_GAUCHE Then
                            'Clique droit sur axe Y
                            m_Menu = New ContextMenu
                            ' Left axis items carry no Tag, unlike the right scale items below,
                            ' which lets the handlers tell which scale they act on.
                            MenuItem = New MenuItem()
                            MenuItem.Text = My.Resources.DEFINIR_ECHELLE_VALEURS
                            AddHandler MenuItem.Click, AddressOf MenuItemDefinirEchelleValeur
                            m_Menu.MenuItems.Add(MenuItem)
                            m_Menu.MenuItems.Add("-")
                            MenuItem = New MenuItem()
                            MenuItem.Text = My.Resources.DEFINIR_PAS_ECHELLE_VALEURS
                            AddHandler MenuItem.Click, AddressOf MenuItemModifierPasEchelleValeur
                            m_Menu.MenuItems.Add(MenuItem)
                            m_Menu.Show(Me, e.Location)
                        ElseIf e.Location.Y > DISTANCE_ECHELLE_HAUT And e.Location.Y < (DISTANCE_ECHELLE_HAUT + m_Longueur_Axe_Y) And e.Location.X > (m_Largeur_Controle - (If(mLesEchellesY.Count <= 0, 1, mLesEchellesY.Count) * DISTANCE_ECHELLE_DROITE)) Then
                            'On a clique sur l'axe Y droit
                            Dim echelle As EchelleY = Nothing
                            ' Offset of the press from the start of the right scale bands, divided
                            ' into band indices. Example: width 800, 3 scales and a band of 40
                            ' give a start of 680; X=725 gives 45, floor(45/40)=1, so the second
                            ' scale is chosen.
                            Dim indexEchelle As Integer = e.Location.X - (m_Largeur_Controle - (If(mLesEchellesY.Count <= 0, 1, mLesEchellesY.Count) * DISTANCE_ECHELLE_DROITE))
                            indexEchelle = CInt(Math.Floor(indexEchelle / DISTANCE_ECHELLE_DROITE))
                            ' The range check matters when the list is empty: one band is still
                            ' reserved, but index 0 has no scale, so no menu is shown.
                            If indexEchelle >= 0 AndAlso indexEchelle < mLesEchellesY.Count Then
                                echelle = mLesEchellesY(indexEchelle)
                            End If

                            If echelle IsNot Nothing Then
                                m_Menu = New ContextMenu
                                MenuItem = New MenuItem()
                                MenuItem.Text = My.Resources.ECHELLE & " " & echelle.Unite
                                ' A disabled first item shows which scale, by its unit, the menu
                                ' acts on.
                                MenuItem.Enabled = False
                                m_Menu.MenuItems.Add(MenuItem)
                                m_Menu.MenuItems.Add("-")
                                MenuItem = New MenuItem()
                                MenuItem.Text = My.Resources.DEFINIR_ECHELLE_VALEURS
                                ' The EchelleY itself is put in Tag, so the handler works on that
                                ' scale rather than a default one.
                                MenuItem.Tag = echelle
                                AddHandler MenuItem.Click, AddressOf MenuItemDefinirEchelleValeur
                                m_Menu.MenuItems.Add(MenuItem)
                                m_Menu.MenuItems.Add("-")
                                MenuItem = New MenuItem()
                                MenuItem.Text = My.Resources.DEFINIR_PAS_ECHELLE_VALEURS
                                MenuItem.Tag = echelle
                                AddHandler MenuItem.Click, AddressOf MenuItemModifierPasEchelleValeur
                                m_Menu.MenuItems.Add(MenuItem)
                                m_Menu.Show(Me, e.Location)
                            End If
                        ElseIf e.Location.X > DISTANCE_ECHELLE_GAUCHE And e.Location.X < DISTANCE_ECHELLE_GAUCHE + m_Longueur_Axe_X And e.Location.Y > DISTANCE_ECHELLE_HAUT And e.Location.Y < DISTANCE_ECHELLE_HAUT + m_Longueur_Axe_Y Then
                            'Clique droit sur le graphe
                            Trouve = False
                            'Commentaire
                            If m_Affichage_Commentaires Then
                                If Not Trouve Then
                                    ' Unlike the left press, which depends on the comment display
                                    ' flag, this test passes True for the second argument and
                                    ' repeats the same comment, line, marker and curve order, each
                                    ' hit stopping the later tests through Trouve.
                                    index = LGCommentaire_Proche(e.Location, True)
                                    If index > -1 Then
                                        'Un commentaire cliquй
                                        Trouve = True
                                        m_Index_Commentaire_MouseDown = index
                                    Else
                                        Trouve = False
                                        m_Index_Commentaire_MouseDown = -1
                                    End If
                                End If
                                ' The comment menu opens only when a comment was hit; Trouve then
                                ' stops the line, marker and curve tests.
                                If m_Index_Commentaire_MouseDown > -1 Then
                                    m_Menu = New ContextMenu
                                    MenuItem = New MenuItem()
                                    MenuItem.Text = My.Resources.MODIFIER_LE_COMMENTAIRE
                                    AddHandler MenuItem.Click, AddressOf MenuItemModifierCommentaire
                                    m_Menu.MenuItems.Add(MenuItem)
                                    MenuItem = New MenuItem()
                                    MenuItem.Text = My.Resources.SUPPRIMER_LE_COMMENTAIRE
                                    AddHandler MenuItem.Click, AddressOf MenuItemSupprimerCommentaire
                                    m_Menu.MenuItems.Add(MenuItem)
                                    m_Menu.Show(Me, e.Location)
                                    If Not mBloquerInvalidate Then Invalidate()
                                End If
                            End If

                            'Ligne
                            m_Index_Marqueur_MouseDown = -1
                            If m_Affichage_Lignes Then
                                'Ligne
                                'Est-ce que la ligne est cliquee
                                If Not Trouve Then
                                    ' A literal False is passed where the left press path reads
                                    ' back a label flag, because the label distinction is not
                                    ' needed for the context menu.
                                    index = LGLigne_Proche(e.Location, False, True)
                                    If index > -1 Then
                                        Trouve = True
                                        m_Index_Ligne_MouseDown = index
                                    Else
                                        Trouve = False
                                        m_Index_Ligne_MouseDown = -1
                                    End If
                                End If

                                ' For the menu, the line is read from Les_Lignes by the index just
                                ' found.
                                If m_Index_Ligne_MouseDown > -1 Then
                                    Dim ligne As LGLigne = m_Les_Lignes(m_Index_Ligne_MouseDown)

                                    'Menu contextuel sur la ligne
                                    m_Menu = New ContextMenu
                                    ' A blocked line gets no modify or delete items, but it can
                                    ' still receive a marker through the item added below.
                                    If Not ligne.Bloquee Then
                                        MenuItem = New MenuItem()
                                        Select Case ligne.Orientation
                                            Case LGLigne.e_Orientation.Horizontale
                                                ' Horizontal lines are labelled by their value
                                                ' rounded to two decimals, and vertical lines by
                                                ' their date and time in FormatDateHeureLigne.
                                                ' Example: 12.345 becomes "12.35" (Math.Round uses
                                                ' banker's rounding by default, so 12.345 stored as
                                                ' a double may also give "12.34").
                                                MenuItem.Text = String.Format(My.Resources.MODIFIER_LA_LIGNE, Math.Round(ligne.Valeur, 2).ToString("0.00"))
                                            Case LGLigne.e_Orientation.Verticale
                                                MenuItem.Text = String.Format(My.Resources.MODIFIER_LA_LIGNE, ligne.DateHeure.ToString(m_format_dateheure_ligne))
                                        End Select
                                        ' The handlers receive the list index in Tag, so they
                                        ' depend on Les_Lignes not being reordered while the menu
                                        ' is open.
                                        MenuItem.Tag = m_Index_Ligne_MouseDown
                                        AddHandler MenuItem.Click, AddressOf MenuItemModifierLigne
                                        m_Menu.MenuItems.Add(MenuItem)
                                        MenuItem = New MenuItem()
                                        Select Case ligne.Orientation
                                            Case LGLigne.e_Orientation.Horizontale
                                                MenuItem.Text = String.Format(My.Resources.SUPPRIMER_LA_LIGNE, Math.Round(ligne.Valeur, 2).ToString("0.00"))
                                            Case LGLigne.e_Orientation.Verticale
                                                MenuItem.Text = String.Format(My.Resources.SUPPRIMER_LA_LIGNE, ligne.DateHeure.ToString(m_format_dateheure_ligne))
                                        End Select

                                        MenuItem.Tag = m_Index_Ligne_MouseDown
                                        AddHandler MenuItem.Click, AddressOf MenuItemSupprimerLigne
                                        m_Menu.MenuItems.Add(MenuItem)
                                        ' This separator item carries the line object in Tag
                                        ' rather than an index, and has no click handler.
                                        MenuItem = New MenuItem()
                                        MenuItem.Text = "-"
                                        MenuItem.Tag = ligne
                                        m_Menu.MenuItems.Add(MenuItem)
                                    End If
                                    'Un marqueur
                                    MenuItem = New MenuItem()
                                    ' The text of the add marker item depends on the line
                                    ' orientation; the line index goes in its Tag.
                                    Select Case ligne.Orientation
                                        Case LGLigne.e_Orientation.Horizontale
                                            MenuItem.Text = My.Resources.AJOUTER_MARQUEUR_VALEUR
                                        Case LGLigne.e_Orientation.Verticale
                                            MenuItem.Text = My.Resources.AJOUTER_MARQUEUR_TEMPS
                                    End Select

                                    MenuItem.Tag = m_Index_Ligne_MouseDown
                                    AddHandler MenuItem.Click, AddressOf MenuItemAjouterMarqueur
                                    m_Menu.MenuItems.Add(MenuItem)

                                    m_Menu.Show(Me, e.Location)
                                    ' The index is cleared after the menu is shown, so the later
                                    ' tests and the next press do not treat the line as still
                                    ' selected.
                                    m_Index_Ligne_MouseDown = -1
                                End If
                                'Marqueur
                                If Not Trouve Then
                                    ' Reached only when no comment or line was hit, and only while
                                    ' lines are displayed.
                                    index = LGMarqueur_Proche(e.Location, False)
                                    If index > -1 Then
                                        Trouve = True
                                        m_Index_Marqueur_MouseDown = index
                                    Else
                                        Trouve = False
                                        m_Index_Marqueur_MouseDown = -1
                                    End If
                                End If
                                If m_Index_Marqueur_MouseDown > -1 Then
                                    Dim marqueur As s_Marqueur = m_Les_Marqueurs(m_Index_Marqueur_MouseDown)
                                    m_Menu = New ContextMenu
                                    ' A marker stays editable while at least one of its two
                                    ' bounding lines is unblocked. When both are blocked, a menu
                                    ' is created but never shown.
                                    If Not marqueur.Marqueur.LGLigne_Debut.Bloquee OrElse Not marqueur.Marqueur.LGLigne_Fin.Bloquee Then
                                        MenuItem = New MenuItem()
                                        ' A horizontal marker is labelled by its time difference
                                        ' through TimeSpanToString, and a vertical one by its
                                        ' value difference to two decimals.
                                        Select Case marqueur.Marqueur.Orientation
                                            Case LGLigne.e_Orientation.Horizontale
                                                MenuItem.Text = String.Format(My.Resources.MODIFIER_LE_MARQUEUR, TimeSpanToString(marqueur.Marqueur.DateHeure_Difference))
                                            Case LGLigne.e_Orientation.Verticale
                                                MenuItem.Text = String.Format(My.Resources.MODIFIER_LE_MARQUEUR, Math.Round(marqueur.Marqueur.Valeur_Difference, 2).ToString("0.00"))
                                        End Select
                                        MenuItem.Tag = m_Index_Marqueur_MouseDown
                                        AddHandler MenuItem.Click, AddressOf MenuItemModifierMarqueur
                                        m_Menu.MenuItems.Add(MenuItem)
                                        MenuItem = New MenuItem()
                                        Select Case marqueur.Marqueur.Orientation
                                            Case LGLigne.e_Orientation.Horizontale
                                                MenuItem.Text = String.Format(My.Resources.SUPPRIMER_LE_MARQUEUR, TimeSpanToString(marqueur.Marqueur.DateHeure_Difference))
                                            Case LGLigne.e_Orientation.Verticale
                                                MenuItem.Text = String.Format(My.Resources.SUPPRIMER_LE_MARQUEUR, Math.Round(marqueur.Marqueur.Valeur_Difference, 2).ToString("0.00"))
                                        End Select
                                        MenuItem.Tag = m_Index_Marqueur_MouseDown
                                        AddHandler MenuItem.Click, AddressOf MenuItemSupprimerMarqueur
                                        m_Menu.MenuItems.Add(MenuItem)
                                        m_Menu.Show(Me, e.Location)
                                    End If
                                    ' Cleared for the same reason as the line index above.
                                    m_Index_Marqueur_MouseDown = -1
                                End If
                            End If
                            'Point de la courbe
                            If Not Trouve Then
                                ' A fresh point receives the nearest curve sample, as in the left
                                ' press path.
                                Point = New LGPoint
                                index = LGCourbe_Proche(e.Location, Point, Courbe_Found)
                                ' Contact_Sec curves are left out, so pressing near one falls
                                ' through to the generic add menu below.
                                If index > -1 AndAlso m_Les_Courbes(index).Type_Courbe <> e_Type_Courbe.Contact_Sec Then
                                    Trouve = True
                                    m_Index_Courbe_MouseDown = index
                                Else
                                    Trouve = False
                                    m_Index_Courbe_MouseDown = -1
                                End If
                            End If
                            If m_Index_Courbe_MouseDown > -1 Then
                                m_Menu = New ContextMenu
                                'Ajouter un commentaire ą cet endroit
                                MenuItem = New MenuItem()
                                MenuItem.Text = My.Resources.AJOUTER_COMMENTAIRE_AVEC_VALEURS_POINT
                                ' The found curve is attached to the point before it goes into
                                ' Tag, so the handler gets the position and its curve in one
                                ' object.
                                Point.Courbe = Courbe_Found
                                MenuItem.Tag = Point
                                AddHandler MenuItem.Click, AddressOf MenuItemAjouterCommentaireValeurPoint
                                m_Menu.MenuItems.Add(MenuItem)
                                ' Cleared before the menu is shown, so later tests in this press
                                ' see no curve selection.
                                m_Index_Courbe_MouseDown = -1
                                m_Menu.Show(Me, e.Location)
                            End If

                            'Ajouter un commentaire
                            If Not Trouve Then
                                'Ajouter un commentaire ą cet endroit
                                m_Menu = New ContextMenu
                                ' Generic menu when nothing was hit: add a comment, or add a
                                ' horizontal or vertical line at the pressed place.
                                MenuItem = New MenuItem()
                                MenuItem.Text = My.Resources.AJOUTER_UN_COMMENTAIRE
                                AddHandler MenuItem.Click, AddressOf MenuItemAjouterCommentaire
                                m_Menu.MenuItems.Add(MenuItem)
                                MenuItem = New MenuItem()
                                MenuItem.Text = "-"
                                m_Menu.MenuItems.Add(MenuItem)
                                MenuItem = New MenuItem()
                                MenuItem.Text = My.Resources.AJOUER_LIGNE_HORIZONTALE_VALEUR
                                AddHandler MenuItem.Click, AddressOf MenuItemAjouterLigneHorizontale
                                m_Menu.MenuItems.Add(MenuItem)
                                MenuItem = New MenuItem()
                                MenuItem.Text = My.Resources.AJOUTER_LIGNE_VERTICALE_DATEHEURE
                                AddHandler MenuItem.Click, AddressOf MenuItemAjouterLigneVerticale
                                m_Menu.MenuItems.Add(MenuItem)
                                m_Menu.Show(Me, e.Location)

                            End If
                        End If
                End Select
            End If

        Catch ex As System.Exception
            ' Any exception raised while hit-testing or building a menu is shown to the user with
            ' its message rather than passed to the caller.
            MessageBox.Show(My.Resources.ERREUR_SURVENUE_ACTION_CLIC & " :" & vbCrLf & ex.Message, My.Resources.ERREUR, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try
        ' The base call runs after the try block in every case, including after an error, so
        ' subscribers to MouseDown still get the event.
        MyBase.OnMouseDown(e)
    End Sub

End Class
