Imports Ralsaro.Conversion
Imports Ralsaro.Sys

Partial Public Class FRMConfigurationPlan
    Inherits Form

    ' ******************************************************************************************************
    ' INTERFACE
    ' ******************************************************************************************************


    ''' <summary>
    ''' Choix d'une couleur pour le fond du plan/ 
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification de la classe PlanEnregistre</remarks>
    Private Sub TrackBar_Config_Couleur_Fond_Ecran_Scroll(ByVal sender As Object, _
                                                        ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Fond_Ecran.Scroll
        Try
            ' There is no mInitialisation check here because TrackBar.Scroll is raised only by
            ' user mouse or keyboard action, not when Value is set from code.
            If TypeOf sender Is TrackBar Then
                ' Alpha comes from the trackbar, and red, green and blue from the swatch's current
                ' BackColor; the swatch's own alpha is discarded. Example: a BackColor of (200,
                ' 10, 20, 30) with the trackbar at 64 gives (64, 10, 20, 30). A trackbar value
                ' outside 0 to 255 makes FromArgb throw, and the handler ends in the empty Catch
                ' with nothing changed.
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Config_Couleur_Fond_Ecran.BackColor)
                ' The swatch is updated before the plan. If Modifier_CouleurFond throws, the Catch
                ' leaves the swatch already showing the new colour.
                Set_Champ_Couleur(laCouleur, PictureBox_Config_Couleur_Fond_Ecran, TrackBar_Config_Couleur_Fond_Ecran, Label_Config_Couleur_Fond_Alpha_Ecran)
                ' False is sent on every Scroll tick while the thumb moves; the
                ' MouseCaptureChanged handler below sends the same colour with True.
                Modifier_CouleurFond(laCouleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le fond du plan/ 
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification de la classe PlanEnregistre</remarks>
    Private Sub TrackBar_Config_Couleur_Fond_Ecran_MouseCaptureChanged(ByVal sender As Object, _
                                                                   ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Fond_Ecran.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                ' MouseCaptureChanged fires when the trackbar gains capture on mouse press and
                ' again when it loses it on release. So this True call runs at both ends of a
                ' drag. Arrow keys and Page Up/Down raise Scroll only, so an alpha change made
                ' from the keyboard reaches Modifier_CouleurFond with False alone.
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Config_Couleur_Fond_Ecran.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Config_Couleur_Fond_Ecran, TrackBar_Config_Couleur_Fond_Ecran, Label_Config_Couleur_Fond_Alpha_Ecran)
                Modifier_CouleurFond(laCouleur, True)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Selection d'une image pour le fond du plan/ 
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Initialisation de la classe PlanEnregistre</remarks>
    Private Sub Btn_Config_Image_Ecran_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Config_Image_Ecran.Click
        Try
            ' Both the preview box and the delete button are passed in. Any exception during
            ' import ends silently in the empty Catch.
            Me.Importer_image(PictureBox_Config_Image_Ecran, Btn_Config_Image_Supprimer_Ecran)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Suppression des images des postes appliqués au plan
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification de la classe PlanEnregistre</remarks>
    Private Sub Button_Config_Image_Supprimer_Ecran_Click(ByVal sender As Object, _
                                                                 ByVal e As System.EventArgs) _
                                                    Handles Btn_Config_Image_Supprimer_Ecran.Click
        Try
            ' The preview is cleared first and the plan image is set to Nothing second.
            Me.Set_Champ_Image(PictureBox_Config_Image_Ecran, Btn_Config_Image_Supprimer_Ecran, Nothing)
            Modifier_Image_import(Nothing)
            ' The button is hidden last: if either call above throws, control jumps to the Catch
            ' and the button stays visible.
            If TypeOf sender Is Button Then CType(sender, Button).Hide()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Afficher ou non le titre d'un objet
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran
    ''' </remarks>
    Private Sub CB_Titre_AfficherTitre_Poste_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB_Titre_AfficherTitre_Poste.CheckedChanged
        Try
            ' CheckedChanged also fires when Checked is set from code. While mInitialisation is
            ' True, nothing is written back to the object.
            If Not mInitialisation AndAlso TypeOf sender Is CheckBox Then
                Modifier_Afficher_Titre(CType(sender, CheckBox).Checked)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Nom à utiliser pour le titre d'un objet 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran
    ''' </remarks>
    Private Sub TextBox_Titre_Nom_Poste_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox_Titre_Nom_Poste.TextChanged
        Try
            ' TextChanged fires on every keystroke and on any Text assignment from code. Each
            ' intermediate text, including the empty string, is passed on once mInitialisation is
            ' False.
            If Not mInitialisation AndAlso TypeOf sender Is TextBox Then
                Modifier_Titre(CType(sender, TextBox).Text)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' police de caractère pour l'affichage du titre
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran
    ''' </remarks>
    Private Sub Btn_Titre_Police_Poste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Titre_Police_Poste.Click
        Try
            Dim laPolice As New FontDialog
            ' The font is preset in this order: selected poste first, then sensor, then screen
            ' link. With none selected, the dialog opens on its own default font.
            If mPosteSelected IsNot Nothing Then
                laPolice.Font = mPosteSelected.PoliceTitre
            Else
                If mCapteurSelected IsNot Nothing Then
                    laPolice.Font = mCapteurSelected.PoliceTitre
                Else
                    If mLienEcranSelected IsNot Nothing Then laPolice.Font = mLienEcranSelected.PoliceTitre
                End If
            End If
            ' Only OK applies the font; Cancel changes nothing on any object.
            If laPolice.ShowDialog() = DialogResult.OK Then
                Modifier_Police_Titre(laPolice.Font)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Position du titre 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran
    ''' </remarks>
    Private Sub TrackBar_Titre_Horizontal_Poste_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Titre_Horizontal_Poste.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                ' The sender is the only trackbar this handler is attached to, so its value equals
                ' TrackBar_Titre_Horizontal_Poste.Value read on the next line.
                Set_Champ_Position_Titre_Poste(TrackBar_Titre_Horizontal_Poste, Label_Titre_Horizontal_Pourcent_Poste, CType(sender, TrackBar).Value, My.Resources.HORIZONTALE)
                ' Both axes are sent on every change, so moving the horizontal bar resends the
                ' current vertical value unchanged.
                Modifier_Position_Titre_Poste(TrackBar_Titre_Horizontal_Poste.Value, TrackBar_Titre_Vertical_Poste.Value, False)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Position du titre 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran
    ''' </remarks>
    Private Sub TrackBar_Titre_Horizontal_Poste_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Titre_Horizontal_Poste.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Set_Champ_Position_Titre_Poste(TrackBar_Titre_Horizontal_Poste, Label_Titre_Horizontal_Pourcent_Poste, CType(sender, TrackBar).Value, My.Resources.HORIZONTALE)
                ' True on capture change, False in the Scroll handler above, following the same
                ' split as the colour bars.
                Modifier_Position_Titre_Poste(TrackBar_Titre_Horizontal_Poste.Value, TrackBar_Titre_Vertical_Poste.Value, True)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Position du titre 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran
    ''' </remarks>
    Private Sub TrackBar_Titre_Vertical_Poste_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Titre_Vertical_Poste.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                Set_Champ_Position_Titre_Poste(TrackBar_Titre_Vertical_Poste, Label_Titre_Vertical_Pourcent_Poste, CType(sender, TrackBar).Value, My.Resources.VERTICALE)
                ' Both axes are sent on every change, so moving the vertical bar resends the
                ' current horizontal value unchanged.
                Modifier_Position_Titre_Poste(TrackBar_Titre_Horizontal_Poste.Value, TrackBar_Titre_Vertical_Poste.Value, False)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Position du titre 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran
    ''' </remarks>
    Private Sub TrackBar_Titre_Vertical_Poste_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Titre_Vertical_Poste.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Set_Champ_Position_Titre_Poste(TrackBar_Titre_Vertical_Poste, Label_Titre_Vertical_Pourcent_Poste, CType(sender, TrackBar).Value, My.Resources.VERTICALE)
                Modifier_Position_Titre_Poste(TrackBar_Titre_Horizontal_Poste.Value, TrackBar_Titre_Vertical_Poste.Value, True)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Choix d'une couleur pour le titre
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub Btn_Titre_Couleur_Poste_Click(ByVal sender As Object, _
                                                         ByVal e As System.EventArgs) Handles Btn_Titre_Couleur_Poste.Click
        Try
            Dim laCouleurDialog As New ColorDialog
            ' Cancel leaves the swatch, the trackbar and the object untouched.
            If laCouleurDialog.ShowDialog() = DialogResult.OK Then
                ' The dialog's red, green and blue are kept and its alpha is replaced by the
                ' current trackbar value, so a new hue keeps the transparency already set.
                ' Example: the trackbar at 128 and pure red chosen in the dialog give (128, 255,
                ' 0, 0).
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            TrackBar_Titre_Couleur_Poste.Value, laCouleurDialog.Color)
                ' Set_Champ_Couleur receives the trackbar together with a colour whose alpha
                ' already equals that trackbar's value.
                Set_Champ_Couleur(laCouleur, PictureBox_Titre_Couleur_Poste, TrackBar_Titre_Couleur_Poste, Label_Titre_Couleur_Alpha_Poste)
                ' True here, since the dialog yields one final choice with no drag in progress.
                Modifier_CouleurTexte(laCouleur, True)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le titre
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Titre_Couleur_Poste_Scroll(ByVal sender As Object, _
                                                        ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_Poste.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Titre_Couleur_Poste.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Titre_Couleur_Poste, TrackBar_Titre_Couleur_Poste, Label_Titre_Couleur_Alpha_Poste)
                ' False while dragging, as for the plan background bar; the release handler below
                ' resends the colour with True.
                Modifier_CouleurTexte(laCouleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le titre
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Titre_Couleur_Poste_MouseCaptureChanged(ByVal sender As Object, _
                                                                   ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_Poste.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Titre_Couleur_Poste.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Titre_Couleur_Poste, TrackBar_Titre_Couleur_Poste, Label_Titre_Couleur_Alpha_Poste)
                Modifier_CouleurTexte(laCouleur, True)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Choix d'une couleur pour le bord d'un objet
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub Btn_Config_Couleur_Bord_Poste_Click(ByVal sender As Object, _
                                                         ByVal e As System.EventArgs) Handles Btn_Config_Couleur_Bord_Poste.Click
        Try
            Dim laCouleurDialog As New ColorDialog
            If laCouleurDialog.ShowDialog() = DialogResult.OK Then
                ' Alpha comes from the border trackbar and red, green and blue from the dialog.
                ' Example: 200 and pure blue give (200, 0, 0, 255).
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            TrackBar_Config_Couleur_Bord_Poste.Value, laCouleurDialog.Color)
                Set_Champ_Couleur(laCouleur, PictureBox_Config_Couleur_Bord_Poste, TrackBar_Config_Couleur_Bord_Poste, Label_Config_Couleur_Bord_Alpha_Poste)
                Modifier_CouleurBord(laCouleur, True)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le bord d'un objet
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Config_Couleur_Bord_Poste_Scroll(ByVal sender As Object, _
                                                        ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Bord_Poste.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                ' The swatch's current red, green and blue are kept and only alpha follows the
                ' bar, so the swatch must already hold the chosen border colour.
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Config_Couleur_Bord_Poste.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Config_Couleur_Bord_Poste, TrackBar_Config_Couleur_Bord_Poste, Label_Config_Couleur_Bord_Alpha_Poste)
                Modifier_CouleurBord(laCouleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le bord d'un objet
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Config_Couleur_Bord_Poste_MouseCaptureChanged(ByVal sender As Object, _
                                                                   ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Bord_Poste.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Config_Couleur_Bord_Poste.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Config_Couleur_Bord_Poste, TrackBar_Config_Couleur_Bord_Poste, Label_Config_Couleur_Bord_Alpha_Poste)
                Modifier_CouleurBord(laCouleur, True)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le fond
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub Btn_Config_Couleur_Fond_Poste_Click(ByVal sender As Object, _
                                                         ByVal e As System.EventArgs) Handles Btn_Config_Couleur_Fond_Poste.Click
        Try
            Dim laCouleurDialog As New ColorDialog
            If laCouleurDialog.ShowDialog() = DialogResult.OK Then
                ' Alpha comes from the background trackbar and red, green and blue from the
                ' dialog, as for the border colour.
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            TrackBar_Config_Couleur_Fond_Poste.Value, laCouleurDialog.Color)
                Set_Champ_Couleur(laCouleur, PictureBox_Config_Couleur_Fond_Poste, TrackBar_Config_Couleur_Fond_Poste, Label_Config_Couleur_Fond_Alpha_Poste)
                Modifier_CouleurFond(laCouleur, True)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le fond
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Config_Couleur_Fond_Poste_Scroll(ByVal sender As Object, _
                                                        ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Fond_Poste.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Config_Couleur_Fond_Poste.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Config_Couleur_Fond_Poste, TrackBar_Config_Couleur_Fond_Poste, Label_Config_Couleur_Fond_Alpha_Poste)
                Modifier_CouleurFond(laCouleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le fond
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Config_Couleur_Fond_Poste_MouseCaptureChanged(ByVal sender As Object, _
                                                                   ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Fond_Poste.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Config_Couleur_Fond_Poste.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Config_Couleur_Fond_Poste, TrackBar_Config_Couleur_Fond_Poste, Label_Config_Couleur_Fond_Alpha_Poste)
                ' True at press and at release of the mouse; keyboard changes only reach
                ' Modifier_CouleurFond through the Scroll handler with False.
                Modifier_CouleurFond(laCouleur, True)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Nombre de points de la zone de détection du poste
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Modification de la classe PosteEnr
    ''' </remarks>
    Private Sub NumericUpDown_Config_Nb_Points_Poste_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown_Config_Nb_Points_Poste.ValueChanged
        Try
            If Not mInitialisation AndAlso TypeOf sender Is NumericUpDown Then
                ' ValueChanged also fires when Value is set from code, hence the mInitialisation
                ' check. Value is a Decimal and reaches Modifier_NombreDePoints through its text
                ' and StringToInteger.
                Modifier_NombreDePoints(Ralsaro.Conversion.Conversion.StringToInteger(CType(sender, NumericUpDown).Value.ToString(), 0, False))
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Changement de l'écran d'apparition de l'objet
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification de la classe PlanMasseLienEcran</remarks>
    Private Sub ComboBox_Config_Sur_Plan_Apparition_Ecran_Poste_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Config_Sur_Plan_Apparition_Ecran_Poste.SelectedIndexChanged
        Try
            ' A cleared selection leaves SelectedItem as Nothing, which fails the PMEcran2 test,
            ' so no screen change is sent.
            If Not mInitialisation AndAlso TypeOf sender Is ComboBox AndAlso
                    TypeOf CType(sender, ComboBox).SelectedItem Is PMEcran2 Then
                Me.Modifier_Apparition_Ecran(CType(CType(sender, ComboBox).SelectedItem, PMEcran2).NumEcran)
                ' The object list is reloaded only after the screen number has been changed, and
                ' only when a screen was actually selected.
                ChargerListeObjectPlan()
            End If
        Catch
        End Try
    End Sub

#Region "Capteur"

    ''' <summary>
    ''' Afficher ou non le titre d'un objet
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran
    ''' </remarks>
    Private Sub CB_Titre_AfficherTitre_Capteur_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB_Titre_AfficherTitre_Capteur.CheckedChanged
        Try
            If Not mInitialisation AndAlso TypeOf sender Is CheckBox Then
                ' This shares Modifier_Afficher_Titre with the Poste checkbox; nothing in this
                ' handler itself selects the sensor as target.
                Modifier_Afficher_Titre(CType(sender, CheckBox).Checked)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Nom à utiliser pour le titre d'un objet 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran
    ''' </remarks>
    Private Sub TextBox_Titre_Nom_Capteur_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox_Titre_Nom_Capteur.TextChanged
        Try
            If Not mInitialisation AndAlso TypeOf sender Is TextBox Then
                ' As for the poste name, every keystroke is passed on, empty text included.
                Modifier_Titre(CType(sender, TextBox).Text)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' police de caractère pour l'affichage du titre
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran
    ''' </remarks>
    Private Sub Btn_Titre_Police_Capteur_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Titre_Police_Capteur.Click
        Try
            Dim laPolice As New FontDialog
            ' This uses the same precedence as the Poste button, so if a poste is also selected,
            ' the dialog opens on the poste's font rather than the sensor's.
            If mPosteSelected IsNot Nothing Then
                laPolice.Font = mPosteSelected.PoliceTitre
            Else
                If mCapteurSelected IsNot Nothing Then
                    laPolice.Font = mCapteurSelected.PoliceTitre
                Else
                    If mLienEcranSelected IsNot Nothing Then laPolice.Font = mLienEcranSelected.PoliceTitre
                End If
            End If
            ' Only OK applies the font; Cancel changes nothing on any object.
            If laPolice.ShowDialog() = DialogResult.OK Then
                Modifier_Police_Titre(laPolice.Font)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Position du titre du capteur
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Modification de la classe CapteurEnr
    ''' </remarks>
    Private Sub ComboBox_Titre_Position_Capteur_SelectedIndexChanged(ByVal sender As Object, _
                    ByVal e As System.EventArgs) Handles ComboBox_Titre_Position_Capteur.SelectedIndexChanged
        Try
            If Not mInitialisation AndAlso TypeOf sender Is ComboBox Then
                ' SelectedIndex is passed as is, so it is -1 when the combo box selection is
                ' cleared.
                Modifier_Position_Titre(CType(sender, ComboBox).SelectedIndex)
            End If
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Choix d'une couleur pour le titre
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub Btn_Titre_Couleur_Capteur_Click(ByVal sender As Object, _
                                                         ByVal e As System.EventArgs) Handles Btn_Titre_Couleur_Capteur.Click
        Try
            Dim laCouleurDialog As New ColorDialog
            If laCouleurDialog.ShowDialog() = DialogResult.OK Then
                ' Same rule as the poste title colour: the trackbar supplies alpha and the dialog
                ' supplies red, green and blue.
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            TrackBar_Titre_Couleur_Capteur.Value, laCouleurDialog.Color)
                Set_Champ_Couleur(laCouleur, PictureBox_Titre_Couleur_Capteur, TrackBar_Titre_Couleur_Capteur, Label_Titre_Couleur_Alpha_Capteur)
                Modifier_CouleurTexte(laCouleur, True)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le titre
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Titre_Couleur_Capteur_Scroll(ByVal sender As Object, _
                                                        ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_Capteur.Scroll
        'si un simple clique sur la barre
        Try
            If TypeOf sender Is TrackBar Then
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Titre_Couleur_Capteur.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Titre_Couleur_Capteur, TrackBar_Titre_Couleur_Capteur, Label_Titre_Couleur_Alpha_Capteur)
                Modifier_CouleurTexte(laCouleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le titre
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Titre_Couleur_Capteur_MouseCaptureChanged(ByVal sender As Object, _
                                                        ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_Capteur.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Titre_Couleur_Capteur.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Titre_Couleur_Capteur, TrackBar_Titre_Couleur_Capteur, Label_Titre_Couleur_Alpha_Capteur)
                ' True at press and at release of the mouse; keyboard changes only reach
                ' Modifier_CouleurTexte through the Scroll handler with False.
                Modifier_CouleurTexte(laCouleur, True)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Choix d'une couleur pour le fond du titre
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub Btn_Titre_Couleur_Fond_Capteur_Click(ByVal sender As Object, _
                                                         ByVal e As System.EventArgs) Handles Btn_Titre_Couleur_Fond_Capteur.Click
        Try
            Dim laCouleurDialog As New ColorDialog
            If laCouleurDialog.ShowDialog() = DialogResult.OK Then
                ' Alpha comes from the title background trackbar, so choosing a new colour keeps
                ' its current transparency.
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            TrackBar_Titre_Couleur_Fond_Capteur.Value, laCouleurDialog.Color)
                Set_Champ_Couleur(laCouleur, PictureBox_Titre_Couleur_Fond_Capteur, TrackBar_Titre_Couleur_Fond_Capteur, Label_Titre_Couleur_Fond_Alpha_Capteur)
                Modifier_Couleur_Fond_Texte(laCouleur, True)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le fond du titre
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Titre_Couleur_Fond_Capteur_Scroll(ByVal sender As Object, _
                                                        ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_Fond_Capteur.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                ' The title background swatch supplies red, green and blue, and the bar supplies
                ' alpha, as in the other colour bars.
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Titre_Couleur_Fond_Capteur.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Titre_Couleur_Fond_Capteur, TrackBar_Titre_Couleur_Fond_Capteur, Label_Titre_Couleur_Fond_Alpha_Capteur)
                Modifier_Couleur_Fond_Texte(laCouleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le fond du titre
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Titre_Couleur_Fond_Capteur_MouseCaptureChanged(ByVal sender As Object, _
                                                                   ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_Fond_Capteur.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Titre_Couleur_Fond_Capteur.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Titre_Couleur_Fond_Capteur, TrackBar_Titre_Couleur_Fond_Capteur, Label_Titre_Couleur_Fond_Alpha_Capteur)
                ' True at press and at release of the mouse; keyboard changes only reach
                ' Modifier_Couleur_Fond_Texte through the Scroll handler with False.
                Modifier_Couleur_Fond_Texte(laCouleur, True)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Choix d'une couleur pour le bord d'un titre
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub Btn_Titre_Couleur_Bord_Capteur_Click(ByVal sender As Object, _
                                                         ByVal e As System.EventArgs) Handles Btn_Titre_Couleur_Bord_Capteur.Click
        Try
            Dim laCouleurDialog As New ColorDialog
            If laCouleurDialog.ShowDialog() = DialogResult.OK Then
                ' Alpha comes from the title border trackbar, so choosing a new colour keeps its
                ' current transparency.
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            TrackBar_Titre_Couleur_Bord_Capteur.Value, laCouleurDialog.Color)
                Set_Champ_Couleur(laCouleur, PictureBox_Titre_Couleur_Bord_Capteur, TrackBar_Titre_Couleur_Bord_Capteur, label_Titre_Couleur_Bord_Alpha_Capteur)
                Modifier_Couleur_Bord_Texte(laCouleur, True)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le bord d'un titre
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Titre_Couleur_Bord_Capteur_Scroll(ByVal sender As Object, _
                                                        ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_Bord_Capteur.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                ' The title border swatch supplies red, green and blue, and the bar supplies
                ' alpha, as in the other colour bars.
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Titre_Couleur_Bord_Capteur.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Titre_Couleur_Bord_Capteur, TrackBar_Titre_Couleur_Bord_Capteur, label_Titre_Couleur_Bord_Alpha_Capteur)
                Modifier_Couleur_Bord_Texte(laCouleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le bord d'un titre
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Titre_Couleur_Bord_Capteur_MouseCaptureChanged(ByVal sender As Object, _
                                                                   ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_Bord_Capteur.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Titre_Couleur_Bord_Capteur.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Titre_Couleur_Bord_Capteur, TrackBar_Titre_Couleur_Bord_Capteur, label_Titre_Couleur_Bord_Alpha_Capteur)
                ' True at press and at release of the mouse; keyboard changes only reach
                ' Modifier_Couleur_Bord_Texte through the Scroll handler with False.
                Modifier_Couleur_Bord_Texte(laCouleur, True)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Choix d'une couleur pour le bord d'un objet
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub Btn_Config_Couleur_Bord_Capteur_Click(ByVal sender As Object, _
                                                         ByVal e As System.EventArgs) Handles Btn_Config_Couleur_Bord_Capteur.Click
        Try
            Dim laCouleurDialog As New ColorDialog
            If laCouleurDialog.ShowDialog() = DialogResult.OK Then
                ' Alpha comes from the sensor border trackbar, so choosing a new colour keeps its
                ' current transparency.
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            TrackBar_Config_Couleur_Bord_Capteur.Value, laCouleurDialog.Color)
                Set_Champ_Couleur(laCouleur, PictureBox_Config_Couleur_Bord_Capteur, TrackBar_Config_Couleur_Bord_Capteur, label_Config_Couleur_Bord_Alpha_Capteur)
                Modifier_CouleurBord(laCouleur, True)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le bord d'un objet
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Config_Couleur_Bord_Capteur_Scroll(ByVal sender As Object, _
                                                        ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Bord_Capteur.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Config_Couleur_Bord_Capteur.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Config_Couleur_Bord_Capteur, TrackBar_Config_Couleur_Bord_Capteur, label_Config_Couleur_Bord_Alpha_Capteur)
                Modifier_CouleurBord(laCouleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Choix d'une couleur pour le bord d'un objet
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub TrackBar_Config_Couleur_Bord_Capteur_MouseCaptureChanged(ByVal sender As Object, _
                                                                   ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Bord_Capteur.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            CType(sender, TrackBar).Value, PictureBox_Config_Couleur_Bord_Capteur.BackColor)
                Set_Champ_Couleur(laCouleur, PictureBox_Config_Couleur_Bord_Capteur, TrackBar_Config_Couleur_Bord_Capteur, label_Config_Couleur_Bord_Alpha_Capteur)
                ' True at press and at release of the mouse; keyboard changes only reach
                ' Modifier_CouleurBord through the Scroll handler with False.
                Modifier_CouleurBord(laCouleur, True)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Choix d'une couleur pour le fond
    ''' </summary>
    ''' <param name="sender">l'objet déclenchant l'évènement</param>
    ''' <param name="e"></param>
    ''' <remarks>Modification des classes PlanEnregistre, PosteEnr, CapteurEnr ou PlanMasseLienEcran</remarks>
    Private Sub Btn_Config_Couleur_Fond_Capteur_Click(ByVal sender As Object, _
                                                         ByVal e As System.EventArgs) Handles Btn_Config_Couleur_Fond_Capteur.Click
        Try
            Dim laCouleurDialog As New ColorDialog
            If laCouleurDialog.ShowDialog() = DialogResult.OK Then
                ' Alpha comes from the sensor background trackbar, so choosing a new colour keeps
                ' its current transparency.
                Dim laCouleur As Color = System.Drawing.Color.FromArgb( _
                            TrackBar_Config_Couleur_Fond_Capteur.Value, laCouleurDialog.Color)
                Set_Champ_Couleur(laCouleur, PictureBox_Config_Couleur_Fond_Capteur, TrackBar_Config_Couleur_Fond_Capteur, label_Config_Couleur_Fond_Alpha_Capteur)
                Modifier_CouleurFond(laCouleur, True)
            End If
        Catch
        End Try
    End Sub


#End Region


End Class
