<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LidePlanControleSimple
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LidePlanControleSimple))
        Me.GBDeplacements = New System.Windows.Forms.GroupBox()
        Me.BTNMonde = New System.Windows.Forms.Button()
        Me.BTNDeplHaut = New System.Windows.Forms.Button()
        Me.BTNDeplBas = New System.Windows.Forms.Button()
        Me.BTNDeplGauche = New System.Windows.Forms.Button()
        Me.BTNDeplDroite = New System.Windows.Forms.Button()
        Me.TTPrincipal = New System.Windows.Forms.ToolTip(Me.components)
        Me.BTNZoomNormal = New System.Windows.Forms.Button()
        Me.BTNZoomSelection = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LBLEtatCGLide = New System.Windows.Forms.Label()
        Me.LBLChronoPourc = New System.Windows.Forms.Label()
        Me.PBChrono = New System.Windows.Forms.ProgressBar()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TXTAcquittement = New System.Windows.Forms.TextBox()
        Me.BTNAcquitter = New System.Windows.Forms.Button()
        Me.LVAlarmesEnCours = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ILAlarmes = New System.Windows.Forms.ImageList(Me.components)
        Me.TXTAlarmeEnCours = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GBDeplacements.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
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
        Me.GBDeplacements.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBDeplacements.Location = New System.Drawing.Point(3, 3)
        Me.GBDeplacements.Name = "GBDeplacements"
        Me.GBDeplacements.Size = New System.Drawing.Size(153, 128)
        Me.GBDeplacements.TabIndex = 29
        Me.GBDeplacements.TabStop = False
        Me.GBDeplacements.Text = "Vue des écrans"
        '
        'BTNMonde
        '
        Me.BTNMonde.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTNMonde.Image = My.Resources.Resources.world
        Me.BTNMonde.Location = New System.Drawing.Point(57, 54)
        Me.BTNMonde.Name = "BTNMonde"
        Me.BTNMonde.Size = New System.Drawing.Size(40, 30)
        Me.BTNMonde.TabIndex = 5
        Me.TTPrincipal.SetToolTip(Me.BTNMonde, "Déplacer la vue vers le bas")
        Me.BTNMonde.UseVisualStyleBackColor = True
        '
        'BTNDeplHaut
        '
        Me.BTNDeplHaut.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTNDeplHaut.Image = CType(resources.GetObject("BTNDeplHaut.Image"), System.Drawing.Image)
        Me.BTNDeplHaut.Location = New System.Drawing.Point(57, 18)
        Me.BTNDeplHaut.Name = "BTNDeplHaut"
        Me.BTNDeplHaut.Size = New System.Drawing.Size(40, 30)
        Me.BTNDeplHaut.TabIndex = 1
        Me.TTPrincipal.SetToolTip(Me.BTNDeplHaut, "Déplacer la vue vers le haut")
        Me.BTNDeplHaut.UseVisualStyleBackColor = True
        '
        'BTNDeplBas
        '
        Me.BTNDeplBas.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTNDeplBas.Image = CType(resources.GetObject("BTNDeplBas.Image"), System.Drawing.Image)
        Me.BTNDeplBas.Location = New System.Drawing.Point(57, 90)
        Me.BTNDeplBas.Name = "BTNDeplBas"
        Me.BTNDeplBas.Size = New System.Drawing.Size(40, 30)
        Me.BTNDeplBas.TabIndex = 2
        Me.TTPrincipal.SetToolTip(Me.BTNDeplBas, "Déplacer la vue vers le bas")
        Me.BTNDeplBas.UseVisualStyleBackColor = True
        '
        'BTNDeplGauche
        '
        Me.BTNDeplGauche.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTNDeplGauche.Image = CType(resources.GetObject("BTNDeplGauche.Image"), System.Drawing.Image)
        Me.BTNDeplGauche.Location = New System.Drawing.Point(11, 54)
        Me.BTNDeplGauche.Name = "BTNDeplGauche"
        Me.BTNDeplGauche.Size = New System.Drawing.Size(40, 30)
        Me.BTNDeplGauche.TabIndex = 3
        Me.TTPrincipal.SetToolTip(Me.BTNDeplGauche, "Déplacer la vue vers la gauche")
        Me.BTNDeplGauche.UseVisualStyleBackColor = True
        '
        'BTNDeplDroite
        '
        Me.BTNDeplDroite.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTNDeplDroite.Image = CType(resources.GetObject("BTNDeplDroite.Image"), System.Drawing.Image)
        Me.BTNDeplDroite.Location = New System.Drawing.Point(103, 54)
        Me.BTNDeplDroite.Name = "BTNDeplDroite"
        Me.BTNDeplDroite.Size = New System.Drawing.Size(40, 30)
        Me.BTNDeplDroite.TabIndex = 4
        Me.TTPrincipal.SetToolTip(Me.BTNDeplDroite, "Déplacer la vue vers la droite")
        Me.BTNDeplDroite.UseVisualStyleBackColor = True
        '
        'BTNZoomNormal
        '
        Me.BTNZoomNormal.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTNZoomNormal.Image = My.Resources.Resources.annulation_zoom
        Me.BTNZoomNormal.Location = New System.Drawing.Point(14, 19)
        Me.BTNZoomNormal.Name = "BTNZoomNormal"
        Me.BTNZoomNormal.Size = New System.Drawing.Size(40, 30)
        Me.BTNZoomNormal.TabIndex = 7
        Me.TTPrincipal.SetToolTip(Me.BTNZoomNormal, "Annuler le zoom")
        Me.BTNZoomNormal.UseVisualStyleBackColor = True
        '
        'BTNZoomSelection
        '
        Me.BTNZoomSelection.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTNZoomSelection.Image = My.Resources.Resources.zoom_selection
        Me.BTNZoomSelection.Location = New System.Drawing.Point(103, 19)
        Me.BTNZoomSelection.Name = "BTNZoomSelection"
        Me.BTNZoomSelection.Size = New System.Drawing.Size(40, 30)
        Me.BTNZoomSelection.TabIndex = 6
        Me.TTPrincipal.SetToolTip(Me.BTNZoomSelection, "Zoomer avec la souris")
        Me.BTNZoomSelection.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.LBLEtatCGLide)
        Me.GroupBox1.Controls.Add(Me.LBLChronoPourc)
        Me.GroupBox1.Controls.Add(Me.PBChrono)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 206)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(153, 59)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Temps d'acquisition"
        '
        'LBLEtatCGLide
        '
        Me.LBLEtatCGLide.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLEtatCGLide.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLEtatCGLide.ForeColor = System.Drawing.Color.Red
        Me.LBLEtatCGLide.Location = New System.Drawing.Point(6, 18)
        Me.LBLEtatCGLide.Name = "LBLEtatCGLide"
        Me.LBLEtatCGLide.Size = New System.Drawing.Size(141, 35)
        Me.LBLEtatCGLide.TabIndex = 2
        Me.LBLEtatCGLide.Text = "CGLIDE STOPPÉE"
        Me.LBLEtatCGLide.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LBLEtatCGLide.Visible = False
        '
        'LBLChronoPourc
        '
        Me.LBLChronoPourc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLChronoPourc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLChronoPourc.Location = New System.Drawing.Point(11, 38)
        Me.LBLChronoPourc.Name = "LBLChronoPourc"
        Me.LBLChronoPourc.Size = New System.Drawing.Size(132, 15)
        Me.LBLChronoPourc.TabIndex = 1
        Me.LBLChronoPourc.Text = "0%"
        Me.LBLChronoPourc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PBChrono
        '
        Me.PBChrono.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBChrono.BackColor = System.Drawing.SystemColors.Control
        Me.PBChrono.Location = New System.Drawing.Point(6, 21)
        Me.PBChrono.Name = "PBChrono"
        Me.PBChrono.Size = New System.Drawing.Size(137, 17)
        Me.PBChrono.TabIndex = 0
        Me.PBChrono.Value = 50
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.TXTAcquittement)
        Me.GroupBox2.Controls.Add(Me.BTNAcquitter)
        Me.GroupBox2.Controls.Add(Me.LVAlarmesEnCours)
        Me.GroupBox2.Controls.Add(Me.TXTAlarmeEnCours)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 271)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(153, 245)
        Me.GroupBox2.TabIndex = 31
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Alarmes en cours"
        '
        'TXTAcquittement
        '
        Me.TXTAcquittement.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXTAcquittement.BackColor = System.Drawing.SystemColors.Control
        Me.TXTAcquittement.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXTAcquittement.Location = New System.Drawing.Point(6, 49)
        Me.TXTAcquittement.Multiline = True
        Me.TXTAcquittement.Name = "TXTAcquittement"
        Me.TXTAcquittement.ReadOnly = True
        Me.TXTAcquittement.Size = New System.Drawing.Size(141, 74)
        Me.TXTAcquittement.TabIndex = 3
        Me.TXTAcquittement.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BTNAcquitter
        '
        Me.BTNAcquitter.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTNAcquitter.AutoSize = True
        Me.BTNAcquitter.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNAcquitter.Enabled = False
        Me.BTNAcquitter.Image = My.Resources.Resources.acquitter
        Me.BTNAcquitter.Location = New System.Drawing.Point(35, 212)
        Me.BTNAcquitter.Name = "BTNAcquitter"
        Me.BTNAcquitter.Size = New System.Drawing.Size(86, 26)
        Me.BTNAcquitter.TabIndex = 2
        Me.BTNAcquitter.Text = "Acquitter"
        Me.BTNAcquitter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNAcquitter.UseVisualStyleBackColor = True
        '
        'LVAlarmesEnCours
        '
        Me.LVAlarmesEnCours.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVAlarmesEnCours.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.LVAlarmesEnCours.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVAlarmesEnCours.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LVAlarmesEnCours.HideSelection = False
        Me.LVAlarmesEnCours.Location = New System.Drawing.Point(6, 129)
        Me.LVAlarmesEnCours.Name = "LVAlarmesEnCours"
        Me.LVAlarmesEnCours.Size = New System.Drawing.Size(141, 77)
        Me.LVAlarmesEnCours.SmallImageList = Me.ILAlarmes
        Me.LVAlarmesEnCours.TabIndex = 1
        Me.LVAlarmesEnCours.UseCompatibleStateImageBehavior = False
        Me.LVAlarmesEnCours.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Poste"
        Me.ColumnHeader1.Width = 111
        '
        'ILAlarmes
        '
        Me.ILAlarmes.ImageStream = CType(resources.GetObject("ILAlarmes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILAlarmes.TransparentColor = System.Drawing.Color.Transparent
        Me.ILAlarmes.Images.SetKeyName(0, "alarme_a.png")
        Me.ILAlarmes.Images.SetKeyName(1, "alarme_b.png")
        '
        'TXTAlarmeEnCours
        '
        Me.TXTAlarmeEnCours.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXTAlarmeEnCours.BackColor = System.Drawing.SystemColors.Control
        Me.TXTAlarmeEnCours.Location = New System.Drawing.Point(6, 21)
        Me.TXTAlarmeEnCours.Name = "TXTAlarmeEnCours"
        Me.TXTAlarmeEnCours.ReadOnly = True
        Me.TXTAlarmeEnCours.Size = New System.Drawing.Size(141, 22)
        Me.TXTAlarmeEnCours.TabIndex = 0
        Me.TXTAlarmeEnCours.Text = "AUCUNE"
        Me.TXTAlarmeEnCours.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.BTNZoomNormal)
        Me.GroupBox3.Controls.Add(Me.BTNZoomSelection)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 137)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(153, 63)
        Me.GroupBox3.TabIndex = 32
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Zoom"
        '
        'LidePlanControleSimple
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GBDeplacements)
        Me.Name = "LidePlanControleSimple"
        Me.Size = New System.Drawing.Size(159, 536)
        Me.GBDeplacements.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBDeplacements As System.Windows.Forms.GroupBox
    Friend WithEvents BTNDeplHaut As System.Windows.Forms.Button
    Friend WithEvents BTNDeplBas As System.Windows.Forms.Button
    Friend WithEvents BTNDeplGauche As System.Windows.Forms.Button
    Friend WithEvents BTNDeplDroite As System.Windows.Forms.Button
    Friend WithEvents TTPrincipal As System.Windows.Forms.ToolTip
    Friend WithEvents BTNMonde As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PBChrono As System.Windows.Forms.ProgressBar
    Friend WithEvents LBLChronoPourc As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BTNAcquitter As System.Windows.Forms.Button
    Friend WithEvents LVAlarmesEnCours As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TXTAlarmeEnCours As System.Windows.Forms.TextBox
    Friend WithEvents ILAlarmes As System.Windows.Forms.ImageList
    Friend WithEvents TXTAcquittement As System.Windows.Forms.TextBox
    Friend WithEvents BTNZoomSelection As System.Windows.Forms.Button
    Friend WithEvents BTNZoomNormal As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LBLEtatCGLide As System.Windows.Forms.Label

End Class
