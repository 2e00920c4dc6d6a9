Partial Class FrmChoixCapteurConstats
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmChoixCapteurConstats))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.BTNRetirerLP = New System.Windows.Forms.Button()
        Me.BTNAjouterLP = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBListePredefinie = New System.Windows.Forms.ComboBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.BTNChoixJournee = New System.Windows.Forms.Button()
        Me.DTPDebut = New System.Windows.Forms.DateTimePicker()
        Me.DTPFin = New System.Windows.Forms.DateTimePicker()
        Me.DTPChoixJournee = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TVPostesCapteursSelectionnes = New System.Windows.Forms.TreeView()
        Me.ILPosteCapteur = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXTNomiMinilide = New System.Windows.Forms.TextBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.BTNRemiseAZero = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXTNomVoie = New System.Windows.Forms.TextBox()
        Me.BTNActualiserRecherche = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LBLAucunCapteur = New System.Windows.Forms.Label()
        Me.TVPostesCapteurs = New Ralsaro.Controles.TreeView()
        Me.GBParametresCalculPersonnalises = New System.Windows.Forms.GroupBox()
        Me.BTNModifierParametreCalcul = New System.Windows.Forms.Button()
        Me.LVParametresCalcul = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TTInformations = New System.Windows.Forms.ToolTip(Me.components)
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GBParametresCalculPersonnalises.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.BTNRetirerLP)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BTNAjouterLP)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CBListePredefinie)
        Me.SplitContainer1.Panel1.Controls.Add(Me.label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BTNChoixJournee)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DTPDebut)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DTPFin)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DTPChoixJournee)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox4)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GBParametresCalculPersonnalises)
        '
        'BTNRetirerLP
        '
        resources.ApplyResources(Me.BTNRetirerLP, "BTNRetirerLP")
        Me.BTNRetirerLP.Image = Global.iMinilog.My.Resources.Resources.delete
        Me.BTNRetirerLP.Name = "BTNRetirerLP"
        Me.BTNRetirerLP.UseVisualStyleBackColor = True
        '
        'BTNAjouterLP
        '
        resources.ApplyResources(Me.BTNAjouterLP, "BTNAjouterLP")
        Me.BTNAjouterLP.Image = Global.iMinilog.My.Resources.Resources.add
        Me.BTNAjouterLP.Name = "BTNAjouterLP"
        Me.BTNAjouterLP.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'CBListePredefinie
        '
        Me.CBListePredefinie.FormattingEnabled = True
        Me.CBListePredefinie.Items.AddRange(New Object() {resources.GetString("CBListePredefinie.Items"), resources.GetString("CBListePredefinie.Items1"), resources.GetString("CBListePredefinie.Items2")})
        resources.ApplyResources(Me.CBListePredefinie, "CBListePredefinie")
        Me.CBListePredefinie.Name = "CBListePredefinie"
        '
        'label4
        '
        resources.ApplyResources(Me.label4, "label4")
        Me.label4.Name = "label4"
        '
        'label3
        '
        resources.ApplyResources(Me.label3, "label3")
        Me.label3.Name = "label3"
        '
        'BTNChoixJournee
        '
        resources.ApplyResources(Me.BTNChoixJournee, "BTNChoixJournee")
        Me.BTNChoixJournee.Image = Global.iMinilog.My.Resources.Resources.calendrier
        Me.BTNChoixJournee.Name = "BTNChoixJournee"
        Me.BTNChoixJournee.UseVisualStyleBackColor = True
        '
        'DTPDebut
        '
        resources.ApplyResources(Me.DTPDebut, "DTPDebut")
        Me.DTPDebut.Name = "DTPDebut"
        '
        'DTPFin
        '
        resources.ApplyResources(Me.DTPFin, "DTPFin")
        Me.DTPFin.Name = "DTPFin"
        '
        'DTPChoixJournee
        '
        resources.ApplyResources(Me.DTPChoixJournee, "DTPChoixJournee")
        Me.DTPChoixJournee.Name = "DTPChoixJournee"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.TVPostesCapteursSelectionnes)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'TVPostesCapteursSelectionnes
        '
        Me.TVPostesCapteursSelectionnes.AllowDrop = True
        resources.ApplyResources(Me.TVPostesCapteursSelectionnes, "TVPostesCapteursSelectionnes")
        Me.TVPostesCapteursSelectionnes.ImageList = Me.ILPosteCapteur
        Me.TVPostesCapteursSelectionnes.Name = "TVPostesCapteursSelectionnes"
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
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.FlowLayoutPanel2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.TXTNomiMinilide)
        Me.GroupBox3.Controls.Add(Me.PictureBox2)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.TXTNomVoie)
        Me.GroupBox3.Controls.Add(Me.PictureBox1)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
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
        Me.PictureBox2.Image = Global.iMinilog.My.Resources.Resources.poste
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'BTNRemiseAZero
        '
        resources.ApplyResources(Me.BTNRemiseAZero, "BTNRemiseAZero")
        Me.BTNRemiseAZero.Image = Global.iMinilog.My.Resources.Resources.remise_a_zero
        Me.BTNRemiseAZero.Name = "BTNRemiseAZero"
        Me.BTNRemiseAZero.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'TXTNomVoie
        '
        resources.ApplyResources(Me.TXTNomVoie, "TXTNomVoie")
        Me.TXTNomVoie.Name = "TXTNomVoie"
        '
        'BTNActualiserRecherche
        '
        resources.ApplyResources(Me.BTNActualiserRecherche, "BTNActualiserRecherche")
        Me.BTNActualiserRecherche.Image = Global.iMinilog.My.Resources.Resources.rafraichir_bleu
        Me.BTNActualiserRecherche.Name = "BTNActualiserRecherche"
        Me.BTNActualiserRecherche.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = Global.iMinilog.My.Resources.Resources.disconnect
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
        'LBLAucunCapteur
        '
        resources.ApplyResources(Me.LBLAucunCapteur, "LBLAucunCapteur")
        Me.LBLAucunCapteur.BackColor = System.Drawing.SystemColors.Window
        Me.LBLAucunCapteur.Name = "LBLAucunCapteur"
        '
        'TVPostesCapteurs
        '
        Me.TVPostesCapteurs.AllowDrop = True
        resources.ApplyResources(Me.TVPostesCapteurs, "TVPostesCapteurs")
        Me.TVPostesCapteurs.CheckBoxes = True
        Me.TVPostesCapteurs.ImageList = Me.ILPosteCapteur
        Me.TVPostesCapteurs.Name = "TVPostesCapteurs"
        '
        'GBParametresCalculPersonnalises
        '
        resources.ApplyResources(Me.GBParametresCalculPersonnalises, "GBParametresCalculPersonnalises")
        Me.GBParametresCalculPersonnalises.Controls.Add(Me.BTNModifierParametreCalcul)
        Me.GBParametresCalculPersonnalises.Controls.Add(Me.LVParametresCalcul)
        Me.GBParametresCalculPersonnalises.Name = "GBParametresCalculPersonnalises"
        Me.GBParametresCalculPersonnalises.TabStop = False
        '
        'BTNModifierParametreCalcul
        '
        resources.ApplyResources(Me.BTNModifierParametreCalcul, "BTNModifierParametreCalcul")
        Me.BTNModifierParametreCalcul.Image = Global.iMinilog.My.Resources.Resources.parametres
        Me.BTNModifierParametreCalcul.Name = "BTNModifierParametreCalcul"
        Me.BTNModifierParametreCalcul.UseVisualStyleBackColor = True
        '
        'LVParametresCalcul
        '
        resources.ApplyResources(Me.LVParametresCalcul, "LVParametresCalcul")
        Me.LVParametresCalcul.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.LVParametresCalcul.FullRowSelect = True
        Me.LVParametresCalcul.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVParametresCalcul.Name = "LVParametresCalcul"
        Me.LVParametresCalcul.SmallImageList = Me.ILPosteCapteur
        Me.LVParametresCalcul.UseCompatibleStateImageBehavior = False
        Me.LVParametresCalcul.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        '
        'ColumnHeader4
        '
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        '
        'ColumnHeader5
        '
        resources.ApplyResources(Me.ColumnHeader5, "ColumnHeader5")
        '
        'TTInformations
        '
        Me.TTInformations.AutoPopDelay = 10000
        Me.TTInformations.InitialDelay = 500
        Me.TTInformations.ReshowDelay = 100
        Me.TTInformations.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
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
        Me.BTNAnnuler.Image = Global.iMinilog.My.Resources.Resources.croix
        Me.BTNAnnuler.Name = "BTNAnnuler"
        Me.BTNAnnuler.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNAnnuler)
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNOk)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.BTNRemiseAZero)
        Me.FlowLayoutPanel2.Controls.Add(Me.BTNActualiserRecherche)
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'FrmChoixCapteurConstats
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.MinimizeBox = False
        Me.Name = "FrmChoixCapteurConstats"
        Me.ShowInTaskbar = False
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GBParametresCalculPersonnalises.ResumeLayout(False)
        Me.GBParametresCalculPersonnalises.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private ILPosteCapteur As System.Windows.Forms.ImageList
    Private WithEvents BTNOk As System.Windows.Forms.Button
    Private WithEvents BTNAnnuler As System.Windows.Forms.Button
    Private WithEvents TVPostesCapteurs As Ralsaro.Controles.TreeView
    Friend WithEvents TVPostesCapteursSelectionnes As System.Windows.Forms.TreeView
    Friend WithEvents TXTNomVoie As System.Windows.Forms.TextBox
    Private WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents BTNActualiserRecherche As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LBLAucunCapteur As System.Windows.Forms.Label
    Friend WithEvents BTNRemiseAZero As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TTInformations As System.Windows.Forms.ToolTip
    Private WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXTNomiMinilide As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GBParametresCalculPersonnalises As System.Windows.Forms.GroupBox
    Friend WithEvents LVParametresCalcul As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents BTNModifierParametreCalcul As System.Windows.Forms.Button
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents BTNChoixJournee As System.Windows.Forms.Button
    Private WithEvents DTPDebut As System.Windows.Forms.DateTimePicker
    Private WithEvents DTPFin As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPChoixJournee As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBListePredefinie As System.Windows.Forms.ComboBox
    Friend WithEvents BTNRetirerLP As System.Windows.Forms.Button
    Friend WithEvents BTNAjouterLP As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
End Class
