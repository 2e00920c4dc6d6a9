' Draws the curves, points, reference lines and marker labels of the SelviLin control onto the
' shared m_Graphics surface. Analog curves are walked point by point and cut into stretches, drawn
' as polylines, stairs or splines. A stretch is cut at invalid points, at jumps in the spacing
' between samples, and at alarm-state changes. Dry-contact curves are drawn on one fixed
' horizontal row, as bands, triangles or thin lines chosen from each pair of consecutive 0/1
' values. Both curve walkers share the visible time window m_X_Min..m_X_Max, the tolerance
' mTolerenceAcquisition (compared in seconds) and the alarm settings mDessinCourbeAlarme and
' mCouleurAlarme.
Imports System
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Collections.Generic

Partial Public Class SelviLin
    Inherits System.Windows.Forms.UserControl
    Implements System.ICloneable


    ''' <summary>
    ''' Traite les points ainsi que les ligne à dessiner puis les dessines
    ''' </summary>
    ''' <param name="c">La courbe à traiter en vue de son affichage</param>
    Private Sub Traiter_Et_Dessiner_Courbe(ByVal c As LGCourbe,
                                           ByVal couleur_courbe As Color, _
                                           ByVal lissage As Boolean, _
                                           ByVal tension_lissage As Single, _
                                           ByVal affichage_points As Boolean, _
                                           ByVal PeriodeAcquisition As TimeSpan, _
                                           Optional ByVal e As EchelleY = Nothing)
        ' Holds the pixel Points of the stretch being collected; each flush converts it to a
        ' Point() array with ToArray(point_a_dessiner.GetType).
        Dim la_liste_points As New ArrayList
        ' Normal pen for the curve; it and the alarm pen below are disposed at the end of the
        ' method, while Dessiner_Point creates its own pens.
        Dim crayon As New Pen(couleur_courbe, 1.5)
        ' Pen used for stretches whose closing point is in alarm, when mDessinCourbeAlarme is set;
        ' its width comes from mTailleCourbeAlarme.
        Dim crayonAlarme As New Pen(mCouleurAlarme, mTailleCourbeAlarme)

        ' Last valid point visited; reset to Nothing after an invalid point, so the next valid
        ' point starts a new stretch with no link backwards.
        Dim point_precedent As LGPoint = Nothing
        Dim point_a_dessiner As Point = New Point
        ' Pixel of the last point added to la_liste_points, used to skip consecutive points that
        ' land on the same pixel.
        Dim point_a_dessiner_precedent As Point = New Point
        Dim difference_entre_points As TimeSpan
        ' Gap between the previous two points, kept so the current gap can be compared with it and
        ' a sudden change in sampling rhythm detected.
        Dim DiffPrecedente As TimeSpan
        Dim DiffPrecAct As TimeSpan
        Dim crayonALutiliser As Pen
        ' Declared outside the loop so that after the loop, or after an Exit For, it still refers
        ' to the last point visited; the final pen choice at the end of the method relies on this.
        Dim p As LGPoint = Nothing
        ' Incremented once for every point processed by the loop; a value above 1 only means at
        ' least two points were handled before the current one.
        Dim compteur_points_vides_consecutifs As Int32 = 0

        'Copie vers un tableau de points continues
        'Créer un tableau de sous courbe la si ya des points vides.
        Dim LesPoints_Clone As List(Of LGPoint) = c.Les_Points_Clone
        ' Collects points that are the very same object as the previous valid point, so they are
        ' neither drawn twice nor kept in the curve.
        Dim LesPointsASupprimer As New List(Of LGPoint)

        ' Points are read in list order; every gap below is computed as current time minus
        ' previous time.
        For Each p In LesPoints_Clone
            ' Reference comparison: a point repeated as the same object right after itself is
            ' treated as a duplicate and goes to the removal list.
            If point_precedent IsNot p Then
                If (point_precedent IsNot Nothing) Then
                    ' Example: previous at 10:00:00 and current at 10:00:10 give a gap of 10 s.
                    difference_entre_points = p.DateHeure.Subtract(point_precedent.DateHeure)
                Else
                    ' With no previous valid point, the gap is taken as exactly one acquisition
                    ' period, so the first point never looks like a jump.
                    difference_entre_points = PeriodeAcquisition
                End If

                ' Only points inside the visible time window are drawn here; points outside it go
                ' to the Else branch, which only handles the edges.
                If p.DateHeure >= m_X_Min And p.DateHeure <= m_X_Max Then
                    'Si le point est valide
                    If p.Point_Ok Then
                        If point_precedent IsNot Nothing Then
                            ' Compares the current gap with the previous one. Example: gaps of 10
                            ' s then 10.4 s with a tolerance of 1 give 0.4 s, within tolerance, so
                            ' the stretch continues.
                            DiffPrecAct = difference_entre_points.Subtract(DiffPrecedente)
                            'Si le point qui précède validé vient d'être invalidé, l'ignorer
                            If DiffPrecAct.TotalSeconds <= mTolerenceAcquisition Then
                                ' A steady rhythm skips the break test below and keeps p in the
                                ' stretch now being collected.
                                GoTo avantPointOk
                            End If
                        End If
                        'Si le point qui précède est invalide et que ça fait plus de 1 point invalide qu'on a rencontré, ALORS
                        'il est temps de dessiner la courbe qui a été recueillie jusqu'à présent.
                        If point_precedent IsNot Nothing AndAlso compteur_points_vides_consecutifs > 1 Then GoTo DessinerCourbe

