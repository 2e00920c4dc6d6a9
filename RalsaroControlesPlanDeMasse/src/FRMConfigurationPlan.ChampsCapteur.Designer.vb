Partial Class FRMConfigurationPlan
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label_Titre_Selection As System.Windows.Forms.Label
    Friend WithEvents TV_ListObject As System.Windows.Forms.TreeView
    Friend WithEvents label_Config_Couleur_Bord_Alpha_Capteur As System.Windows.Forms.Label
    Friend WithEvents label_Config_Couleur_Fond_Alpha_Capteur As System.Windows.Forms.Label
    Friend WithEvents PictureBox_Config_Image_Capteur As System.Windows.Forms.PictureBox
    Friend WithEvents Btn_Config_Couleur_Fond_Capteur As System.Windows.Forms.Button
    Friend WithEvents Label_Config_Couleur_Fond_Capteur As System.Windows.Forms.Label
    Friend WithEvents Label_Config_Image_Capteur As System.Windows.Forms.Label
    Friend WithEvents Btn_Config_Image_Capteur As System.Windows.Forms.Button
    Friend WithEvents PictureBox_Config_Couleur_Fond_Capteur As System.Windows.Forms.PictureBox
    Friend WithEvents TrackBar_Config_Couleur_Fond_Capteur As System.Windows.Forms.TrackBar
    Friend WithEvents NumericUpDown_Config_Nb_Points_Poste As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label_Config_Taille_Pourcent_Capteur As System.Windows.Forms.Label
    Friend WithEvents TrackBar_Config_Taille_Capteur As System.Windows.Forms.TrackBar
    Friend WithEvents Btn_Config_Image_Supprimer_Capteur As System.Windows.Forms.Button
    Friend WithEvents Label_Config_Taille_Capteur As System.Windows.Forms.Label
    Friend WithEvents Label_Config_Nb_Points_Poste As System.Windows.Forms.Label
    Friend WithEvents Btn_Config_Couleur_Bord_Capteur As System.Windows.Forms.Button
    Friend WithEvents TrackBar_Config_Couleur_Bord_Capteur As System.Windows.Forms.TrackBar
    Friend WithEvents Label_Config_Couleur_Bord_Capteur As System.Windows.Forms.Label
    Friend WithEvents PictureBox_Config_Couleur_Bord_Capteur As System.Windows.Forms.PictureBox
    Friend WithEvents Label_Titre_Couleur_Alpha_Capteur As System.Windows.Forms.Label
    Friend WithEvents Label_Titre_Couleur_Fond_Alpha_Capteur As System.Windows.Forms.Label
    Friend WithEvents label_Titre_Couleur_Bord_Alpha_Capteur As System.Windows.Forms.Label
    Friend WithEvents TrackBar_Titre_Couleur_Bord_Capteur As System.Windows.Forms.TrackBar
    Friend WithEvents Label_Titre_Couleur_Capteur As System.Windows.Forms.Label
    Friend WithEvents Btn_Titre_Couleur_Capteur As System.Windows.Forms.Button
    Friend WithEvents PictureBox_Titre_Couleur_Bord_Capteur As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox_Titre_Couleur_Capteur As System.Windows.Forms.PictureBox
    Friend WithEvents Btn_Titre_Couleur_Bord_Capteur As System.Windows.Forms.Button
    Friend WithEvents TrackBar_Titre_Couleur_Capteur As System.Windows.Forms.TrackBar
    Friend WithEvents Label_Titre_Couleur_Bord_Capteur As System.Windows.Forms.Label
    Friend WithEvents Label_Titre_Nom_Capteur As System.Windows.Forms.Label
    Friend WithEvents TrackBar_Titre_Couleur_Fond_Capteur As System.Windows.Forms.TrackBar
    Friend WithEvents TextBox_Titre_Nom_Capteur As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox_Titre_Couleur_Fond_Capteur As System.Windows.Forms.PictureBox
    Friend WithEvents Label_Titre_Position_Capteur As System.Windows.Forms.Label
    Friend WithEvents Btn_Titre_Couleur_Fond_Capteur As System.Windows.Forms.Button
    Friend WithEvents ComboBox_Titre_Position_Capteur As System.Windows.Forms.ComboBox
    Friend WithEvents Label_Titre_Couleur_Fond_Capteur As System.Windows.Forms.Label
    Friend WithEvents Label_Config_Sur_Plan_Apparition_Ecran_Capteur As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur As System.Windows.Forms.ComboBox
    Friend WithEvents Label_Titre2_Capteur As System.Windows.Forms.Label
End Class
