<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDefinitionPasEchelleDate
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgDefinitionPasEchelleDate))
        Me.label1 = New System.Windows.Forms.Label()
        Me.CBUnite = New System.Windows.Forms.ComboBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.TXTValeur = New System.Windows.Forms.MaskedTextBox()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.BTNValider = New System.Windows.Forms.Button()
        Me.BTNToutesLesHeures = New System.Windows.Forms.Button()
        Me.BTNTousLesJours = New System.Windows.Forms.Button()
        Me.BTNToutesLesMinutes = New System.Windows.Forms.Button()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.groupBox1.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'label1
        '
        resources.ApplyResources(Me.label1, "label1")
        Me.label1.Name = "label1"
        '
        'CBUnite
        '
        Me.CBUnite.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBUnite.FormattingEnabled = True
        Me.CBUnite.Items.AddRange(New Object() {resources.GetString("CBUnite.Items"), resources.GetString("CBUnite.Items1"), resources.GetString("CBUnite.Items2"), resources.GetString("CBUnite.Items3")})
        resources.ApplyResources(Me.CBUnite, "CBUnite")
        Me.CBUnite.Name = "CBUnite"
        '
        'label2
        '
        resources.ApplyResources(Me.label2, "label2")
        Me.label2.Name = "label2"
        '
        'label3
        '
        resources.ApplyResources(Me.label3, "label3")
        Me.label3.Name = "label3"
        '
        'TXTValeur
        '
        resources.ApplyResources(Me.TXTValeur, "TXTValeur")
        Me.TXTValeur.Name = "TXTValeur"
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
        'BTNToutesLesHeures
        '
        resources.ApplyResources(Me.BTNToutesLesHeures, "BTNToutesLesHeures")
        Me.BTNToutesLesHeures.Name = "BTNToutesLesHeures"
        Me.BTNToutesLesHeures.UseVisualStyleBackColor = True
        '
        'BTNTousLesJours
        '
        resources.ApplyResources(Me.BTNTousLesJours, "BTNTousLesJours")
        Me.BTNTousLesJours.Name = "BTNTousLesJours"
        Me.BTNTousLesJours.UseVisualStyleBackColor = True
        '
        'BTNToutesLesMinutes
        '
        resources.ApplyResources(Me.BTNToutesLesMinutes, "BTNToutesLesMinutes")
        Me.BTNToutesLesMinutes.Name = "BTNToutesLesMinutes"
        Me.BTNToutesLesMinutes.UseVisualStyleBackColor = True
        '
        'groupBox1
        '
        resources.ApplyResources(Me.groupBox1, "groupBox1")
        Me.groupBox1.Controls.Add(Me.BTNTousLesJours)
        Me.groupBox1.Controls.Add(Me.BTNToutesLesMinutes)
        Me.groupBox1.Controls.Add(Me.BTNToutesLesHeures)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.TabStop = False
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.FlowLayoutPanel1)
        Me.groupBox2.Controls.Add(Me.TXTValeur)
        Me.groupBox2.Controls.Add(Me.CBUnite)
        Me.groupBox2.Controls.Add(Me.label2)
        Me.groupBox2.Controls.Add(Me.label3)
        resources.ApplyResources(Me.groupBox2, "groupBox2")
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.TabStop = False
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNValider)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FlowLayoutPanel2
        '
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.Controls.Add(Me.BTNAnnuler)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'dlgDefinitionPasEchelleDate
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.FlowLayoutPanel2)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDefinitionPasEchelleDate"
        Me.ShowInTaskbar = False
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents BTNToutesLesMinutes As System.Windows.Forms.Button
    Private WithEvents BTNTousLesJours As System.Windows.Forms.Button
    Private WithEvents BTNToutesLesHeures As System.Windows.Forms.Button
    Private groupBox2 As System.Windows.Forms.GroupBox
    Private groupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents BTNValider As System.Windows.Forms.Button
    Private WithEvents BTNAnnuler As System.Windows.Forms.Button
    Private WithEvents TXTValeur As System.Windows.Forms.MaskedTextBox
    Private label3 As System.Windows.Forms.Label
    Private label2 As System.Windows.Forms.Label
    Private CBUnite As System.Windows.Forms.ComboBox
    Private label1 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
End Class
