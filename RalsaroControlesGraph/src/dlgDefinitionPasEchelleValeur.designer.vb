Partial Class dlgDefinitionPasEchelleValeur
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgDefinitionPasEchelleValeur))
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.TXTValeur = New System.Windows.Forms.TextBox()
        Me.BTNValider = New System.Windows.Forms.Button()
        Me.label3 = New System.Windows.Forms.Label()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTNUnQuart = New System.Windows.Forms.Button()
        Me.BTNUnDemi = New System.Windows.Forms.Button()
        Me.BTNDeux = New System.Windows.Forms.Button()
        Me.BTNUn = New System.Windows.Forms.Button()
        Me.label1 = New System.Windows.Forms.Label()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.groupBox2.SuspendLayout
        Me.groupBox1.SuspendLayout
        Me.FlowLayoutPanel1.SuspendLayout
        Me.FlowLayoutPanel2.SuspendLayout
        Me.SuspendLayout
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.FlowLayoutPanel2)
        Me.groupBox2.Controls.Add(Me.TXTValeur)
        Me.groupBox2.Controls.Add(Me.label3)
        resources.ApplyResources(Me.groupBox2, "groupBox2")
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.TabStop = false
        '
        'TXTValeur
        '
        resources.ApplyResources(Me.TXTValeur, "TXTValeur")
        Me.TXTValeur.Name = "TXTValeur"
        '
        'BTNValider
        '
        resources.ApplyResources(Me.BTNValider, "BTNValider")
        Me.BTNValider.Image = My.Resources.Resources.ok
        Me.BTNValider.Name = "BTNValider"
        Me.BTNValider.UseVisualStyleBackColor = true
        '
        'label3
        '
        resources.ApplyResources(Me.label3, "label3")
        Me.label3.Name = "label3"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.BTNUnQuart)
        Me.groupBox1.Controls.Add(Me.BTNUnDemi)
        Me.groupBox1.Controls.Add(Me.BTNDeux)
        Me.groupBox1.Controls.Add(Me.BTNUn)
        resources.ApplyResources(Me.groupBox1, "groupBox1")
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.TabStop = false
        '
        'BTNUnQuart
        '
        resources.ApplyResources(Me.BTNUnQuart, "BTNUnQuart")
        Me.BTNUnQuart.Name = "BTNUnQuart"
        Me.BTNUnQuart.UseVisualStyleBackColor = true
        '
        'BTNUnDemi
        '
        resources.ApplyResources(Me.BTNUnDemi, "BTNUnDemi")
        Me.BTNUnDemi.Name = "BTNUnDemi"
        Me.BTNUnDemi.UseVisualStyleBackColor = true
        '
        'BTNDeux
        '
        resources.ApplyResources(Me.BTNDeux, "BTNDeux")
        Me.BTNDeux.Name = "BTNDeux"
        Me.BTNDeux.UseVisualStyleBackColor = true
        '
        'BTNUn
        '
        resources.ApplyResources(Me.BTNUn, "BTNUn")
        Me.BTNUn.Name = "BTNUn"
        Me.BTNUn.UseVisualStyleBackColor = true
        '
        'label1
        '
        resources.ApplyResources(Me.label1, "label1")
        Me.label1.Name = "label1"
        '
        'BTNAnnuler
        '
        resources.ApplyResources(Me.BTNAnnuler, "BTNAnnuler")
        Me.BTNAnnuler.Image = My.Resources.Resources.annuler
        Me.BTNAnnuler.Name = "BTNAnnuler"
        Me.BTNAnnuler.UseVisualStyleBackColor = true
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNAnnuler)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FlowLayoutPanel2
        '
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.Controls.Add(Me.BTNValider)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'dlgDefinitionPasEchelleValeur
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "dlgDefinitionPasEchelleValeur"
        Me.ShowInTaskbar = false
        Me.groupBox2.ResumeLayout(false)
        Me.groupBox2.PerformLayout
        Me.groupBox1.ResumeLayout(false)
        Me.FlowLayoutPanel1.ResumeLayout(false)
        Me.FlowLayoutPanel1.PerformLayout
        Me.FlowLayoutPanel2.ResumeLayout(false)
        Me.FlowLayoutPanel2.PerformLayout
        Me.ResumeLayout(false)
    End Sub
    Private WithEvents BTNUnQuart As System.Windows.Forms.Button
    Private WithEvents BTNUnDemi As System.Windows.Forms.Button
    Private WithEvents BTNDeux As System.Windows.Forms.Button
    Private WithEvents BTNUn As System.Windows.Forms.Button
    Private WithEvents BTNAnnuler As System.Windows.Forms.Button
    Private label1 As System.Windows.Forms.Label
    Private groupBox1 As System.Windows.Forms.GroupBox
    Private label3 As System.Windows.Forms.Label
    Private WithEvents BTNValider As System.Windows.Forms.Button
    Private TXTValeur As System.Windows.Forms.TextBox
    Private groupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
