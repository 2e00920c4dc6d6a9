<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCiMinilide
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
        Me.LBLNumeroSerie = New System.Windows.Forms.Label()
        Me.LBLNom = New System.Windows.Forms.Label()
        Me.TLPMesures = New System.Windows.Forms.TableLayoutPanel()
        Me.LBLDernierAcces = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LBLNumeroSerie
        '
        Me.LBLNumeroSerie.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLNumeroSerie.Location = New System.Drawing.Point(3, 25)
        Me.LBLNumeroSerie.Name = "LBLNumeroSerie"
        Me.LBLNumeroSerie.Size = New System.Drawing.Size(145, 14)
        Me.LBLNumeroSerie.TabIndex = 1
        Me.LBLNumeroSerie.Text = "0123456789"
        Me.LBLNumeroSerie.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LBLNom
        '
        Me.LBLNom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLNom.Location = New System.Drawing.Point(3, 0)
        Me.LBLNom.Name = "LBLNom"
        Me.LBLNom.Size = New System.Drawing.Size(145, 25)
        Me.LBLNom.TabIndex = 0
        Me.LBLNom.Text = "iMINILIDE"
        Me.LBLNom.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TLPMesures
        '
        Me.TLPMesures.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TLPMesures.ColumnCount = 1
        Me.TLPMesures.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TLPMesures.Location = New System.Drawing.Point(0, 69)
        Me.TLPMesures.Name = "TLPMesures"
        Me.TLPMesures.RowCount = 1
        Me.TLPMesures.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLPMesures.Size = New System.Drawing.Size(151, 60)
        Me.TLPMesures.TabIndex = 0
        '
        'LBLDernierAcces
        '
        Me.LBLDernierAcces.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLDernierAcces.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLDernierAcces.Location = New System.Drawing.Point(3, 39)
        Me.LBLDernierAcces.Name = "LBLDernierAcces"
        Me.LBLDernierAcces.Size = New System.Drawing.Size(145, 27)
        Me.LBLDernierAcces.TabIndex = 2
        Me.LBLDernierAcces.Text = "dernier accès"
        Me.LBLDernierAcces.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UCiMinilide
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LBLDernierAcces)
        Me.Controls.Add(Me.LBLNumeroSerie)
        Me.Controls.Add(Me.TLPMesures)
        Me.Controls.Add(Me.LBLNom)
        Me.Name = "UCiMinilide"
        Me.Size = New System.Drawing.Size(151, 129)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TLPMesures As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBLNumeroSerie As System.Windows.Forms.Label
    Friend WithEvents LBLNom As System.Windows.Forms.Label
    Friend WithEvents LBLDernierAcces As System.Windows.Forms.Label

End Class
