' Converts between chart data and pixel positions for the SelviLin control, and draws the curve
' legend below the plot area through m_Graphics. Values map to Y through the control's own Y
' bounds or an optional EchelleY. Times map to X by stretching the m_X_Min to m_X_Max span across
' the width between the left and right margins. Each Pixel_ function inverts its _En_Pixel
' partner, and LGPoint_En_Point and Point_En_LGPoint combine them for whole points. The rounding
' functions snap values and times down to grid steps derived from the axis length and
' m_precision_pas_automatique_lignes. The two Verifier_ functions find a curve's point for a given
' time, and the remaining helpers format dry-contact states and durations.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Drawing.Printing
Partial Public Class SelviLin
    Inherits System.Windows.Forms.UserControl
    Implements ICloneable

#Region "Variables"


#End Region


#Region "Procédures"

    ''' <summary>
    ''' Dessiner les légendes associées aux courbes
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Dessiner_Legendes()
        ' One black pen draws the square borders and its brush draws all text; c_black_fill has
        ' its colour changed per curve so its brush fills each square.
        Dim c_black As New Pen(Color.Black)
        Dim c_black_fill As New Pen(Color.Black)
        Dim c_black_brush As Brush = c_black.Brush
        Dim SF As SizeF
        Dim rang_actuel As Integer
        Dim point_en_cours As Point
        Dim i_point As Integer
        Dim s As String

        i_point = 0
        ' Int32.MinValue differs from any ordinary NumPoste, so with headings enabled the first
        ' curve always opens a group with a heading.
        rang_actuel = Int32.MinValue
        ' Measuring two lines gives the height of a two-line label, and the legend starts that far
        ' below the bottom of the plot area (control height minus DISTANCE_ECHELLE_BAS).
        SF = Me.m_Graphics.MeasureString("0" & vbCrLf & "0", Me.m_Police_Legende)
        point_en_cours = New Point(0, Math.Round(Me.m_Hauteur_Controle - Me.DISTANCE_ECHELLE_BAS + SF.Height, 0))

        ' Without room headings, one extra row of spacing takes the place of the downward shift
        ' the first heading would have caused.
        If Not Me.mAfficherSalleLegende Then
            point_en_cours = New Point(0, Math.Round(point_en_cours.Y + Me.m_Espacement_Legende + SF.Height, 0))
        End If

        For Each Courbe In Me.m_Les_Courbes

            ' Curves are grouped by NumPoste in list order, and a heading is written only when
            ' NumPoste changes from the previous curve. Curves of one post must therefore be
            ' adjacent to share a heading.
            If rang_actuel <> Courbe.NumPoste AndAlso Me.mAfficherSalleLegende Then
                s = Courbe.Titre_Salle
                ' The number in brackets is added when mAfficherNumeroSalleLegende is False and
                ' NumPoste is 0 or more.
                If Not Me.mAfficherNumeroSalleLegende AndAlso Courbe.NumPoste > -1 Then
                    s += " (" & Courbe.NumPoste.ToString & ")"
                End If
                SF = Me.m_Graphics.MeasureString(s, Me.m_Police_Legende_Poste)
                ' The heading is drawn after moving down one spacing plus its height, and Y then
                ' moves down the same again so the entries start below it. i_point restarts so the
                ' group's first entry is never wrapped.
                point_en_cours = New Point(0, Math.Round(point_en_cours.Y + Me.m_Espacement_Legende + SF.Height, 0))
                Me.m_Graphics.DrawString(s, Me.m_Police_Legende_Poste, c_black_brush, Me.DISTANCE_ECHELLE_GAUCHE, point_en_cours.Y)
                point_en_cours = New Point(0, point_en_cours.Y + CInt(Math.Round(Me.m_Espacement_Legende + SF.Height, 0)))
                rang_actuel = Courbe.NumPoste
                i_point = 0
            End If
            i_point += 1

            ' Texte de la légende
            s = ""
            ' This optional first line lists every post of the curve from mLesPostes, joined by
            ' commas, each with its key in brackets under the same condition as the heading.
            If Me.mAfficherSallesACoteDesCapteurs Then
                For Each P As KeyValuePair(Of Integer, String) In Courbe.mLesPostes
                    If s <> "" Then
                        s += ", "
                    End If
                    Dim s_temp As String = P.Value
                    If Not Me.mAfficherNumeroSalleLegende AndAlso Courbe.NumPoste > -1 Then
                        s_temp += " (" & P.Key.ToString & ")"
                    End If
                    s += s_temp
                Next
                If s <> "" Then
                    s += vbCrLf
                End If
            End If
            s += Courbe.Titre
            SF = Me.m_Graphics.MeasureString(s, Me.m_Police_Legende)

            ' Wrap to a new row when this entry (square, gaps and text) would pass the control's
            ' right edge. The first entry after a heading or at the start stays on its row even if
            ' it is too wide. The row height comes from the current text, which is two lines high
            ' when the post list is shown.
            If i_point > 1 AndAlso point_en_cours.X + (Me.DISTANCE_ECHELLE_GAUCHE + 10 + SF.Height) + SF.Width > Me.m_Largeur_Controle Then
                point_en_cours = New Point(0, point_en_cours.Y + CInt(Math.Round(Me.m_Espacement_Legende + SF.Height, 0)))
            End If

            ' Only the colour of the fill pen changes per curve; its brush is taken fresh inside
            ' the Using block and disposed after filling.
            c_black_fill.Color = Courbe.Couleur

            ' Rectangle de couleur de la courbe associée à la légende
            Using b_fill As Brush = c_black_fill.Brush
                ' The colour square is SF.Height on each side, so it scales with the text height,
                ' and it sits 10 px right of the left margin within the entry.
                Me.m_Graphics.FillRectangle(b_fill, point_en_cours.X + Me.DISTANCE_ECHELLE_GAUCHE + 10, point_en_cours.Y, SF.Height, SF.Height)
            End Using
            ' Bordure de ce rectangle
            Me.m_Graphics.DrawRectangle(c_black, point_en_cours.X + Me.DISTANCE_ECHELLE_GAUCHE + 10, point_en_cours.Y, SF.Height, SF.Height)
            ' Texte de la légende 
            Me.m_Graphics.DrawString(s, Me.m_Police_Legende, c_black_brush, point_en_cours.X + Me.DISTANCE_ECHELLE_GAUCHE + SF.Height + 15, point_en_cours.Y)
            ' Déplacement par rapport à l'origine de la légende
            point_en_cours = New Point(Math.Round(point_en_cours.X + (Me.DISTANCE_ECHELLE_GAUCHE + 10 + SF.Height) + SF.Width, 0), point_en_cours.Y)
        Next

        c_black_brush.Dispose()
        c_black_fill.Dispose()
        c_black.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a dry-contact sample as a filled rectangle 2 px wide, centred on p and as tall as the
    ''' pen is wide. For example, a 4 px pen fills from p.Y-2 to p.Y+2 and from p.X-1 to p.X+1.
    ''' </summary>
    Private Sub Dessiner_Un_Point_Courbe_Contact_Sec(ByVal p As Point, ByVal crayon As Pen)
        Dim L_point(3) As PointF
        Dim const_ln As Single

        const_ln = CType(crayon.Width / 2, Single)
        L_point(0) = New PointF(p.X - 1, p.Y + const_ln)
        L_point(1) = New PointF(p.X - 1, p.Y - const_ln)
        L_point(2) = New PointF(p.X + 1, p.Y - const_ln)
        L_point(3) = New PointF(p.X + 1, p.Y + const_ln)

        Me.m_Graphics.FillPolygon(crayon.Brush, L_point)
    End Sub

    ''' <summary>
    ''' Renvoi le point (parmis p_a_tester) le plus proche de p_origine 
    ''' </summary>
    ''' <param name="p_origine"></param>
    ''' <param name="p_a_tester"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Point_Plus_Proche(ByVal p_origine As Point, ByVal p_a_tester() As Point) As Point
        ' With an empty array the loop does not run, and the default Point (0,0) is returned.
        Dim p_retour As Point

        If p_a_tester.Length > 0 Then
            p_retour = p_a_tester(0)
        End If

        For Each p_point In p_a_tester
            ' Compares Euclidean distances to p_origine; the strict comparison keeps the earliest
            ' of equally near points.
            If Math.Sqrt((p_point.X - p_origine.X) ^ 2 + (p_point.Y - p_origine.Y) ^ 2) < Math.Sqrt((p_retour.X - p_origine.X) ^ 2 + (p_retour.Y - p_origine.Y) ^ 2) Then
                p_retour = p_point
            End If
        Next

        Return p_retour
    End Function

    ''' <summary>
    ''' Renvoi la valeur convertie selon l'echelle et le pas (décimal)
    ''' </summary>
    ''' <param name="valeur"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Arrondi_Valeur_Selon_Echelle_Et_Pas(ByVal valeur As Single, Optional ByVal e As EchelleY = Nothing) As Single
        Dim r As Single
        Dim taux As Double

        ' r holds the input first, so any exception below returns valeur unchanged.
        r = valeur

        Try

            If e Is Nothing Then
                ' taux is the value span of one grid step, since the axis holds m_Longueur_Axe_Y /
                ' m_precision_pas_automatique_lignes steps. For Y 0 to 100 on a 400 px axis with
                ' precision 40 there are 10 steps, so taux is 10.
                taux = Math.Round((Me.m_Y_Max - Me.m_Y_Min) / (Me.m_Longueur_Axe_Y / Me.m_precision_pas_automatique_lignes), 1)
            Else
                taux = Math.Round((e.YMax - e.YMin) / (Me.m_Longueur_Axe_Y / Me.m_precision_pas_automatique_lignes), 1)
            End If

            ' The floor of 0.1 keeps very small or inverted ranges rounding to tenths, and it
            ' keeps taux from being 0 in the Mod below.
            If taux < 0.1 Then
                taux = 0.1
            End If
        
            ' Mod keeps the sign of valeur, so the value moves toward zero: with taux 10, 37
            ' becomes 30 and -37 becomes -30.
            valeur = Math.Round(valeur - valeur Mod taux, 1)
            r = valeur
        Catch ex As Exception

        End Try

        Return r
    End Function

    Private Function Arrondi_DateHeure_Selon_Echelle_Et_Pas(ByVal dateheure As DateTime) As DateTime
        Dim DateHeure_Retour As DateTime
        Dim Intervalle_Pas As Long

        Try
            ' This gives the seconds covered by one grid step, which is the axis seconds divided
            ' by the number of steps. A one-day axis (86400 s) 800 px long with precision 50 gives
            ' 16 steps, so 5400 s.
            Intervalle_Pas = Math.Round(Me.m_Longueur_Axe_X_Secondes / (Me.m_Longueur_Axe_X / Me.m_precision_pas_automatique_lignes), 0)
            ' On arrondi à la valeur en minutes juste inférieure
            Intervalle_Pas -= (Intervalle_Pas Mod 60)

            ' Steps shorter than a minute are raised to 60 s.
            If Intervalle_Pas < 60 Then
                Intervalle_Pas = 60
            End If

            Dim i As Long
            Dim i_int As Long

            i = Intervalle_Pas
            i_int = i
            ' The step snaps to a round unit chosen by its size: six hours from one day up, hours
            ' from six hours, half-hours from three hours, quarter-hours from one hour, five
            ' minutes from 15 minutes, and whole minutes below that. 5400 s stays 5400 in the
            ' quarter-hour band. 11700 s is 6.5 half-hours, which rounds to even 6, giving 10800.
            If i_int >= 86400 Then
                i = CInt(Math.Round(i / 21600, 0, MidpointRounding.ToEven) * 21600)
            ElseIf i_int >= 21600 Then
                i = CInt(Math.Round(i / 3600, 0, MidpointRounding.ToEven) * 3600)
            ElseIf i_int >= 10800 Then
                i = CInt(Math.Round(i / 1800, 0, MidpointRounding.ToEven) * 1800)
            ElseIf i_int >= 3600 Then
                i = CInt(Math.Round(i / 900, 0, MidpointRounding.ToEven) * 900)
            ElseIf i_int >= 900 Then
                i = CInt(Math.Round(i / 300, 0, MidpointRounding.ToEven) * 300)
            Else
                i = CInt(Math.Round(i / 60, 0, MidpointRounding.ToEven) * 60)
            End If

            Intervalle_Pas = i

            ' The time of day is floored to a multiple of the step counted from midnight, then
            ' rebuilt from ticks (10,000,000 per second) on 1 January of year 1. With a 5400 s
            ' step, 14:37:00 (52620 s) loses 4020 s and becomes 13:30:00.
            DateHeure_Retour = New DateTime(CType(((dateheure.TimeOfDay.TotalSeconds - dateheure.TimeOfDay.TotalSeconds Mod Intervalle_Pas) * 10000000), Long))

            ' The base date is 1 January, so adding the year, month and day differences in this
            ' order moves the time onto the input's calendar day.
            DateHeure_Retour = DateHeure_Retour.AddYears(dateheure.Year - DateHeure_Retour.Year)
            DateHeure_Retour = DateHeure_Retour.AddMonths(dateheure.Month - DateHeure_Retour.Month)
            DateHeure_Retour = DateHeure_Retour.AddDays(dateheure.Day - DateHeure_Retour.Day)

        Catch ex As Exception
            ' Any failure returns the input time unrounded.
            DateHeure_Retour = dateheure
        End Try

        Return DateHeure_Retour
    End Function

    ''' <summary>
    ''' Renvoie la position en pixel exacte de la valeur donnée
    ''' </summary>
    ''' <param name="valeur"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Valeur_En_Pixel_Exacte(ByVal valeur As Single, Optional ByVal e As EchelleY = Nothing) As Single
        ' This is a linear map with the maximum at the top margin and the minimum at the bottom of
        ' the axis. For Y 0 to 100, a 400 px axis and a 20 px top margin, 25 gives 75/100*400+20 =
        ' 320. With e, its own bounds replace the control's.
        If e Is Nothing Then
            Return (Me.m_Y_Max - valeur) / (Me.m_Y_Max - Me.m_Y_Min) * Me.m_Longueur_Axe_Y + Me.DISTANCE_ECHELLE_HAUT
        Else
            Return (e.YMax - valeur) / (e.YMax - e.YMin) * Me.m_Longueur_Axe_Y + Me.DISTANCE_ECHELLE_HAUT
        End If
    End Function

    ''' <summary>
    ''' Renvoie la position en pixel de la valeur donnée
    ''' </summary>
    ''' <param name="valeur"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Valeur_En_Pixel(ByVal valeur As Single, Optional ByVal e As EchelleY = Nothing) As Long
        ' Rounds half to even to a whole pixel. When the result does not fit a Long, such as the
        ' non-finite value that equal bounds produce, the conversion throws and LGPoint_En_Point
        ' handles it.
        Return Math.Round(Valeur_En_Pixel_Exacte(valeur, e), 0, MidpointRounding.ToEven)
    End Function

    ''' <summary>
    ''' Renvoi la valeur de position X en fonction de la date et de l'heure donnée
    ''' </summary>
    ''' <param name="dateheure"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DateHeure_En_Pixel(ByVal dateheure As DateTime) As Long
        Dim longueur_axe_x_effective As Integer
        Dim longueur_axe_x_effective_personnalise As Integer
        Dim longueur_pas_pixel As Integer

        ' A point's X is the left margin plus its share of the span times the drawable width. For
        ' a 3600 s span and a 1000 px control with margins 50 and 30 (920 px), a time 900 s after
        ' m_X_Min maps to 50 + 900/3600*920 = 280.
        longueur_axe_x_effective = Math.Round(Me.m_X_Max.Subtract(Me.m_X_Min).TotalSeconds, 0)
        longueur_axe_x_effective_personnalise = Me.Width - (Me.DISTANCE_ECHELLE_GAUCHE + Me.DISTANCE_ECHELLE_DROITE)
        longueur_pas_pixel = Math.Round(Me.m_Pas_X / longueur_axe_x_effective * longueur_axe_x_effective_personnalise, 0, MidpointRounding.ToEven)

        Dim duree_point_depuis_origine As System.TimeSpan

        ' Times before m_X_Min give negative offsets, which place X left of the margin; nothing
        ' clamps them.
        duree_point_depuis_origine = dateheure.Subtract(m_X_Min)

        Return Math.Round(DISTANCE_ECHELLE_GAUCHE + duree_point_depuis_origine.TotalSeconds / longueur_axe_x_effective * longueur_axe_x_effective_personnalise, 0, MidpointRounding.ToEven)
    End Function

    Private Function Pixel_En_DateHeure(ByVal x As Integer) As DateTime
        Dim r As DateTime
        Dim longueur_axe_x_effective_secondes As Long
        Dim longueur_axe_x_effective_personnalise As Integer

        ' r stays at the default DateTime when the drawable width is 0 or less.
        r = New DateTime

        longueur_axe_x_effective_secondes = Me.m_X_Max.Subtract(Me.m_X_Min).TotalSeconds
        longueur_axe_x_effective_personnalise = Me.Width - (Me.DISTANCE_ECHELLE_GAUCHE + Me.DISTANCE_ECHELLE_DROITE)

        If longueur_axe_x_effective_personnalise > 0 Then
            ' This is the inverse of DateHeure_En_Pixel: with the example there, x = 280 gives
            ' 230/920*3600 = 900 s after m_X_Min.
            r = Me.m_X_Min.AddSeconds(CType(x - Me.DISTANCE_ECHELLE_GAUCHE, Double) / CType(longueur_axe_x_effective_personnalise, Double) * CType(longueur_axe_x_effective_secondes, Double))
        End If

        Return r
    End Function

    Private Function Pixel_Exacte_En_Valeur(ByVal y As Single, Optional ByVal e As EchelleY = Nothing) As Single
        Dim y_pos As Single
        Dim distance_haut_y As Single
        Dim longueur_axe_y_effective_personnalise As Single

        ' This is the inverse of Valeur_En_Pixel_Exacte, with y_pos measured up from the bottom of
        ' the axis. Using that example, y = 320 is 300 from the top and 100 from the bottom, so
        ' the value is 0 + 100/400*100 = 25.
        distance_haut_y = y - Me.DISTANCE_ECHELLE_HAUT
        longueur_axe_y_effective_personnalise = Me.m_Longueur_Axe_Y

        y_pos = longueur_axe_y_effective_personnalise - distance_haut_y

        If e Is Nothing Then
            Return Me.m_Y_Min + (y_pos / longueur_axe_y_effective_personnalise * (Me.m_Y_Max - Me.m_Y_Min))
        Else
            Return e.YMin + (y_pos / longueur_axe_y_effective_personnalise * (e.YMax - e.YMin))
        End If
    End Function

    ''' <summary>
    ''' Renvoi la valeur correspondant à la position en Y (pixel)
    ''' </summary>
    ''' <param name="y"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Pixel_En_Valeur(ByVal y As Long, Optional ByVal e As EchelleY = Nothing) As Single
        ' The whole-pixel Long widens to Single, so the result equals the exact conversion of that
        ' pixel.
        Return Pixel_Exacte_En_Valeur(y, e)
    End Function

    ''' <summary>
    ''' Renvoi un point en pixels du LGPoint
    ''' </summary>
    ''' <param name="lgp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LGPoint_En_Point(ByVal lgp As LGPoint, Optional ByVal e As EchelleY = Nothing) As Point
        Dim r As Point

        ' Each coordinate is converted on its own. When Convert.ToInt32 or the pixel conversion
        ' throws, that coordinate stays 0 while the other is still filled.
        r = New Point

        Try
            r.X = Convert.ToInt32(DateHeure_En_Pixel(lgp.DateHeure))
        Catch ex As Exception
            Console.WriteLine(My.Resources.ERREUR_DE_CONVERSION & " X : " & lgp.DateHeure & vbCrLf & "X " & My.Resources.MIN & " : " & Me.m_X_Min & vbCrLf & "X " & My.Resources.MAX & " : " & Me.m_X_Max & vbCrLf & "X " & My.Resources.PAS & " : " & Me.m_Pas_X)
        End Try

        Try
            r.Y = Convert.ToInt32(Valeur_En_Pixel(lgp.Valeur, e))
        Catch ex As Exception
            If e Is Nothing Then
                Console.WriteLine(My.Resources.ERREUR_DE_CONVERSION & " Y : " & lgp.Valeur & vbCrLf & "Y " & My.Resources.MIN & " : " & Me.m_Y_Min & vbCrLf & "Y " & My.Resources.MAX & " : " & Me.m_Y_Max & vbCrLf & "Y " & My.Resources.PAS & " : " & Me.m_Pas_Y)
                ' After the bounds are logged, a range whose minimum is not below its maximum is
                ' widened to one unit above the minimum. This changes the shared field or the
                ' passed EchelleY, so later conversions get a usable range, but this point keeps Y
                ' = 0.
                If Me.m_Y_Min >= Me.m_Y_Max Then
                    Me.m_Y_Max = Me.m_Y_Min + 1
                End If
            Else
                Console.WriteLine(My.Resources.ERREUR_DE_CONVERSION & " Y : " & lgp.Valeur & vbCrLf & "Y " & My.Resources.MIN & " : " & e.YMin & vbCrLf & "Y " & My.Resources.MAX & " : " & e.YMax & vbCrLf & "Y " & My.Resources.PAS & " : " & e.PasY)
                If e.YMin >= e.YMax Then
                    e.YMax = e.YMin + 1
                End If
            End If
        End Try

        Return r
    End Function

    ''' <summary>
    ''' Renvoi un LGPoint à partir du point transmis en pixels
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Point_En_LGPoint(ByVal p As Point, Optional ByVal e As EchelleY = Nothing) As LGPoint
        Dim r As LGPoint

        ' Builds a fresh LGPoint from the two Pixel_ conversions; the date falls back to the
        ' default when the drawable width is not positive.
        r = New LGPoint

        r.DateHeure = Pixel_En_DateHeure(p.X)
        r.Valeur = Pixel_En_Valeur(p.Y, e)

        Return r
    End Function

    ''' <summary>
    ''' Vérifie si la courbe a un point avec la date sélectionnée, si cela 
    ''' ne marche pas regarde si il peut calculer le point par rapport au 
    ''' point "antérieur" et "ultérieur"
    ''' </summary>
    ''' <param name="c"></param>
    ''' <param name="d"></param>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Verifier_Valeur_Courbe_X_Souris(ByVal c As Ralsaro.Controles.Graph.LGCourbe, ByVal d As DateTime, Optional ByRef p As Ralsaro.Controles.Graph.LGPoint = Nothing) As LGPoint.e_Placement
        Dim p_avant As LGPoint
        Dim p_apres As LGPoint
        Dim p_exact As LGPoint
        Dim avant_trouve As Boolean
        Dim apres_trouve As Boolean
        Dim exact_trouve As Boolean
        Dim s_avant As Integer
        Dim s_apres As Integer
        Dim donnees_vides As Boolean

        p_avant = New LGPoint
        p_apres = New LGPoint
        p_exact = New LGPoint

        avant_trouve = False
        apres_trouve = False
        exact_trouve = False

        s_avant = 0
        s_apres = 0

        donnees_vides = False

        ' Scans a clone of the points in list order as if they were sorted by time, keeping the
        ' last valid point before d and stopping at the first exact or later one. Points with
        ' Point_Ok False set donnees_vides and each valid earlier point clears it, so it ends True
        ' only when invalid points follow the last valid earlier point.
        For Each lgp In c.Les_Points_Clone
            If lgp.Point_Ok Then
                If lgp.DateHeure = d Then
                    p_exact = lgp
                    exact_trouve = True
                    Exit For
                ElseIf lgp.DateHeure < d Then
                    avant_trouve = True
                    p_avant.DateHeure = lgp.DateHeure
                    p_avant.Valeur = lgp.Valeur
                    donnees_vides = False
                ElseIf lgp.DateHeure > d Then
                    p_apres.DateHeure = lgp.DateHeure
                    p_apres.Valeur = lgp.Valeur
                    apres_trouve = True
                    Exit For
                End If
            Else
                donnees_vides = True
            End If
        Next

        ' p is filled through Copie, so the caller's object receives the values. When p is
        ' Nothing, only the placement kind is returned.
        If exact_trouve Then
            If Not p Is Nothing Then
                p.Copie(p_exact)
            End If
            Return LGPoint.e_Placement.Exact
        ElseIf avant_trouve And apres_trouve Then
            ' These are whole seconds from d to each neighbour, assigned to Integer. On a tie, the
            ' later point is the one tested.
            s_avant = Math.Abs(p_avant.DateHeure.Subtract(d).TotalSeconds)
            s_apres = Math.Abs(p_apres.DateHeure.Subtract(d).TotalSeconds)
            If s_avant < s_apres Then
                ' The nearer neighbour counts as exact when it is within
                ' m_Secondes_Mini_Point_Exact seconds, or whenever invalid points lie in the gap,
                ' so no value is interpolated across missing data.
                If s_avant <= Me.m_Secondes_Mini_Point_Exact Or donnees_vides Then
                    exact_trouve = True
                    If Not p Is Nothing Then
                        p.Copie(p_avant)
                    End If

                    Return LGPoint.e_Placement.Exact
                End If
            Else
                If s_apres <= Me.m_Secondes_Mini_Point_Exact Or donnees_vides Then
                    exact_trouve = True
                    If Not p Is Nothing Then
                        p.Copie(p_apres)
                    End If
                    Return LGPoint.e_Placement.Exact
                End If
            End If
            If Not exact_trouve Then
                If Not p Is Nothing Then
                    p_exact.DateHeure = d
                    ' Interpolates linearly between the neighbours. With the earlier point at
                    ' 10:00 valued 20, the later at 10:10 valued 30, d at 10:04 and a 60 s
                    ' threshold, 240 s is nearer but over 60. The value is then 240/600*10 + 20 =
                    ' 24, and Calcule is returned.
                    p_exact.Valeur = (d.Subtract(p_avant.DateHeure).TotalSeconds / p_apres.DateHeure.Subtract(p_avant.DateHeure).TotalSeconds) * (p_apres.Valeur - p_avant.Valeur) + p_avant.Valeur
                    p.Copie(p_exact)
                End If

                Return LGPoint.e_Placement.Calcule
            End If
        ElseIf avant_trouve And Not apres_trouve Then
            If Not p Is Nothing Then
                p.Copie(p_avant)
            End If
            Return LGPoint.e_Placement.Proche_Avant
        ElseIf Not avant_trouve And apres_trouve Then
            If Not p Is Nothing Then
                p.Copie(p_apres)
            End If
            Return LGPoint.e_Placement.Proche_Apres
        Else
            Return LGPoint.e_Placement.Aucun
        End If
    End Function

    ''' <summary>
    ''' Runs the same search as Verifier_Valeur_Courbe_X_Souris but without the Point_Ok check or
    ''' the gap rule. For exact or computed matches, the value is replaced by the one at a fixed
    ''' height on the control's main Y scale.
    ''' </summary>
    Private Function Verifier_Valeur_Courbe_X_Contact_Sec_Souris(ByVal c As LGCourbe, ByVal d As DateTime, ByVal pourcentage_placement_Y As Integer, Optional ByRef p As LGPoint = Nothing) As LGPoint.e_Placement
        Dim p_avant As LGPoint
        Dim p_apres As LGPoint
        Dim p_exact As LGPoint
        Dim avant_trouve As Boolean
        Dim apres_trouve As Boolean
        Dim exact_trouve As Boolean
        Dim lgp As LGPoint
        Dim s_avant As Integer
        Dim s_apres As Integer

        p_avant = New LGPoint
        p_apres = New LGPoint
        p_exact = New LGPoint

        avant_trouve = False
        apres_trouve = False
        exact_trouve = False

        For Each lgp In c.Les_Points_Clone
            ' Recherche du point exact, antérieur ou postérieur à d
            If lgp.DateHeure = d Then
                p_exact = lgp
                exact_trouve = True
                Exit For
            ElseIf lgp.DateHeure < d Then
                avant_trouve = True
                p_avant.DateHeure = lgp.DateHeure
                p_avant.Valeur = lgp.Valeur
            ElseIf lgp.DateHeure > d Then
                p_apres.DateHeure = lgp.DateHeure
                p_apres.Valeur = lgp.Valeur
                apres_trouve = True
                Exit For
            End If
        Next

        If exact_trouve Then
            If Not p Is Nothing Then
                p.Copie(p_exact)
                ' The value sits pourcentage_placement_Y percent down the axis. With a 20 px top
                ' margin, a 400 px axis and 25 percent, that is pixel 120, which reads as 75 on a
                ' 0 to 100 scale.
                p.Valeur = Pixel_En_Valeur(CInt(Math.Round(Me.DISTANCE_ECHELLE_HAUT + Me.m_Longueur_Axe_Y * (pourcentage_placement_Y / 100), 0, MidpointRounding.ToEven)), Nothing)
            End If

            Return LGPoint.e_Placement.Exact
        ElseIf avant_trouve And apres_trouve Then
            ' Offsets are rounded half to even to whole seconds before the comparison, and ties
            ' again favour the later point.
            s_avant = Math.Abs(CInt(Math.Round(p_avant.DateHeure.Subtract(d).TotalSeconds, 0, MidpointRounding.ToEven)))
            s_apres = Math.Abs(CInt(Math.Round(p_apres.DateHeure.Subtract(d).TotalSeconds, 0, MidpointRounding.ToEven)))
            If s_avant < s_apres Then
                If s_avant <= Me.m_Secondes_Mini_Point_Exact Then
                    exact_trouve = True

                    If Not p Is Nothing Then
                        p.Copie(p_avant)
                        p.Valeur = Pixel_En_Valeur(CInt(Math.Round(Me.DISTANCE_ECHELLE_HAUT + Me.m_Longueur_Axe_Y * (pourcentage_placement_Y / 100), 0, MidpointRounding.ToEven)), Nothing)
                    End If

                    Return LGPoint.e_Placement.Exact
                End If
            Else
                If s_apres <= Me.m_Secondes_Mini_Point_Exact Then
                    exact_trouve = True
                    If Not p Is Nothing Then
                        p.Copie(p_apres)
                        p.Valeur = Pixel_En_Valeur(CInt(Math.Round(Me.DISTANCE_ECHELLE_HAUT + Me.m_Longueur_Axe_Y * (pourcentage_placement_Y / 100), 0, MidpointRounding.ToEven)), Nothing)
                    End If
                    Return LGPoint.e_Placement.Exact
                End If
            End If
            If Not exact_trouve Then
                If Not p Is Nothing Then
                    ' For a computed placement, nothing is copied into p: it keeps its other
                    ' fields and only takes d and the placement value.
                    p.DateHeure = d
                    If p_avant.Valeur <> 0 Or p_apres.Valeur <> 0 Then
                        p.Valeur = Pixel_En_Valeur(CInt(Math.Round(Me.DISTANCE_ECHELLE_HAUT + Me.m_Longueur_Axe_Y * (pourcentage_placement_Y / 100), 0, MidpointRounding.ToEven)), Nothing)
                    Else
                        p.Valeur = Pixel_En_Valeur(CInt(Math.Round(Me.DISTANCE_ECHELLE_HAUT + Me.m_Longueur_Axe_Y * (pourcentage_placement_Y / 100), 0, MidpointRounding.ToEven)), Nothing)
                    End If
                End If

                Return LGPoint.e_Placement.Calcule
            End If
        ElseIf avant_trouve And Not apres_trouve Then
            ' Proche_Avant and Proche_Apres keep the neighbour's stored value instead of the
            ' placement value.
            If Not p Is Nothing Then
                p.Copie(p_avant)
            End If

            Return LGPoint.e_Placement.Proche_Avant
        ElseIf Not avant_trouve And apres_trouve Then
            If Not p Is Nothing Then
                p.Copie(p_apres)
            End If

            Return LGPoint.e_Placement.Proche_Apres
        Else
            Return LGPoint.e_Placement.Aucun
        End If
    End Function

    Private Function Valeur_Contact_Sec(ByVal v As Double, Optional ByVal lgc As s_Courbe = Nothing) As String
        Dim r As String

        r = ""

        ' Custom labels from lgc are used only when both Etat_Ferme and Etat_Ouvert are non-empty;
        ' otherwise the resource labels apply. In both cases 0 is open and 1 is closed.
        If lgc Is Nothing OrElse lgc.Etat_Ferme.Length <= 0 OrElse lgc.Etat_Ouvert.Length <= 0 Then
            Select Case v
                Case 0
                    r = My.Resources.OUVERT
                Case 1
                    r = My.Resources.FERME
                ' Every number other than 0 and 1 is above 0 or below 1, so it gets the unknown
                ' label. Only a value that fails every comparison, such as NaN, reaches the error
                ' text with two decimals.
                Case Is > 0, Is < 1
                    r = My.Resources.INCONNU
                Case Else
                    r = My.Resources.ERREUR & " : " & Math.Round(v, 2)
            End Select
        Else
            Select Case v
                Case 0
                    r = lgc.Etat_Ouvert
                Case 1
                    r = lgc.Etat_Ferme
                Case Is > 0, Is < 1
                    r = My.Resources.INCONNU
                Case Else
                    r = My.Resources.ERREUR & " : " & Math.Round(v, 2)
            End Select
        End If


        Return r
    End Function

    ''' <summary>
    ''' Renvoi l'hypothénuse 
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Calcul_Hypotenuse_Point(ByVal p As Point) As Double
        ' Returns the distance of p from (0,0); for example, (3,4) gives 5.
        Return Math.Sqrt(p.X ^ 2 + p.Y ^ 2)
    End Function

    Private Function TimeSpanToString(ByVal ts As TimeSpan) As String
        Dim s_ret As String
        Dim inserer_espace As Boolean

        s_ret = ""
        inserer_espace = False
        ' When minutes are shown, 30 seconds or more round up to the next minute by adding the
        ' missing seconds, which can carry into hours: 1 h 59 min 40 s becomes 2 h and shows only
        ' hours. Seconds are otherwise never shown, so anything under a minute gives an empty
        ' string and 1 h 0 min 45 s shows just the hour.
        If ts.Minutes <> 0 AndAlso ts.Seconds >= 30 Then
            ts = ts.Add(TimeSpan.FromSeconds(60 - ts.Seconds))
        End If
        ' Each non-zero part is written as its number directly followed by its resource suffix,
        ' with a space only between parts.
        If ts.Days <> 0 Then
            s_ret += ts.Days.ToString & My.Resources.J
            inserer_espace = True
        End If
        If ts.Hours <> 0 Then
            If inserer_espace Then
                s_ret += " "
            End If
            s_ret += ts.Hours.ToString & My.Resources.HRS
            inserer_espace = True
        End If
        If ts.Minutes <> 0 Then
            If inserer_espace Then
                s_ret += " "
            End If
            If ts.Seconds < 30 Then
                s_ret += ts.Minutes.ToString & My.Resources.MIN_MINUTES
            Else
                s_ret += (ts.Minutes + 1).ToString & My.Resources.MIN_MINUTES
            End If
            inserer_espace = True
        End If

        Return s_ret
    End Function

#End Region

End Class
