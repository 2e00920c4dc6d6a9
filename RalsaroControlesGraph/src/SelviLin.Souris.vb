' Turns mouse gestures on the chart into changes of its scales and of the elements drawn on it:
' rectangle and date-range zoom on release, dragging of comments, markers and lines, panning of
' either axis, and double-click toggling of label text. The handlers share fields holding the
' press position (m_Position_Souris_MouseDown), the last seen position (m_Position_Souris), the
' mouse mode, the left-button flag and the index of the pressed comment, curve, line or marker.
' OnMouseMove works with per-event deltas from m_Position_Souris, while OnMouseUp applies the
' final gesture, resets the pressed indexes to -1 and returns to normal mode. Each scale change
' raises OnEchelleModifiee and redraws unless mBloquerInvalidate is set.
Imports Ralsaro.Controles.Graph.SystemeInteractions
Imports Ralsaro.Controles.Graph.SelviLin_Point
Imports Ralsaro.Controles.Graph.SelviLin_Rectangle
Imports Ralsaro.Controles.Graph.SelviLin_Traçage
Imports System.Runtime.InteropServices
Imports Ralsaro.Sys
Imports System.Globalization.DateTimeFormatInfo
Imports Microsoft.Win32
Partial Public Class SelviLin
    Inherits UserControl
    Implements ICloneable
