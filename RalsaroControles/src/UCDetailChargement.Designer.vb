<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCDetailChargement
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
        Me.LBLDescription = New System.Windows.Forms.Label()
        Me.TLPPrincipal = New System.Windows.Forms.TableLayoutPanel()
        Me.PBAvancement = New System.Windows.Forms.ProgressBar()
        Me.LBLPourcentage = New System.Windows.Forms.Label()
        Me.TLPPrincipal.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBLDescription
        '
        Me.LBLDescription.AutoSize = True
        Me.LBLDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBLDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLDescription.Location = New System.Drawing.Point(3, 0)
        Me.LBLDescription.Name = "LBLDescription"
        Me.LBLDescription.Size = New System.Drawing.Size(209, 24)
        Me.LBLDescription.TabIndex = 0
        Me.LBLDescription.Text = "Liste des denrées"
        Me.LBLDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TLPPrincipal
        '
        Me.TLPPrincipal.ColumnCount = 3
        Me.TLPPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLPPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLPPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 61.0!))
        Me.TLPPrincipal.Controls.Add(Me.LBLDescription, 0, 0)
        Me.TLPPrincipal.Controls.Add(Me.PBAvancement, 1, 0)
        Me.TLPPrincipal.Controls.Add(Me.LBLPourcentage, 2, 0)
        Me.TLPPrincipal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLPPrincipal.Location = New System.Drawing.Point(0, 0)
        Me.TLPPrincipal.Name = "TLPPrincipal"
        Me.TLPPrincipal.RowCount = 1
        Me.TLPPrincipal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLPPrincipal.Size = New System.Drawing.Size(491, 24)
        Me.TLPPrincipal.TabIndex = 1
        '
        'PBAvancement
        '
        Me.PBAvancement.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBAvancement.Location = New System.Drawing.Point(218, 3)
        Me.PBAvancement.Name = "PBAvancement"
        Me.PBAvancement.Size = New System.Drawing.Size(209, 18)
        Me.PBAvancement.TabIndex = 1
        Me.PBAvancement.Value = 50
        '
        'LBLPourcentage
        '
        Me.LBLPourcentage.AutoSize = True
        Me.LBLPourcentage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBLPourcentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLPourcentage.Location = New System.Drawing.Point(433, 0)
        Me.LBLPourcentage.Name = "LBLPourcentage"
        Me.LBLPourcentage.Size = New System.Drawing.Size(55, 24)
        Me.LBLPourcentage.TabIndex = 2
        Me.LBLPourcentage.Text = "42 %"
        Me.LBLPourcentage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UCDetailChargement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TLPPrincipal)
        Me.Name = "UCDetailChargement"
        Me.Size = New System.Drawing.Size(491, 24)
        Me.TLPPrincipal.ResumeLayout(False)
        Me.TLPPrincipal.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LBLDescription As System.Windows.Forms.Label
    Friend WithEvents TLPPrincipal As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PBAvancement As System.Windows.Forms.ProgressBar
    Friend WithEvents LBLPourcentage As System.Windows.Forms.Label

End Class
