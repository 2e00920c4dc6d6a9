' Applies edits from the plan configuration controls to whichever plan object is selected, then
' repaints the plan and flags it as modified. The selection is held in four fields
' (mEcranSelected, mPosteSelected, mCapteurSelected, mLienEcranSelected); New_item_selected clears
' all of them, sets the one matching the object's type and copies its properties into the controls
' while mInitialisation is True. Each Modifier_ method checks these fields in a fixed order and
' writes only to the first non-null one. Refresh_Plan invalidates mLidePlan so it repaints, and
' Plan_a_ete_modifie marks the plan dirty and enables the save button. Actualiser_fenetre drops a
' selection whose object has left the plan's lists, then reloads the lists.
Imports Ralsaro.Conversion.Conversion
Imports Ralsaro.Controles.PlanDeMasse.My.Resources

Partial Public Class FRMConfigurationPlan
    Inherits System.Windows.Forms.Form

#Region "Attributs"

#End Region

#Region "Controles"

#End Region

#Region "Fonctions"

    ''' <summary>
    ''' Callback signature taking the error message to display.
    ''' </summary>
    Private Delegate Sub AfficherMessageBoxErreurCallBack(ByVal message As String)

    Private Delegate Sub Modifer_Image_import_CallBack(ByVal img As Image)
    ''' <summary>
    ''' Callback signature that shows an image in a picture box together with its matching delete
    ''' button.
    ''' </summary>
    Private Delegate Sub Set_Champ_Image_Callback(ByVal pb As PictureBox, ByVal btn As Button, ByVal img As Image)

    Private Delegate Sub SimpleCallBack()

    ''' <summary>
    ''' Ecrans have no title font, so only a poste, capteur or lien gets the font, checked in that
    ''' order. The plan is always marked modified, with no update flag.
    ''' </summary>
    Private Sub Modifier_Police_Titre(ByVal police As Font)
        If (Not mPosteSelected Is Nothing) Then
            mPosteSelected.PoliceTitre = police
        ElseIf (Not mCapteurSelected Is Nothing) Then
            mCapteurSelected.PoliceTitre = police
        ElseIf (Not mLienEcranSelected Is Nothing) Then
            mLienEcranSelected.PoliceTitre = police
        End If
        Refresh_Plan()
        Plan_a_ete_modifie()
    End Sub

    ''' <summary>
    ''' Postes are not handled here; their title position is a pair of values set by
    ''' Modifier_Position_Titre_Poste. An integer that is not a defined ePositionTitre value, such
    ''' as -1, changes nothing, yet the plan is still repainted and marked modified.
    ''' </summary>
    Private Sub Modifier_Position_Titre(ByVal position As Integer)
        If (Not mCapteurSelected Is Nothing) Then
            If [Enum].IsDefined(GetType(PMCapteur2.ePositionTitre), position) Then
                mCapteurSelected.PositionTitre = CType(position, PMCapteur2.ePositionTitre)
            End If
        ElseIf (Not mLienEcranSelected Is Nothing) Then
            If [Enum].IsDefined(GetType(lienEcran.ePositionTitre), position) Then
                mLienEcranSelected.PositionTitre = CType(position, lienEcran.ePositionTitre)
            End If
        End If
        Refresh_Plan()
        Plan_a_ete_modifie()
    End Sub


    ''' <summary>
    ''' The title offset is stored as a SizeF, with Width as the horizontal value and Height as the
    ''' vertical one; New_item_selected reads them back rounded to integers. Passing update False
    ''' repaints without dirtying the plan, so intermediate values can be previewed and only a call
    ''' with update True raises the modified flag.
    ''' </summary>
    Private Sub Modifier_Position_Titre_Poste(ByVal Horizontal As Single, ByVal Vertical As Single, ByVal update As Boolean)
        If (Not mPosteSelected Is Nothing) Then
            mPosteSelected.PositionTitre = New SizeF(Horizontal, Vertical)
        End If
        Refresh_Plan()
        If update Then
            Plan_a_ete_modifie()
        End If
    End Sub

    ''' <summary>
    ''' Only capteurs and liens have a title background colour; with any other selection this only
    ''' repaints. The update flag works as in Modifier_Position_Titre_Poste.
    ''' </summary>
    Private Sub Modifier_Couleur_Fond_Texte(ByVal couleur As Color, ByVal update As Boolean)
        If (Not mCapteurSelected Is Nothing) Then
            mCapteurSelected.CouleurFondTitre = couleur
        ElseIf (Not mLienEcranSelected Is Nothing) Then
            mLienEcranSelected.CouleurFondTitre = couleur
        End If
        Refresh_Plan()
        If update Then
            Plan_a_ete_modifie()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as Modifier_Couleur_Fond_Texte, applied to the title border colour.
    ''' </summary>
    Private Sub Modifier_Couleur_Bord_Texte(ByVal couleur As Color, ByVal update As Boolean)
        If Not mCapteurSelected Is Nothing Then
            mCapteurSelected.CouleurBordTitre = couleur
        ElseIf (Not mLienEcranSelected Is Nothing) Then
            mLienEcranSelected.CouleurBordTitre = couleur
        End If
        Refresh_Plan()
        If update Then
            Plan_a_ete_modifie()
        End If
    End Sub

    ''' <summary>
    ''' Sets which ecran the selected poste, capteur or lien is shown on, checked in that order. An
    ''' ecran selection is left unchanged.
    ''' </summary>
    Private Sub Modifier_Apparition_Ecran(ByVal LeNumEcran As Integer)

        If Not mPosteSelected Is Nothing Then
            mPosteSelected.NumEcran = LeNumEcran
        ElseIf Not mCapteurSelected Is Nothing Then
            mCapteurSelected.NumEcran = LeNumEcran
        ElseIf Not mLienEcranSelected Is Nothing Then
            mLienEcranSelected.NumEcran = LeNumEcran
        End If
        Refresh_Plan()
        Plan_a_ete_modifie()
    End Sub

    ''' <summary>
    ''' Only capteurs and liens have a size; update False gives a repaint-only preview.
    ''' </summary>
    Private Sub Modifier_Taille(ByVal taille As Integer, ByVal update As Boolean)
        If (Not mCapteurSelected Is Nothing) Then
            mCapteurSelected.Taille = taille
        ElseIf (Not mLienEcranSelected Is Nothing) Then
            mLienEcranSelected.Taille = taille
        End If
        Refresh_Plan()
        If update Then
            Plan_a_ete_modifie()
        End If
    End Sub

    Private Sub Modifier_NombreDePoints(ByVal nb As Integer)

        ' New_item_selected sets mInitialisation while it fills the controls, including the points
        ' counter, so this guard stops a poste's point list from being reshaped just by loading
        ' it.
        If mPosteSelected Is Nothing OrElse mInitialisation = True Then
            Return
        End If

        ' A poste keeps at least three points. Requests for two or fewer are ignored, with no
        ' repaint and no modified flag.
        If nb <= 2 Then
            Return
        End If

        ' Adds or removes one point per pass until the count equals nb. Removal always drops the
        ' last point.
        While mPosteSelected.LesPoints.Count <> nb
            If mPosteSelected.LesPoints.Count < nb Then
                'calcul du milieu de 2 points
                'on rajoute un point
                Dim point1 As New PointF
                ' A new point is the midpoint of the first and current last point and is appended
                ' at the end. For example, first (0,0) and last (10,4) give (5,2); a second pass
                ' then uses (5,2) as the last point and gives (2.5,1).
                point1.X = mPosteSelected.LesPoints(0).X
                point1.Y = mPosteSelected.LesPoints(0).Y

                Dim point2 As New PointF
                point2.X = mPosteSelected.LesPoints(mPosteSelected.LesPoints.Count - 1).X
                point2.Y = mPosteSelected.LesPoints(mPosteSelected.LesPoints.Count - 1).Y

                mPosteSelected.LesPoints.Add(New PointF((point1.X + point2.X) / 2, (point1.Y + point2.Y) / 2))
            Else
                'on supprime un point
                mPosteSelected.LesPoints.RemoveAt(mPosteSelected.LesPoints.Count - 1)
            End If
        End While
        Refresh_Plan()
        Plan_a_ete_modifie()

    End Sub

    ''' <summary>
    ''' The ecran is checked first here, because an ecran has a background colour but no title
    ''' settings.
    ''' </summary>
    Private Sub Modifier_CouleurFond(ByVal Couleur As Color, ByVal update As Boolean)
        If Not mEcranSelected Is Nothing Then
            mEcranSelected.CouleurFond = Couleur
        ElseIf Not mPosteSelected Is Nothing Then
            mPosteSelected.CouleurFond = Couleur
        ElseIf Not mCapteurSelected Is Nothing Then
            mCapteurSelected.CouleurFond = Couleur
        ElseIf Not mLienEcranSelected Is Nothing Then
            mLienEcranSelected.CouleurFond = Couleur
        End If
        Refresh_Plan()
        If update Then
            Plan_a_ete_modifie()
        End If
    End Sub

    ''' <summary>
    ''' Same priority as Modifier_CouleurFond, applied to the border colour.
    ''' </summary>
    Private Sub Modifier_CouleurBord(ByVal Couleur As Color, ByVal update As Boolean)
        If Not mEcranSelected Is Nothing Then
            mEcranSelected.CouleurBord = Couleur
        ElseIf Not mPosteSelected Is Nothing Then
            mPosteSelected.CouleurBord = Couleur
        ElseIf Not mCapteurSelected Is Nothing Then
            mCapteurSelected.CouleurBord = Couleur
        ElseIf Not mLienEcranSelected Is Nothing Then
            mLienEcranSelected.CouleurBord = Couleur
        End If
        Refresh_Plan()
        If update Then
            Plan_a_ete_modifie()
        End If
    End Sub

    ''' <summary>
    ''' Text colour applies to postes, capteurs and liens only.
    ''' </summary>
    Private Sub Modifier_CouleurTexte(ByVal Couleur As Color, ByVal update As Boolean)
        If Not mPosteSelected Is Nothing Then
            mPosteSelected.CouleurTexte = Couleur
        ElseIf Not mCapteurSelected Is Nothing Then
            mCapteurSelected.CouleurTexte = Couleur
        ElseIf Not mLienEcranSelected Is Nothing Then
            mLienEcranSelected.CouleurTexte = Couleur
        End If
        Refresh_Plan()
        If update Then
            Plan_a_ete_modifie()
        End If
    End Sub

    ''' <summary>
    ''' For an ecran the image becomes its background. For a capteur or lien it becomes a custom
    ''' icon: EstIconeDuLogiciel is cleared and NomIcone emptied, so no icon name stays attached to
    ''' it. A poste selection changes nothing, but the plan is still marked modified.
    ''' </summary>
    Private Sub Modifier_Image_import(ByVal img As Image)
        If Not mEcranSelected Is Nothing Then
            mEcranSelected.ImageFond = img


        ElseIf mCapteurSelected IsNot Nothing Then
            mCapteurSelected.EstIconeDuLogiciel = False
            mCapteurSelected.NomIcone = ""
            mCapteurSelected.Icone = img
        ElseIf mLienEcranSelected IsNot Nothing Then
            mLienEcranSelected.EstIconeDuLogiciel = False
            mLienEcranSelected.NomIcone = ""
            mLienEcranSelected.Icone = img

        End If
        Refresh_Plan()
        Plan_a_ete_modifie()
    End Sub


    ''' <summary>
    ''' Counterpart of Modifier_Image_import for an icon picked from the built-in set: the icon is
    ''' flagged as built-in and its name is kept with the image.
    ''' </summary>
    Private Sub Modifier_Image_Selection(ByVal img As Image, ByVal nomImg As String)
        If mCapteurSelected IsNot Nothing Then
            mCapteurSelected.EstIconeDuLogiciel = True
            mCapteurSelected.NomIcone = nomImg
            mCapteurSelected.Icone = img

        ElseIf mLienEcranSelected IsNot Nothing Then
            mLienEcranSelected.EstIconeDuLogiciel = True
            mLienEcranSelected.NomIcone = nomImg
            mLienEcranSelected.Icone = img

        End If
        Refresh_Plan()
        Plan_a_ete_modifie()
    End Sub

    ''' <summary>
    ''' Unlike the appearance setters, this and the next two methods do not call Refresh_Plan; they
    ''' only raise the modified flag.
    ''' </summary>
    Private Sub Modifier_Destination_Ecran(ByVal numEcran As Integer)
        If mLienEcranSelected IsNot Nothing Then
            mLienEcranSelected.NumEcranDestination = numEcran
        End If

        Plan_a_ete_modifie()
    End Sub

    Private Sub Modifier_EstLienZoom(ByVal estLienZoom As Boolean)
        If mLienEcranSelected IsNot Nothing Then
            mLienEcranSelected.EstLienZoom = estLienZoom
        End If

        Plan_a_ete_modifie()
    End Sub

    Private Sub Modifier_RectangleZoom(ByVal rect As RectangleF)
        If mLienEcranSelected IsNot Nothing Then
            mLienEcranSelected.RectZoom = rect
        End If

        Plan_a_ete_modifie()
    End Sub

    ''' <summary>
    ''' Preview only: the link's RectZoom becomes the plan's drawing area and is repainted. The plan
    ''' is not marked modified. Nothing happens without both a plan and a selected link.
    ''' </summary>
    Private Sub Effectuer_Zoom_Apercu()

        If mLidePlan IsNot Nothing AndAlso mLienEcranSelected IsNot Nothing Then
            mLidePlan.ZoneADessiner = mLienEcranSelected.RectZoom
            mLidePlan.AUneZoneADessiner = True
            Refresh_Plan()
        End If


    End Sub

    ''' <summary>
    ''' Invalidate queues a repaint rather than drawing immediately; without a plan this does
    ''' nothing.
    ''' </summary>
    Private Sub Refresh_Plan()
        If Not mLidePlan Is Nothing Then
            mLidePlan.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Only the first change after the plan becomes clean goes through. It sets the plan's modified
    ''' state and enables the save button; later calls see PlanModifie True and skip.
    ''' Actualiser_fenetre resyncs the button from PlanModifie.
    ''' </summary>
    Private Sub Plan_a_ete_modifie()
        If mLidePlan.PlanModifie = False Then
            mLidePlan.Plan_a_ete_modifie()
            Btn_Enregistrer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Hands saving to the plan object; without a plan this does nothing.
    ''' </summary>
    Private Sub Envoi_Enregistrer_Plan()
        If Not mLidePlan Is Nothing Then
            mLidePlan.Enregistrer_plan()
        End If
    End Sub

    ''' <summary>
    ''' All four selection fields are cleared first, so after this call at most one is set. With
    ''' Nothing, the result is an empty selection.
    ''' </summary>
    Public Sub New_item_selected(ByRef obj As Object)

        mEcranSelected = Nothing
        mPosteSelected = Nothing
        mCapteurSelected = Nothing
        mLienEcranSelected = Nothing

        If Not (obj Is Nothing) Then
            ' Stays True until every control has been filled, so handlers such as
            ' Modifier_NombreDePoints ignore the changes these Set_Champ calls cause.
            mInitialisation = True

            If (TypeOf obj Is PMEcran2) Then
                mEcranSelected = CType(obj, PMEcran2)

                'Afficher mEcranSelected.
                Set_Champ_Titre(mEcranSelected.Titre, Me.TextBox_Titre_Nom_Ecran)
                Me.Label_Titre_Selection.Text = mEcranSelected.Titre
                Me.Label_Sous_Titre_Selection.Text = ""

                Set_Champ_Couleur(mEcranSelected.CouleurFond, Me.PictureBox_Config_Couleur_Fond_Ecran, Me.TrackBar_Config_Couleur_Fond_Ecran, Me.Label_Config_Couleur_Fond_Alpha_Ecran)


                If (Not mEcranSelected.ImageFond Is Nothing) Then
                    ' The picture box receives a clone, so it and the ecran do not share one Image
                    ' instance.
                    Set_Champ_Image(Me.PictureBox_Config_Image_Ecran, Me.Btn_Config_Image_Supprimer_Ecran, CType(mEcranSelected.ImageFond.Clone, Image))
                Else
                    Set_Champ_Image(Me.PictureBox_Config_Image_Ecran, Me.Btn_Config_Image_Supprimer_Ecran, Nothing)
                End If

                Set_Champ_Couleur(mEcranSelected.CouleurBord, Me.PictureBox_Config_Couleur_Bord_Ecran, Me.TrackBar_Config_Couleur_Bord_Ecran, Me.Label_Config_Couleur_Bord_Alpha_Ecran)

                ' An ecran with NumEcran -2 cannot be deleted or given an image, so the delete,
                ' image and image-delete buttons are hidden. The else branch does not touch the
                ' image-delete button, leaving it as Set_Champ_Image set it.
                If (mEcranSelected.NumEcran = -2) Then
                    Me.Btn_Supprimer_Objet.Visible = False
                    Me.Btn_Config_Image_Ecran.Visible = False
                    Me.Btn_Config_Image_Supprimer_Ecran.Visible = False
                Else
                    Me.Btn_Supprimer_Objet.Visible = True
                    Me.Btn_Config_Image_Ecran.Visible = True
                End If
            ElseIf (TypeOf obj Is PMPoste2) Then
                mPosteSelected = CType(obj, PMPoste2)

                Set_Champ_Afficher_Titre(mPosteSelected.AfficherTitre, Me.CB_Titre_AfficherTitre_Poste)
                Set_Champ_Titre(mPosteSelected.Titre, Me.TextBox_Titre_Nom_Poste)
                Me.Label_Titre_Selection.Text = mPosteSelected.Titre

                ' The poste's title offset components are rounded to the nearest integer for the
                ' trackbars; the resource strings name the axis each one controls.
                Set_Champ_Position_Titre_Poste(Me.TrackBar_Titre_Horizontal_Poste, Me.Label_Titre_Horizontal_Pourcent_Poste, DoubleToIntegerProche(mPosteSelected.PositionTitre.Width), My.Resources.HORIZONTALE)
                Set_Champ_Position_Titre_Poste(Me.TrackBar_Titre_Vertical_Poste, Me.Label_Titre_Vertical_Pourcent_Poste, DoubleToIntegerProche(mPosteSelected.PositionTitre.Height), My.Resources.VERTICALE)

                Me.Label_Sous_Titre_Selection.Text = mPosteSelected.NomReel

                Set_Champ_Ecran(mPosteSelected.NumEcran, Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Poste)

                Set_Champ_Couleur(mPosteSelected.CouleurFond, Me.PictureBox_Config_Couleur_Fond_Poste, Me.TrackBar_Config_Couleur_Fond_Poste, Me.Label_Config_Couleur_Fond_Alpha_Poste)

                Set_Champ_NombreDePoints(mPosteSelected.LesPoints.Count, Me.NumericUpDown_Config_Nb_Points_Poste)

                Set_Champ_Couleur(mPosteSelected.CouleurBord, Me.PictureBox_Config_Couleur_Bord_Poste, Me.TrackBar_Config_Couleur_Bord_Poste, Me.Label_Config_Couleur_Bord_Alpha_Poste)

            ElseIf (TypeOf obj Is PMCapteur2) Then
                mCapteurSelected = CType(obj, PMCapteur2)

                ' For a capteur, the show-title checkbox reflects AfficherTitreVueGenerale rather
                ' than an AfficherTitre property.
                Set_Champ_Afficher_Titre(mCapteurSelected.AfficherTitreVueGenerale, Me.CB_Titre_AfficherTitre_Capteur)
                Set_Champ_Titre(mCapteurSelected.Titre, Me.TextBox_Titre_Nom_Capteur)
                Me.Label_Titre_Selection.Text = mCapteurSelected.Titre
                Me.Label_Sous_Titre_Selection.Text = mCapteurSelected.NomReel

                Set_Champ_Couleur(mCapteurSelected.CouleurTexte, Me.PictureBox_Titre_Couleur_Capteur, Me.TrackBar_Titre_Couleur_Capteur, Me.Label_Titre_Couleur_Alpha_Capteur)
                Set_Champ_Couleur(mCapteurSelected.CouleurFondTitre, Me.PictureBox_Titre_Couleur_Fond_Capteur, Me.TrackBar_Titre_Couleur_Fond_Capteur, Me.Label_Titre_Couleur_Fond_Alpha_Capteur)
                Set_Champ_Couleur(mCapteurSelected.CouleurBordTitre, Me.PictureBox_Titre_Couleur_Bord_Capteur, Me.TrackBar_Titre_Couleur_Bord_Capteur, Me.label_Titre_Couleur_Bord_Alpha_Capteur)
                Set_Champ_Position_Titre(mCapteurSelected.PositionTitre, Me.ComboBox_Titre_Position_Capteur)

                Set_Champ_Ecran(mCapteurSelected.NumEcran, Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur)

                ' A capteur's Taille is rounded with DoubleToIntegerProche, while a link's Taille
                ' is passed as is.
                Set_Champ_Taille(DoubleToIntegerProche(mCapteurSelected.Taille), Me.TrackBar_Config_Taille_Capteur, Me.Label_Config_Taille_Pourcent_Capteur)

                Set_Champ_Couleur(mCapteurSelected.CouleurFond, Me.PictureBox_Config_Couleur_Fond_Capteur, Me.TrackBar_Config_Couleur_Fond_Capteur, Me.label_Config_Couleur_Fond_Alpha_Capteur)

                If (Not mCapteurSelected.Icone Is Nothing) Then
                    ' As for the ecran image, the icon is shown through a clone.
                    Set_Champ_Image(Me.PictureBox_Config_Image_Capteur, Me.Btn_Config_Image_Supprimer_Capteur, CType(mCapteurSelected.Icone.Clone, Image))
                Else
                    Set_Champ_Image(Me.PictureBox_Config_Image_Capteur, Me.Btn_Config_Image_Supprimer_Capteur, Nothing)
                End If

                Set_Champ_Couleur(mCapteurSelected.CouleurBord, Me.PictureBox_Config_Couleur_Bord_Capteur, Me.TrackBar_Config_Couleur_Bord_Capteur, Me.label_Config_Couleur_Bord_Alpha_Capteur)
            ElseIf (TypeOf obj Is lienEcran) Then
                mLienEcranSelected = CType(obj, lienEcran)

                Set_Champ_Afficher_Titre(mLienEcranSelected.AfficherTitre, Me.CB_Titre_AfficherTitre_LienEcran)
                Set_Champ_Titre(mLienEcranSelected.Titre, Me.TextBox_Titre_Nom_LienEcran)
                Me.Label_Titre_Selection.Text = mLienEcranSelected.Titre

                Me.Label_Sous_Titre_Selection.Text = ""

                Set_Champ_Couleur(mLienEcranSelected.CouleurTexte, Me.PictureBox_Titre_Couleur_LienEcran, Me.TrackBar_Titre_Couleur_LienEcran, Me.Label_Titre_Couleur_Alpha_LienEcran)
                Set_Champ_Couleur(mLienEcranSelected.CouleurFondTitre, Me.PictureBox_Titre_Couleur_Fond_LienEcran, Me.TrackBar_Titre_Couleur_Fond_LienEcran, Me.Label_Titre_Couleur_Fond_Alpha_LienEcran)
                Set_Champ_Couleur(mLienEcranSelected.CouleurBordTitre, Me.PictureBox_Titre_Couleur_Bord_LienEcran, Me.TrackBar_Titre_Couleur_Bord_LienEcran, Me.Label_Titre_Couleur_Bord_Alpha_LienEcran)


                Set_Champ_Position_Titre(mLienEcranSelected.PositionTitre, Me.ComboBox_Titre_Position_LienEcran)

                Set_Champ_Ecran(mLienEcranSelected.NumEcran, Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_LienEcran)

                Set_Champ_Taille(mLienEcranSelected.Taille, Me.TrackBar_Config_Taille_LienEcran, Me.Label_Config_Taille_Pourcent_LienEcran)

                Set_Champ_Couleur(mLienEcranSelected.CouleurFond, Me.PictureBox_Config_Couleur_Fond_LienEcran, Me.TrackBar_Config_Couleur_Fond_LienEcran, Me.Label_Config_Couleur_Fond_Alpha_LienEcran)

                If (Not mLienEcranSelected.Icone Is Nothing) Then
                    Set_Champ_Image(Me.PictureBox_Config_Image_LienEcran, Me.Btn_Config_Image_Supprimer_LienEcran, CType(mLienEcranSelected.Icone.Clone, Image))
                Else
                    Set_Champ_Image(Me.PictureBox_Config_Image_LienEcran, Me.Btn_Config_Image_Supprimer_LienEcran, Nothing)
                End If

                Set_Champ_Couleur(mLienEcranSelected.CouleurBord, Me.PictureBox_Config_Couleur_Bord_LienEcran, Me.TrackBar_Config_Couleur_Bord_LienEcran, Me.Label_Config_Couleur_Bord_Alpha_LienEcran)

                ' Only links carry a destination ecran and a zoom flag, so these controls are
                ' filled only here.
                Set_Champ_Ecran_Destination_Lien(mLienEcranSelected.NumEcranDestination, Me.ComboBox_Lien_Vers_Autre_Ecran)
                Set_Champ_Possede_Zoom(mLienEcranSelected.EstLienZoom, Me.CheckBox_Possede_Zoom)

            End If
            mInitialisation = False
        Else
            ' With no object, only the title label is cleared; the sub-title label keeps its text.
            ' Set_Champ_A_Afficher then runs in both cases.
            Me.Label_Titre_Selection.ResetText()
        End If
        Set_Champ_A_Afficher()
    End Sub

    ''' <summary>
    ''' After the plan's contents change, a selected object that is no longer in its matching plan
    ''' list is deselected by calling New_item_selected with Nothing. The ecran and object lists are
    ''' then reloaded, and the save button follows the plan's modified state. Without a plan this
    ''' does nothing.
    ''' </summary>
    Public Sub Actualiser_fenetre()
        If Not mLidePlan Is Nothing Then
            ' Each clause applies only when its field is set, so an empty selection never triggers
            ' the deselect.
            If ((Not mEcranSelected Is Nothing) AndAlso (mLidePlan.LesPMEcrans.Contains(mEcranSelected) = False)) OrElse ((Not mPosteSelected Is Nothing) AndAlso (mLidePlan.LesPMPostes.Contains(mPosteSelected) = False)) OrElse ((Not mCapteurSelected Is Nothing) AndAlso (mLidePlan.LesPMCapteurs.Contains(mCapteurSelected) = False)) OrElse (Not mLienEcranSelected Is Nothing AndAlso mLidePlan.LesLiensEcran.Contains(mLienEcranSelected) = False) Then
                Dim obj As Object = Nothing
                New_item_selected(obj)
            End If
            ChargerListeDesEcrans()
            ChargerListeObjectPlan()
            Btn_Enregistrer.Enabled = mLidePlan.PlanModifie
        End If
    End Sub

#End Region

End Class
