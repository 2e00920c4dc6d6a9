' Manages the reference lines, markers, curves and axis scales of a line-chart user control. Lines
' live in an indexed list, and markers refer to two of those lines by index, so any removal of a
' line must also renumber or drop the markers that use it. Additions are recorded as undoable
' actions, and repaints are skipped while invalidation is blocked, so callers can batch several
' changes and repaint once on unblock. Scale and step setters validate and round their inputs
' before storing them, then raise change events so that listeners can follow.
Imports System
Imports System.Collections
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Partial Public Class SelviLin
    Inherits System.Windows.Forms.UserControl
    Implements ICloneable

    ''' <summary>
    ''' Raised at the end of Definir_Pas, after both steps have been rounded and stored.
    ''' </summary>
    Public Event OnPasModifie As OnPasModifieEventHandler
    ''' <summary>
    ''' Raised when the mouse mode changes: always by the two zoom-selection methods, and by
    ''' Mode_Normal only when the mode was not already normal.
    ''' </summary>
    Public Event OnModeZoomChange As OnModeZoomChangeEventHandler

#Region " Proprietes globales du Graph "

    ' variables relatives aux actions de la souris sur le controle

#End Region

#Region " MenuPopupGraph "

    ''' <summary>
    ''' The menu item's Tag holds the index of the line that was right-clicked. A clone of that line
    ''' is added, and a marker is stretched between the original and the clone.
    ''' </summary>
    Private Sub MenuItemAjouterMarqueur(ByVal sender As Object, ByVal e As System.EventArgs)

        If TypeOf (sender) Is MenuItem Then

            Dim mnuitm As MenuItem = CType(sender, MenuItem)

            Dim l As LGLigne = m_Les_Lignes(CInt(mnuitm.Tag))

            ' The clone starts at the same position as the original, so the new marker has zero
            ' width until the clone is moved.
            Dim l_2 As LGLigne = CType(l.Clone, LGLigne)
            Dim idl2 As Integer = Ajouter_Ligne(l_2)

            Dim m As New LGMarqueur
            ' The marker runs perpendicular to the lines it joins: a span between two vertical
            ' lines is horizontal, and a span between two horizontal lines is vertical.
            Select Case l.Orientation
                Case LGLigne.e_Orientation.Horizontale
                    m.Orientation = LGLigne.e_Orientation.Verticale
                Case LGLigne.e_Orientation.Verticale
                    m.Orientation = LGLigne.e_Orientation.Horizontale
            End Select
            Ajouter_Marqueur(m, CInt(mnuitm.Tag), idl2)

            ' Puts the control into the state of a left-button press on the clone, so that the
            ' next mouse moves act on the clone instead of on the original line.
            m_MouseDown_Gauche = True
            m_Index_Ligne_MouseDown = idl2
            m_A_Clique_Sur_Libelle = False

            If Not mBloquerInvalidate Then
                Invalidate()
            End If

        End If

    End Sub

	''' <summary>
	''' The Tag holds a marker index. The marker's edited copy from the dialog is kept only when the
	''' dialog returns OK.
	''' </summary>
	Private Sub MenuItemModifierMarqueur(ByVal sender As Object, ByVal e As System.EventArgs)

		If Not sender Is Nothing Then
			If TypeOf (sender) Is MenuItem Then
				Dim mnuitm As MenuItem = CType(sender, MenuItem)
				Dim idx As Integer = CInt(mnuitm.Tag)

				Dim dlg As dlgMarqueur = New dlgMarqueur(m_Les_Marqueurs(idx).Marqueur)
				dlg.ShowDialog()
				If dlg.Resultat = DialogResult.OK Then

					' The entry is read into a local, updated, and stored back at the same index
					' so that the list holds the new marker.
					Dim s As s_Marqueur = m_Les_Marqueurs(idx)
					s.Marqueur = dlg.Marqueur
					m_Les_Marqueurs(idx) = s

				End If
				dlg.Dispose()
			End If
		End If

	End Sub

    ''' <summary>
    ''' Runs only when the Tag is a boxed Integer, and asks for confirmation before removing the
    ''' marker at that index.
    ''' </summary>
    Private Sub MenuItemSupprimerMarqueur(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim idm As Integer = 0
        Dim message As String = ""
        If (Not sender Is Nothing AndAlso TypeOf (sender) Is MenuItem AndAlso _
            Not CType(sender, MenuItem).Tag Is Nothing AndAlso _
            TypeOf (CType(sender, MenuItem).Tag) Is Integer) Then

            idm = CInt(CType(sender, MenuItem).Tag)

            If Not (idm < 0 Or idm >= m_Les_Lignes.Count) Then
                If Not m_Les_Lignes(idm) Is Nothing Then
                    message = My.Resources.CONFIRMEZ_VOUS_LA_SUPPRESSION_DU_MARQUEUR
                    Dim s As String = ""
                    ' A horizontal marker spans two dates, so it is described by the time between
                    ' its lines. A vertical marker spans two values, so it is described by their
                    ' difference with two decimals.
                    Select Case m_Les_Marqueurs(idm).Marqueur.Orientation
                        Case LGLigne.e_Orientation.Horizontale
                            s += TimeSpanToString(m_Les_Marqueurs(idm).Marqueur.LGLigne_Fin.DateHeure.Subtract(m_Les_Marqueurs(idm).Marqueur.LGLigne_Debut.DateHeure))
                        Case LGLigne.e_Orientation.Verticale
                            s += (m_Les_Marqueurs(idm).Marqueur.LGLigne_Fin.Valeur - m_Les_Marqueurs(idm).Marqueur.LGLigne_Debut.Valeur).ToString("0.00")
                    End Select
                    ' The resource text is a format string, and the span description fills its
                    ' first placeholder.
                    message = String.Format(message, s)
                    If MessageBox.Show(message, My.Resources.CONFIRMATION, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        m_Les_Marqueurs.RemoveAt(idm)
                        If Not mBloquerInvalidate Then
                            Invalidate()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region " Propriétés du Graph "

    ''' <summary>
    ''' While the flag is set, every method that would repaint skips Invalidate, so many changes can
    ''' be made without redrawing between them.
    ''' </summary>
    Public Sub BloquerInvalidate()
        mBloquerInvalidate = True
    End Sub

    ''' <summary>
    ''' Always repaints once, to show everything that changed while repaints were blocked.
    ''' </summary>
    Public Sub DebloquerInvalidate()
        mBloquerInvalidate = False
        Invalidate()
    End Sub

    ''' <summary>
    ''' Registers a curve and its display settings, then regroups every curve by post number. The
    ''' return value is taken from s_c after the regrouping loop.
    ''' </summary>
    Public Function Ajouter_Courbe(ByVal courbe As LGCourbe,
                                   ByVal titre As String,
                                   ByVal couleur As Color,
                                   ByVal numcapteur As Integer,
                                   ByVal numsalle As Integer,
                                   ByVal titre_salle As String,
                                   ByVal type_courbe As e_Type_Courbe,
                                   ByVal date_debut_recherche As Date,
                                   ByVal date_fin_recherche As Date,
                                   Optional ByVal etat_ouvert As String = "",
                                   Optional ByVal etat_ferme As String = "",
                                   Optional ByVal unite_sigle As String = "") As s_Courbe

        Dim s_c As New s_Courbe
        Dim listes_triees As New Collection 'Cle: Num_Poste, Valeurs : List(Of s_Courbe)
        Dim l As ArrayList
        Dim ajout_Nums_negatifs As Boolean = False

        With s_c
            .Courbe = courbe
            .Titre = titre
            .Titre_Salle = titre_salle
            .Couleur = couleur
            .Type_Courbe = type_courbe
            .NumCapteur = numcapteur
            .NumPoste = numsalle
            Select Case s_c.Type_Courbe
                Case e_Type_Courbe.Contact_Sec
                    ' Dry-contact curves are stacked at fixed heights: 90% for the first, then 10
                    ' points lower for each one already present. With two existing dry-contact
                    ' curves, the new one gets 70%.
                    s_c.Pourcentage_Pixel_Y = 90
                    For Each sc As s_Courbe In m_Les_Courbes
                        If sc.Type_Courbe = e_Type_Courbe.Contact_Sec Then
                            s_c.Pourcentage_Pixel_Y -= 10
                        End If
                    Next
            End Select
            s_c.Etat_Ouvert = etat_ouvert
            s_c.Etat_Ferme = etat_ferme
            s_c.UniteSigle = unite_sigle
            ' Only analog curves get a Y scale, shared with other curves that have the same unit
            ' symbol.
            If s_c.Type_Courbe <> e_Type_Courbe.Contact_Sec Then
                s_c.EchelleY = AjouterEchelleY(unite_sigle)
            End If

            ' Passed ByRef, so the detected acquisition period is written into s_c before it is
            ' stored.
            CalculerPeriodeAcquisitionCourbe(s_c)

            m_Les_Courbes.Add(s_c)

            ' Builds one list per post number in a keyed Collection. Extending a group removes its
            ' key and adds it again, which moves that group to the end. For posts [1, 2, 1] the
            ' final order is [2], then [1, 1].
            For Each sc As s_Courbe In m_Les_Courbes
                If sc.NumPoste <= -1 Then
                    ajout_Nums_negatifs = True
                End If
                If Not listes_triees.Contains(sc.NumPoste.ToString) Then
                    l = New ArrayList
                    l.Add(sc)
                    listes_triees.Add(l, sc.NumPoste.ToString, Nothing, Nothing)
                Else
                    l = CType(listes_triees.Item(sc.NumPoste.ToString), ArrayList)
                    l.Add(sc)
                    listes_triees.Remove(sc.NumPoste.ToString)
                    listes_triees.Add(l, sc.NumPoste.ToString, Nothing, Nothing)
                End If

            Next
            m_Les_Courbes.Clear()

            Dim liste As ArrayList
            For Each liste In listes_triees
                ' s_c is reused as the loop variable, so after these loops it holds the last curve
                ' of the regrouped list.
                For Each s_c In liste
                    m_Les_Courbes.Add(s_c)
                Next
            Next

            ' Counts the distinct post numbers and leaves out one when any post number is -1 or
            ' lower.
            m_NbNumPoste = listes_triees.Count - CType(IIf(ajout_Nums_negatifs, 1, 0), Integer)
        End With

        Return s_c

    End Function

    ''' <summary>
    ''' Ignored unless the two indices are different and both point into the line list. The marker
    ''' holds the line objects as well as their indices, and Supprimer_Ligne keeps those indices up
    ''' to date.
    ''' </summary>
    Public Sub Ajouter_Marqueur(ByVal m As LGMarqueur, ByVal idldebut As Integer, ByVal idlfin As Integer)
        If idldebut <> idlfin AndAlso _
            idldebut >= 0 AndAlso idldebut < m_Les_Lignes.Count AndAlso _
            idlfin >= 0 AndAlso idlfin < m_Les_Lignes.Count Then

            Dim s As New s_Marqueur
            m.LGLigne_Debut = m_Les_Lignes(idldebut)
            m.LGLigne_Fin = m_Les_Lignes(idlfin)
            m.SelviLin = Me
            s.Marqueur = m
            s.Id_Ligne_Debut = idldebut
            s.Id_Ligne_Fin = idlfin
            m_Les_Marqueurs.Add(s)

            ' Records the new marker's index, which is the last position in the list, as an
            ' undoable addition.
            Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Ajout_Marqueur, "", _
                                                    False, m_Les_Marqueurs.Count - 1, True)

        End If
    End Sub


    ''' <summary>
    ''' A line that crosses a curve takes that curve's Y scale when one is found, so that its value
    ''' is read on the curve's own axis. Returns the new line's index.
    ''' </summary>
    Public Function Ajouter_Ligne(ByVal l As LGLigne) As Integer
        If l.LGCourbeIntersection IsNot Nothing Then
            Dim e As EchelleY = GetEchelleYParLGCourbe(l.LGCourbeIntersection)
            If e IsNot Nothing Then
                l.EchelleY = e
            End If
        End If
        Dim idl As Integer = AjouterLigne(l)
        Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Ajout_Ligne, "", _
                                                False, idl, True)
        Return idl
    End Function

    ''' <summary>
    ''' Adds a marker that spans the visible date range on the curve's scale and carries a
    ''' pasteurization-value calculation. The reference temperature defaults to 70 and z defaults to
    ''' 10 unless preferences provide values.
    ''' </summary>
    Public Sub Ajouter_ValeurPasteurisatrice(ByVal c As s_Courbe, Optional ByVal pct_marge_bord As Integer = 0)
        Dim tref As Double = 70
        Dim z As Double = 10

        Dim d As Double = Double.NaN
        d = Ralsaro.Sys.Preference.GetPreferenceDouble("vp_tref", Double.NaN)
        If Not Double.IsNaN(d) Then
            tref = d
        End If
        d = Ralsaro.Sys.Preference.GetPreferenceDouble("vp_z", Double.NaN)
        If Not Double.IsNaN(d) Then
            z = d
        End If

        Dim m As New LGMarqueur
        Dim vp As New LGMarqueur.CalculVP(m, c.Courbe, tref, z)
        m.LesCalculs.Add(vp)

        Dim l1 As New LGLigne(Me, Nothing)
        l1.Orientation = LGLigne.e_Orientation.Verticale
        l1.DateHeure = X_Min
        l1.EchelleY = c.EchelleY

        Dim l2 As New LGLigne(Me, Nothing)
        l2.Orientation = LGLigne.e_Orientation.Verticale
        l2.DateHeure = X_Max
        l2.EchelleY = c.EchelleY

        ' Moves each boundary inward by a percentage of the visible span. For a one-hour span and
        ' 5%, d1 = 180 s, so the lines sit 3 minutes inside each edge.
        If pct_marge_bord <> 0 Then
            Dim ts As TimeSpan = X_Max.Subtract(X_Min)
            Dim d1 As Integer = Math.Round(ts.TotalSeconds * pct_marge_bord / 100, 0)
            l1.DateHeure = l1.DateHeure.AddSeconds(d1)
            l2.DateHeure = l2.DateHeure.AddSeconds(d1 * -1)
        End If

        ' VB evaluates the arguments left to right, so l1 receives the lower index and becomes the
        ' marker's start.
        Ajouter_Marqueur(m, Ajouter_Ligne(l1), Ajouter_Ligne(l2))

        If Not mBloquerInvalidate Then
            Invalidate()
        End If


    End Sub

    ''' <summary>
    ''' Adds locked horizontal lines at 10 and 63 on the curve's scale. It then adds a vertical line
    ''' at each downward crossing of those levels and a marker from a 63 crossing to the next 10
    ''' crossing. Returns every line it added, so that RetirerLesLignes can remove them all.
    ''' </summary>
    Public Function Ajouter_63_10(ByVal c As s_Courbe) As List(Of LGLigne)
        Dim result As New List(Of LGLigne)
        Dim l10 As New LGLigne(Me, Nothing)
        l10.Orientation = LGLigne.e_Orientation.Horizontale
        l10.Valeur = 10
        l10.EchelleY = c.EchelleY
        l10.Bloquee = True
        l10.Couleur = Color.Blue
        l10.Type_Ligne = LGLigne.e_Type_Ligne.Trait_Long
        l10.Type_Texte = LGLigne.e_Type_Texte.Petit
        Ajouter_Ligne(l10)
        result.Add(l10)

        Dim l63 As New LGLigne(Me, Nothing)
        l63.Orientation = LGLigne.e_Orientation.Horizontale
        l63.Valeur = 63
        l63.EchelleY = c.EchelleY
        l63.Bloquee = True
        l63.Couleur = Color.Red
        l63.Type_Ligne = LGLigne.e_Type_Ligne.Trait_Long
        l63.Type_Texte = LGLigne.e_Type_Texte.Petit
        Ajouter_Ligne(l63)
        result.Add(l63)

        ' A NaN value marks that no previous point has been read yet, so the first point only
        ' seeds the previous value and date.
        Dim precedentValeur As Double = Double.NaN
        Dim precedentDateHeure As Date = Date.MinValue
        Dim idLigneOrigineMarqueur As Integer = -1
        Dim seuilFranchi As Integer = -1
        Dim dernierSeuilFranchi As Integer = -1

        For Each p As LGPoint In c.Courbe.Les_Points
            seuilFranchi = -1
            If Double.IsNaN(precedentValeur) Then
                precedentValeur = CDbl(p.Valeur)
                precedentDateHeure = p.DateHeure
            Else

                Dim l As LGLigne = Nothing
                Dim pente As Double
                Dim t As Date

                ' A crossing means the previous value was strictly above the level and the current
                ' value is at or below it. The time is found by linear interpolation: going from
                ' 70 to 60 over 10 s gives a slope of 1 per s, so the line falls 7 s after the
                ' previous point.
                If precedentValeur > 63 AndAlso p.Valeur <= 63 Then
                    pente = (precedentValeur - CDbl(p.Valeur)) / (p.DateHeure - precedentDateHeure).TotalSeconds
                    t = precedentDateHeure.AddSeconds(((precedentValeur - 63) / pente))
                    l = New LGLigne(Me, Nothing)
                    l.EchelleY = c.EchelleY
                    l.Orientation = LGLigne.e_Orientation.Verticale
                    l.DateHeure = t
                    seuilFranchi = 1
                End If
                If p.Valeur > 63 Then

                End If

                ' When one step crosses both thresholds, l and seuilFranchi are overwritten here, so
                ' only the crossing of 10 is added for that step.
                If precedentValeur > 10 AndAlso p.Valeur <= 10 Then
                    pente = (precedentValeur - CDbl(p.Valeur)) / (p.DateHeure - precedentDateHeure).TotalSeconds
                    t = precedentDateHeure.AddSeconds(((precedentValeur - 10) / pente))
                    l = New LGLigne(Me, Nothing)
                    l.EchelleY = c.EchelleY
                    l.Orientation = LGLigne.e_Orientation.Verticale
                    l.DateHeure = t
                    seuilFranchi = 2
                End If
                If p.Valeur > 10 Then

                End If

                Dim idLigneAjoutee As Integer = -1
                If l IsNot Nothing Then
                    idLigneAjoutee = Ajouter_Ligne(l)
                    result.Add(l)
                End If

                ' A marker is created only when a crossing of 10 directly follows the most recent
                ' recorded crossing of 63. It starts at the last line added, which is that 63
                ' crossing.
                If dernierSeuilFranchi = 1 AndAlso seuilFranchi = 2 _
                    AndAlso idLigneOrigineMarqueur > -1 AndAlso idLigneAjoutee > -1 Then
                    Dim m As New LGMarqueur
                    Ajouter_Marqueur(m, idLigneOrigineMarqueur, idLigneAjoutee)
                End If

                If idLigneAjoutee > -1 Then
                    idLigneOrigineMarqueur = idLigneAjoutee
                End If

                precedentValeur = CDbl(p.Valeur)
                precedentDateHeure = p.DateHeure

                ' Steps with no crossing leave the last crossing unchanged, so a drop to 10 can
                ' pair with a 63 crossing many points earlier.
                If seuilFranchi <> -1 Then
                    dernierSeuilFranchi = seuilFranchi
                End If

            End If
        Next

        If Not mBloquerInvalidate Then
            Invalidate()
        End If

        Return result

    End Function

    ''' <summary>
    ''' Lines are matched by reference, not by value. The inner loop runs downward so that removing
    ''' an index does not shift lines that have not been checked yet.
    ''' </summary>
    Public Sub RetirerLesLignes(ByVal les_lignes As List(Of LGLigne))
        For Each l As LGLigne In les_lignes
            For i As Integer = Les_Lignes.Count - 1 To 0 Step -1
                If Object.ReferenceEquals(Les_Lignes(i), l) Then
                    Supprimer_Ligne(i)
                End If
            Next
        Next

        If Not mBloquerInvalidate Then
            Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' Points every marker that uses this line index, as its start or its end, at the new line
    ''' object. The indices stay the same.
    ''' </summary>
    Public Sub Modifier_Ligne_Pour_Marqueur(ByVal id_ligne As Integer, ByVal lgl As LGLigne)
        For id_marqueur As Integer = 0 To m_Les_Marqueurs.Count - 1
            Dim s As s_Marqueur = m_Les_Marqueurs(id_marqueur)
            If s.Id_Ligne_Debut = id_ligne Then
                s.Marqueur.LGLigne_Debut = lgl
                m_Les_Marqueurs(id_marqueur) = s
            End If
            If s.Id_Ligne_Fin = id_ligne Then
                s.Marqueur.LGLigne_Fin = lgl
                m_Les_Marqueurs(id_marqueur) = s
            End If
        Next
    End Sub

    Public Sub Supprimer_Ligne(ByVal id_ligne As Integer)
        m_Les_Lignes.RemoveAt(id_ligne)

        For id_marqueur As Integer = m_Les_Marqueurs.Count - 1 To 0 Step -1
            Dim s As s_Marqueur = m_Les_Marqueurs(id_marqueur)
            If s.Id_Ligne_Debut = id_ligne OrElse s.Id_Ligne_Fin = id_ligne Then
                m_Les_Marqueurs.RemoveAt(id_marqueur)
            Else
                If s.Id_Ligne_Debut > id_ligne Then
                    s.Id_Ligne_Debut -= 1
                    m_Les_Marqueurs(id_marqueur) = s
                End If
                If s.Id_Ligne_Fin > id_ligne Then
                    s.Id_Ligne_Fin -= 1
                    m_Les_Marqueurs(id_marqueur) = s
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Out-of-range indices and empty slots are ignored. The confirmation shows the line's value or
    ''' its date, depending on its orientation.
    ''' </summary>
    Public Sub SupprimerLigneAvecMessage(ByVal id_ligne As Integer)
        Dim message As String = ""
        If Not (id_ligne < 0 Or id_ligne >= m_Les_Lignes.Count) _
            AndAlso Not m_Les_Lignes(id_ligne) Is Nothing Then
            message = My.Resources.CONFIRMEZ_VOUS_LA_SUPPRESSION_DE_LA_LIGNE
            Dim s As String = ""
            Select Case m_Les_Lignes(id_ligne).Orientation
                Case LGLigne.e_Orientation.Horizontale
                    s = m_Les_Lignes(id_ligne).Valeur.ToString("0.00")
                Case LGLigne.e_Orientation.Verticale
                    s = m_Les_Lignes(id_ligne).DateHeure.ToString(My.Resources.FORMAT_DATE_HEURE)
            End Select
            message = String.Format(message, s)
            If MessageBox.Show(message, My.Resources.CONFIRMATION, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Supprimer_Ligne(id_ligne)
                If Not mBloquerInvalidate Then
                    Invalidate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends without recording an undo action. Ajouter_Ligne is the public path that records one.
    ''' </summary>
    Private Function AjouterLigne(ByVal l As LGLigne) As Integer
        m_Les_Lignes.Add(l)
        Return m_Les_Lignes.Count - 1
    End Function

    ''' <summary>
    ''' When a scale is given, the zoom selection is stored with that scale, so that only that axis
    ''' can be zoomed. Nothing resets the scale in the other modes here.
    ''' </summary>
    Public Sub Mode_Zoom_Selection(Optional ByVal echy As EchelleY = Nothing)
        m_Mode_Souris = e_Mode_Souris.Zoom
        m_EchelleY_Zoom_Selection = echy
        Cursor = Cursors.Cross
        RaiseEvent OnModeZoomChange(Me, New EventArgs())
    End Sub

    Public Sub Mode_Zoom_Selection_Date()
        m_Mode_Souris = e_Mode_Souris.Zoom_Date
        Cursor = Cursors.Cross
        RaiseEvent OnModeZoomChange(Me, New EventArgs())
    End Sub

    Public Sub Mode_Normal()
        Cursor = Cursors.Default
        m_Mouvement_Souris = e_Mouvement_Souris.Aucun
        If Not m_Mode_Souris = e_Mode_Souris.Normal Then
            m_Mode_Souris = e_Mode_Souris.Normal
            RaiseEvent OnModeZoomChange(Me, New EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' With no scale given, the main Y range is set and, by default, every extra scale is fitted to
    ''' the same pixel window. With a scale given, only that scale changes. A range no wider than
    ''' m_Min_Diff_Echelle_Y is not applied as given.
    ''' </summary>
    Public Sub Definir_Echelle_Y(ByVal min As Single, ByVal max As Single, _
                                 Optional ByVal e As EchelleY = Nothing, _
                                 Optional ByVal definir_sur_toutes_les_echelles As Boolean = True)
        Dim modifie As Boolean = False
        If min + m_Min_Diff_Echelle_Y < max Then
            If e Is Nothing Then
                If m_Y_Min <> min OrElse m_Y_Max <> max Then
                    'On fait le calcul en pixel de la valeur
                    'min et max, et on affecte cette valeur a
                    'chaque Echelle Y
                    Dim pixmin As Single = Valeur_En_Pixel_Exacte(min, Nothing)
                    Dim pixmax As Single = Valeur_En_Pixel_Exacte(max, Nothing)
                    m_Y_Min = min
                    m_Y_Max = max
                    modifie = True
                    If definir_sur_toutes_les_echelles Then
                        For Each e In mLesEchellesY
                            Dim v As Single = Pixel_Exacte_En_Valeur(pixmin, e)
                            ' A scale whose conversion gives an infinite or NaN value keeps its
                            ' old bound.
                            If Not Single.IsInfinity(v) AndAlso Not Single.IsNaN(v) Then
                                e.YMin = v
                            End If
                            v = Pixel_Exacte_En_Valeur(pixmax, e)
                            If Not Single.IsInfinity(v) AndAlso Not Single.IsNaN(v) Then
                                e.YMax = v
                            End If
                        Next
                    End If
                End If
            Else
                If e.YMin <> min OrElse e.YMax <> max Then
                    e.YMin = min
                    e.YMax = max
                    modifie = True
                End If
            End If
            ' Repaints whenever the range is valid, but the change event fires only if a bound
            ' really changed.
            If Not mBloquerInvalidate Then
                Invalidate()
            End If
            If modifie Then
                RaiseEvent OnEchelleModifiee(Me, New EchelleModifieeEventArgs(EchelleModifieeEventArgs.eEchelle.Valeur_Y))
            End If
        Else
            ' For a range that is too narrow, a one-unit range starting at min is applied only
            ' when min does not lie above the current minimum. This is done without a repaint.
            If m_Y_Min >= min Then
                m_Y_Min = min
                m_Y_Max = min + 1
                RaiseEvent OnEchelleModifiee(Me, New EchelleModifieeEventArgs(EchelleModifieeEventArgs.eEchelle.Valeur_Y))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fits the main Y range to the integer floor and ceiling of all points, widened by 10% on each
    ''' side. Values from 12.3 to 47.8 give 12 to 48, a margin of 3, and a range of 9 to 51.
    ''' </summary>
    Public Sub Definir_Echelle_Y_Automatique()
        Dim Ymin As Integer = Integer.MaxValue
        Dim Ymax As Integer = Integer.MinValue

        Dim c As s_Courbe

        For Each c In m_Les_Courbes
            For Each p As LGPoint In c.Courbe.Les_Points
                If Ymin > Math.Floor(p.Valeur) Then
                    Ymin = CInt(Math.Floor(p.Valeur))
                End If
                If Ymax < Math.Ceiling(p.Valeur) Then
                    Ymax = CInt(Math.Ceiling(p.Valeur))
                End If
            Next
        Next

        ' When no curve has any point, the bounds stay at their sentinels and the scale is left
        ' unchanged.
        If Ymin < Integer.MaxValue AndAlso Ymax > Integer.MinValue Then
            'Marge 10 %
            Dim marge As Integer = CInt(Math.Floor((Ymax - Ymin) * 0.1))
            Ymin -= marge
            Ymax += marge
            ' A flat data set, with every value equal to 20, has no margin, so it is widened to 15
            ' to 25.
            If Ymin = Ymax Then
                Ymin -= 5
                Ymax += 5
            End If
            Definir_Echelle_Y(Ymin, Ymax)
        End If

    End Sub

    ''' <summary>
    ''' When requested, the undo entry is recorded before validation, even if the range is then
    ''' rejected or unchanged.
    ''' </summary>
    Public Sub Definir_Echelle_X(ByVal min As Date, ByVal max As Date, Optional ByVal ajouter_action_annullable As Boolean = False)
        If ajouter_action_annullable Then
            Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Zoom_Change, My.Resources.ZOOM_CADRE, _
                                                    False, Nothing, True)
        End If
        If min.AddSeconds(m_Min_Diff_Echelle_X) < max Then
            Dim diff As TimeSpan = max.Subtract(min)
            ' Ranges longer than Integer.MaxValue seconds (about 68 years) are ignored.
            If CLng(diff.TotalSeconds) <= Integer.MaxValue Then
                If m_X_Min <> min OrElse m_X_Max <> max Then
                    m_X_Min = min
                    m_X_Max = max
                    If Not mBloquerInvalidate Then
                        Invalidate()
                    End If
                    RaiseEvent OnEchelleModifiee(Me, New EchelleModifieeEventArgs(EchelleModifieeEventArgs.eEchelle.Date_X))
                End If
            End If
        Else
            ' For a range that is too narrow, a 10-minute window starting at min is applied only
            ' when min is not later than the current minimum.
            If min <= m_X_Min Then
                m_X_Min = min
                m_X_Max = min.AddMinutes(10)
                RaiseEvent OnEchelleModifiee(Me, New EchelleModifieeEventArgs(EchelleModifieeEventArgs.eEchelle.Date_X))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rounds both grid steps to readable units, clamps them to their minimums and limits the
    ''' number of grid divisions. Then it stores the steps, repaints and raises OnPasModifie.
    ''' </summary>
    Public Sub Definir_Pas(ByVal pas_x As Integer, ByVal pas_y As Single)
        'X
        Select Case pas_x
            ' Steps in seconds are rounded with banker's rounding to whole days, hours,
            ' half-hours, 5 minutes or minutes. For example, 5000 becomes 3600 and 1500 becomes
            ' 1800. The value 150 becomes 0 because 0.5 rounds to even, and the minimum check
            ' below then raises it.
            Case Is >= 86400  'Plus d'un jour
                pas_x = Math.Round(Math.Round(pas_x / 86400, 0, MidpointRounding.ToEven) * 86400, 0)
            Case Is >= 3600 'Plus d'une heure
                pas_x = Math.Round(Math.Round(pas_x / 3600, 0, MidpointRounding.ToEven) * 3600, 0)
            Case Is >= 1200 'Plus de 20 minutes
                pas_x = Math.Round(Math.Round(pas_x / 1800, 0, MidpointRounding.ToEven) * 1800, 0)
            Case Is >= 120 'Plus de 2 minutes
                pas_x = Math.Round(Math.Round(pas_x / 300, 0, MidpointRounding.ToEven) * 300, 0)
            Case Is >= 60 'Plus d'une minute
                pas_x = Math.Round(Math.Round(pas_x / 60, 0, MidpointRounding.ToEven) * 60, 0)
            Case Else
                pas_x = Convert.ToInt32(Math.Round(New Decimal(pas_x), 0, MidpointRounding.ToEven))
        End Select

        If pas_x < m_Min_Pas_X Then
            pas_x = m_Min_Pas_X
        End If

        Dim diffdate As TimeSpan = m_X_Max.Subtract(m_X_Min)

        ' Too many divisions for the visible span replaces the step with one fiftieth of the span.
        If diffdate.TotalSeconds / pas_x > m_Max_Axe_X Then
            diffdate = m_X_Max.Subtract(m_X_Min)
            pas_x = diffdate.TotalSeconds / 50
        End If
        m_Pas_X = pas_x
        'Y
        Select Case pas_y
            Case Is <= 1 ' Pas de 0.50 (de 0.00 a 1.00)
                pas_y = Math.Round(pas_y * 2, 0, MidpointRounding.ToEven) / 2
            Case Is <= 5 'Pas de 1 (de 1 a 5)
                pas_y = Math.Round(pas_y, 0, MidpointRounding.ToEven)
            Case Is <= 50 'Pas de 5 (de 5 a 50)
                pas_y = Math.Round(pas_y / 5, 0, MidpointRounding.ToEven) * 5
            Case Else
                pas_y = Math.Round(pas_y / 10, 0, MidpointRounding.ToEven) * 10 'On arrondi le pas
        End Select

        If pas_y < m_Min_Pas_Y Then
            pas_y = m_Min_Pas_Y
        End If

        ' If the step still yields more divisions than m_Max_Axe_Y, it becomes the range divided
        ' by that maximum, rounded to two decimals.
        If (m_Y_Max - m_Y_Min) / pas_y > m_Max_Axe_Y Then
            pas_y = Math.Round((m_Y_Max - m_Y_Min) / m_Max_Axe_Y, 2)
        End If

        m_Pas_Y = pas_y

        m_Pas_Y = pas_y
        If Not mBloquerInvalidate Then
            Invalidate()
        End If
        RaiseEvent OnPasModifie(Me, New EventArgs())
    End Sub

    ''' <summary>
    ''' Sets the curve's acquisition period to the most frequent gap between consecutive points.
    ''' Gaps within mTolerenceAcquisition seconds of an existing bucket's key count toward that
    ''' bucket. With fewer than two points, the period is left untouched.
    ''' </summary>
    Public Sub CalculerPeriodeAcquisitionCourbe(ByRef c As s_Courbe)
        Dim Tab_Diff_Periode As New Generic.Dictionary(Of TimeSpan, Integer)
        Dim precP As LGPoint = Nothing
        Dim ts As TimeSpan
        Dim trouve As Boolean = False
        For Each p As LGPoint In c.Courbe.Les_Points
            If precP Is Nothing Then
                precP = p
            Else
                ts = p.DateHeure.Subtract(precP.DateHeure)
                trouve = False
                ' A gap joins the first bucket it matches, and buckets are keyed by the first gap
                ' that created them. For gaps of 60, 60, 61 and 120 s with a tolerance above 1 s,
                ' the buckets are 60→3 and 120→1.
                For Each kvp In Tab_Diff_Periode
                    Dim key As TimeSpan = kvp.Key
                    key = key.Subtract(ts)
                    If Math.Abs(key.TotalSeconds) < mTolerenceAcquisition Then
                        trouve = True
                        Tab_Diff_Periode.Item(kvp.Key) = kvp.Value + 1
                        ' The loop leaves immediately after changing a value, so the enumerator
                        ' never advances over the modified dictionary.
                        Exit For
                    End If
                Next
                If Not trouve Then
                    Tab_Diff_Periode.Add(ts, 1)
                End If
                precP = p
            End If
        Next
        Dim maxNbPoints As Integer = 0
        For Each p In Tab_Diff_Periode
            ' The comparison is strict, so on a tie the bucket enumerated first keeps the period.
            If p.Value > maxNbPoints Then
                maxNbPoints = p.Value
                c.PeriodeAcquisition = p.Key
            End If
        Next

    End Sub

#End Region


    ''' <summary>
    ''' Divides the main Y range, and each extra scale's range, into 10 steps, and the X span into
    ''' 15 steps in whole seconds. A 6-hour span gives 1440 s, and a range of 0 to 100 gives 10.
    ''' </summary>
    Public Sub NormaliserEchelle()
        Dim nb_pas_max_x As Integer = 15
        Dim nb_pas_max_y As Integer = 10

        Dim pasy As Single = Math.Round((Y_Max - Y_Min) / nb_pas_max_y, 2, MidpointRounding.ToEven)
        Pas_Y = pasy

        For Each e As SelviLin.EchelleY In mLesEchellesY
            pasy = Math.Round((e.YMax - e.YMin) / nb_pas_max_y, 2, MidpointRounding.ToEven)
            e.PasY = pasy
        Next

        ' The dates are turned into TimeSpans of the same tick count, so that subtracting their
        ' total seconds gives the visible span in seconds.
        Dim ts1 As New TimeSpan(X_Min.Ticks)
        Dim ts2 As New TimeSpan(X_Max.Ticks)

        Dim pasx As Integer = (ts2.TotalSeconds - ts1.TotalSeconds) / nb_pas_max_x

        Pas_X = pasx

        If Not mBloquerInvalidate Then
            Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' Sets only the X step, to the visible span in seconds divided by 15 and stored as an integer.
    ''' </summary>
    Public Sub NormaliserEchelleX()
        Dim nb_pas_max_x As Integer = 15

        Dim pasx As Integer

        Dim ts1 As New TimeSpan(X_Min.Ticks)
        Dim ts2 As New TimeSpan(X_Max.Ticks)

        pasx = (ts2.TotalSeconds - ts1.TotalSeconds) / nb_pas_max_x

        Pas_X = pasx

        If Not mBloquerInvalidate Then
            Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' Sets only the Y steps, to each range divided by 10 and rounded to two decimals with banker's
    ''' rounding.
    ''' </summary>
    Public Sub NormaliserEchelleY()
        Dim nb_pas_max_y As Integer = 10

        Dim pasy As Single = Math.Round((Y_Max - Y_Min) / nb_pas_max_y, 2, MidpointRounding.ToEven)
        Pas_Y = pasy

        For Each e As SelviLin.EchelleY In mLesEchellesY
            pasy = Math.Round((e.YMax - e.YMin) / nb_pas_max_y, 2, MidpointRounding.ToEven)
            e.PasY = pasy
        Next

        If Not mBloquerInvalidate Then
            Invalidate()
        End If

    End Sub

End Class
