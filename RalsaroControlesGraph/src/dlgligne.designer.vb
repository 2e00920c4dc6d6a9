Partial Class dlgLigne
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	''' <summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	''' </summary>
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgLigne))
		Me.LBLTitre = New System.Windows.Forms.Label()
		Me.label1 = New System.Windows.Forms.Label()
		Me.CBOrientation = New System.Windows.Forms.ComboBox()
		Me.label2 = New System.Windows.Forms.Label()
		Me.RBOui = New System.Windows.Forms.RadioButton()
		Me.RBNon = New System.Windows.Forms.RadioButton()
		Me.TXTTexte = New System.Windows.Forms.TextBox()
		Me.label3 = New System.Windows.Forms.Label()
		Me.BTNCouleurFond = New System.Windows.Forms.Button()
		Me.BTNCouleurLigne = New System.Windows.Forms.Button()
		Me.CDCouleur = New System.Windows.Forms.ColorDialog()
		Me.LBLValeur = New System.Windows.Forms.Label()
		Me.DTPDate = New System.Windows.Forms.DateTimePicker()
		Me.TXTValeur = New System.Windows.Forms.TextBox()
		Me.TXTHeure = New System.Windows.Forms.MaskedTextBox()
		Me.LBLHeure = New System.Windows.Forms.Label()
		Me.BTNValider = New System.Windows.Forms.Button()
		Me.BTNAnnuler = New System.Windows.Forms.Button()
		Me.BTNCouleurTexte = New System.Windows.Forms.Button()
		Me.panTexteEtBoutonsCouleurs = New System.Windows.Forms.Panel()
		Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
		Me.panTexteEtBoutonsCouleurs.SuspendLayout()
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
		'CBOrientation
		'
		Me.CBOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CBOrientation.FormattingEnabled = True
		Me.CBOrientation.Items.AddRange(New Object() {resources.GetString("CBOrientation.Items"), resources.GetString("CBOrientation.Items1")})
		resources.ApplyResources(Me.CBOrientation, "CBOrientation")
		Me.CBOrientation.Name = "CBOrientation"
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
		'TXTTexte
		'
		resources.ApplyResources(Me.TXTTexte, "TXTTexte")
		Me.TXTTexte.Name = "TXTTexte"
		'
		'label3
		'
		resources.ApplyResources(Me.label3, "label3")
		Me.label3.Name = "label3"
		'
		'BTNCouleurFond
		'
		resources.ApplyResources(Me.BTNCouleurFond, "BTNCouleurFond")
		Me.BTNCouleurFond.Image = My.Resources.color_swatch
		Me.BTNCouleurFond.Name = "BTNCouleurFond"
		Me.BTNCouleurFond.UseVisualStyleBackColor = True
		'
		'BTNCouleurLigne
		'
		resources.ApplyResources(Me.BTNCouleurLigne, "BTNCouleurLigne")
		Me.BTNCouleurLigne.Image = My.Resources.color_swatch
		Me.BTNCouleurLigne.Name = "BTNCouleurLigne"
		Me.BTNCouleurLigne.UseVisualStyleBackColor = True
		'
		'LBLValeur
		'
		resources.ApplyResources(Me.LBLValeur, "LBLValeur")
		Me.LBLValeur.Name = "LBLValeur"
		'
		'DTPDate
		'
		resources.ApplyResources(Me.DTPDate, "DTPDate")
		Me.DTPDate.Name = "DTPDate"
		'
		'TXTValeur
		'
		resources.ApplyResources(Me.TXTValeur, "TXTValeur")
		Me.TXTValeur.Name = "TXTValeur"
		'
		'TXTHeure
		'
		resources.ApplyResources(Me.TXTHeure, "TXTHeure")
		Me.TXTHeure.Name = "TXTHeure"
		Me.TXTHeure.ValidatingType = GetType(System.DateTime)
		'
		'LBLHeure
		'
		resources.ApplyResources(Me.LBLHeure, "LBLHeure")
		Me.LBLHeure.Name = "LBLHeure"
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
		'BTNCouleurTexte
		'
		resources.ApplyResources(Me.BTNCouleurTexte, "BTNCouleurTexte")
		Me.BTNCouleurTexte.Image = My.Resources.color_swatch
		Me.BTNCouleurTexte.Name = "BTNCouleurTexte"
		Me.BTNCouleurTexte.UseVisualStyleBackColor = True
		'
		'panTexteEtBoutonsCouleurs
		'
		Me.panTexteEtBoutonsCouleurs.BackColor = System.Drawing.Color.Transparent
		Me.panTexteEtBoutonsCouleurs.Controls.Add(Me.BTNCouleurLigne)
		Me.panTexteEtBoutonsCouleurs.Controls.Add(Me.BTNCouleurFond)
		Me.panTexteEtBoutonsCouleurs.Controls.Add(Me.BTNCouleurTexte)
		Me.panTexteEtBoutonsCouleurs.Controls.Add(Me.label3)
		Me.panTexteEtBoutonsCouleurs.Controls.Add(Me.TXTTexte)
		resources.ApplyResources(Me.panTexteEtBoutonsCouleurs, "panTexteEtBoutonsCouleurs")
		Me.panTexteEtBoutonsCouleurs.Name = "panTexteEtBoutonsCouleurs"
		'
		'FlowLayoutPanel1
		'
		resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
		Me.FlowLayoutPanel1.Controls.Add(Me.BTNAnnuler)
		Me.FlowLayoutPanel1.Controls.Add(Me.BTNValider)
		Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
		'
		'dlgLigne
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.FlowLayoutPanel1)
		Me.Controls.Add(Me.panTexteEtBoutonsCouleurs)
		Me.Controls.Add(Me.LBLHeure)
		Me.Controls.Add(Me.TXTHeure)
		Me.Controls.Add(Me.TXTValeur)
		Me.Controls.Add(Me.DTPDate)
		Me.Controls.Add(Me.LBLValeur)
		Me.Controls.Add(Me.RBNon)
		Me.Controls.Add(Me.RBOui)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.CBOrientation)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.LBLTitre)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "dlgLigne"
		Me.ShowInTaskbar = False
		Me.panTexteEtBoutonsCouleurs.ResumeLayout(False)
		Me.panTexteEtBoutonsCouleurs.PerformLayout()
		Me.FlowLayoutPanel1.ResumeLayout(False)
		Me.FlowLayoutPanel1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
	Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents panTexteEtBoutonsCouleurs As System.Windows.Forms.Panel
	Private WithEvents TXTHeure As System.Windows.Forms.MaskedTextBox
	Private WithEvents CBOrientation As System.Windows.Forms.ComboBox
	Private DTPDate As System.Windows.Forms.DateTimePicker
	Private LBLHeure As System.Windows.Forms.Label
	Private TXTValeur As System.Windows.Forms.TextBox
	Private LBLValeur As System.Windows.Forms.Label
	Private CDCouleur As System.Windows.Forms.ColorDialog
	Private RBOui As System.Windows.Forms.RadioButton
	Private RBNon As System.Windows.Forms.RadioButton
	Private TXTTexte As System.Windows.Forms.TextBox
	Private WithEvents BTNCouleurLigne As System.Windows.Forms.Button
	Private WithEvents BTNAnnuler As System.Windows.Forms.Button
	Private WithEvents BTNValider As System.Windows.Forms.Button
	Private WithEvents BTNCouleurTexte As System.Windows.Forms.Button
	Private WithEvents BTNCouleurFond As System.Windows.Forms.Button
	Private label3 As System.Windows.Forms.Label
	Private label2 As System.Windows.Forms.Label
	Private label1 As System.Windows.Forms.Label
	Private LBLTitre As System.Windows.Forms.Label
End Class