' Common path for a valid visible point that continues the current stretch.
avantPointOK:
                        'S'il y a un point avant et qu'il est hors de l'axe X
                        If point_precedent IsNot Nothing AndAlso point_precedent.DateHeure < m_X_Min Then
                            DiffPrecAct = p.DateHeure.Subtract(point_precedent.DateHeure)
                            ' Example: period 10 s, previous at m_X_Min - 4 s and current at
                            ' m_X_Min + 6 s give 10 s - 10 s = 0, within tolerance, so the
                            ' previous point is added.
                            DiffPrecAct = DiffPrecAct.Subtract(PeriodeAcquisition)
                            If DiffPrecAct.TotalSeconds <= mTolerenceAcquisition Then
                                'ajouter le lGPoint Précédent à la place du premier LGPoint
                                la_liste_points.Add(LGPoint_En_Point(point_precedent, e))
                            End If
                        End If

                        'Dessiner le point
                        If affichage_points Then
                            ' The point marker takes the alarm colour only when alarm drawing is
                            ' enabled and p itself is in alarm.
                            If p.EnAlarme AndAlso mDessinCourbeAlarme Then
                                Me.Dessiner_Point(p, mCouleurAlarme, e)
                            Else
                                Me.Dessiner_Point(p, couleur_courbe, e)
                            End If
                        End If

                        'Dessiner la couleur courbe si on change de couleur
                        If mDessinCourbeAlarme AndAlso point_precedent IsNot Nothing AndAlso point_precedent.EnAlarme <> p.EnAlarme Then

                            crayonALutiliser = crayon
                            ' The finished stretch ends with the previous point, so its alarm
                            ' state picks the pen.
                            If point_precedent IsNot Nothing AndAlso point_precedent.EnAlarme Then
                                crayonALutiliser = crayonAlarme
                            Else
                                crayonALutiliser = crayon
                            End If

                            If lissage Then
                                Me.Dessiner_Courbe_Curve(crayonALutiliser, la_liste_points.ToArray(point_a_dessiner.GetType), tension_lissage, e)
                            Else
                                Me.Dessiner_Courbe_Lines(crayonALutiliser, la_liste_points.ToArray(point_a_dessiner.GetType), e)
                            End If

                            'réinitialiser la liste de points
                            If la_liste_points.Count > 0 Then la_liste_points.RemoveRange(0, la_liste_points.Count - 1)
                        End If

                        ' Converts p to pixels on scale e, or on the default scale when e is
                        ' Nothing.
                        point_a_dessiner = LGPoint_En_Point(p, e)
                        'Suprression des doublons. Si le LGPoint à dessiner n'a pas déjà été ajouté à la liste, l'ajouter. On ajoute rien sinon
                        If Not (point_a_dessiner.X = point_a_dessiner_precedent.X) Or Not (point_a_dessiner.Y = point_a_dessiner_precedent.Y) Then
                            la_liste_points.Add(point_a_dessiner)
                            point_a_dessiner_precedent = point_a_dessiner
                        End If
                    Else
