' Drawing and view-control part of the SelviLin chart control: a time-window zoom, show/hide
' switches, a partial clone, and the private routines that paint the frame, the grid, the axis
' labels and the comment boxes on m_Graphics. The paint routines share the scale state m_X_Min,
' m_X_Max, m_Y_Min, m_Y_Max, m_Pas_X and m_Pas_Y, the margin constants, and the extra right-hand
' scales in mLesEchellesY. Values become pixels through Valeur_En_Pixel, DateHeure_En_Pixel and
' LGPoint_En_Point. Dessiner_Les_Libelles_Commentaires writes each comment's measured size into
' its Taille, and Dessiner_Les_Lignes_Commentaires reads that size to find the box corners, so box
' sizes come from the most recent label pass.
Imports Ralsaro.Sys
Imports Ralsaro.Windows

Partial Public Class SelviLin
    Inherits UserControl
    Implements ICloneable

    ''' <summary>
    ''' Narrows the time window symmetrically around its centre. The undoable action is recorded
    ''' before the bounds change, so the zoom can be reverted. Each end moves inward by
    ''' span/coefficient seconds, which leaves (1 - 2/coefficient) of the span. For example, an 8
    ''' hour window is 28800 s; with the default 4 each end moves by 7200 s, leaving the central 4
    ''' hours.
    ''' </summary>
    Public Sub Zoom_DateHeure(Optional ByVal animation As Boolean = False, Optional coefficient As Integer = 4)
        Me.Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Zoom_Change, My.Resources.ZOOM_DATES_HEURES, False, Nothing, True)
        Dim difference As Double
        ' The DateTime ticks are wrapped in a TimeSpan only to read them as total seconds. The
        ' difference of the two totals is the window length in seconds.
        Dim dt_min As New TimeSpan(Me.X_Min.Ticks)
        Dim dt_max As New TimeSpan(Me.X_Max.Ticks)
        difference = CInt(Math.Round((dt_max.TotalSeconds - dt_min.TotalSeconds) / coefficient, 0))

        animation = False

        If animation Then
            difference = difference / 3
            Dim INT_Boucle As Integer
            For INT_Boucle = 1 To 3
                Me.Definir_Echelle_X(Me.X_Min.AddSeconds(difference), Me.X_Max.AddSeconds(difference * -1), False)
                If Not mBloquerInvalidate Then Me.Invalidate()
                Application.DoEvents()
                Threading.Thread.Sleep(1)
            Next
        Else
            ' The minimum moves forward and the maximum moves backward by the same amount. The
            ' final False argument is passed through to Definir_Echelle_X unchanged.
            Me.Definir_Echelle_X(Me.X_Min.AddSeconds(difference), Me.X_Max.AddSeconds(difference * -1), False)

            ' The repaint is requested only when mBloquerInvalidate is off. This lets a caller
            ' make several changes before a single redraw.
            If Not mBloquerInvalidate Then Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Each Afficher_ or Masquer_ method below only sets the matching Affichage_ property to True
    ''' or False. None of them invalidates the control in this file.
    ''' </summary>
    Public Sub Afficher_Grille()
        Me.Affichage_Axes = True
    End Sub

    Public Sub Masquer_Grille()
        Me.Affichage_Axes = False
    End Sub

    Public Sub Afficher_Legende()
        Me.Affichage_Legende = True
    End Sub

    Public Sub Masquer_Legende()
        Me.Affichage_Legende = False
    End Sub

    Public Sub Afficher_Lignes()
        Me.Affichage_Lignes = True
    End Sub

    Public Sub Masquer_Lignes()
        Me.Affichage_Lignes = False
    End Sub

    Public Sub Afficher_Commentaires()
        Me.Affichage_Commentaires = True
    End Sub

    Public Sub Masquer_Commentaires()
        Me.Affichage_Commentaires = False
    End Sub

    Public Sub Afficher_Delimitations_Jours()
        Me.Affichage_Delimitation_Jour = True
    End Sub

    Public Sub Masquer_Delimitations_Jours()
        Me.Affichage_Delimitation_Jour = False
    End Sub

    Public Sub Afficher_Points_De_Mesures()
        Me.Affichage_Points = True
    End Sub

    Public Sub Masquer_Points_De_Mesures()
        Me.Affichage_Points = False
    End Sub

#Region " INTERFACE CLONABLE "
    ''' <summary>
    ''' Cette fonction nous retour un nouveau controle parfaitement identique au premier.
    ''' Attention les données ne sont pas clonés. 
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' Only the scale bounds, the two steps and the axis and legend flags are copied. The
        ' title, colours, the other display flags and the right-hand scales keep the values a new
        ' SelviLin starts with.
        Dim Nouveau As New SelviLin
        Nouveau.m_X_Min = Me.m_X_Min
        Nouveau.m_X_Max = Me.m_X_Max
        Nouveau.m_Y_Min = Me.m_Y_Min
        Nouveau.m_Y_Max = Me.m_Y_Max
        Nouveau.m_Pas_X = Me.m_Pas_X
        Nouveau.m_Pas_Y = Me.m_Pas_Y

        ' The new control's lists receive the entries of this control's lists through AddRange.
        ' The clone therefore lists the same curve and comment entries as the source.
        Nouveau.m_Les_Courbes.AddRange(Me.m_Les_Courbes)
        Nouveau.m_Les_Commentaires.AddRange(Me.m_Les_Commentaires)
        Nouveau.m_Affichage_Axes = Me.m_Affichage_Axes
        Nouveau.m_Affichage_Legende = Me.m_Affichage_Legende
        Return Nouveau
    End Function
