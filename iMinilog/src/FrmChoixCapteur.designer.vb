<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmChoixCapteur
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    'REQUISE PAR LE CONCEPTEUR WINDOWS FORM
    Private components As System.ComponentModel.IContainer
    Private DTPFin As System.Windows.Forms.DateTimePicker
    Private DTPDebut As System.Windows.Forms.DateTimePicker
    Private label4 As System.Windows.Forms.Label
    Private label3 As System.Windows.Forms.Label
    Private ILPosteCapteur As System.Windows.Forms.ImageList
    Private WithEvents BTNOk As Button
    Private WithEvents BTNAnnuler As Button
    Private WithEvents TVPostesCapteurs As Ralsaro.Controles.TreeView

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmChoixCapteur))
        Me.ILPosteCapteur = New System.Windows.Forms.ImageList(Me.components)
        Me.DTPFin = New System.Windows.Forms.DateTimePicker()
        Me.DTPDebut = New System.Windows.Forms.DateTimePicker()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TVPostesCapteursSelectionnes = New System.Windows.Forms.TreeView()
        Me.TXTNomVoie = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.LBLAucunCapteur = New System.Windows.Forms.Label()
        Me.DTPChoixJournee = New System.Windows.Forms.DateTimePicker()
        Me.CHKAfficherSeuilsAlarme = New System.Windows.Forms.CheckBox()
        Me.CHKAfficherAlarmes = New System.Windows.Forms.CheckBox()
        Me.GBOptionsAffichage = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RBSuperposerUneCourbe = New System.Windows.Forms.RadioButton()
        Me.RBSuperposerCourbesSalles = New System.Windows.Forms.RadioButton()
        Me.RBSuperposerCourbes = New System.Windows.Forms.RadioButton()
        Me.CHKGraphiqueMemeFenetre = New System.Windows.Forms.CheckBox()
        Me.CHKEchellesCommunes = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.BTNRemiseAZero = New System.Windows.Forms.Button()
        Me.BTNActualiserRecherche = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXTNomiMinilide = New System.Windows.Forms.TextBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TVPostesCapteurs = New Ralsaro.Controles.TreeView()
        Me.TTInformations = New System.Windows.Forms.ToolTip(Me.components)
        Me.CBMouvementGraphique = New System.Windows.Forms.CheckBox()
        Me.CBVisualisationTempsReel = New System.Windows.Forms.CheckBox()
        Me.BTNChoixJournee = New System.Windows.Forms.Button()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.PANTempsReel = New System.Windows.Forms.Panel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.BTNEnregistrerConfigurationPreChargee = New System.Windows.Forms.Button()
        Me.BTNSupprimerConfigurationPreChargee = New System.Windows.Forms.Button()
        Me.CBConfigurationsPreChargees = New System.Windows.Forms.ComboBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox1.SuspendLayout()
        Me.GBOptionsAffichage.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.PANTempsReel.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ILPosteCapteur
        '
        Me.ILPosteCapteur.ImageStream = CType(resources.GetObject("ILPosteCapteur.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILPosteCapteur.TransparentColor = System.Drawing.Color.Transparent
        Me.ILPosteCapteur.Images.SetKeyName(0, "shape_square.png")
        Me.ILPosteCapteur.Images.SetKeyName(1, "disconnect.png")
        Me.ILPosteCapteur.Images.SetKeyName(2, "postes24.ico")
        Me.ILPosteCapteur.Images.SetKeyName(3, "capteur24.ico")
        '
        'DTPFin
        '
        resources.ApplyResources(Me.DTPFin, "DTPFin")
        Me.DTPFin.Name = "DTPFin"
        '
        'DTPDebut
        '
        resources.ApplyResources(Me.DTPDebut, "DTPDebut")
        Me.DTPDebut.Name = "DTPDebut"
        '
        'label3
        '
        resources.ApplyResources(Me.label3, "label3")
        Me.label3.Name = "label3"
        '
        'label4
        '
        resources.ApplyResources(Me.label4, "label4")
        Me.label4.Name = "label4"
        '
        'ListView1
        '
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.Name = "ListView1"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TVPostesCapteursSelectionnes
        '
        Me.TVPostesCapteursSelectionnes.AllowDrop = True
        resources.ApplyResources(Me.TVPostesCapteursSelectionnes, "TVPostesCapteursSelectionnes")
        Me.TVPostesCapteursSelectionnes.ImageList = Me.ILPosteCapteur
        Me.TVPostesCapteursSelectionnes.Name = "TVPostesCapteursSelectionnes"
        '
        'TXTNomVoie
        '
        resources.ApplyResources(Me.TXTNomVoie, "TXTNomVoie")
        Me.TXTNomVoie.Name = "TXTNomVoie"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.TVPostesCapteursSelectionnes)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ListView1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'LBLAucunCapteur
        '
        resources.ApplyResources(Me.LBLAucunCapteur, "LBLAucunCapteur")
        Me.LBLAucunCapteur.BackColor = System.Drawing.SystemColors.Window
        Me.LBLAucunCapteur.Name = "LBLAucunCapteur"
        '
        'DTPChoixJournee
        '
        resources.ApplyResources(Me.DTPChoixJournee, "DTPChoixJournee")
        Me.DTPChoixJournee.Name = "DTPChoixJournee"
        '
        'CHKAfficherSeuilsAlarme
        '
        resources.ApplyResources(Me.CHKAfficherSeuilsAlarme, "CHKAfficherSeuilsAlarme")
        Me.CHKAfficherSeuilsAlarme.Checked = True
        Me.CHKAfficherSeuilsAlarme.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKAfficherSeuilsAlarme.Name = "CHKAfficherSeuilsAlarme"
        Me.CHKAfficherSeuilsAlarme.UseVisualStyleBackColor = True
        '
        'CHKAfficherAlarmes
        '
        resources.ApplyResources(Me.CHKAfficherAlarmes, "CHKAfficherAlarmes")
        Me.CHKAfficherAlarmes.Name = "CHKAfficherAlarmes"
        Me.CHKAfficherAlarmes.UseVisualStyleBackColor = True
        '
        'GBOptionsAffichage
        '
        resources.ApplyResources(Me.GBOptionsAffichage, "GBOptionsAffichage")
        Me.GBOptionsAffichage.Controls.Add(Me.Panel1)
        Me.GBOptionsAffichage.Controls.Add(Me.CHKGraphiqueMemeFenetre)
        Me.GBOptionsAffichage.Controls.Add(Me.CHKEchellesCommunes)
        Me.GBOptionsAffichage.Controls.Add(Me.CHKAfficherSeuilsAlarme)
        Me.GBOptionsAffichage.Controls.Add(Me.CHKAfficherAlarmes)
        Me.GBOptionsAffichage.Name = "GBOptionsAffichage"
        Me.GBOptionsAffichage.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RBSuperposerUneCourbe)
        Me.Panel1.Controls.Add(Me.RBSuperposerCourbesSalles)
        Me.Panel1.Controls.Add(Me.RBSuperposerCourbes)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'RBSuperposerUneCourbe
        '
        resources.ApplyResources(Me.RBSuperposerUneCourbe, "RBSuperposerUneCourbe")
        Me.RBSuperposerUneCourbe.Name = "RBSuperposerUneCourbe"
        Me.RBSuperposerUneCourbe.UseVisualStyleBackColor = True
        '
        'RBSuperposerCourbesSalles
        '
        resources.ApplyResources(Me.RBSuperposerCourbesSalles, "RBSuperposerCourbesSalles")
        Me.RBSuperposerCourbesSalles.Checked = True
        Me.RBSuperposerCourbesSalles.Name = "RBSuperposerCourbesSalles"
        Me.RBSuperposerCourbesSalles.TabStop = True
        Me.RBSuperposerCourbesSalles.UseVisualStyleBackColor = True
        '
        'RBSuperposerCourbes
        '
        resources.ApplyResources(Me.RBSuperposerCourbes, "RBSuperposerCourbes")
        Me.RBSuperposerCourbes.Name = "RBSuperposerCourbes"
        Me.RBSuperposerCourbes.UseVisualStyleBackColor = True
        '
        'CHKGraphiqueMemeFenetre
        '
        resources.ApplyResources(Me.CHKGraphiqueMemeFenetre, "CHKGraphiqueMemeFenetre")
        Me.CHKGraphiqueMemeFenetre.Name = "CHKGraphiqueMemeFenetre"
        Me.CHKGraphiqueMemeFenetre.UseVisualStyleBackColor = True
        '
        'CHKEchellesCommunes
        '
        resources.ApplyResources(Me.CHKEchellesCommunes, "CHKEchellesCommunes")
        Me.CHKEchellesCommunes.Checked = True
        Me.CHKEchellesCommunes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKEchellesCommunes.Name = "CHKEchellesCommunes"
        Me.CHKEchellesCommunes.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.FlowLayoutPanel2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.TXTNomiMinilide)
        Me.GroupBox3.Controls.Add(Me.PictureBox2)
        Me.GroupBox3.Controls.Add(Me.TXTNomVoie)
        Me.GroupBox3.Controls.Add(Me.PictureBox1)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'FlowLayoutPanel2
        '
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.Controls.Add(Me.BTNRemiseAZero)
        Me.FlowLayoutPanel2.Controls.Add(Me.BTNActualiserRecherche)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'BTNRemiseAZero
        '
        resources.ApplyResources(Me.BTNRemiseAZero, "BTNRemiseAZero")
        Me.BTNRemiseAZero.Image = My.Resources.remise_a_zero
        Me.BTNRemiseAZero.Name = "BTNRemiseAZero"
        Me.BTNRemiseAZero.UseVisualStyleBackColor = True
        '
        'BTNActualiserRecherche
        '
        resources.ApplyResources(Me.BTNActualiserRecherche, "BTNActualiserRecherche")
        Me.BTNActualiserRecherche.Image = My.Resources.rafraichir_bleu
        Me.BTNActualiserRecherche.Name = "BTNActualiserRecherche"
        Me.BTNActualiserRecherche.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TXTNomiMinilide
        '
        resources.ApplyResources(Me.TXTNomiMinilide, "TXTNomiMinilide")
        Me.TXTNomiMinilide.Name = "TXTNomiMinilide"
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Image = My.Resources.poste
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = My.Resources.disconnect
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'GroupBox4
        '
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.LBLAucunCapteur)
        Me.GroupBox4.Controls.Add(Me.TVPostesCapteurs)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'TVPostesCapteurs
        '
        Me.TVPostesCapteurs.AllowDrop = True
        resources.ApplyResources(Me.TVPostesCapteurs, "TVPostesCapteurs")
        Me.TVPostesCapteurs.CheckBoxes = True
        Me.TVPostesCapteurs.ImageList = Me.ILPosteCapteur
        Me.TVPostesCapteurs.Name = "TVPostesCapteurs"
        '
        'TTInformations
        '
        Me.TTInformations.AutoPopDelay = 10000
        Me.TTInformations.InitialDelay = 500
        Me.TTInformations.ReshowDelay = 100
        Me.TTInformations.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'CBMouvementGraphique
        '
        resources.ApplyResources(Me.CBMouvementGraphique, "CBMouvementGraphique")
        Me.CBMouvementGraphique.Name = "CBMouvementGraphique"
        Me.TTInformations.SetToolTip(Me.CBMouvementGraphique, resources.GetString("CBMouvementGraphique.ToolTip"))
        Me.CBMouvementGraphique.UseVisualStyleBackColor = True
        '
        'CBVisualisationTempsReel
        '
        resources.ApplyResources(Me.CBVisualisationTempsReel, "CBVisualisationTempsReel")
        Me.CBVisualisationTempsReel.Name = "CBVisualisationTempsReel"
        Me.TTInformations.SetToolTip(Me.CBVisualisationTempsReel, resources.GetString("CBVisualisationTempsReel.ToolTip"))
        Me.CBVisualisationTempsReel.UseVisualStyleBackColor = True
        '
        'BTNChoixJournee
        '
        resources.ApplyResources(Me.BTNChoixJournee, "BTNChoixJournee")
        Me.BTNChoixJournee.Image = My.Resources.calendrier
        Me.BTNChoixJournee.Name = "BTNChoixJournee"
        Me.BTNChoixJournee.UseVisualStyleBackColor = True
        '
        'BTNOk
        '
        resources.ApplyResources(Me.BTNOk, "BTNOk")
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.UseVisualStyleBackColor = True
        '
        'BTNAnnuler
        '
        resources.ApplyResources(Me.BTNAnnuler, "BTNAnnuler")
        Me.BTNAnnuler.Image = My.Resources.croix
        Me.BTNAnnuler.Name = "BTNAnnuler"
        Me.BTNAnnuler.UseVisualStyleBackColor = True
        '
        'PANTempsReel
        '
        resources.ApplyResources(Me.PANTempsReel, "PANTempsReel")
        Me.PANTempsReel.Controls.Add(Me.CBVisualisationTempsReel)
        Me.PANTempsReel.Controls.Add(Me.CBMouvementGraphique)
        Me.PANTempsReel.Name = "PANTempsReel"
        '
        'GroupBox5
        '
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Controls.Add(Me.FlowLayoutPanel3)
        Me.GroupBox5.Controls.Add(Me.CBConfigurationsPreChargees)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'FlowLayoutPanel3
        '
        resources.ApplyResources(Me.FlowLayoutPanel3, "FlowLayoutPanel3")
        Me.FlowLayoutPanel3.Controls.Add(Me.BTNEnregistrerConfigurationPreChargee)
        Me.FlowLayoutPanel3.Controls.Add(Me.BTNSupprimerConfigurationPreChargee)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        '
        'BTNEnregistrerConfigurationPreChargee
        '
        resources.ApplyResources(Me.BTNEnregistrerConfigurationPreChargee, "BTNEnregistrerConfigurationPreChargee")
        Me.BTNEnregistrerConfigurationPreChargee.Name = "BTNEnregistrerConfigurationPreChargee"
        Me.BTNEnregistrerConfigurationPreChargee.UseVisualStyleBackColor = True
        '
        'BTNSupprimerConfigurationPreChargee
        '
        resources.ApplyResources(Me.BTNSupprimerConfigurationPreChargee, "BTNSupprimerConfigurationPreChargee")
        Me.BTNSupprimerConfigurationPreChargee.Name = "BTNSupprimerConfigurationPreChargee"
        Me.BTNSupprimerConfigurationPreChargee.UseVisualStyleBackColor = True
        '
        'CBConfigurationsPreChargees
        '
        Me.CBConfigurationsPreChargees.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.CBConfigurationsPreChargees.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBConfigurationsPreChargees.FormattingEnabled = True
        resources.ApplyResources(Me.CBConfigurationsPreChargees, "CBConfigurationsPreChargees")
        Me.CBConfigurationsPreChargees.Name = "CBConfigurationsPreChargees"
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNAnnuler)
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNOk)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FrmChoixCapteur
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.PANTempsReel)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GBOptionsAffichage)
        Me.Controls.Add(Me.BTNChoixJournee)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.DTPDebut)
        Me.Controls.Add(Me.DTPFin)
        Me.Controls.Add(Me.DTPChoixJournee)
        Me.MinimizeBox = False
        Me.Name = "FrmChoixCapteur"
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GBOptionsAffichage.ResumeLayout(False)
        Me.GBOptionsAffichage.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.PANTempsReel.ResumeLayout(False)
        Me.PANTempsReel.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TVPostesCapteursSelectionnes As System.Windows.Forms.TreeView
    Friend WithEvents TXTNomVoie As System.Windows.Forms.TextBox
    Private WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents BTNActualiserRecherche As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LBLAucunCapteur As System.Windows.Forms.Label
    Friend WithEvents BTNRemiseAZero As System.Windows.Forms.Button
    Friend WithEvents BTNChoixJournee As Button
    Friend WithEvents DTPChoixJournee As DateTimePicker
    Friend WithEvents CHKAfficherSeuilsAlarme As CheckBox
    Friend WithEvents CHKAfficherAlarmes As CheckBox
    Friend WithEvents GBOptionsAffichage As GroupBox
    Friend WithEvents CHKEchellesCommunes As CheckBox
    Friend WithEvents CHKGraphiqueMemeFenetre As CheckBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents RBSuperposerCourbes As RadioButton
    Friend WithEvents RBSuperposerUneCourbe As RadioButton
    Friend WithEvents RBSuperposerCourbesSalles As RadioButton
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents CBVisualisationTempsReel As CheckBox
    Friend WithEvents TTInformations As ToolTip
    Friend WithEvents CBMouvementGraphique As CheckBox
    Private WithEvents Label1 As Label
    Friend WithEvents TXTNomiMinilide As TextBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PANTempsReel As Panel
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents CBConfigurationsPreChargees As ComboBox
    Friend WithEvents BTNSupprimerConfigurationPreChargee As Button
    Friend WithEvents BTNEnregistrerConfigurationPreChargee As Button
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel3 As FlowLayoutPanel
End Class
