<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMMessageBox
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
        Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.PBIcone = New System.Windows.Forms.PictureBox()
        Me.BTNAfficherMasquerDetails = New System.Windows.Forms.Button()
        Me.LBLMessage = New System.Windows.Forms.Label()
        Me.PANDetails = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXTDetails = New System.Windows.Forms.TextBox()
        Me.FLPButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.TableLayoutPanel.SuspendLayout()
        CType(Me.PBIcone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PANDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel
        '
        Me.TableLayoutPanel.AutoSize = True
        Me.TableLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel.ColumnCount = 3
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel.Controls.Add(Me.PBIcone, 0, 0)
        Me.TableLayoutPanel.Controls.Add(Me.BTNAfficherMasquerDetails, 1, 1)
        Me.TableLayoutPanel.Controls.Add(Me.LBLMessage, 1, 0)
        Me.TableLayoutPanel.Controls.Add(Me.PANDetails, 0, 2)
        Me.TableLayoutPanel.Controls.Add(Me.FLPButtons, 0, 3)
        Me.TableLayoutPanel.Location = New System.Drawing.Point(22, 22)
        Me.TableLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel.MaximumSize = New System.Drawing.Size(550, 0)
        Me.TableLayoutPanel.MinimumSize = New System.Drawing.Size(275, 100)
        Me.TableLayoutPanel.Name = "TableLayoutPanel"
        Me.TableLayoutPanel.RowCount = 4
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel.Size = New System.Drawing.Size(547, 290)
        Me.TableLayoutPanel.TabIndex = 7
        '
        'PBIcone
        '
        Me.PBIcone.Location = New System.Drawing.Point(3, 3)
        Me.PBIcone.Name = "PBIcone"
        Me.PBIcone.Size = New System.Drawing.Size(32, 32)
        Me.PBIcone.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PBIcone.TabIndex = 1
        Me.PBIcone.TabStop = False
        '
        'BTNAfficherMasquerDetails
        '
        Me.BTNAfficherMasquerDetails.AutoSize = True
        Me.BTNAfficherMasquerDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTNAfficherMasquerDetails.Location = New System.Drawing.Point(45, 41)
        Me.BTNAfficherMasquerDetails.Name = "BTNAfficherMasquerDetails"
        Me.BTNAfficherMasquerDetails.Size = New System.Drawing.Size(102, 23)
        Me.BTNAfficherMasquerDetails.TabIndex = 6
        Me.BTNAfficherMasquerDetails.Text = "Afficher les détails"
        Me.BTNAfficherMasquerDetails.UseVisualStyleBackColor = True
        '
        'LBLMessage
        '
        Me.LBLMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LBLMessage.AutoEllipsis = True
        Me.LBLMessage.AutoSize = True
        Me.LBLMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLMessage.Location = New System.Drawing.Point(45, 0)
        Me.LBLMessage.MaximumSize = New System.Drawing.Size(0, 300)
        Me.LBLMessage.Name = "LBLMessage"
        Me.LBLMessage.Size = New System.Drawing.Size(57, 38)
        Me.LBLMessage.TabIndex = 0
        Me.LBLMessage.Text = "Label1"
        Me.LBLMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PANDetails
        '
        Me.PANDetails.AutoSize = True
        Me.TableLayoutPanel.SetColumnSpan(Me.PANDetails, 2)
        Me.PANDetails.Controls.Add(Me.Label1)
        Me.PANDetails.Controls.Add(Me.TXTDetails)
        Me.PANDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PANDetails.Location = New System.Drawing.Point(3, 70)
        Me.PANDetails.MaximumSize = New System.Drawing.Size(545, 172)
        Me.PANDetails.Name = "PANDetails"
        Me.PANDetails.Size = New System.Drawing.Size(509, 172)
        Me.PANDetails.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Détails techniques :"
        '
        'TXTDetails
        '
        Me.TXTDetails.Location = New System.Drawing.Point(0, 38)
        Me.TXTDetails.Multiline = True
        Me.TXTDetails.Name = "TXTDetails"
        Me.TXTDetails.ReadOnly = True
        Me.TXTDetails.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TXTDetails.Size = New System.Drawing.Size(506, 134)
        Me.TXTDetails.TabIndex = 3
        '
        'FLPButtons
        '
        Me.FLPButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FLPButtons.AutoSize = True
        Me.FLPButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel.SetColumnSpan(Me.FLPButtons, 3)
        Me.FLPButtons.Location = New System.Drawing.Point(444, 267)
        Me.FLPButtons.MinimumSize = New System.Drawing.Size(100, 20)
        Me.FLPButtons.Name = "FLPButtons"
        Me.FLPButtons.Size = New System.Drawing.Size(100, 20)
        Me.FLPButtons.TabIndex = 7
        '
        'FRMMessageBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(599, 322)
        Me.Controls.Add(Me.TableLayoutPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMMessageBox"
        Me.Padding = New System.Windows.Forms.Padding(10, 15, 5, 10)
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TableLayoutPanel.ResumeLayout(False)
        Me.TableLayoutPanel.PerformLayout()
        CType(Me.PBIcone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PANDetails.ResumeLayout(False)
        Me.PANDetails.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PBIcone As System.Windows.Forms.PictureBox
    Friend WithEvents TXTDetails As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PANDetails As System.Windows.Forms.Panel
    Friend WithEvents BTNAfficherMasquerDetails As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBLMessage As System.Windows.Forms.Label
    Friend WithEvents FLPButtons As System.Windows.Forms.FlowLayoutPanel

End Class
