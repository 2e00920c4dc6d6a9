Partial Class dlgMarqueur
	Inherits System.Windows.Forms.Form

	Private components As System.ComponentModel.IContainer

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgMarqueur))
		Me.LBLTitre = New System.Windows.Forms.Label()
		Me.label1 = New System.Windows.Forms.Label()
		Me.TXTTexte = New System.Windows.Forms.TextBox()
		Me.label2 = New System.Windows.Forms.Label()
		Me.RBOui = New System.Windows.Forms.RadioButton()
		Me.RBNon = New System.Windows.Forms.RadioButton()
		Me.BTNCouleurLigne = New System.Windows.Forms.Button()
		Me.LBLCouleurLigne = New System.Windows.Forms.Label()
		Me.BTNCouleurTexte = New System.Windows.Forms.Button()
		Me.BTNCouleurFond = New System.Windows.Forms.Button()
		Me.CDCouleur = New System.Windows.Forms.ColorDialog()
		Me.BTNValider = New System.Windows.Forms.Button()
		Me.BTNAnnuler = New System.Windows.Forms.Button()
		Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
		Me.FlowLayoutPanel1.SuspendLayout()
		Me.SuspendLayout()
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
		'TXTTexte
		'
		resources.ApplyResources(Me.TXTTexte, "TXTTexte")
		Me.TXTTexte.Name = "TXTTexte"
		'
		'label2
		'
		resources.ApplyResources(Me.label2, "label2")
		Me.label2.Name = "label2"
		'
		'RBOui
		'
		resources.ApplyResources(Me.RBOui, "RBOui")
		Me.RBOui.Checked = True
		Me.RBOui.Name = "RBOui"
		Me.RBOui.TabStop = True
		Me.RBOui.UseVisualStyleBackColor = True
		'
		'RBNon
		'
		resources.ApplyResources(Me.RBNon, "RBNon")
		Me.RBNon.Name = "RBNon"
		Me.RBNon.UseVisualStyleBackColor = True
		'
		'BTNCouleurLigne
		'
		resources.ApplyResources(Me.BTNCouleurLigne, "BTNCouleurLigne")
		Me.BTNCouleurLigne.Image = My.Resources.color_swatch
		Me.BTNCouleurLigne.Name = "BTNCouleurLigne"
		Me.BTNCouleurLigne.UseVisualStyleBackColor = True
		'
		'LBLCouleurLigne
		'
		resources.ApplyResources(Me.LBLCouleurLigne, "LBLCouleurLigne")
		Me.LBLCouleurLigne.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LBLCouleurLigne.Name = "LBLCouleurLigne"
		'
		'BTNCouleurTexte
		'
		resources.ApplyResources(Me.BTNCouleurTexte, "BTNCouleurTexte")
		Me.BTNCouleurTexte.Image = My.Resources.color_swatch
		Me.BTNCouleurTexte.Name = "BTNCouleurTexte"
		Me.BTNCouleurTexte.UseVisualStyleBackColor = True
		'
		'BTNCouleurFond
		'
		resources.ApplyResources(Me.BTNCouleurFond, "BTNCouleurFond")
		Me.BTNCouleurFond.Image = My.Resources.color_swatch
		Me.BTNCouleurFond.Name = "BTNCouleurFond"
		Me.BTNCouleurFond.UseVisualStyleBackColor = True
		'
		'BTNValider
		'
		resources.ApplyResources(Me.BTNValider, "BTNValider")
		Me.BTNValider.Image = My.Resources.ok
		Me.BTNValider.Name = "BTNValider"
		Me.BTNValider.UseVisualStyleBackColor = True
		'
		'BTNAnnuler
		'
		resources.ApplyResources(Me.BTNAnnuler, "BTNAnnuler")
		Me.BTNAnnuler.Image = My.Resources.annuler
		Me.BTNAnnuler.Name = "BTNAnnuler"
		Me.BTNAnnuler.UseVisualStyleBackColor = True
		'
		'FlowLayoutPanel1
		'
		resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
		Me.FlowLayoutPanel1.Controls.Add(Me.BTNAnnuler)
		Me.FlowLayoutPanel1.Controls.Add(Me.BTNValider)
		Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
		'
		'dlgMarqueur
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.FlowLayoutPanel1)
		Me.Controls.Add(Me.BTNCouleurFond)
		Me.Controls.Add(Me.BTNCouleurTexte)
		Me.Controls.Add(Me.LBLCouleurLigne)
		Me.Controls.Add(Me.BTNCouleurLigne)
		Me.Controls.Add(Me.RBNon)
		Me.Controls.Add(Me.RBOui)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.TXTTexte)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.LBLTitre)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "dlgMarqueur"
		Me.ShowInTaskbar = False
		Me.FlowLayoutPanel1.ResumeLayout(False)
		Me.FlowLayoutPanel1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
	Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
	Private CDCouleur As System.Windows.Forms.ColorDialog
	Private RBOui As System.Windows.Forms.RadioButton
	Private RBNon As System.Windows.Forms.RadioButton
	Private TXTTexte As System.Windows.Forms.TextBox
	Private LBLCouleurLigne As System.Windows.Forms.Label
	Private WithEvents BTNCouleurLigne As System.Windows.Forms.Button
	Private WithEvents BTNCouleurTexte As System.Windows.Forms.Button
	Private WithEvents BTNCouleurFond As System.Windows.Forms.Button
	Private WithEvents BTNAnnuler As System.Windows.Forms.Button
	Private WithEvents BTNValider As System.Windows.Forms.Button
	Private label2 As System.Windows.Forms.Label
	Private label1 As System.Windows.Forms.Label
	Private LBLTitre As System.Windows.Forms.Label
End Class
