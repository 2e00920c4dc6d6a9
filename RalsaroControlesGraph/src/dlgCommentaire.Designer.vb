Partial Class dlgCommentaire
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgCommentaire))
        Me.TXTTexte = New System.Windows.Forms.TextBox()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.BTNValider = New System.Windows.Forms.Button()
        Me.CDCommentaire = New System.Windows.Forms.ColorDialog()
        Me.BTNCouleurTexte = New System.Windows.Forms.Button()
        Me.BTNCouleurFond = New System.Windows.Forms.Button()
        Me.LBLTitre = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TXTTexte
        '
        resources.ApplyResources(Me.TXTTexte, "TXTTexte")
        Me.TXTTexte.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXTTexte.Name = "TXTTexte"
        '
        'BTNAnnuler
        '
        resources.ApplyResources(Me.BTNAnnuler, "BTNAnnuler")
        Me.BTNAnnuler.Image = My.Resources.Resources.annuler
        Me.BTNAnnuler.Name = "BTNAnnuler"
        Me.BTNAnnuler.UseVisualStyleBackColor = True
        '
        'BTNValider
        '
        resources.ApplyResources(Me.BTNValider, "BTNValider")
        Me.BTNValider.Image = My.Resources.Resources.ok
        Me.BTNValider.Name = "BTNValider"
        Me.BTNValider.UseVisualStyleBackColor = True
        '
        'BTNCouleurTexte
        '
        resources.ApplyResources(Me.BTNCouleurTexte, "BTNCouleurTexte")
        Me.BTNCouleurTexte.Image = My.Resources.Resources.color_swatch
        Me.BTNCouleurTexte.Name = "BTNCouleurTexte"
        Me.BTNCouleurTexte.UseVisualStyleBackColor = True
        '
        'BTNCouleurFond
        '
        resources.ApplyResources(Me.BTNCouleurFond, "BTNCouleurFond")
        Me.BTNCouleurFond.Image = My.Resources.Resources.color_swatch
        Me.BTNCouleurFond.Name = "BTNCouleurFond"
        Me.BTNCouleurFond.UseVisualStyleBackColor = True
        '
        'LBLTitre
        '
        resources.ApplyResources(Me.LBLTitre, "LBLTitre")
        Me.LBLTitre.Name = "LBLTitre"
        '
        'label1
        '
        resources.ApplyResources(Me.label1, "label1")
        Me.label1.Name = "label1"
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNAnnuler)
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNValider)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'dlgCommentaire
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.LBLTitre)
        Me.Controls.Add(Me.BTNCouleurFond)
        Me.Controls.Add(Me.BTNCouleurTexte)
        Me.Controls.Add(Me.TXTTexte)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgCommentaire"
        Me.ShowInTaskbar = False
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private label1 As System.Windows.Forms.Label
    Private LBLTitre As System.Windows.Forms.Label
    Private WithEvents BTNCouleurFond As System.Windows.Forms.Button
    Private WithEvents BTNCouleurTexte As System.Windows.Forms.Button
    Private CDCommentaire As System.Windows.Forms.ColorDialog
    Private WithEvents BTNValider As System.Windows.Forms.Button
    Private WithEvents BTNAnnuler As System.Windows.Forms.Button
    Private TXTTexte As System.Windows.Forms.TextBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
