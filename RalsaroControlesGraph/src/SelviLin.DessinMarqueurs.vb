' Draws the markers, reference lines and line labels of a chart control with GDI+ onto the shared
' m_Graphics, and measures how tall the legend is. A marker joins two LGLigne references. A
' horizontal marker spans the time between two vertical lines, and a vertical marker spans the
' values between two horizontal lines. Both its connector arrow and its zone fill are placed from
' those references. Every position comes from the same plot geometry: the DISTANCE_ECHELLE_*
' margins, the axis lengths m_Longueur_Axe_X and m_Longueur_Axe_Y, DateHeure_En_Pixel (time to X)
' and Valeur_En_Pixel (value, with an optional EchelleY, to Y). m_Graphics and that geometry must
' be set before any of these methods runs, and the zone fills are kept inside the plot by case
' analysis rather than by a clip region.
Partial Public Class SelviLin
    Inherits UserControl


#Region "Dessin Marqueur"
    ''' <summary>
    ''' Draws the connector of a marker as a double-headed arrow (ArrowAnchor caps at both ends)
    ''' between its two reference lines, placed across them at Pourcentage_Placement_Ligne of the
    ''' plot. Nothing is drawn unless both references are set, Afficher_Ligne is true, and both
    ''' references have the orientation opposite to the marker's. Any exception raised inside is
    ''' caught and discarded.
    ''' </summary>
    Private Sub Dessiner_Ligne_Marqueur(ByVal m As LGMarqueur)
        Try
            Dim l_pt_Debut As Point
            Dim l_pt_Fin As Point
            Dim l_stylo_trait As Pen
            Dim l_Trait_Ligne As Integer
            ' The dash pattern is 4 units drawn, then 3 units of gap; GDI+ scales these values by
            ' the pen width, which is 1 here.
            Dim l_Motif_Pointille(1) As Single
            l_Motif_Pointille(0) = 4
            l_Motif_Pointille(1) = 3
            l_stylo_trait = New Pen(m.Couleur)
            l_stylo_trait.StartCap = Drawing2D.LineCap.ArrowAnchor
            l_stylo_trait.EndCap = Drawing2D.LineCap.ArrowAnchor
            ' Only Solide and Pointille are handled; any other line type keeps the pen's default
            ' solid style.
            Select Case m.Type_Ligne
                Case LGLigne.e_Type_Ligne.Solide
                    l_stylo_trait.DashStyle = Drawing2D.DashStyle.Solid
                Case LGLigne.e_Type_Ligne.Pointille
                    l_stylo_trait.DashStyle = Drawing2D.DashStyle.Custom
                    l_stylo_trait.DashPattern = l_Motif_Pointille
            End Select
            If m.LGLigne_Debut IsNot Nothing And m.LGLigne_Fin IsNot Nothing Then
                If m.Afficher_Ligne = True Then
                    Select Case m.Orientation
                        Case LGLigne.e_Orientation.Horizontale
                            ' The connector is only drawn when both references are vertical time
                            ' lines, because its ends are taken from their dates.
                            If m.LGLigne_Debut.Orientation = LGLigne.e_Orientation.Verticale And m.LGLigne_Fin.Orientation = LGLigne.e_Orientation.Verticale Then
                                ' The percentage is measured up from the bottom of the plot, hence
                                ' 100 minus it. With an axis height of 200 and 25 %, the line sits
                                ' 150 px below the top margin, a quarter of the way up. Math.Round
                                ' with zero digits rounds .5 values to the nearest even number.
                                l_Trait_Ligne = Math.Round(DISTANCE_ECHELLE_HAUT + CSng(m_Longueur_Axe_Y * ((100 - m.Pourcentage_Placement_Ligne) / 100)), 0)

                                ' This is the pixel X of the right end of the time scale. Together
                                ' with 0 it bounds both arrow ends, so a reference line outside
                                ' the visible time window pins its end to an edge instead of
                                ' drawing past it.
                                Dim Droite_Echelle As Integer = DateHeure_En_Pixel(Me.X_Max)
                                l_pt_Debut = New Point
                                l_pt_Debut.X = DateHeure_En_Pixel(m.LGLigne_Debut.DateHeure)
                                ' The lower bound is 0, the control's left edge, not
                                ' DISTANCE_ECHELLE_GAUCHE.
                                If l_pt_Debut.X < 0 Then l_pt_Debut.X = 0
                                If l_pt_Debut.X > Droite_Echelle Then l_pt_Debut.X = Droite_Echelle
                                l_pt_Debut.Y = l_Trait_Ligne

                                l_pt_Fin = New Point
                                l_pt_Fin.X = DateHeure_En_Pixel(m.LGLigne_Fin.DateHeure)
                                If l_pt_Fin.X < 0 Then l_pt_Fin.X = 0
                                If l_pt_Fin.X > Droite_Echelle Then l_pt_Fin.X = Droite_Echelle
                                l_pt_Fin.Y = l_Trait_Ligne
                                m_Graphics.DrawLine(l_stylo_trait, l_pt_Debut, l_pt_Fin)
                            End If
                        Case LGLigne.e_Orientation.Verticale
                            ' The connector is only drawn when both references are horizontal
                            ' value lines, because its ends are taken from their values.
                            If m.LGLigne_Debut.Orientation = LGLigne.e_Orientation.Horizontale And m.LGLigne_Fin.Orientation = LGLigne.e_Orientation.Horizontale Then
                                ' Here the percentage runs rightward from the left margin without
                                ' inversion. With an axis width of 400 and 30 %, X is the left
                                ' margin plus 120.
                                l_Trait_Ligne = Math.Round(DISTANCE_ECHELLE_GAUCHE + CSng(m_Longueur_Axe_X * (m.Pourcentage_Placement_Ligne / 100)), 0)
                                l_pt_Debut = New Point
                                l_pt_Debut.X = l_Trait_Ligne
                                ' Each end's Y is converted with that reference line's own
                                ' EchelleY, so the two ends may use different value scales. Unlike
                                ' the horizontal case, these ends are not bounded.
                                l_pt_Debut.Y = Valeur_En_Pixel(m.LGLigne_Debut.Valeur, m.LGLigne_Debut.EchelleY)

                                l_pt_Fin = New Point
                                l_pt_Fin.X = l_Trait_Ligne
                                l_pt_Fin.Y = Valeur_En_Pixel(m.LGLigne_Fin.Valeur, m.LGLigne_Fin.EchelleY)
                                m_Graphics.DrawLine(l_stylo_trait, l_pt_Debut, l_pt_Fin)
                            End If
                    End Select
                End If
            End If
            l_stylo_trait.Dispose()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Fills the zone of a marker whose Type_Fond is Plein with a translucent colour; any other
    ''' Type_Fond returns at once. Dedans fills the band between the two reference lines. Dehors
    ''' fills the parts of the plot outside that band. In both cases the rectangles are kept inside
    ''' the plot by testing where each line falls relative to the visible range.
    ''' </summary>
    Private Sub Dessiner_Fond_Marqueur(ByVal m As LGMarqueur)
        Dim l_rec As RectangleF
        Dim l_stylo_Fond As Pen
        Dim LGL_Placement_Bas As LGLigne
        Dim LGL_Placement_Haut As LGLigne

        Select Case m.Type_Fond
            Case LGMarqueur.e_Type_Fond.Plein
                ' The colour takes Alpha_Plein as its alpha plus the RGB of Couleur_Fond_Zone,
                ' whose own alpha is dropped. Only the pen's Brush is used, for FillRectangle.
                l_stylo_Fond = New Pen(Color.FromArgb(m.Alpha_Plein, m.Couleur_Fond_Zone.R, m.Couleur_Fond_Zone.G, m.Couleur_Fond_Zone.B))
                ' Dedans is drawn inside this Select; the Dehors branch here is empty, and Dehors
                ' is handled after the Select.
                Select Case m.Type_Remplissage
                    Case LGMarqueur.e_Type_Remplissage.Dedans
                        Select Case m.Orientation
                            Case LGLigne.e_Orientation.Horizontale
                                'on gère d'abord les lignes en fonction de l'horodate
                                If (m.LGLigne_Debut.DateHeure <= m.LGLigne_Fin.DateHeure) Then
                                    ' Ordering by time makes Bas the earlier line and Haut the
                                    ' later one, whatever order Debut and Fin were given in. The
                                    ' cases below then only need to test Bas against the left
                                    ' bound and Haut against the right one.
                                    LGL_Placement_Bas = m.LGLigne_Debut
                                    LGL_Placement_Haut = m.LGLigne_Fin
                                Else
                                    LGL_Placement_Bas = m.LGLigne_Fin
                                    LGL_Placement_Haut = m.LGLigne_Debut
                                End If


                                ' When both lines are at or before X_Min, or the earlier one is at
                                ' or after X_Max, no branch matches and nothing is filled, since
                                ' the band lies entirely off the plot.
                                If LGL_Placement_Bas.DateHeure <= X_Min Then
                                    If LGL_Placement_Haut.DateHeure > X_Min And LGL_Placement_Haut.DateHeure < X_Max Then
                                        '1 ligne horizontale (included) est dans la zone --> un rectangle VERTICAL depuis le bord gauche jusqu'à la ligne
                                        l_rec = New RectangleF
                                        l_rec.X = DISTANCE_ECHELLE_GAUCHE
                                        l_rec.Y = DISTANCE_ECHELLE_HAUT
                                        ' The width runs from the left margin to the later line.
                                        ' With a margin of 50 and the later line at pixel 180, the
                                        ' band is 130 px wide.
                                        l_rec.Width = DateHeure_En_Pixel(LGL_Placement_Haut.DateHeure) - DISTANCE_ECHELLE_GAUCHE
                                        l_rec.Height = m_Longueur_Axe_Y
                                        m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                                    ElseIf LGL_Placement_Haut.DateHeure >= X_Max Then
                                        '2 (included) lignes horizontales sont hors de la zone par le côté droit --> Un RECTANGLE dans la zone
                                        l_rec = New RectangleF
                                        l_rec.X = DISTANCE_ECHELLE_GAUCHE
                                        l_rec.Y = DISTANCE_ECHELLE_HAUT
                                        ' The band covers the whole time window, so the full plot
                                        ' rectangle is filled.
                                        l_rec.Width = m_Longueur_Axe_X
                                        l_rec.Height = m_Longueur_Axe_Y
                                        m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                                    End If
                                ElseIf LGL_Placement_Bas.DateHeure > X_Min And LGL_Placement_Bas.DateHeure < X_Max Then
                                    If LGL_Placement_Haut.DateHeure > X_Min And LGL_Placement_Haut.DateHeure < X_Max Then
                                        '2 (included) lignes horizontales sont dans la zone
                                        '= RECTANGLE
                                        l_rec = New RectangleF
                                        l_rec.X = DateHeure_En_Pixel(LGL_Placement_Bas.DateHeure)
                                        l_rec.Y = DISTANCE_ECHELLE_HAUT
                                        ' Example: the earlier line at pixel 150 and the later one
                                        ' at 300 give a rectangle starting at 150, 150 px wide,
                                        ' over the full plot height.
                                        l_rec.Width = DateHeure_En_Pixel(LGL_Placement_Haut.DateHeure) - DateHeure_En_Pixel(LGL_Placement_Bas.DateHeure)
                                        l_rec.Height = m_Longueur_Axe_Y
                                        m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                                    ElseIf LGL_Placement_Haut.DateHeure >= X_Max Then
                                        '1 ligne horizontale (included) est dans la zone
                                        '=recatngle vertical de la ligne bas jusqu'à bord droite
                                        l_rec = New RectangleF
                                        l_rec.X = DateHeure_En_Pixel(LGL_Placement_Bas.DateHeure)
                                        l_rec.Y = DISTANCE_ECHELLE_HAUT
                                        ' The right plot edge is the left margin plus the axis
                                        ' width. With a margin of 50, an axis of 400 and the
                                        ' earlier line at 150, the width is 300.
                                        l_rec.Width = m_Longueur_Axe_X + DISTANCE_ECHELLE_GAUCHE - DateHeure_En_Pixel(LGL_Placement_Bas.DateHeure)
                                        l_rec.Height = m_Longueur_Axe_Y
                                        m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                                    End If
                                End If


                                '***********************************
                            Case LGLigne.e_Orientation.Verticale
                                '** on gère par rapport à la valeur ramenée à l'échelle du marqueur
                                If m.LGLigne_Debut.Valeur >= m.LGLigne_Fin.Valeur Then
                                    ' Values are ordered so that Bas holds the larger value and
                                    ' Haut the smaller. The comparison uses the raw Valeur of each
                                    ' line, before any scale conversion.
                                    LGL_Placement_Bas = m.LGLigne_Debut
                                    LGL_Placement_Haut = m.LGLigne_Fin
                                Else
                                    LGL_Placement_Bas = m.LGLigne_Fin
                                    LGL_Placement_Haut = m.LGLigne_Debut
                                End If

                                ' Each bound test uses the line's own EchelleY limits when it has
                                ' one, otherwise the control's Y_Min and Y_Max. This first branch
                                ' is taken when the larger value is at or above the top of its
                                ' scale.
                                If ((LGL_Placement_Bas.EchelleY Is Nothing AndAlso LGL_Placement_Bas.Valeur >= Y_Max) OrElse (LGL_Placement_Bas.EchelleY IsNot Nothing AndAlso LGL_Placement_Bas.Valeur >= LGL_Placement_Bas.EchelleY.YMax)) Then
                                    If ((LGL_Placement_Haut.EchelleY Is Nothing AndAlso LGL_Placement_Haut.Valeur < Y_Max AndAlso LGL_Placement_Haut.Valeur > Y_Min) OrElse (LGL_Placement_Haut.EchelleY IsNot Nothing AndAlso LGL_Placement_Haut.Valeur < LGL_Placement_Haut.EchelleY.YMax AndAlso LGL_Placement_Haut.Valeur > LGL_Placement_Haut.EchelleY.YMin)) Then
                                        '1 ligne verticale (included) est dans la zone
                                        '= rectangle horizontal du bord gauche vers droite jusqu'à la ligne
                                        l_rec = New RectangleF
                                        l_rec.X = DISTANCE_ECHELLE_GAUCHE
                                        l_rec.Y = DISTANCE_ECHELLE_HAUT
                                        l_rec.Width = m_Longueur_Axe_X
                                        ' The height runs from the top margin down to the smaller
                                        ' value's pixel, filling the part of the band that is
                                        ' visible below the top edge.
                                        l_rec.Height = Valeur_En_Pixel(LGL_Placement_Haut.Valeur, LGL_Placement_Haut.EchelleY) - DISTANCE_ECHELLE_HAUT
                                        m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                                    ElseIf (LGL_Placement_Haut.EchelleY Is Nothing AndAlso LGL_Placement_Haut.Valeur <= Y_Min) OrElse (LGL_Placement_Haut.EchelleY IsNot Nothing AndAlso LGL_Placement_Haut.Valeur <= LGL_Placement_Haut.EchelleY.YMin) Then
                                        '2 lignes verticale (included) hors de la zone vers le bas
                                        '= rectangle dans la zone
                                        l_rec = New RectangleF
                                        l_rec.X = DISTANCE_ECHELLE_GAUCHE
                                        l_rec.Y = DISTANCE_ECHELLE_HAUT
                                        l_rec.Width = m_Longueur_Axe_X
                                        ' The full plot height here is taken as the control height
                                        ' minus the top and bottom margins, rather than from
                                        ' m_Longueur_Axe_Y.
                                        l_rec.Height = m_Hauteur_Controle - DISTANCE_ECHELLE_HAUT - DISTANCE_ECHELLE_BAS
                                        m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                                    End If
                                ElseIf ((LGL_Placement_Bas.EchelleY Is Nothing AndAlso LGL_Placement_Bas.Valeur < Y_Max AndAlso LGL_Placement_Bas.Valeur > Y_Min) OrElse (LGL_Placement_Bas.EchelleY IsNot Nothing AndAlso LGL_Placement_Bas.Valeur < LGL_Placement_Bas.EchelleY.YMax AndAlso LGL_Placement_Bas.Valeur > LGL_Placement_Bas.EchelleY.YMin)) Then
                                    If ((LGL_Placement_Haut.EchelleY Is Nothing AndAlso LGL_Placement_Haut.Valeur < Y_Max AndAlso LGL_Placement_Haut.Valeur > Y_Min) OrElse (LGL_Placement_Haut.EchelleY IsNot Nothing AndAlso LGL_Placement_Haut.Valeur < LGL_Placement_Haut.EchelleY.YMax AndAlso LGL_Placement_Haut.Valeur > LGL_Placement_Haut.EchelleY.YMin)) Then
                                        '2 lignes verticale (included) sont dans la zone
                                        '= RECTANGLE
                                        l_rec = New RectangleF
                                        l_rec.X = DISTANCE_ECHELLE_GAUCHE
                                        l_rec.Y = Valeur_En_Pixel(LGL_Placement_Bas.Valeur, LGL_Placement_Bas.EchelleY)
                                        l_rec.Width = m_Longueur_Axe_X
                                        ' The height is the difference of the two converted
                                        ' pixels, so it is positive only when the larger value
                                        ' maps to the smaller Y. For example, pixels 80 and 200
                                        ' give a 120 px band starting at 80.
                                        l_rec.Height = Valeur_En_Pixel(LGL_Placement_Haut.Valeur, LGL_Placement_Haut.EchelleY) - l_rec.Y
                                        m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                                    ElseIf ((LGL_Placement_Haut.EchelleY Is Nothing AndAlso LGL_Placement_Haut.Valeur <= Y_Min) OrElse (LGL_Placement_Haut.EchelleY IsNot Nothing AndAlso LGL_Placement_Haut.Valeur <= LGL_Placement_Haut.EchelleY.YMin)) Then
                                        '1 lignes verticale (included) est dans la zone
                                        '= rectangle vertical de la ligne vers le bas
                                        l_rec = New RectangleF
                                        l_rec.X = DISTANCE_ECHELLE_GAUCHE
                                        l_rec.Y = Valeur_En_Pixel(LGL_Placement_Bas.Valeur, LGL_Placement_Bas.EchelleY)
                                        l_rec.Width = m_Longueur_Axe_X
                                        ' The rectangle runs from the larger value's pixel to the
                                        ' bottom plot edge (control height minus bottom margin).
                                        ' With a control 400 high, a bottom margin of 30 and the
                                        ' line at pixel 250, the height is 120.
                                        l_rec.Height = m_Hauteur_Controle - DISTANCE_ECHELLE_BAS - l_rec.Y
                                        m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                                    End If
                                End If
                        End Select
                    ' Nothing is done here for Dehors. The code after this Select handles it, and
                    ' that code is only reached for Plein fills, since other Type_Fond values
                    ' exit.
                    Case LGMarqueur.e_Type_Remplissage.Dehors
                End Select
            Case Else
                Exit Sub
        End Select
        '***************************************************************************************************************
        '***************************************************************************************************************
        '***************************************************************************************************************
        '*************** SI TYPE REMPLISSAGE = DEHORS
        If m.Type_Remplissage = LGMarqueur.e_Type_Remplissage.Dehors Then

            ' For Dehors the lines are ordered as for Dedans, but the complement of the band
            ' inside the plot is filled, so one band can give zero, one or two rectangles.
            Select Case m.Orientation
                Case LGLigne.e_Orientation.Horizontale
                    'on gère d'abord les lignes en fonction de l'horodate
                    If (m.LGLigne_Debut.DateHeure <= m.LGLigne_Fin.DateHeure) Then
                        LGL_Placement_Bas = m.LGLigne_Debut
                        LGL_Placement_Haut = m.LGLigne_Fin
                    Else
                        LGL_Placement_Bas = m.LGLigne_Fin
                        LGL_Placement_Haut = m.LGLigne_Debut
                    End If


                    ' When the earlier line is at or before X_Min and the later one at or after
                    ' X_Max, no branch matches: the band covers the whole window, leaving nothing
                    ' outside it to fill.
                    If LGL_Placement_Bas.DateHeure <= X_Min Then
                        If LGL_Placement_Haut.DateHeure > X_Min And LGL_Placement_Haut.DateHeure < X_Max Then
                            '   1 ligne horizontale (included) est dans la zone --> un rectangle vertical de la ligne vers la droite
                            l_rec = New RectangleF
                            l_rec.X = DateHeure_En_Pixel(LGL_Placement_Haut.DateHeure)
                            l_rec.Y = DISTANCE_ECHELLE_HAUT
                            ' The width reaches the right plot edge, computed from the control's
                            ' Width minus the right margin. With Width 500, a right margin of 30
                            ' and the line at 320, the width is 150.
                            l_rec.Width = Me.Width - l_rec.X - DISTANCE_ECHELLE_DROITE
                            l_rec.Height = m_Longueur_Axe_Y
                            m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)

                        ElseIf LGL_Placement_Haut.DateHeure <= X_Min Then
                            '   2 (included) lignes horizontales sont hors de la zone --> Un RECTANGLE dans la zone
                            l_rec = New RectangleF
                            ' Both lines are at or before X_Min, so the band is entirely left of
                            ' the window and the whole plot lies outside it.
                            l_rec.X = DISTANCE_ECHELLE_GAUCHE
                            l_rec.Y = DISTANCE_ECHELLE_HAUT
                            l_rec.Width = m_Longueur_Axe_X
                            l_rec.Height = m_Longueur_Axe_Y
                            m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                        End If
                    ElseIf LGL_Placement_Bas.DateHeure > X_Min And LGL_Placement_Bas.DateHeure < X_Max Then
                        ' Bas is already inside the window here and Haut is never earlier than
                        ' Bas. Haut before X_Max therefore means both lines are visible and the
                        ' outside area splits into two parts.
                        If LGL_Placement_Haut.DateHeure < X_Max Then
                            '2 (included) lignes horizontales sont dans la zone --> DOUBLE rectangle
                            l_rec = New RectangleF
                            l_rec.X = DISTANCE_ECHELLE_GAUCHE
                            l_rec.Y = DISTANCE_ECHELLE_HAUT
                            ' The left part runs from the left margin to the earlier line.
                            l_rec.Width = DateHeure_En_Pixel(LGL_Placement_Bas.DateHeure) - DISTANCE_ECHELLE_GAUCHE
                            l_rec.Height = m_Longueur_Axe_Y
                            m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)

                            l_rec = New RectangleF
                            l_rec = New RectangleF
                            ' The right part runs from the later line to the right plot edge,
                            ' using the same width formula as the single right-hand rectangle
                            ' above.
                            l_rec.X = DateHeure_En_Pixel(LGL_Placement_Haut.DateHeure)
                            l_rec.Y = DISTANCE_ECHELLE_HAUT
                            l_rec.Width = Me.Width - l_rec.X - DISTANCE_ECHELLE_DROITE
                            l_rec.Height = m_Longueur_Axe_Y
                            m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                        ElseIf LGL_Placement_Haut.DateHeure >= X_Max Then
                            '1 ligne horizontale (included) dans la zone, l'autre hors de la zone par le côté droit --> Un RECTANGLE
                            l_rec = New RectangleF
                            l_rec.X = DISTANCE_ECHELLE_GAUCHE
                            l_rec.Y = DISTANCE_ECHELLE_HAUT
                            ' Only the left part remains visible, because the band extends past
                            ' X_Max.
                            l_rec.Width = DateHeure_En_Pixel(LGL_Placement_Bas.DateHeure) - DISTANCE_ECHELLE_GAUCHE
                            l_rec.Height = m_Longueur_Axe_Y
                            m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                        End If
                    Else
                        '2 (included) lignes horizontales sont hors de la zone par les cotés gauche et droit --> Un RECTANGLE dans la zone
                        l_rec = New RectangleF
                        ' This branch is reached when the earlier line is at or after X_Max. The
                        ' band then lies right of the window, so the whole plot is filled.
                        l_rec.X = DISTANCE_ECHELLE_GAUCHE
                        l_rec.Y = DISTANCE_ECHELLE_HAUT
                        l_rec.Width = m_Longueur_Axe_X
                        l_rec.Height = m_Longueur_Axe_Y
                        m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                        '***********************************
                    End If
                Case LGLigne.e_Orientation.Verticale
                    '** on gère par rapport à la valeur ramenée à l'échelle du marqueur
                    If m.LGLigne_Debut.Valeur >= m.LGLigne_Fin.Valeur Then
                        ' The lines are ordered as for Dedans, with Bas getting the larger value.
                        ' Unlike Dedans, the bound tests below use only the control's Y_Min and
                        ' Y_Max, while the pixel conversions still pass each line's EchelleY.
                        LGL_Placement_Bas = m.LGLigne_Debut
                        LGL_Placement_Haut = m.LGLigne_Fin
                    Else
                        LGL_Placement_Bas = m.LGLigne_Fin
                        LGL_Placement_Haut = m.LGLigne_Debut
                    End If

                    ' If the larger value is at or above Y_Max and the smaller at or below Y_Min,
                    ' no inner branch matches, because the band spans the whole range.
                    If LGL_Placement_Bas.Valeur >= Y_Max Then
                        ' Both values are at or above Y_Max, so the band lies above the plot and
                        ' everything is filled.
                        If LGL_Placement_Haut.Valeur >= Y_Max Then
                            ' 2 (included) lignes verticale hors de la zone vers le bas
                            ' = RECTANGLE dans la zone
                            l_rec = New RectangleF
                            l_rec.X = DISTANCE_ECHELLE_GAUCHE
                            l_rec.Y = DISTANCE_ECHELLE_HAUT
                            l_rec.Width = m_Longueur_Axe_X
                            l_rec.Height = m_Longueur_Axe_Y
                            m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                        ElseIf LGL_Placement_Haut.Valeur > Y_Min And LGL_Placement_Haut.Valeur < Y_Max Then
                            '  1 lignes verticale (included) est dans la zone
                            ' = rectangle du bord gauche vers droite jusqu'à la ligne
                            l_rec = New RectangleF
                            l_rec.X = DISTANCE_ECHELLE_GAUCHE
                            l_rec.Y = Valeur_En_Pixel(LGL_Placement_Haut.Valeur, LGL_Placement_Haut.EchelleY)
                            l_rec.Width = m_Longueur_Axe_X
                            ' The height runs from the line down to the bottom of the axis (top
                            ' margin plus axis height). With a top margin of 20, an axis of 300
                            ' and the line at pixel 200, the height is 120.
                            l_rec.Height = m_Longueur_Axe_Y - l_rec.Y + DISTANCE_ECHELLE_HAUT
                            m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                        End If
                    ElseIf LGL_Placement_Bas.Valeur < Y_Max And LGL_Placement_Bas.Valeur > Y_Min Then
                        If LGL_Placement_Haut.Valeur < Y_Max And LGL_Placement_Haut.Valeur > Y_Min Then
                            '  2 (included) lignes verticale sont dans la zone
                            '  = DEUX rectangles
                            l_rec = New RectangleF
                            l_rec.X = DISTANCE_ECHELLE_GAUCHE
                            l_rec.Y = DISTANCE_ECHELLE_HAUT
                            l_rec.Width = m_Longueur_Axe_X
                            ' The upper part runs from the top margin down to the larger value's
                            ' pixel.
                            l_rec.Height = Valeur_En_Pixel(LGL_Placement_Bas.Valeur, LGL_Placement_Bas.EchelleY) - DISTANCE_ECHELLE_HAUT
                            m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)

                            l_rec = New RectangleF
                            l_rec.X = DISTANCE_ECHELLE_GAUCHE
                            l_rec.Y = Valeur_En_Pixel(LGL_Placement_Haut.Valeur, LGL_Placement_Haut.EchelleY)
                            l_rec.Width = m_Longueur_Axe_X
                            ' The lower part runs from the smaller value's pixel down to the
                            ' bottom of the axis, using the same formula as the single lower
                            ' rectangle above.
                            l_rec.Height = m_Longueur_Axe_Y - l_rec.Y + DISTANCE_ECHELLE_HAUT
                            m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                        ElseIf LGL_Placement_Haut.Valeur <= Y_Min Then
                            '   1 lignes verticale (included) est dans la zone
                            '   = rectangle vertical de la ligne vers le bas
                            l_rec = New RectangleF
                            l_rec.X = DISTANCE_ECHELLE_GAUCHE
                            l_rec.Y = DISTANCE_ECHELLE_HAUT
                            l_rec.Width = m_Longueur_Axe_X
                            ' The band extends below Y_Min, so only the part above the larger
                            ' value lies outside it.
                            l_rec.Height = Valeur_En_Pixel(LGL_Placement_Bas.Valeur, LGL_Placement_Bas.EchelleY) - DISTANCE_ECHELLE_HAUT
                            m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)
                        End If
                    ElseIf LGL_Placement_Bas.Valeur <= Y_Min Then
                        ' 2 lignes hors de la zone par le bas
                        ' = rectangle dans la zone
                        l_rec = New RectangleF
                        ' Both values are at or below Y_Min, so the band lies below the plot and
                        ' the whole area lies outside it.
                        l_rec.X = DISTANCE_ECHELLE_GAUCHE
                        l_rec.Y = DISTANCE_ECHELLE_HAUT
                        l_rec.Width = m_Longueur_Axe_X
                        l_rec.Height = m_Longueur_Axe_Y
                        m_Graphics.FillRectangle(l_stylo_Fond.Brush, l_rec)

                    End If
            End Select
        End If
        ' Every path that reaches here has created the pen; the only early exit happens before the
        ' pen would be built.
        l_stylo_Fond.Dispose()

    End Sub

#End Region


#Region "Dessin Ligne et Libelle"

    ''' <summary>
    ''' Draws a reference line across the plot. A horizontal line is drawn at the Y of its value
    ''' (converted through its EchelleY) across the axis width; a vertical line is drawn at the X of
    ''' its date across the axis height. Any other orientation draws nothing.
    ''' </summary>
    Private Sub Dessiner_Ligne(ByVal l As LGLigne)
        Dim l_stylo_trait As Pen
        Dim l_pt_Debut As Point
        Dim l_pt_Debut_Dessin As Point
        Dim l_pt_Fin As Point
        Dim l_pt_Fin_Dessin As Point
        Dim l_Trait_Ligne As Long
        Dim l_Motif_Pointille(1) As Single

        ' Pattern values are in units of pen width: Pointille gives 4 on, 3 off, and Trait_Long
        ' gives 15 on, 3 off. Solide leaves the array unused.
        Select Case l.Type_Ligne
            Case LGLigne.e_Type_Ligne.Solide
            Case LGLigne.e_Type_Ligne.Pointille
                l_Motif_Pointille(0) = 4
                l_Motif_Pointille(1) = 3
            Case LGLigne.e_Type_Ligne.Trait_Long
                l_Motif_Pointille(0) = 15
                l_Motif_Pointille(1) = 3
        End Select
        Select Case l.Orientation
            Case LGLigne.e_Orientation.Horizontale 'on est en valeur
                l_Trait_Ligne = Valeur_En_Pixel(l.Valeur, l.EchelleY)
                ' A pixel equal to Integer.MinValue or Integer.MaxValue is not drawn.
                If l_Trait_Ligne > Integer.MinValue And l_Trait_Ligne < Integer.MaxValue Then
                    l_pt_Debut = New Point
                    l_pt_Fin = New Point
                    l_pt_Debut.X = DISTANCE_ECHELLE_GAUCHE
                    l_pt_Debut.Y = l_Trait_Ligne
                    l_pt_Fin.X = DISTANCE_ECHELLE_GAUCHE + m_Longueur_Axe_X
                    l_pt_Fin.Y = l_Trait_Ligne

                    ' Every type other than Solide gets a custom dash built from the pattern set
                    ' above.
                    l_stylo_trait = New Pen(l.Couleur)
                    Select Case l.Type_Ligne
                        Case LGLigne.e_Type_Ligne.Solide
                            l_stylo_trait.DashStyle = Drawing2D.DashStyle.Solid
                        Case Else
                            l_stylo_trait.DashStyle = Drawing2D.DashStyle.Custom
                            l_stylo_trait.DashPattern = l_Motif_Pointille

                    End Select
                    l_pt_Debut_Dessin = New Point(l_pt_Debut.X, l_pt_Debut.Y)
                    l_pt_Fin_Dessin = New Point(l_pt_Fin.X, l_pt_Fin.Y)

                    m_Graphics.DrawLine(l_stylo_trait, l_pt_Debut_Dessin, l_pt_Fin_Dessin)
                End If
            Case LGLigne.e_Orientation.Verticale
                l_Trait_Ligne = DateHeure_En_Pixel(l.DateHeure)
                ' This applies the same guard as the horizontal case, to the X pixel of the date.
                If l_Trait_Ligne > Integer.MinValue And l_Trait_Ligne < Integer.MaxValue Then
                    l_pt_Debut = New Point
                    l_pt_Fin = New Point
                    l_pt_Debut.X = l_Trait_Ligne
                    l_pt_Debut.Y = DISTANCE_ECHELLE_HAUT
                    l_pt_Fin.X = l_Trait_Ligne
                    ' The line spans the axis height, starting at the top margin.
                    l_pt_Fin.Y = DISTANCE_ECHELLE_HAUT + m_Longueur_Axe_Y

                    l_stylo_trait = New Pen(l.Couleur)
                    Select Case l.Type_Ligne
                        Case LGLigne.e_Type_Ligne.Solide
                            l_stylo_trait.DashStyle = Drawing2D.DashStyle.Solid
                        Case Else
                            l_stylo_trait.DashStyle = Drawing2D.DashStyle.Custom
                            l_stylo_trait.DashPattern = l_Motif_Pointille

                    End Select
                    m_Graphics.DrawLine(l_stylo_trait, l_pt_Debut, l_pt_Fin)

                End If
            Case Else

        End Select

    End Sub


    ''' <summary>
    ''' Draws a line's label. Every vertical line, and a horizontal line of Type_Texte Commentaire,
    ''' gets a filled box with a black border, its text, and two small triangles pointing from the
    ''' box along the line. A horizontal line of any other text type gets only its text, placed
    ''' above it at the left margin. The box comes from Calculer_Rectangle_Libelle_Ligne, which also
    ''' receives the text variable.
    ''' </summary>
    Private Sub Dessiner_Libelle_Ligne(ByVal l As LGLigne)

        Dim l_stylo As Pen
        Dim l_X_Libelle As Double
        Dim l_Texte_Libelle As String
        Dim l_pts_Fleche() As PointF
        Dim Rec_Dessin As Rectangle

        ' One width-1 pen is reused throughout. Its Color is changed before each fill or outline
        ' and its Brush supplies the fill colour, so each colour assignment must stay just before
        ' the call it is meant for.
        l_stylo = New Pen(l.Couleur, 1)


        Select Case l.Orientation
            Case LGLigne.e_Orientation.Horizontale
                ' For a horizontal line this holds a Y pixel, the line's value converted through
                ' its EchelleY, and the side triangles are centred on it.
                l_X_Libelle = Valeur_En_Pixel(l.Valeur, l.EchelleY)
                l_Texte_Libelle = ""
                Rec_Dessin = Calculer_Rectangle_Libelle_Ligne(l, l_Texte_Libelle)


                Select Case l.Type_Texte
                    Case LGLigne.e_Type_Texte.Commentaire
                        l_stylo.DashStyle = Drawing2D.DashStyle.Solid
                        l_stylo.Color = l.Couleur_Fond
                        m_Graphics.FillRectangle(l_stylo.Brush, Rec_Dessin)
                        l_stylo.Color = Color.Black
                        m_Graphics.DrawRectangle(l_stylo, Rec_Dessin)
                        l_stylo.Color = l.Couleur_Texte
                        ' The text is inset from the box's top-left corner by
                        ' m_Espacement_Commentaire_Texte_Bordure on both axes.
                        m_Graphics.DrawString(l_Texte_Libelle, m_Police_Commentaire, l_stylo.Brush, Rec_Dessin.X + m_Espacement_Commentaire_Texte_Bordure, Rec_Dessin.Y + m_Espacement_Commentaire_Texte_Bordure)
                        Dim P_Gauche_Gauche As New PointF
                        Dim P_Gauche_Milieu As New PointF
                        Dim p_Gauche_Droite As New PointF
                        '---------------------------------------------------
                        P_Gauche_Gauche.X = Rec_Dessin.X - 6
                        P_Gauche_Gauche.Y = l_X_Libelle
                        '*********
                        P_Gauche_Milieu.X = Rec_Dessin.X
                        P_Gauche_Milieu.Y = l_X_Libelle - 3
                        '******
                        p_Gauche_Droite.X = Rec_Dessin.X
                        p_Gauche_Droite.Y = l_X_Libelle + 3

                        ReDim l_pts_Fleche(2)
                        l_pts_Fleche(0) = P_Gauche_Gauche
                        l_pts_Fleche(1) = P_Gauche_Milieu
                        l_pts_Fleche(2) = p_Gauche_Droite

                        l_stylo.Color = l.Couleur

                        ' The triangle is filled in the line colour, then outlined in black with
                        ' the same pen.
                        m_Graphics.FillPolygon(l_stylo.Brush, l_pts_Fleche)
                        l_stylo.Color = Color.Black
                        m_Graphics.DrawPolygon(l_stylo, l_pts_Fleche)
                        '----------------------------------------------------------
                        '-------------------------------------------------------------------------------
                        '-------------------------------------------------------------------------------
                        '-------------------------------------------------------------------------------
                        '-------------------------------------------------------------------------------
                        Dim P_Droite_Gauche As New PointF
                        Dim P_Droite_Milieu As New PointF
                        Dim p_Droite_Droite As New PointF
                        '--------------------------------------------------------------------------
                        P_Droite_Gauche.X = Rec_Dessin.X + Rec_Dessin.Width + 6
                        P_Droite_Gauche.Y = l_X_Libelle

                        P_Droite_Milieu.X = Rec_Dessin.X + Rec_Dessin.Width
                        P_Droite_Milieu.Y = l_X_Libelle - 3

                        p_Droite_Droite.X = Rec_Dessin.X + Rec_Dessin.Width
                        p_Droite_Droite.Y = l_X_Libelle + 3

                        ReDim l_pts_Fleche(2)
                        l_pts_Fleche(0) = P_Droite_Gauche
                        l_pts_Fleche(1) = P_Droite_Milieu
                        l_pts_Fleche(2) = p_Droite_Droite


                        l_stylo.Color = l.Couleur
                        m_Graphics.FillPolygon(l_stylo.Brush, l_pts_Fleche)
                        l_stylo.Color = Color.Black
                        m_Graphics.DrawPolygon(l_stylo, l_pts_Fleche)

                    Case Else
                        ' The text is drawn in the small font at the left margin, with its top one
                        ' box height above the line so that it sits just above it; no box or
                        ' triangles are drawn.
                        m_Graphics.DrawString(l_Texte_Libelle, m_Police_Petit_Texte, l_stylo.Brush, DISTANCE_ECHELLE_GAUCHE, Valeur_En_Pixel(l.Valeur, l.EchelleY) - Rec_Dessin.Height)
                End Select
            Case LGLigne.e_Orientation.Verticale
                ' For a vertical line this holds the X pixel of its date, and the triangles are
                ' centred on it.
                l_X_Libelle = DateHeure_En_Pixel(l.DateHeure)
                l_stylo.DashStyle = Drawing2D.DashStyle.Solid
                l_stylo.Color = l.Couleur_Fond
                l_Texte_Libelle = ""
                ' Vertical lines always get the boxed label, whatever Type_Texte is.
                Rec_Dessin = Calculer_Rectangle_Libelle_Ligne(l, l_Texte_Libelle)

                m_Graphics.FillRectangle(l_stylo.Brush, Rec_Dessin)
                l_stylo.Color = Color.Black
                m_Graphics.DrawRectangle(l_stylo, Rec_Dessin)
                l_stylo.Color = l.Couleur_Texte
                m_Graphics.DrawString(l_Texte_Libelle, m_Police_Commentaire, l_stylo.Brush, Rec_Dessin.X + m_Espacement_Commentaire_Texte_Bordure, Rec_Dessin.Y + m_Espacement_Commentaire_Texte_Bordure)

                Dim Haut_Milieu As New PointF
                Dim Haut_Gauche As New PointF
                Dim Haut_Droite As New PointF
                '---------------------------------------------
                Haut_Gauche.X = l_X_Libelle - 3
                Haut_Gauche.Y = Rec_Dessin.Y + Rec_Dessin.Height
                '*********
                Haut_Milieu.X = l_X_Libelle
                Haut_Milieu.Y = Rec_Dessin.Y + Rec_Dessin.Height + 6
                '******
                Haut_Droite.X = l_X_Libelle + 3
                Haut_Droite.Y = Rec_Dessin.Y + Rec_Dessin.Height
                '******************************************************************************

                ReDim l_pts_Fleche(2)
                l_pts_Fleche(0) = Haut_Gauche
                l_pts_Fleche(1) = Haut_Milieu
                l_pts_Fleche(2) = Haut_Droite

                l_stylo.Color = l.Couleur

                m_Graphics.FillPolygon(l_stylo.Brush, l_pts_Fleche)
                l_stylo.Color = Color.Black
                m_Graphics.DrawPolygon(l_stylo, l_pts_Fleche)


                '-------------------------------------------------------------------------------
                '-------------------------------------------------------------------------------
                '-------------------------------------------------------------------------------
                '-------------------------------------------------------------------------------
                Dim Bas_Droite As New PointF
                Dim Bas_Milieu As New PointF
                Dim Bas_Gauche As New PointF

                '--------------------------------------------------------------------------
                Bas_Gauche.X = l_X_Libelle - 3
                Bas_Gauche.Y = Rec_Dessin.Y

                Bas_Milieu.X = l_X_Libelle
                Bas_Milieu.Y = Rec_Dessin.Y - 6

                Bas_Droite.X = l_X_Libelle + 3
                Bas_Droite.Y = Rec_Dessin.Y

                ReDim l_pts_Fleche(2)
                l_pts_Fleche(0) = Bas_Gauche
                l_pts_Fleche(1) = Bas_Milieu
                l_pts_Fleche(2) = Bas_Droite


                l_stylo.Color = l.Couleur
                m_Graphics.FillPolygon(l_stylo.Brush, l_pts_Fleche)
                l_stylo.Color = Color.Black
                m_Graphics.DrawPolygon(l_stylo, l_pts_Fleche)

            Case Else

        End Select
        ' The pen is released once, after whichever orientation case ran.
        l_stylo.Dispose()


    End Sub


    ''' <summary>
    ''' Lays out the legend entries row by row without drawing them and returns the Y just below the
    ''' last row, which is the height the legend takes. Curves are grouped by NumPoste, and each run
    ''' of consecutive curves with the same NumPoste gets a header. Entries flow left to right and
    ''' wrap when they would pass m_Largeur_Controle.
    ''' </summary>
    Private Function Calculer_Distance_Echelle() As Integer

        ' This starts at Integer.MinValue, so the first curve always opens a new group unless its
        ' NumPoste is that value.
        Dim Position_Y_Legende As Integer = Integer.MinValue
        Dim Position_Legende As Point
        Dim Page_Poste As Integer = 0
        Dim La_Taille_Lib As SizeF

        ' This measures two lines of text as a fallback. With an empty m_Les_Courbes the result is
        ' DISTANCE_ECHELLE_GAUCHE plus this height.
        La_Taille_Lib = m_Graphics.MeasureString("0" & vbCrLf & "0", m_Police_Legende)
        ' The layout starts at DISTANCE_ECHELLE_GAUCHE on both axes.
        Position_Legende = New Point(DISTANCE_ECHELLE_GAUCHE, DISTANCE_ECHELLE_GAUCHE)

        For Each s In m_Les_Courbes
            ' Only a change from the previous curve's NumPoste opens a group, so curves with the
            ' same NumPoste that are not adjacent get a second header.
            If Position_Y_Legende <> s.NumPoste Then
                ' A NumPoste above -1 is appended in parentheses to the header; for -1 or below
                ' only Titre_Salle is shown.
                If s.NumPoste > -1 Then
                    La_Taille_Lib = m_Graphics.MeasureString(s.Titre_Salle & " (" & s.NumPoste.ToString & ")", m_Police_Legende_Poste)
                Else
                    La_Taille_Lib = m_Graphics.MeasureString(s.Titre_Salle, m_Police_Legende_Poste)
                End If
                ' Together with the next line, a new group moves Y down twice by the spacing plus
                ' the header height and returns X to 0. The Single sums are converted to Integer
                ' when each Point is built.
                Position_Legende = New Point(0, Position_Legende.Y + m_Espacement_Legende + La_Taille_Lib.Height)
                Position_Legende = New Point(0, Position_Legende.Y + CInt(m_Espacement_Legende + La_Taille_Lib.Height))
                Position_Y_Legende = s.NumPoste
                ' This resets the count of entries in the group, so the first entry of a group is
                ' never wrapped.
                Page_Poste = 0
            End If

            Page_Poste = Page_Poste + 1

            La_Taille_Lib = m_Graphics.MeasureString(s.Titre, m_Police_Legende)
            ' Each entry takes DISTANCE_ECHELLE_GAUCHE + 10 + its text height + its text width.
            ' With a margin of 10, a height of 12 and a width of 50, that is 82 px. In a 200 px
            ' control, two entries reach X 164 and a third would end at 246, so it wraps to a new
            ' row first. The first entry of a group never wraps, even when it is too wide.
            If Page_Poste > 1 And Position_Legende.X + (DISTANCE_ECHELLE_GAUCHE + 10 + La_Taille_Lib.Height) + La_Taille_Lib.Width > m_Largeur_Controle Then

                Position_Legende = New Point(0, Position_Legende.Y + CInt(m_Espacement_Legende + La_Taille_Lib.Height))
            End If
            ' X advances past the entry just placed, whether or not it wrapped.
            Position_Legende = New Point(Position_Legende.X + (DISTANCE_ECHELLE_GAUCHE + 10 + La_Taille_Lib.Height) + La_Taille_Lib.Width, Position_Legende.Y)
        Next
        ' This adds the height of the last measured text: the last curve's title when there are
        ' curves, otherwise the two-line fallback. The Single result is converted to the Integer
        ' return type.
        Return Position_Legende.Y + La_Taille_Lib.Height

    End Function

#End Region


End Class
