<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMProduits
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMProduits))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TBFiltre = New System.Windows.Forms.TextBox()
        Me.LVProduits = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ILProduits = New System.Windows.Forms.ImageList(Me.components)
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.BTNRetirer = New System.Windows.Forms.Button()
        Me.BTNAjouter = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BTNExportProduct = New System.Windows.Forms.Button()
        Me.BTN_IminilogImport = New System.Windows.Forms.Button()
        Me.BTNImportList = New System.Windows.Forms.Button()
        Me.GBDetails = New System.Windows.Forms.GroupBox()
        Me.BTNEnregistrer = New System.Windows.Forms.Button()
        Me.CBCodeAuto = New System.Windows.Forms.CheckBox()
        Me.TBNom = New System.Windows.Forms.TextBox()
        Me.TBCode = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BTNFermer = New System.Windows.Forms.Button()
        Me.BTNEnvoyerAppareil = New System.Windows.Forms.Button()
        Me.LBLIminilide = New System.Windows.Forms.Label()
        Me.BTNRecharger = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GBDetails.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.FlowLayoutPanel2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GBDetails)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TBFiltre)
        Me.GroupBox1.Controls.Add(Me.LVProduits)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TBFiltre
        '
        resources.ApplyResources(Me.TBFiltre, "TBFiltre")
        Me.TBFiltre.Name = "TBFiltre"
        '
        'LVProduits
        '
        resources.ApplyResources(Me.LVProduits, "LVProduits")
        Me.LVProduits.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LVProduits.FullRowSelect = True
        Me.LVProduits.HideSelection = False
        Me.LVProduits.MultiSelect = False
        Me.LVProduits.Name = "LVProduits"
        Me.LVProduits.SmallImageList = Me.ILProduits
        Me.LVProduits.UseCompatibleStateImageBehavior = False
        Me.LVProduits.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ILProduits
        '
        Me.ILProduits.ImageStream = CType(resources.GetObject("ILProduits.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILProduits.TransparentColor = System.Drawing.Color.Transparent
        Me.ILProduits.Images.SetKeyName(0, "produitfini.png")
        '
        'FlowLayoutPanel2
        '
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.Controls.Add(Me.BTNRetirer)
        Me.FlowLayoutPanel2.Controls.Add(Me.BTNAjouter)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'BTNRetirer
        '
        resources.ApplyResources(Me.BTNRetirer, "BTNRetirer")
        Me.BTNRetirer.Image = My.Resources.Resources.delete
        Me.BTNRetirer.Name = "BTNRetirer"
        Me.BTNRetirer.UseVisualStyleBackColor = True
        '
        'BTNAjouter
        '
        resources.ApplyResources(Me.BTNAjouter, "BTNAjouter")
        Me.BTNAjouter.Image = My.Resources.Resources.add
        Me.BTNAjouter.Name = "BTNAjouter"
        Me.BTNAjouter.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox2.Controls.Add(Me.BTNImportList)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'BTNExportProduct
        '
        resources.ApplyResources(Me.BTNExportProduct, "BTNExportProduct")
        Me.BTNExportProduct.Name = "BTNExportProduct"
        Me.BTNExportProduct.UseVisualStyleBackColor = True
        '
        'BTN_IminilogImport
        '
        resources.ApplyResources(Me.BTN_IminilogImport, "BTN_IminilogImport")
        Me.BTN_IminilogImport.Name = "BTN_IminilogImport"
        Me.BTN_IminilogImport.UseVisualStyleBackColor = True
        '
        'BTNImportList
        '
        resources.ApplyResources(Me.BTNImportList, "BTNImportList")
        Me.BTNImportList.Name = "BTNImportList"
        Me.BTNImportList.UseVisualStyleBackColor = True
        '
        'GBDetails
        '
        resources.ApplyResources(Me.GBDetails, "GBDetails")
        Me.GBDetails.Controls.Add(Me.BTNEnregistrer)
        Me.GBDetails.Controls.Add(Me.CBCodeAuto)
        Me.GBDetails.Controls.Add(Me.TBNom)
        Me.GBDetails.Controls.Add(Me.TBCode)
        Me.GBDetails.Controls.Add(Me.Label3)
        Me.GBDetails.Controls.Add(Me.Label2)
        Me.GBDetails.Name = "GBDetails"
        Me.GBDetails.TabStop = False
        '
        'BTNEnregistrer
        '
        resources.ApplyResources(Me.BTNEnregistrer, "BTNEnregistrer")
        Me.BTNEnregistrer.Image = My.Resources.Resources.enregistrer
        Me.BTNEnregistrer.Name = "BTNEnregistrer"
        Me.BTNEnregistrer.UseVisualStyleBackColor = True
        '
        'CBCodeAuto
        '
        resources.ApplyResources(Me.CBCodeAuto, "CBCodeAuto")
        Me.CBCodeAuto.Name = "CBCodeAuto"
        Me.CBCodeAuto.UseVisualStyleBackColor = True
        '
        'TBNom
        '
        resources.ApplyResources(Me.TBNom, "TBNom")
        Me.TBNom.Name = "TBNom"
        '
        'TBCode
        '
        resources.ApplyResources(Me.TBCode, "TBCode")
        Me.TBCode.Name = "TBCode"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'BTNFermer
        '
        resources.ApplyResources(Me.BTNFermer, "BTNFermer")
        Me.BTNFermer.Image = My.Resources.Resources.croix
        Me.BTNFermer.Name = "BTNFermer"
        Me.BTNFermer.UseVisualStyleBackColor = True
        '
        'BTNEnvoyerAppareil
        '
        resources.ApplyResources(Me.BTNEnvoyerAppareil, "BTNEnvoyerAppareil")
        Me.BTNEnvoyerAppareil.Image = My.Resources.Resources.download
        Me.BTNEnvoyerAppareil.Name = "BTNEnvoyerAppareil"
        Me.BTNEnvoyerAppareil.UseVisualStyleBackColor = True
        '
        'LBLIminilide
        '
        resources.ApplyResources(Me.LBLIminilide, "LBLIminilide")
        Me.LBLIminilide.Name = "LBLIminilide"
        '
        'BTNRecharger
        '
        resources.ApplyResources(Me.BTNRecharger, "BTNRecharger")
        Me.BTNRecharger.Image = My.Resources.Resources.remise_a_zero
        Me.BTNRecharger.Name = "BTNRecharger"
        Me.BTNRecharger.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNFermer)
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNEnvoyerAppareil)
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNRecharger)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNExportProduct)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTN_IminilogImport)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'FRMProduits
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.LBLIminilide)
        Me.Controls.Add(Me.SplitContainer1)
        Me.MinimizeBox = False
        Me.Name = "FRMProduits"
        Me.ShowInTaskbar = False
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GBDetails.ResumeLayout(False)
        Me.GBDetails.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LVProduits As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BTNFermer As System.Windows.Forms.Button
    Friend WithEvents BTNEnvoyerAppareil As System.Windows.Forms.Button
    Friend WithEvents GBDetails As System.Windows.Forms.GroupBox
    Friend WithEvents CBCodeAuto As System.Windows.Forms.CheckBox
    Friend WithEvents TBNom As System.Windows.Forms.TextBox
    Friend WithEvents TBCode As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LBLIminilide As System.Windows.Forms.Label
    Friend WithEvents BTNAjouter As System.Windows.Forms.Button
    Friend WithEvents BTNRetirer As System.Windows.Forms.Button
    Friend WithEvents ILProduits As System.Windows.Forms.ImageList
    Friend WithEvents BTNEnregistrer As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TBFiltre As System.Windows.Forms.TextBox
    Friend WithEvents BTNRecharger As System.Windows.Forms.Button
    Friend WithEvents BTNExportProduct As System.Windows.Forms.Button
    Friend WithEvents BTNImportList As System.Windows.Forms.Button
    Friend WithEvents BTN_IminilogImport As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
