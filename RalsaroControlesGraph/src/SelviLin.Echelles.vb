Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

Partial Public Class SelviLin
    Inherits System.Windows.Forms.UserControl
    Implements ICloneable

#Region " PROPRIÉTÉ ECHELLES X "
#End Region
#Region " PROPRIÉTÉ ECHELLES Y "
#End Region
#Region " PROPRIÉTÉS COURBES "
#End Region

#Region " Définir des échelles "
    ''' <summary>
    ''' Fits the date window and every Y scale to all points: the main scale to curves without an
    ''' EchelleY, and each extra scale to its own curves. pct_espace pads each Y range by that
    ''' percent of its height on both sides. amplitude_mini then enforces a minimum height after
    ''' padding.
    ''' </summary>
    Public Sub NormaliserXYMinXYMax(Optional ByVal pct_espace As Single = 0, Optional amplitude_mini As Integer = 0)
        ' ----- VARIABLES
        Dim date_min As Date
        Dim date_max As Date
        Dim valeur_min As Single
        Dim valeur_max As Single

        Dim pct As Single

        date_min = Date.MaxValue
        date_max = Date.MinValue
        valeur_min = Single.MaxValue
        valeur_max = Single.MinValue
        pct = 0

        ' ----- ALLER CHERCHER LES DATES MIN ET MAX DE TOUTES LES COURBES
        '   (déclarer valeur min et max leurs ayant été écrite à l'origine
        '    lors de l'ajout des points)
        For Each c As s_Courbe In Me.Les_Courbes
            ' Only curves on the main scale (no EchelleY) count in this pass, and Contact_Sec
            ' curves never count for either dates or values. Dates come only from the first and
            ' last points, so points are expected in time order.
            If (c.EchelleY Is Nothing AndAlso c.Type_Courbe <> e_Type_Courbe.Contact_Sec) Then
                ' ----- GET DMIN ET DMAX
                If c.Courbe.Les_Points.Count > 0 AndAlso c.Courbe.Les_Points.Item(0).DateHeure < date_min Then
                    date_min = c.Courbe.Les_Points.Item(0).DateHeure
                End If

                If c.Courbe.Les_Points.Count > 0 _
                AndAlso c.Courbe.Les_Points.Item(c.Courbe.Les_Points.Count - 1).DateHeure > date_max _
                Then date_max = c.Courbe.Les_Points.Item(c.Courbe.Les_Points.Count - 1).DateHeure

                ' ----- GET VALEUR MINIMUM ET MAXIMUM DES POINTS
                For Each p As LGPoint In c.Courbe.Les_Points
                    If p.Valeur < valeur_min Then valeur_min = p.Valeur
                    If p.Valeur > valeur_max Then valeur_max = p.Valeur
                Next
            End If
        Next

        ' ----- ON REDIMENSIONNE LES VALEURS
        '       DE FAÇON À Y_MIN>VALEUR_MIN && Y_MAX<VALEUR_MAX
        '       EN %
        pct = valeur_max - valeur_min
        ' Padding is a percent of the data height, applied to each side: values 10..50 with
        ' pct_espace 10 give 4, so the range becomes 6..54.
        pct = pct * pct_espace / 100

        ' ----- REDIMENSIONNER
        valeur_max += pct
        valeur_min -= pct

        ' on respect une ampitude mini de yminmax
        If valeur_max - valeur_min < amplitude_mini Then
            Dim temp_amp As Single
            ' The missing height is split evenly over both sides: 20..22 with amplitude_mini 10
            ' gives 16..26.
            temp_amp = amplitude_mini - (valeur_max - valeur_min)
            valeur_max += temp_amp / 2
            valeur_min -= temp_amp / 2
        End If


        ' When no curve contributed, the sentinels either remain or become infinite or NaN through
        ' the padding arithmetic. Either way this test fails and the main scale keeps its range.
        If valeur_min < Single.MaxValue AndAlso valeur_max > Single.MinValue Then
            Me.Definir_Echelle_Y(valeur_min, valeur_max, Nothing, False)
        End If


        For Each e As EchelleY In mLesEchellesY
            ' ----- ON REDIMENSIONNE LES VALEURS
            '       DE FAÇON À Y_MIN>VALEUR_MIN && Y_MAX<VALEUR_MAX
            '       EN %
            valeur_min = Single.MaxValue
            ' Value bounds are reset for each scale, so every extra scale is fitted to its own
            ' curves only; the date bounds are not reset.
            valeur_max = Single.MinValue

            For Each c As s_Courbe In Me.Les_Courbes
                ' Curves are matched to this scale with Equals, and Contact_Sec curves are skipped
                ' as in the main pass.
                If c.EchelleY IsNot Nothing AndAlso c.EchelleY.Equals(e) AndAlso c.Type_Courbe <> e_Type_Courbe.Contact_Sec Then
                    ' ----- GET DMIN ET DMAX
                    If c.Courbe.Les_Points.Count > 0 AndAlso c.Courbe.Les_Points.Item(0).DateHeure < date_min Then
                        date_min = c.Courbe.Les_Points.Item(0).DateHeure
                    End If

                    If c.Courbe.Les_Points.Count > 0 _
                   AndAlso c.Courbe.Les_Points.Item(c.Courbe.Les_Points.Count - 1).DateHeure > date_max _
                   Then date_max = c.Courbe.Les_Points.Item(c.Courbe.Les_Points.Count - 1).DateHeure

                    ' ----- GET VALEUR MINIMUM ET MAXIMUM DES POINTS
                    For Each p As LGPoint In c.Courbe.Les_Points
                        If p.Valeur < valeur_min Then valeur_min = p.Valeur
                        If p.Valeur > valeur_max Then valeur_max = p.Valeur
                    Next
                End If
            Next

            pct = valeur_max - valeur_min
            pct = pct * pct_espace / 100

            ' ----- REDIMENSIONNER
            valeur_max += pct
            valeur_min -= pct

            ' on respect une ampitude mini de yminmax
            If valeur_max - valeur_min < amplitude_mini Then
                Dim temp_amp As Single
                temp_amp = amplitude_mini - (valeur_max - valeur_min)
                valeur_max += temp_amp / 2
                valeur_min -= temp_amp / 2
            End If


            ' An extra scale with no matching points keeps its current range.
            If valeur_min < Single.MaxValue AndAlso valeur_max > Single.MinValue Then
                Me.Definir_Echelle_Y(valeur_min, valeur_max, e, False)
            End If
        Next

        ' ----- ON REDIMENSIONNE LES DATES
        '       DE FAÇON À X_MIN>DATE_MIN && X_MAX<DATE_MAX
        If date_min < Date.MaxValue AndAlso date_max > Date.MinValue Then
            ' date_min and date_max are carried through both passes without reset, so the window
            ' spans the curves of every scale, main and extra. It is set once, after all Y scales.
            Me.Definir_Echelle_X(date_min, date_max, False)
        End If
    End Sub

    ''' <summary>
    ''' Fits only the main Y scale, to the points inside the current date window; the X range is not
    ''' changed. Values come from every curve except Contact_Sec, whatever its EchelleY. With
    ''' prendre_en_compte_echelle_actuelle, the current Y range is a starting bound, so the range
    ''' can only grow.
    ''' </summary>
    Public Sub VoirTousLesPointsEnVisu(Optional ByVal pct_espace As Single = 0, Optional ByVal prendre_en_compte_echelle_actuelle As Boolean = True, Optional amplitude_mini As Integer = 0)
        ' ----- VARIABLES
        Dim valeur_min As Single
        Dim valeur_max As Single
        If prendre_en_compte_echelle_actuelle Then
            valeur_min = Me.Y_Min
            valeur_max = Me.Y_Max
        Else
            valeur_min = Single.MaxValue
            valeur_max = Single.MinValue
        End If
        Dim v_min As Single = Single.MaxValue
        Dim v_max As Single = Single.MinValue
        Dim tx As Single = 0

        ' The margin pass runs only when padding was asked for; otherwise tx stays 0 and the fit
        ' is tight.
        If pct_espace <> 0 Then
            ' ----- GET VALEUR MINIMUM ET MAXIMUM DES POINTS VISIBLE
            For Each c As s_Courbe In Me.m_Les_Courbes
                If c.Type_Courbe <> e_Type_Courbe.Contact_Sec Then
                    For Each p As LGPoint In c.Courbe.Les_Points
                        If p.DateHeure >= Me.X_Min AndAlso p.DateHeure <= Me.X_Max Then
                            ' IIf evaluates both arguments and returns Object, which is converted
                            ' back to Single here.
                            v_min = IIf(p.Valeur < v_min, p.Valeur, v_min)
                            v_max = IIf(p.Valeur > v_max, p.Valeur, v_max)
                        End If
                    Next
                End If
            Next
            If v_max > Single.MinValue AndAlso v_min < Single.MaxValue _
            AndAlso v_min <> v_max Then
                ' The margin is pct_espace percent of the visible spread: 10..50 with 10 gives 4,
                ' so the fit becomes 6..54. It stays 0 when nothing is visible or every visible
                ' point has the same value.
                tx = Math.Abs(v_max - v_min) * (pct_espace / 100)
            End If
        End If

        ' ----- GET VALEUR MINIMUM ET MAXIMUM DES POINTS VISIBLE
        For Each c As s_Courbe In Me.m_Les_Courbes
            If c.Type_Courbe <> e_Type_Courbe.Contact_Sec Then
                For Each p As LGPoint In c.Courbe.Les_Points
                    If p.DateHeure >= Me.X_Min AndAlso p.DateHeure <= Me.X_Max Then
                        ' Each point is widened by the margin before comparing, which gives the
                        ' same bounds as padding the final extremes.
                        Dim vmax As Single = p.Valeur + tx
                        Dim vmin As Single = p.Valeur - tx

                        valeur_min = IIf(vmin < valeur_min, vmin, valeur_min)
                        valeur_max = IIf(vmax > valeur_max, vmax, valeur_max)
                    End If
                Next
            End If
        Next

        If valeur_min < Single.MaxValue AndAlso valeur_max > Single.MinValue Then
            ' on respect une ampitude mini de yminmax
            If amplitude_mini > 0 AndAlso valeur_max - valeur_min < amplitude_mini Then
                ' Applied only when amplitude_mini is positive; the missing height is split evenly on
                ' both sides.
                Dim temp_amp As Single
                temp_amp = amplitude_mini - (valeur_max - valeur_min)
                valeur_max += temp_amp / 2
                valeur_min -= temp_amp / 2
            End If

            ' ----- REDIMENSIONNER
            Me.Definir_Echelle_Y(valeur_min, valeur_max, Nothing, True)
        End If
    End Sub

    ''' <summary>
    ''' The first unit ever passed becomes the main unit, and Nothing is returned. Nothing also
    ''' comes back for any later call with that same unit, standing for the main scale. Any other
    ''' unit returns its existing scale, or a new one added to mLesEchellesY, so there is at most
    ''' one extra scale per unit.
    ''' </summary>
    Public Function AjouterEchelleY(ByVal unite As String) As EchelleY
        ' ----- VARIABLES
        Dim t As EchelleY = Nothing

        If mUnite IsNot Nothing Then
            If unite <> mUnite Then
                For Each e As EchelleY In mLesEchellesY
                    t = e
                    If e.Unite = unite Then Return e
                Next

                t = New EchelleY()
                t.Unite = unite

                mLesEchellesY.Add(t)
            End If
        Else
            mUnite = unite
        End If

        Return t
    End Function

    ''' <summary>
    ''' Searches only the extra scales, so the main unit returns Nothing, the same as an unknown
    ''' unit.
    ''' </summary>
    Public Function GetEchelleYParUnite(ByVal unite As String) As EchelleY
        For Each e As EchelleY In mLesEchellesY
            If e.Unite = unite Then Return e
        Next

        Return Nothing
    End Function
