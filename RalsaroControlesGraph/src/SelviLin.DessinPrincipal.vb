' Draws the time-series chart control and handles the context-menu actions that edit its comments,
' lines and scales. OnPaint reads the shared layout and view fields (date range, value range,
' steps, margins) and draws in layers: axes, day separators, each visible curve, then marker fills
' and lines, comments, labels, an optional right-click popup, the zoom rectangle, the frame, the
' axis labels and the legend. The menu handlers read indexes or objects from a menu item's Tag, or
' from the mouse-down state stored elsewhere in the class, and usually open a modal dialog. They
' apply the result to the same fields and then call Invalidate, unless mBloquerInvalidate is set,
' so that the next OnPaint shows the change.
Option Explicit On
Option Compare Binary

Imports Ralsaro.Systeme.Log
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Runtime.InteropServices

Partial Public Class SelviLin
    Inherits UserControl
    Implements ICloneable

#Region "Evènements Souris"

#Region "Double Clic"


#End Region

#End Region

#Region "Dessin"

#Region "Méthode principale"
    ''' <summary>
    ''' Gestion de l'affichage principal
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Declared outside the Try so the hover and popup code can share one point object;
        ' Pattern_Dash_Dot and Ligne_Clic_Droit are not read anywhere in this method.
        Dim Point_Clic_Droit As LGPoint = Nothing
        Dim Ligne_Clic_Droit As LGLigne = Nothing
        Dim Pattern_Dash_Dot() As Single = {4.0, 3.0}
        Try

            Dim TailleLibelle As SizeF
            Dim Pen_Temp As Pen
            Dim Point_Courbe_Souris As Point
            Dim RectangleLibelle As Rectangle
            Dim TexteInfoLibelle As String
            Dim PosX As Integer
            Dim PosY As Integer
            Dim TailleinfosPointX As Integer
            Dim TailleinfosPointY As Integer
            Dim InverserPositionLibelleSelonHaut As Boolean

            ' When m_Doit_Dessiner is False nothing is painted at all, not even the background;
            ' the Catch block below clears it to stop drawing after an error.
            If m_Doit_Dessiner = True Then
                VerifierEtCorrigerValeurs()

                e.Graphics.SmoothingMode = m_Type_Lissage
                e.Graphics.Clear(m_Couleur_Fond)
                ' The paint Graphics is kept in a field so the drawing helpers can draw on it; it
                ' is only valid for the length of this paint call.
                m_Graphics = e.Graphics

                m_Largeur_Controle = Me.Width
                m_Hauteur_Controle = Me.Height

                ''Calcul de la longueur de l'axe horizontal (Abscisse)
                m_Longueur_Axe_X = m_Largeur_Controle - (DISTANCE_ECHELLE_GAUCHE + DISTANCE_ECHELLE_DROITE)
                ' X pixels per step is the step in seconds divided by the visible span in seconds,
                ' times the axis width. For example, a 600 px axis showing 86400 s with a 3600 s
                ' step gives 3600/86400*600 = 25 px. A zero span forces 0 so the division is never
                ' done.
                m_Longueur_Axe_X_Secondes = CLng(m_X_Max.Subtract(m_X_Min).TotalSeconds)
                If (m_Longueur_Axe_X_Secondes <> 0) Then
                    m_Longueur_Pas_X = CInt(Math.Round(CDbl(m_Pas_X) / CDbl(m_Longueur_Axe_X_Secondes) * m_Longueur_Axe_X, 0, MidpointRounding.ToEven))
                Else
                    m_Longueur_Pas_X = 0
                End If

                If (m_Affichage_Legende = True) Then
                    ' The bottom margin must be set before the vertical axis length is computed
                    ' from it just below.
                    DISTANCE_ECHELLE_BAS = Calculer_Distance_Echelle()
                Else
                    DISTANCE_ECHELLE_BAS = DISTANCE_ECHELLE_BAS_SANS_LEGENDE
                End If

                'Calcul de la longueur de l'axe vertical (Ordonnée)
                m_Longueur_Axe_Y = m_Hauteur_Controle - (DISTANCE_ECHELLE_HAUT + DISTANCE_ECHELLE_BAS)
                ' Y pixels per step is the axis height divided by the number of steps. For
                ' example, a 400 px axis over 0..100 with a step of 10 gives 400/(100/10) = 40 px.
                ' Banker's rounding is used, so an exact .5 goes to the even integer.
                m_Longueur_Pas_Y = CInt(Math.Round(CDbl(m_Longueur_Axe_Y / ((m_Y_Max - m_Y_Min) / m_Pas_Y)), 0, MidpointRounding.ToEven))

                'Calcul DISTANCE BAS en tenant compte de legende et nb de ligne
                If (m_Affichage_Legende = True) Then
                    ' The bottom margin is set again with the same condition after the Y lengths
                    ' are computed, so it holds its final value for the drawing calls that follow.
                    DISTANCE_ECHELLE_BAS = Calculer_Distance_Echelle()
                Else
                    DISTANCE_ECHELLE_BAS = DISTANCE_ECHELLE_BAS_SANS_LEGENDE
                End If

                'Dessin du repère
                If (m_Affichage_Axes = True) Then
                    Dessiner_Axes_X()
                    Dessiner_Axes_Y()
                End If

                'Dessin de la délimitation des journées
                If (m_Affichage_Delimitation_Jour = True) Then
                    Dessiner_Les_Delimitations_Journees()
                End If

                'Dessin des courbes
                m_Nombre_Points_Courbes_Affiches = 0
                ' Curves are drawn in list order, so a later curve paints over an earlier one.
                ' Hidden curves are skipped entirely, including the hover point.
                For Each s_Courbe_Loc In m_Les_Courbes
                    If (s_Courbe_Loc.Visible = True) Then
                        'Verification de la présence d'une courbe de mesure sous la souris
                        If (m_Affichage_Point_Souris_Courbe = True) Then
                            ' A fresh point is made for each curve, and the helper fills it with
                            ' the value of that curve at the date under the current mouse X.
                            Point_Clic_Droit = New LGPoint
                            Verifier_Valeur_Courbe_X_Souris(s_Courbe_Loc.Courbe, Pixel_En_DateHeure(Me.PointToClient(MousePosition).X), Point_Clic_Droit)
                        End If
                        Select Case s_Courbe_Loc.Type_Courbe
                            Case e_Type_Courbe.Temperature, e_Type_Courbe.en_escalier
                                'Traitement et dessin de la courbe (en escalier : sans lissage)
                                m_Dessin_En_Escalier = s_Courbe_Loc.Type_Courbe = e_Type_Courbe.en_escalier
                                Traiter_Et_Dessiner_Courbe(s_Courbe_Loc.Courbe, s_Courbe_Loc.Couleur, m_Lissage_Courbe And Not m_Dessin_En_Escalier, m_Tension_Lissage, m_Affichage_Points, s_Courbe_Loc.PeriodeAcquisition, s_Courbe_Loc.EchelleY)
                                m_Dessin_En_Escalier = False

                                'Dessin du point de la courbe sous la souris
                                If (m_Affichage_Point_Souris_Courbe = True) Then
                                    Dessiner_Point(Point_Clic_Droit, Color.Purple, s_Courbe_Loc.EchelleY)
                                End If
                            Case e_Type_Courbe.Contact_Sec
                                'Traitement et dessin de la courbe
                                Traiter_Et_Dessiner_Courbe_Contact_Sec(s_Courbe_Loc.Courbe, s_Courbe_Loc.Couleur, s_Courbe_Loc.Pourcentage_Pixel_Y, s_Courbe_Loc.PeriodeAcquisition)

                                'Dessin du point de la courbe sous la souris
                                If (m_Affichage_Point_Souris_Courbe = True) Then
                                    Dessiner_Point_Contact_Sec(Point_Clic_Droit, Color.Purple, s_Courbe_Loc.Pourcentage_Pixel_Y)
                                End If
                            Case e_Type_Courbe.Multiple
                                'Traitement et dessin de la courbe
                                Traiter_Et_Dessiner_Courbe(s_Courbe_Loc.Courbe, s_Courbe_Loc.Couleur, m_Lissage_Courbe, m_Tension_Lissage, m_Affichage_Points, s_Courbe_Loc.PeriodeAcquisition, s_Courbe_Loc.EchelleY)

                                'Dessin du point de la courbe sous la souris
                                If (m_Affichage_Point_Souris_Courbe = True) Then
                                    Dessiner_Point(Point_Clic_Droit, Color.Purple, s_Courbe_Loc.EchelleY)
                                End If
                        End Select
                    End If
                Next

                'Dessin des fonds, lignes puis commentaires
                If (m_Affichage_Lignes = True) Then
                    ' Layer order matters: fills first, then marker lines and plain lines, then
                    ' comment lines, and all labels only after every line so no line is drawn over
                    ' text.
                    Dessiner_Les_Fonds_Marqueurs()
                    Dessiner_Les_Lignes_Marqueurs()
                    Dessiner_Les_Lignes_Lignes()
                End If

                If (m_Affichage_Commentaires = True) Then
                    Dessiner_Les_Lignes_Commentaires()
                End If

                'Dessin des libellés lignes puis commentaires
                If (m_Affichage_Lignes = True) Then
                    Dessiner_Les_Libelles_Marqueurs()
                    Dessiner_Les_Libelles_Lignes()
                End If

                If (m_Affichage_Commentaires = True) Then
                    Dessiner_Les_Libelles_Commentaires()
                End If

                'Dessin du popup du point de la courbe pointé par clic droit de la souris
                If (m_Index_Courbe_MouseDown > -1) Then
                    Point_Clic_Droit = New LGPoint
                    Verifier_Valeur_Courbe_X_Souris(m_Les_Courbes.Item(m_Index_Courbe_MouseDown).Courbe, Pixel_En_DateHeure(Me.PointToClient(MousePosition).X), Point_Clic_Droit)
                    Point_Courbe_Souris = New Point
                    TexteInfoLibelle = ""

                    'Detecter le type de courbe
                    Select Case m_Les_Courbes.Item(m_Index_Courbe_MouseDown).Type_Courbe
                        Case e_Type_Courbe.Temperature, e_Type_Courbe.en_escalier
                            Point_Courbe_Souris = LGPoint_En_Point(Point_Clic_Droit, m_Les_Courbes.Item(m_Index_Courbe_MouseDown).EchelleY)
                            TexteInfoLibelle = m_Les_Courbes.Item(m_Index_Courbe_MouseDown).Titre & vbCrLf & Point_Clic_Droit.DateHeure.ToString(My.Resources.FORMAT_DATE_HEURE) & vbCrLf & My.Resources.VALEUR & " = " & Round(Point_Clic_Droit.Valeur, 2) & " " & m_Les_Courbes.Item(m_Index_Courbe_MouseDown).UniteSigle
                        Case e_Type_Courbe.Contact_Sec
                            'Recuperer le point de la toile pour le point cliqué de la courbe
                            Point_Courbe_Souris = New Point
                            ' The pixel is computed as Long and converted only when it fits in
                            ' Int32, which avoids an overflow for dates far off-screen. If it does
                            ' not fit, the point stays at (0,0) and the text stays empty.
                            Dim Pos_X As Long = DateHeure_En_Pixel(Point_Clic_Droit.DateHeure)
                            If (Pos_X > Int32.MinValue And Pos_X < Int32.MaxValue) Then
                                Point_Courbe_Souris.X = CInt(Pos_X)
                                ' Y is the top margin plus the curve's percentage of the axis
                                ' height. For example, 25 % of a 400 px axis puts the point 100 px
                                ' below the top margin.
                                Point_Courbe_Souris.Y = CInt(Math.Round(DISTANCE_ECHELLE_HAUT + (m_Longueur_Axe_Y * (m_Les_Courbes.Item(m_Index_Courbe_MouseDown).Pourcentage_Pixel_Y / 100.0)), 0, MidpointRounding.ToEven))
                                TexteInfoLibelle = m_Les_Courbes.Item(m_Index_Courbe_MouseDown).Titre & vbCrLf & Point_Clic_Droit.DateHeure.ToString(My.Resources.FORMAT_DATE_HEURE) & vbCrLf & My.Resources.VALEUR & " = " & Valeur_Contact_Sec(Point_Clic_Droit.Valeur, m_Les_Courbes.Item(m_Index_Courbe_MouseDown))
                            End If
                        Case e_Type_Courbe.Multiple
                            Point_Courbe_Souris = LGPoint_En_Point(Point_Clic_Droit, m_Les_Courbes.Item(m_Index_Courbe_MouseDown).EchelleY)
                            Dim LibelleEvent As String = My.Resources.AUCUNE_VALEUR
                            ' The label is found by exact Single equality between the point value
                            ' and the dictionary key. If nothing matches, the AUCUNE_VALEUR
                            ' resource text is shown.
                            For Each Element As KeyValuePair(Of Single, String) In m_Les_Courbes.Item(m_Index_Courbe_MouseDown).lesLibellesMultiple
                                If (Point_Clic_Droit.Valeur = Element.Key) Then
                                    LibelleEvent = Element.Value
                                    Exit For
                                End If
                            Next
                            TexteInfoLibelle = m_Les_Courbes.Item(m_Index_Courbe_MouseDown).Titre & vbCrLf & Point_Clic_Droit.DateHeure.ToString(My.Resources.FORMAT_DATE_HEURE) & vbCrLf & My.Resources.VALEUR & " = " & Point_Clic_Droit.Valeur.ToString & " " & m_Les_Courbes.Item(m_Index_Courbe_MouseDown).UniteSigle & vbCrLf & My.Resources.LIBELLE & " = " & LibelleEvent
                    End Select

                    'Recuperer la taille su libelle sous 
                    TailleLibelle = m_Graphics.MeasureString(TexteInfoLibelle, m_Police_Infos_Point)
                    ' Adds 4 px to the measured text size; the text is drawn 4 px in from the
                    ' top-left corner of the box.
                    TailleinfosPointX = CInt(Math.Round(CDbl(TailleLibelle.Width))) + 4
                    TailleinfosPointY = CInt(Math.Round(CDbl(TailleLibelle.Height))) + 4
                    'Recuperer la longueur en horizontal depuis la toile du screen
                    If ((Point_Courbe_Souris.X - (TailleinfosPointX / 2)) < DISTANCE_ECHELLE_GAUCHE) Then
                        PosX = Convert.ToInt32(DISTANCE_ECHELLE_GAUCHE)
                    ElseIf ((Point_Courbe_Souris.X + CDbl(TailleinfosPointX / 2)) > (m_Largeur_Controle - DISTANCE_ECHELLE_DROITE)) Then
                        PosX = CInt((m_Largeur_Controle - Convert.ToInt32(DISTANCE_ECHELLE_DROITE)) - TailleinfosPointX)
                    Else
                        PosX = CInt(Math.Round(CDbl(Point_Courbe_Souris.X - CDbl(TailleinfosPointX / 2.0)), 0, MidpointRounding.ToEven))
                    End If
                    'Recuperer la hauteur du screen
                    If ((Point_Courbe_Souris.Y - 40 - TailleinfosPointY) < 0) Then
                        PosY = Point_Courbe_Souris.Y + 40
                        InverserPositionLibelleSelonHaut = True
                    Else
                        PosY = Point_Courbe_Souris.Y - 40 - TailleinfosPointY
                        InverserPositionLibelleSelonHaut = False
                    End If

                    'Construction du rectangle du libelle
                    RectangleLibelle = New Rectangle(PosX, PosY, TailleinfosPointX, TailleinfosPointY)
                    Pen_Temp = New Pen(Color.White)
                    m_Graphics.FillRectangle(Pen_Temp.Brush, RectangleLibelle)
                    Pen_Temp.Color = Color.Black
                    Pen_Temp.Width = 1
                    m_Graphics.DrawRectangle(Pen_Temp, RectangleLibelle)
                    'Construction de la pointe
                    m_Graphics.DrawLine(Pen_Temp, Point_Courbe_Souris.X, RectangleLibelle.Y + CInt(IIf(InverserPositionLibelleSelonHaut = True, 0, RectangleLibelle.Height)), Point_Courbe_Souris.X, Point_Courbe_Souris.Y)
                    ' A 10 px circle centred on the point marks the exact sample.
                    m_Graphics.DrawEllipse(Pen_Temp, Point_Courbe_Souris.X - 5, Point_Courbe_Souris.Y - 5, 10, 10)
                    m_Graphics.DrawString(TexteInfoLibelle, m_Police_Infos_Point, Brushes.Black, RectangleLibelle.X + 4, RectangleLibelle.Y + 4)
                    Pen_Temp.Dispose()

                End If

                'Dessin de la zone de zoom en cours de creation
                If (m_Mode_Souris = e_Mode_Souris.Zoom) Then
                    If (m_MouseDown_Gauche = True) Then
                        Point_Courbe_Souris = Me.PointToClient(MousePosition)
                        Dim Rectang As New Rectangle(0, 0, 0, 0)
                        ' Builds the rectangle from the mouse-down corner to the current mouse
                        ' position with a positive width and height, whatever the drag direction.
                        ' If the mouse has the same X or the same Y as the mouse-down point, no
                        ' branch matches and the rectangle stays empty.
                        If (Point_Courbe_Souris.X > m_Position_Souris_MouseDown.X And Point_Courbe_Souris.Y > m_Position_Souris_MouseDown.Y) Then
                            Rectang = New Rectangle(m_Position_Souris_MouseDown.X, m_Position_Souris_MouseDown.Y, Point_Courbe_Souris.X - m_Position_Souris_MouseDown.X, Point_Courbe_Souris.Y - m_Position_Souris_MouseDown.Y)
                        ElseIf (Point_Courbe_Souris.X > m_Position_Souris_MouseDown.X And Point_Courbe_Souris.Y < m_Position_Souris_MouseDown.Y) Then
                            Rectang = New Rectangle(m_Position_Souris_MouseDown.X, Point_Courbe_Souris.Y, Point_Courbe_Souris.X - m_Position_Souris_MouseDown.X, m_Position_Souris_MouseDown.Y - Point_Courbe_Souris.Y)
                        ElseIf (Point_Courbe_Souris.X < m_Position_Souris_MouseDown.X And Point_Courbe_Souris.Y > m_Position_Souris_MouseDown.Y) Then
                            Rectang = New Rectangle(Point_Courbe_Souris.X, m_Position_Souris_MouseDown.Y, m_Position_Souris_MouseDown.X - Point_Courbe_Souris.X, Point_Courbe_Souris.Y - m_Position_Souris_MouseDown.Y)
                        ElseIf (Point_Courbe_Souris.X < m_Position_Souris_MouseDown.X And Point_Courbe_Souris.Y < m_Position_Souris_MouseDown.Y) Then
                            Rectang = New Rectangle(Point_Courbe_Souris.X, Point_Courbe_Souris.Y, m_Position_Souris_MouseDown.X - Point_Courbe_Souris.X, m_Position_Souris_MouseDown.Y - Point_Courbe_Souris.Y)
                        End If
                        Pen_Temp = New Pen(Color.DarkBlue, 1)
                        ' The fill uses the pen's brush with alpha 90 so the curves show through.
                        ' The pen is then made fully opaque in the same blue for the border.
                        Pen_Temp.Color = Color.FromArgb(90, 0, 82, 255)
                        m_Graphics.FillRectangle(Pen_Temp.Brush, Rectang)
                        Pen_Temp.Color = Color.FromArgb(255, 0, 82, 255)
                        m_Graphics.DrawRectangle(Pen_Temp, Rectang)
                        Pen_Temp.Dispose()
                    End If
                ElseIf (m_Mode_Souris = e_Mode_Souris.Zoom_Date) Then
                    If (m_MouseDown_Gauche = True) Then
                        Point_Courbe_Souris = Me.PointToClient(MousePosition)
                        Dim Rectang As New Rectangle(0, 0, 0, 0)
                        If (Point_Courbe_Souris.X > m_Position_Souris_MouseDown.X) Then
                            ' A date zoom selects only a time span, so the band always covers the
                            ' full plot height from the top margin; only the X edges follow the
                            ' drag.
                            Rectang = New Rectangle(m_Position_Souris_MouseDown.X, DISTANCE_ECHELLE_HAUT, Point_Courbe_Souris.X - m_Position_Souris_MouseDown.X, m_Longueur_Axe_Y - 1)
                        ElseIf (Point_Courbe_Souris.X < m_Position_Souris_MouseDown.X) Then
                            Rectang = New Rectangle(Point_Courbe_Souris.X, DISTANCE_ECHELLE_HAUT, m_Position_Souris_MouseDown.X - Point_Courbe_Souris.X, m_Longueur_Axe_Y - 1)
                        End If
                        Pen_Temp = New Pen(Color.DarkBlue, 1)
                        Pen_Temp.Color = Color.FromArgb(90, 0, 82, 255)
                        m_Graphics.FillRectangle(Pen_Temp.Brush, Rectang)
                        Pen_Temp.Color = Color.FromArgb(255, 0, 82, 255)
                        m_Graphics.DrawRectangle(Pen_Temp, Rectang)
                        Pen_Temp.Dispose()
                    End If
                End If

                ' The frame and both label rows are drawn after the zoom rectangle so they always
                ' sit on top of it.
                Dessiner_Repere()
                Dessiner_Libelles_Y()
                Dessiner_Libelles_X()

                'Dessin de la legende des courbes
                If (m_Affichage_Legende = True) Then
                    Dessiner_Legendes()
                End If

                MyBase.OnPaint(e)
                e.Dispose()
            End If
        Catch ex As Exception
            ' Drawing is switched off first, so repaints triggered while the modal message box is
            ' open do not fail again and stack more boxes.
            m_Doit_Dessiner = False
            Try
                ' Answering No leaves drawing disabled and blanks the control; Yes turns drawing
                ' back on, and the Invalidate below repaints in either case. Any error while
                ' reporting is swallowed so OnPaint never throws.
                If (MessageBox.Show(My.Resources.ERREUR_SURVENUE_DESSIN_GRAPHIQUE & " :" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace & vbCrLf & vbCrLf & My.Resources.CES_INFORMATIONS_SERVIRONT_FINALISATION_PROGRAMME & vbCrLf & vbCrLf & My.Resources.SOUHAITEZ_VOUS_CONTINUER_AFFICHAGE_GRAPHIQUE, My.Resources.ERREUR, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.No) Then
                    e.Graphics.Clear(Color.White)
                Else
                    m_Doit_Dessiner = True
                End If
                If (Not (mBloquerInvalidate)) Then
                    Me.Invalidate()
                End If
            Catch ex2 As Exception
                Return
            End Try
        End Try
    End Sub

#End Region

#Region "Dessin Contact Sec"

#End Region

#End Region

#Region "Gestion des commentaires"

    ''' <summary>
    ''' Edits the comment at m_Index_Commentaire_MouseDown, which must already be set by the mouse
    ''' handling to a valid index. The index is reset to -1 whether the dialog was accepted or
    ''' cancelled.
    ''' </summary>
    Private Sub MenuItemModifierCommentaire(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Comment As LGCommentaire
        Dim DlgComment As dlgCommentaire
        DlgComment = New dlgCommentaire()
        DlgComment.Type_Action = dlgCommentaire.e_Type_Action.Modification
        ' The dialog gets the stored comment object, and on Ok the slot is set to whatever object
        ' the dialog returns.
        DlgComment.Commentaire = CType(m_Les_Commentaires(m_Index_Commentaire_MouseDown), LGCommentaire)
        DlgComment.ShowDialog()
        If (DlgComment.Resultat = MsgBoxResult.Ok) Then
            Comment = DlgComment.Commentaire
            m_Les_Commentaires(m_Index_Commentaire_MouseDown) = Comment
            If (Not (mBloquerInvalidate)) Then
                Me.Invalidate()
            End If
        End If
        m_Index_Commentaire_MouseDown = -1
        DlgComment.Dispose()
    End Sub

    Private Sub MenuItemSupprimerCommentaire(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim msg As String = ""
        If (m_Index_Commentaire_MouseDown > -1) Then
            msg = My.Resources.CONFIRMEZ_VOUS_LA_SUPPRESSION_DE_CE_COMMENTAIRE & vbCrLf & vbCrLf & My.Resources.TEXTE_DU_COMMENTAIRE & " : " & vbCrLf
            ' Only the first 50 characters of a long comment go into the confirmation, followed by
            ' "[...]", to keep the message box short.
            If (CType(m_Les_Commentaires(m_Index_Commentaire_MouseDown), LGCommentaire).Texte.Length > 50) Then
                msg &= CType(m_Les_Commentaires(m_Index_Commentaire_MouseDown), LGCommentaire).Texte.Substring(0, 50) & "[...]"
            Else
                msg &= CType(m_Les_Commentaires(m_Index_Commentaire_MouseDown), LGCommentaire).Texte
            End If
            If (MessageBox.Show(msg, My.Resources.CONFIRMATION, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
                ' The index is reset only when the deletion is confirmed; if the user says No, the
                ' previous index stays recorded.
                m_Les_Commentaires.RemoveAt(m_Index_Commentaire_MouseDown)
                m_Index_Commentaire_MouseDown = -1
                If (Not (mBloquerInvalidate)) Then
                    Me.Invalidate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates a comment describing the point carried in the menu item's Tag. The text uses the
    ''' same format as the right-click popup in OnPaint, so both show the same content for each
    ''' curve type.
    ''' </summary>
    Private Sub MenuItemAjouterCommentaireValeurPoint(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Comment As New LGCommentaire

        If (sender IsNot Nothing AndAlso TypeOf sender Is MenuItem AndAlso DirectCast(sender, MenuItem).Tag IsNot Nothing AndAlso TypeOf DirectCast(sender, MenuItem).Tag Is LGPoint) Then
            Dim Ancien_Marqueur As LGPoint
            Ancien_Marqueur = DirectCast(DirectCast(sender, MenuItem).Tag, LGPoint)
            Select Case Ancien_Marqueur.Courbe.Type_Courbe
                Case e_Type_Courbe.Temperature, e_Type_Courbe.en_escalier
                    Comment.Texte = Ancien_Marqueur.Courbe.Titre & vbCrLf & Ancien_Marqueur.DateHeure.ToString(My.Resources.FORMAT_DATE_HEURE) & vbCrLf & My.Resources.VALEUR & " = " & Round(Ancien_Marqueur.Valeur, 2) & " " & Ancien_Marqueur.Courbe.UniteSigle
                Case e_Type_Courbe.Contact_Sec
                    Comment.Texte = Ancien_Marqueur.Courbe.Titre & vbCrLf & Ancien_Marqueur.DateHeure.ToString(My.Resources.FORMAT_DATE_HEURE) & vbCrLf & My.Resources.VALEUR & " = " & Valeur_Contact_Sec(Ancien_Marqueur.Valeur, Ancien_Marqueur.Courbe)
                Case e_Type_Courbe.Multiple
                    Dim LibelleEvent As String = My.Resources.AUCUNE_VALEUR
                    For Each Element As KeyValuePair(Of Single, String) In Ancien_Marqueur.Courbe.lesLibellesMultiple
                        If (Ancien_Marqueur.Valeur = Element.Key) Then
                            LibelleEvent = Element.Value
                            Exit For
                        End If
                    Next
                    Comment.Texte = Ancien_Marqueur.Courbe.Titre & vbCrLf & Ancien_Marqueur.DateHeure.ToString(My.Resources.FORMAT_DATE_HEURE) & vbCrLf & My.Resources.VALEUR & " = " & Ancien_Marqueur.Valeur.ToString & " " & Ancien_Marqueur.Courbe.UniteSigle & vbCrLf & My.Resources.LIBELLE & " = " & LibelleEvent
            End Select

            ' The point becomes the comment's target, while the box itself is placed at the
            ' top-left of the current view (earliest date, highest value).
            Comment.Les_Points_Cibles.Add(Ancien_Marqueur)
            Dim Point As New LGPoint
            Point.DateHeure = m_X_Min
            Point.Valeur = m_Y_Max
            Comment.Point_Placement = Point
            m_Les_Commentaires.Add(Comment)
        End If

        ' Selection is cleared and the normal mouse mode restored even when the Tag held no point
        ' and no comment was added.
        m_LGPoint_Selection = Nothing
        Mode_Normal()
        If (Not (mBloquerInvalidate)) Then
            Me.Invalidate()
        End If
    End Sub

#End Region

#Region "Ajouter ligne"

    Private Sub MenuItemModifierDateMinEchelle(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim DlgChoixEchelle As New dlgChoixEchelleDate(dlgChoixEchelleDate.e_Date_Debut_Fin.Debut)
        DlgChoixEchelle.Date_Choisi = m_X_Min
        DlgChoixEchelle.ShowDialog()
        If (DlgChoixEchelle.Resultat = Windows.Forms.DialogResult.OK) Then
            ' Moves the window so the chosen date becomes the new start while the span length
            ' stays the same. For example, a 10:00–12:00 view with 09:00 chosen shifts both ends
            ' by one hour, giving 09:00–11:00.
            m_X_Max -= (m_X_Min - DlgChoixEchelle.Date_Choisi)
            m_X_Min = DlgChoixEchelle.Date_Choisi
            RaiseEvent OnEchelleModifiee(Me, New EchelleModifieeEventArgs(EchelleModifieeEventArgs.eEchelle.Date_X))
            If (Not (mBloquerInvalidate)) Then
                Me.Invalidate()
            End If
        End If
        DlgChoixEchelle.Dispose()
    End Sub


    Private Sub MenuItemModifierDateMaxEchelle(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim DlgChoixEchelle As New dlgChoixEchelleDate(dlgChoixEchelleDate.e_Date_Debut_Fin.Fin)
        DlgChoixEchelle.Date_Choisi = m_X_Max
        DlgChoixEchelle.ShowDialog()
        If (DlgChoixEchelle.Resultat = Windows.Forms.DialogResult.OK) Then
            ' Mirror of the start-date change: the end becomes the chosen date and the start moves
            ' by the same amount, keeping the span length.
            m_X_Min -= (m_X_Max - DlgChoixEchelle.Date_Choisi)
            m_X_Max = DlgChoixEchelle.Date_Choisi
            RaiseEvent OnEchelleModifiee(Me, New EchelleModifieeEventArgs(EchelleModifieeEventArgs.eEchelle.Date_X))
            If (Not (mBloquerInvalidate)) Then
                Me.Invalidate()
            End If
        End If
        DlgChoixEchelle.Dispose()
    End Sub

#End Region

#Region "Gestion Echelles"

    Private Sub MenuItemDefinirEchelleDate(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim DlgDefEchelleDate As New dlgDefinitionEchelleDate
        DlgDefEchelleDate.Date_Debut = m_X_Min
        DlgDefEchelleDate.Date_Fin = m_X_Max
        DlgDefEchelleDate.ShowDialog()
        ' New bounds are applied only when the start is strictly before the end; otherwise the
        ' dialog result is ignored and no event is raised.
        If (DlgDefEchelleDate.Resultat = Windows.Forms.DialogResult.OK) AndAlso (DlgDefEchelleDate.Date_Debut < DlgDefEchelleDate.Date_Fin) Then
            m_X_Min = DlgDefEchelleDate.Date_Debut
            m_X_Max = DlgDefEchelleDate.Date_Fin
            RaiseEvent OnEchelleModifiee(Me, New EchelleModifieeEventArgs(EchelleModifieeEventArgs.eEchelle.Date_X))
            If (Not (mBloquerInvalidate)) Then
                Me.Invalidate()
            End If
        End If
        DlgDefEchelleDate.Dispose()
    End Sub

    Private Sub MenuItemModifierPasEchelleDate(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim DlgPasEchelle As New dlgDefinitionPasEchelleDate
        DlgPasEchelle.Pas = m_Pas_X
        DlgPasEchelle.ShowDialog()
        If (DlgPasEchelle.Resultat = Windows.Forms.DialogResult.OK) Then
            ' Assigned through the Pas_X property rather than the field, so any logic in that
            ' property setter runs.
            Me.Pas_X = DlgPasEchelle.Pas
            RaiseEvent OnPasModifie(Me, New System.EventArgs)
            If (Not (mBloquerInvalidate)) Then
                Me.Invalidate()
            End If
        End If
        DlgPasEchelle.Dispose()
    End Sub

    Private Sub MenuItemDefinirEchelleValeur(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim EchelleY As EchelleY = Nothing
        ' A menu item whose Tag is an EchelleY edits that secondary scale; any other sender leaves
        ' EchelleY Nothing, and the default scale m_Y_Min/m_Y_Max is edited.
        If (TypeOf (sender) Is MenuItem AndAlso TypeOf (DirectCast(sender, MenuItem).Tag) Is EchelleY) Then
            EchelleY = DirectCast(DirectCast(sender, MenuItem).Tag, EchelleY)
        End If
        Dim DlgDefEchelleValeur As New dlgDefinitionEchelleValeur
        If (EchelleY Is Nothing) Then
            DlgDefEchelleValeur.Valeur_Min = m_Y_Min
            DlgDefEchelleValeur.Valeur_Max = m_Y_Max
        Else
            DlgDefEchelleValeur.Valeur_Min = EchelleY.YMin
            DlgDefEchelleValeur.Valeur_Max = EchelleY.YMax
        End If
        DlgDefEchelleValeur.ShowDialog()
        If (DlgDefEchelleValeur.Resultat = Windows.Forms.DialogResult.OK) Then
            ' The chosen scale, possibly Nothing for the default one, is passed on to
            ' Definir_Echelle_Y, which receives both bounds together.
            Me.Definir_Echelle_Y(DlgDefEchelleValeur.Valeur_Min, DlgDefEchelleValeur.Valeur_Max, EchelleY, False)
            RaiseEvent OnEchelleModifiee(Me, New EchelleModifieeEventArgs(EchelleModifieeEventArgs.eEchelle.Valeur_Y))
            If (Not (mBloquerInvalidate)) Then
                Me.Invalidate()
            End If
        End If
        DlgDefEchelleValeur.Dispose()
    End Sub

    Private Sub MenuItemModifierPasEchelleValeur(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim EchelleY As EchelleY = Nothing
        ' Same Tag rule as for the value range: an EchelleY Tag edits that scale's PasY, and any
        ' other sender edits the default step through the Pas_Y property.
        If (TypeOf (sender) Is MenuItem AndAlso TypeOf (DirectCast(sender, MenuItem).Tag) Is EchelleY) Then
            EchelleY = DirectCast(DirectCast(sender, MenuItem).Tag, EchelleY)
        End If
        Dim DlgPasEchelle As New dlgDefinitionPasEchelleValeur
        If (EchelleY Is Nothing) Then
            DlgPasEchelle.Pas = Me.m_Pas_Y
        Else
            DlgPasEchelle.Pas = EchelleY.PasY
        End If
        DlgPasEchelle.ShowDialog()
        If (DlgPasEchelle.Resultat = Windows.Forms.DialogResult.OK) Then
            If (EchelleY Is Nothing) Then
                Me.Pas_Y = DlgPasEchelle.Pas

            Else
                EchelleY.PasY = DlgPasEchelle.Pas

            End If
            RaiseEvent OnPasModifie(Me, New System.EventArgs)
            If (Not (mBloquerInvalidate)) Then
                Me.Invalidate()
            End If
        End If
        DlgPasEchelle.Dispose()
    End Sub

#End Region

#Region "Ajout ligne"


    ''' <summary>
    ''' New comments are placed at the top-left of the current view, so they stay visible whatever
    ''' range is shown when they are created.
    ''' </summary>
    Private Sub MenuItemAjouterCommentaire(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim DlgComment As New dlgCommentaire
        Dim Comment As LGCommentaire
        Dim PointBG As LGPoint
        DlgComment.Type_Action = dlgCommentaire.e_Type_Action.Creation
        DlgComment.ShowDialog()
        If (DlgComment.Resultat = MsgBoxResult.Ok) Then
            PointBG = New LGPoint
            PointBG.DateHeure = m_X_Min
            PointBG.Valeur = m_Y_Max
            Comment = DlgComment.Commentaire
            Comment.Point_Placement = PointBG
            m_Les_Commentaires.Add(Comment)
            If (Not (mBloquerInvalidate)) Then
                Me.Invalidate()
            End If
        End If
        DlgComment.Dispose()
    End Sub


    Private Sub MenuItemAjouterLigneHorizontale(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim EchelleYChoisie As EchelleY = Nothing
        ' The user is asked to pick a scale only when secondary scales exist. The first entry is a
        ' plain string for the default scale, so picking it leaves EchelleYChoisie Nothing, just
        ' as when there are no secondary scales.
        If (mLesEchellesY.Count > 0) Then
            Dim ChoixListe As New FRMChoixListe("Échelles", "Choisir l'échelle sur laquelle placer la ligne", False)
            ChoixListe.LesElements.Clear()

            ChoixListe.AjouterElement("échelle par défaut " & mUnite, False)
            For Each EchelleY As EchelleY In mLesEchellesY
                ChoixListe.AjouterElement(EchelleY, False)
            Next

            ' Cancelling or choosing nothing leaves without adding a line.
            If (ChoixListe.ShowDialog() <> Windows.Forms.DialogResult.OK OrElse ChoixListe.Element Is Nothing) Then
                ChoixListe.Dispose()
                Exit Sub
            End If

            If (TypeOf ChoixListe.Element Is EchelleY) Then
                EchelleYChoisie = DirectCast(ChoixListe.Element, EchelleY)
            End If
            ChoixListe.Dispose()

        End If

        Dim Ligne_Selection As New LGLigne(Me, Nothing)
        Ligne_Selection.EchelleY = EchelleYChoisie
        Ligne_Selection.Orientation = LGLigne.e_Orientation.Horizontale
        ' The value comes from the Y position recorded at mouse-down, converted on the chosen
        ' scale and rounded to that scale's step, so the line lands on a grid value rather than an
        ' arbitrary pixel value.
        Ligne_Selection.Valeur = Arrondi_Valeur_Selon_Echelle_Et_Pas(Pixel_En_Valeur(m_Position_Souris_MouseDown.Y, EchelleYChoisie), EchelleYChoisie)
        Ajouter_Ligne(Ligne_Selection)

        If (Not (mBloquerInvalidate)) Then
            Me.Invalidate()
        End If
    End Sub

    Private Sub MenuItemAjouterLigneVerticale(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Ligne_Selection As New LGLigne(Me, Nothing)
        Ligne_Selection.Orientation = LGLigne.e_Orientation.Verticale
        ' The date comes from the X position recorded at mouse-down, rounded to the X step so the
        ' vertical line falls on a grid date.
        Ligne_Selection.DateHeure = Arrondi_DateHeure_Selon_Echelle_Et_Pas(Pixel_En_DateHeure(m_Position_Souris_MouseDown.X))
        Ajouter_Ligne(Ligne_Selection)
        If (Not (mBloquerInvalidate)) Then
            Me.Invalidate()
        End If
    End Sub

#End Region

#Region "Modifier Ligne"

    Private Sub MenuItemModifierLigne(ByVal sender As Object, ByVal e As System.EventArgs)
        If (sender IsNot Nothing AndAlso TypeOf sender Is MenuItem) Then
            ' The menu item's Tag holds the index of the line in m_Les_Lignes.
            Dim Index As Integer = CInt(DirectCast(sender, MenuItem).Tag)
            Dim DlgModifLigne As New dlgLigne(Me)
            DlgModifLigne.Type_Action = dlgLigne.e_Type_Action.Modification
            DlgModifLigne.Ligne = m_Les_Lignes.Item(Index)
            DlgModifLigne.ShowDialog()
            If (DlgModifLigne.Resultat = Windows.Forms.DialogResult.OK) Then
                ' The edited line replaces the list entry, and Modifier_Ligne_Pour_Marqueur gets
                ' the same index and line so that linked markers stay in step.
                m_Les_Lignes.Item(Index) = DlgModifLigne.Ligne
                Modifier_Ligne_Pour_Marqueur(Index, DlgModifLigne.Ligne)
            End If
            DlgModifLigne.Dispose()
        End If
    End Sub

    Private Sub MenuItemSupprimerLigne(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index_SupprLigne As Integer = 0
        If (sender IsNot Nothing AndAlso TypeOf sender Is MenuItem) Then
            ' Deletion only goes ahead when the Tag is an Integer index; the confirmation and the
            ' removal are handled by SupprimerLigneAvecMessage.
            If (DirectCast(sender, MenuItem).Tag IsNot Nothing AndAlso TypeOf DirectCast(sender, MenuItem).Tag Is Integer) Then
                Index_SupprLigne = CInt(DirectCast(sender, MenuItem).Tag)
                SupprimerLigneAvecMessage(Index_SupprLigne)
            End If
        End If
    End Sub


#End Region

End Class
