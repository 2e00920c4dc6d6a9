<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMPageWeb
    Inherits iMinilog.FRMEnfantMainMDI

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMPageWeb))
        Me.BTNOuvrirNavigateurExterne = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'BTNOuvrirNavigateurExterne
        '
        resources.ApplyResources(Me.BTNOuvrirNavigateurExterne, "BTNOuvrirNavigateurExterne")
        Me.BTNOuvrirNavigateurExterne.Image = My.Resources.Resources.web
        Me.BTNOuvrirNavigateurExterne.Name = "BTNOuvrirNavigateurExterne"
        Me.ToolTip1.SetToolTip(Me.BTNOuvrirNavigateurExterne, resources.GetString("BTNOuvrirNavigateurExterne.ToolTip"))
        Me.BTNOuvrirNavigateurExterne.UseVisualStyleBackColor = True
        '
        'FRMPageWeb
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BTNOuvrirNavigateurExterne)
        Me.Name = "FRMPageWeb"
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BTNOuvrirNavigateurExterne As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