#Region "Déclaration constantes liées à des éléments graphiques du contrôle"
#End Region
    ''' <summary>
    ''' Raised after each scale change made here; the argument names the axis touched: Date_X for a
    ''' date-only zoom or a horizontal pan, Valeur_Y for a vertical pan, and no axis for a rectangle
    ''' zoom, which changes both.
    ''' </summary>
    Public Event OnEchelleModifiee As OnEchelleModifieeEventHandler
#Region "Echelles"
#End Region
#Region "Ajout commentaires, lignes et marqueurs"

#End Region
#Region "Action de l'utilisateur, mode de la souris, gestion des mouvements"
#End Region
#Region "Dimensions du cadre et des axes"
#End Region
#Region "Actions de glisser-déplacer sur les échelles X et Y"
#End Region
#Region "Actions de la souris"
    ''' <summary>
    ''' Finishes the gesture according to the mouse mode; only Zoom, Zoom_Date and line creation act
    ''' here, and every other mode just reaches the reset at the end.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable()> _
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Cleared first so that later moves are no longer treated as drags by OnMouseMove.
        m_MouseDown_Gauche = False
        If m_Mode_Souris = e_Mode_Souris.Zoom Then
            Dim offset As Point = m_Position_Souris_MouseDown - New Size(Me.PointToClient(MousePosition))
            ' Both sides must be non-zero: a click or a purely horizontal or vertical drag gives a
            ' flat rectangle and no zoom.
            If Math.Abs(offset.X) > 0 AndAlso Math.Abs(offset.Y) > 0 Then
                Dim pos As Point = Me.PointToClient(MousePosition)
                ' Corners are sorted by pixel so the drag may go in any direction; e.g. a press at
                ' X 300 released at X 120 gives date_min from 120 and date_max from 300.
                Dim date_max As Date = Pixel_En_DateHeure(IIf(m_Position_Souris_MouseDown.X > pos.X, m_Position_Souris_MouseDown.X, pos.X))
                Dim date_min As Date = Pixel_En_DateHeure(IIf(m_Position_Souris_MouseDown.X < pos.X, m_Position_Souris_MouseDown.X, pos.X))
                Dim val_max As Single
                Dim val_min As Single
                ' When a secondary Y scale was chosen for this zoom, the rectangle is converted
                ' with and applied to that scale instead of the main Y limits.
                If m_EchelleY_Zoom_Selection Is Nothing Then
                    ' val_max comes from the larger pixel Y, the lower edge on screen; the test
                    ' below requires it to be the smaller value, which is why it is stored as the
                    ' minimum.
                    val_max = Pixel_En_Valeur(IIf(m_Position_Souris_MouseDown.Y > pos.Y, m_Position_Souris_MouseDown.Y, pos.Y), Nothing)
                    val_min = Pixel_En_Valeur(IIf(m_Position_Souris_MouseDown.Y < pos.Y, m_Position_Souris_MouseDown.Y, pos.Y), Nothing)
                Else
                    val_max = Pixel_En_Valeur(IIf(m_Position_Souris_MouseDown.Y > pos.Y, m_Position_Souris_MouseDown.Y, pos.Y), m_EchelleY_Zoom_Selection)
                    val_min = Pixel_En_Valeur(IIf(m_Position_Souris_MouseDown.Y < pos.Y, m_Position_Souris_MouseDown.Y, pos.Y), m_EchelleY_Zoom_Selection)
                End If
                'Zoom standard cadre si après rectification, la valeur maximale est supérieure à la valeur minimale
                If val_max < val_min And date_min < date_max Then
                    'Redéfinition de l'échelle
                    Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Zoom_Change, My.Resources.ZOOM_CADRE, False, Nothing, True)
                    ' The limits are overwritten only after the undo entry above has been added.
                    m_X_Min = date_min
                    m_X_Max = date_max
                    If m_EchelleY_Zoom_Selection Is Nothing Then
                        ' Crossed on purpose: the value from the lower edge (val_max) becomes the
                        ' minimum and the one from the upper edge the maximum.
                        m_Y_Min = val_max
                        m_Y_Max = val_min
                    Else
                        m_EchelleY_Zoom_Selection.YMin = val_max
                        m_EchelleY_Zoom_Selection.YMax = val_min
                    End If
                    ' The chosen secondary scale serves one zoom only; clearing it makes the next
                    ' rectangle zoom use the main Y scale unless another is chosen.
                    m_EchelleY_Zoom_Selection = Nothing
                    'Tracer
                    RaiseEvent OnEchelleModifiee(Me, New EchelleModifieeEventArgs())
                    If Not mBloquerInvalidate Then Me.Invalidate()
                End If
            End If

        ElseIf m_Mode_Souris = e_Mode_Souris.Zoom_Date Then
            ' Date-only zoom: just the horizontal extent of the drag counts, so any vertical
            ' offset is ignored.
            Dim offset As Point = m_Position_Souris_MouseDown - New Size(Me.PointToClient(MousePosition))
            If Math.Abs(offset.X) > 0 Then
                Dim pos As Point = Me.PointToClient(MousePosition)
                Dim date_max As Date = Pixel_En_DateHeure(IIf(m_Position_Souris_MouseDown.X > pos.X, m_Position_Souris_MouseDown.X, pos.X))
                Dim date_min As Date = Pixel_En_DateHeure(IIf(m_Position_Souris_MouseDown.X < pos.X, m_Position_Souris_MouseDown.X, pos.X))
                'Zoom standard cadre si après rectification, la date de début est inférieure à la date de fin
                If date_min < date_max Then
                    'Redéfinition de l'échelle
                    Ajouter_Action_Annullable_Retablissable(e_Type_Action_Annullable.Zoom_Change, My.Resources.ZOOM_CADRE, False, Nothing, True)
                    m_X_Min = date_min
                    m_X_Max = date_max
                    'Tracer
                    RaiseEvent OnEchelleModifiee(Me, New EchelleModifieeEventArgs(EchelleModifieeEventArgs.eEchelle.Date_X))
                    If Not mBloquerInvalidate Then Me.Invalidate()
                End If
            End If

        ElseIf m_Mode_Souris = e_Mode_Souris.DeplacementLigne AndAlso m_action_glisserdeplacer_echelles = e_Action_GlisserDeplacer_Echelles.Creer_Ligne Then
            'Test de la validité de la ligne après mouvement (si elle est en dehors des échelles, la supprimer)
            Dim Ligne_A_Supprimer As Boolean = False
            ' Only a line being created is checked: a horizontal one against its own Y scale when
            ' it has one, otherwise the main Y limits, and a vertical one against the date range.
            ' Bounds are inclusive, so a line exactly on a limit is kept.
            With m_Les_Lignes(m_Index_Ligne_MouseDown)
                Select Case .Orientation
                    Case LGLigne.e_Orientation.Horizontale
                        If (.EchelleY Is Nothing AndAlso (.Valeur < m_Y_Min OrElse .Valeur > m_Y_Max)) OrElse _
                            (Not .EchelleY Is Nothing AndAlso (.Valeur < .EchelleY.YMin OrElse .Valeur > .EchelleY.YMax)) Then Ligne_A_Supprimer = True
                    Case LGLigne.e_Orientation.Verticale
                        If .DateHeure < m_X_Min OrElse .DateHeure > m_X_Max Then Ligne_A_Supprimer = True
                End Select
            End With
            'Suppression si ligne hors échelles
            If Ligne_A_Supprimer Then Supprimer_Ligne(m_Index_Ligne_MouseDown)
        End If

        ' Reset after the deletion above, which still needs m_Index_Ligne_MouseDown; -1 means
        ' nothing pressed for OnMouseMove.
        m_Index_Commentaire_MouseDown = -1
        m_Index_Courbe_MouseDown = -1
        m_Index_Ligne_MouseDown = -1
        m_Index_Marqueur_MouseDown = -1
        Mode_Normal()
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Each move is handled by the first matching case: a pressed comment, then a pressed marker,
    ''' then a pressed or placed line, then panning in normal mode; deltas are measured from
    ''' m_Position_Souris, the previous event's position.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable()> _
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim Pc As LGPoint, L As LGLigne, L2 As LGLigne, M As LGMarqueur, SM As s_Marqueur
            If m_MouseDown_Gauche And m_Index_Commentaire_MouseDown > -1 Then
                Pc = Point_En_LGPoint(e.Location - CType(m_Position_Souris, Size), Nothing)
                ' The comment's anchor is converted to pixels, shifted by the mouse delta since
                ' the last event and converted back, so it moves as far as the cursor on screen.
                CType(m_Les_Commentaires(m_Index_Commentaire_MouseDown), LGCommentaire).Point_Placement = Point_En_LGPoint(LGPoint_En_Point(CType(m_Les_Commentaires(m_Index_Commentaire_MouseDown), LGCommentaire).Point_Placement, Nothing) + CType(e.Location - CType(m_Position_Souris, Size), Size), Nothing)
            ElseIf m_MouseDown_Gauche And m_Index_Marqueur_MouseDown > -1 Then
                ' An index beyond the list size makes the move leave markers untouched.
                If m_Index_Marqueur_MouseDown < m_Les_Marqueurs.Count Then
                    Pc = Point_En_LGPoint(e.Location, Nothing)
                    SM = m_Les_Marqueurs(m_Index_Marqueur_MouseDown)
                    M = SM.Marqueur
                    ' A press on the marker moves only its position along the axis; a press on its
                    ' label moves both the label and the position, in the Else branch.
                    If Not m_A_Clique_Sur_Libelle Then
                        Select Case M.Orientation
                            Case LGLigne.e_Orientation.Horizontale
                                'm_Pourcentage_Placement_Ligne simule le placement de la valeur sur l'échelle grâce à un axe Y visuel
                                M.Pourcentage_Placement_Ligne = Math.Round(100 - (e.Location.Y - DISTANCE_ECHELLE_HAUT) / m_Longueur_Axe_Y * 100, 2)
                            Case LGLigne.e_Orientation.Verticale
                                'm_Pourcentage_Placement_Ligne simule le placement de la valeur sur l'échelle grâce à un axe X visuel
                                M.Pourcentage_Placement_Ligne = Math.Round((e.Location.X - DISTANCE_ECHELLE_GAUCHE) / m_Longueur_Axe_X * 100, 2)
                        End Select
                        ' Clamped to 0..100 so dragging beyond the frame pins the marker to the
                        ' axis end.
                        If M.Pourcentage_Placement_Ligne < 0 Then M.Pourcentage_Placement_Ligne = 0
                        If M.Pourcentage_Placement_Ligne > 100 Then M.Pourcentage_Placement_Ligne = 100
                    Else
                        ' The label slides between the two lines bounding the marker, looked up by
                        ' SM.Id_Ligne_Debut and SM.Id_Ligne_Fin.
                        L = m_Les_Lignes.Item(SM.Id_Ligne_Debut) : L2 = m_Les_Lignes.Item(SM.Id_Ligne_Fin)
                        Dim Xa As Long, Xb As Long
                        Select Case M.Orientation
                            Case LGLigne.e_Orientation.Horizontale
                                'm_Pourcentage_Placement_Texte simule le placement du libellé (en abscisse) grâce à un axe Y visuel
                                'm_Pourcentage_Placement_Ligne simule le placement de la valeur sur l'échelle grâce à un axe Y visuel
                                Xb = DateHeure_En_Pixel(L2.DateHeure) : Xa = DateHeure_En_Pixel(L.DateHeure)
                                ' Equal pixels would give a zero span, so the text percentage is
                                ' then left unchanged. Example: lines at X 100 and 300 with the
                                ' cursor at 150 give (150-100)/200*100 = 25.
                                If Xb <> Xa Then
                                    M.Pourcentage_Placement_Texte = Math.Round((e.Location.X - CLng(IIf(Xb < Xa, Xb, Xa))) / Math.Abs(Xa - Xb) * 100, 2)
                                End If
                                M.Pourcentage_Placement_Ligne = Math.Round(100 - (e.Location.Y - DISTANCE_ECHELLE_HAUT) / m_Longueur_Axe_Y * 100, 2)
                            Case LGLigne.e_Orientation.Verticale
                                'm_Pourcentage_Placement_Texte simule le placement du libellé (en abscisse) grâce à un axe X visuel
                                'm_Pourcentage_Placement_Ligne simule le placement de la valeur sur l'échelle grâce à un axe X visuel
                                Xb = Valeur_En_Pixel(L2.Valeur, Nothing) : Xa = Valeur_En_Pixel(L.Valeur, Nothing)
                                If Xb <> Xa Then
                                    ' Measured from the upper line (smaller Y) and inverted, so
                                    ' 100 puts the label at the upper line and 0 at the lower one.
                                    M.Pourcentage_Placement_Texte = Math.Round(100 - (e.Location.Y - CLng(IIf(Xb < Xa, Xb, Xa))) / Math.Abs(Xa - Xb) * 100, 2)
                                End If
                                M.Pourcentage_Placement_Ligne = Math.Round((e.Location.X - DISTANCE_ECHELLE_GAUCHE) / m_Longueur_Axe_X * 100, 2)
                        End Select
                        ' The single-line If nests its Else If, so this clamps to 0..100 like the
                        ' two lines below.
                        If M.Pourcentage_Placement_Texte < 0 Then M.Pourcentage_Placement_Texte = 0 Else If M.Pourcentage_Placement_Texte > 100 Then M.Pourcentage_Placement_Texte = 100
                        If M.Pourcentage_Placement_Ligne < 0 Then M.Pourcentage_Placement_Ligne = 0
                        If M.Pourcentage_Placement_Ligne > 100 Then M.Pourcentage_Placement_Ligne = 100
                    End If
                    ' Stored back in two steps, the marker into SM and SM into the list at the
                    ' pressed index, so the list holds the edited values.
                    SM.Marqueur = M
                    m_Les_Marqueurs(m_Index_Marqueur_MouseDown) = SM
                End If
            ElseIf (m_MouseDown_Gauche Or m_Mode_Souris = e_Mode_Souris.DeplacementLigne) And m_Index_Ligne_MouseDown > -1 Then
                If m_Index_Ligne_MouseDown < m_Les_Lignes.Count Then
                    L = m_Les_Lignes.Item(m_Index_Ligne_MouseDown)
                    ' The line's own Y scale is used, so a horizontal line on a secondary scale
                    ' gets a value in that scale's units.
                    Pc = Point_En_LGPoint(e.Location, L.EchelleY)
                    If Not m_A_Clique_Sur_Libelle Then
                        Select Case L.Orientation
                            Case LGLigne.e_Orientation.Horizontale
                                ' Positions are snapped by the Arrondi functions rather than taken
                                ' raw from the cursor.
                                L.Valeur = Arrondi_Valeur_Selon_Echelle_Et_Pas(Pc.Valeur, L.EchelleY)
                            Case LGLigne.e_Orientation.Verticale
                                L.DateHeure = Arrondi_DateHeure_Selon_Echelle_Et_Pas(Pc.DateHeure)
                        End Select
                    Else
                        Select Case L.Orientation
                            Case LGLigne.e_Orientation.Horizontale
                                'm_Pourcentage_Placement_Texte simule le placement du libellé (en abscisse) grâce à un axe Y visuel
                                L.Pourcentage_Placement_Texte = Math.Round((e.Location.X - DISTANCE_ECHELLE_GAUCHE) / m_Longueur_Axe_X * 100, 2)
                            Case LGLigne.e_Orientation.Verticale
                                'm_Pourcentage_Placement_Texte simule le placement du libellé (en abscisse) grâce à un axe X visuel
                                L.Pourcentage_Placement_Texte = Math.Round((e.Location.Y - DISTANCE_ECHELLE_HAUT) / m_Longueur_Axe_Y * 100, 2)
                        End Select
                        If L.Pourcentage_Placement_Texte < 0 Then L.Pourcentage_Placement_Texte = 0 _
                            Else If L.Pourcentage_Placement_Texte > 100 Then L.Pourcentage_Placement_Texte = 100
                    End If
                    ' Stored back first, so the list already holds the new line when
                    ' Modifier_Ligne_Pour_Marqueur receives it.
                    m_Les_Lignes(m_Index_Ligne_MouseDown) = L
                    Modifier_Ligne_Pour_Marqueur(m_Index_Ligne_MouseDown, L)
                End If
            ElseIf m_MouseDown_Gauche And m_Mode_Souris = e_Mode_Souris.Normal Then
                ' Panning: m_Mouvement_Souris decides which axis moves; the other keeps its
                ' limits.
                If m_Mouvement_Souris = e_Mouvement_Souris.Vertical Then
                    'Changement de l'échelle verticale
                    Dim ecart As Single = Pixel_En_Valeur(e.Location.Y, Nothing) - Pixel_En_Valeur(m_Position_Souris.Y, Nothing)
                    ' Both limits move opposite to the cursor's value change, so the range width
                    ' stays the same and the data follows the pointer; e.g. a move from value 10
                    ' to 12 lowers min and max by 2.
                    m_Y_Min += ecart * -1
                    m_Y_Max += ecart * -1
                    'Tracer
                    RaiseEvent OnEchelleModifiee(Me, New EchelleModifieeEventArgs(EchelleModifieeEventArgs.eEchelle.Valeur_Y))

                ElseIf m_Mouvement_Souris = e_Mouvement_Souris.Horizontal Then
                    'Changement de l'échelle horizontale
                    Dim Date_Nouvelle As Date = Pixel_En_DateHeure(e.Location.X)
                    Dim Ecart As TimeSpan = Date_Nouvelle.Subtract(Pixel_En_DateHeure(m_Position_Souris.X))
                    ' TotalSeconds is kept with its decimals, so a move worth less than a second
                    ' per event still shifts the date scale.
                    Dim Ecart_En_Secondes As Double = Ecart.TotalSeconds  'Le total des secondes conserve ses décimales
                    ' Same shift on the date axis: both ends move back by the seconds between the
                    ' two cursor positions, keeping the visible duration unchanged.
                    m_X_Min = m_X_Min.AddSeconds(Ecart_En_Secondes * -1)
                    m_X_Max = m_X_Max.AddSeconds(Ecart_En_Secondes * -1)
                    'Tracer
                    RaiseEvent OnEchelleModifiee(Me, New EchelleModifieeEventArgs(EchelleModifieeEventArgs.eEchelle.Date_X))
                End If
            End If
            ' Updated on every event, even when no case applied, so the next delta starts here; it
            ' sits inside the Try, so a failed move keeps the previous position.
            m_Position_Souris = e.Location
        Catch ex As Exception
            ' Errors are shown in a message box with message and stack trace instead of
            ' propagating; the redraw and base call below still run.
            MessageBox.Show(My.Resources.ERREUR_SURVENUE_GESTION_MOUVEMENT_SOURIS & " :" + vbNewLine & ex.Message & vbNewLine & ex.StackTrace, My.Resources.ERREUR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        If Not mBloquerInvalidate Then Me.Invalidate()
        MyBase.OnMouseMove(e)
    End Sub

    ''' <summary>
    ''' Toggles label text display for the first line whose label rectangle contains the press
    ''' position, or, if none matches, for the first such marker.
    ''' </summary>
    <ComponentModel.EditorBrowsable()> _
    Protected Overrides Sub OnDoubleClick(e As System.EventArgs)
        Dim tr As Boolean = False
        For Each L As LGLigne In Me.m_Les_Lignes
            ' The rectangle is computed from the copy L_L with a throwaway string, while the
            ' toggle is applied to L.
            Dim L_L As LGLigne = L, dummy As String = Nothing
            ' Hit testing uses m_Position_Souris_MouseDown, the last press position, because the
            ' EventArgs of a double-click carry no location.
            If Calculer_Rectangle_Libelle_Ligne(L_L, dummy).Contains(m_Position_Souris_MouseDown) Then
                L.Afficher_Texte = Not L.Afficher_Texte
                tr = True : Exit For
            End If
        Next
        If Not tr Then
            For Each M As s_Marqueur In m_Les_Marqueurs : Dim M_M As LGMarqueur = M.Marqueur, dummy As String = Nothing
                If Calculer_Rectangle_Libelle_Marqueur(M_M, dummy).Contains(m_Position_Souris_MouseDown) Then
                    M.Marqueur.Afficher_Texte = Not M.Marqueur.Afficher_Texte
                    tr = True : Exit For
                End If
            Next
        End If
        MyBase.OnDoubleClick(e)
    End Sub
#End Region

End Class
