<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMCyclesParametres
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
        Me.BTNRecharger = New System.Windows.Forms.Button()
        Me.LBLIminilide = New System.Windows.Forms.Label()
        Me.BTNEnvoyerAppareil = New System.Windows.Forms.Button()
        Me.BTNFermer = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TBFiltre = New System.Windows.Forms.TextBox()
        Me.LVProduits = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.BTNRetirer = New System.Windows.Forms.Button()
        Me.BTNAjouter = New System.Windows.Forms.Button()
        Me.GBDetails = New System.Windows.Forms.GroupBox()
        Me.BTNEnregistrer = New System.Windows.Forms.Button()
        Me.TBNom = New System.Windows.Forms.TextBox()
        Me.TBCode = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GBDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTNRecharger
        '
        Me.BTNRecharger.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNRecharger.AutoSize = True
        Me.BTNRecharger.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNRecharger.Image = My.Resources.Resources.remise_a_zero
        Me.BTNRecharger.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNRecharger.Location = New System.Drawing.Point(497, 474)
        Me.BTNRecharger.Name = "BTNRecharger"
        Me.BTNRecharger.Size = New System.Drawing.Size(190, 26)
        Me.BTNRecharger.TabIndex = 10
        Me.BTNRecharger.Text = "Reload list from i-MINILide"
        Me.BTNRecharger.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNRecharger.UseVisualStyleBackColor = True
        '
        'LBLIminilide
        '
        Me.LBLIminilide.AutoSize = True
        Me.LBLIminilide.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LBLIminilide.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LBLIminilide.Location = New System.Drawing.Point(12, 9)
        Me.LBLIminilide.Name = "LBLIminilide"
        Me.LBLIminilide.Size = New System.Drawing.Size(83, 20)
        Me.LBLIminilide.TabIndex = 9
        Me.LBLIminilide.Text = "I-MINILide"
        '
        'BTNEnvoyerAppareil
        '
        Me.BTNEnvoyerAppareil.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNEnvoyerAppareil.AutoSize = True
        Me.BTNEnvoyerAppareil.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNEnvoyerAppareil.Image = My.Resources.Resources.download
        Me.BTNEnvoyerAppareil.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNEnvoyerAppareil.Location = New System.Drawing.Point(693, 474)
        Me.BTNEnvoyerAppareil.Name = "BTNEnvoyerAppareil"
        Me.BTNEnvoyerAppareil.Size = New System.Drawing.Size(162, 26)
        Me.BTNEnvoyerAppareil.TabIndex = 8
        Me.BTNEnvoyerAppareil.Text = "Send list to i-MINILide"
        Me.BTNEnvoyerAppareil.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNEnvoyerAppareil.UseVisualStyleBackColor = True
        '
        'BTNFermer
        '
        Me.BTNFermer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNFermer.AutoSize = True
        Me.BTNFermer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNFermer.Image = My.Resources.Resources.croix
        Me.BTNFermer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNFermer.Location = New System.Drawing.Point(861, 474)
        Me.BTNFermer.Name = "BTNFermer"
        Me.BTNFermer.Size = New System.Drawing.Size(69, 26)
        Me.BTNFermer.TabIndex = 7
        Me.BTNFermer.Text = "Close"
        Me.BTNFermer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNFermer.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 49)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel1MinSize = 5
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.BTNRetirer)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BTNAjouter)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GBDetails)
        Me.SplitContainer1.Panel2MinSize = 5
        Me.SplitContainer1.Size = New System.Drawing.Size(918, 419)
        Me.SplitContainer1.SplitterDistance = 271
        Me.SplitContainer1.SplitterWidth = 16
        Me.SplitContainer1.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TBFiltre)
        Me.GroupBox1.Controls.Add(Me.LVProduits)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(271, 419)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cycle list"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(6, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Filter"
        '
        'TBFiltre
        '
        Me.TBFiltre.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBFiltre.Location = New System.Drawing.Point(49, 21)
        Me.TBFiltre.Name = "TBFiltre"
        Me.TBFiltre.Size = New System.Drawing.Size(219, 22)
        Me.TBFiltre.TabIndex = 1
        '
        'LVProduits
        '
        Me.LVProduits.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVProduits.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LVProduits.FullRowSelect = True
        Me.LVProduits.HideSelection = False
        Me.LVProduits.Location = New System.Drawing.Point(3, 49)
        Me.LVProduits.MultiSelect = False
        Me.LVProduits.Name = "LVProduits"
        Me.LVProduits.Size = New System.Drawing.Size(265, 367)
        Me.LVProduits.TabIndex = 0
        Me.LVProduits.UseCompatibleStateImageBehavior = False
        Me.LVProduits.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Number"
        Me.ColumnHeader1.Width = 96
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Name"
        Me.ColumnHeader2.Width = 120
        '
        'BTNRetirer
        '
        Me.BTNRetirer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNRetirer.AutoSize = True
        Me.BTNRetirer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNRetirer.Image = My.Resources.Resources.delete
        Me.BTNRetirer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNRetirer.Location = New System.Drawing.Point(484, 390)
        Me.BTNRetirer.Name = "BTNRetirer"
        Me.BTNRetirer.Size = New System.Drawing.Size(144, 26)
        Me.BTNRetirer.TabIndex = 6
        Me.BTNRetirer.Text = "Remove this cycle"
        Me.BTNRetirer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNRetirer.UseVisualStyleBackColor = True
        '
        'BTNAjouter
        '
        Me.BTNAjouter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNAjouter.AutoSize = True
        Me.BTNAjouter.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNAjouter.Image = My.Resources.Resources.add
        Me.BTNAjouter.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNAjouter.Location = New System.Drawing.Point(346, 390)
        Me.BTNAjouter.Name = "BTNAjouter"
        Me.BTNAjouter.Size = New System.Drawing.Size(132, 26)
        Me.BTNAjouter.TabIndex = 5
        Me.BTNAjouter.Text = "Add a new cycle"
        Me.BTNAjouter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNAjouter.UseVisualStyleBackColor = True
        '
        'GBDetails
        '
        Me.GBDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBDetails.Controls.Add(Me.Label4)
        Me.GBDetails.Controls.Add(Me.GroupBox2)
        Me.GBDetails.Controls.Add(Me.BTNEnregistrer)
        Me.GBDetails.Controls.Add(Me.TBNom)
        Me.GBDetails.Controls.Add(Me.TBCode)
        Me.GBDetails.Controls.Add(Me.Label3)
        Me.GBDetails.Controls.Add(Me.Label2)
        Me.GBDetails.Location = New System.Drawing.Point(0, 0)
        Me.GBDetails.Name = "GBDetails"
        Me.GBDetails.Size = New System.Drawing.Size(619, 384)
        Me.GBDetails.TabIndex = 0
        Me.GBDetails.TabStop = False
        Me.GBDetails.Text = "Details"
        '
        'BTNEnregistrer
        '
        Me.BTNEnregistrer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNEnregistrer.AutoSize = True
        Me.BTNEnregistrer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNEnregistrer.Image = My.Resources.Resources.enregistrer
        Me.BTNEnregistrer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BTNEnregistrer.Location = New System.Drawing.Point(472, 352)
        Me.BTNEnregistrer.Name = "BTNEnregistrer"
        Me.BTNEnregistrer.Size = New System.Drawing.Size(141, 26)
        Me.BTNEnregistrer.TabIndex = 7
        Me.BTNEnregistrer.Text = "Save modification"
        Me.BTNEnregistrer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNEnregistrer.UseVisualStyleBackColor = True
        '
        'TBNom
        '
        Me.TBNom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBNom.Location = New System.Drawing.Point(166, 24)
        Me.TBNom.Name = "TBNom"
        Me.TBNom.Size = New System.Drawing.Size(447, 22)
        Me.TBNom.TabIndex = 3
        '
        'TBCode
        '
        Me.TBCode.Location = New System.Drawing.Point(68, 24)
        Me.TBCode.MaxLength = 10
        Me.TBCode.Name = "TBCode"
        Me.TBCode.Size = New System.Drawing.Size(28, 22)
        Me.TBCode.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(115, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(6, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Number"
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(9, 93)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(604, 253)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sections"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(6, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Type"
        '
        'FRMCyclesParametres
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 512)
        Me.Controls.Add(Me.BTNRecharger)
        Me.Controls.Add(Me.LBLIminilide)
        Me.Controls.Add(Me.BTNEnvoyerAppareil)
        Me.Controls.Add(Me.BTNFermer)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = False
        Me.Name = "FRMCyclesParametres"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cycles manager"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GBDetails.ResumeLayout(False)
        Me.GBDetails.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BTNRecharger As System.Windows.Forms.Button
    Friend WithEvents LBLIminilide As System.Windows.Forms.Label
    Friend WithEvents BTNEnvoyerAppareil As System.Windows.Forms.Button
    Friend WithEvents BTNFermer As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TBFiltre As System.Windows.Forms.TextBox
    Friend WithEvents LVProduits As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents BTNRetirer As System.Windows.Forms.Button
    Friend WithEvents BTNAjouter As System.Windows.Forms.Button
    Friend WithEvents GBDetails As System.Windows.Forms.GroupBox
    Friend WithEvents BTNEnregistrer As System.Windows.Forms.Button
    Friend WithEvents TBNom As System.Windows.Forms.TextBox
    Friend WithEvents TBCode As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
End Class