#End Region

#Region " Déplacement d'une échelle "
    ' ---NOTES---
    '   X : DATES
    ' ------------
    Private Sub Deplacer_Echelle_Date_Heure(ByVal nb_secondes As Integer)
        ' Both bounds move by the same number of seconds, so the window width is unchanged.
        m_X_Min = m_X_Min.AddSeconds(nb_secondes)
        m_X_Max = m_X_Max.AddSeconds(nb_secondes)

        If Not Me.mBloquerInvalidate Then Me.Invalidate()
    End Sub

    ' ---NOTES---
    '   Y : VALEURS
    ' ------------
    Private Sub Deplacer_Echelle_Valeur(ByVal valeur As Single, _
                                        Optional ByVal e As EchelleY = Nothing, _
                                        Optional ByVal toutes_les_echelles As Boolean = True _
                                       )
        ' ----- VARIABLES
        Dim val As Single = valeur / (Me.m_Y_Max - Me.m_Y_Min)

        ' val is the shift as a fraction of the main scale's height. Each extra scale then moves
        ' by that same fraction of its own height, so all scales pan together: main 0..100 moved
        ' by 10 gives 0.1, so an extra scale 0..20 moves by 2. When e is given, only e moves,
        ' still by that fraction of the main height. A main scale with zero height makes the
        ' fraction infinite or NaN.
        If e Is Nothing Then
            ' ----- ON DECALE L'ECHELLE STD
            Me.m_Y_Min += valeur
            Me.m_Y_Max += valeur

            ' ----- ON DECALE LES ECHELLES SUPPLÉMENTAIRE
            If toutes_les_echelles Then
                ' Extra scales follow only when toutes_les_echelles is set; otherwise they stay
                ' fixed while the main scale moves.
                For Each echelle As EchelleY In mLesEchellesY
                    Dim decalage As Single = val * (echelle.YMax - echelle.YMin)
                    echelle.YMin += decalage
                    echelle.YMax += decalage
                Next
            End If
        Else
            ' ----- ON DECALE L'ECHELLE PRÉCISEE
            Dim decalage As Single = val * (e.YMax - e.YMin)
            e.YMin += decalage
            e.YMax += decalage
        End If


        If Not Me.mBloquerInvalidate Then Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The step is the main Y height divided by coefficient, so the default 10 moves 0..100 to
    ''' 10..110. The undoable action is recorded first, while the scales still hold their pre-move
    ''' values. A coefficient of 0 makes the step infinite.
    ''' </summary>
    Public Sub Deplacer_Vue_Vers_Le_Haut(Optional ByVal animation As Boolean = False, _
                                             Optional ByVal coefficient As Integer = 10, _
                                             Optional e As EchelleY = Nothing, _
                                             Optional ByVal toutes_les_echelles As Boolean = True _
                                            )
        ' ----- ON AJOUTE CETTE ACTION AUX ACTIONS ANNULLABLES
        Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Deplacement, My.Resources.VERS_LE_HAUT, False, Nothing, True)

        ' ----- VARIABLES
        Dim val As Single = (Me.Y_Max - Me.Y_Min) / coefficient         ' calcule amplitude divisé par le coeff (10 par defaut)

        animation = False

        ' ---- DEPLACER DE FACON ANIMEE OU NON
        If animation Then
            val /= 3

            For i As Integer = 1 To 3
                Deplacer_Echelle_Valeur(val, e, toutes_les_echelles)

                ' ----- ON BOUGE...
                Application.DoEvents()
                System.Threading.Thread.Sleep(1)
            Next
        Else
            ' ----- ON BOUGE
            Deplacer_Echelle_Valeur(val, e, toutes_les_echelles)
        End If
    End Sub

    ''' <summary>
    ''' Same as Deplacer_Vue_Vers_Le_Haut with the sign reversed: 0..100 becomes -10..90 by default.
    ''' The action is recorded before the scales change.
    ''' </summary>
    Public Sub Deplacer_Vue_Vers_Le_Bas(Optional ByVal animation As Boolean = False, _
                                            Optional ByVal coefficient As Integer = 10, _
                                            Optional ByVal e As EchelleY = Nothing, _
                                            Optional toutes_les_echelles As Boolean = True _
                                           )
        ' ----- ON AJOUTE CETTE ACTION AUX ACTIONS ANNULLABLES
        Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Deplacement, My.Resources.VERS_LE_BAS, False, Nothing, True)

        ' ----- VARIABLES
        Dim val As Single = ((Me.Y_Max - Me.Y_Min) / coefficient) * -1            ' calcule amplitude divisé par le coeff (10 par defaut) * -1

        animation = False

        ' ---- DEPLACER DE FACON ANIMEE OU NON
        If animation Then
            val /= 3

            For i As Integer = 1 To 3
                Deplacer_Echelle_Valeur(val, e, toutes_les_echelles)

                ' ----- ON BOUGE...
                Application.DoEvents()
                System.Threading.Thread.Sleep(1)
            Next
        Else
            ' ----- ON BOUGE
            Deplacer_Echelle_Valeur(val, e, toutes_les_echelles)
        End If
    End Sub


    Public Sub Deplacer_La_Vue_Vers_La_Gauche(Optional ByVal animation As Boolean = False, _
                                              Optional ByVal coefficient As Integer = 10 _
                                             )
        ' ----- ON AJOUTE CETTE ACTION AUX ACTIONS ANNULLABLES
        Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Deplacement, My.Resources.VERS_LA_GAUCHE, False, Nothing, True)

        ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ABCISSES
        Dim v As Double
        ' Span in seconds from the tick counts, divided by coefficient and rounded to whole
        ' seconds because the shift is passed on as an Integer. A 1 h window with coefficient 10
        ' moves 360 s, negated here to go back in time. Math.Round rounds halves to even, and CInt
        ' throws OverflowException past Int32 range.
        Dim i As New System.TimeSpan(Me.X_Min.Ticks)
        Dim i2 As New System.TimeSpan(Me.X_Max.Ticks)
        v = i2.TotalSeconds - i.TotalSeconds            ' ici, lors d'un DéZoom,
        v /= coefficient                             '   -ON CALCULE LA DIFFERENCE
        v = Math.Round(v, 0)                            '    -ON KIFFE LES ENTIERS
        v = CInt(v) * -1                                '    -ON AIME LA PRÉCISION
        animation = False

        If animation Then
            v = v / 3

            For j As Integer = 1 To 3           ' POUR LES 3 DEPLACEMENTS:
                ' ----- DEPLACEMENT
                Deplacer_Echelle_Date_Heure(CInt(v))

                ' ----- ON BOUGE...
                Application.DoEvents()
                System.Threading.Thread.Sleep(1)
            Next
        Else
            Deplacer_Echelle_Date_Heure(CInt(v))
        End If
    End Sub

    Public Sub Deplacer_La_Vue_Vers_La_Droite(Optional ByVal animation As Boolean = False, _
                                              Optional ByVal coefficient As Integer = 10 _
                                             )
        ' ----- ON AJOUTE CETTE ACTION AUX ACTIONS ANNULLABLES
        Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Deplacement, My.Resources.VERS_LA_DROITE, False, Nothing, True)

        ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ABCISSES
        Dim v As Double
        ' A positive shift moves the window to later dates: a 1 h window with the default 10 moves
        ' forward 360 s.
        Dim i As New System.TimeSpan(Me.X_Min.Ticks)
        Dim i2 As New System.TimeSpan(Me.X_Max.Ticks)
        v = i2.TotalSeconds - i.TotalSeconds            ' ici, lors d'un DéZoom,
        v /= coefficient                             '   -ON CALCULE LA DIFFERENCE
        v = Math.Round(v, 0)                            '    -ON KIFFE LES ENTIERS
        v = CInt(v)                                     '    -ON AIME LA PRÉCISION
        animation = False

        If animation Then
            v = v / 3

            For j As Integer = 1 To 3           ' POUR LES 3 DEPLACEMENTS:
                ' ----- DEPLACEMENT
                Deplacer_Echelle_Date_Heure(CInt(v))

                ' ----- ON BOUGE...
                Application.DoEvents()
                System.Threading.Thread.Sleep(1)
            Next
        Else
            Deplacer_Echelle_Date_Heure(CInt(v))
        End If
    End Sub
#End Region

#Region " DéZoom - Zoom : général "
    ''' <summary>
    ''' Each bound moves outward by range / coefficient, so the default 2 doubles both ranges: Y
    ''' 0..100 becomes -50..150, and a 1 h window gains 30 min on each side. With e, the Y step is
    ''' taken from that scale's height instead of the main one.
    ''' </summary>
    Public Sub DeZoom(Optional ByVal animation As Boolean = False, _
                      Optional ByVal coefficient As Integer = 2, _
                      Optional ByVal e As EchelleY = Nothing, _
                      Optional ByVal toutes_les_echelles As Boolean = True _
                     )

        ' ----- ON AJOUTE CETTE ACTION AUX ACTIONS ANNULLABLES
        Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Zoom_Change, My.Resources.DEZOOM_GLOBAL, False, Nothing, True)

        ' ----- VARIABLES
        Dim v, t As Double
        Dim i As System.TimeSpan
        Dim i2 As System.TimeSpan

        If e Is Nothing Then
            ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ORDONÉES
            v = (Me.Y_Max - Me.Y_Min) / coefficient                         ' ici, lors d'un DéZoom,
            '   -ON CALCULE LA DIFFERENCE
            ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ABCISSES
            i = New System.TimeSpan(Me.X_Min.Ticks)
            i2 = New System.TimeSpan(Me.X_Max.Ticks)
            t = i2.TotalSeconds - i.TotalSeconds            ' ici, lors d'un DéZoom,
            t /= coefficient                             '   -ON CALCULE LA DIFFERENCE
            t = Math.Round(t, 0)                            '    -ON KIFFE LES ENTIERS
            t = CInt(t)                                     '    -ON AIME LA PRÉCISION
            animation = False

            ' ----- DÉZOOMER
            If animation Then
                v /= 3
                t /= 3
                For j As Integer = 1 To 3           ' POUR LES 3 DEZOOMS:
                    ' ----- DéZoom std
                    Definir_Echelle_Y(Me.Y_Min - v, Me.Y_Max + v, Nothing, True)

                    ' ----- DéZoom DateHeure
                    Definir_Echelle_X(Me.X_Min.AddSeconds(t * -1), Me.X_Max.AddSeconds(t), False)

                    If Not Me.mBloquerInvalidate Then Me.Invalidate()

                    ' ----- ON BOUGE...
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(1)
                Next
            Else
                ' ----- DéZoom std
                Definir_Echelle_Y(Me.Y_Min - v, Me.Y_Max + v, Nothing, False)

                ' ----- DéZoom DateHeure
                i = New System.TimeSpan(Me.X_Min.Ticks)
                i2 = New System.TimeSpan(Me.X_Max.Ticks)
                Definir_Echelle_X(Me.X_Min.AddSeconds(t * -1), Me.X_Max.AddSeconds(t), False)

                If Not Me.mBloquerInvalidate Then Me.Invalidate()
            End If

            ' ----- GESTION DES ECHELLES SUPPLEMENTAIRES
            If toutes_les_echelles Then
                For Each echelle As EchelleY In mLesEchellesY
                    ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ORDONÉES
                    v = (echelle.YMax - echelle.YMin) / coefficient                         ' ici, lors d'un DéZoom,
                    '   -ON CALCULE LA DIFFERENCE
                    ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ABCISSES
                    i = New System.TimeSpan(Me.X_Min.Ticks)
                    i2 = New System.TimeSpan(Me.X_Max.Ticks)
                    t = i2.TotalSeconds - i.TotalSeconds            ' ici, lors d'un DéZoom,
                    t /= coefficient                             '   -ON CALCULE LA DIFFERENCE
                    t = Math.Round(t, 0)                            '    -ON KIFFE LES ENTIERS
                    t = CInt(t)                                     '    -ON AIME LA PRÉCISION
                    animation = False

                    ' ----- DÉZOOMER
                    If animation Then
                        v /= 3
                        t /= 3
                        For j As Integer = 1 To 3           ' POUR LES 3 DEZOOMS:
                            ' ----- DéZoom std
                            Definir_Echelle_Y(echelle.YMin - v, echelle.YMax + v, Nothing, True)

                            ' ----- DéZoom DateHeure
                            Definir_Echelle_X(Me.X_Min.AddSeconds(t * -1), Me.X_Max.AddSeconds(t), False)

                            If Not Me.mBloquerInvalidate Then Me.Invalidate()

                            ' ----- ON BOUGE...
                            Application.DoEvents()
                            System.Threading.Thread.Sleep(1)
                        Next
                    Else
                        ' ----- DéZoom std
                        Definir_Echelle_Y(echelle.YMin - v, echelle.YMax + v, echelle, True)


                        If Not Me.mBloquerInvalidate Then Me.Invalidate()
                    End If
                Next
            End If
        Else
            ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ORDONÉES
            v = (e.YMax - e.YMin) / coefficient                         ' ici, lors d'un DéZoom,
            '   -ON CALCULE LA DIFFERENCE
            ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ABCISSES
            i = New System.TimeSpan(Me.X_Min.Ticks)
            i2 = New System.TimeSpan(Me.X_Max.Ticks)
            t = i2.TotalSeconds - i.TotalSeconds            ' ici, lors d'un DéZoom,
            t /= coefficient                             '   -ON CALCULE LA DIFFERENCE
            t = Math.Round(t, 0)                            '    -ON KIFFE LES ENTIERS
            t = CInt(t)                                     '    -ON AIME LA PRÉCISION
            animation = False

            ' ----- DÉZOOMER
            If animation Then
                v /= 3
                t /= 3
                For j As Integer = 1 To 3           ' POUR LES 3 DEZOOMS:
                    ' ----- DéZoom std
                    Definir_Echelle_Y(e.YMin - v, e.YMax + v, Nothing, True)

                    ' ----- DéZoom DateHeure
                    Definir_Echelle_X(Me.X_Min.AddSeconds(t * -1), Me.X_Max.AddSeconds(t), False)

                    If Not Me.mBloquerInvalidate Then Me.Invalidate()

                    ' ----- ON BOUGE...
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(1)
                Next
            Else
                ' ----- DéZoom std
                Definir_Echelle_Y(e.YMin - v, e.YMax + v, e, True)

                ' ----- DéZoom DateHeure
                i = New System.TimeSpan(Me.X_Min.Ticks)
                i2 = New System.TimeSpan(Me.X_Max.Ticks)
                Definir_Echelle_X(Me.X_Min.AddSeconds(t * -1), Me.X_Max.AddSeconds(t), False)

                If Not Me.mBloquerInvalidate Then Me.Invalidate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Value-only counterpart of DeZoom: each Y bound moves outward by height / coefficient, so the
    ''' default 2 doubles the height. The date window is untouched.
    ''' </summary>
    Public Sub DeZoom_Valeurs(Optional ByVal animation As Boolean = False, _
                      Optional ByVal coefficient As Integer = 2, _
                      Optional ByVal e As EchelleY = Nothing, _
                      Optional ByVal toutes_les_echelles As Boolean = True _
                     )
        ' ----- ON AJOUTE CETTE ACTION AUX ACTIONS ANNULLABLES
        Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Zoom_Change, My.Resources.DEZOOM_VALEURS, False, Nothing, True)

        ' ----- VARIABLES
        Dim v As Double

        If e Is Nothing Then
            ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ORDONÉES
            v = (Me.Y_Max - Me.Y_Min) / coefficient                         ' ici, lors d'un DéZoom,
            '   -ON CALCULE LA DIFFERENCE
            animation = False

            ' ----- DÉZOOMER
            If animation Then
                v /= 3
                For i As Integer = 1 To 3           ' POUR LES 3 DEZOOMS:
                    ' ----- DéZoom std
                    Definir_Echelle_Y(Me.Y_Min - v, Me.Y_Max + v, Nothing, False)

                    If Not Me.mBloquerInvalidate Then Me.Invalidate()

                    ' ----- ON BOUGE...
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(1)

                Next
            Else
                ' ----- DéZoom std
                Definir_Echelle_Y(Me.Y_Min - v, Me.Y_Max + v, Nothing, False)

                If Not Me.mBloquerInvalidate Then Me.Invalidate()
            End If

            ' ----- GESTION DES ECHELLES SUPPLEMENTAIRES
            If toutes_les_echelles Then
                For Each echelle As EchelleY In mLesEchellesY
                    ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ORDONÉES
                    v = (echelle.YMax - echelle.YMin) / coefficient                         ' ici, lors d'un DéZoom,
                    '   -ON CALCULE LA DIFFERENCE
                    animation = False

                    ' ----- DÉZOOMER
                    If animation Then
                        v /= 3
                        For i As Integer = 1 To 3           ' POUR LES 3 DEZOOMS:
                            ' ----- DéZoom std
                            Definir_Echelle_Y(echelle.YMin - v, echelle.YMax + v, echelle, toutes_les_echelles)

                            If Not Me.mBloquerInvalidate Then Me.Invalidate()

                            ' ----- ON BOUGE...
                            Application.DoEvents()
                            System.Threading.Thread.Sleep(1)
                        Next
                    Else
                        ' ----- DéZoom std
                        Definir_Echelle_Y(echelle.YMin - v, echelle.YMax + v, echelle, toutes_les_echelles)

                        If Not Me.mBloquerInvalidate Then Me.Invalidate()
                    End If
                Next
            End If
        Else
            ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ORDONÉES
            v = (e.YMax - e.YMin) / coefficient                         ' ici, lors d'un DéZoom,
            '   -ON CALCULE LA DIFFERENCE
            animation = False

            ' ----- DÉZOOMER
            If animation Then
                v /= 3
                For i As Integer = 1 To 3           ' POUR LES 3 DEZOOMS:
                    ' ----- DéZoom std
                    Definir_Echelle_Y(e.YMin - v, e.YMax + v, e, toutes_les_echelles)

                    If Not Me.mBloquerInvalidate Then Me.Invalidate()

                    ' ----- ON BOUGE...
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(1)

                Next
            Else
                ' ----- DéZoom std
                Definir_Echelle_Y(e.YMin - v, e.YMax + v, e, toutes_les_echelles)

                If Not Me.mBloquerInvalidate Then Me.Invalidate()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Date-only counterpart of DeZoom: each end moves outward by span / coefficient whole seconds,
    ''' so the default 2 doubles the window. The Y scales are untouched.
    ''' </summary>
    Public Sub DeZoom_DateHeure(Optional ByVal animation As Boolean = False, _
                      Optional ByVal coefficient As Integer = 2 _
                     )
        ' ----- ON AJOUTE CETTE ACTION AUX ACTIONS ANNULLABLES
        Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Zoom_Change, My.Resources.DEZOOM_DATES_HEURES, False, Nothing, True)

        ' ----- VARIABLES
        Dim t As Double
        Dim i As System.TimeSpan
        Dim i2 As System.TimeSpan

        ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ABCISSES
        i = New System.TimeSpan(Me.X_Min.Ticks)
        i2 = New System.TimeSpan(Me.X_Max.Ticks)
        t = i2.TotalSeconds - i.TotalSeconds            ' ici, lors d'un DéZoom,
        t /= coefficient                             '   -ON CALCULE LA DIFFERENCE
        t = Math.Round(t, 0)                            '    -ON KIFFE LES ENTIERS
        t = CInt(t)                                     '    -ON AIME LA PRÉCISION

        animation = False

        ' ----- DÉZOOMER
        If animation Then
            t /= 3
            For j As Integer = 1 To 3           ' POUR LES 3 DEZOOMS:
                ' ----- DéZoom DateHeure
                Definir_Echelle_X(Me.X_Min.AddSeconds(t * -1), Me.X_Max.AddSeconds(t), False)

                If Not Me.mBloquerInvalidate Then Me.Invalidate()

                ' ----- ON BOUGE...
                Application.DoEvents()
                System.Threading.Thread.Sleep(100)

            Next
        Else
            ' ----- DéZoom DateHeure
            i = New System.TimeSpan(Me.X_Min.Ticks)
            i2 = New System.TimeSpan(Me.X_Max.Ticks)
            Definir_Echelle_X(Me.X_Min.AddSeconds(t * -1), Me.X_Max.AddSeconds(t), False)

            If Not Me.mBloquerInvalidate Then Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Each bound moves inward by range / coefficient, so the default 4 keeps half of both ranges:
    ''' Y 0..100 becomes 25..75 and a 2 h window becomes its middle hour. A coefficient of 2
    ''' collapses each range to its midpoint and 1 turns it inside out, so callers need a value
    ''' above 2.
    ''' </summary>
    Public Sub Zoom(Optional ByVal animation As Boolean = False, _
                      Optional ByVal coefficient As Integer = 4, _
                      Optional ByVal e As EchelleY = Nothing, _
                    Optional ByVal toutes_les_echelles As Boolean = True _
                     )
        ' ----- ON AJOUTE CETTE ACTION AUX ACTIONS ANNULLABLES
        Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Zoom_Change, My.Resources.ZOOM_GLOBAL, False, Nothing, True)

        ' ----- VARIABLES
        Dim v, t As Double
        Dim i As System.TimeSpan
        Dim i2 As System.TimeSpan

        If e Is Nothing Then
            ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ORDONÉES
            v = (Me.Y_Max - Me.Y_Min) / coefficient                         ' ici, lors d'un DéZoom,
            '   -ON CALCULE LA DIFFERENCE

            ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ABCISSES
            i = New System.TimeSpan(Me.X_Min.Ticks)
            i2 = New System.TimeSpan(Me.X_Max.Ticks)
            ' Rounded to whole seconds before AddSeconds: a 2 h window with the default 4 gives
            ' 1800 s off each end.
            t = i2.TotalSeconds - i.TotalSeconds            ' ici, lors d'un DéZoom,
            t /= coefficient                             '   -ON CALCULE LA DIFFERENCE
            t = Math.Round(t, 0)                            '    -ON KIFFE LES ENTIERS
            t = CInt(t)                                     '    -ON AIME LA PRÉCISION

            animation = False

            ' ----- DÉZOOMER
            If animation Then
                v /= 3
                t /= 3
                For j As Integer = 1 To 3           ' POUR LES 3 DEZOOMS:
                    ' ----- DéZoom std
                    Definir_Echelle_Y(Me.Y_Min + v, Me.Y_Max - v, Nothing, True)

                    ' ----- DéZoom DateHeure
                    Definir_Echelle_X(Me.X_Min.AddSeconds(t), Me.X_Max.AddSeconds(t * -1), False)

                    If Not Me.mBloquerInvalidate Then Me.Invalidate()

                    ' ----- ON BOUGE...
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(1)

                Next
            Else
                ' ----- DéZoom std
                Definir_Echelle_Y(Me.Y_Min + v, Me.Y_Max - v, Nothing, False)

                ' ----- DéZoom DateHeure
                Definir_Echelle_X(Me.X_Min.AddSeconds(t), Me.X_Max.AddSeconds(t * -1), False)

                If Not Me.mBloquerInvalidate Then Me.Invalidate()
            End If


            ' ----- GESTION DES ECHELLES SUPPLEMENTAIRES
            If toutes_les_echelles Then
                For Each echelle As EchelleY In mLesEchellesY
                    ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ORDONÉES
                    v = (echelle.YMax - echelle.YMin) / coefficient                         ' ici, lors d'un DéZoom,
                    '   -ON CALCULE LA DIFFERENCE

                    ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ABCISSES
                    i = New System.TimeSpan(Me.X_Min.Ticks)
                    i2 = New System.TimeSpan(Me.X_Max.Ticks)
                    t = i2.TotalSeconds - i.TotalSeconds            ' ici, lors d'un DéZoom,
                    t /= coefficient                             '   -ON CALCULE LA DIFFERENCE
                    t = Math.Round(t, 0)                            '    -ON KIFFE LES ENTIERS
                    t = CInt(t)                                     '    -ON AIME LA PRÉCISION

                    animation = False

                    ' ----- DÉZOOMER
                    If animation Then
                        v /= 3
                        t /= 3
                        For j As Integer = 1 To 3           ' POUR LES 3 DEZOOMS:
                            ' ----- DéZoom std
                            Definir_Echelle_Y(echelle.YMin + v, echelle.YMax - v, Nothing, True)

                            ' ----- DéZoom DateHeure
                            Definir_Echelle_X(Me.X_Min.AddSeconds(t), Me.X_Max.AddSeconds(t * -1), False)

                            If Not Me.mBloquerInvalidate Then Me.Invalidate()

                            ' ----- ON BOUGE...
                            Application.DoEvents()
                            System.Threading.Thread.Sleep(1)

                        Next
                    Else
                        ' ----- DéZoom std
                        Definir_Echelle_Y(echelle.YMin + v, echelle.YMax - v, echelle, True)


                        If Not Me.mBloquerInvalidate Then Me.Invalidate()
                    End If
                Next
            End If
        Else
            ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ORDONÉES
            v = (e.YMax - e.YMin) / coefficient                         ' ici, lors d'un DéZoom,
            '   -ON CALCULE LA DIFFERENCE

            ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ABCISSES
            i = New System.TimeSpan(Me.X_Min.Ticks)
            i2 = New System.TimeSpan(Me.X_Max.Ticks)
            t = i2.TotalSeconds - i.TotalSeconds            ' ici, lors d'un DéZoom,
            t /= coefficient                             '   -ON CALCULE LA DIFFERENCE
            t = Math.Round(t, 0)                            '    -ON KIFFE LES ENTIERS
            t = CInt(t)                                     '    -ON AIME LA PRÉCISION

            animation = False

            ' ----- DÉZOOMER
            If animation Then
                v /= 3
                t /= 3
                For j As Integer = 1 To 3           ' POUR LES 3 DEZOOMS:
                    ' ----- DéZoom std
                    Definir_Echelle_Y(e.YMin + v, e.YMax - v, Nothing, True)

                    ' ----- DéZoom DateHeure
                    Definir_Echelle_X(Me.X_Min.AddSeconds(t), Me.X_Max.AddSeconds(t * -1), False)

                    If Not Me.mBloquerInvalidate Then Me.Invalidate()

                    ' ----- ON BOUGE...
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(1)

                Next
            Else
                ' ----- DéZoom std
                Definir_Echelle_Y(e.YMin + v, e.YMax - v, e, True)

                ' ----- DéZoom DateHeure
                Definir_Echelle_X(Me.X_Min.AddSeconds(t), Me.X_Max.AddSeconds(t * -1), False)

                If Not Me.mBloquerInvalidate Then Me.Invalidate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Value-only counterpart of Zoom: each bound moves inward by height / coefficient, so the
    ''' default 4 halves the height. The coefficient must exceed 2 for the range to stay the right
    ''' way round.
    ''' </summary>
    Public Sub Zoom_Valeurs(Optional ByVal animation As Boolean = False, _
                      Optional ByVal coefficient As Integer = 4, _
                      Optional ByVal e As EchelleY = Nothing, _
                    Optional ByVal toutes_les_echelles As Boolean = True _
                     )
        ' ----- ON AJOUTE CETTE ACTION AUX ACTIONS ANNULLABLES
        Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Zoom_Change, My.Resources.ZOOM_VALEURS, False, Nothing, True)

        ' ----- VARIABLES
        Dim v As Double

        If e Is Nothing Then
            ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ORDONÉES
            v = (Me.Y_Max - Me.Y_Min) / coefficient                         ' ici, lors d'un DéZoom,
            '   -ON CALCULE LA DIFFERENCE
            animation = False

            ' ----- DÉZOOMER
            If animation Then
                v /= 3
                For i As Integer = 1 To 3           ' POUR LES 3 DEZOOMS:
                    ' ----- DéZoom std
                    Definir_Echelle_Y(Me.Y_Min + v, Me.Y_Max - v, Nothing, False)

                    If Not Me.mBloquerInvalidate Then Me.Invalidate()

                    ' ----- ON BOUGE...
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(1)

                Next
            Else
                ' ----- DéZoom std
                Definir_Echelle_Y(Me.Y_Min + v, Me.Y_Max - v, Nothing, False)

                If Not Me.mBloquerInvalidate Then Me.Invalidate()
            End If

            ' ----- GESTION DES ECHELLES SUPPLEMENTAIRES
            If toutes_les_echelles Then
                For Each echelle As EchelleY In mLesEchellesY
                    ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ORDONÉES
                    v = (echelle.YMax - echelle.YMin) / coefficient                         ' ici, lors d'un DéZoom,
                    '   -ON CALCULE LA DIFFERENCE
                    animation = False

                    ' ----- DÉZOOMER
                    If animation Then
                        v /= 3
                        For i As Integer = 1 To 3           ' POUR LES 3 DEZOOMS:
                            ' ----- DéZoom std
                            Definir_Echelle_Y(echelle.YMin + v, echelle.YMax - v, echelle, toutes_les_echelles)

                            If Not Me.mBloquerInvalidate Then Me.Invalidate()

                            ' ----- ON BOUGE...
                            Application.DoEvents()
                            System.Threading.Thread.Sleep(1)
                        Next
                    Else
                        ' ----- DéZoom std
                        Definir_Echelle_Y(echelle.YMin + v, echelle.YMax - v, echelle, toutes_les_echelles)

                        If Not Me.mBloquerInvalidate Then Me.Invalidate()
                    End If
                Next
            End If
        Else
            ' ----- RÉCUPÉRER LES VALEURS ACTUELLES DES ORDONÉES
            v = (e.YMax - e.YMin) / coefficient                         ' ici, lors d'un DéZoom,
            '   -ON CALCULE LA DIFFERENCE
            animation = False

            ' ----- DÉZOOMER
            If animation Then
                v /= 3
                For i As Integer = 1 To 3           ' POUR LES 3 DEZOOMS:
                    ' ----- DéZoom std
                    Definir_Echelle_Y(e.YMin + v, e.YMax - v, e, toutes_les_echelles)

                    If Not Me.mBloquerInvalidate Then Me.Invalidate()

                    ' ----- ON BOUGE...
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(1)

                Next
            Else
                ' ----- DéZoom std
                Definir_Echelle_Y(e.YMin + v, e.YMax - v, e, toutes_les_echelles)

                If Not Me.mBloquerInvalidate Then Me.Invalidate()
            End If
        End If
    End Sub
#End Region

End Class
