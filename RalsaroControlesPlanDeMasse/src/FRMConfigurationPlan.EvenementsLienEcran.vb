' Routes the configuration form's control events into the form's Modifier_ routines, which apply
' colours, image, size, screen placement, link target, title settings and zoom to the object being
' edited. The colour handlers share one flow: the alpha comes from a TrackBar and the RGB comes
' from a ColorDialog or the preview PictureBox. Set_Champ_Couleur then refreshes the three preview
' controls, and the Modifier_ routine receives the colour and a flag. That flag is False from
' Scroll events and True from MouseCaptureChanged events and confirmed dialogs. ComboBox, CheckBox
' and TextBox handlers do nothing while mInitialisation is True, so filling the controls from an
' object does not write those values back. Every handler except the save button discards its
' exceptions silently.
Imports System.Threading

Partial Public Class FRMConfigurationPlan
    Inherits System.Windows.Forms.Form

#Region " variable "
#End Region

#Region " Capteur "


#Region " TrackBar_Config_Couleur_Fond_Capteur "
    ''' <summary>
    ''' Scroll is raised only by user interaction, not when code sets Value, which is why the
    ''' TrackBar handlers need no mInitialisation guard; it fires repeatedly during a drag.
    ''' </summary>
    Private Sub TrackBar_Config_Couleur_Fond_Capteur_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Fond_Capteur.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                ' FromArgb(alpha, base) keeps the RGB of the preview's current back colour and
                ' replaces only its alpha; for example, a value of 128 over opaque red (255,0,0)
                ' gives ARGB (128,255,0,0). An alpha outside 0 to 255 would raise
                ' ArgumentException, which the empty Catch absorbs.
                Dim Couleur = Color.FromArgb(DirectCast(sender, TrackBar).Value, PictureBox_Config_Couleur_Fond_Capteur.BackColor)
                Set_Champ_Couleur(Couleur, PictureBox_Config_Couleur_Fond_Capteur, TrackBar_Config_Couleur_Fond_Capteur, label_Config_Couleur_Fond_Alpha_Capteur)
                ' False is passed only on this drag path; the MouseCaptureChanged handler below
                ' sends the same colour again with True.
                Modifier_CouleurFond(Couleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' MouseCaptureChanged fires when the TrackBar loses mouse capture, typically when a drag ends,
    ''' so the final value is sent once more, this time with True.
    ''' </summary>
    Private Sub TrackBar_Config_Couleur_Fond_Capteur_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Fond_Capteur.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Dim Couleur = Color.FromArgb(DirectCast(sender, TrackBar).Value, PictureBox_Config_Couleur_Fond_Capteur.BackColor)
                Set_Champ_Couleur(Couleur, PictureBox_Config_Couleur_Fond_Capteur, TrackBar_Config_Couleur_Fond_Capteur, label_Config_Couleur_Fond_Alpha_Capteur)
                Modifier_CouleurFond(Couleur, True)
            End If
        Catch
        End Try
    End Sub
#End Region


#Region " Propriétés Image_Capteur "
    ''' <summary>
    ''' Both image buttons hand the same pair of controls, the capteur preview box and its delete
    ''' button, to Selection_image or Importer_image; they differ only in which routine they call.
    ''' </summary>
    Private Sub Btn_Config_Image_logiciel_Capteur_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Config_Image_logiciel_Capteur.Click
        Try
            Selection_image(PictureBox_Config_Image_Capteur, Btn_Config_Image_Supprimer_Capteur)
        Catch
        End Try
    End Sub

    Private Sub Btn_Config_Image_Capteur_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Config_Image_Capteur.Click
        Try
            Importer_image(PictureBox_Config_Image_Capteur, Btn_Config_Image_Supprimer_Capteur)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Order of clearing: the preview is emptied first, then Modifier_Image_import(Nothing) applies
    ''' the removal, and only then does the button hide itself. If either call throws, the button
    ''' stays visible.
    ''' </summary>
    Private Sub Btn_Config_Image_Supprimer_Capteur_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Config_Image_Supprimer_Capteur.Click
        Try
            Set_Champ_Image(PictureBox_Config_Image_Capteur, Btn_Config_Image_Supprimer_Capteur, Nothing)
            Modifier_Image_import(Nothing)
            ' The sender check means the button hides only when the event was really raised by a
            ' Button.
            If TypeOf sender Is Button Then : DirectCast(sender, Button).Hide()
            End If
        Catch : End Try
    End Sub
#End Region

#Region " Taille "
    ''' <summary>
    ''' The label shows the raw TrackBar value with a percent sign, for example 150 becomes "150%",
    ''' and the same number goes to Modifier_Taille with False while dragging.
    ''' </summary>
    Private Sub TrackBar_Config_Taille_Capteur_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Config_Taille_Capteur.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                Label_Config_Taille_Pourcent_Capteur.Text = CType(sender, TrackBar).Value.ToString & "%"
                Modifier_Taille(CType(sender, TrackBar).Value, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Same label update as during the drag, but Modifier_Taille receives True once capture is
    ''' released.
    ''' </summary>
    Private Sub TrackBar_Config_Taille_Capteur_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Config_Taille_Capteur.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Label_Config_Taille_Pourcent_Capteur.Text = CType(sender, TrackBar).Value.ToString & "%"
                Modifier_Taille(CType(sender, TrackBar).Value, True)
            End If
        Catch
        End Try
    End Sub
#End Region

#Region " Sur Plan apparition écran capteur "
    ''' <summary>
    ''' Moves the object to the screen chosen in the list; only items of type PMEcran2 are acted on,
    ''' so a null or other selection does nothing.
    ''' </summary>
    Private Sub ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur.SelectedIndexChanged
        Try
            If mInitialisation = False Then
                If TypeOf sender Is ComboBox Then
                    If TypeOf DirectCast(sender, ComboBox).SelectedItem Is PMEcran2 Then
                        ' ChargerListeObjectPlan runs after Modifier_Apparition_Ecran, so the
                        ' object list is rebuilt once the new screen number has been applied.
                        Modifier_Apparition_Ecran(DirectCast(DirectCast(sender, ComboBox).SelectedItem, PMEcran2).NumEcran)
                        ChargerListeObjectPlan()
                    End If
                End If
            End If
        Catch
        End Try
    End Sub
#End Region
#End Region

#Region " Ecran "

#Region " Titre "

#Region " AfficherTitre "
    ''' <summary>
    ''' Toggling the checkbox passes the new Checked state straight to Modifier_Afficher_Titre,
    ''' unless the form is loading values.
    ''' </summary>
    Private Sub CB_Titre_AfficherTitre_LienEcran_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB_Titre_AfficherTitre_LienEcran.CheckedChanged
        Try
            If mInitialisation = False AndAlso TypeOf sender Is CheckBox Then
                Modifier_Afficher_Titre(DirectCast(sender, CheckBox).Checked)
            End If
        Catch
        End Try
    End Sub
#End Region
#Region " Titre_Nom "
    ''' <summary>
    ''' TextChanged fires on every keystroke, so Modifier_Titre receives the whole current text each
    ''' time, including an empty string when the box is cleared.
    ''' </summary>
    Private Sub TextBox_Titre_Nom_LienEcran_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_Titre_Nom_LienEcran.TextChanged
        Try
            If mInitialisation = False AndAlso TypeOf sender Is TextBox Then
                Modifier_Titre(DirectCast(sender, TextBox).Text)
            End If
        Catch
        End Try
    End Sub
#End Region

#Region " Titre_Police "
    ''' <summary>
    ''' The dialog is pre-filled with the title font of the first selected object found, checked in
    ''' the order poste, capteur, lien écran.
    ''' </summary>
    Private Sub Btn_Titre_Police_LienEcran_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Titre_Police_LienEcran.Click
        Try
            Dim fd As New FontDialog
            ' If none of the three selections is set, the dialog opens with its own default font.
            If mPosteSelected IsNot Nothing Then
                fd.Font = mPosteSelected.PoliceTitre
            ElseIf mCapteurSelected IsNot Nothing Then
                fd.Font = mCapteurSelected.PoliceTitre
            ElseIf mLienEcranSelected IsNot Nothing Then
                fd.Font = mLienEcranSelected.PoliceTitre
            End If

            ' Cancelling the dialog leaves the title font untouched; only OK passes the chosen
            ' font on.
            If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
                Modifier_Police_Titre(fd.Font)
            End If
        Catch
        End Try
    End Sub
#End Region

#Region " Titre_Position "
    ''' <summary>
    ''' The raw SelectedIndex is passed, so the order of the items in this ComboBox must match what
    ''' Modifier_Position_Titre expects. Clearing the selection sends -1.
    ''' </summary>
    Private Sub ComboBox_Titre_Position_LienEcran_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Titre_Position_LienEcran.SelectedIndexChanged
        Try
            If mInitialisation = False AndAlso TypeOf sender Is ComboBox Then
                Modifier_Position_Titre(DirectCast(sender, ComboBox).SelectedIndex)
            End If
        Catch
        End Try
    End Sub
#End Region

#Region " Couleur"
    ''' <summary>
    ''' The ColorDialog supplies only the RGB, and the alpha is kept from the TrackBar; for example,
    ''' a TrackBar at 64 and a picked pure blue give ARGB (64,0,0,255). A cancelled dialog changes
    ''' nothing.
    ''' </summary>
    Private Sub Btn_Titre_Couleur_LienEcran_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Titre_Couleur_LienEcran.Click
        Try
            Dim Coldlg As New ColorDialog
            If Coldlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim Couleur = Color.FromArgb(TrackBar_Titre_Couleur_LienEcran.Value, Coldlg.Color)
                Set_Champ_Couleur(Couleur, PictureBox_Titre_Couleur_LienEcran, TrackBar_Titre_Couleur_LienEcran, Label_Titre_Couleur_Alpha_LienEcran)
                ' A dialog choice is final, so it is sent with True like a released TrackBar.
                Modifier_CouleurTexte(Couleur, True)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Re-applies the TrackBar alpha to the text colour currently shown in the preview box, with
    ''' False during the drag.
    ''' </summary>
    Private Sub TrackBar_Titre_Couleur_LienEcran_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_LienEcran.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                Dim Couleur = Color.FromArgb(DirectCast(sender, TrackBar).Value, PictureBox_Titre_Couleur_LienEcran.BackColor)
                Set_Champ_Couleur(Couleur, PictureBox_Titre_Couleur_LienEcran, TrackBar_Titre_Couleur_LienEcran, Label_Titre_Couleur_Alpha_LienEcran)
                Modifier_CouleurTexte(Couleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Final text-colour alpha after the drag ends, sent with True.
    ''' </summary>
    Private Sub TrackBar_Titre_Couleur_LienEcran_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_LienEcran.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Dim Couleur = Color.FromArgb(DirectCast(sender, TrackBar).Value, PictureBox_Titre_Couleur_LienEcran.BackColor)
                Set_Champ_Couleur(Couleur, PictureBox_Titre_Couleur_LienEcran, TrackBar_Titre_Couleur_LienEcran, Label_Titre_Couleur_Alpha_LienEcran)
                Modifier_CouleurTexte(Couleur, True)
            End If
        Catch
        End Try
    End Sub
#End Region

#Region " Couleur_Fond"
    'Titre_Couleur_Fond
    Private Sub Btn_Titre_Couleur_Fond_LienEcran_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Titre_Couleur_Fond_LienEcran.Click
        ' Same dialog flow as the text colour, but it feeds the title background through
        ' Modifier_Couleur_Fond_Texte.
        Try
            Dim Coldlg As New ColorDialog
            If Coldlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim Couleur = Color.FromArgb(TrackBar_Titre_Couleur_Fond_LienEcran.Value, Coldlg.Color)
                Set_Champ_Couleur(Couleur, PictureBox_Titre_Couleur_Fond_LienEcran, TrackBar_Titre_Couleur_Fond_LienEcran, Label_Titre_Couleur_Fond_Alpha_LienEcran)
                Modifier_Couleur_Fond_Texte(Couleur, True)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The handler names differ slightly from the control name, but the Handles clause is what
    ''' binds them to TrackBar_Titre_Couleur_Fond_LienEcran.
    ''' </summary>
    Private Sub TrackBarTitre_Couleur_Fond_LienEcran_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_Fond_LienEcran.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                Dim Couleur = Color.FromArgb(DirectCast(sender, TrackBar).Value, PictureBox_Titre_Couleur_Fond_LienEcran.BackColor)
                Set_Champ_Couleur(Couleur, PictureBox_Titre_Couleur_Fond_LienEcran, TrackBar_Titre_Couleur_Fond_LienEcran, Label_Titre_Couleur_Fond_Alpha_LienEcran)
                Modifier_Couleur_Fond_Texte(Couleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' End-of-drag counterpart for the title background alpha, sent with True.
    ''' </summary>
    Private Sub TrackBarTitre_Couleur_Fond_LienEcran_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_Fond_LienEcran.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Dim Couleur = Color.FromArgb(DirectCast(sender, TrackBar).Value, PictureBox_Titre_Couleur_Fond_LienEcran.BackColor)
                Set_Champ_Couleur(Couleur, PictureBox_Titre_Couleur_Fond_LienEcran, TrackBar_Titre_Couleur_Fond_LienEcran, Label_Titre_Couleur_Fond_Alpha_LienEcran)
                Modifier_Couleur_Fond_Texte(Couleur, True)
            End If
        Catch
        End Try
    End Sub
#End Region

#Region " Couleur_Bord "
    ''' <summary>
    ''' Same dialog flow for the title border colour, routed to Modifier_Couleur_Bord_Texte.
    ''' </summary>
    Private Sub Btn_Titre_Couleur_Bord_LienEcran_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Titre_Couleur_Bord_LienEcran.Click
        Try
            Dim Coldlg As New ColorDialog
            If Coldlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim Couleur = Color.FromArgb(TrackBar_Titre_Couleur_Bord_LienEcran.Value, Coldlg.Color)
                Set_Champ_Couleur(Couleur, PictureBox_Titre_Couleur_Bord_LienEcran, TrackBar_Titre_Couleur_Bord_LienEcran, Label_Titre_Couleur_Bord_Alpha_LienEcran)
                Modifier_Couleur_Bord_Texte(Couleur, True)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Drag-time update of the title border alpha, sent with False.
    ''' </summary>
    Private Sub TrackBar_Titre_Couleur_Bord_LienEcran_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_Bord_LienEcran.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                Dim Couleur = Color.FromArgb(DirectCast(sender, TrackBar).Value, PictureBox_Titre_Couleur_Bord_LienEcran.BackColor)
                Set_Champ_Couleur(Couleur, PictureBox_Titre_Couleur_Bord_LienEcran, TrackBar_Titre_Couleur_Bord_LienEcran, Label_Titre_Couleur_Bord_Alpha_LienEcran)
                Modifier_Couleur_Bord_Texte(Couleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Final title border alpha once capture is released, sent with True.
    ''' </summary>
    Private Sub TrackBar_Titre_Couleur_Bord_LienEcran_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Titre_Couleur_Bord_LienEcran.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Dim Couleur = Color.FromArgb(DirectCast(sender, TrackBar).Value, PictureBox_Titre_Couleur_Bord_LienEcran.BackColor)
                Set_Champ_Couleur(Couleur, PictureBox_Titre_Couleur_Bord_LienEcran, TrackBar_Titre_Couleur_Bord_LienEcran, Label_Titre_Couleur_Bord_Alpha_LienEcran)
                Modifier_Couleur_Bord_Texte(Couleur, True)
            End If
        Catch
        End Try
    End Sub
#End Region
#End Region

#Region " Config "

#Region " Propriétés Couleur_Bord (Border Color) "
    ''' <summary>
    ''' Object border colour: the dialog's RGB is combined with the current alpha TrackBar value
    ''' before reaching Modifier_CouleurBord.
    ''' </summary>
    Private Sub Btn_Config_Couleur_Bord_LienEcran_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Config_Couleur_Bord_LienEcran.Click
        Try
            Dim Coldlg As New ColorDialog
            If Coldlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim Couleur = Color.FromArgb(TrackBar_Config_Couleur_Bord_LienEcran.Value, Coldlg.Color)
                Set_Champ_Couleur(Couleur, PictureBox_Config_Couleur_Bord_LienEcran, TrackBar_Config_Couleur_Bord_LienEcran, Label_Config_Couleur_Bord_Alpha_LienEcran)
                Modifier_CouleurBord(Couleur, True)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Drag-time border alpha update, sent with False.
    ''' </summary>
    Private Sub TrackBar_Config_Couleur_Bord_LienEcran_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Bord_LienEcran.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                Dim Couleur = Color.FromArgb(DirectCast(sender, TrackBar).Value, PictureBox_Config_Couleur_Bord_LienEcran.BackColor)
                Set_Champ_Couleur(Couleur, PictureBox_Config_Couleur_Bord_LienEcran, TrackBar_Config_Couleur_Bord_LienEcran, Label_Config_Couleur_Bord_Alpha_LienEcran)
                Modifier_CouleurBord(Couleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Despite its name, this handler is bound to MouseCaptureChanged, so it is the end-of-drag
    ''' path that sends True.
    ''' </summary>
    Private Sub TrackBar_Config_Couleur_Bord_LienEcran_Lost_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Bord_LienEcran.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Dim Couleur = Color.FromArgb(DirectCast(sender, TrackBar).Value, PictureBox_Config_Couleur_Bord_LienEcran.BackColor)
                Set_Champ_Couleur(Couleur, PictureBox_Config_Couleur_Bord_LienEcran, TrackBar_Config_Couleur_Bord_LienEcran, Label_Config_Couleur_Bord_Alpha_LienEcran)
                Modifier_CouleurBord(Couleur, True)
            End If
        Catch
        End Try
    End Sub
#End Region

#Region " Couleur_Fond "
    ''' <summary>
    ''' The object background uses the same Modifier_CouleurFond as the capteur panel; the two
    ''' panels differ only in which preview controls are refreshed.
    ''' </summary>
    Private Sub Btn_Config_Couleur_Fond_LienEcran_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Config_Couleur_Fond_LienEcran.Click
        Try
            Dim Coldlg As New ColorDialog
            If Coldlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim Couleur = Color.FromArgb(TrackBar_Config_Couleur_Fond_LienEcran.Value, Coldlg.Color)
                Set_Champ_Couleur(Couleur, PictureBox_Config_Couleur_Fond_LienEcran, TrackBar_Config_Couleur_Fond_LienEcran, Label_Config_Couleur_Fond_Alpha_LienEcran)
                Modifier_CouleurFond(Couleur, True)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Drag-time background alpha for the lien écran panel, sent with False.
    ''' </summary>
    Private Sub TrackBar_Config_Couleur_Fond_LienEcran_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Fond_LienEcran.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                Dim Couleur = Color.FromArgb(DirectCast(sender, TrackBar).Value, PictureBox_Config_Couleur_Fond_LienEcran.BackColor)
                Set_Champ_Couleur(Couleur, PictureBox_Config_Couleur_Fond_LienEcran, TrackBar_Config_Couleur_Fond_LienEcran, Label_Config_Couleur_Fond_Alpha_LienEcran)
                Modifier_CouleurFond(Couleur, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Final background alpha for the lien écran panel, sent with True.
    ''' </summary>
    Private Sub TrackBar_Config_Couleur_Fond_LienEcran_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Config_Couleur_Fond_LienEcran.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Dim Couleur = Color.FromArgb(DirectCast(sender, TrackBar).Value, PictureBox_Config_Couleur_Fond_LienEcran.BackColor)
                Set_Champ_Couleur(Couleur, PictureBox_Config_Couleur_Fond_LienEcran, TrackBar_Config_Couleur_Fond_LienEcran, Label_Config_Couleur_Fond_Alpha_LienEcran)
                Modifier_CouleurFond(Couleur, True)
            End If
        Catch
        End Try
    End Sub
#End Region

#Region " Propriétés Image"
    ''' <summary>
    ''' Same image selection flow as the capteur panel, wired to the lien écran preview box and
    ''' delete button.
    ''' </summary>
    Private Sub Btn_Config_Image_Software_LienEcran_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Btn_Config_Image_Software_LienEcran.Click
        Try
            Selection_image(PictureBox_Config_Image_LienEcran, Btn_Config_Image_Supprimer_LienEcran)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Import path for the lien écran image, given the same preview box and delete button.
    ''' </summary>
    Private Sub Btn_Config_Image_LienEcran_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Config_Image_LienEcran.Click
        Try
            Importer_image(PictureBox_Config_Image_LienEcran, Btn_Config_Image_Supprimer_LienEcran)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same clearing order as the capteur delete button: preview, then the object, then the button
    ''' hides itself.
    ''' </summary>
    Private Sub Btn_Config_Image_Supprimer_LienEcran_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Config_Image_Supprimer_LienEcran.Click
        Try
            Set_Champ_Image(PictureBox_Config_Image_LienEcran, Btn_Config_Image_Supprimer_LienEcran, Nothing)
            Modifier_Image_import(Nothing)
            If TypeOf sender Is Button Then : DirectCast(sender, Button).Hide()
            End If
        Catch : End Try
    End Sub
#End Region

#Region " Taille  "
    ''' <summary>
    ''' Size percentage for the lien écran panel; the label and Modifier_Taille receive the same
    ''' TrackBar value.
    ''' </summary>
    Private Sub TrackBar_Config_Taille_LienEcran_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Config_Taille_LienEcran.Scroll
        Try
            If TypeOf sender Is TrackBar Then
                Label_Config_Taille_Pourcent_LienEcran.Text = CType(sender, TrackBar).Value.ToString & "%"
                Modifier_Taille(CType(sender, TrackBar).Value, False)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Final size value after the drag ends, sent with True.
    ''' </summary>
    Private Sub TrackBar_Config_Taille_LienEcran_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Config_Taille_LienEcran.MouseCaptureChanged
        Try
            If TypeOf sender Is TrackBar Then
                Label_Config_Taille_Pourcent_LienEcran.Text = CType(sender, TrackBar).Value.ToString & "%"
                Modifier_Taille(CType(sender, TrackBar).Value, True)
            End If
        Catch
        End Try
    End Sub
#End Region

#Region " Sur Plan apparition écran lien écran "
    ''' <summary>
    ''' Same placement logic as the capteur panel: it acts only on PMEcran2 items and reloads the
    ''' object list afterwards.
    ''' </summary>
    Private Sub ComboBox_Config_Sur_Plan_Apparition_Ecran_LienEcran_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Config_Sur_Plan_Apparition_Ecran_LienEcran.SelectedIndexChanged
        Try
            If mInitialisation = False Then
                If TypeOf sender Is ComboBox Then
                    If TypeOf DirectCast(sender, ComboBox).SelectedItem Is PMEcran2 Then
                        Modifier_Apparition_Ecran(DirectCast(DirectCast(sender, ComboBox).SelectedItem, PMEcran2).NumEcran)
                        ChargerListeObjectPlan()
                    End If
                End If
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Sets the screen that the link points to. Unlike the placement list, no list reload follows,
    ''' because the object stays on its current screen.
    ''' </summary>
    Private Sub ComboBox_Lien_Vers_Autre_Ecran_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Lien_Vers_Autre_Ecran.SelectedIndexChanged
        Try
            If mInitialisation = False Then
                If TypeOf sender Is ComboBox Then
                    If TypeOf DirectCast(sender, ComboBox).SelectedItem Is PMEcran2 Then
                        Modifier_Destination_Ecran(DirectCast(DirectCast(sender, ComboBox).SelectedItem, PMEcran2).NumEcran)
                    End If
                End If
            End If
        Catch
        End Try
    End Sub
#End Region

#Region " Zoom "

    ''' <summary>
    ''' Turns the zoom option of the link on or off, and is ignored while the form is being filled.
    ''' </summary>
    Private Sub CheckBox_Possede_Zoom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_Possede_Zoom.CheckedChanged
        Try
            If mInitialisation = False AndAlso TypeOf sender Is CheckBox Then
                Modifier_EstLienZoom(DirectCast(sender, CheckBox).Checked)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Captures the rectangle currently shown in mLidePlan as the link's zoom area; when no plan is
    ''' attached, the click does nothing.
    ''' </summary>
    Private Sub Btn_save_Zoom_En_cours_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_save_Zoom_En_cours.Click
        Try
            If mLidePlan IsNot Nothing Then Modifier_RectangleZoom(mLidePlan.Rectangle_en_cours)

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Previews the stored zoom; any failure is silently ignored like in the other handlers.
    ''' </summary>
    Private Sub Btn_Apercu_zoom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Apercu_zoom.Click
        Try
            Effectuer_Zoom_Apercu()
        Catch
        End Try
    End Sub

#End Region

#End Region
#End Region

    ''' <summary>
    ''' Deletes the selected object through Supprimer_object; errors are not reported.
    ''' </summary>
    Private Sub Btn_Supprimer_Objet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Supprimer_Objet.Click
        Try
            Supprimer_object()
        Catch
        End Try
    End Sub

    Private Sub Btn_Enregistrer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Enregistrer.Click
        Try
            ' The button is disabled before sending, so a second click cannot start another save.
            ' It is enabled again here only when Envoi_Enregistrer_Plan throws.
            Btn_Enregistrer.Enabled = False
            Envoi_Enregistrer_Plan()
        Catch ex As Exception
            Btn_Enregistrer.Enabled = True
            ' Only the exception's Message is shown to the user, and the button is enabled again
            ' so the save can be retried.
            AfficherMessageBoxErreur(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the style of the current object through Copier_Object, to be applied later with the
    ''' paste button.
    ''' </summary>
    Private Sub Copier_Style_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Style_Copy.Click
        Try
            Copier_Object()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Applies the previously copied style through Coller_Object; if nothing was copied, what
    ''' happens depends on Coller_Object.
    ''' </summary>
    Private Sub Coller_Style_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Style_Paste.Click
        Try
            Coller_Object()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Each time the form loses focus its opacity drops to 75%, and the Activated handler below
    ''' restores it.
    ''' </summary>
    Private Sub Utilisateur_click_en_dehors_fenetre() Handles Me.Deactivate
        Try
            Me.Opacity = 0.75
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' On every activation the form becomes fully opaque and Actualiser_fenetre refreshes its
    ''' contents.
    ''' </summary>
    Private Sub Utilisateur_click_sur_fenetre() Handles Me.Activated
        Try
            Me.Opacity = 1
            Actualiser_fenetre()
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Closing first detaches the form from the plan and stops threadResultatFenetre, then hides
    ''' the form and redraws the plan.
    ''' </summary>
    Private Sub OnClose() Handles Me.Closed
        Try
            If mLidePlan IsNot Nothing Then mLidePlan.FenetreConfig = Nothing
            ' This call shares a Try with the detach above; if it throws, the exception is
            ' swallowed and the close sequence goes on to Hide.
            threadResultatFenetre.Abort()
        Catch
        End Try
        Me.Hide()
        Try
            ' Kept in its own Try, so a Nothing mLidePlan here only skips the redraw.
            mLidePlan.Invalidate()
        Catch : End Try
    End Sub
    ''' <summary>
    ''' Close raises the Closed event, so the cleanup in OnClose also runs for this button.
    ''' </summary>
    Private Sub Btn_Fermer_Fenetre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Fermer_Fenetre.Click
        Try
            Me.Close()
        Catch
        End Try
    End Sub

End Class
