<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCValeur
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.LBLNom = New System.Windows.Forms.Label()
        Me.TXTChaineEntier = New System.Windows.Forms.TextBox()
        Me.CBBooleen = New System.Windows.Forms.CheckBox()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.LBLNom)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TXTChaineEntier)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CBBooleen)
        Me.SplitContainer1.Size = New System.Drawing.Size(667, 26)
        Me.SplitContainer1.SplitterDistance = 428
        Me.SplitContainer1.TabIndex = 0
        '
        'LBLNom
        '
        Me.LBLNom.AutoSize = True
        Me.LBLNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLNom.Location = New System.Drawing.Point(6, 5)
        Me.LBLNom.Name = "LBLNom"
        Me.LBLNom.Size = New System.Drawing.Size(49, 16)
        Me.LBLNom.TabIndex = 0
        Me.LBLNom.Text = "Label1"
        '
        'TXTChaineEntier
        '
        Me.TXTChaineEntier.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXTChaineEntier.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXTChaineEntier.Location = New System.Drawing.Point(3, 2)
        Me.TXTChaineEntier.Name = "TXTChaineEntier"
        Me.TXTChaineEntier.Size = New System.Drawing.Size(229, 22)
        Me.TXTChaineEntier.TabIndex = 1
        '
        'CBBooleen
        '
        Me.CBBooleen.AutoSize = True
        Me.CBBooleen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBBooleen.Location = New System.Drawing.Point(3, 7)
        Me.CBBooleen.Name = "CBBooleen"
        Me.CBBooleen.Size = New System.Drawing.Size(15, 14)
        Me.CBBooleen.TabIndex = 0
        Me.CBBooleen.UseVisualStyleBackColor = True
        Me.CBBooleen.Visible = False
        '
        'UCValeur
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "UCValeur"
        Me.Size = New System.Drawing.Size(667, 26)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents LBLNom As System.Windows.Forms.Label
    Friend WithEvents TXTChaineEntier As System.Windows.Forms.TextBox
    Friend WithEvents CBBooleen As System.Windows.Forms.CheckBox

End Class
