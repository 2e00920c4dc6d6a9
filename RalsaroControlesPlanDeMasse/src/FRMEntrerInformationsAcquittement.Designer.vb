<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMEntrerInformationsAcquittement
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMEntrerInformationsAcquittement))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXTDureeAcquittement = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXTDescriptionAcquittement = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PANAlarmeAAcquitter = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CBAlarmeB = New System.Windows.Forms.CheckBox()
        Me.CBAlarmeA = New System.Windows.Forms.CheckBox()
        Me.BTNValider = New System.Windows.Forms.Button()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.PANAlarmeAAcquitter.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(149, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Durée de l'acquittement"
        '
        'TXTDureeAcquittement
        '
        Me.TXTDureeAcquittement.Location = New System.Drawing.Point(167, 12)
        Me.TXTDureeAcquittement.MaxLength = 6
        Me.TXTDureeAcquittement.Name = "TXTDureeAcquittement"
        Me.TXTDureeAcquittement.Size = New System.Drawing.Size(73, 22)
        Me.TXTDureeAcquittement.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(246, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "minute(s)"
        '
        'TXTDescriptionAcquittement
        '
        Me.TXTDescriptionAcquittement.Location = New System.Drawing.Point(12, 100)
        Me.TXTDescriptionAcquittement.Name = "TXTDescriptionAcquittement"
        Me.TXTDescriptionAcquittement.Size = New System.Drawing.Size(442, 22)
        Me.TXTDescriptionAcquittement.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(180, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Description de l'acquittement"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(123, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Alarmes à acquitter"
        '
        'PANAlarmeAAcquitter
        '
        Me.PANAlarmeAAcquitter.Controls.Add(Me.PictureBox2)
        Me.PANAlarmeAAcquitter.Controls.Add(Me.PictureBox1)
        Me.PANAlarmeAAcquitter.Controls.Add(Me.CBAlarmeB)
        Me.PANAlarmeAAcquitter.Controls.Add(Me.Label4)
        Me.PANAlarmeAAcquitter.Controls.Add(Me.CBAlarmeA)
        Me.PANAlarmeAAcquitter.Location = New System.Drawing.Point(12, 44)
        Me.PANAlarmeAAcquitter.Name = "PANAlarmeAAcquitter"
        Me.PANAlarmeAAcquitter.Size = New System.Drawing.Size(418, 27)
        Me.PANAlarmeAAcquitter.TabIndex = 8
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.alarme_a
        Me.PictureBox2.Location = New System.Drawing.Point(239, 5)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.alarme_b
        Me.PictureBox1.Location = New System.Drawing.Point(377, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'CBAlarmeB
        '
        Me.CBAlarmeB.AutoSize = True
        Me.CBAlarmeB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBAlarmeB.Location = New System.Drawing.Point(303, 6)
        Me.CBAlarmeB.Name = "CBAlarmeB"
        Me.CBAlarmeB.Size = New System.Drawing.Size(68, 17)
        Me.CBAlarmeB.TabIndex = 1
        Me.CBAlarmeB.Text = "Alarme B"
        Me.CBAlarmeB.UseVisualStyleBackColor = True
        '
        'CBAlarmeA
        '
        Me.CBAlarmeA.AutoSize = True
        Me.CBAlarmeA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBAlarmeA.Location = New System.Drawing.Point(165, 6)
        Me.CBAlarmeA.Name = "CBAlarmeA"
        Me.CBAlarmeA.Size = New System.Drawing.Size(68, 17)
        Me.CBAlarmeA.TabIndex = 0
        Me.CBAlarmeA.Text = "Alarme A"
        Me.CBAlarmeA.UseVisualStyleBackColor = True
        '
        'BTNValider
        '
        Me.BTNValider.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNValider.AutoSize = True
        Me.BTNValider.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNValider.Image = My.Resources.Resources.valider
        Me.BTNValider.Location = New System.Drawing.Point(293, 134)
        Me.BTNValider.Name = "BTNValider"
        Me.BTNValider.Size = New System.Drawing.Size(77, 26)
        Me.BTNValider.TabIndex = 1
        Me.BTNValider.Text = "Valider"
        Me.BTNValider.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNValider.UseVisualStyleBackColor = True
        '
        'BTNAnnuler
        '
        Me.BTNAnnuler.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNAnnuler.AutoSize = True
        Me.BTNAnnuler.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNAnnuler.Image = My.Resources.Resources.croix
        Me.BTNAnnuler.Location = New System.Drawing.Point(375, 134)
        Me.BTNAnnuler.Name = "BTNAnnuler"
        Me.BTNAnnuler.Size = New System.Drawing.Size(79, 26)
        Me.BTNAnnuler.TabIndex = 0
        Me.BTNAnnuler.Text = "Annuler"
        Me.BTNAnnuler.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNAnnuler.UseVisualStyleBackColor = True
        '
        'FRMEntrerInformationsAcquittement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(466, 172)
        Me.Controls.Add(Me.PANAlarmeAAcquitter)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TXTDescriptionAcquittement)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TXTDureeAcquittement)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BTNValider)
        Me.Controls.Add(Me.BTNAnnuler)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMEntrerInformationsAcquittement"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Renseignement des informations d'acquittement"
        Me.PANAlarmeAAcquitter.ResumeLayout(False)
        Me.PANAlarmeAAcquitter.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BTNAnnuler As System.Windows.Forms.Button
    Friend WithEvents BTNValider As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXTDureeAcquittement As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXTDescriptionAcquittement As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PANAlarmeAAcquitter As System.Windows.Forms.Panel
    Friend WithEvents CBAlarmeA As System.Windows.Forms.CheckBox
    Friend WithEvents CBAlarmeB As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
End Class
