<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMSaisiValeur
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMSaisiValeur))
        Me.LBLTitre = New System.Windows.Forms.Label()
        Me.TXTValeur = New System.Windows.Forms.TextBox()
        Me.LBLValeur = New System.Windows.Forms.Label()
        Me.BTNValider = New System.Windows.Forms.Button()
        Me.BTNFermer = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBLTitre
        '
        resources.ApplyResources(Me.LBLTitre, "LBLTitre")
        Me.LBLTitre.Name = "LBLTitre"
        '
        'TXTValeur
        '
        resources.ApplyResources(Me.TXTValeur, "TXTValeur")
        Me.TXTValeur.Name = "TXTValeur"
        '
        'LBLValeur
        '
        resources.ApplyResources(Me.LBLValeur, "LBLValeur")
        Me.LBLValeur.Name = "LBLValeur"
        '
        'BTNValider
        '
        resources.ApplyResources(Me.BTNValider, "BTNValider")
        Me.BTNValider.Image = My.Resources.Resources.valider
        Me.BTNValider.Name = "BTNValider"
        Me.BTNValider.UseVisualStyleBackColor = True
        '
        'BTNFermer
        '
        resources.ApplyResources(Me.BTNFermer, "BTNFermer")
        Me.BTNFermer.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNFermer.Image = My.Resources.Resources.cross
        Me.BTNFermer.Name = "BTNFermer"
        Me.BTNFermer.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNValider)
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNFermer)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FRMSaisiValeur
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.LBLValeur)
        Me.Controls.Add(Me.TXTValeur)
        Me.Controls.Add(Me.LBLTitre)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMSaisiValeur"
        Me.ShowInTaskbar = False
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBLTitre As System.Windows.Forms.Label
    Friend WithEvents TXTValeur As System.Windows.Forms.TextBox
    Friend WithEvents LBLValeur As System.Windows.Forms.Label
    Friend WithEvents BTNValider As System.Windows.Forms.Button
    Friend WithEvents BTNFermer As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
End Class
