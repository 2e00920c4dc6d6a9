<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMChoixListe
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
        Me.components = New System.ComponentModel.Container()
        Me.LBLMessage = New System.Windows.Forms.Label()
        Me.LVElements = New System.Windows.Forms.ListView()
        Me.ILImages = New System.Windows.Forms.ImageList(Me.components)
        Me.FLPBoutons = New System.Windows.Forms.FlowLayoutPanel()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.BTNValider = New System.Windows.Forms.Button()
        Me.FLPBoutons.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBLMessage
        '
        Me.LBLMessage.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBLMessage.Location = New System.Drawing.Point(0, 0)
        Me.LBLMessage.Name = "LBLMessage"
        Me.LBLMessage.Padding = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LBLMessage.Size = New System.Drawing.Size(384, 44)
        Me.LBLMessage.TabIndex = 0
        Me.LBLMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LVElements
        '
        Me.LVElements.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVElements.HideSelection = False
        Me.LVElements.Location = New System.Drawing.Point(0, 44)
        Me.LVElements.MultiSelect = False
        Me.LVElements.Name = "LVElements"
        Me.LVElements.Size = New System.Drawing.Size(384, 241)
        Me.LVElements.SmallImageList = Me.ILImages
        Me.LVElements.TabIndex = 1
        Me.LVElements.UseCompatibleStateImageBehavior = False
        Me.LVElements.View = System.Windows.Forms.View.List
        '
        'ILImages
        '
        Me.ILImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ILImages.ImageSize = New System.Drawing.Size(16, 16)
        '
        'FLPBoutons
        '
        Me.FLPBoutons.AutoSize = True
        Me.FLPBoutons.Controls.Add(Me.BTNAnnuler)
        Me.FLPBoutons.Controls.Add(Me.BTNValider)
        Me.FLPBoutons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FLPBoutons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FLPBoutons.Location = New System.Drawing.Point(0, 285)
        Me.FLPBoutons.Name = "FLPBoutons"
        Me.FLPBoutons.Size = New System.Drawing.Size(384, 36)
        Me.FLPBoutons.TabIndex = 2
        '
        'BTNAnnuler
        '
        Me.BTNAnnuler.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNAnnuler.Image = My.Resources.Resources.cross
        Me.BTNAnnuler.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTNAnnuler.Name = "BTNAnnuler"
        Me.BTNAnnuler.Size = New System.Drawing.Size(100, 30)
        Me.BTNAnnuler.TabIndex = 1
        Me.BTNAnnuler.Text = My.Resources.Resources.CANCEL
        Me.BTNAnnuler.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNAnnuler.UseVisualStyleBackColor = True
        '
        'BTNValider
        '
        Me.BTNValider.Image = My.Resources.Resources.valider
        Me.BTNValider.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTNValider.Name = "BTNValider"
        Me.BTNValider.Size = New System.Drawing.Size(100, 30)
        Me.BTNValider.TabIndex = 0
        Me.BTNValider.Text = My.Resources.Resources.TEXTE_VALIDER
        Me.BTNValider.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNValider.UseVisualStyleBackColor = True
        '
        'FRMChoixListe
        '
        Me.AcceptButton = Me.BTNValider
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNAnnuler
        Me.ClientSize = New System.Drawing.Size(384, 321)
        Me.Controls.Add(Me.LVElements)
        Me.Controls.Add(Me.FLPBoutons)
        Me.Controls.Add(Me.LBLMessage)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 250)
        Me.Name = "FRMChoixListe"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.FLPBoutons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBLMessage As System.Windows.Forms.Label
    Friend WithEvents LVElements As System.Windows.Forms.ListView
    Friend WithEvents ILImages As System.Windows.Forms.ImageList
    Friend WithEvents FLPBoutons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents BTNAnnuler As System.Windows.Forms.Button
    Friend WithEvents BTNValider As System.Windows.Forms.Button
End Class
