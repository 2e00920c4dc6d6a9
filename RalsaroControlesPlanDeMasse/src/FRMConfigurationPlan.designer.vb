Partial Class FRMConfigurationPlan
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMConfigurationPlan))
        Me.Label_Titre_Selection = New System.Windows.Forms.Label
        Me.TV_ListObject = New TreeView
        Me.Label_Titre2_Capteur = New System.Windows.Forms.Label
        Me.label_Config_Couleur_Bord_Alpha_Capteur = New System.Windows.Forms.Label
        Me.label_Config_Couleur_Fond_Alpha_Capteur = New System.Windows.Forms.Label
        Me.PictureBox_Config_Image_Capteur = New System.Windows.Forms.PictureBox
        Me.Btn_Config_Couleur_Fond_Capteur = New System.Windows.Forms.Button
        Me.Label_Config_Couleur_Fond_Capteur = New System.Windows.Forms.Label
        Me.Label_Config_Image_Capteur = New System.Windows.Forms.Label
        Me.Btn_Config_Image_Capteur = New System.Windows.Forms.Button
        Me.PictureBox_Config_Couleur_Fond_Capteur = New System.Windows.Forms.PictureBox
        Me.NumericUpDown_Config_Nb_Points_Poste = New System.Windows.Forms.NumericUpDown
        Me.Btn_Config_Image_Supprimer_Capteur = New System.Windows.Forms.Button
        Me.Label_Config_Taille_Capteur = New System.Windows.Forms.Label
        Me.Label_Config_Nb_Points_Poste = New System.Windows.Forms.Label
        Me.Btn_Config_Couleur_Bord_Capteur = New System.Windows.Forms.Button
        Me.Label_Config_Couleur_Bord_Capteur = New System.Windows.Forms.Label
        Me.PictureBox_Config_Couleur_Bord_Capteur = New System.Windows.Forms.PictureBox
        Me.Label_Config_Taille_Pourcent_Capteur = New System.Windows.Forms.Label
        Me.TrackBar_Config_Couleur_Bord_Capteur = New System.Windows.Forms.TrackBar
        Me.TrackBar_Config_Couleur_Fond_Capteur = New System.Windows.Forms.TrackBar
        Me.TrackBar_Config_Taille_Capteur = New System.Windows.Forms.TrackBar
        Me.label_Titre_Couleur_Bord_Alpha_Capteur = New System.Windows.Forms.Label
        Me.Label_Titre_Couleur_Fond_Alpha_Capteur = New System.Windows.Forms.Label
        Me.Label_Titre_Couleur_Alpha_Capteur = New System.Windows.Forms.Label
        Me.Label_Titre3_Capteur = New System.Windows.Forms.Label
        Me.Label_Config_Sur_Plan_Apparition_Ecran_Capteur = New System.Windows.Forms.Label
        Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur = New System.Windows.Forms.ComboBox
        Me.Btn_Titre_Couleur_Capteur = New System.Windows.Forms.Button
        Me.Label_Titre_Nom_Capteur = New System.Windows.Forms.Label
        Me.Btn_Titre_Couleur_Bord_Capteur = New System.Windows.Forms.Button
        Me.Label_Titre_Position_Capteur = New System.Windows.Forms.Label
        Me.Label_Titre_Couleur_Fond_Capteur = New System.Windows.Forms.Label
        Me.Label_Titre_Couleur_Bord_Capteur = New System.Windows.Forms.Label
        Me.Label_Titre_Couleur_Capteur = New System.Windows.Forms.Label
        Me.Label_Titre_Police_Capteur = New System.Windows.Forms.Label
        Me.TextBox_Titre_Nom_Capteur = New System.Windows.Forms.TextBox
        Me.PictureBox_Titre_Couleur_Bord_Capteur = New System.Windows.Forms.PictureBox
        Me.PictureBox_Titre_Couleur_Capteur = New System.Windows.Forms.PictureBox
        Me.TrackBar_Titre_Couleur_Bord_Capteur = New System.Windows.Forms.TrackBar
        Me.Label_Titre1_Capteur = New System.Windows.Forms.Label
        Me.TrackBar_Titre_Couleur_Fond_Capteur = New System.Windows.Forms.TrackBar
        Me.Btn_Titre_Police_Capteur = New System.Windows.Forms.Button
        Me.ComboBox_Titre_Position_Capteur = New System.Windows.Forms.ComboBox
        Me.PictureBox_Titre_Couleur_Fond_Capteur = New System.Windows.Forms.PictureBox
        Me.Btn_Titre_Couleur_Fond_Capteur = New System.Windows.Forms.Button
        Me.TrackBar_Titre_Couleur_Capteur = New System.Windows.Forms.TrackBar
        Me.Btn_Supprimer_Objet = New System.Windows.Forms.Button
        Me.Btn_Enregistrer = New System.Windows.Forms.Button
        Me.Label_Sous_Titre_Selection = New System.Windows.Forms.Label
        Me.Btn_Fermer_Fenetre = New System.Windows.Forms.Button
        Me.Label_Config_Couleur_Bord_Alpha_Ecran = New System.Windows.Forms.Label
        Me.Label_Config_Couleur_Fond_Alpha_Ecran = New System.Windows.Forms.Label
        Me.Label_Titre2_Ecran = New System.Windows.Forms.Label
        Me.PictureBox_Config_Image_Ecran = New System.Windows.Forms.PictureBox
        Me.Btn_Config_Couleur_Fond_Ecran = New System.Windows.Forms.Button
        Me.Label_Config_Couleur_Fond_Ecran = New System.Windows.Forms.Label
        Me.Label_Config_Image_Ecran = New System.Windows.Forms.Label
        Me.Btn_Config_Image_Ecran = New System.Windows.Forms.Button
        Me.PictureBox_Config_Couleur_Fond_Ecran = New System.Windows.Forms.PictureBox
        Me.Btn_Config_Image_Supprimer_Ecran = New System.Windows.Forms.Button
        Me.Btn_Config_Couleur_Bord_Ecran = New System.Windows.Forms.Button
        Me.Label_Config_Couleur_Bord_Ecran = New System.Windows.Forms.Label
        Me.PictureBox_Config_Couleur_Bord_Ecran = New System.Windows.Forms.PictureBox
        Me.TrackBar_Config_Couleur_Bord_Ecran = New System.Windows.Forms.TrackBar
        Me.TrackBar_Config_Couleur_Fond_Ecran = New System.Windows.Forms.TrackBar
        Me.Label_Titre_Nom_Ecran = New System.Windows.Forms.Label
        Me.TextBox_Titre_Nom_Ecran = New System.Windows.Forms.TextBox
        Me.Label_Titre1_Ecran = New System.Windows.Forms.Label
        Me.Label_Config_Couleur_Bord_Alpha_Poste = New System.Windows.Forms.Label
        Me.Label_Config_Couleur_Fond_Alpha_Poste = New System.Windows.Forms.Label
        Me.Label_Titre_Couleur_Alpha_Poste = New System.Windows.Forms.Label
        Me.Label_Titre3_Poste = New System.Windows.Forms.Label
        Me.Label_Config_Sur_Plan_Apparition_Ecran_Poste = New System.Windows.Forms.Label
        Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Poste = New System.Windows.Forms.ComboBox
        Me.Label_Titre2_Poste = New System.Windows.Forms.Label
        Me.Btn_Config_Couleur_Fond_Poste = New System.Windows.Forms.Button
        Me.Label_Config_Couleur_Fond_Poste = New System.Windows.Forms.Label
        Me.PictureBox_Config_Couleur_Fond_Poste = New System.Windows.Forms.PictureBox
        Me.Btn_Config_Couleur_Bord_Poste = New System.Windows.Forms.Button
        Me.Label_Config_Couleur_Bord_Poste = New System.Windows.Forms.Label
        Me.PictureBox_Config_Couleur_Bord_Poste = New System.Windows.Forms.PictureBox
        Me.TrackBar_Config_Couleur_Bord_Poste = New System.Windows.Forms.TrackBar
        Me.TrackBar_Config_Couleur_Fond_Poste = New System.Windows.Forms.TrackBar
        Me.Btn_Titre_Couleur_Poste = New System.Windows.Forms.Button
        Me.Label_Titre_Couleur_Poste = New System.Windows.Forms.Label
        Me.PictureBox_Titre_Couleur_Poste = New System.Windows.Forms.PictureBox
        Me.TrackBar_Titre_Couleur_Poste = New System.Windows.Forms.TrackBar
        Me.Label_Titre_Nom_Poste = New System.Windows.Forms.Label
        Me.Label_Titre_Police_Poste = New System.Windows.Forms.Label
        Me.TextBox_Titre_Nom_Poste = New System.Windows.Forms.TextBox
        Me.Label_Titre1_Poste = New System.Windows.Forms.Label
        Me.Btn_Titre_Police_Poste = New System.Windows.Forms.Button
        Me.Label_Titre_Couleur_Fond_Alpha_LienEcran = New System.Windows.Forms.Label
        Me.Label_Config_Couleur_Bord_Alpha_LienEcran = New System.Windows.Forms.Label
        Me.Label_Config_Couleur_Fond_Alpha_LienEcran = New System.Windows.Forms.Label
        Me.Label_Titre_Couleur_Bord_Alpha_LienEcran = New System.Windows.Forms.Label
        Me.Label_Titre_Couleur_Alpha_LienEcran = New System.Windows.Forms.Label
        Me.Btn_Apercu_zoom = New System.Windows.Forms.Button
        Me.Btn_save_Zoom_En_cours = New System.Windows.Forms.Button
        Me.Label_Lien_Vers_Autre_Ecran = New System.Windows.Forms.Label
        Me.CheckBox_Possede_Zoom = New System.Windows.Forms.CheckBox
        Me.ComboBox_Lien_Vers_Autre_Ecran = New System.Windows.Forms.ComboBox
        Me.Label_Titre3_LienEcran = New System.Windows.Forms.Label
        Me.Label_Config_Sur_Plan_Apparition_Ecran_LienEcran = New System.Windows.Forms.Label
        Me.Label_Titre2_LienEcran = New System.Windows.Forms.Label
        Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_LienEcran = New System.Windows.Forms.ComboBox
        Me.PictureBox_Config_Image_LienEcran = New System.Windows.Forms.PictureBox
        Me.Btn_Titre_Couleur_LienEcran = New System.Windows.Forms.Button
        Me.Btn_Config_Couleur_Fond_LienEcran = New System.Windows.Forms.Button
        Me.Label_Config_Couleur_Fond_LienEcran = New System.Windows.Forms.Label
        Me.Label_Titre_Nom_LienEcran = New System.Windows.Forms.Label
        Me.Label_Config_Image_LienEcran = New System.Windows.Forms.Label
        Me.Btn_Titre_Couleur_Bord_LienEcran = New System.Windows.Forms.Button
        Me.Btn_Config_Image_LienEcran = New System.Windows.Forms.Button
        Me.PictureBox_Config_Couleur_Fond_LienEcran = New System.Windows.Forms.PictureBox
        Me.Label_Titre_Position_LienEcran = New System.Windows.Forms.Label
        Me.Label_Titre_Couleur_Fond_LienEcran = New System.Windows.Forms.Label
        Me.Btn_Config_Image_Supprimer_LienEcran = New System.Windows.Forms.Button
        Me.Label_Config_Taille_LienEcran = New System.Windows.Forms.Label
        Me.Label_Titre_Couleur_Bord_LienEcran = New System.Windows.Forms.Label
        Me.Label_Titre_Couleur_LienEcran = New System.Windows.Forms.Label
        Me.Btn_Config_Couleur_Bord_LienEcran = New System.Windows.Forms.Button
        Me.Label_Titre_Police_LienEcran = New System.Windows.Forms.Label
        Me.Label_Config_Couleur_Bord_LienEcran = New System.Windows.Forms.Label
        Me.TextBox_Titre_Nom_LienEcran = New System.Windows.Forms.TextBox
        Me.PictureBox_Config_Couleur_Bord_LienEcran = New System.Windows.Forms.PictureBox
        Me.PictureBox_Titre_Couleur_Bord_LienEcran = New System.Windows.Forms.PictureBox
        Me.Label_Config_Taille_Pourcent_LienEcran = New System.Windows.Forms.Label
        Me.PictureBox_Titre_Couleur_LienEcran = New System.Windows.Forms.PictureBox
        Me.TrackBar_Config_Couleur_Bord_LienEcran = New System.Windows.Forms.TrackBar
        Me.TrackBar_Titre_Couleur_Bord_LienEcran = New System.Windows.Forms.TrackBar
        Me.TrackBar_Config_Couleur_Fond_LienEcran = New System.Windows.Forms.TrackBar
        Me.Label_Titre1_LienEcran = New System.Windows.Forms.Label
        Me.TrackBar_Config_Taille_LienEcran = New System.Windows.Forms.TrackBar
        Me.TrackBar_Titre_Couleur_Fond_LienEcran = New System.Windows.Forms.TrackBar
        Me.Btn_Titre_Police_LienEcran = New System.Windows.Forms.Button
        Me.ComboBox_Titre_Position_LienEcran = New System.Windows.Forms.ComboBox
        Me.PictureBox_Titre_Couleur_Fond_LienEcran = New System.Windows.Forms.PictureBox
        Me.Btn_Titre_Couleur_Fond_LienEcran = New System.Windows.Forms.Button
        Me.TrackBar_Titre_Couleur_LienEcran = New System.Windows.Forms.TrackBar
        Me.Panel_Capteur = New System.Windows.Forms.Panel
        Me.Btn_Config_Image_logiciel_Capteur = New System.Windows.Forms.Button
        Me.CB_Titre_AfficherTitre_Capteur = New System.Windows.Forms.CheckBox
        Me.Panel_Ecran = New System.Windows.Forms.Panel
        Me.Panel_LienEcran = New System.Windows.Forms.Panel
        Me.Btn_Config_Image_Software_LienEcran = New System.Windows.Forms.Button
        Me.CB_Titre_AfficherTitre_LienEcran = New System.Windows.Forms.CheckBox
        Me.Panel_Poste = New System.Windows.Forms.Panel
        Me.Label_Titre_Vertical_Pourcent_Poste = New System.Windows.Forms.Label
        Me.TrackBar_Titre_Vertical_Poste = New System.Windows.Forms.TrackBar
        Me.Label_Titre_Horizontal_Pourcent_Poste = New System.Windows.Forms.Label
        Me.TrackBar_Titre_Horizontal_Poste = New System.Windows.Forms.TrackBar
        Me.Label_Titre_Position_Poste = New System.Windows.Forms.Label
        Me.CB_Titre_AfficherTitre_Poste = New System.Windows.Forms.CheckBox
        Me.Btn_Style_Copy = New System.Windows.Forms.Button
        Me.Btn_Style_Paste = New System.Windows.Forms.Button
        Me.ImageList_plan = New System.Windows.Forms.ImageList(Me.components)
        Me.PANChargement = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LBLChargement = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel
        CType(Me.PictureBox_Config_Image_Capteur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Config_Couleur_Fond_Capteur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Config_Nb_Points_Poste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Config_Couleur_Bord_Capteur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Config_Couleur_Bord_Capteur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Config_Couleur_Fond_Capteur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Config_Taille_Capteur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Titre_Couleur_Bord_Capteur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Titre_Couleur_Capteur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Titre_Couleur_Bord_Capteur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Titre_Couleur_Fond_Capteur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Titre_Couleur_Fond_Capteur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Titre_Couleur_Capteur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Config_Image_Ecran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Config_Couleur_Fond_Ecran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Config_Couleur_Bord_Ecran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Config_Couleur_Bord_Ecran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Config_Couleur_Fond_Ecran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Config_Couleur_Fond_Poste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Config_Couleur_Bord_Poste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Config_Couleur_Bord_Poste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Config_Couleur_Fond_Poste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Titre_Couleur_Poste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Titre_Couleur_Poste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Config_Image_LienEcran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Config_Couleur_Fond_LienEcran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Config_Couleur_Bord_LienEcran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Titre_Couleur_Bord_LienEcran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Titre_Couleur_LienEcran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Config_Couleur_Bord_LienEcran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Titre_Couleur_Bord_LienEcran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Config_Couleur_Fond_LienEcran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Config_Taille_LienEcran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Titre_Couleur_Fond_LienEcran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Titre_Couleur_Fond_LienEcran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Titre_Couleur_LienEcran, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Capteur.SuspendLayout()
        Me.Panel_Ecran.SuspendLayout()
        Me.Panel_LienEcran.SuspendLayout()
        Me.Panel_Poste.SuspendLayout()
        CType(Me.TrackBar_Titre_Vertical_Poste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_Titre_Horizontal_Poste, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PANChargement.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label_Titre_Selection
        '
        resources.ApplyResources(Me.Label_Titre_Selection, "Label_Titre_Selection")
        Me.Label_Titre_Selection.Name = "Label_Titre_Selection"
        '
        'TV_ListObject
        '
        resources.ApplyResources(Me.TV_ListObject, "TV_ListObject")
        Me.TV_ListObject.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.TV_ListObject.HideSelection = False
        Me.TV_ListObject.Name = "TV_ListObject"
        '
        'Label_Titre2_Capteur
        '
        resources.ApplyResources(Me.Label_Titre2_Capteur, "Label_Titre2_Capteur")
        Me.Label_Titre2_Capteur.Name = "Label_Titre2_Capteur"
        '
        'label_Config_Couleur_Bord_Alpha_Capteur
        '
        resources.ApplyResources(Me.label_Config_Couleur_Bord_Alpha_Capteur, "label_Config_Couleur_Bord_Alpha_Capteur")
        Me.label_Config_Couleur_Bord_Alpha_Capteur.Name = "label_Config_Couleur_Bord_Alpha_Capteur"
        '
        'label_Config_Couleur_Fond_Alpha_Capteur
        '
        resources.ApplyResources(Me.label_Config_Couleur_Fond_Alpha_Capteur, "label_Config_Couleur_Fond_Alpha_Capteur")
        Me.label_Config_Couleur_Fond_Alpha_Capteur.Name = "label_Config_Couleur_Fond_Alpha_Capteur"
        '
        'PictureBox_Config_Image_Capteur
        '
        resources.ApplyResources(Me.PictureBox_Config_Image_Capteur, "PictureBox_Config_Image_Capteur")
        Me.PictureBox_Config_Image_Capteur.Name = "PictureBox_Config_Image_Capteur"
        Me.PictureBox_Config_Image_Capteur.TabStop = False
        '
        'Btn_Config_Couleur_Fond_Capteur
        '
        resources.ApplyResources(Me.Btn_Config_Couleur_Fond_Capteur, "Btn_Config_Couleur_Fond_Capteur")
        Me.Btn_Config_Couleur_Fond_Capteur.Name = "Btn_Config_Couleur_Fond_Capteur"
        Me.Btn_Config_Couleur_Fond_Capteur.UseVisualStyleBackColor = True
        '
        'Label_Config_Couleur_Fond_Capteur
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Fond_Capteur, "Label_Config_Couleur_Fond_Capteur")
        Me.Label_Config_Couleur_Fond_Capteur.Name = "Label_Config_Couleur_Fond_Capteur"
        '
        'Label_Config_Image_Capteur
        '
        resources.ApplyResources(Me.Label_Config_Image_Capteur, "Label_Config_Image_Capteur")
        Me.Label_Config_Image_Capteur.Name = "Label_Config_Image_Capteur"
        '
        'Btn_Config_Image_Capteur
        '
        Me.Btn_Config_Image_Capteur.Image = My.Resources.Resources.image_import
        resources.ApplyResources(Me.Btn_Config_Image_Capteur, "Btn_Config_Image_Capteur")
        Me.Btn_Config_Image_Capteur.Name = "Btn_Config_Image_Capteur"
        Me.Btn_Config_Image_Capteur.UseVisualStyleBackColor = True
        '
        'PictureBox_Config_Couleur_Fond_Capteur
        '
        resources.ApplyResources(Me.PictureBox_Config_Couleur_Fond_Capteur, "PictureBox_Config_Couleur_Fond_Capteur")
        Me.PictureBox_Config_Couleur_Fond_Capteur.Name = "PictureBox_Config_Couleur_Fond_Capteur"
        Me.PictureBox_Config_Couleur_Fond_Capteur.TabStop = False
        '
        'NumericUpDown_Config_Nb_Points_Poste
        '
        resources.ApplyResources(Me.NumericUpDown_Config_Nb_Points_Poste, "NumericUpDown_Config_Nb_Points_Poste")
        Me.NumericUpDown_Config_Nb_Points_Poste.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.NumericUpDown_Config_Nb_Points_Poste.Name = "NumericUpDown_Config_Nb_Points_Poste"
        Me.NumericUpDown_Config_Nb_Points_Poste.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Btn_Config_Image_Supprimer_Capteur
        '
        resources.ApplyResources(Me.Btn_Config_Image_Supprimer_Capteur, "Btn_Config_Image_Supprimer_Capteur")
        Me.Btn_Config_Image_Supprimer_Capteur.Name = "Btn_Config_Image_Supprimer_Capteur"
        Me.Btn_Config_Image_Supprimer_Capteur.UseVisualStyleBackColor = True
        '
        'Label_Config_Taille_Capteur
        '
        resources.ApplyResources(Me.Label_Config_Taille_Capteur, "Label_Config_Taille_Capteur")
        Me.Label_Config_Taille_Capteur.Name = "Label_Config_Taille_Capteur"
        '
        'Label_Config_Nb_Points_Poste
        '
        resources.ApplyResources(Me.Label_Config_Nb_Points_Poste, "Label_Config_Nb_Points_Poste")
        Me.Label_Config_Nb_Points_Poste.Name = "Label_Config_Nb_Points_Poste"
        '
        'Btn_Config_Couleur_Bord_Capteur
        '
        resources.ApplyResources(Me.Btn_Config_Couleur_Bord_Capteur, "Btn_Config_Couleur_Bord_Capteur")
        Me.Btn_Config_Couleur_Bord_Capteur.Name = "Btn_Config_Couleur_Bord_Capteur"
        Me.Btn_Config_Couleur_Bord_Capteur.UseVisualStyleBackColor = True
        '
        'Label_Config_Couleur_Bord_Capteur
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Bord_Capteur, "Label_Config_Couleur_Bord_Capteur")
        Me.Label_Config_Couleur_Bord_Capteur.Name = "Label_Config_Couleur_Bord_Capteur"
        '
        'PictureBox_Config_Couleur_Bord_Capteur
        '
        resources.ApplyResources(Me.PictureBox_Config_Couleur_Bord_Capteur, "PictureBox_Config_Couleur_Bord_Capteur")
        Me.PictureBox_Config_Couleur_Bord_Capteur.Name = "PictureBox_Config_Couleur_Bord_Capteur"
        Me.PictureBox_Config_Couleur_Bord_Capteur.TabStop = False
        '
        'Label_Config_Taille_Pourcent_Capteur
        '
        resources.ApplyResources(Me.Label_Config_Taille_Pourcent_Capteur, "Label_Config_Taille_Pourcent_Capteur")
        Me.Label_Config_Taille_Pourcent_Capteur.Name = "Label_Config_Taille_Pourcent_Capteur"
        '
        'TrackBar_Config_Couleur_Bord_Capteur
        '
        resources.ApplyResources(Me.TrackBar_Config_Couleur_Bord_Capteur, "TrackBar_Config_Couleur_Bord_Capteur")
        Me.TrackBar_Config_Couleur_Bord_Capteur.Maximum = 255
        Me.TrackBar_Config_Couleur_Bord_Capteur.Name = "TrackBar_Config_Couleur_Bord_Capteur"
        Me.TrackBar_Config_Couleur_Bord_Capteur.Value = 128
        '
        'TrackBar_Config_Couleur_Fond_Capteur
        '
        resources.ApplyResources(Me.TrackBar_Config_Couleur_Fond_Capteur, "TrackBar_Config_Couleur_Fond_Capteur")
        Me.TrackBar_Config_Couleur_Fond_Capteur.Maximum = 255
        Me.TrackBar_Config_Couleur_Fond_Capteur.Name = "TrackBar_Config_Couleur_Fond_Capteur"
        Me.TrackBar_Config_Couleur_Fond_Capteur.Value = 128
        '
        'TrackBar_Config_Taille_Capteur
        '
        resources.ApplyResources(Me.TrackBar_Config_Taille_Capteur, "TrackBar_Config_Taille_Capteur")
        Me.TrackBar_Config_Taille_Capteur.Maximum = 100
        Me.TrackBar_Config_Taille_Capteur.Minimum = 1
        Me.TrackBar_Config_Taille_Capteur.Name = "TrackBar_Config_Taille_Capteur"
        Me.TrackBar_Config_Taille_Capteur.Value = 50
        '
        'label_Titre_Couleur_Bord_Alpha_Capteur
        '
        resources.ApplyResources(Me.label_Titre_Couleur_Bord_Alpha_Capteur, "label_Titre_Couleur_Bord_Alpha_Capteur")
        Me.label_Titre_Couleur_Bord_Alpha_Capteur.Name = "label_Titre_Couleur_Bord_Alpha_Capteur"
        '
        'Label_Titre_Couleur_Fond_Alpha_Capteur
        '
        resources.ApplyResources(Me.Label_Titre_Couleur_Fond_Alpha_Capteur, "Label_Titre_Couleur_Fond_Alpha_Capteur")
        Me.Label_Titre_Couleur_Fond_Alpha_Capteur.Name = "Label_Titre_Couleur_Fond_Alpha_Capteur"
        '
        'Label_Titre_Couleur_Alpha_Capteur
        '
        resources.ApplyResources(Me.Label_Titre_Couleur_Alpha_Capteur, "Label_Titre_Couleur_Alpha_Capteur")
        Me.Label_Titre_Couleur_Alpha_Capteur.Name = "Label_Titre_Couleur_Alpha_Capteur"
        '
        'Label_Titre3_Capteur
        '
        resources.ApplyResources(Me.Label_Titre3_Capteur, "Label_Titre3_Capteur")
        Me.Label_Titre3_Capteur.Name = "Label_Titre3_Capteur"
        '
        'Label_Config_Sur_Plan_Apparition_Ecran_Capteur
        '
        resources.ApplyResources(Me.Label_Config_Sur_Plan_Apparition_Ecran_Capteur, "Label_Config_Sur_Plan_Apparition_Ecran_Capteur")
        Me.Label_Config_Sur_Plan_Apparition_Ecran_Capteur.Name = "Label_Config_Sur_Plan_Apparition_Ecran_Capteur"
        '
        'ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur
        '
        Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur, "ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur")
        Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur.Name = "ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur"
        '
        'Btn_Titre_Couleur_Capteur
        '
        resources.ApplyResources(Me.Btn_Titre_Couleur_Capteur, "Btn_Titre_Couleur_Capteur")
        Me.Btn_Titre_Couleur_Capteur.Name = "Btn_Titre_Couleur_Capteur"
        Me.Btn_Titre_Couleur_Capteur.UseVisualStyleBackColor = True
        '
        'Label_Titre_Nom_Capteur
        '
        resources.ApplyResources(Me.Label_Titre_Nom_Capteur, "Label_Titre_Nom_Capteur")
        Me.Label_Titre_Nom_Capteur.Name = "Label_Titre_Nom_Capteur"
        '
        'Btn_Titre_Couleur_Bord_Capteur
        '
        resources.ApplyResources(Me.Btn_Titre_Couleur_Bord_Capteur, "Btn_Titre_Couleur_Bord_Capteur")
        Me.Btn_Titre_Couleur_Bord_Capteur.Name = "Btn_Titre_Couleur_Bord_Capteur"
        Me.Btn_Titre_Couleur_Bord_Capteur.UseVisualStyleBackColor = True
        '
        'Label_Titre_Position_Capteur
        '
        resources.ApplyResources(Me.Label_Titre_Position_Capteur, "Label_Titre_Position_Capteur")
        Me.Label_Titre_Position_Capteur.Name = "Label_Titre_Position_Capteur"
        '
        'Label_Titre_Couleur_Fond_Capteur
        '
        resources.ApplyResources(Me.Label_Titre_Couleur_Fond_Capteur, "Label_Titre_Couleur_Fond_Capteur")
        Me.Label_Titre_Couleur_Fond_Capteur.Name = "Label_Titre_Couleur_Fond_Capteur"
        '
        'Label_Titre_Couleur_Bord_Capteur
        '
        resources.ApplyResources(Me.Label_Titre_Couleur_Bord_Capteur, "Label_Titre_Couleur_Bord_Capteur")
        Me.Label_Titre_Couleur_Bord_Capteur.Name = "Label_Titre_Couleur_Bord_Capteur"
        '
        'Label_Titre_Couleur_Capteur
        '
        resources.ApplyResources(Me.Label_Titre_Couleur_Capteur, "Label_Titre_Couleur_Capteur")
        Me.Label_Titre_Couleur_Capteur.Name = "Label_Titre_Couleur_Capteur"
        '
        'Label_Titre_Police_Capteur
        '
        resources.ApplyResources(Me.Label_Titre_Police_Capteur, "Label_Titre_Police_Capteur")
        Me.Label_Titre_Police_Capteur.Name = "Label_Titre_Police_Capteur"
        '
        'TextBox_Titre_Nom_Capteur
        '
        resources.ApplyResources(Me.TextBox_Titre_Nom_Capteur, "TextBox_Titre_Nom_Capteur")
        Me.TextBox_Titre_Nom_Capteur.Name = "TextBox_Titre_Nom_Capteur"
        '
        'PictureBox_Titre_Couleur_Bord_Capteur
        '
        resources.ApplyResources(Me.PictureBox_Titre_Couleur_Bord_Capteur, "PictureBox_Titre_Couleur_Bord_Capteur")
        Me.PictureBox_Titre_Couleur_Bord_Capteur.Name = "PictureBox_Titre_Couleur_Bord_Capteur"
        Me.PictureBox_Titre_Couleur_Bord_Capteur.TabStop = False
        '
        'PictureBox_Titre_Couleur_Capteur
        '
        resources.ApplyResources(Me.PictureBox_Titre_Couleur_Capteur, "PictureBox_Titre_Couleur_Capteur")
        Me.PictureBox_Titre_Couleur_Capteur.Name = "PictureBox_Titre_Couleur_Capteur"
        Me.PictureBox_Titre_Couleur_Capteur.TabStop = False
        '
        'TrackBar_Titre_Couleur_Bord_Capteur
        '
        resources.ApplyResources(Me.TrackBar_Titre_Couleur_Bord_Capteur, "TrackBar_Titre_Couleur_Bord_Capteur")
        Me.TrackBar_Titre_Couleur_Bord_Capteur.Maximum = 255
        Me.TrackBar_Titre_Couleur_Bord_Capteur.Name = "TrackBar_Titre_Couleur_Bord_Capteur"
        Me.TrackBar_Titre_Couleur_Bord_Capteur.Value = 128
        '
        'Label_Titre1_Capteur
        '
        resources.ApplyResources(Me.Label_Titre1_Capteur, "Label_Titre1_Capteur")
        Me.Label_Titre1_Capteur.Name = "Label_Titre1_Capteur"
        '
        'TrackBar_Titre_Couleur_Fond_Capteur
        '
        resources.ApplyResources(Me.TrackBar_Titre_Couleur_Fond_Capteur, "TrackBar_Titre_Couleur_Fond_Capteur")
        Me.TrackBar_Titre_Couleur_Fond_Capteur.Maximum = 255
        Me.TrackBar_Titre_Couleur_Fond_Capteur.Name = "TrackBar_Titre_Couleur_Fond_Capteur"
        Me.TrackBar_Titre_Couleur_Fond_Capteur.Value = 128
        '
        'Btn_Titre_Police_Capteur
        '
        Me.Btn_Titre_Police_Capteur.Image = My.Resources.Resources.police
        resources.ApplyResources(Me.Btn_Titre_Police_Capteur, "Btn_Titre_Police_Capteur")
        Me.Btn_Titre_Police_Capteur.Name = "Btn_Titre_Police_Capteur"
        Me.Btn_Titre_Police_Capteur.UseVisualStyleBackColor = True
        '
        'ComboBox_Titre_Position_Capteur
        '
        Me.ComboBox_Titre_Position_Capteur.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Titre_Position_Capteur.FormattingEnabled = True
        Me.ComboBox_Titre_Position_Capteur.Items.AddRange(New Object() {resources.GetString("ComboBox_Titre_Position_Capteur.Items"), resources.GetString("ComboBox_Titre_Position_Capteur.Items1"), resources.GetString("ComboBox_Titre_Position_Capteur.Items2"), resources.GetString("ComboBox_Titre_Position_Capteur.Items3"), resources.GetString("ComboBox_Titre_Position_Capteur.Items4")})
        resources.ApplyResources(Me.ComboBox_Titre_Position_Capteur, "ComboBox_Titre_Position_Capteur")
        Me.ComboBox_Titre_Position_Capteur.Name = "ComboBox_Titre_Position_Capteur"
        '
        'PictureBox_Titre_Couleur_Fond_Capteur
        '
        resources.ApplyResources(Me.PictureBox_Titre_Couleur_Fond_Capteur, "PictureBox_Titre_Couleur_Fond_Capteur")
        Me.PictureBox_Titre_Couleur_Fond_Capteur.Name = "PictureBox_Titre_Couleur_Fond_Capteur"
        Me.PictureBox_Titre_Couleur_Fond_Capteur.TabStop = False
        '
        'Btn_Titre_Couleur_Fond_Capteur
        '
        resources.ApplyResources(Me.Btn_Titre_Couleur_Fond_Capteur, "Btn_Titre_Couleur_Fond_Capteur")
        Me.Btn_Titre_Couleur_Fond_Capteur.Name = "Btn_Titre_Couleur_Fond_Capteur"
        Me.Btn_Titre_Couleur_Fond_Capteur.UseVisualStyleBackColor = True
        '
        'TrackBar_Titre_Couleur_Capteur
        '
        resources.ApplyResources(Me.TrackBar_Titre_Couleur_Capteur, "TrackBar_Titre_Couleur_Capteur")
        Me.TrackBar_Titre_Couleur_Capteur.Maximum = 255
        Me.TrackBar_Titre_Couleur_Capteur.Name = "TrackBar_Titre_Couleur_Capteur"
        Me.TrackBar_Titre_Couleur_Capteur.Value = 128
        '
        'Btn_Supprimer_Objet
        '
        Me.Btn_Supprimer_Objet.Image = My.Resources.Resources.delete
        resources.ApplyResources(Me.Btn_Supprimer_Objet, "Btn_Supprimer_Objet")
        Me.Btn_Supprimer_Objet.Name = "Btn_Supprimer_Objet"
        Me.Btn_Supprimer_Objet.UseVisualStyleBackColor = True
        '
        'Btn_Enregistrer
        '
        resources.ApplyResources(Me.Btn_Enregistrer, "Btn_Enregistrer")
        Me.Btn_Enregistrer.Image = My.Resources.Resources.enregistrer
        Me.Btn_Enregistrer.Name = "Btn_Enregistrer"
        Me.Btn_Enregistrer.UseVisualStyleBackColor = True
        '
        'Label_Sous_Titre_Selection
        '
        resources.ApplyResources(Me.Label_Sous_Titre_Selection, "Label_Sous_Titre_Selection")
        Me.Label_Sous_Titre_Selection.Name = "Label_Sous_Titre_Selection"
        '
        'Btn_Fermer_Fenetre
        '
        resources.ApplyResources(Me.Btn_Fermer_Fenetre, "Btn_Fermer_Fenetre")
        Me.Btn_Fermer_Fenetre.Image = My.Resources.Resources.croix
        Me.Btn_Fermer_Fenetre.Name = "Btn_Fermer_Fenetre"
        Me.Btn_Fermer_Fenetre.UseVisualStyleBackColor = True
        '
        'Label_Config_Couleur_Bord_Alpha_Ecran
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Bord_Alpha_Ecran, "Label_Config_Couleur_Bord_Alpha_Ecran")
        Me.Label_Config_Couleur_Bord_Alpha_Ecran.Name = "Label_Config_Couleur_Bord_Alpha_Ecran"
        '
        'Label_Config_Couleur_Fond_Alpha_Ecran
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Fond_Alpha_Ecran, "Label_Config_Couleur_Fond_Alpha_Ecran")
        Me.Label_Config_Couleur_Fond_Alpha_Ecran.Name = "Label_Config_Couleur_Fond_Alpha_Ecran"
        '
        'Label_Titre2_Ecran
        '
        resources.ApplyResources(Me.Label_Titre2_Ecran, "Label_Titre2_Ecran")
        Me.Label_Titre2_Ecran.Name = "Label_Titre2_Ecran"
        '
        'PictureBox_Config_Image_Ecran
        '
        resources.ApplyResources(Me.PictureBox_Config_Image_Ecran, "PictureBox_Config_Image_Ecran")
        Me.PictureBox_Config_Image_Ecran.Name = "PictureBox_Config_Image_Ecran"
        Me.PictureBox_Config_Image_Ecran.TabStop = False
        '
        'Btn_Config_Couleur_Fond_Ecran
        '
        resources.ApplyResources(Me.Btn_Config_Couleur_Fond_Ecran, "Btn_Config_Couleur_Fond_Ecran")
        Me.Btn_Config_Couleur_Fond_Ecran.Name = "Btn_Config_Couleur_Fond_Ecran"
        Me.Btn_Config_Couleur_Fond_Ecran.UseVisualStyleBackColor = True
        '
        'Label_Config_Couleur_Fond_Ecran
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Fond_Ecran, "Label_Config_Couleur_Fond_Ecran")
        Me.Label_Config_Couleur_Fond_Ecran.Name = "Label_Config_Couleur_Fond_Ecran"
        '
        'Label_Config_Image_Ecran
        '
        resources.ApplyResources(Me.Label_Config_Image_Ecran, "Label_Config_Image_Ecran")
        Me.Label_Config_Image_Ecran.Name = "Label_Config_Image_Ecran"
        '
        'Btn_Config_Image_Ecran
        '
        Me.Btn_Config_Image_Ecran.Image = My.Resources.Resources.image_import
        resources.ApplyResources(Me.Btn_Config_Image_Ecran, "Btn_Config_Image_Ecran")
        Me.Btn_Config_Image_Ecran.Name = "Btn_Config_Image_Ecran"
        Me.Btn_Config_Image_Ecran.UseVisualStyleBackColor = True
        '
        'PictureBox_Config_Couleur_Fond_Ecran
        '
        resources.ApplyResources(Me.PictureBox_Config_Couleur_Fond_Ecran, "PictureBox_Config_Couleur_Fond_Ecran")
        Me.PictureBox_Config_Couleur_Fond_Ecran.Name = "PictureBox_Config_Couleur_Fond_Ecran"
        Me.PictureBox_Config_Couleur_Fond_Ecran.TabStop = False
        '
        'Btn_Config_Image_Supprimer_Ecran
        '
        resources.ApplyResources(Me.Btn_Config_Image_Supprimer_Ecran, "Btn_Config_Image_Supprimer_Ecran")
        Me.Btn_Config_Image_Supprimer_Ecran.Name = "Btn_Config_Image_Supprimer_Ecran"
        Me.Btn_Config_Image_Supprimer_Ecran.UseVisualStyleBackColor = True
        '
        'Btn_Config_Couleur_Bord_Ecran
        '
        resources.ApplyResources(Me.Btn_Config_Couleur_Bord_Ecran, "Btn_Config_Couleur_Bord_Ecran")
        Me.Btn_Config_Couleur_Bord_Ecran.Name = "Btn_Config_Couleur_Bord_Ecran"
        Me.Btn_Config_Couleur_Bord_Ecran.UseVisualStyleBackColor = True
        '
        'Label_Config_Couleur_Bord_Ecran
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Bord_Ecran, "Label_Config_Couleur_Bord_Ecran")
        Me.Label_Config_Couleur_Bord_Ecran.Name = "Label_Config_Couleur_Bord_Ecran"
        '
        'PictureBox_Config_Couleur_Bord_Ecran
        '
        resources.ApplyResources(Me.PictureBox_Config_Couleur_Bord_Ecran, "PictureBox_Config_Couleur_Bord_Ecran")
        Me.PictureBox_Config_Couleur_Bord_Ecran.Name = "PictureBox_Config_Couleur_Bord_Ecran"
        Me.PictureBox_Config_Couleur_Bord_Ecran.TabStop = False
        '
        'TrackBar_Config_Couleur_Bord_Ecran
        '
        resources.ApplyResources(Me.TrackBar_Config_Couleur_Bord_Ecran, "TrackBar_Config_Couleur_Bord_Ecran")
        Me.TrackBar_Config_Couleur_Bord_Ecran.Maximum = 255
        Me.TrackBar_Config_Couleur_Bord_Ecran.Name = "TrackBar_Config_Couleur_Bord_Ecran"
        Me.TrackBar_Config_Couleur_Bord_Ecran.Value = 128
        '
        'TrackBar_Config_Couleur_Fond_Ecran
        '
        resources.ApplyResources(Me.TrackBar_Config_Couleur_Fond_Ecran, "TrackBar_Config_Couleur_Fond_Ecran")
        Me.TrackBar_Config_Couleur_Fond_Ecran.Maximum = 255
        Me.TrackBar_Config_Couleur_Fond_Ecran.Name = "TrackBar_Config_Couleur_Fond_Ecran"
        Me.TrackBar_Config_Couleur_Fond_Ecran.Value = 128
        '
        'Label_Titre_Nom_Ecran
        '
        resources.ApplyResources(Me.Label_Titre_Nom_Ecran, "Label_Titre_Nom_Ecran")
        Me.Label_Titre_Nom_Ecran.Name = "Label_Titre_Nom_Ecran"
        '
        'TextBox_Titre_Nom_Ecran
        '
        resources.ApplyResources(Me.TextBox_Titre_Nom_Ecran, "TextBox_Titre_Nom_Ecran")
        Me.TextBox_Titre_Nom_Ecran.Name = "TextBox_Titre_Nom_Ecran"
        '
        'Label_Titre1_Ecran
        '
        resources.ApplyResources(Me.Label_Titre1_Ecran, "Label_Titre1_Ecran")
        Me.Label_Titre1_Ecran.Name = "Label_Titre1_Ecran"
        '
        'Label_Config_Couleur_Bord_Alpha_Poste
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Bord_Alpha_Poste, "Label_Config_Couleur_Bord_Alpha_Poste")
        Me.Label_Config_Couleur_Bord_Alpha_Poste.Name = "Label_Config_Couleur_Bord_Alpha_Poste"
        '
        'Label_Config_Couleur_Fond_Alpha_Poste
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Fond_Alpha_Poste, "Label_Config_Couleur_Fond_Alpha_Poste")
        Me.Label_Config_Couleur_Fond_Alpha_Poste.Name = "Label_Config_Couleur_Fond_Alpha_Poste"
        '
        'Label_Titre_Couleur_Alpha_Poste
        '
        resources.ApplyResources(Me.Label_Titre_Couleur_Alpha_Poste, "Label_Titre_Couleur_Alpha_Poste")
        Me.Label_Titre_Couleur_Alpha_Poste.Name = "Label_Titre_Couleur_Alpha_Poste"
        '
        'Label_Titre3_Poste
        '
        resources.ApplyResources(Me.Label_Titre3_Poste, "Label_Titre3_Poste")
        Me.Label_Titre3_Poste.Name = "Label_Titre3_Poste"
        '
        'Label_Config_Sur_Plan_Apparition_Ecran_Poste
        '
        resources.ApplyResources(Me.Label_Config_Sur_Plan_Apparition_Ecran_Poste, "Label_Config_Sur_Plan_Apparition_Ecran_Poste")
        Me.Label_Config_Sur_Plan_Apparition_Ecran_Poste.Name = "Label_Config_Sur_Plan_Apparition_Ecran_Poste"
        '
        'ComboBox_Config_Sur_Plan_Apparition_Ecran_Poste
        '
        Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Poste.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Poste.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Poste, "ComboBox_Config_Sur_Plan_Apparition_Ecran_Poste")
        Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Poste.Name = "ComboBox_Config_Sur_Plan_Apparition_Ecran_Poste"
        '
        'Label_Titre2_Poste
        '
        resources.ApplyResources(Me.Label_Titre2_Poste, "Label_Titre2_Poste")
        Me.Label_Titre2_Poste.Name = "Label_Titre2_Poste"
        '
        'Btn_Config_Couleur_Fond_Poste
        '
        resources.ApplyResources(Me.Btn_Config_Couleur_Fond_Poste, "Btn_Config_Couleur_Fond_Poste")
        Me.Btn_Config_Couleur_Fond_Poste.Name = "Btn_Config_Couleur_Fond_Poste"
        Me.Btn_Config_Couleur_Fond_Poste.UseVisualStyleBackColor = True
        '
        'Label_Config_Couleur_Fond_Poste
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Fond_Poste, "Label_Config_Couleur_Fond_Poste")
        Me.Label_Config_Couleur_Fond_Poste.Name = "Label_Config_Couleur_Fond_Poste"
        '
        'PictureBox_Config_Couleur_Fond_Poste
        '
        resources.ApplyResources(Me.PictureBox_Config_Couleur_Fond_Poste, "PictureBox_Config_Couleur_Fond_Poste")
        Me.PictureBox_Config_Couleur_Fond_Poste.Name = "PictureBox_Config_Couleur_Fond_Poste"
        Me.PictureBox_Config_Couleur_Fond_Poste.TabStop = False
        '
        'Btn_Config_Couleur_Bord_Poste
        '
        resources.ApplyResources(Me.Btn_Config_Couleur_Bord_Poste, "Btn_Config_Couleur_Bord_Poste")
        Me.Btn_Config_Couleur_Bord_Poste.Name = "Btn_Config_Couleur_Bord_Poste"
        Me.Btn_Config_Couleur_Bord_Poste.UseVisualStyleBackColor = True
        '
        'Label_Config_Couleur_Bord_Poste
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Bord_Poste, "Label_Config_Couleur_Bord_Poste")
        Me.Label_Config_Couleur_Bord_Poste.Name = "Label_Config_Couleur_Bord_Poste"
        '
        'PictureBox_Config_Couleur_Bord_Poste
        '
        resources.ApplyResources(Me.PictureBox_Config_Couleur_Bord_Poste, "PictureBox_Config_Couleur_Bord_Poste")
        Me.PictureBox_Config_Couleur_Bord_Poste.Name = "PictureBox_Config_Couleur_Bord_Poste"
        Me.PictureBox_Config_Couleur_Bord_Poste.TabStop = False
        '
        'TrackBar_Config_Couleur_Bord_Poste
        '
        resources.ApplyResources(Me.TrackBar_Config_Couleur_Bord_Poste, "TrackBar_Config_Couleur_Bord_Poste")
        Me.TrackBar_Config_Couleur_Bord_Poste.Maximum = 255
        Me.TrackBar_Config_Couleur_Bord_Poste.Name = "TrackBar_Config_Couleur_Bord_Poste"
        Me.TrackBar_Config_Couleur_Bord_Poste.Value = 128
        '
        'TrackBar_Config_Couleur_Fond_Poste
        '
        resources.ApplyResources(Me.TrackBar_Config_Couleur_Fond_Poste, "TrackBar_Config_Couleur_Fond_Poste")
        Me.TrackBar_Config_Couleur_Fond_Poste.Maximum = 255
        Me.TrackBar_Config_Couleur_Fond_Poste.Name = "TrackBar_Config_Couleur_Fond_Poste"
        Me.TrackBar_Config_Couleur_Fond_Poste.Value = 128
        '
        'Btn_Titre_Couleur_Poste
        '
        resources.ApplyResources(Me.Btn_Titre_Couleur_Poste, "Btn_Titre_Couleur_Poste")
        Me.Btn_Titre_Couleur_Poste.Name = "Btn_Titre_Couleur_Poste"
        Me.Btn_Titre_Couleur_Poste.UseVisualStyleBackColor = True
        '
        'Label_Titre_Couleur_Poste
        '
        resources.ApplyResources(Me.Label_Titre_Couleur_Poste, "Label_Titre_Couleur_Poste")
        Me.Label_Titre_Couleur_Poste.Name = "Label_Titre_Couleur_Poste"
        '
        'PictureBox_Titre_Couleur_Poste
        '
        resources.ApplyResources(Me.PictureBox_Titre_Couleur_Poste, "PictureBox_Titre_Couleur_Poste")
        Me.PictureBox_Titre_Couleur_Poste.Name = "PictureBox_Titre_Couleur_Poste"
        Me.PictureBox_Titre_Couleur_Poste.TabStop = False
        '
        'TrackBar_Titre_Couleur_Poste
        '
        resources.ApplyResources(Me.TrackBar_Titre_Couleur_Poste, "TrackBar_Titre_Couleur_Poste")
        Me.TrackBar_Titre_Couleur_Poste.Maximum = 255
        Me.TrackBar_Titre_Couleur_Poste.Name = "TrackBar_Titre_Couleur_Poste"
        Me.TrackBar_Titre_Couleur_Poste.Value = 128
        '
        'Label_Titre_Nom_Poste
        '
        resources.ApplyResources(Me.Label_Titre_Nom_Poste, "Label_Titre_Nom_Poste")
        Me.Label_Titre_Nom_Poste.Name = "Label_Titre_Nom_Poste"
        '
        'Label_Titre_Police_Poste
        '
        resources.ApplyResources(Me.Label_Titre_Police_Poste, "Label_Titre_Police_Poste")
        Me.Label_Titre_Police_Poste.Name = "Label_Titre_Police_Poste"
        '
        'TextBox_Titre_Nom_Poste
        '
        resources.ApplyResources(Me.TextBox_Titre_Nom_Poste, "TextBox_Titre_Nom_Poste")
        Me.TextBox_Titre_Nom_Poste.Name = "TextBox_Titre_Nom_Poste"
        '
        'Label_Titre1_Poste
        '
        resources.ApplyResources(Me.Label_Titre1_Poste, "Label_Titre1_Poste")
        Me.Label_Titre1_Poste.Name = "Label_Titre1_Poste"
        '
        'Btn_Titre_Police_Poste
        '
        Me.Btn_Titre_Police_Poste.Image = My.Resources.Resources.police
        resources.ApplyResources(Me.Btn_Titre_Police_Poste, "Btn_Titre_Police_Poste")
        Me.Btn_Titre_Police_Poste.Name = "Btn_Titre_Police_Poste"
        Me.Btn_Titre_Police_Poste.UseVisualStyleBackColor = True
        '
        'Label_Titre_Couleur_Fond_Alpha_LienEcran
        '
        resources.ApplyResources(Me.Label_Titre_Couleur_Fond_Alpha_LienEcran, "Label_Titre_Couleur_Fond_Alpha_LienEcran")
        Me.Label_Titre_Couleur_Fond_Alpha_LienEcran.Name = "Label_Titre_Couleur_Fond_Alpha_LienEcran"
        '
        'Label_Config_Couleur_Bord_Alpha_LienEcran
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Bord_Alpha_LienEcran, "Label_Config_Couleur_Bord_Alpha_LienEcran")
        Me.Label_Config_Couleur_Bord_Alpha_LienEcran.Name = "Label_Config_Couleur_Bord_Alpha_LienEcran"
        '
        'Label_Config_Couleur_Fond_Alpha_LienEcran
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Fond_Alpha_LienEcran, "Label_Config_Couleur_Fond_Alpha_LienEcran")
        Me.Label_Config_Couleur_Fond_Alpha_LienEcran.Name = "Label_Config_Couleur_Fond_Alpha_LienEcran"
        '
        'Label_Titre_Couleur_Bord_Alpha_LienEcran
        '
        resources.ApplyResources(Me.Label_Titre_Couleur_Bord_Alpha_LienEcran, "Label_Titre_Couleur_Bord_Alpha_LienEcran")
        Me.Label_Titre_Couleur_Bord_Alpha_LienEcran.Name = "Label_Titre_Couleur_Bord_Alpha_LienEcran"
        '
        'Label_Titre_Couleur_Alpha_LienEcran
        '
        resources.ApplyResources(Me.Label_Titre_Couleur_Alpha_LienEcran, "Label_Titre_Couleur_Alpha_LienEcran")
        Me.Label_Titre_Couleur_Alpha_LienEcran.Name = "Label_Titre_Couleur_Alpha_LienEcran"
        '
        'Btn_Apercu_zoom
        '
        resources.ApplyResources(Me.Btn_Apercu_zoom, "Btn_Apercu_zoom")
        Me.Btn_Apercu_zoom.Name = "Btn_Apercu_zoom"
        Me.Btn_Apercu_zoom.UseVisualStyleBackColor = True
        '
        'Btn_save_Zoom_En_cours
        '
        resources.ApplyResources(Me.Btn_save_Zoom_En_cours, "Btn_save_Zoom_En_cours")
        Me.Btn_save_Zoom_En_cours.Name = "Btn_save_Zoom_En_cours"
        Me.Btn_save_Zoom_En_cours.UseVisualStyleBackColor = True
        '
        'Label_Lien_Vers_Autre_Ecran
        '
        resources.ApplyResources(Me.Label_Lien_Vers_Autre_Ecran, "Label_Lien_Vers_Autre_Ecran")
        Me.Label_Lien_Vers_Autre_Ecran.Name = "Label_Lien_Vers_Autre_Ecran"
        '
        'CheckBox_Possede_Zoom
        '
        resources.ApplyResources(Me.CheckBox_Possede_Zoom, "CheckBox_Possede_Zoom")
        Me.CheckBox_Possede_Zoom.Name = "CheckBox_Possede_Zoom"
        Me.CheckBox_Possede_Zoom.UseVisualStyleBackColor = True
        '
        'ComboBox_Lien_Vers_Autre_Ecran
        '
        Me.ComboBox_Lien_Vers_Autre_Ecran.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Lien_Vers_Autre_Ecran.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox_Lien_Vers_Autre_Ecran, "ComboBox_Lien_Vers_Autre_Ecran")
        Me.ComboBox_Lien_Vers_Autre_Ecran.Name = "ComboBox_Lien_Vers_Autre_Ecran"
        '
        'Label_Titre3_LienEcran
        '
        resources.ApplyResources(Me.Label_Titre3_LienEcran, "Label_Titre3_LienEcran")
        Me.Label_Titre3_LienEcran.Name = "Label_Titre3_LienEcran"
        '
        'Label_Config_Sur_Plan_Apparition_Ecran_LienEcran
        '
        resources.ApplyResources(Me.Label_Config_Sur_Plan_Apparition_Ecran_LienEcran, "Label_Config_Sur_Plan_Apparition_Ecran_LienEcran")
        Me.Label_Config_Sur_Plan_Apparition_Ecran_LienEcran.Name = "Label_Config_Sur_Plan_Apparition_Ecran_LienEcran"
        '
        'Label_Titre2_LienEcran
        '
        resources.ApplyResources(Me.Label_Titre2_LienEcran, "Label_Titre2_LienEcran")
        Me.Label_Titre2_LienEcran.Name = "Label_Titre2_LienEcran"
        '
        'ComboBox_Config_Sur_Plan_Apparition_Ecran_LienEcran
        '
        Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_LienEcran.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_LienEcran.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_LienEcran, "ComboBox_Config_Sur_Plan_Apparition_Ecran_LienEcran")
        Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_LienEcran.Name = "ComboBox_Config_Sur_Plan_Apparition_Ecran_LienEcran"
        '
        'PictureBox_Config_Image_LienEcran
        '
        resources.ApplyResources(Me.PictureBox_Config_Image_LienEcran, "PictureBox_Config_Image_LienEcran")
        Me.PictureBox_Config_Image_LienEcran.Name = "PictureBox_Config_Image_LienEcran"
        Me.PictureBox_Config_Image_LienEcran.TabStop = False
        '
        'Btn_Titre_Couleur_LienEcran
        '
        resources.ApplyResources(Me.Btn_Titre_Couleur_LienEcran, "Btn_Titre_Couleur_LienEcran")
        Me.Btn_Titre_Couleur_LienEcran.Name = "Btn_Titre_Couleur_LienEcran"
        Me.Btn_Titre_Couleur_LienEcran.UseVisualStyleBackColor = True
        '
        'Btn_Config_Couleur_Fond_LienEcran
        '
        resources.ApplyResources(Me.Btn_Config_Couleur_Fond_LienEcran, "Btn_Config_Couleur_Fond_LienEcran")
        Me.Btn_Config_Couleur_Fond_LienEcran.Name = "Btn_Config_Couleur_Fond_LienEcran"
        Me.Btn_Config_Couleur_Fond_LienEcran.UseVisualStyleBackColor = True
        '
        'Label_Config_Couleur_Fond_LienEcran
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Fond_LienEcran, "Label_Config_Couleur_Fond_LienEcran")
        Me.Label_Config_Couleur_Fond_LienEcran.Name = "Label_Config_Couleur_Fond_LienEcran"
        '
        'Label_Titre_Nom_LienEcran
        '
        resources.ApplyResources(Me.Label_Titre_Nom_LienEcran, "Label_Titre_Nom_LienEcran")
        Me.Label_Titre_Nom_LienEcran.Name = "Label_Titre_Nom_LienEcran"
        '
        'Label_Config_Image_LienEcran
        '
        resources.ApplyResources(Me.Label_Config_Image_LienEcran, "Label_Config_Image_LienEcran")
        Me.Label_Config_Image_LienEcran.Name = "Label_Config_Image_LienEcran"
        '
        'Btn_Titre_Couleur_Bord_LienEcran
        '
        resources.ApplyResources(Me.Btn_Titre_Couleur_Bord_LienEcran, "Btn_Titre_Couleur_Bord_LienEcran")
        Me.Btn_Titre_Couleur_Bord_LienEcran.Name = "Btn_Titre_Couleur_Bord_LienEcran"
        Me.Btn_Titre_Couleur_Bord_LienEcran.UseVisualStyleBackColor = True
        '
        'Btn_Config_Image_LienEcran
        '
        Me.Btn_Config_Image_LienEcran.Image = My.Resources.Resources.image_import
        resources.ApplyResources(Me.Btn_Config_Image_LienEcran, "Btn_Config_Image_LienEcran")
        Me.Btn_Config_Image_LienEcran.Name = "Btn_Config_Image_LienEcran"
        Me.Btn_Config_Image_LienEcran.UseVisualStyleBackColor = True
        '
        'PictureBox_Config_Couleur_Fond_LienEcran
        '
        resources.ApplyResources(Me.PictureBox_Config_Couleur_Fond_LienEcran, "PictureBox_Config_Couleur_Fond_LienEcran")
        Me.PictureBox_Config_Couleur_Fond_LienEcran.Name = "PictureBox_Config_Couleur_Fond_LienEcran"
        Me.PictureBox_Config_Couleur_Fond_LienEcran.TabStop = False
        '
        'Label_Titre_Position_LienEcran
        '
        resources.ApplyResources(Me.Label_Titre_Position_LienEcran, "Label_Titre_Position_LienEcran")
        Me.Label_Titre_Position_LienEcran.Name = "Label_Titre_Position_LienEcran"
        '
        'Label_Titre_Couleur_Fond_LienEcran
        '
        resources.ApplyResources(Me.Label_Titre_Couleur_Fond_LienEcran, "Label_Titre_Couleur_Fond_LienEcran")
        Me.Label_Titre_Couleur_Fond_LienEcran.Name = "Label_Titre_Couleur_Fond_LienEcran"
        '
        'Btn_Config_Image_Supprimer_LienEcran
        '
        Me.Btn_Config_Image_Supprimer_LienEcran.Image = My.Resources.Resources.delete
        resources.ApplyResources(Me.Btn_Config_Image_Supprimer_LienEcran, "Btn_Config_Image_Supprimer_LienEcran")
        Me.Btn_Config_Image_Supprimer_LienEcran.Name = "Btn_Config_Image_Supprimer_LienEcran"
        Me.Btn_Config_Image_Supprimer_LienEcran.UseVisualStyleBackColor = True
        '
        'Label_Config_Taille_LienEcran
        '
        resources.ApplyResources(Me.Label_Config_Taille_LienEcran, "Label_Config_Taille_LienEcran")
        Me.Label_Config_Taille_LienEcran.Name = "Label_Config_Taille_LienEcran"
        '
        'Label_Titre_Couleur_Bord_LienEcran
        '
        resources.ApplyResources(Me.Label_Titre_Couleur_Bord_LienEcran, "Label_Titre_Couleur_Bord_LienEcran")
        Me.Label_Titre_Couleur_Bord_LienEcran.Name = "Label_Titre_Couleur_Bord_LienEcran"
        '
        'Label_Titre_Couleur_LienEcran
        '
        resources.ApplyResources(Me.Label_Titre_Couleur_LienEcran, "Label_Titre_Couleur_LienEcran")
        Me.Label_Titre_Couleur_LienEcran.Name = "Label_Titre_Couleur_LienEcran"
        '
        'Btn_Config_Couleur_Bord_LienEcran
        '
        resources.ApplyResources(Me.Btn_Config_Couleur_Bord_LienEcran, "Btn_Config_Couleur_Bord_LienEcran")
        Me.Btn_Config_Couleur_Bord_LienEcran.Name = "Btn_Config_Couleur_Bord_LienEcran"
        Me.Btn_Config_Couleur_Bord_LienEcran.UseVisualStyleBackColor = True
        '
        'Label_Titre_Police_LienEcran
        '
        resources.ApplyResources(Me.Label_Titre_Police_LienEcran, "Label_Titre_Police_LienEcran")
        Me.Label_Titre_Police_LienEcran.Name = "Label_Titre_Police_LienEcran"
        '
        'Label_Config_Couleur_Bord_LienEcran
        '
        resources.ApplyResources(Me.Label_Config_Couleur_Bord_LienEcran, "Label_Config_Couleur_Bord_LienEcran")
        Me.Label_Config_Couleur_Bord_LienEcran.Name = "Label_Config_Couleur_Bord_LienEcran"
        '
        'TextBox_Titre_Nom_LienEcran
        '
        resources.ApplyResources(Me.TextBox_Titre_Nom_LienEcran, "TextBox_Titre_Nom_LienEcran")
        Me.TextBox_Titre_Nom_LienEcran.Name = "TextBox_Titre_Nom_LienEcran"
        '
        'PictureBox_Config_Couleur_Bord_LienEcran
        '
        resources.ApplyResources(Me.PictureBox_Config_Couleur_Bord_LienEcran, "PictureBox_Config_Couleur_Bord_LienEcran")
        Me.PictureBox_Config_Couleur_Bord_LienEcran.Name = "PictureBox_Config_Couleur_Bord_LienEcran"
        Me.PictureBox_Config_Couleur_Bord_LienEcran.TabStop = False
        '
        'PictureBox_Titre_Couleur_Bord_LienEcran
        '
        resources.ApplyResources(Me.PictureBox_Titre_Couleur_Bord_LienEcran, "PictureBox_Titre_Couleur_Bord_LienEcran")
        Me.PictureBox_Titre_Couleur_Bord_LienEcran.Name = "PictureBox_Titre_Couleur_Bord_LienEcran"
        Me.PictureBox_Titre_Couleur_Bord_LienEcran.TabStop = False
        '
        'Label_Config_Taille_Pourcent_LienEcran
        '
        resources.ApplyResources(Me.Label_Config_Taille_Pourcent_LienEcran, "Label_Config_Taille_Pourcent_LienEcran")
        Me.Label_Config_Taille_Pourcent_LienEcran.Name = "Label_Config_Taille_Pourcent_LienEcran"
        '
        'PictureBox_Titre_Couleur_LienEcran
        '
        resources.ApplyResources(Me.PictureBox_Titre_Couleur_LienEcran, "PictureBox_Titre_Couleur_LienEcran")
        Me.PictureBox_Titre_Couleur_LienEcran.Name = "PictureBox_Titre_Couleur_LienEcran"
        Me.PictureBox_Titre_Couleur_LienEcran.TabStop = False
        '
        'TrackBar_Config_Couleur_Bord_LienEcran
        '
        resources.ApplyResources(Me.TrackBar_Config_Couleur_Bord_LienEcran, "TrackBar_Config_Couleur_Bord_LienEcran")
        Me.TrackBar_Config_Couleur_Bord_LienEcran.Maximum = 255
        Me.TrackBar_Config_Couleur_Bord_LienEcran.Name = "TrackBar_Config_Couleur_Bord_LienEcran"
        Me.TrackBar_Config_Couleur_Bord_LienEcran.Value = 128
        '
        'TrackBar_Titre_Couleur_Bord_LienEcran
        '
        resources.ApplyResources(Me.TrackBar_Titre_Couleur_Bord_LienEcran, "TrackBar_Titre_Couleur_Bord_LienEcran")
        Me.TrackBar_Titre_Couleur_Bord_LienEcran.Maximum = 255
        Me.TrackBar_Titre_Couleur_Bord_LienEcran.Name = "TrackBar_Titre_Couleur_Bord_LienEcran"
        Me.TrackBar_Titre_Couleur_Bord_LienEcran.Value = 128
        '
        'TrackBar_Config_Couleur_Fond_LienEcran
        '
        resources.ApplyResources(Me.TrackBar_Config_Couleur_Fond_LienEcran, "TrackBar_Config_Couleur_Fond_LienEcran")
        Me.TrackBar_Config_Couleur_Fond_LienEcran.Maximum = 255
        Me.TrackBar_Config_Couleur_Fond_LienEcran.Name = "TrackBar_Config_Couleur_Fond_LienEcran"
        Me.TrackBar_Config_Couleur_Fond_LienEcran.Value = 128
        '
        'Label_Titre1_LienEcran
        '
        resources.ApplyResources(Me.Label_Titre1_LienEcran, "Label_Titre1_LienEcran")
        Me.Label_Titre1_LienEcran.Name = "Label_Titre1_LienEcran"
        '
        'TrackBar_Config_Taille_LienEcran
        '
        resources.ApplyResources(Me.TrackBar_Config_Taille_LienEcran, "TrackBar_Config_Taille_LienEcran")
        Me.TrackBar_Config_Taille_LienEcran.Maximum = 100
        Me.TrackBar_Config_Taille_LienEcran.Minimum = 1
        Me.TrackBar_Config_Taille_LienEcran.Name = "TrackBar_Config_Taille_LienEcran"
        Me.TrackBar_Config_Taille_LienEcran.Value = 50
        '
        'TrackBar_Titre_Couleur_Fond_LienEcran
        '
        resources.ApplyResources(Me.TrackBar_Titre_Couleur_Fond_LienEcran, "TrackBar_Titre_Couleur_Fond_LienEcran")
        Me.TrackBar_Titre_Couleur_Fond_LienEcran.Maximum = 255
        Me.TrackBar_Titre_Couleur_Fond_LienEcran.Name = "TrackBar_Titre_Couleur_Fond_LienEcran"
        Me.TrackBar_Titre_Couleur_Fond_LienEcran.Value = 128
        '
        'Btn_Titre_Police_LienEcran
        '
        Me.Btn_Titre_Police_LienEcran.Image = My.Resources.Resources.police
        resources.ApplyResources(Me.Btn_Titre_Police_LienEcran, "Btn_Titre_Police_LienEcran")
        Me.Btn_Titre_Police_LienEcran.Name = "Btn_Titre_Police_LienEcran"
        Me.Btn_Titre_Police_LienEcran.UseVisualStyleBackColor = True
        '
        'ComboBox_Titre_Position_LienEcran
        '
        Me.ComboBox_Titre_Position_LienEcran.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Titre_Position_LienEcran.FormattingEnabled = True
        Me.ComboBox_Titre_Position_LienEcran.Items.AddRange(New Object() {resources.GetString("ComboBox_Titre_Position_LienEcran.Items"), resources.GetString("ComboBox_Titre_Position_LienEcran.Items1"), resources.GetString("ComboBox_Titre_Position_LienEcran.Items2"), resources.GetString("ComboBox_Titre_Position_LienEcran.Items3"), resources.GetString("ComboBox_Titre_Position_LienEcran.Items4")})
        resources.ApplyResources(Me.ComboBox_Titre_Position_LienEcran, "ComboBox_Titre_Position_LienEcran")
        Me.ComboBox_Titre_Position_LienEcran.Name = "ComboBox_Titre_Position_LienEcran"
        '
        'PictureBox_Titre_Couleur_Fond_LienEcran
        '
        resources.ApplyResources(Me.PictureBox_Titre_Couleur_Fond_LienEcran, "PictureBox_Titre_Couleur_Fond_LienEcran")
        Me.PictureBox_Titre_Couleur_Fond_LienEcran.Name = "PictureBox_Titre_Couleur_Fond_LienEcran"
        Me.PictureBox_Titre_Couleur_Fond_LienEcran.TabStop = False
        '
        'Btn_Titre_Couleur_Fond_LienEcran
        '
        resources.ApplyResources(Me.Btn_Titre_Couleur_Fond_LienEcran, "Btn_Titre_Couleur_Fond_LienEcran")
        Me.Btn_Titre_Couleur_Fond_LienEcran.Name = "Btn_Titre_Couleur_Fond_LienEcran"
        Me.Btn_Titre_Couleur_Fond_LienEcran.UseVisualStyleBackColor = True
        '
        'TrackBar_Titre_Couleur_LienEcran
        '
        resources.ApplyResources(Me.TrackBar_Titre_Couleur_LienEcran, "TrackBar_Titre_Couleur_LienEcran")
        Me.TrackBar_Titre_Couleur_LienEcran.Maximum = 255
        Me.TrackBar_Titre_Couleur_LienEcran.Name = "TrackBar_Titre_Couleur_LienEcran"
        Me.TrackBar_Titre_Couleur_LienEcran.Value = 128
        '
        'Panel_Capteur
        '
        resources.ApplyResources(Me.Panel_Capteur, "Panel_Capteur")
        Me.Panel_Capteur.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_Capteur.Controls.Add(Me.Btn_Config_Image_logiciel_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.CB_Titre_AfficherTitre_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.label_Config_Couleur_Bord_Alpha_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Btn_Titre_Police_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.label_Config_Couleur_Fond_Alpha_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.TrackBar_Titre_Couleur_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.label_Titre_Couleur_Bord_Alpha_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Btn_Titre_Couleur_Fond_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Titre_Couleur_Fond_Alpha_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.PictureBox_Titre_Couleur_Fond_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Titre_Couleur_Alpha_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.ComboBox_Titre_Position_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Titre3_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.TrackBar_Titre_Couleur_Fond_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Config_Sur_Plan_Apparition_Ecran_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.TrackBar_Config_Taille_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Titre2_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Titre1_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.TrackBar_Config_Couleur_Fond_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.PictureBox_Config_Image_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.TrackBar_Titre_Couleur_Bord_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Btn_Titre_Couleur_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.TrackBar_Config_Couleur_Bord_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Btn_Config_Couleur_Fond_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.PictureBox_Titre_Couleur_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Config_Couleur_Fond_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Config_Taille_Pourcent_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Titre_Nom_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.PictureBox_Titre_Couleur_Bord_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Config_Image_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.PictureBox_Config_Couleur_Bord_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Btn_Titre_Couleur_Bord_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.TextBox_Titre_Nom_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Btn_Config_Image_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Config_Couleur_Bord_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.PictureBox_Config_Couleur_Fond_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Titre_Police_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Titre_Position_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Btn_Config_Couleur_Bord_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Titre_Couleur_Fond_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Titre_Couleur_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Btn_Config_Image_Supprimer_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Titre_Couleur_Bord_Capteur)
        Me.Panel_Capteur.Controls.Add(Me.Label_Config_Taille_Capteur)
        Me.Panel_Capteur.Name = "Panel_Capteur"
        '
        'Btn_Config_Image_logiciel_Capteur
        '
        Me.Btn_Config_Image_logiciel_Capteur.Image = My.Resources.Resources.image_selection
        resources.ApplyResources(Me.Btn_Config_Image_logiciel_Capteur, "Btn_Config_Image_logiciel_Capteur")
        Me.Btn_Config_Image_logiciel_Capteur.Name = "Btn_Config_Image_logiciel_Capteur"
        Me.Btn_Config_Image_logiciel_Capteur.UseVisualStyleBackColor = True
        '
        'CB_Titre_AfficherTitre_Capteur
        '
        resources.ApplyResources(Me.CB_Titre_AfficherTitre_Capteur, "CB_Titre_AfficherTitre_Capteur")
        Me.CB_Titre_AfficherTitre_Capteur.Name = "CB_Titre_AfficherTitre_Capteur"
        Me.CB_Titre_AfficherTitre_Capteur.UseVisualStyleBackColor = True
        '
        'Panel_Ecran
        '
        resources.ApplyResources(Me.Panel_Ecran, "Panel_Ecran")
        Me.Panel_Ecran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_Ecran.Controls.Add(Me.Label_Config_Couleur_Bord_Alpha_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.Btn_Config_Couleur_Bord_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.Label_Config_Couleur_Fond_Alpha_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.Label_Titre1_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.Label_Titre2_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.TextBox_Titre_Nom_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.PictureBox_Config_Image_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.Label_Titre_Nom_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.Btn_Config_Couleur_Fond_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.TrackBar_Config_Couleur_Fond_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.Label_Config_Couleur_Fond_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.TrackBar_Config_Couleur_Bord_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.Label_Config_Image_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.PictureBox_Config_Couleur_Bord_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.Btn_Config_Image_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.Label_Config_Couleur_Bord_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.PictureBox_Config_Couleur_Fond_Ecran)
        Me.Panel_Ecran.Controls.Add(Me.Btn_Config_Image_Supprimer_Ecran)
        Me.Panel_Ecran.Name = "Panel_Ecran"
        '
        'Panel_LienEcran
        '
        resources.ApplyResources(Me.Panel_LienEcran, "Panel_LienEcran")
        Me.Panel_LienEcran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_LienEcran.Controls.Add(Me.Btn_Config_Image_Software_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.CB_Titre_AfficherTitre_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Titre_Couleur_Fond_Alpha_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Btn_Apercu_zoom)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Config_Couleur_Bord_Alpha_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.TrackBar_Titre_Couleur_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Config_Couleur_Fond_Alpha_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Btn_Titre_Couleur_Fond_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Titre_Couleur_Bord_Alpha_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.PictureBox_Titre_Couleur_Fond_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Titre_Couleur_Alpha_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.ComboBox_Titre_Position_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Btn_Titre_Police_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Btn_save_Zoom_En_cours)
        Me.Panel_LienEcran.Controls.Add(Me.TrackBar_Titre_Couleur_Fond_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Lien_Vers_Autre_Ecran)
        Me.Panel_LienEcran.Controls.Add(Me.TrackBar_Config_Taille_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.CheckBox_Possede_Zoom)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Titre1_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.ComboBox_Lien_Vers_Autre_Ecran)
        Me.Panel_LienEcran.Controls.Add(Me.TrackBar_Config_Couleur_Fond_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Titre3_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.TrackBar_Titre_Couleur_Bord_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Config_Sur_Plan_Apparition_Ecran_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.TrackBar_Config_Couleur_Bord_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Titre2_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.PictureBox_Titre_Couleur_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Config_Taille_Pourcent_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.PictureBox_Config_Image_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.PictureBox_Titre_Couleur_Bord_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Btn_Titre_Couleur_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.PictureBox_Config_Couleur_Bord_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Btn_Config_Couleur_Fond_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.TextBox_Titre_Nom_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Config_Couleur_Fond_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Config_Couleur_Bord_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Titre_Nom_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Titre_Police_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Config_Image_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Btn_Config_Couleur_Bord_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Btn_Titre_Couleur_Bord_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Titre_Couleur_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Btn_Config_Image_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Titre_Couleur_Bord_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.PictureBox_Config_Couleur_Fond_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Config_Taille_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Titre_Position_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Btn_Config_Image_Supprimer_LienEcran)
        Me.Panel_LienEcran.Controls.Add(Me.Label_Titre_Couleur_Fond_LienEcran)
        Me.Panel_LienEcran.Name = "Panel_LienEcran"
        '
        'Btn_Config_Image_Software_LienEcran
        '
        Me.Btn_Config_Image_Software_LienEcran.Image = My.Resources.Resources.image_selection
        resources.ApplyResources(Me.Btn_Config_Image_Software_LienEcran, "Btn_Config_Image_Software_LienEcran")
        Me.Btn_Config_Image_Software_LienEcran.Name = "Btn_Config_Image_Software_LienEcran"
        Me.Btn_Config_Image_Software_LienEcran.UseVisualStyleBackColor = True
        '
        'CB_Titre_AfficherTitre_LienEcran
        '
        resources.ApplyResources(Me.CB_Titre_AfficherTitre_LienEcran, "CB_Titre_AfficherTitre_LienEcran")
        Me.CB_Titre_AfficherTitre_LienEcran.Name = "CB_Titre_AfficherTitre_LienEcran"
        Me.CB_Titre_AfficherTitre_LienEcran.UseVisualStyleBackColor = True
        '
        'Panel_Poste
        '
        resources.ApplyResources(Me.Panel_Poste, "Panel_Poste")
        Me.Panel_Poste.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_Poste.Controls.Add(Me.Label_Titre_Vertical_Pourcent_Poste)
        Me.Panel_Poste.Controls.Add(Me.TrackBar_Titre_Vertical_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Titre_Horizontal_Pourcent_Poste)
        Me.Panel_Poste.Controls.Add(Me.TrackBar_Titre_Horizontal_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Titre_Position_Poste)
        Me.Panel_Poste.Controls.Add(Me.CB_Titre_AfficherTitre_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Config_Couleur_Bord_Alpha_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Titre1_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Config_Couleur_Fond_Alpha_Poste)
        Me.Panel_Poste.Controls.Add(Me.Btn_Titre_Police_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Titre_Couleur_Alpha_Poste)
        Me.Panel_Poste.Controls.Add(Me.TextBox_Titre_Nom_Poste)
        Me.Panel_Poste.Controls.Add(Me.NumericUpDown_Config_Nb_Points_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Titre_Police_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Titre3_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Titre_Nom_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Config_Nb_Points_Poste)
        Me.Panel_Poste.Controls.Add(Me.TrackBar_Titre_Couleur_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Config_Sur_Plan_Apparition_Ecran_Poste)
        Me.Panel_Poste.Controls.Add(Me.PictureBox_Titre_Couleur_Poste)
        Me.Panel_Poste.Controls.Add(Me.ComboBox_Config_Sur_Plan_Apparition_Ecran_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Titre_Couleur_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Titre2_Poste)
        Me.Panel_Poste.Controls.Add(Me.Btn_Titre_Couleur_Poste)
        Me.Panel_Poste.Controls.Add(Me.Btn_Config_Couleur_Fond_Poste)
        Me.Panel_Poste.Controls.Add(Me.TrackBar_Config_Couleur_Fond_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Config_Couleur_Fond_Poste)
        Me.Panel_Poste.Controls.Add(Me.TrackBar_Config_Couleur_Bord_Poste)
        Me.Panel_Poste.Controls.Add(Me.PictureBox_Config_Couleur_Fond_Poste)
        Me.Panel_Poste.Controls.Add(Me.PictureBox_Config_Couleur_Bord_Poste)
        Me.Panel_Poste.Controls.Add(Me.Btn_Config_Couleur_Bord_Poste)
        Me.Panel_Poste.Controls.Add(Me.Label_Config_Couleur_Bord_Poste)
        Me.Panel_Poste.Name = "Panel_Poste"
        '
        'Label_Titre_Vertical_Pourcent_Poste
        '
        resources.ApplyResources(Me.Label_Titre_Vertical_Pourcent_Poste, "Label_Titre_Vertical_Pourcent_Poste")
        Me.Label_Titre_Vertical_Pourcent_Poste.Name = "Label_Titre_Vertical_Pourcent_Poste"
        '
        'TrackBar_Titre_Vertical_Poste
        '
        resources.ApplyResources(Me.TrackBar_Titre_Vertical_Poste, "TrackBar_Titre_Vertical_Poste")
        Me.TrackBar_Titre_Vertical_Poste.Maximum = 100
        Me.TrackBar_Titre_Vertical_Poste.Minimum = -100
        Me.TrackBar_Titre_Vertical_Poste.Name = "TrackBar_Titre_Vertical_Poste"
        '
        'Label_Titre_Horizontal_Pourcent_Poste
        '
        resources.ApplyResources(Me.Label_Titre_Horizontal_Pourcent_Poste, "Label_Titre_Horizontal_Pourcent_Poste")
        Me.Label_Titre_Horizontal_Pourcent_Poste.Name = "Label_Titre_Horizontal_Pourcent_Poste"
        '
        'TrackBar_Titre_Horizontal_Poste
        '
        resources.ApplyResources(Me.TrackBar_Titre_Horizontal_Poste, "TrackBar_Titre_Horizontal_Poste")
        Me.TrackBar_Titre_Horizontal_Poste.Maximum = 100
        Me.TrackBar_Titre_Horizontal_Poste.Minimum = -100
        Me.TrackBar_Titre_Horizontal_Poste.Name = "TrackBar_Titre_Horizontal_Poste"
        '
        'Label_Titre_Position_Poste
        '
        resources.ApplyResources(Me.Label_Titre_Position_Poste, "Label_Titre_Position_Poste")
        Me.Label_Titre_Position_Poste.Name = "Label_Titre_Position_Poste"
        '
        'CB_Titre_AfficherTitre_Poste
        '
        resources.ApplyResources(Me.CB_Titre_AfficherTitre_Poste, "CB_Titre_AfficherTitre_Poste")
        Me.CB_Titre_AfficherTitre_Poste.Name = "CB_Titre_AfficherTitre_Poste"
        Me.CB_Titre_AfficherTitre_Poste.UseVisualStyleBackColor = True
        '
        'Btn_Style_Copy
        '
        resources.ApplyResources(Me.Btn_Style_Copy, "Btn_Style_Copy")
        Me.Btn_Style_Copy.Image = My.Resources.Resources.copier
        Me.Btn_Style_Copy.Name = "Btn_Style_Copy"
        Me.Btn_Style_Copy.UseVisualStyleBackColor = True
        '
        'Btn_Style_Paste
        '
        resources.ApplyResources(Me.Btn_Style_Paste, "Btn_Style_Paste")
        Me.Btn_Style_Paste.Image = My.Resources.Resources.coller
        Me.Btn_Style_Paste.Name = "Btn_Style_Paste"
        Me.Btn_Style_Paste.UseVisualStyleBackColor = True
        '
        'ImageList_plan
        '
        Me.ImageList_plan.ImageStream = CType(resources.GetObject("ImageList_plan.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_plan.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_plan.Images.SetKeyName(0, "bof.png")
        Me.ImageList_plan.Images.SetKeyName(1, "bof_texture.png")
        Me.ImageList_plan.Images.SetKeyName(2, "bof2.png")
        Me.ImageList_plan.Images.SetKeyName(3, "casserole.png")
        Me.ImageList_plan.Images.SetKeyName(4, "casserole_texture.png")
        Me.ImageList_plan.Images.SetKeyName(5, "casserole2.png")
        Me.ImageList_plan.Images.SetKeyName(6, "casserole2__texture.png")
        Me.ImageList_plan.Images.SetKeyName(7, "chambre_froide.png")
        Me.ImageList_plan.Images.SetKeyName(8, "chambre_froide_texture.png")
        Me.ImageList_plan.Images.SetKeyName(9, "congelateur.png")
        Me.ImageList_plan.Images.SetKeyName(10, "congelateur_texture.png")
        Me.ImageList_plan.Images.SetKeyName(11, "couperet.png")
        Me.ImageList_plan.Images.SetKeyName(12, "couperet_texture.png")
        Me.ImageList_plan.Images.SetKeyName(13, "coutellerie.png")
        Me.ImageList_plan.Images.SetKeyName(14, "cutlery.png")
        Me.ImageList_plan.Images.SetKeyName(15, "four.png")
        Me.ImageList_plan.Images.SetKeyName(16, "four_texture.png")
        Me.ImageList_plan.Images.SetKeyName(17, "frigo.png")
        Me.ImageList_plan.Images.SetKeyName(18, "frigo_texture.png")
        Me.ImageList_plan.Images.SetKeyName(19, "fuite_gas_texture.png")
        Me.ImageList_plan.Images.SetKeyName(20, "fuite_gas2.png")
        Me.ImageList_plan.Images.SetKeyName(21, "gas.png")
        Me.ImageList_plan.Images.SetKeyName(22, "gas_texture.png")
        Me.ImageList_plan.Images.SetKeyName(23, "hotte.png")
        Me.ImageList_plan.Images.SetKeyName(24, "hotte_texture.png")
        Me.ImageList_plan.Images.SetKeyName(25, "interrupteur.png")
        Me.ImageList_plan.Images.SetKeyName(26, "interrupteur2.png")
        Me.ImageList_plan.Images.SetKeyName(27, "lave_vaisselle.png")
        Me.ImageList_plan.Images.SetKeyName(28, "lave_vaisselle_texture.png")
        Me.ImageList_plan.Images.SetKeyName(29, "lien.png")
        Me.ImageList_plan.Images.SetKeyName(30, "louche.png")
        Me.ImageList_plan.Images.SetKeyName(31, "louche_texture.png")
        Me.ImageList_plan.Images.SetKeyName(32, "loupe.png")
        Me.ImageList_plan.Images.SetKeyName(33, "micro_onde.png")
        Me.ImageList_plan.Images.SetKeyName(34, "micro_onde_texture.png")
        Me.ImageList_plan.Images.SetKeyName(35, "poisson.png")
        Me.ImageList_plan.Images.SetKeyName(36, "poisson_texture.png")
        Me.ImageList_plan.Images.SetKeyName(37, "pot.png")
        Me.ImageList_plan.Images.SetKeyName(38, "pot_texture.png")
        Me.ImageList_plan.Images.SetKeyName(39, "poubelle.png")
        Me.ImageList_plan.Images.SetKeyName(40, "poubelle_texture.png")
        Me.ImageList_plan.Images.SetKeyName(41, "prise.png")
        Me.ImageList_plan.Images.SetKeyName(42, "prise_texture.png")
        Me.ImageList_plan.Images.SetKeyName(43, "robinet.png")
        Me.ImageList_plan.Images.SetKeyName(44, "robinet_texture.png")
        Me.ImageList_plan.Images.SetKeyName(45, "spatule.png")
        Me.ImageList_plan.Images.SetKeyName(46, "spatule_texture.png")
        Me.ImageList_plan.Images.SetKeyName(47, "th.png")
        Me.ImageList_plan.Images.SetKeyName(48, "th_chaud.png")
        Me.ImageList_plan.Images.SetKeyName(49, "th_chaud_texture.png")
        Me.ImageList_plan.Images.SetKeyName(50, "th_froid.png")
        Me.ImageList_plan.Images.SetKeyName(51, "th_froid_texture.png")
        Me.ImageList_plan.Images.SetKeyName(52, "vaisselle.png")
        Me.ImageList_plan.Images.SetKeyName(53, "vaisselle_texture.png")
        Me.ImageList_plan.Images.SetKeyName(54, "verre_doseur.png")
        Me.ImageList_plan.Images.SetKeyName(55, "verre_doseur_texture.png")
        Me.ImageList_plan.Images.SetKeyName(56, "viande.png")
        Me.ImageList_plan.Images.SetKeyName(57, "viande_texture.png")
        Me.ImageList_plan.Images.SetKeyName(58, "zoom_in.png")
        Me.ImageList_plan.Images.SetKeyName(59, "zoom_out.png")
        Me.ImageList_plan.Images.SetKeyName(60, "zoom_texture.png")
        '
        'PANChargement
        '
        Me.PANChargement.BackColor = System.Drawing.SystemColors.Control
        Me.PANChargement.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.PANChargement, "PANChargement")
        Me.PANChargement.Name = "PANChargement"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.LBLChargement)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Name = "Panel1"
        '
        'LBLChargement
        '
        resources.ApplyResources(Me.LBLChargement, "LBLChargement")
        Me.LBLChargement.Name = "LBLChargement"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = My.Resources.Resources.chargement1
        Me.PictureBox1.InitialImage = My.Resources.Resources.chargement1
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.Btn_Fermer_Fenetre)
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.Btn_Style_Paste)
        Me.FlowLayoutPanel2.Controls.Add(Me.Btn_Style_Copy)
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'FRMConfigurationPlan
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel2)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Btn_Supprimer_Objet)
        Me.Controls.Add(Me.PANChargement)
        Me.Controls.Add(Me.Label_Sous_Titre_Selection)
        Me.Controls.Add(Me.Btn_Enregistrer)
        Me.Controls.Add(Me.Label_Titre_Selection)
        Me.Controls.Add(Me.TV_ListObject)
        Me.Controls.Add(Me.Panel_Poste)
        Me.Controls.Add(Me.Panel_Ecran)
        Me.Controls.Add(Me.Panel_Capteur)
        Me.Controls.Add(Me.Panel_LienEcran)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMConfigurationPlan"
        CType(Me.PictureBox_Config_Image_Capteur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Config_Couleur_Fond_Capteur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Config_Nb_Points_Poste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Config_Couleur_Bord_Capteur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Config_Couleur_Bord_Capteur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Config_Couleur_Fond_Capteur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Config_Taille_Capteur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Titre_Couleur_Bord_Capteur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Titre_Couleur_Capteur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Titre_Couleur_Bord_Capteur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Titre_Couleur_Fond_Capteur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Titre_Couleur_Fond_Capteur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Titre_Couleur_Capteur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Config_Image_Ecran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Config_Couleur_Fond_Ecran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Config_Couleur_Bord_Ecran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Config_Couleur_Bord_Ecran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Config_Couleur_Fond_Ecran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Config_Couleur_Fond_Poste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Config_Couleur_Bord_Poste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Config_Couleur_Bord_Poste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Config_Couleur_Fond_Poste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Titre_Couleur_Poste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Titre_Couleur_Poste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Config_Image_LienEcran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Config_Couleur_Fond_LienEcran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Config_Couleur_Bord_LienEcran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Titre_Couleur_Bord_LienEcran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Titre_Couleur_LienEcran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Config_Couleur_Bord_LienEcran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Titre_Couleur_Bord_LienEcran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Config_Couleur_Fond_LienEcran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Config_Taille_LienEcran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Titre_Couleur_Fond_LienEcran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Titre_Couleur_Fond_LienEcran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Titre_Couleur_LienEcran, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Capteur.ResumeLayout(False)
        Me.Panel_Capteur.PerformLayout()
        Me.Panel_Ecran.ResumeLayout(False)
        Me.Panel_Ecran.PerformLayout()
        Me.Panel_LienEcran.ResumeLayout(False)
        Me.Panel_LienEcran.PerformLayout()
        Me.Panel_Poste.ResumeLayout(False)
        Me.Panel_Poste.PerformLayout()
        CType(Me.TrackBar_Titre_Vertical_Poste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_Titre_Horizontal_Poste, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PANChargement.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
