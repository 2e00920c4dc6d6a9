<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelviLinControleMince
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelviLinControleMince))
        Me.GBDeplacements = New System.Windows.Forms.GroupBox
        Me.BTNDeplHaut = New System.Windows.Forms.Button
        Me.BTNDeplBas = New System.Windows.Forms.Button
        Me.BTNDeplGauche = New System.Windows.Forms.Button
        Me.BTNDeplDroite = New System.Windows.Forms.Button
        Me.GBZooms = New System.Windows.Forms.GroupBox
        Me.BtnZoomSelectionDate = New System.Windows.Forms.Button
        Me.BTNZoomDateHeurePlus = New System.Windows.Forms.Button
        Me.BTNZoomDateHeureMoins = New System.Windows.Forms.Button
        Me.GPZoomValeur = New System.Windows.Forms.GroupBox
        Me.BTNZoomValeursPlus = New System.Windows.Forms.Button
        Me.BTNZoomValeursMoins = New System.Windows.Forms.Button
        Me.GBDeplacements.SuspendLayout()
        Me.GBZooms.SuspendLayout()
        Me.GPZoomValeur.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBDeplacements
        '
        Me.GBDeplacements.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBDeplacements.BackColor = System.Drawing.Color.Transparent
        Me.GBDeplacements.Controls.Add(Me.BTNDeplHaut)
        Me.GBDeplacements.Controls.Add(Me.BTNDeplBas)
        Me.GBDeplacements.Controls.Add(Me.BTNDeplGauche)
        Me.GBDeplacements.Controls.Add(Me.BTNDeplDroite)
        Me.GBDeplacements.Location = New System.Drawing.Point(3, 3)
        Me.GBDeplacements.Name = "GBDeplacements"
        Me.GBDeplacements.Size = New System.Drawing.Size(36, 132)
        Me.GBDeplacements.TabIndex = 35
        Me.GBDeplacements.TabStop = False
        '
        'BTNDeplHaut
        '
        Me.BTNDeplHaut.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BTNDeplHaut.Image = CType(resources.GetObject("BTNDeplHaut.Image"), System.Drawing.Image)
        Me.BTNDeplHaut.Location = New System.Drawing.Point(6, 13)
        Me.BTNDeplHaut.Name = "BTNDeplHaut"
        Me.BTNDeplHaut.Size = New System.Drawing.Size(26, 23)
        Me.BTNDeplHaut.TabIndex = 1
        Me.BTNDeplHaut.UseVisualStyleBackColor = True
        '
        'BTNDeplBas
        '
        Me.BTNDeplBas.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BTNDeplBas.Image = CType(resources.GetObject("BTNDeplBas.Image"), System.Drawing.Image)
        Me.BTNDeplBas.Location = New System.Drawing.Point(6, 42)
        Me.BTNDeplBas.Name = "BTNDeplBas"
        Me.BTNDeplBas.Size = New System.Drawing.Size(26, 23)
        Me.BTNDeplBas.TabIndex = 2
        Me.BTNDeplBas.UseVisualStyleBackColor = True
        '
        'BTNDeplGauche
        '
        Me.BTNDeplGauche.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BTNDeplGauche.Image = CType(resources.GetObject("BTNDeplGauche.Image"), System.Drawing.Image)
        Me.BTNDeplGauche.Location = New System.Drawing.Point(6, 71)
        Me.BTNDeplGauche.Name = "BTNDeplGauche"
        Me.BTNDeplGauche.Size = New System.Drawing.Size(26, 23)
        Me.BTNDeplGauche.TabIndex = 3
        Me.BTNDeplGauche.UseVisualStyleBackColor = True
        '
        'BTNDeplDroite
        '
        Me.BTNDeplDroite.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BTNDeplDroite.Image = CType(resources.GetObject("BTNDeplDroite.Image"), System.Drawing.Image)
        Me.BTNDeplDroite.Location = New System.Drawing.Point(6, 100)
        Me.BTNDeplDroite.Name = "BTNDeplDroite"
        Me.BTNDeplDroite.Size = New System.Drawing.Size(26, 23)
        Me.BTNDeplDroite.TabIndex = 4
        Me.BTNDeplDroite.UseVisualStyleBackColor = True
        '
        'GBZooms
        '
        Me.GBZooms.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBZooms.BackColor = System.Drawing.Color.Transparent
        Me.GBZooms.Controls.Add(Me.BtnZoomSelectionDate)
        Me.GBZooms.Controls.Add(Me.BTNZoomDateHeurePlus)
        Me.GBZooms.Controls.Add(Me.BTNZoomDateHeureMoins)
        Me.GBZooms.Location = New System.Drawing.Point(3, 141)
        Me.GBZooms.Name = "GBZooms"
        Me.GBZooms.Size = New System.Drawing.Size(36, 102)
        Me.GBZooms.TabIndex = 36
        Me.GBZooms.TabStop = False
        '
        'BtnZoomSelectionDate
        '
        Me.BtnZoomSelectionDate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnZoomSelectionDate.Image = My.Resources.Resources.zoom_selection_date
        Me.BtnZoomSelectionDate.Location = New System.Drawing.Point(6, 71)
        Me.BtnZoomSelectionDate.Name = "BtnZoomSelectionDate"
        Me.BtnZoomSelectionDate.Size = New System.Drawing.Size(26, 24)
        Me.BtnZoomSelectionDate.TabIndex = 30
        Me.BtnZoomSelectionDate.UseVisualStyleBackColor = True
        '
        'BTNZoomDateHeurePlus
        '
        Me.BTNZoomDateHeurePlus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BTNZoomDateHeurePlus.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomDateHeurePlus.Image = CType(resources.GetObject("BTNZoomDateHeurePlus.Image"), System.Drawing.Image)
        Me.BTNZoomDateHeurePlus.Location = New System.Drawing.Point(6, 42)
        Me.BTNZoomDateHeurePlus.Name = "BTNZoomDateHeurePlus"
        Me.BTNZoomDateHeurePlus.Size = New System.Drawing.Size(26, 23)
        Me.BTNZoomDateHeurePlus.TabIndex = 12
        Me.BTNZoomDateHeurePlus.UseVisualStyleBackColor = False
        '
        'BTNZoomDateHeureMoins
        '
        Me.BTNZoomDateHeureMoins.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BTNZoomDateHeureMoins.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomDateHeureMoins.Image = CType(resources.GetObject("BTNZoomDateHeureMoins.Image"), System.Drawing.Image)
        Me.BTNZoomDateHeureMoins.Location = New System.Drawing.Point(6, 13)
        Me.BTNZoomDateHeureMoins.Name = "BTNZoomDateHeureMoins"
        Me.BTNZoomDateHeureMoins.Size = New System.Drawing.Size(26, 23)
        Me.BTNZoomDateHeureMoins.TabIndex = 11
        Me.BTNZoomDateHeureMoins.UseVisualStyleBackColor = False
        '
        'GPZoomValeur
        '
        Me.GPZoomValeur.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GPZoomValeur.Controls.Add(Me.BTNZoomValeursPlus)
        Me.GPZoomValeur.Controls.Add(Me.BTNZoomValeursMoins)
        Me.GPZoomValeur.Location = New System.Drawing.Point(3, 245)
        Me.GPZoomValeur.Name = "GPZoomValeur"
        Me.GPZoomValeur.Size = New System.Drawing.Size(36, 69)
        Me.GPZoomValeur.TabIndex = 37
        Me.GPZoomValeur.TabStop = False
        '
        'BTNZoomValeursPlus
        '
        Me.BTNZoomValeursPlus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BTNZoomValeursPlus.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomValeursPlus.Image = CType(resources.GetObject("BTNZoomValeursPlus.Image"), System.Drawing.Image)
        Me.BTNZoomValeursPlus.Location = New System.Drawing.Point(5, 40)
        Me.BTNZoomValeursPlus.Name = "BTNZoomValeursPlus"
        Me.BTNZoomValeursPlus.Size = New System.Drawing.Size(26, 23)
        Me.BTNZoomValeursPlus.TabIndex = 14
        Me.BTNZoomValeursPlus.UseVisualStyleBackColor = False
        '
        'BTNZoomValeursMoins
        '
        Me.BTNZoomValeursMoins.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BTNZoomValeursMoins.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomValeursMoins.Image = CType(resources.GetObject("BTNZoomValeursMoins.Image"), System.Drawing.Image)
        Me.BTNZoomValeursMoins.Location = New System.Drawing.Point(5, 11)
        Me.BTNZoomValeursMoins.Name = "BTNZoomValeursMoins"
        Me.BTNZoomValeursMoins.Size = New System.Drawing.Size(26, 23)
        Me.BTNZoomValeursMoins.TabIndex = 13
        Me.BTNZoomValeursMoins.UseVisualStyleBackColor = False
        '
        'SelviLinControleMince
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.GPZoomValeur)
        Me.Controls.Add(Me.GBZooms)
        Me.Controls.Add(Me.GBDeplacements)
        Me.Name = "SelviLinControleMince"
        Me.Size = New System.Drawing.Size(42, 324)
        Me.GBDeplacements.ResumeLayout(False)
        Me.GBZooms.ResumeLayout(False)
        Me.GPZoomValeur.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBDeplacements As System.Windows.Forms.GroupBox
    Friend WithEvents BTNDeplHaut As System.Windows.Forms.Button
    Friend WithEvents BTNDeplBas As System.Windows.Forms.Button
    Friend WithEvents BTNDeplGauche As System.Windows.Forms.Button
    Friend WithEvents BTNDeplDroite As System.Windows.Forms.Button
    Friend WithEvents GBZooms As System.Windows.Forms.GroupBox
    Friend WithEvents BtnZoomSelectionDate As System.Windows.Forms.Button
    Friend WithEvents BTNZoomDateHeurePlus As System.Windows.Forms.Button
    Friend WithEvents BTNZoomDateHeureMoins As System.Windows.Forms.Button
    Friend WithEvents GPZoomValeur As System.Windows.Forms.GroupBox
    Friend WithEvents BTNZoomValeursPlus As System.Windows.Forms.Button
    Friend WithEvents BTNZoomValeursMoins As System.Windows.Forms.Button

End Class
