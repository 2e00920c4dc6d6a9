<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMAjouterEcran
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMAjouterEcran))
        Me.Label_Titre = New System.Windows.Forms.Label()
        Me.Label_Titre_Valeur_Nom = New System.Windows.Forms.Label()
        Me.TXT_Valeur_Nom = New System.Windows.Forms.TextBox()
        Me.Label_Valeur_Image = New System.Windows.Forms.Label()
        Me.Btn_Ajouter_Image = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BTNValider = New System.Windows.Forms.Button()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.PANChargement = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LBLChargement = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PANChargement.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label_Titre
        '
        resources.ApplyResources(Me.Label_Titre, "Label_Titre")
        Me.Label_Titre.Name = "Label_Titre"
        '
        'Label_Titre_Valeur_Nom
        '
        resources.ApplyResources(Me.Label_Titre_Valeur_Nom, "Label_Titre_Valeur_Nom")
        Me.Label_Titre_Valeur_Nom.Name = "Label_Titre_Valeur_Nom"
        '
        'TXT_Valeur_Nom
        '
        resources.ApplyResources(Me.TXT_Valeur_Nom, "TXT_Valeur_Nom")
        Me.TXT_Valeur_Nom.Name = "TXT_Valeur_Nom"
        '
        'Label_Valeur_Image
        '
        resources.ApplyResources(Me.Label_Valeur_Image, "Label_Valeur_Image")
        Me.Label_Valeur_Image.Name = "Label_Valeur_Image"
        '
        'Btn_Ajouter_Image
        '
        Me.Btn_Ajouter_Image.Image = Global.iMinilog.My.Resources.Resources.selection_image
        resources.ApplyResources(Me.Btn_Ajouter_Image, "Btn_Ajouter_Image")
        Me.Btn_Ajouter_Image.Name = "Btn_Ajouter_Image"
        Me.Btn_Ajouter_Image.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'BTNValider
        '
        resources.ApplyResources(Me.BTNValider, "BTNValider")
        Me.BTNValider.Image = Global.iMinilog.My.Resources.Resources.add
        Me.BTNValider.Name = "BTNValider"
        Me.BTNValider.UseVisualStyleBackColor = True
        '
        'BTNAnnuler
        '
        resources.ApplyResources(Me.BTNAnnuler, "BTNAnnuler")
        Me.BTNAnnuler.Image = Global.iMinilog.My.Resources.Resources.croix
        Me.BTNAnnuler.Name = "BTNAnnuler"
        Me.BTNAnnuler.UseVisualStyleBackColor = True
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
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Name = "Panel1"
        '
        'LBLChargement
        '
        resources.ApplyResources(Me.LBLChargement, "LBLChargement")
        Me.LBLChargement.Name = "LBLChargement"
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Image = Global.iMinilog.My.Resources.Resources.chargement
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNAnnuler)
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNValider)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FRMAjouterEcran
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.PANChargement)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Btn_Ajouter_Image)
        Me.Controls.Add(Me.Label_Valeur_Image)
        Me.Controls.Add(Me.TXT_Valeur_Nom)
        Me.Controls.Add(Me.Label_Titre_Valeur_Nom)
        Me.Controls.Add(Me.Label_Titre)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMAjouterEcran"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PANChargement.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_Titre As System.Windows.Forms.Label
    Friend WithEvents Label_Titre_Valeur_Nom As System.Windows.Forms.Label
    Friend WithEvents TXT_Valeur_Nom As System.Windows.Forms.TextBox
    Friend WithEvents Label_Valeur_Image As System.Windows.Forms.Label
    Friend WithEvents Btn_Ajouter_Image As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BTNValider As System.Windows.Forms.Button
    Friend WithEvents BTNAnnuler As System.Windows.Forms.Button
    Friend WithEvents PANChargement As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LBLChargement As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel

End Class
