' Computes where line and marker labels sit, finds which curve, comment, line or marker lies under
' the mouse, and draws the day separators on the graph. Both label functions build the label text,
' measure it, pad it by m_Espacement_Commentaire_Texte_Bordure and centre it on an anchor taken
' from the axis lengths and the DISTANCE_ECHELLE_* offsets. The proximity functions use the same
' rectangles and pixel conversions, so labels are hit exactly where they are laid out. Each
' proximity function returns an index into its collection, or -1, and accepts a hit only within
' m_Pixel_Mini_Selection_Objet pixels. The day drawing routines paint onto the shared m_Graphics,
' so they rely on it being set to the surface being drawn.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Color
Imports System.Collections.Generic

Partial Public Class SelviLin
  Inherits System.Windows.Forms.UserControl
  Implements System.ICloneable

#Region "Variables"
  ' Espacement entre le graphe et la bordure de l'écran

#End Region

  ''' <summary>
  ''' Returns the padded label rectangle of a line in control pixels. A horizontal line's label is
  ''' centred on the value's pixel row, at a percentage of the X axis length. A vertical line's
  ''' label is centred on the date's pixel column, at a percentage of the Y axis length. The
  ''' optional libelle is written only when the caller passes a non-Nothing string, so a caller who
  ''' wants the text must pass an initialised variable such as "".
  ''' </summary>
  Private Function Calculer_Rectangle_Libelle_Ligne(ByVal l As LGLigne, Optional ByRef libelle As String = Nothing) As Drawing.Rectangle

    Dim chaine_en_cours As String = ""
    Dim taille_rectangle_en_cours As SizeF
    Dim rectangle_libelle_texte_bordure_ligne As Rectangle
    Dim position_en_cours As Integer

    ' Starts as an empty rectangle at 0,0, which is what comes back for an orientation matched by
    ' neither case.
    rectangle_libelle_texte_bordure_ligne = New Rectangle(0, 0, 0, 0)

    If l.Afficher_Texte Then

      Select Case l.Orientation

        Case LGLigne.e_Orientation.Horizontale

          ' Rounded to two decimals, then shown with one, e.g. a value of 7 becomes "7.0".
          chaine_en_cours = Math.Round(l.Valeur, 2).ToString("0.0")

          ' The unit of the line's own Y scale takes priority; the control-wide mUnite is used
          ' only when that scale is missing or has no unit.
          If (l.EchelleY IsNot Nothing) AndAlso (l.EchelleY.Unite.Length > 0) Then
            chaine_en_cours &= " " & l.EchelleY.Unite
          Else
            If (mUnite IsNot Nothing) AndAlso (mUnite.Length > 0) Then
              chaine_en_cours &= " " & mUnite
            End If
          End If

          ' A comment-style label puts the text on its own line below the value; a small label
          ' appends it after " : ", e.g. "7.0 : Max".
          If l.Texte.Length > 0 Then
            Select Case l.Type_Texte
              Case LGLigne.e_Type_Texte.Commentaire
                chaine_en_cours &= vbCrLf & l.Texte
              Case LGLigne.e_Type_Texte.Petit
                chaine_en_cours &= " : " & l.Texte
            End Select
          End If

          ' The font depends on the text type. If Type_Texte matches neither case, the size stays
          ' zero and the rectangle is just the padding.
          Select Case l.Type_Texte
            Case LGLigne.e_Type_Texte.Commentaire
              taille_rectangle_en_cours = Mesurer_Texte(chaine_en_cours, m_Police_Commentaire)
            Case LGLigne.e_Type_Texte.Petit
              taille_rectangle_en_cours = Mesurer_Texte(chaine_en_cours, m_Police_Petit_Texte)
          End Select

          ' Padding is added on both sides, e.g. text 40 px wide with a spacing of 3 gives a 46 px
          ' wide rectangle.
          rectangle_libelle_texte_bordure_ligne.Width = Math.Round(taille_rectangle_en_cours.Width + (m_Espacement_Commentaire_Texte_Bordure * 2), 0)
          rectangle_libelle_texte_bordure_ligne.Height = Math.Round(taille_rectangle_en_cours.Height + (m_Espacement_Commentaire_Texte_Bordure * 2), 0)
          ' The anchor column runs from the left scale offset along the X axis, e.g. a 600 px axis
          ' at 25% places it 150 px right of DISTANCE_ECHELLE_GAUCHE.
          position_en_cours = Math.Round(DISTANCE_ECHELLE_GAUCHE + m_Longueur_Axe_X * (l.Pourcentage_Placement_Texte / 100), 0)
          ' Subtracting half the text width and the padding centres the text on the anchor, e.g. a
          ' 46 px rectangle starts 23 px left of it.
          rectangle_libelle_texte_bordure_ligne.X = Math.Round(position_en_cours - taille_rectangle_en_cours.Width / 2 - m_Espacement_Commentaire_Texte_Bordure, 0)
          ' The row is the line's value converted through the line's own Y scale, so lines on
          ' different scales place their labels on their own axis.
          rectangle_libelle_texte_bordure_ligne.Y = Math.Round(Valeur_En_Pixel(l.Valeur, l.EchelleY) - taille_rectangle_en_cours.Height / 2 - m_Espacement_Commentaire_Texte_Bordure, 0)

        Case LGLigne.e_Orientation.Verticale

          ' A vertical line is labelled with its date and time in m_format_dateheure_ligne, not
          ' with a value.
          chaine_en_cours = l.DateHeure.ToString(m_format_dateheure_ligne)

          If l.Texte.Length > 0 Then
            Select Case l.Type_Texte
              Case LGLigne.e_Type_Texte.Commentaire
                chaine_en_cours &= vbCrLf & l.Texte
              Case LGLigne.e_Type_Texte.Petit
                chaine_en_cours &= " : " & l.Texte
            End Select
          End If

          Select Case l.Type_Texte
            Case LGLigne.e_Type_Texte.Commentaire
              taille_rectangle_en_cours = Mesurer_Texte(chaine_en_cours, m_Police_Commentaire)
            Case LGLigne.e_Type_Texte.Petit
              taille_rectangle_en_cours = Mesurer_Texte(chaine_en_cours, m_Police_Petit_Texte)
          End Select

          rectangle_libelle_texte_bordure_ligne.Width = Math.Round(taille_rectangle_en_cours.Width + (m_Espacement_Commentaire_Texte_Bordure * 2), 0)
          rectangle_libelle_texte_bordure_ligne.Height = Math.Round(taille_rectangle_en_cours.Height + (m_Espacement_Commentaire_Texte_Bordure * 2), 0)
          ' For vertical lines the percentage is measured down from the top of the Y axis, so 0%
          ' puts the label at the top.
          position_en_cours = Math.Round(DISTANCE_ECHELLE_HAUT + m_Longueur_Axe_Y * (l.Pourcentage_Placement_Texte / 100), 0)
          rectangle_libelle_texte_bordure_ligne.X = Math.Round(DateHeure_En_Pixel(l.DateHeure) - taille_rectangle_en_cours.Width / 2 - m_Espacement_Commentaire_Texte_Bordure, 0)
          rectangle_libelle_texte_bordure_ligne.Y = Math.Round(position_en_cours - taille_rectangle_en_cours.Height / 2 - m_Espacement_Commentaire_Texte_Bordure, 0)

      End Select

      ' Returns the full text so a caller can draw exactly what was measured.
      If libelle IsNot Nothing Then libelle = chaine_en_cours

      Return rectangle_libelle_texte_bordure_ligne

    Else

      ' Même s'il n'y a pas de texte, on renvoie un rectangle pour déterminer où placer la ligne pour accéder ensuite au marqueur
      Select Case l.Orientation

        Case LGLigne.e_Orientation.Horizontale

          ' A single space gives a rectangle one character high, so a line without text still has
          ' a hit area around its anchor.
          chaine_en_cours = " "

          Select Case l.Type_Texte
            Case LGLigne.e_Type_Texte.Commentaire
              taille_rectangle_en_cours = Mesurer_Texte(chaine_en_cours, m_Police_Commentaire)
            Case LGLigne.e_Type_Texte.Petit
              taille_rectangle_en_cours = Mesurer_Texte(chaine_en_cours, m_Police_Petit_Texte)
          End Select

          rectangle_libelle_texte_bordure_ligne.Width = Math.Round(taille_rectangle_en_cours.Width + (m_Espacement_Commentaire_Texte_Bordure * 2), 0)
          rectangle_libelle_texte_bordure_ligne.Height = Math.Round(taille_rectangle_en_cours.Height + (m_Espacement_Commentaire_Texte_Bordure * 2), 0)
          position_en_cours = Math.Round(DISTANCE_ECHELLE_GAUCHE + m_Longueur_Axe_X * (l.Pourcentage_Placement_Texte / 100), 0)
          rectangle_libelle_texte_bordure_ligne.X = Math.Round(position_en_cours - taille_rectangle_en_cours.Width / 2 - m_Espacement_Commentaire_Texte_Bordure, 0)
          rectangle_libelle_texte_bordure_ligne.Y = Math.Round(Valeur_En_Pixel(l.Valeur, l.EchelleY) - taille_rectangle_en_cours.Height / 2 - m_Espacement_Commentaire_Texte_Bordure, 0)

        Case LGLigne.e_Orientation.Verticale

          chaine_en_cours = " "

          Select Case l.Type_Texte
            Case LGLigne.e_Type_Texte.Commentaire
              taille_rectangle_en_cours = Mesurer_Texte(chaine_en_cours, m_Police_Commentaire)
            Case LGLigne.e_Type_Texte.Petit
              taille_rectangle_en_cours = Mesurer_Texte(chaine_en_cours, m_Police_Petit_Texte)
          End Select

          rectangle_libelle_texte_bordure_ligne.Width = Math.Round(taille_rectangle_en_cours.Width + (m_Espacement_Commentaire_Texte_Bordure * 2), 0)
          rectangle_libelle_texte_bordure_ligne.Height = Math.Round(taille_rectangle_en_cours.Height + (m_Espacement_Commentaire_Texte_Bordure * 2), 0)
          position_en_cours = Math.Round(DISTANCE_ECHELLE_HAUT + m_Longueur_Axe_Y * (l.Pourcentage_Placement_Texte / 100), 0)
          rectangle_libelle_texte_bordure_ligne.X = Math.Round(DateHeure_En_Pixel(l.DateHeure) - taille_rectangle_en_cours.Width / 2 - m_Espacement_Commentaire_Texte_Bordure, 0)
          rectangle_libelle_texte_bordure_ligne.Y = Math.Round(position_en_cours - taille_rectangle_en_cours.Height / 2 - m_Espacement_Commentaire_Texte_Bordure, 0)

      End Select

      If libelle IsNot Nothing Then libelle = chaine_en_cours
      Return rectangle_libelle_texte_bordure_ligne
    End If

  End Function

  ''' <summary>
  ''' Returns the padded label rectangle of a marker that spans two lines. A vertical marker
  ''' measures between two horizontal lines and shows the value difference. A horizontal marker
  ''' measures between two vertical lines and shows the elapsed time. Both list each calculation and
  ''' the optional text, always in the comment font. The Single results are assigned to Integer
  ''' fields without Math.Round, so the implicit conversion that Option Strict Off allows does the
  ''' rounding. libelle is filled only when the caller passes a non-Nothing string.
  ''' </summary>
  Private Function Calculer_Rectangle_Libelle_Marqueur(ByVal m As LGMarqueur, Optional ByRef libelle As String = Nothing) As Drawing.Rectangle

    Dim chaine_en_cours As String = ""
    Dim taille_rectangle_en_cours As SizeF
    Dim rectangle_libelle_texte_bordure_ligne As Rectangle
    Dim position_en_cours As Single

    Dim lgline_max As LGLigne
    Dim lgline_min As LGLigne

    rectangle_libelle_texte_bordure_ligne = New Rectangle(0, 0, 0, 0)

    If m.Afficher_Texte Then

      Select Case m.Orientation

        Case LGLigne.e_Orientation.Verticale

          ' Sorts the two lines by value; on a tie the start line counts as the maximum.
          If m.LGLigne_Debut.Valeur >= m.LGLigne_Fin.Valeur Then
            lgline_max = m.LGLigne_Debut
            lgline_min = m.LGLigne_Fin
          Else
            lgline_max = m.LGLigne_Fin
            lgline_min = m.LGLigne_Debut
          End If

          ' The difference is end minus start, not max minus min, so it can be negative: start 10
          ' and end 4 give "-6.00".
          chaine_en_cours = Format(Math.Round(m.LGLigne_Fin.Valeur - m.LGLigne_Debut.Valeur, 2), "0.00")

          ' The unit comes from the higher line's scale, then the lower line's scale, then the
          ' control-wide mUnite.
          If (lgline_max.EchelleY IsNot Nothing) AndAlso (lgline_max.EchelleY.Unite.Length > 0) Then
            chaine_en_cours &= " " & lgline_max.EchelleY.Unite
          ElseIf lgline_min.EchelleY IsNot Nothing AndAlso (lgline_min.EchelleY.Unite.Length > 0) Then
            chaine_en_cours &= " " & lgline_min.EchelleY.Unite
          ElseIf mUnite.Length > 0 Then
            chaine_en_cours &= " " & mUnite
          End If

          ' Each calculation adds a row "Titre = value", rounded to two decimals, followed by its
          ' unit symbol only when it has one.
          If m.LesCalculs.Count > 0 Then
            For Each calcul As LGMarqueur.Calcul In m.LesCalculs
              chaine_en_cours &= vbCrLf & calcul.Titre & " = " & Math.Round(calcul.ValeurCalculer(), 2)
              If calcul.PossedeUnite Then
                chaine_en_cours &= " " & calcul.UniteSigle
              End If
            Next calcul
          End If

          If m.Texte.Length > 0 Then
            chaine_en_cours &= vbCrLf & m.Texte
          End If

          taille_rectangle_en_cours = Mesurer_Texte(chaine_en_cours, m_Police_Commentaire)

          rectangle_libelle_texte_bordure_ligne.Width = taille_rectangle_en_cours.Width + (m_Espacement_Commentaire_Texte_Bordure * 2)
          rectangle_libelle_texte_bordure_ligne.Height = taille_rectangle_en_cours.Height + (m_Espacement_Commentaire_Texte_Bordure * 2)
          ' The label column follows Pourcentage_Placement_Ligne across the X axis, while
          ' Pourcentage_Placement_Texte slides the label along the marker between its two lines.
          position_en_cours = DISTANCE_ECHELLE_GAUCHE + m_Longueur_Axe_X * CSng(m.Pourcentage_Placement_Ligne / 100)
          rectangle_libelle_texte_bordure_ligne.X = position_en_cours - taille_rectangle_en_cours.Width / 2 - m_Espacement_Commentaire_Texte_Bordure

          ' Interpolates from the higher value's pixel toward the lower one's. With pixels 100 and
          ' 300 and a text placement of 25%, Y = 100 + 200 × 0.75 = 250, so 100% sits on the
          ' higher-value line and 0% on the lower one.
          position_en_cours = Valeur_En_Pixel(lgline_max.Valeur, lgline_max.EchelleY)
          position_en_cours += CSng((Valeur_En_Pixel(lgline_min.Valeur, lgline_min.EchelleY) - position_en_cours) * ((100 - m.Pourcentage_Placement_Texte) / 100))

          rectangle_libelle_texte_bordure_ligne.Y = position_en_cours - taille_rectangle_en_cours.Height / 2 - m_Espacement_Commentaire_Texte_Bordure

        Case LGLigne.e_Orientation.Horizontale

          ' Sorts the two lines by time, so the displayed duration is never negative; on a tie the
          ' start line counts as the earlier one.
          If m.LGLigne_Debut.DateHeure <= m.LGLigne_Fin.DateHeure Then
            lgline_min = m.LGLigne_Debut
            lgline_max = m.LGLigne_Fin
          Else
            lgline_min = m.LGLigne_Fin
            lgline_max = m.LGLigne_Debut
          End If

          chaine_en_cours = TimeSpanToString(lgline_max.DateHeure.Subtract(lgline_min.DateHeure))

          If m.LesCalculs.Count > 0 Then
            For Each calcul As LGMarqueur.Calcul In m.LesCalculs
              chaine_en_cours &= vbCrLf & calcul.Titre & " = " & Math.Round(calcul.ValeurCalculer(), 2)
              If calcul.PossedeUnite Then
                chaine_en_cours &= " " & calcul.UniteSigle
              End If
            Next calcul
          End If

          If m.Texte.Length > 0 Then
            chaine_en_cours &= vbCrLf & m.Texte
          End If

          taille_rectangle_en_cours = Mesurer_Texte(chaine_en_cours, m_Police_Commentaire)

          rectangle_libelle_texte_bordure_ligne.Width = taille_rectangle_en_cours.Width + (m_Espacement_Commentaire_Texte_Bordure * 2)
          rectangle_libelle_texte_bordure_ligne.Height = taille_rectangle_en_cours.Height + (m_Espacement_Commentaire_Texte_Bordure * 2)

          ' The row is measured up from the bottom of the Y axis, e.g. a 400 px axis at 25% gives
          ' DISTANCE_ECHELLE_HAUT + 300.
          position_en_cours = DISTANCE_ECHELLE_HAUT + CSng(m_Longueur_Axe_Y * ((100 - m.Pourcentage_Placement_Ligne) / 100))

          ' The label column is the earlier time plus a share of the span, e.g. lines at 10:00 and
          ' 12:00 at 25% centre the label on 10:30.
          rectangle_libelle_texte_bordure_ligne.X = DateHeure_En_Pixel(lgline_min.DateHeure.AddSeconds(lgline_max.DateHeure.Subtract(lgline_min.DateHeure).TotalSeconds * (m.Pourcentage_Placement_Texte / 100))) - taille_rectangle_en_cours.Width / 2 - m_Espacement_Commentaire_Texte_Bordure
          rectangle_libelle_texte_bordure_ligne.Y = position_en_cours - taille_rectangle_en_cours.Height / 2 - m_Espacement_Commentaire_Texte_Bordure

      End Select

      If libelle IsNot Nothing Then libelle = chaine_en_cours
      Return rectangle_libelle_texte_bordure_ligne

    Else

      ' Même s'il n'y a pas de texte, on renvoie un rectangle pour déterminer où placer le marqueur pour ensuite prendre en compte la ligne ou doit prendre en compte le marqueur
      Select Case m.Orientation

        Case LGLigne.e_Orientation.Verticale

          ' The same anchors are computed without text, so a marker without a label still gets a
          ' hit area where its label would be.
          If m.LGLigne_Debut.Valeur >= m.LGLigne_Fin.Valeur Then
            lgline_max = m.LGLigne_Debut
            lgline_min = m.LGLigne_Fin
          Else
            lgline_max = m.LGLigne_Fin
            lgline_min = m.LGLigne_Debut
          End If

          chaine_en_cours = " "

          taille_rectangle_en_cours = Mesurer_Texte(chaine_en_cours, m_Police_Commentaire)

          rectangle_libelle_texte_bordure_ligne.Width = taille_rectangle_en_cours.Width + (m_Espacement_Commentaire_Texte_Bordure * 2)
          rectangle_libelle_texte_bordure_ligne.Height = taille_rectangle_en_cours.Height + (m_Espacement_Commentaire_Texte_Bordure * 2)
          position_en_cours = DISTANCE_ECHELLE_GAUCHE + m_Longueur_Axe_X * CSng(m.Pourcentage_Placement_Ligne / 100)
          rectangle_libelle_texte_bordure_ligne.X = position_en_cours - taille_rectangle_en_cours.Width / 2 - m_Espacement_Commentaire_Texte_Bordure

          position_en_cours = Valeur_En_Pixel(lgline_max.Valeur, lgline_max.EchelleY)
          position_en_cours += CSng((Valeur_En_Pixel(lgline_min.Valeur, lgline_min.EchelleY) - position_en_cours) * ((100 - m.Pourcentage_Placement_Texte) / 100))

          rectangle_libelle_texte_bordure_ligne.Y = position_en_cours - taille_rectangle_en_cours.Height / 2 - m_Espacement_Commentaire_Texte_Bordure

        Case LGLigne.e_Orientation.Horizontale

          If m.LGLigne_Debut.DateHeure <= m.LGLigne_Fin.DateHeure Then
            lgline_min = m.LGLigne_Debut
            lgline_max = m.LGLigne_Fin
          Else
            lgline_min = m.LGLigne_Fin
            lgline_max = m.LGLigne_Debut
          End If

          chaine_en_cours = " "

          taille_rectangle_en_cours = Mesurer_Texte(chaine_en_cours, m_Police_Commentaire)

          rectangle_libelle_texte_bordure_ligne.Width = taille_rectangle_en_cours.Width + (m_Espacement_Commentaire_Texte_Bordure * 2)
          rectangle_libelle_texte_bordure_ligne.Height = taille_rectangle_en_cours.Height + (m_Espacement_Commentaire_Texte_Bordure * 2)

          position_en_cours = DISTANCE_ECHELLE_HAUT + CSng(m_Longueur_Axe_Y * ((100 - m.Pourcentage_Placement_Ligne) / 100))

          rectangle_libelle_texte_bordure_ligne.X = DateHeure_En_Pixel(lgline_min.DateHeure.AddSeconds(lgline_max.DateHeure.Subtract(lgline_min.DateHeure).TotalSeconds * (m.Pourcentage_Placement_Texte / 100))) - taille_rectangle_en_cours.Width / 2 - m_Espacement_Commentaire_Texte_Bordure
          rectangle_libelle_texte_bordure_ligne.Y = position_en_cours - taille_rectangle_en_cours.Height / 2 - m_Espacement_Commentaire_Texte_Bordure

      End Select

      If libelle IsNot Nothing Then libelle = chaine_en_cours
      Return rectangle_libelle_texte_bordure_ligne

    End If

  End Function

  ''' <summary>
  ''' For every curve, finds the curve point at the mouse's time and measures the straight-line
  ''' pixel distance from the mouse to it. It keeps the closest curve within
  ''' m_Pixel_Mini_Selection_Objet and returns its index in m_Les_Courbes, or -1. On equal distances
  ''' the earlier curve wins, because replacement needs a strictly smaller gap.
  ''' </summary>
  Private Function LGCourbe_Proche(ByVal position_souris_sur_graphe As Point, Optional ByRef lgpoint_proche As LGPoint = Nothing, Optional ByRef courbe_concernee As s_Courbe = Nothing) As Integer

    Dim index_courbe As Integer = -1
    Dim courbe_proche_trouvee As Boolean = False
    Dim ecart_pixel_minimal As Double = 0
    Dim index_return As Integer = 0
    Dim ce_placement As LGPoint.e_Placement
    Dim ce_lgpoint As LGPoint
    Dim lgpoint_proche_temporaire As LGPoint = Nothing
    Dim courbe_concernee_temporaire As s_Courbe = Nothing

    For Each la_courbe As SelviLin.s_Courbe In m_Les_Courbes

      index_courbe += 1
      ' A fresh point for each curve keeps the candidate already stored in
      ' lgpoint_proche_temporaire from being overwritten by the next curve's lookup.
      ce_lgpoint = New LGPoint

      ' Temperature, stepped and multiple curves share the same lookup; dry-contact curves also
      ' pass their Pourcentage_Pixel_Y band position.
      Select Case la_courbe.Type_Courbe
        Case e_Type_Courbe.Temperature, e_Type_Courbe.en_escalier
          ce_placement = Verifier_Valeur_Courbe_X_Souris(la_courbe.Courbe, Pixel_En_DateHeure(position_souris_sur_graphe.X), ce_lgpoint)
        Case e_Type_Courbe.Contact_Sec
          ce_placement = Verifier_Valeur_Courbe_X_Contact_Sec_Souris(la_courbe.Courbe, Pixel_En_DateHeure(position_souris_sur_graphe.X), la_courbe.Pourcentage_Pixel_Y, ce_lgpoint)
        Case e_Type_Courbe.Multiple
          ce_placement = Verifier_Valeur_Courbe_X_Souris(la_courbe.Courbe, Pixel_En_DateHeure(position_souris_sur_graphe.X), ce_lgpoint)
      End Select

      ' Only a point whose placement was computed at the mouse's time can be a candidate.
      If ce_placement = LGPoint.e_Placement.Calcule Then

        Dim ce_point_pixel_compare As Point = LGPoint_En_Point(ce_lgpoint, la_courbe.EchelleY)
        Dim ecart_hypotenuse As Double

        ' Subtracting the mouse position gives the vector from the mouse to the point, e.g. point
        ' (110,50) and mouse (107,54) give (3,-4), a distance of 5.
        ce_point_pixel_compare.Offset(position_souris_sur_graphe.X * -1, position_souris_sur_graphe.Y * -1)

        ecart_hypotenuse = Calcul_Hypotenuse_Point(ce_point_pixel_compare)

        ' The threshold is inclusive.
        If ecart_hypotenuse <= m_Pixel_Mini_Selection_Objet Then
          If Not courbe_proche_trouvee Then
            courbe_proche_trouvee = True
            ecart_pixel_minimal = ecart_hypotenuse
            index_return = index_courbe
            lgpoint_proche_temporaire = ce_lgpoint
            courbe_concernee_temporaire = la_courbe
          Else
            If ecart_hypotenuse < ecart_pixel_minimal Then
              courbe_proche_trouvee = True
              ecart_pixel_minimal = ecart_hypotenuse
              index_return = index_courbe
              lgpoint_proche_temporaire = ce_lgpoint
              courbe_concernee_temporaire = la_courbe
            End If
          End If
        End If

      End If

    Next

    ' The point is copied into the caller's instance only when one was passed in. Both outputs are
    ' left untouched when no curve is close enough.
    If courbe_proche_trouvee Then
      If lgpoint_proche IsNot Nothing Then lgpoint_proche.Copie(lgpoint_proche_temporaire)
      courbe_concernee = courbe_concernee_temporaire
      Return index_return
    Else
      Return -1
    End If

  End Function

  ''' <summary>
  ''' Hit-tests comment boxes. Each box extends right and down from its anchor's pixel by the
  ''' comment's Taille, with the value converted without a specific scale. There is no early exit,
  ''' so when boxes overlap the last matching comment in m_Les_Commentaires is returned.
  ''' </summary>
  Private Function LGCommentaire_Proche(ByVal position_souris_sur_graphe As Point, Optional ByVal ne_doit_pas_etre_bloque As Boolean = True) As Integer

    Dim index_commentaire As Integer = -1
    Dim commentaire_proche_trouvee As Boolean = False

    Dim index_return As Integer = 0

    For Each le_commentaire As LGCommentaire In m_Les_Commentaires

      index_commentaire += 1

      ' With an anchor at pixel (200,80) and a size of 60×20, the hit area is X 200 to 260 and Y
      ' 80 to 100, edges included.
      If position_souris_sur_graphe.X >= DateHeure_En_Pixel(le_commentaire.Point_Placement.DateHeure) Then
        If position_souris_sur_graphe.X <= DateHeure_En_Pixel(le_commentaire.Point_Placement.DateHeure) + le_commentaire.Taille.Width Then
          If position_souris_sur_graphe.Y >= Valeur_En_Pixel(le_commentaire.Point_Placement.Valeur, Nothing) Then
            If position_souris_sur_graphe.Y <= Valeur_En_Pixel(le_commentaire.Point_Placement.Valeur, Nothing) + le_commentaire.Taille.Height Then
              commentaire_proche_trouvee = True
              index_return = index_commentaire
            End If
          End If
        End If
      End If

    Next

    If commentaire_proche_trouvee Then
      Return index_return
    Else
      Return -1
    End If

  End Function

  ''' <summary>
  ''' Finds the line under the mouse. A hit on a label beats any proximity match, and among labels
  ''' the last hit in m_Les_Lignes wins. Once a label has been hit, later lines are checked only
  ''' against their labels. A blocked line can still be picked through its label, but never by
  ''' distance.
  ''' </summary>
  Private Function LGLigne_Proche(ByVal position_souris_sur_graphe As Point, Optional ByRef est_sur_libelle As Boolean = False, Optional ByVal ne_doit_pas_etre_bloque As Boolean = True) As Integer

    Dim index_ligne As Integer = -1
    Dim ligne_proche_trouvee As Boolean = False
    Dim index_return As Integer = 0
    Dim ecart_pixel_minimal As Double = 0

    Dim ecart_pixel As Double = 0

    est_sur_libelle = False

    For Each la_ligne As LGLigne In m_Les_Lignes

      index_ligne += 1

      ' Called without libelle, so only the geometry is computed.
      If Calculer_Rectangle_Libelle_Ligne(la_ligne).Contains(position_souris_sur_graphe) Then
        ligne_proche_trouvee = True
        index_return = index_ligne
        est_sur_libelle = True
        ' Resets the stored gap so that a label hit counts as exact.
        ecart_pixel_minimal = 0
      Else

        If Not est_sur_libelle And Not la_ligne.Bloquee Then

          Select Case la_ligne.Orientation
            ' A horizontal line is measured by vertical gap and a vertical line by horizontal gap,
            ' e.g. a line at y=120 and the mouse at y=125 give -5.
            Case LGLigne.e_Orientation.Horizontale
              ecart_pixel = Valeur_En_Pixel(la_ligne.Valeur, la_ligne.EchelleY)
              ecart_pixel -= position_souris_sur_graphe.Y
            Case LGLigne.e_Orientation.Verticale
              ecart_pixel = DateHeure_En_Pixel(la_ligne.DateHeure)
              ecart_pixel -= position_souris_sur_graphe.X
          End Select

          If Math.Abs(ecart_pixel) <= m_Pixel_Mini_Selection_Objet Then
            If Not ligne_proche_trouvee Then
              ligne_proche_trouvee = True
              index_return = index_ligne
              ecart_pixel_minimal = ecart_pixel
            Else
              ' Gaps are stored signed, so absolute values are compared; equal gaps keep the
              ' earlier line.
              If Math.Abs(ecart_pixel) < Math.Abs(ecart_pixel_minimal) Then
                ligne_proche_trouvee = True
                index_return = index_ligne
                ecart_pixel_minimal = ecart_pixel
              End If
            End If
          End If

        End If
      End If

    Next

    If ligne_proche_trouvee Then
      Return index_return
    Else
      Return -1
    End If

  End Function

  ''' <summary>
  ''' Finds the marker under the mouse, with the same label-first rule as LGLigne_Proche. A marker's
  ''' connecting segment sits at a fixed row or column between its two lines. Beyond either end, the
  ''' distance is the straight-line distance to the nearer end; between the ends, it is the
  ''' perpendicular gap only.
  ''' </summary>
  Private Function LGMarqueur_Proche(ByVal position_souris_sur_graphe As Point, Optional ByRef est_sur_libelle As Boolean = False) As Integer

    Dim index_marqueur As Integer = -1
    Dim marqueur_proche_trouvee As Boolean = False
    Dim index_return As Integer = 0
    Dim ecart_pixel_minimal As Double = 0
    Dim ecart_pixel As Double = 0

    est_sur_libelle = False

    For Each la_structure_marqueur As SelviLin.s_Marqueur In m_Les_Marqueurs

      index_marqueur += 1

      If Calculer_Rectangle_Libelle_Marqueur(la_structure_marqueur.Marqueur).Contains(position_souris_sur_graphe) Then
        marqueur_proche_trouvee = True
        index_return = index_marqueur
        est_sur_libelle = True
        ecart_pixel_minimal = 0
      Else

        If Not est_sur_libelle Then

          Dim pixel_y_min As Long
          Dim pixel_y_max As Long

          Select Case la_structure_marqueur.Marqueur.Orientation
            Case LGLigne.e_Orientation.Horizontale

              ' For a horizontal marker these two variables hold the X pixels of the two lines'
              ' times.
              pixel_y_min = DateHeure_En_Pixel(la_structure_marqueur.Marqueur.LGLigne_Debut.DateHeure)
              pixel_y_max = DateHeure_En_Pixel(la_structure_marqueur.Marqueur.LGLigne_Fin.DateHeure)

              ' Left of both ends, the nearer end is the smaller X. With ends at 100 and 300, a
              ' segment row of 250 and the mouse at (94,258), the gaps are 6 and -8, giving 10.
              If position_souris_sur_graphe.X < pixel_y_min And position_souris_sur_graphe.X < pixel_y_max Then
                ' Le placement du curseur est inférieur aux borne de la ligne

                ecart_pixel = CType(IIf(pixel_y_min < pixel_y_max, pixel_y_min, pixel_y_max), Double)
                ecart_pixel -= position_souris_sur_graphe.X

                ' Uses the same row formula as the label anchor in
                ' Calculer_Rectangle_Libelle_Marqueur, counted up from the bottom of the Y axis.
                Dim distance_y As Double = DISTANCE_ECHELLE_HAUT + (100 - la_structure_marqueur.Marqueur.Pourcentage_Placement_Ligne) / 100 * m_Longueur_Axe_Y
                distance_y -= position_souris_sur_graphe.Y

                ecart_pixel = Math.Sqrt(ecart_pixel ^ 2 + distance_y ^ 2)

              ElseIf position_souris_sur_graphe.X > pixel_y_min And position_souris_sur_graphe.X > pixel_y_max Then
                ' Le placement du curseur est supérieur aux borne de la ligne

                ecart_pixel = CType(IIf(pixel_y_min > pixel_y_max, pixel_y_min, pixel_y_max), Double)
                ecart_pixel -= position_souris_sur_graphe.X

                Dim distance_y As Double = DISTANCE_ECHELLE_HAUT + (100 - la_structure_marqueur.Marqueur.Pourcentage_Placement_Ligne) / 100 * m_Longueur_Axe_Y
                distance_y -= position_souris_sur_graphe.Y

                ecart_pixel = Math.Sqrt(ecart_pixel ^ 2 + distance_y ^ 2)

              Else
                ' Le placement du curseur est situé entre les bornes de la ligne
                ecart_pixel = DISTANCE_ECHELLE_HAUT + (100 - la_structure_marqueur.Marqueur.Pourcentage_Placement_Ligne) / 100 * m_Longueur_Axe_Y
                ecart_pixel -= position_souris_sur_graphe.Y
              End If

            Case LGLigne.e_Orientation.Verticale

              ' For a vertical marker the two values are converted through their own lines' scales
              ' into Y pixels.
              pixel_y_min = Valeur_En_Pixel(la_structure_marqueur.Marqueur.LGLigne_Debut.Valeur, la_structure_marqueur.Marqueur.LGLigne_Debut.EchelleY)
              pixel_y_max = Valeur_En_Pixel(la_structure_marqueur.Marqueur.LGLigne_Fin.Valeur, la_structure_marqueur.Marqueur.LGLigne_Fin.EchelleY)

              If position_souris_sur_graphe.Y < pixel_y_min And position_souris_sur_graphe.Y < pixel_y_max Then
                ' Le placement de la souris est inférieur aux deux bornes de la ligne
                ecart_pixel = la_structure_marqueur.Marqueur.Pourcentage_Placement_Ligne / 100 * m_Longueur_Axe_X + DISTANCE_ECHELLE_GAUCHE
                ecart_pixel -= position_souris_sur_graphe.X

                Dim distance_y As Double = CType(IIf(pixel_y_min < pixel_y_max, pixel_y_min, pixel_y_max), Double)
                distance_y -= position_souris_sur_graphe.Y

                ecart_pixel = Math.Sqrt(ecart_pixel ^ 2 + distance_y ^ 2)

              ElseIf position_souris_sur_graphe.Y > pixel_y_min And position_souris_sur_graphe.Y > pixel_y_max Then
                ' Le placement de la souris est supérieur aux deux bornes de la ligne
                ecart_pixel = la_structure_marqueur.Marqueur.Pourcentage_Placement_Ligne / 100 * m_Longueur_Axe_X + DISTANCE_ECHELLE_GAUCHE
                ecart_pixel -= position_souris_sur_graphe.X

                Dim distance_y As Double = CType(IIf(pixel_y_min > pixel_y_max, pixel_y_min, pixel_y_max), Double)
                distance_y -= position_souris_sur_graphe.Y

                ecart_pixel = Math.Sqrt(ecart_pixel ^ 2 + distance_y ^ 2)
              Else
                ' Between the two ends only the horizontal gap counts, kept signed.
                ecart_pixel = la_structure_marqueur.Marqueur.Pourcentage_Placement_Ligne / 100 * m_Longueur_Axe_X + DISTANCE_ECHELLE_GAUCHE
                ecart_pixel -= position_souris_sur_graphe.X
              End If

          End Select

          ' The threshold is inclusive. The smallest absolute gap wins, and ties keep the earlier
          ' marker.
          If Math.Abs(ecart_pixel) <= m_Pixel_Mini_Selection_Objet Then
            If Not marqueur_proche_trouvee Then
              marqueur_proche_trouvee = True
              index_return = index_marqueur
              ecart_pixel_minimal = ecart_pixel
            Else
              If Math.Abs(ecart_pixel) < Math.Abs(ecart_pixel_minimal) Then
                marqueur_proche_trouvee = True
                index_return = index_marqueur
                ecart_pixel_minimal = ecart_pixel
              End If
            End If
          End If

        End If
      End If

    Next

    If marqueur_proche_trouvee Then
      Return index_return
    Else
      Return -1
    End If

  End Function

  ''' <summary>
  ''' Draws one day separator at the day's pixel column. It fills a translucent gradient band 18 px
  ''' wide over the Y axis, draws a line on its left edge, and writes the day name and date rotated
  ''' to read upward. Every brush, pen, path and matrix created here is disposed before returning.
  ''' </summary>
  Private Sub Dessiner_Delimitation_Journee(ByVal journee As Date)

    Dim point_rectangle_jour As Point
    Dim pixel_x As Long
    Dim taille_rectangle_jour As Size
    Dim couleur_haut As Color
    Dim couleur_bas As Color
    Dim chaine_jour As String
    Dim taille_chaine_jour As SizeF
    Dim stringalignsens2 As StringFormat
    Dim position_point_rotation As Point

    pixel_x = DateHeure_En_Pixel(journee)
    point_rectangle_jour = New Point(pixel_x, DISTANCE_ECHELLE_HAUT)
    taille_rectangle_jour = New Size(18, m_Longueur_Axe_Y)
    ' An alpha of 20 out of 255 keeps the band faint, so curves stay visible through it.
    couleur_haut = FromArgb(20, m_Couleur_Echelles)
    couleur_bas = FromArgb(20, White)

    Dim le_stylo As Pen
    Dim la_couleur_ligne As Color

    la_couleur_ligne = FromArgb(80, m_Couleur_Echelles)
    le_stylo = New Pen(la_couleur_ligne, 1)

    Dim rectangle_jour As New Rectangle(point_rectangle_jour, taille_rectangle_jour)

    ' The width is fixed at 18, so this catches a zero axis height. LinearGradientBrush rejects an
    ' empty rectangle, so the method leaves before creating it and releases the pen first.
    If rectangle_jour.Width = 0 Or rectangle_jour.Height = 0 Then
      le_stylo.Dispose()
      Exit Sub
    End If

    ' The brush is built on the full band before the one-pixel shrink, so the gradient spans the
    ' whole band. An angle of 1 degree runs it left to right.
    Dim brosse_jour As Brush = New LinearGradientBrush(rectangle_jour, couleur_haut, couleur_bas, 1.0F, True)
    rectangle_jour.Inflate(-1, -1)

    m_Graphics.FillRectangle(brosse_jour, rectangle_jour)
    ' The separator line runs from the top of the Y axis down its full length at the band's left
    ' edge.
    m_Graphics.DrawLine(le_stylo, point_rectangle_jour, New Point(point_rectangle_jour.X, point_rectangle_jour.Y + taille_rectangle_jour.Height))

    chaine_jour = ""
    ' The day abbreviation comes from the resources, followed by the date in the resource date
    ' format.
    Select Case journee.DayOfWeek
      Case DayOfWeek.Monday
        chaine_jour = My.Resources.Resources.LUN & " "
      Case DayOfWeek.Tuesday
        chaine_jour = My.Resources.Resources.MAR & " "
      Case DayOfWeek.Wednesday
        chaine_jour = My.Resources.Resources.MER & " "
      Case DayOfWeek.Thursday
        chaine_jour = My.Resources.Resources.JEU & " "
      Case DayOfWeek.Friday
        chaine_jour = My.Resources.Resources.VEN & " "
      Case DayOfWeek.Saturday
        chaine_jour = My.Resources.Resources.SAM & " "
      Case DayOfWeek.Sunday
        chaine_jour = My.Resources.Resources.DIM_DIMANCHE & " "
    End Select
    chaine_jour &= journee.ToString(My.Resources.Resources.FORMAT_DATE)

    taille_chaine_jour = m_Graphics.MeasureString(chaine_jour, m_Police_Delimitation_Journee)

    stringalignsens2 = New StringFormat(StringFormatFlags.DirectionVertical)

    ' The pivot is one text width below the axis top. The text is added there and rotated 270°
    ' around it, so it runs upward and ends near the top of the axis.
    position_point_rotation = New Point(point_rectangle_jour.X, point_rectangle_jour.Y + CInt(taille_chaine_jour.Width))

    Dim leGraphicPath As New GraphicsPath
    ' The path uses the delimitation font enlarged by 3, while the pivot was placed from the
    ' unenlarged measurement, so the top of the text lands only approximately at the axis top.
    leGraphicPath.AddString(chaine_jour, m_Police_Delimitation_Journee.FontFamily, m_Police_Delimitation_Journee.Style, m_Police_Delimitation_Journee.Size + 3, position_point_rotation, StringFormat.GenericDefault)

    Dim LaRotation As New Matrix
    LaRotation.RotateAt(270.0F, position_point_rotation, MatrixOrder.Append)
    leGraphicPath.Transform(LaRotation)

    Using brosse_texte As New SolidBrush(Drawing.Color.Black)
      m_Graphics.FillPath(brosse_texte, leGraphicPath)
    End Using

    LaRotation.Dispose()
    leGraphicPath.Dispose()
    stringalignsens2.Dispose()
    brosse_jour.Dispose()
    le_stylo.Dispose()

  End Sub

  ''' <summary>
  ''' Measures a string with a temporary Graphics of the control, released after use.
  ''' </summary>
  Private Function Mesurer_Texte(ByVal chaine As String, ByVal police As Font) As SizeF
    ' Measures with the control's own device context rather than m_Graphics, so the label
    ' functions also work during mouse handling, outside painting.
    Using g As Graphics = CreateGraphics()
      Return g.MeasureString(chaine, police)
    End Using
  End Function

  ''' <summary>
  ''' Draws a separator at each midnight after the date at pixel 0, up to the maximum date m_X_Max.
  ''' Nothing is drawn when the span holds more whole days than m_Maximum_Delimatations_Journees.
  ''' </summary>
  Private Sub Dessiner_Les_Delimitations_Journees()

    Dim Heure_Min As Date
    Dim heure_max As Date
    Dim journee_dessin As Date

    Heure_Min = Pixel_En_DateHeure(0)
    heure_max = m_X_Max

    ' Days truncates, e.g. a span of 2 days 23 hours counts as 2.
    If heure_max.Subtract(Heure_Min).Days > m_Maximum_Delimatations_Journees Then Exit Sub

    ' Truncating to midnight and adding a day before drawing makes the first separator the first
    ' midnight after the left edge.
    journee_dessin = New Date(Heure_Min.Year, Heure_Min.Month, Heure_Min.Day, 0, 0, 0)

    ' The test comes after drawing, so at least one separator is drawn. From 3 Jan 15:00 to 5 Jan
    ' 10:00 the loop draws 4, 5 and 6 Jan.
    Do
      journee_dessin = journee_dessin.AddDays(1)

      Dessiner_Delimitation_Journee(journee_dessin)

    Loop While journee_dessin < heure_max

  End Sub

End Class
