Partial Class dlgChoixEchelleDate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgChoixEchelleDate))
        Me.MCDate = New System.Windows.Forms.MonthCalendar()
        Me.LBLTitre = New System.Windows.Forms.Label()
        Me.BTNValider = New System.Windows.Forms.Button()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.TXTHeure = New System.Windows.Forms.MaskedTextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MCDate
        '
        resources.ApplyResources(Me.MCDate, "MCDate")
        Me.MCDate.MaxSelectionCount = 1
        Me.MCDate.Name = "MCDate"
        '
        'LBLTitre
        '
        resources.ApplyResources(Me.LBLTitre, "LBLTitre")
        Me.LBLTitre.Name = "LBLTitre"
        '
        'BTNValider
        '
        resources.ApplyResources(Me.BTNValider, "BTNValider")
        Me.BTNValider.Image = My.Resources.Resources.ok
        Me.BTNValider.Name = "BTNValider"
        Me.BTNValider.UseVisualStyleBackColor = True
        '
        'BTNAnnuler
        '
        resources.ApplyResources(Me.BTNAnnuler, "BTNAnnuler")
        Me.BTNAnnuler.Image = My.Resources.Resources.annuler
        Me.BTNAnnuler.Name = "BTNAnnuler"
        Me.BTNAnnuler.UseVisualStyleBackColor = True
        '
        'TXTHeure
        '
        resources.ApplyResources(Me.TXTHeure, "TXTHeure")
        Me.TXTHeure.Name = "TXTHeure"
        Me.TXTHeure.ValidatingType = GetType(Date)
        '
        'label1
        '
        resources.ApplyResources(Me.label1, "label1")
        Me.label1.Name = "label1"
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.TXTHeure)
        Me.FlowLayoutPanel1.Controls.Add(Me.label1)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FlowLayoutPanel2
        '
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.Controls.Add(Me.BTNAnnuler)
        Me.FlowLayoutPanel2.Controls.Add(Me.BTNValider)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'dlgChoixEchelleDate
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel2)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.LBLTitre)
        Me.Controls.Add(Me.MCDate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgChoixEchelleDate"
        Me.ShowInTaskbar = False
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TXTHeure As System.Windows.Forms.MaskedTextBox
    Private WithEvents BTNAnnuler As System.Windows.Forms.Button
    Private WithEvents BTNValider As System.Windows.Forms.Button
    Private label1 As System.Windows.Forms.Label
    Private MCDate As System.Windows.Forms.MonthCalendar
    Private LBLTitre As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
End Class
