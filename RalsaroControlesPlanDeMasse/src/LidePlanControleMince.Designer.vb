<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LidePlanControleMince
    Inherits System.Windows.Forms.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LidePlanControleMince))
        Me.GBDeplacements = New System.Windows.Forms.GroupBox
        Me.BTNMonde = New System.Windows.Forms.Button
        Me.BTNDeplHaut = New System.Windows.Forms.Button
        Me.BTNDeplBas = New System.Windows.Forms.Button
        Me.BTNDeplGauche = New System.Windows.Forms.Button
        Me.BTNDeplDroite = New System.Windows.Forms.Button
        Me.GBDeplacements.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBDeplacements
        '
        Me.GBDeplacements.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBDeplacements.BackColor = System.Drawing.Color.Transparent
        Me.GBDeplacements.Controls.Add(Me.BTNMonde)
        Me.GBDeplacements.Controls.Add(Me.BTNDeplHaut)
        Me.GBDeplacements.Controls.Add(Me.BTNDeplBas)
        Me.GBDeplacements.Controls.Add(Me.BTNDeplGauche)
        Me.GBDeplacements.Controls.Add(Me.BTNDeplDroite)
        Me.GBDeplacements.Location = New System.Drawing.Point(3, 3)
        Me.GBDeplacements.Name = "GBDeplacements"
        Me.GBDeplacements.Size = New System.Drawing.Size(36, 167)
        Me.GBDeplacements.TabIndex = 35
        Me.GBDeplacements.TabStop = False
        '
        'BTNMonde
        '
        Me.BTNMonde.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTNMonde.Image = My.Resources.Resources.world
        Me.BTNMonde.Location = New System.Drawing.Point(6, 19)
        Me.BTNMonde.Name = "BTNMonde"
        Me.BTNMonde.Size = New System.Drawing.Size(26, 23)
        Me.BTNMonde.TabIndex = 5
        Me.BTNMonde.UseVisualStyleBackColor = True
        '
        'BTNDeplHaut
        '
        Me.BTNDeplHaut.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BTNDeplHaut.Image = CType(resources.GetObject("BTNDeplHaut.Image"), System.Drawing.Image)
        Me.BTNDeplHaut.Location = New System.Drawing.Point(6, 48)
        Me.BTNDeplHaut.Name = "BTNDeplHaut"
        Me.BTNDeplHaut.Size = New System.Drawing.Size(26, 23)
        Me.BTNDeplHaut.TabIndex = 1
        Me.BTNDeplHaut.UseVisualStyleBackColor = True
        '
        'BTNDeplBas
        '
        Me.BTNDeplBas.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BTNDeplBas.Image = CType(resources.GetObject("BTNDeplBas.Image"), System.Drawing.Image)
        Me.BTNDeplBas.Location = New System.Drawing.Point(6, 77)
        Me.BTNDeplBas.Name = "BTNDeplBas"
        Me.BTNDeplBas.Size = New System.Drawing.Size(26, 23)
        Me.BTNDeplBas.TabIndex = 2
        Me.BTNDeplBas.UseVisualStyleBackColor = True
        '
        'BTNDeplGauche
        '
        Me.BTNDeplGauche.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BTNDeplGauche.Image = CType(resources.GetObject("BTNDeplGauche.Image"), System.Drawing.Image)
        Me.BTNDeplGauche.Location = New System.Drawing.Point(6, 106)
        Me.BTNDeplGauche.Name = "BTNDeplGauche"
        Me.BTNDeplGauche.Size = New System.Drawing.Size(26, 23)
        Me.BTNDeplGauche.TabIndex = 3
        Me.BTNDeplGauche.UseVisualStyleBackColor = True
        '
        'BTNDeplDroite
        '
        Me.BTNDeplDroite.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BTNDeplDroite.Image = CType(resources.GetObject("BTNDeplDroite.Image"), System.Drawing.Image)
        Me.BTNDeplDroite.Location = New System.Drawing.Point(6, 135)
        Me.BTNDeplDroite.Name = "BTNDeplDroite"
        Me.BTNDeplDroite.Size = New System.Drawing.Size(26, 23)
        Me.BTNDeplDroite.TabIndex = 4
        Me.BTNDeplDroite.UseVisualStyleBackColor = True
        '
        'LidePlanControleMince
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.GBDeplacements)
        Me.Name = "LidePlanControleMince"
        Me.Size = New System.Drawing.Size(42, 184)
        Me.GBDeplacements.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBDeplacements As System.Windows.Forms.GroupBox
    Friend WithEvents BTNDeplHaut As System.Windows.Forms.Button
    Friend WithEvents BTNDeplBas As System.Windows.Forms.Button
    Friend WithEvents BTNDeplGauche As System.Windows.Forms.Button
    Friend WithEvents BTNDeplDroite As System.Windows.Forms.Button
    Friend WithEvents BTNMonde As Button
End Class
