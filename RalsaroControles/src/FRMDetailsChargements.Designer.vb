<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMDetailsChargements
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMDetailsChargements))
        Me.FLPPrincipal = New System.Windows.Forms.FlowLayoutPanel()
        Me.LBLDetails = New System.Windows.Forms.Label()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'FLPPrincipal
        '
        Me.FLPPrincipal.AccessibleDescription = Nothing
        Me.FLPPrincipal.AccessibleName = Nothing
        resources.ApplyResources(Me.FLPPrincipal, "FLPPrincipal")
        Me.FLPPrincipal.BackColor = System.Drawing.Color.White
        Me.FLPPrincipal.BackgroundImage = Nothing
        Me.FLPPrincipal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FLPPrincipal.Font = Nothing
        Me.FLPPrincipal.Name = "FLPPrincipal"
        '
        'LBLDetails
        '
        Me.LBLDetails.AccessibleDescription = Nothing
        Me.LBLDetails.AccessibleName = Nothing
        resources.ApplyResources(Me.LBLDetails, "LBLDetails")
        Me.LBLDetails.Name = "LBLDetails"
        '
        'BTNAnnuler
        '
        Me.BTNAnnuler.AccessibleDescription = Nothing
        Me.BTNAnnuler.AccessibleName = Nothing
        resources.ApplyResources(Me.BTNAnnuler, "BTNAnnuler")
        Me.BTNAnnuler.BackgroundImage = Nothing
        Me.BTNAnnuler.Font = Nothing
        Me.BTNAnnuler.Image = My.Resources.Resources.cross
        Me.BTNAnnuler.Name = "BTNAnnuler"
        Me.BTNAnnuler.UseVisualStyleBackColor = True
        '
        'FRMDetailsChargements
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.BTNAnnuler)
        Me.Controls.Add(Me.LBLDetails)
        Me.Controls.Add(Me.FLPPrincipal)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = Nothing
        Me.Name = "FRMDetailsChargements"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FLPPrincipal As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LBLDetails As System.Windows.Forms.Label
    Friend WithEvents BTNAnnuler As System.Windows.Forms.Button
End Class