#End Region

#Region " Fonction Redifinies "
    Public Overrides Function ToString() As String
        ' The control's title stands for it in text, for example in a list or combo box showing
        ' several charts.
        Return m_Titre
    End Function
#End Region

#Region " Fonctions de dessin "
    ''' <summary>
    ''' Paints white over three margins: the left strip up to DISTANCE_ECHELLE_GAUCHE, the bottom
    ''' strip below the X axis, and a right strip one DISTANCE_ECHELLE_DROITE wide per extra scale
    ''' (one minimum). Anything painted there earlier is covered. It then draws the axes with an
    ''' arrow cap at each line's end point.
    ''' </summary>
    Private Sub Dessiner_Repere()
        ' Dessin de l'axe des Y et de l'axe des X
        Dim laCouleurDesEchelles As New Pen(m_Couleur_Echelles, m_Epaisseur_Echelle)
        Dim laCouleurFonDuControle As New Pen(Color.White)
        Dim leFondDuControle As Brush = laCouleurFonDuControle.Brush

        Dim DateHeure_Courante As DateTime = m_X_Min

        laCouleurDesEchelles.EndCap = Drawing2D.LineCap.ArrowAnchor
        m_Graphics.FillRectangle(leFondDuControle, New Rectangle(-1, -1, DISTANCE_ECHELLE_GAUCHE + 1, m_Hauteur_Controle + 1))
        m_Graphics.FillRectangle(leFondDuControle, New Rectangle(DISTANCE_ECHELLE_GAUCHE - 1, m_Hauteur_Controle - DISTANCE_ECHELLE_BAS, m_Largeur_Controle - DISTANCE_ECHELLE_GAUCHE + 1, m_Hauteur_Controle))
        ' The right strip is at least one step wide even without extra scales, so the X axis never
        ' reaches the right edge. With 2 scales, width 800 and a step of 50, the strip starts at x
        ' = 700.
        m_Graphics.FillRectangle(leFondDuControle, New Rectangle(m_Largeur_Controle - (If(mLesEchellesY.Count <= 0, 1, mLesEchellesY.Count) * DISTANCE_ECHELLE_DROITE), -1, m_Largeur_Controle, m_Hauteur_Controle + 1))

        ' The left Y axis is drawn from bottom to top, so the arrow cap lands at the top.
        m_Graphics.DrawLine(laCouleurDesEchelles, DISTANCE_ECHELLE_GAUCHE, Me.Height - DISTANCE_ECHELLE_BAS, DISTANCE_ECHELLE_GAUCHE, DISTANCE_ECHELLE_HAUT)

        Dim INT_Compteur As Integer = 0
        For Each uneEchelle As EchelleY In mLesEchellesY
            ' Scale i of n sits at x = width - (n - i) * DISTANCE_ECHELLE_DROITE. With n = 2,
            ' width 800 and a step of 50, the two axes are at 700 and 750, and the last one is one
            ' step from the edge.
            m_Graphics.DrawLine(laCouleurDesEchelles, m_Largeur_Controle - ((mLesEchellesY.Count - INT_Compteur) * DISTANCE_ECHELLE_DROITE), Me.Height - DISTANCE_ECHELLE_BAS, m_Largeur_Controle - ((mLesEchellesY.Count - INT_Compteur) * DISTANCE_ECHELLE_DROITE), DISTANCE_ECHELLE_HAUT)
            INT_Compteur += 1
        Next
        ' The X axis runs left to right and stops where the right strip painted above begins, so
        ' its arrow points right.
        m_Graphics.DrawLine(laCouleurDesEchelles, DISTANCE_ECHELLE_GAUCHE, Me.Height - DISTANCE_ECHELLE_BAS, Me.Width - (If(mLesEchellesY.Count <= 0, 1, mLesEchellesY.Count) * DISTANCE_ECHELLE_DROITE), Me.Height - DISTANCE_ECHELLE_BAS)
        leFondDuControle.Dispose()
        laCouleurFonDuControle.Dispose()
        laCouleurDesEchelles.Dispose()
    End Sub

    ''' <summary>
    ''' For every visible comment, draws one dashed connector per target point. Each connector runs
    ''' from the nearest corner of the comment box to the target point. The corners come from
    ''' Point_Placement and Taille, which the label pass sets from the measured text.
    ''' </summary>
    Private Sub Dessiner_Les_Lignes_Commentaires()
        'Constitution du tableau de points du commentaire
        Dim Les_Points(3) As Point

        Dim laCouleurDesEchelles As New Pen(Color.Black, 1)

        ' The custom pattern gives 3 pixels drawn and 3 pixels skipped.
        Dim dashValues As Single() = {3, 3}
        laCouleurDesEchelles.DashStyle = Drawing.Drawing2D.DashStyle.Custom
        laCouleurDesEchelles.DashPattern = dashValues

        Dim Commentaire_Courant As LGCommentaire
        For Each Commentaire_Courant In m_Les_Commentaires
            If Commentaire_Courant.Visible Then
                For Each pointCible As LGPoint In Commentaire_Courant.Les_Points_Cibles
                    Dim echelleDuPoint As EchelleY = Nothing
                    ' A target without a curve, or whose curve has no scale, is projected with
                    ' Nothing, which is the same call used for the main left scale and for the
                    ' placement point.
                    If pointCible.Courbe IsNot Nothing AndAlso pointCible.Courbe.EchelleY IsNot Nothing Then
                        echelleDuPoint = pointCible.Courbe.EchelleY
                    End If
                    ' The four corners are top-left, top-right, bottom-left and bottom-right of
                    ' the box. Point_Plus_Proche picks among them, so the connector leaves from
                    ' whichever corner faces the target.
                    Les_Points(0) = LGPoint_En_Point(Commentaire_Courant.Point_Placement, Nothing)
                    Les_Points(1) = Les_Points(0) + New Size(Commentaire_Courant.Taille.Width, 0)
                    Les_Points(2) = Les_Points(0) + New Size(0, Commentaire_Courant.Taille.Height)
                    Les_Points(3) = Les_Points(1) + New Size(0, Commentaire_Courant.Taille.Height)

                    'On dessine les lignes
                    laCouleurDesEchelles.Color = Color.Black

                    ' The target is converted with its own curve's scale, so a point plotted
                    ' against a right-hand scale is reached at the height where its curve is
                    ' drawn.
                    m_Graphics.DrawLine(laCouleurDesEchelles, Point_Plus_Proche(LGPoint_En_Point(pointCible, echelleDuPoint), Les_Points), LGPoint_En_Point(pointCible, echelleDuPoint))
                Next
            End If
        Next
        laCouleurDesEchelles.Dispose()
    End Sub

    ''' <summary>
    ''' Draws each visible comment as a box sized to its text, filled with the comment's background
    ''' colour and written in its text colour. The index counts hidden comments too, so it matches
    ''' the comment's position in m_Les_Commentaires, which is what m_Index_Commentaire_MouseDown is
    ''' compared with.
    ''' </summary>
    Private Sub Dessiner_Les_Libelles_Commentaires()
        Dim RectCmt As Rectangle
        Dim laCouleurDesEchelles As Pen = New Pen(Color.Black, 1)
        Dim CouleurDeFondDuCommentaire As Pen = Nothing
        Dim CouleurDeTexteDuCommentaire As Pen = Nothing

        Dim dashValues As Single() = {3, 3}

        Dim TexteDuCommentaire As String

        Dim INT_Index_Commentaire As Integer = -1
        Dim Les_Points(3) As Point

        For Each Commentaire_Courant As LGCommentaire In m_Les_Commentaires
            INT_Index_Commentaire += 1
            If Commentaire_Courant.Visible Then
                laCouleurDesEchelles.DashStyle = Drawing.Drawing2D.DashStyle.Solid

                TexteDuCommentaire = ""
                Select Case Commentaire_Courant.Type_Commentaire
                    Case LGCommentaire.e_Type_Commentaire.Utilisateur
                        Dim TexteDuTypeDeCommentaire As String = My.Resources.UTILISATEUR
                        TexteDuCommentaire = Commentaire_Courant.Texte

                        CouleurDeFondDuCommentaire = New Pen(Commentaire_Courant.Couleur_Fond, CInt(IIf(INT_Index_Commentaire = m_Index_Commentaire_MouseDown, 4, 2)))
                        CouleurDeTexteDuCommentaire = New Pen(Color.Black)
                    Case LGCommentaire.e_Type_Commentaire.Acquittement
                        Dim TexteDuTypeDeCommentaire As String = My.Resources.ACQUITTEMENT
                        ' Acknowledgement comments get the ACQUITTEMENT_ALARME resource as a first
                        ' line above the user text, so their box is one line taller.
                        TexteDuCommentaire = My.Resources.ACQUITTEMENT_ALARME + vbNewLine + Commentaire_Courant.Texte


                        CouleurDeFondDuCommentaire = New Pen(Commentaire_Courant.Couleur_Fond, CInt(IIf(INT_Index_Commentaire = m_Index_Commentaire_MouseDown, 4, 2)))
                        CouleurDeTexteDuCommentaire = New Pen(Color.Black)
                End Select

                ' The box is exactly the measured text size, with no padding. The text is drawn at
                ' the box's top-left corner.
                Dim TailleComt As SizeF = m_Graphics.MeasureString(TexteDuCommentaire, m_Police_Commentaire)
                RectCmt = New Rectangle(LGPoint_En_Point(Commentaire_Courant.Point_Placement, Nothing), TailleComt.ToSize)

                ' The measured size is stored back on the comment.
                ' Dessiner_Les_Lignes_Commentaires reads it to place the box corners, so the
                ' connectors follow a box whose text has changed once this pass has run.
                Commentaire_Courant.Taille = TailleComt.ToSize

                'On dessine le contour du commentaire
                laCouleurDesEchelles.DashStyle = Drawing.Drawing2D.DashStyle.Solid

                m_Graphics.DrawRectangle(CouleurDeTexteDuCommentaire, RectCmt)
                'On le remplit
                m_Graphics.FillRectangle(CouleurDeFondDuCommentaire.Brush, RectCmt)

                ' The pen is used here only as a holder for a brush of the comment's text colour.
                laCouleurDesEchelles.Color = Commentaire_Courant.Couleur_Texte

                m_Graphics.DrawString(TexteDuCommentaire, m_Police_Commentaire, laCouleurDesEchelles.Brush, LGPoint_En_Point(Commentaire_Courant.Point_Placement, Nothing).X, RectCmt.Y, StringFormat.GenericDefault)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws the horizontal dashed grid lines of the main scale, from just left of the left axis to
    ''' one right step before the control's right edge. The first line is m_Y_Min rounded up to a
    ''' multiple of m_Pas_Y. For example, Y_Min 3.2 and step 0.5 give ceil(3.2 * 2) / 2 = 3.5, then
    ''' 4.0, 4.5 and so on up to m_Y_Max.
    ''' </summary>
    Private Sub Dessiner_Axes_Y()
        ' Dessin des repere sur l'axe des Y en concordance avec la legende
        Dim laCouleurDesEchelles As Pen

        Dim dashValues As Single() = {4, 2}


        laCouleurDesEchelles = New Pen(m_Couleur_Axes, m_Epaisseur_Axes)
        laCouleurDesEchelles.DashStyle = Drawing.Drawing2D.DashStyle.Custom
        laCouleurDesEchelles.DashPattern = dashValues

        Dim locX_ligne As Single

        Dim locPoint_1 As PointF
        Dim locPoint_2 As PointF

        Dim Y_Min_formate As Single

        Y_Min_formate = Math.Ceiling(m_Y_Min * (1 / m_Pas_Y)) / (1 / m_Pas_Y)

        ' When the rounded start is not below m_Y_Max, no step fits in the range and nothing is
        ' drawn.
        If Y_Min_formate < m_Y_Max Then
            For locY As Single = Y_Min_formate To m_Y_Max Step m_Pas_Y
                ' The variable holds the vertical pixel of the value despite its name.
                locX_ligne = Valeur_En_Pixel(locY, Nothing)

                locPoint_1 = New PointF(DISTANCE_ECHELLE_GAUCHE - DEPASSEMENT_AXE, locX_ligne)
                locPoint_2 = New PointF(m_Largeur_Controle - DISTANCE_ECHELLE_DROITE, locX_ligne)

                ' A value equal to m_Y_Min lies on the X axis itself, so no grid line is drawn
                ' over it.
                If locY > m_Y_Min Then
                    m_Graphics.DrawLine(laCouleurDesEchelles, locPoint_1, locPoint_2)
                End If
            Next
        End If
        laCouleurDesEchelles.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the tick marks, value labels and unit text first for the main left scale, then for
    ''' each extra scale in mLesEchellesY. Labels are thinned so they do not overlap. The number of
    ''' steps visited per scale is capped by mMaximumLibelleAxe.
    ''' </summary>
    Private Sub Dessiner_Libelles_Y()
        Dim locPixel_X As Integer
        Dim locPoint_1 As PointF
        Dim Point_1 As Point
        Dim locPoint_2 As PointF
        Dim Point_2 As Point
        Dim dashValues As Single() = {4, 2}
        Dim TexteDeL_echelleYCourante As String
        Dim TailleDuTexteDeL_echelleYCourante As SizeF

        Dim Y_Min_formate As Single

        Dim locMaxHauteurTexteEchelle As Integer = m_Hauteur_Controle
        Dim locMaxLargeurTexteEchelle As Integer = 0
        Dim Largeur_Max As Integer = 0
        Dim INT_Compteur_Aff_Legend As Integer = 0

        Dim laCouleurDeDessin_Axe As New Pen(m_Couleur_Axes, m_Epaisseur_Axes)
        laCouleurDeDessin_Axe.DashStyle = Drawing.Drawing2D.DashStyle.Custom
        laCouleurDeDessin_Axe.DashPattern = dashValues
        Dim laCouleurDeDessin As New Pen(m_Couleur_Echelles)



        ' The inner tick colour blends each channel as (2 * axis + scale) / 3, so it is closer to
        ' the grid colour. For example, red 90 for the axes and 0 for the scales gives (180 + 0) /
        ' 3 = 60.
        Dim laCouleurDeDessin_Axe_Moyen_Ligne_Echelle As New Pen(Color.FromArgb((Convert.ToInt32((laCouleurDeDessin_Axe.Color.R * 2) + laCouleurDeDessin.Color.R)) / 3, (Convert.ToInt32((laCouleurDeDessin_Axe.Color.G * 2) + laCouleurDeDessin.Color.G)) / 3, (Convert.ToInt32((laCouleurDeDessin_Axe.Color.B * 2) + laCouleurDeDessin.Color.B)) / 3), m_Epaisseur_Axes)

        Y_Min_formate = Math.Ceiling(m_Y_Min * (1 / m_Pas_Y)) / (1 / m_Pas_Y)


        For locY As Single = Y_Min_formate To m_Y_Max Step m_Pas_Y
            locPixel_X = Valeur_En_Pixel(locY, Nothing)

            ' A label is kept only when its pixel is above the limit left by the previous label.
            ' That limit is the previous pixel minus half the text height minus 2. A label at 300
            ' with text 13 high sets the limit to 300 - (7 + 2) = 291, so a step at 295 is skipped
            ' and one at 288 is drawn.
            If locMaxHauteurTexteEchelle > locPixel_X Then
                locPoint_1 = New PointF(DISTANCE_ECHELLE_GAUCHE - DEPASSEMENT_AXE, locPixel_X)
                locPoint_2 = New PointF(DISTANCE_ECHELLE_GAUCHE, locPixel_X)
                Point_1 = New Point(locPoint_1.X, locPoint_1.Y)
                Point_2 = New Point(locPoint_2.X, locPoint_2.Y)
                m_Graphics.DrawLine(laCouleurDeDessin, Point_1, Point_2)

                ' The inner tick, inside the plot, is omitted at the minimum because it would lie
                ' on the X axis.
                If locY > m_Y_Min Then
                    locPoint_1 = New PointF(DISTANCE_ECHELLE_GAUCHE, locPixel_X)
                    locPoint_2 = New PointF(DISTANCE_ECHELLE_GAUCHE + DEPASSEMENT_AXE, locPixel_X)

                    Point_1 = New Point(locPoint_1.X, locPoint_1.Y)
                    Point_2 = New Point(locPoint_2.X, locPoint_2.Y)

                    m_Graphics.DrawLine(laCouleurDeDessin_Axe_Moyen_Ligne_Echelle, Point_1, Point_2)
                End If

                ' Values are rounded to two decimals before display.
                TexteDeL_echelleYCourante = Math.Round(locY, 2).ToString

                TailleDuTexteDeL_echelleYCourante = m_Graphics.MeasureString(TexteDeL_echelleYCourante, m_Police_Echelle)
                If Math.Ceiling(TailleDuTexteDeL_echelleYCourante.Width) > locMaxLargeurTexteEchelle Then
                    locMaxLargeurTexteEchelle = Math.Ceiling(TailleDuTexteDeL_echelleYCourante.Width)
                End If
                ' The label is right-aligned so it ends DEPASSEMENT_AXE pixels left of the axis,
                ' just before the outer tick.
                Largeur_Max = Math.Ceiling(DISTANCE_ECHELLE_GAUCHE - TailleDuTexteDeL_echelleYCourante.Width - DEPASSEMENT_AXE)
                m_Graphics.DrawString(TexteDeL_echelleYCourante, m_Police_Echelle, laCouleurDeDessin.Brush, Largeur_Max, locPixel_X - (TailleDuTexteDeL_echelleYCourante.Height / 2))
                locMaxHauteurTexteEchelle = locPixel_X - (Math.Ceiling(TailleDuTexteDeL_echelleYCourante.Height / 2) + 2)
            End If

            ' The counter advances for every step, drawn or skipped, so mMaximumLibelleAxe limits
            ' steps visited rather than labels shown.
            INT_Compteur_Aff_Legend += 1

            If INT_Compteur_Aff_Legend >= mMaximumLibelleAxe Then
                Exit For
            End If
        Next locY

        'Dessin de l'unité de l'échelle
        If mUnite IsNot Nothing Then
            TailleDuTexteDeL_echelleYCourante = m_Graphics.MeasureString(mUnite, m_Police_Echelle)
            ' The unit is placed left of the widest label, level with the m_Y_Max value.
            m_Graphics.DrawString(mUnite, m_Police_Echelle, laCouleurDeDessin.Brush, CInt(Math.Ceiling(DISTANCE_ECHELLE_GAUCHE - (DEPASSEMENT_AXE + locMaxLargeurTexteEchelle + TailleDuTexteDeL_echelleYCourante.Width))), Valeur_En_Pixel(m_Y_Max, Nothing) - (TailleDuTexteDeL_echelleYCourante.Height / 2))
        End If

        Dim INT_Compteur As Integer = 0
        For Each echelleY As EchelleY In mLesEchellesY


            ' The width, height limit and counters are reset so each extra scale is thinned and
            ' capped independently of the previous one.
            locMaxLargeurTexteEchelle = 0
            locMaxHauteurTexteEchelle = m_Hauteur_Controle
            Largeur_Max = 0
            INT_Compteur_Aff_Legend = 0


            ' This uses the same rounding-up of the start value as the main scale, but with this
            ' scale's own YMin and PasY.
            For locY As Single = Math.Ceiling(echelleY.YMin * (1 / echelleY.PasY)) / (1 / echelleY.PasY) To echelleY.YMax Step echelleY.PasY
                locPixel_X = Valeur_En_Pixel(locY, echelleY)

                If locMaxHauteurTexteEchelle > locPixel_X Then
                    ' For right-hand scales the outer tick points right, from the axis to axis +
                    ' DEPASSEMENT_AXE. The inner tick below points left into the plot.
                    locPoint_1 = New PointF(m_Largeur_Controle - ((mLesEchellesY.Count - INT_Compteur) * DISTANCE_ECHELLE_DROITE - (DEPASSEMENT_AXE)), locPixel_X)
                    locPoint_2 = New PointF(m_Largeur_Controle - ((mLesEchellesY.Count - INT_Compteur) * DISTANCE_ECHELLE_DROITE), locPixel_X)

                    Point_1 = New Point(locPoint_1.X, locPoint_1.Y)
                    Point_2 = New Point(locPoint_2.X, locPoint_2.Y)
                    m_Graphics.DrawLine(laCouleurDeDessin, Point_1, Point_2)

                    If locY > echelleY.YMin Then
                        locPoint_2 = New PointF(m_Largeur_Controle - ((mLesEchellesY.Count - INT_Compteur) * DISTANCE_ECHELLE_DROITE), locPixel_X)
                        locPoint_1 = New PointF(m_Largeur_Controle - ((mLesEchellesY.Count - INT_Compteur) * DISTANCE_ECHELLE_DROITE + (DEPASSEMENT_AXE)), locPixel_X)

                        Point_1 = New Point(locPoint_1.X, locPoint_1.Y)
                        Point_2 = New Point(locPoint_2.X, locPoint_2.Y)

                        m_Graphics.DrawLine(laCouleurDeDessin_Axe_Moyen_Ligne_Echelle, Point_1, Point_2)
                    End If

                    TexteDeL_echelleYCourante = Math.Round(locY, 2).ToString

                    TailleDuTexteDeL_echelleYCourante = m_Graphics.MeasureString(TexteDeL_echelleYCourante, m_Police_Echelle)
                    If Math.Ceiling(TailleDuTexteDeL_echelleYCourante.Width) > locMaxLargeurTexteEchelle Then
                        locMaxLargeurTexteEchelle = Math.Ceiling(TailleDuTexteDeL_echelleYCourante.Width)
                    End If
                    ' Labels start just past the outer tick, left-aligned to the right of this
                    ' scale's axis.
                    Largeur_Max = m_Largeur_Controle - ((mLesEchellesY.Count - INT_Compteur) * DISTANCE_ECHELLE_DROITE - DEPASSEMENT_AXE)
                    m_Graphics.DrawString(TexteDeL_echelleYCourante, m_Police_Echelle, laCouleurDeDessin.Brush, Largeur_Max, locPixel_X - (TailleDuTexteDeL_echelleYCourante.Height / 2))
                    locMaxHauteurTexteEchelle = locPixel_X - (Math.Ceiling(TailleDuTexteDeL_echelleYCourante.Height / 2) + 2)
                End If
                INT_Compteur_Aff_Legend += 1

                If INT_Compteur_Aff_Legend >= mMaximumLibelleAxe Then
                    Exit For
                End If
            Next locY

            'Dessin de l'unité de l'échelle
            m_Graphics.DrawString(echelleY.Unite, m_Police_Echelle, laCouleurDeDessin.Brush, Largeur_Max + locMaxLargeurTexteEchelle, Valeur_En_Pixel(echelleY.YMax, echelleY) - (TailleDuTexteDeL_echelleYCourante.Height / 2))
            INT_Compteur += 1
        Next
        laCouleurDeDessin_Axe_Moyen_Ligne_Echelle.Dispose()
        laCouleurDeDessin.Dispose()
        laCouleurDeDessin_Axe.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the vertical dashed time grid and left-aligned time labels under the axis, with a date
    ''' line added when the day changes. The first line is the earliest multiple of m_Pas_X seconds
    ''' after midnight of m_X_Min's day that is not before m_X_Min. For example, 10:07:30 with a 600
    ''' s step gives ceil(36450 / 600) * 600 = 36600 s, which is 10:10:00.
    ''' </summary>
    Private Sub Dessiner_Axes_X()
        Dim DateHeureCourante As DateTime

        ' Dessin des repere sur l'axe des X en concordance avec la legende
        Dim dashValues As Single() = {4, 2}
        Dim laCouleurDesEchelles As Pen
        Dim laCouleurDesEchellesHeure As Pen

        Dim locPosition_X As Integer
        Dim locPoint_1 As Point
        Dim locPoint_2 As Point
        Dim TexteEchelleX As String
        Dim locTailleTexte As SizeF
        Dim locDernierePosition As Integer = 0
        ' The comparison date starts at DateTime's default value. The first label therefore also
        ' shows its date.
        Dim locDateDerniereEchelle As DateTime = Nothing


        Dim locDebutPas As New DateTime(m_X_Min.Year, m_X_Min.Month, m_X_Min.Day, 0, 0, 0)

        DateHeureCourante = locDebutPas.AddSeconds(Math.Ceiling(m_X_Min.TimeOfDay.TotalSeconds / m_Pas_X) * m_Pas_X)

        laCouleurDesEchelles = New Pen(m_Couleur_Axes, m_Epaisseur_Axes)
        laCouleurDesEchelles.DashStyle = Drawing.Drawing2D.DashStyle.Custom
        laCouleurDesEchelles.DashPattern = dashValues

        laCouleurDesEchellesHeure = New Pen(m_Couleur_Echelles)

        ' The loop stops strictly before m_X_Max, so no line or label is drawn at the right bound.
        While DateHeureCourante < m_X_Max
            Dim span As TimeSpan = DateHeureCourante.Subtract(m_X_Min)
            locPosition_X = DateHeure_En_Pixel(DateHeureCourante)

            locPoint_1 = New Point(locPosition_X, m_Hauteur_Controle - (DISTANCE_ECHELLE_BAS - DEPASSEMENT_AXE))
            locPoint_2 = New Point(locPosition_X, DISTANCE_ECHELLE_HAUT)

            ' A step falling exactly on m_X_Min would coincide with the Y axis and gets no grid
            ' line.
            If DateHeureCourante > m_X_Min Then
                m_Graphics.DrawLine(laCouleurDesEchelles, locPoint_1, locPoint_2)
            End If

            'La date et l'heure avec les secondes
            If locDernierePosition < locPosition_X Then
                TexteEchelleX = DateHeureCourante.ToString(m_format_heure_echelle)
                If DateHeureCourante.Date <> locDateDerniereEchelle.Date Then
                    TexteEchelleX += vbCrLf & DateHeureCourante.Date.ToString(m_format_date_echelle)
                End If
                locTailleTexte = m_Graphics.MeasureString(TexteEchelleX, m_Police_Echelle)
                locDernierePosition = locPosition_X + Math.Ceiling(locTailleTexte.Width)
                locDateDerniereEchelle = New Date(DateHeureCourante.Year, DateHeureCourante.Month, DateHeureCourante.Day)
                ' The text starts at the tick and sits just under the X axis.
                m_Graphics.DrawString(TexteEchelleX, m_Police_Echelle, laCouleurDesEchellesHeure.Brush, locPosition_X, Me.Height - DISTANCE_ECHELLE_BAS)
            End If
            DateHeureCourante = DateHeureCourante.AddSeconds(m_Pas_X)
        End While
        laCouleurDesEchellesHeure.Dispose()
        laCouleurDesEchelles.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the time labels and short ticks centred on their grid positions, with the date on a
    ''' second line when the day changes. It uses the same first step as Dessiner_Axes_X but
    ''' resource formats without seconds. Ticks are drawn only where a label fits.
    ''' </summary>
    Private Sub Dessiner_Libelles_X()
        Dim DateHeureCourante As DateTime

        ' Dessin des libelles des la legende en X des repere sur l'axe des X en concordance avec la legende
        Dim dashValues As Single() = {4, 2}
        Dim laCouleurDesEchelles As Pen
        Dim laCouleurDesEchellesHeure As Pen
        Dim laCouleurDesEchelleAxeEnMoyenne As Pen
        Dim locPosition_X As Integer
        Dim locPoint_1 As Point
        Dim locPoint_2 As Point
        Dim TexteEchelleX As String
        Dim locTailleTexte As SizeF
        Dim locDernierePosition As Integer = 0
        Dim locDernierePositionDate As Integer = 0
        Dim locDateDerniereEchelle As DateTime = Nothing

        Dim locDebutPas As New DateTime(m_X_Min.Year, m_X_Min.Month, m_X_Min.Day, 0, 0, 0)
        DateHeureCourante = locDebutPas.AddSeconds(Math.Ceiling(m_X_Min.TimeOfDay.TotalSeconds / m_Pas_X) * m_Pas_X)


        laCouleurDesEchelles = New Pen(m_Couleur_Axes, m_Epaisseur_Axes)
        laCouleurDesEchelles.DashStyle = Drawing.Drawing2D.DashStyle.Custom
        laCouleurDesEchelles.DashPattern = dashValues


        laCouleurDesEchellesHeure = New Pen(m_Couleur_Echelles)
        laCouleurDesEchelleAxeEnMoyenne = New Pen(Color.FromArgb((Convert.ToInt32((laCouleurDesEchelles.Color.R * 2) + laCouleurDesEchellesHeure.Color.R)) / 3, (Convert.ToInt32((laCouleurDesEchelles.Color.G * 2) + laCouleurDesEchellesHeure.Color.G)) / 3, (Convert.ToInt32((laCouleurDesEchelles.Color.B * 2) + laCouleurDesEchellesHeure.Color.B)) / 3), m_Epaisseur_Axes)


        While DateHeureCourante < m_X_Max
            Dim span As TimeSpan = DateHeureCourante.Subtract(m_X_Min)
            locPosition_X = DateHeure_En_Pixel(DateHeureCourante)


            TexteEchelleX = DateHeureCourante.ToString(My.Resources.FORMAT_HEURE_SANS_SECONDES)
            locTailleTexte = m_Graphics.MeasureString(TexteEchelleX, m_Police_Echelle)

            ' Spacing is tested on centred text: the label's left half must start right of the
            ' previous label's right half.
            If locDernierePosition < locPosition_X - Math.Ceiling(locTailleTexte.Width / 2) Then
                locPoint_1 = New Point(locPosition_X, m_Hauteur_Controle - (DISTANCE_ECHELLE_BAS - DEPASSEMENT_AXE))
                locPoint_2 = New Point(locPosition_X, m_Hauteur_Controle - (DISTANCE_ECHELLE_BAS))
                ' The outer tick below the axis uses the scale colour. The inner tick above the
                ' axis uses the blended colour computed above.
                m_Graphics.DrawLine(laCouleurDesEchellesHeure, locPoint_1, locPoint_2)

                locPoint_1 = New Point(locPosition_X, m_Hauteur_Controle - (DISTANCE_ECHELLE_BAS))
                locPoint_2 = New Point(locPosition_X, m_Hauteur_Controle - (DISTANCE_ECHELLE_BAS + DEPASSEMENT_AXE))
                m_Graphics.DrawLine(laCouleurDesEchelleAxeEnMoyenne, locPoint_1, locPoint_2)

                'la taille du dernier libellé
                locDernierePosition = locPosition_X + Math.Ceiling(locTailleTexte.Width / 2)


                m_Graphics.DrawString(
                  TexteEchelleX,
                  m_Police_Echelle,
                  laCouleurDesEchellesHeure.Brush,
                  locPosition_X - (locTailleTexte.Width / 2),
                  Me.Height - DISTANCE_ECHELLE_BAS + DEPASSEMENT_AXE)

                ' A date is written only for the first labelled tick of a new day. It has its own
                ' spacing tracker because its text is wider than a time.
                If DateHeureCourante.Date <> locDateDerniereEchelle.Date Then
                    TexteEchelleX = DateHeureCourante.Date.ToString(My.Resources.FORMAT_DATE)
                    locTailleTexte = m_Graphics.MeasureString(TexteEchelleX, m_Police_Echelle)

                    If locDernierePositionDate < (locPosition_X - Math.Ceiling(locTailleTexte.Width / 2)) Then
                        locDernierePositionDate = locPosition_X + Math.Ceiling(locTailleTexte.Width / 2)

                        m_Graphics.DrawString(
                            TexteEchelleX,
                            m_Police_Echelle,
                            laCouleurDesEchellesHeure.Brush,
                            locPosition_X - (locTailleTexte.Width / 2),
                            (Me.Height - DISTANCE_ECHELLE_BAS + DEPASSEMENT_AXE) + locTailleTexte.Height)
                    End If
                End If

                ' The date is recorded even when its text was skipped for lack of room. A skipped
                ' date is therefore not retried on later ticks of the same day.
                locDateDerniereEchelle = DateHeureCourante
            End If
            ' Steps are added in seconds from the aligned start, so every tick stays a whole
            ' multiple of m_Pas_X after midnight of the first day.
            DateHeureCourante = DateHeureCourante.AddSeconds(m_Pas_X)
        End While
        laCouleurDesEchelleAxeEnMoyenne.Dispose()
        laCouleurDesEchellesHeure.Dispose()
        laCouleurDesEchelles.Dispose()
    End Sub
#End Region
End Class
