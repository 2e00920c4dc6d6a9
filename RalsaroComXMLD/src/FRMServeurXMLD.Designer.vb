<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMServeurXMLD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMServeurXMLD))
        Me.Label1 = New System.Windows.Forms.Label
        Me.TXTURL = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TXTTimeOut = New System.Windows.Forms.TextBox
        Me.BTNPlusMoins = New System.Windows.Forms.Button
        Me.LVSites = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.BTNRetirerSite = New System.Windows.Forms.Button
        Me.BTNAjouterSite = New System.Windows.Forms.Button
        Me.BTNValider = New System.Windows.Forms.Button
        Me.BTNFermer = New System.Windows.Forms.Button
        Me.BTNTester = New System.Windows.Forms.Button
        Me.GBSites = New System.Windows.Forms.GroupBox
        Me.LBLNomSite = New System.Windows.Forms.Label
        Me.GBSites.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 15)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "URL :"
        '
        'TXTURL
        '
        Me.TXTURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXTURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXTURL.Location = New System.Drawing.Point(62, 12)
        Me.TXTURL.Margin = New System.Windows.Forms.Padding(4)
        Me.TXTURL.Name = "TXTURL"
        Me.TXTURL.Size = New System.Drawing.Size(399, 22)
        Me.TXTURL.TabIndex = 1
        Me.TXTURL.Text = "http://localhost:16055/"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(13, 45)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(134, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Timeout (secondes) :"
        '
        'TXTTimeOut
        '
        Me.TXTTimeOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXTTimeOut.Location = New System.Drawing.Point(155, 42)
        Me.TXTTimeOut.Margin = New System.Windows.Forms.Padding(4)
        Me.TXTTimeOut.MaxLength = 3
        Me.TXTTimeOut.Name = "TXTTimeOut"
        Me.TXTTimeOut.Size = New System.Drawing.Size(54, 22)
        Me.TXTTimeOut.TabIndex = 7
        Me.TXTTimeOut.Text = "15"
        Me.TXTTimeOut.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BTNPlusMoins
        '
        Me.BTNPlusMoins.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTNPlusMoins.AutoSize = True
        Me.BTNPlusMoins.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNPlusMoins.Location = New System.Drawing.Point(13, 361)
        Me.BTNPlusMoins.Margin = New System.Windows.Forms.Padding(4)
        Me.BTNPlusMoins.Name = "BTNPlusMoins"
        Me.BTNPlusMoins.Size = New System.Drawing.Size(53, 26)
        Me.BTNPlusMoins.TabIndex = 8
        Me.BTNPlusMoins.Text = "Plus..."
        Me.BTNPlusMoins.UseVisualStyleBackColor = True
        '
        'LVSites
        '
        Me.LVSites.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVSites.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.LVSites.FullRowSelect = True
        Me.LVSites.Location = New System.Drawing.Point(6, 21)
        Me.LVSites.MultiSelect = False
        Me.LVSites.Name = "LVSites"
        Me.LVSites.Size = New System.Drawing.Size(519, 222)
        Me.LVSites.TabIndex = 9
        Me.LVSites.UseCompatibleStateImageBehavior = False
        Me.LVSites.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Site"
        Me.ColumnHeader1.Width = 187
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "URL"
        Me.ColumnHeader2.Width = 232
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Timeout"
        Me.ColumnHeader3.Width = 68
        '
        'BTNRetirerSite
        '
        Me.BTNRetirerSite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNRetirerSite.AutoSize = True
        Me.BTNRetirerSite.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNRetirerSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTNRetirerSite.Image = Global.Ralsaro.Com.XMLD.My.Resources.Resources.delete
        Me.BTNRetirerSite.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTNRetirerSite.Location = New System.Drawing.Point(450, 250)
        Me.BTNRetirerSite.Margin = New System.Windows.Forms.Padding(4)
        Me.BTNRetirerSite.Name = "BTNRetirerSite"
        Me.BTNRetirerSite.Size = New System.Drawing.Size(74, 26)
        Me.BTNRetirerSite.TabIndex = 11
        Me.BTNRetirerSite.Text = "Retirer"
        Me.BTNRetirerSite.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNRetirerSite.UseVisualStyleBackColor = True
        '
        'BTNAjouterSite
        '
        Me.BTNAjouterSite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNAjouterSite.AutoSize = True
        Me.BTNAjouterSite.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNAjouterSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTNAjouterSite.Image = Global.Ralsaro.Com.XMLD.My.Resources.Resources.add
        Me.BTNAjouterSite.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTNAjouterSite.Location = New System.Drawing.Point(366, 250)
        Me.BTNAjouterSite.Margin = New System.Windows.Forms.Padding(4)
        Me.BTNAjouterSite.Name = "BTNAjouterSite"
        Me.BTNAjouterSite.Size = New System.Drawing.Size(76, 26)
        Me.BTNAjouterSite.TabIndex = 10
        Me.BTNAjouterSite.Text = "Ajouter"
        Me.BTNAjouterSite.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNAjouterSite.UseVisualStyleBackColor = True
        '
        'BTNValider
        '
        Me.BTNValider.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNValider.AutoSize = True
        Me.BTNValider.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNValider.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTNValider.Image = Global.Ralsaro.Com.XMLD.My.Resources.Resources.accept
        Me.BTNValider.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTNValider.Location = New System.Drawing.Point(380, 361)
        Me.BTNValider.Margin = New System.Windows.Forms.Padding(4)
        Me.BTNValider.Name = "BTNValider"
        Me.BTNValider.Size = New System.Drawing.Size(77, 26)
        Me.BTNValider.TabIndex = 5
        Me.BTNValider.Text = "Valider"
        Me.BTNValider.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNValider.UseVisualStyleBackColor = True
        '
        'BTNFermer
        '
        Me.BTNFermer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNFermer.AutoSize = True
        Me.BTNFermer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNFermer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTNFermer.Image = Global.Ralsaro.Com.XMLD.My.Resources.Resources.cross
        Me.BTNFermer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTNFermer.Location = New System.Drawing.Point(465, 361)
        Me.BTNFermer.Margin = New System.Windows.Forms.Padding(4)
        Me.BTNFermer.Name = "BTNFermer"
        Me.BTNFermer.Size = New System.Drawing.Size(77, 26)
        Me.BTNFermer.TabIndex = 4
        Me.BTNFermer.Text = "Fermer"
        Me.BTNFermer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNFermer.UseVisualStyleBackColor = True
        '
        'BTNTester
        '
        Me.BTNTester.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNTester.AutoSize = True
        Me.BTNTester.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BTNTester.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTNTester.Image = Global.Ralsaro.Com.XMLD.My.Resources.Resources.server_go
        Me.BTNTester.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTNTester.Location = New System.Drawing.Point(469, 10)
        Me.BTNTester.Margin = New System.Windows.Forms.Padding(4)
        Me.BTNTester.Name = "BTNTester"
        Me.BTNTester.Size = New System.Drawing.Size(73, 26)
        Me.BTNTester.TabIndex = 2
        Me.BTNTester.Text = "Tester"
        Me.BTNTester.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTNTester.UseVisualStyleBackColor = True
        '
        'GBSites
        '
        Me.GBSites.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBSites.Controls.Add(Me.LVSites)
        Me.GBSites.Controls.Add(Me.BTNRetirerSite)
        Me.GBSites.Controls.Add(Me.BTNAjouterSite)
        Me.GBSites.Location = New System.Drawing.Point(12, 71)
        Me.GBSites.Name = "GBSites"
        Me.GBSites.Size = New System.Drawing.Size(531, 283)
        Me.GBSites.TabIndex = 12
        Me.GBSites.TabStop = False
        Me.GBSites.Text = "Sites"
        '
        'LBLNomSite
        '
        Me.LBLNomSite.AutoSize = True
        Me.LBLNomSite.Location = New System.Drawing.Point(216, 45)
        Me.LBLNomSite.Name = "LBLNomSite"
        Me.LBLNomSite.Size = New System.Drawing.Size(0, 16)
        Me.LBLNomSite.TabIndex = 13
        '
        'FRMServeurXMLD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 400)
        Me.Controls.Add(Me.LBLNomSite)
        Me.Controls.Add(Me.GBSites)
        Me.Controls.Add(Me.BTNPlusMoins)
        Me.Controls.Add(Me.TXTTimeOut)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BTNValider)
        Me.Controls.Add(Me.BTNFermer)
        Me.Controls.Add(Me.BTNTester)
        Me.Controls.Add(Me.TXTURL)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMServeurXMLD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Adresse du serveur XMLD"
        Me.GBSites.ResumeLayout(False)
        Me.GBSites.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXTURL As System.Windows.Forms.TextBox
    Friend WithEvents BTNTester As System.Windows.Forms.Button
    Friend WithEvents BTNFermer As System.Windows.Forms.Button
    Friend WithEvents BTNValider As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXTTimeOut As System.Windows.Forms.TextBox
    Friend WithEvents BTNPlusMoins As System.Windows.Forms.Button
    Friend WithEvents LVSites As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents BTNAjouterSite As System.Windows.Forms.Button
    Friend WithEvents BTNRetirerSite As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GBSites As System.Windows.Forms.GroupBox
    Friend WithEvents LBLNomSite As System.Windows.Forms.Label
End Class
