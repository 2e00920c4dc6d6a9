<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMTableau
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMTableau))
        Me.BTNValider = New System.Windows.Forms.Button()
        Me.BTNFermer = New System.Windows.Forms.Button()
        Me.LVTableau = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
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
        'LVTableau
        '
        resources.ApplyResources(Me.LVTableau, "LVTableau")
        Me.LVTableau.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LVTableau.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LVTableau.FullRowSelect = True
        Me.LVTableau.GridLines = True
        Me.LVTableau.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVTableau.MultiSelect = False
        Me.LVTableau.Name = "LVTableau"
        Me.LVTableau.UseCompatibleStateImageBehavior = False
        Me.LVTableau.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNFermer)
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNValider)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FRMTableau
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.LVTableau)
        Me.MinimizeBox = False
        Me.Name = "FRMTableau"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTNValider As System.Windows.Forms.Button
    Friend WithEvents BTNFermer As System.Windows.Forms.Button
    Friend WithEvents LVTableau As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
End Class