' Reached either from the Else of p.Point_Ok, when p is invalid, or by the GoTo above, when p is
' valid but the rhythm broke; the test below tells these two cases apart.
DessinerCourbe:
                        'S'il n'y a plus de points, dessiner la courbe tracée jusque là
                        If p.Point_Ok = False Then
                            crayonALutiliser = crayon
                            ' The pen follows the alarm state of the last valid point when alarm
                            ' drawing is on; otherwise the normal pen is always used.
                            If mDessinCourbeAlarme Then

                                If point_precedent IsNot Nothing AndAlso point_precedent.EnAlarme Then
                                    crayonALutiliser = crayonAlarme
                                Else
                                    crayonALutiliser = crayon
                                End If
                            End If

                            If lissage Then
                                Me.Dessiner_Courbe_Curve(crayonALutiliser, la_liste_points.ToArray(point_a_dessiner.GetType), tension_lissage, e)
                            Else
                                Me.Dessiner_Courbe_Lines(crayonALutiliser, la_liste_points.ToArray(point_a_dessiner.GetType), e)
                            End If
                            ' Clear empties the list, unlike the colour-change path above, which
                            ' keeps one point to join the next stretch.
                            la_liste_points.Clear()
                        Else

                            ' Valid point after a rhythm break: the old stretch is drawn and
                            ' emptied, then p starts a new one.
                            crayonALutiliser = crayon
                            If mDessinCourbeAlarme Then
                                If point_precedent IsNot Nothing AndAlso point_precedent.EnAlarme Then
                                    crayonALutiliser = crayonAlarme
                                Else
                                    crayonALutiliser = crayon
                                End If
                            End If

                            If lissage Then
                                Me.Dessiner_Courbe_Curve(crayonALutiliser, la_liste_points.ToArray(point_a_dessiner.GetType), tension_lissage, e)

                            Else : Me.Dessiner_Courbe_Lines(crayonALutiliser, la_liste_points.ToArray(point_a_dessiner.GetType), e)
                            End If
                            la_liste_points.Clear()

                            'S'il y a un point avant et qu'il est hors de l'axe X
                            If point_precedent IsNot Nothing AndAlso point_precedent.DateHeure < m_X_Min Then
                                DiffPrecAct = p.DateHeure.Subtract(point_precedent.DateHeure)
                                DiffPrecAct = DiffPrecAct.Subtract(PeriodeAcquisition)
                                If DiffPrecAct.TotalSeconds <= mTolerenceAcquisition Then
                                    'ajouter le lGPoint Précédent à la place du premier LGPoint
                                    la_liste_points.Add(LGPoint_En_Point(point_precedent, e))
                                End If
                            End If

                            'Dessiner le point
                            If affichage_points Then Me.Dessiner_Point(p, couleur_courbe, e)

                            point_a_dessiner = LGPoint_En_Point(p, e)
                            'Suprression des doublons. Si le LGPoint à dessiner n'a pas déjà été ajouté à la liste, l'ajouter. On ajoute rien sinon
                            If Not (point_a_dessiner.X = point_a_dessiner_precedent.X) Or Not (point_a_dessiner.Y = point_a_dessiner_precedent.Y) Then
                                la_liste_points.Add(point_a_dessiner)
                                point_a_dessiner_precedent = point_a_dessiner
                            End If
                        End If
                    End If
                Else
                    'Pour supporter les zooms petit à petit (résolution modérée), supporter le cas où le point précédent
                    'n'est pas visible et que le point à afficher est visible (entre LE POINT PRECEDENT et HEURE_FIN_AFFICHAGE, le point
                    'considéré ROUGE ou vert ett l'on veut le tracer).
                    'Pour empêcher à ce qu'un dessin non désiré provoque une ligne verticale (Cas où point d'alarme  juste après la fenêtre)
                    'ne pas tracer s'il le point _maximum_ visible est invalide
                    If point_precedent IsNot Nothing Then
                        ' The previous point is visible and p is not, so p is past the right edge:
                        ' it is added so that the line runs out of the view.
                        If point_precedent.DateHeure >= m_X_Min AndAlso point_precedent.DateHeure <= m_X_Max Then
                            DiffPrecAct = p.DateHeure.Subtract(point_precedent.DateHeure)
                            DiffPrecAct = DiffPrecAct.Subtract(PeriodeAcquisition)
                            ' Here the gap minus one period must be at most the tolerance, with no
                            ' absolute value, so a gap shorter than the period also passes.
                            If DiffPrecAct.TotalSeconds <= mTolerenceAcquisition Then

                                'Suprression des doublons. Si le LGPoint à dessiner n'a pas déjà été ajouté à la liste, l'ajouter. On ajoute rien sinon
                                point_a_dessiner = LGPoint_En_Point(p, e)

                                'Indépendemment du cas où il n'y a pas de points après le point visbile (juste plus haut), il faut détecter le cas
                                'où la courbe ne change juste pas de couleur et qu'il faut la dessiner !!!
                                If mDessinCourbeAlarme AndAlso point_precedent IsNot Nothing AndAlso _
                                    point_precedent.EnAlarme <> p.EnAlarme Then

                                    crayonALutiliser = crayon
                                    If point_precedent IsNot Nothing AndAlso point_precedent.EnAlarme Then
                                        crayonALutiliser = crayonAlarme
                                    Else
                                        crayonALutiliser = crayon
                                    End If

                                    If lissage Then
                                        Me.Dessiner_Courbe_Curve(crayonALutiliser, la_liste_points.ToArray(point_a_dessiner.GetType), tension_lissage, e)
                                    Else
                                        Me.Dessiner_Courbe_Lines(crayonALutiliser, la_liste_points.ToArray(point_a_dessiner.GetType), e)
                                    End If
                                    'réinitialiser la liste de points
                                    If la_liste_points.Count > 0 Then la_liste_points.RemoveRange(0, la_liste_points.Count - 1)
                                End If

                                If Not (point_a_dessiner.X = point_a_dessiner_precedent.X) Or Not (point_a_dessiner.Y = point_a_dessiner_precedent.Y) Then
                                    la_liste_points.Add(point_a_dessiner)
                                    point_a_dessiner_precedent = point_a_dessiner
                                End If
                                ' After the curve has left the right edge, no later point is
                                ' visited. Later duplicates are therefore not collected, and p
                                ' stays this point for the final pen choice.
                                Exit For

                            End If
                        End If

                        'Vérifier qu'il n'y pas une ligne verticale à dessiner !! (Cas courbre invisible, nous rentrons en A
                        '*------+a---A---d---+-+-B--C-------+----
                        'Affichage
                        '*------+---------------e-+----C-------+----
                        'Ligne verticale à tracer de e jusqu'à C
                        If point_precedent.DateHeure < m_X_Min AndAlso p.DateHeure > m_X_Max Then
                            DiffPrecAct = p.DateHeure.Subtract(point_precedent.DateHeure)
                            DiffPrecAct = DiffPrecAct.Subtract(PeriodeAcquisition)
                            'on ajoute les deux points, le LGPoint précédent et le LGPoint final
                            If Math.Abs(DiffPrecAct.TotalSeconds) <= mTolerenceAcquisition Then
                                la_liste_points.Add(LGPoint_En_Point(point_precedent, e))
                                la_liste_points.Add(LGPoint_En_Point(p, e))
                            End If
                        End If
                    End If
                End If

                ' Only valid points become the reference for the next gap; an invalid one breaks
                ' the chain.
                If p.Point_Ok Then
                    point_precedent = p
                Else
                    point_precedent = Nothing
                End If

                ' Stored so the next iteration can compare its gap with this one at the rhythm
                ' check.
                DiffPrecedente = difference_entre_points
                compteur_points_vides_consecutifs += 1
            Else
                'Stocker puis supprimer le point
                LesPointsASupprimer.Add(p)
            End If
        Next

        compteur_points_vides_consecutifs = 0
        ' Removes the duplicate objects collected during the loop from the curve itself, once
        ' enumeration is over.
        If LesPointsASupprimer.Count > 0 Then c.SupprimerLGPoint(LesPointsASupprimer)
        ' Adds only the points of the last stretch, still in the list; stretches flushed earlier
        ' are not counted here.
        m_Nombre_Points_Courbes_Affiches += la_liste_points.Count

        crayonALutiliser = crayon
        ' The final stretch ends with p, the last point visited, so p's alarm state picks the pen.
        If mDessinCourbeAlarme AndAlso p IsNot Nothing AndAlso p.EnAlarme Then crayonALutiliser = crayonAlarme

        ' Last stretch: whatever remains in the list after the loop is drawn here; an empty list
        ' draws nothing.
        If lissage Then
            If la_liste_points.Count > 0 Then
                Me.Dessiner_Courbe_Curve(crayonALutiliser, la_liste_points.ToArray(point_a_dessiner.GetType), tension_lissage, e)
            End If
        Else

            'Lors d'un zoom OUT grandiose de l'ordre de 1 Jour, les proportions sont tellement réduites que le DrawLine provoque une erreur 
            'sur DOT7. Eviter de ralentir le système dans ce cas pour logger l'erreur.
            If la_liste_points.Count > 0 Then
                ' A failure of DrawLines at extreme zoom-out is caught and a resource message is
                ' written to the console, so painting goes on.
                Try
                    Me.Dessiner_Courbe_Lines(crayonALutiliser, la_liste_points.ToArray(point_a_dessiner.GetType), e)
                Catch ex As Exception
                    Console.WriteLine(My.Resources.ERREUR_DRAWLINE_FONCTION_DESSINER_COURBE)
                End Try


            End If
        End If
        ' The two pens created at the top are disposed here; calls to Dessiner_Point inside the
        ' loop used their own pens.
        crayon.Dispose()
        crayonAlarme.Dispose()
    End Sub

    ''' <summary>
    ''' Dessine la courbe
    ''' </summary>
    ''' <param name="crayon">Le crayon servant à tracer la courbe</param>
    ''' <param name="les_points">Tableau de points servant à tracer la courbe</param>
    Private Sub Dessiner_Courbe_Lines(ByVal crayon As Pen, ByVal les_points As Point(), Optional ByVal e As EchelleY = Nothing)

        ' Two or more points make a polyline; a single point becomes a small circle; an empty
        ' array draws nothing.
        If les_points.Length > 1 Then
            ' In stair mode the array is widened by Points_En_Escalier before drawing, so the
            ' vertical steps are real line segments.
            If m_Dessin_En_Escalier Then les_points = Points_En_Escalier(les_points)
            m_Graphics.DrawLines(crayon, les_points)
        ElseIf les_points.Length = 1 Then
            ' The pixel is turned back into an LGPoint on scale e, because Dessiner_Point takes an
            ' LGPoint and converts it to pixels again.
            Me.Dessiner_Point(Me.Point_En_LGPoint(les_points(0), e), crayon.Color, e)
        End If
    End Sub

    ''' <summary>Vrai pendant le dessin d'une courbe en_escalier.</summary>
    Private m_Dessin_En_Escalier As Boolean = False

    ''' <summary>
    ''' Met les points en escalier : chaque valeur tient jusqu'à l'heure du point suivant, où la
    ''' courbe monte ou descend verticalement.
    ''' </summary>
    Private Function Points_En_Escalier(ByVal les_points As Point()) As Point()
        ' For n input points the result holds 2n - 1 points: every point after the first is
        ' preceded by a corner at its own X and the previous Y.
        Dim marches As New List(Of Point)
        For i As Integer = 0 To les_points.Length - 1
            ' Example: (0,10),(5,20),(9,15) gives (0,10),(5,10),(5,20),(9,20),(9,15): horizontal
            ' run, then a vertical jump at each new sample.
            If i > 0 Then marches.Add(New Point(les_points(i).X, les_points(i - 1).Y))
            marches.Add(les_points(i))
        Next
        Return marches.ToArray()
    End Function

    ''' <summary>
    ''' Smoothed counterpart of Dessiner_Courbe_Lines: a cardinal spline through the points with the
    ''' given tension, or a circle for a single point.
    ''' </summary>
    Private Sub Dessiner_Courbe_Curve(ByVal crayon As Pen, ByVal les_points As Point(), ByVal tension As Single, Optional ByVal e As EchelleY = Nothing)

        If les_points.Length > 0 Then
            If les_points.Length > 1 Then
                ' Exceptions from DrawCurve are written to the console, so one bad stretch does
                ' not stop painting.
                Try
                    m_Graphics.DrawCurve(crayon, les_points, tension)
                Catch ex As Exception
                    Console.WriteLine(ex)
                End Try
            Else
                Me.Dessiner_Point(Me.Point_En_LGPoint(les_points(0), e), crayon.Color, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a binary contact curve on a fixed row. Each pair of consecutive valid points joined
    ''' within tolerance gets a shape chosen by their 0/1 values: band, opening triangle, closing
    ''' triangle or thin line.
    ''' </summary>
    Private Sub Traiter_Et_Dessiner_Courbe_Contact_Sec(ByVal c As LGCourbe, ByVal couleur_courbe As Color, ByVal pourcentage_placement As Int32, ByVal PeriodeAcquisition As TimeSpan)
        ' Row in pixels: top offset plus a percentage of the Y axis length. Example:
        ' DISTANCE_ECHELLE_HAUT 20, axis 400 and 25 % give 20 + 100 = 120. The "/" operator yields
        ' a Double, so the percentage is not truncated before the multiplication.
        Dim ligne_contact_sec As Int32 = DISTANCE_ECHELLE_HAUT + (m_Longueur_Axe_Y * (pourcentage_placement / 100))
        ligne_contact_sec = Math.Round(ligne_contact_sec)
        Dim crayon As New Pen(couleur_courbe, 1)
        Dim crayonAlarme As New Pen(mCouleurAlarme, mTailleCourbeAlarme)

        Dim point_precedent As LGPoint = Nothing
        crayon.StartCap = LineCap.Flat
        ' Flat start and no anchor at the end keep the thin closed-contact segments from
        ' overhanging their end points.
        crayon.EndCap = LineCap.NoAnchor

        Dim point_a_dessiner As Point
        Dim pointPrecPoint As Point
        Dim difference_entre_points As TimeSpan
        Dim Les_Points As List(Of LGPoint)

        ' Couleur identique, mais dégradée (Transparente)
        With crayon
            ' Same colour at alpha 128, so the contact shapes are half transparent; the alarm pen
            ' keeps its full opacity.
            .Color = Color.FromArgb(128, crayon.Color.R, crayon.Color.G, crayon.Color.B)
        End With
        ' Points are visited in list order, and nothing is removed from the curve here.
        Les_Points = c.Les_Points_Clone

        For Each p As LGPoint In Les_Points
            If point_precedent IsNot Nothing Then
                ' As in the analog walker, no previous valid point means the gap is taken as
                ' exactly one period.
                difference_entre_points = p.DateHeure.Subtract(point_precedent.DateHeure)
            Else
                difference_entre_points = PeriodeAcquisition
            End If

            If p.DateHeure >= m_X_Min And p.DateHeure <= m_X_Max Then
                'Si le point considéré est visible, que sa valeur est définie et que le point précédent existe
                If point_precedent IsNot Nothing AndAlso p.Point_Ok Then
                    If point_precedent IsNot Nothing Then
                        ' Gap minus period. Example: period 5 s, gap 5.3 s and tolerance 1 give
                        ' 0.3 s, so the segment is drawn; a 20 s gap gives 15 s and nothing is
                        ' drawn.
                        difference_entre_points = difference_entre_points.Subtract(PeriodeAcquisition)
                        If difference_entre_points.TotalSeconds <= mTolerenceAcquisition Then GoTo dessinerFermeture
                    End If

                    ' Gap too large: no segment, only the update of the previous point and its
                    ' pixel.
                    If point_precedent IsNot Nothing Then GoTo pointSuivant
dessinerFermeture:
                    ' point_a_dessiner still holds the pixel of the previous point, set at
                    ' pointSuivant; it becomes the segment start before being replaced by p's
                    ' pixel.
                    pointPrecPoint = point_a_dessiner
                    point_a_dessiner = New Point(DateHeure_En_Pixel(p.DateHeure), ligne_contact_sec)

                    ' Shape by (previous, current) value: 0→0 band, 1→0 opening triangle, 0→1
                    ' closing triangle, 1→1 thin line; values other than 0 and 1 draw nothing.
                    If p.Valeur = 0 Then
                        ' The alarm pen follows the state of the current point p, the end of the
                        ' segment.
                        If mDessinCourbeAlarme AndAlso p.EnAlarme Then
                            If point_precedent.Valeur = 0 Then
                                Me.Dessiner_Courbe_Ouvert_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                            ElseIf point_precedent.Valeur = 1 Then
                                Me.Dessiner_Courbe_En_Ouverture_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                            End If
                        Else
                            If point_precedent.Valeur = 0 Then
                                Me.Dessiner_Courbe_Ouvert_Contact_Sec(crayon, pointPrecPoint, point_a_dessiner)
                            ElseIf point_precedent.Valeur = 1 Then
                                Me.Dessiner_Courbe_En_Ouverture_Contact_Sec(crayon, pointPrecPoint, point_a_dessiner)
                            End If
                        End If

                    ElseIf p.Valeur = 1 Then
                        If mDessinCourbeAlarme AndAlso p.EnAlarme Then
                            If point_precedent.Valeur = 0 Then
                                Me.Dessiner_Courbe_En_Fermeture_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                            ElseIf point_precedent.Valeur = 1 Then
                                Me.Dessiner_Courbe_Ferme_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                            End If
                        Else
                            If point_precedent.Valeur = 0 Then
                                Me.Dessiner_Courbe_En_Fermeture_Contact_Sec(crayon, pointPrecPoint, point_a_dessiner)
                            ElseIf point_precedent.Valeur = 1 Then
                                Me.Dessiner_Courbe_Ferme_Contact_Sec(crayon, pointPrecPoint, point_a_dessiner)
                            End If
                        End If
                    End If

                    ' The marker pixel is turned into an LGPoint with no Y scale and back again by
                    ' Dessiner_Point.
                    If Me.Affichage_Points Then
                        If p.EnAlarme AndAlso mDessinCourbeAlarme Then
                            Me.Dessiner_Point(Me.Point_En_LGPoint(point_a_dessiner, Nothing), mCouleurAlarme)
                        Else
                            Me.Dessiner_Point(Me.Point_En_LGPoint(point_a_dessiner, Nothing), couleur_courbe)
                        End If
                    End If
                End If
            ElseIf point_precedent IsNot Nothing Then
                If point_precedent.DateHeure >= m_X_Min And point_precedent.DateHeure <= m_X_Max Then
                    ' An invalid point just past the right edge ends the walk with no closing
                    ' segment.
                    If p.Point_Ok = False Then Exit For
                    difference_entre_points = p.DateHeure.Subtract(point_precedent.DateHeure)
                    difference_entre_points = difference_entre_points.Subtract(PeriodeAcquisition)
                    ' With Math.Abs, gaps slightly shorter or longer than the period within
                    ' tolerance both give the final segment to p beyond the right edge.
                    If Math.Abs(difference_entre_points.TotalSeconds) <= mTolerenceAcquisition Then
                        pointPrecPoint = point_a_dessiner
                        point_a_dessiner = New Point(DateHeure_En_Pixel(p.DateHeure), ligne_contact_sec)
                        If p.Valeur = 0 Then
                            If mDessinCourbeAlarme AndAlso p.EnAlarme = True Then
                                If point_precedent.Valeur = 0 Then
                                    Me.Dessiner_Courbe_Ouvert_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                                ElseIf point_precedent.Valeur = 1 Then
                                    Me.Dessiner_Courbe_En_Ouverture_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                                End If
                            Else
                                If point_precedent.Valeur = 0 Then
                                    Me.Dessiner_Courbe_Ouvert_Contact_Sec(crayon, pointPrecPoint, point_a_dessiner)
                                ElseIf point_precedent.Valeur = 1 Then
                                    Me.Dessiner_Courbe_En_Ouverture_Contact_Sec(crayon, pointPrecPoint, point_a_dessiner)
                                End If
                            End If

                        ElseIf p.Valeur = 1 Then

                            If mDessinCourbeAlarme AndAlso p.EnAlarme Then
                                If point_precedent.Valeur = 0 Then
                                    Me.Dessiner_Courbe_En_Fermeture_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                                ElseIf point_precedent.Valeur = 1 Then
                                    Me.Dessiner_Courbe_Ferme_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                                End If
                            Else
                                If point_precedent.Valeur = 0 Then
                                    Me.Dessiner_Courbe_En_Fermeture_Contact_Sec(crayon, pointPrecPoint, point_a_dessiner)
                                ElseIf point_precedent.Valeur = 1 Then
                                    Me.Dessiner_Courbe_Ferme_Contact_Sec(crayon, pointPrecPoint, point_a_dessiner)
                                End If
                            End If
                        End If
                        If Affichage_Points Then
                            If mDessinCourbeAlarme AndAlso p.EnAlarme = True Then
                                Me.Dessiner_Point(Me.Point_En_LGPoint(point_a_dessiner, Nothing), mCouleurAlarme)
                            Else
                                Me.Dessiner_Point(Me.Point_En_LGPoint(point_a_dessiner, Nothing), couleur_courbe)
                            End If
                        End If
                    End If
                    ' Once the previous point was the last visible one, the walk stops, whether or
                    ' not the final segment was drawn.
                    Exit For
                End If

                'Si le point considéré n'est pas visible, que son point précédent n'est pas visible et que le point actuel est hors de l'écran (une ligne verticale 
                'jusqu'à hors de l'écran doit être dessinée) (courbe invisible !!)
                If point_precedent.DateHeure < m_X_Min And p.DateHeure > m_X_Max Then
                    difference_entre_points = p.DateHeure.Subtract(point_precedent.DateHeure)
                    difference_entre_points = difference_entre_points.Subtract(PeriodeAcquisition)
                    If Math.Abs(difference_entre_points.TotalSeconds) <= mTolerenceAcquisition Then

                        If p.Point_Ok = False Then Exit For
                        ' The start is the pixel of the previous point, left of the axis; drawing
                        ' is not clipped here, so the shape just runs across the view.
                        pointPrecPoint = point_a_dessiner
                        point_a_dessiner = New Point(DateHeure_En_Pixel(p.DateHeure), ligne_contact_sec)
                        If p.Point_Ok = False Then Exit For
                        If p.Valeur = 0 Then
                            If mDessinCourbeAlarme AndAlso p.EnAlarme Then
                                If point_precedent.Valeur = 0 Then
                                    Me.Dessiner_Courbe_Ouvert_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                                ElseIf point_precedent.Valeur = 1 Then
                                    Me.Dessiner_Courbe_En_Ouverture_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                                End If
                            ElseIf mDessinCourbeAlarme AndAlso p.EnAlarme Then
                                If point_precedent.Valeur = 0 Then
                                    Me.Dessiner_Courbe_Ouvert_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                                ElseIf point_precedent.Valeur = 1 Then
                                    Me.Dessiner_Courbe_En_Ouverture_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                                End If
                            Else
                                If point_precedent.Valeur = 0 Then
                                    Me.Dessiner_Courbe_Ouvert_Contact_Sec(crayon, pointPrecPoint, point_a_dessiner)
                                ElseIf point_precedent.Valeur = 1 Then
                                    Me.Dessiner_Courbe_En_Ouverture_Contact_Sec(crayon, pointPrecPoint, point_a_dessiner)
                                End If
                            End If
                        ElseIf p.Valeur = 1 Then
                            If mDessinCourbeAlarme AndAlso p.EnAlarme Then
                                If point_precedent.Valeur = 0 Then
                                    Me.Dessiner_Courbe_En_Fermeture_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                                ElseIf point_precedent.Valeur = 1 Then
                                    Me.Dessiner_Courbe_Ferme_Contact_Sec(crayonAlarme, pointPrecPoint, point_a_dessiner)
                                End If
                            Else
                                If point_precedent.Valeur = 0 Then
                                    Me.Dessiner_Courbe_En_Fermeture_Contact_Sec(crayon, pointPrecPoint, point_a_dessiner)
                                ElseIf point_precedent.Valeur = 1 Then
                                    Me.Dessiner_Courbe_Ferme_Contact_Sec(crayon, pointPrecPoint, point_a_dessiner)
                                End If
                            End If
                        End If

                        If Me.Affichage_Points Then
                            If mDessinCourbeAlarme AndAlso p.EnAlarme Then
                                Me.Dessiner_Point(Me.Point_En_LGPoint(point_a_dessiner, Nothing), mCouleurAlarme)
                            Else
                                Me.Dessiner_Point(Me.Point_En_LGPoint(point_a_dessiner, Nothing), couleur_courbe)
                            End If
                        End If
                        Exit For
                    End If
                End If
            End If

pointSuivant:
            ' Records the pixel of each valid point on the contact row, so the next segment can
            ' start from it; an invalid point clears the link.
            If p.Point_Ok Then
                point_precedent = p
                point_a_dessiner = New Point(DateHeure_En_Pixel(p.DateHeure), ligne_contact_sec)
            Else
                point_precedent = Nothing
            End If
        Next
        crayon.Dispose()
        crayonAlarme.Dispose()
    End Sub

    ''' <summary>
    ''' Closed contact (1→1): a plain line between the two pixels on the row.
    ''' </summary>
    Private Sub Dessiner_Courbe_Ferme_Contact_Sec(ByVal crayon As Pen, ByVal p1 As Point, ByVal p2 As Point)
        m_Graphics.DrawLine(crayon, p1, p2)
    End Sub
    ''' <summary>
    ''' Contact opening (1→0): a filled triangle with its tip at p1, widening to a vertical bar at
    ''' p2.
    ''' </summary>
    Private Sub Dessiner_Courbe_En_Ouverture_Contact_Sec(ByVal crayon As Pen, ByVal p1 As Point, ByVal p2 As Point)
        Dim p2_haut As New Point
        Dim p2_bas As New Point
        Dim valeur_moitier_trait As Int32
        Dim points(2) As Point

        p2_haut.X = p2.X
        p2_bas.X = p2.X

        ' Half height of the band: 2.5 % of the Y axis length. Example: axis 400 gives 10, so the
        ' bar runs from p2.Y - 10 to p2.Y + 10.
        valeur_moitier_trait = Math.Round(m_Longueur_Axe_Y * (2.5 / 100))
        p2_haut.Y = p2.Y - valeur_moitier_trait
        p2_bas.Y = p2.Y + valeur_moitier_trait

        points(0) = p1
        points(1) = p2_haut
        points(2) = p2_bas
        ' Using disposes the brush obtained from the pen once the polygon is filled.
        Using pinceau As Brush = crayon.Brush
            m_Graphics.FillPolygon(pinceau, points)
        End Using
    End Sub
    ''' <summary>
    ''' Open contact (0→0): a filled band from p1.X to p2.X, centred on p1.Y, whose total height is
    ''' twice the 2.5 % half height.
    ''' </summary>
    Private Sub Dessiner_Courbe_Ouvert_Contact_Sec(ByVal crayon As Pen, ByVal p1 As Point, ByVal p2 As Point)
        Dim largeur As Int32 = p2.X - p1.X
        Dim hauteur As Int32
        Dim y As Int32
        hauteur = Math.Round(m_Longueur_Axe_Y * (2.5 / 100))
        y = p1.Y - hauteur
        ' y was moved up by one half height; doubling the height centres the band on the row, for
        ' example 20 px tall for a 400 px axis.
        hauteur = hauteur * 2
        Using pinceau As Brush = crayon.Brush
            m_Graphics.FillRectangle(pinceau, p1.X, y, largeur, hauteur)
        End Using
    End Sub
    ''' <summary>
    ''' Contact closing (0→1): mirror of the opening shape, with the bar at p1 and the triangle
    ''' narrowing to its tip at p2.
    ''' </summary>
    Private Sub Dessiner_Courbe_En_Fermeture_Contact_Sec(ByVal crayon As Pen, ByVal p1 As Point, ByVal p2 As Point)
        Dim p1_haut As New Point
        Dim p1_bas As New Point
        Dim valeur_moitier_trait As Int32
        Dim points(2) As Point

        p1_haut.X = p1.X
        p1_bas.X = p1.X

        valeur_moitier_trait = Math.Round(m_Longueur_Axe_Y * (2.5 / 100))
        p1_haut.Y = p1.Y - valeur_moitier_trait
        p1_bas.Y = p1.Y + valeur_moitier_trait

        points(0) = p2
        points(1) = p1_haut
        points(2) = p1_bas
        Using pinceau As Brush = crayon.Brush
            m_Graphics.FillPolygon(pinceau, points)
        End Using
    End Sub

    ''' <summary>
    ''' Dessine un point sur le graphe
    ''' </summary>
    ''' <param name="p">Le point à dessiner</param>
    ''' <param name="couleur_point">La couleur dans laquelle dessiner le point</param>
    Private Sub Dessiner_Point(ByVal p As LGPoint, ByVal couleur_point As Color, Optional ByVal e As EchelleY = Nothing)
        ' Every point gets its own 1.5 px pen, disposed after drawing.
        Dim crayon As New Pen(couleur_point, 1.5)
        Dim p_to_draw As Point = Me.LGPoint_En_Point(p, e)
        ' A 4 × 4 circle whose box starts 2 px up and left of the pixel, so the circle is centred
        ' on the point.
        m_Graphics.DrawEllipse(crayon, p_to_draw.X - 2, p_to_draw.Y - 2, 4, 4)
        crayon.Dispose()
    End Sub

    ''' <summary>
    ''' Places the circle on a contact row computed like the row in
    ''' Traiter_Et_Dessiner_Courbe_Contact_Sec, from a percentage of the Y axis length.
    ''' </summary>
    Private Sub Dessiner_Point_Contact_Sec(ByVal p As LGPoint, ByVal couleur_point As Color, ByVal pourcentage_point As Int32)
        Dim crayon As New Pen(couleur_point, 1.5)
        Dim p_to_draw As New PointF

        ' Any drawing or conversion error is ignored, and the pen is still disposed afterwards.
        Try
            p_to_draw.X = DateHeure_En_Pixel(p.DateHeure)
            p_to_draw.Y = DISTANCE_ECHELLE_HAUT + (m_Longueur_Axe_Y * (pourcentage_point / 100))
            m_Graphics.DrawEllipse(crayon, p_to_draw.X - 2, p_to_draw.Y - 2, 4, 4)
        Catch ex As Exception

        End Try
        crayon.Dispose()
    End Sub

    ''' <summary>
    ''' Draws every line flagged DoitDessiner, then its intersection lines; intersection lines of a
    ''' line that is not drawn are skipped too.
    ''' </summary>
    Private Sub Dessiner_Les_Lignes_Lignes()
        For Each ligne As LGLigne In m_Les_Lignes
            If ligne.DoitDessiner Then
                Me.Dessiner_Ligne(ligne)
                For Each l As LGLigne In ligne.GetLesLGLignesIntersection
                    Me.Dessiner_Ligne(l)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Label pass over the same lines and intersection lines, filtered the same way as the line
    ''' pass above.
    ''' </summary>
    Private Sub Dessiner_Les_Libelles_Lignes()
        For Each ligne As LGLigne In m_Les_Lignes
            If ligne.DoitDessiner Then
                Me.Dessiner_Libelle_Ligne(ligne)
                For Each l As LGLigne In ligne.GetLesLGLignesIntersection
                    Me.Dessiner_Libelle_Ligne(l)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Background pass for the markers; together with the line and label passes below, it walks
    ''' m_Les_Marqueurs once per layer, filtered by DoitDessiner.
    ''' </summary>
    Private Sub Dessiner_Les_Fonds_Marqueurs()
        For Each m As s_Marqueur In m_Les_Marqueurs
            If m.Marqueur.DoitDessiner Then Me.Dessiner_Fond_Marqueur(m.Marqueur)
        Next
    End Sub

    Private Sub Dessiner_Les_Lignes_Marqueurs()
        For Each m As s_Marqueur In m_Les_Marqueurs
            If m.Marqueur.DoitDessiner Then Me.Dessiner_Ligne_Marqueur(m.Marqueur)
        Next
    End Sub

    Private Sub Dessiner_Les_Libelles_Marqueurs()
        For Each m As s_Marqueur In m_Les_Marqueurs
            If m.Marqueur.DoitDessiner Then Me.Dessiner_Libelle_Marqueur(m.Marqueur)
        Next
    End Sub

    ''' <summary>
    ''' Dessine le libéllé du marqueur et la ligne, elle même représentative du marqueur
    ''' </summary>
    ''' <param name="m">Le marqueur à dessiner</param>
    Private Sub Dessiner_Libelle_Marqueur(ByVal m As LGMarqueur)
        ' Nothing is drawn unless the marker asks for its text frame.
        If m.Afficher_Cadre_Texte Then
            Dim crayon As New Pen(m.Couleur, 1)
            ' One pen is reused throughout the method; its colour is switched before each fill or
            ' outline.
            Dim texte As String

            Select Case m.Orientation
                Case LGLigne.e_Orientation.Horizontale
                    crayon.DashStyle = Drawing2D.DashStyle.Solid
                    crayon.Color = m.Couleur_Fond
                    ' texte starts empty and is passed to Calculer_Rectangle_Libelle_Marqueur,
                    ' which also returns the frame, before DrawString draws it.
                    texte = ""
                    Dim rectangle As Rectangle = Me.Calculer_Rectangle_Libelle_Marqueur(m, texte)
                    ' Frame order: background fill, black outline, then the text inset by
                    ' m_Espacement_Commentaire_Texte_Bordure from the top-left corner.
                    m_Graphics.FillRectangle(crayon.Brush, rectangle)
                    crayon.Color = Color.Black
                    m_Graphics.DrawRectangle(crayon, rectangle)
                    crayon.Color = m.Couleur_Texte
                    m_Graphics.DrawString(texte, m_Police_Commentaire, crayon.Brush, rectangle.X + m_Espacement_Commentaire_Texte_Bordure, rectangle.Y + m_Espacement_Commentaire_Texte_Bordure)
                    ' Horizontal marker: two small arrows at mid-height of the frame, one pointing
                    ' left from its left side and one pointing right from its right side.
                    If m.Afficher_Ligne Then
                        Dim p1, p2, p3 As PointF
                        p1 = New PointF
                        p2 = New PointF
                        p3 = New PointF
                        p1.X = rectangle.X
                        ' Each arrow has a 6 px base (3 px above and 3 px below the middle) and a
                        ' tip 6 px out from the frame.
                        p1.Y = rectangle.Y + (rectangle.Height / 2) - 3
                        p2.X = rectangle.X - 6
                        p2.Y = rectangle.Y + (rectangle.Height / 2)
                        p3.X = rectangle.X
                        p3.Y = rectangle.Y + (rectangle.Height / 2) + 3
                        Dim points(2) As PointF
                        points(0) = p1
                        points(1) = p2
                        points(2) = p3
                        crayon.Color = m.Couleur
                        ' Each arrow is filled in the marker colour, then outlined in black.
                        m_Graphics.FillPolygon(crayon.Brush, points)
                        crayon.Color = Color.Black
                        m_Graphics.DrawPolygon(crayon, points)

                        p1 = New PointF
                        p2 = New PointF
                        p3 = New PointF
                        p1.X = rectangle.X + rectangle.Width
                        p1.Y = rectangle.Y + (rectangle.Height / 2) - 3
                        p2.X = rectangle.X + rectangle.Width + 6
                        p2.Y = rectangle.Y + (rectangle.Height / 2)
                        p3.X = rectangle.X + rectangle.Width
                        p3.Y = rectangle.Y + (rectangle.Height / 2) + 3
                        ' ReDim builds a fresh three-point array for the second arrow.
                        ReDim points(2)
                        points(0) = p1
                        points(1) = p2
                        points(2) = p3
                        crayon.Color = m.Couleur
                        m_Graphics.FillPolygon(crayon.Brush, points)
                        crayon.Color = Color.Black
                        m_Graphics.DrawPolygon(crayon, points)
                    End If

                ' Vertical marker: same frame, but the arrows sit at mid-width, one pointing up
                ' from the top edge and one pointing down from the bottom edge.
                Case LGLigne.e_Orientation.Verticale
                    crayon.DashStyle = Drawing2D.DashStyle.Solid
                    crayon.Color = m.Couleur_Fond
                    texte = ""
                    Dim rectangle As Rectangle = Me.Calculer_Rectangle_Libelle_Marqueur(m, texte)
                    m_Graphics.FillRectangle(crayon.Brush, rectangle)
                    crayon.Color = Color.Black
                    m_Graphics.DrawRectangle(crayon, rectangle)
                    crayon.Color = m.Couleur_Texte
                    m_Graphics.DrawString(texte, m_Police_Commentaire, crayon.Brush, rectangle.X + m_Espacement_Commentaire_Texte_Bordure, rectangle.Y + m_Espacement_Commentaire_Texte_Bordure)
                    If m.Afficher_Ligne Then
                        Dim p1, p2, p3 As PointF
                        p1 = New PointF
                        p2 = New PointF
                        p3 = New PointF
                        ' Base 6 px wide, centred on the middle of the frame; the tip is 6 px
                        ' above the frame.
                        p1.X = rectangle.X + (rectangle.Width / 2) - 3
                        p1.Y = rectangle.Y
                        p2.X = rectangle.X + (rectangle.Width / 2)
                        p2.Y = rectangle.Y - 6
                        p3.X = rectangle.X + (rectangle.Width / 2) + 3
                        p3.Y = rectangle.Y
                        Dim points(2) As PointF
                        points(0) = p1
                        points(1) = p2
                        points(2) = p3
                        crayon.Color = m.Couleur
                        m_Graphics.FillPolygon(crayon.Brush, points)
                        crayon.Color = Color.Black
                        m_Graphics.DrawPolygon(crayon, points)

                        p1 = New PointF
                        p2 = New PointF
                        p3 = New PointF
                        ' Second arrow: its base is on the bottom edge and its tip is 6 px below
                        ' it.
                        p1.X = rectangle.X + (rectangle.Width / 2) - 3
                        p1.Y = rectangle.Y + rectangle.Height
                        p2.X = rectangle.X + (rectangle.Width / 2)
                        p2.Y = rectangle.Y + rectangle.Height + 6
                        p3.X = rectangle.X + (rectangle.Width / 2) + 3
                        p3.Y = rectangle.Y + rectangle.Height
                        ReDim points(2)
                        points(0) = p1
                        points(1) = p2
                        points(2) = p3
                        crayon.Color = m.Couleur
                        m_Graphics.FillPolygon(crayon.Brush, points)
                        crayon.Color = Color.Black
                        m_Graphics.DrawPolygon(crayon, points)
                    End If
            End Select
        End If
    End Sub

End Class
