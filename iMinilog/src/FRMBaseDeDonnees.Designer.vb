<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMBaseDeDonnees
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMBaseDeDonnees))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BTNOuvrirRepertoire = New System.Windows.Forms.Button()
        Me.TXTCheminFichierBD = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LBLInfoMethodeMesures = New System.Windows.Forms.Label()
        Me.BTNMethodeMesure = New System.Windows.Forms.Button()
        Me.PANFichiersMesures = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXTTotalTailleFichiers = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LVFichiersMesures = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXTTailleFichierBD = New System.Windows.Forms.TextBox()
        Me.BTNFermer = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BtnOuvrirRepertoirePlan = New System.Windows.Forms.Button()
        Me.TXTCheminFicherImagePlan = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PANFichiersMesures.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.BTNOuvrirRepertoire)
        Me.Panel1.Controls.Add(Me.TXTCheminFichierBD)
        Me.Panel1.Name = "Panel1"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'BTNOuvrirRepertoire
        '
        resources.ApplyResources(Me.BTNOuvrirRepertoire, "BTNOuvrirRepertoire")
        Me.BTNOuvrirRepertoire.Image = My.Resources.folder
        Me.BTNOuvrirRepertoire.Name = "BTNOuvrirRepertoire"
        Me.BTNOuvrirRepertoire.UseVisualStyleBackColor = True
        '
        'TXTCheminFichierBD
        '
        resources.ApplyResources(Me.TXTCheminFichierBD, "TXTCheminFichierBD")
        Me.TXTCheminFichierBD.Name = "TXTCheminFichierBD"
        Me.TXTCheminFichierBD.ReadOnly = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.FlowLayoutPanel1)
        Me.Panel2.Controls.Add(Me.LBLInfoMethodeMesures)
        Me.Panel2.Controls.Add(Me.BTNMethodeMesure)
        Me.Panel2.Controls.Add(Me.PANFichiersMesures)
        Me.Panel2.Name = "Panel2"
        '
        'LBLInfoMethodeMesures
        '
        resources.ApplyResources(Me.LBLInfoMethodeMesures, "LBLInfoMethodeMesures")
        Me.LBLInfoMethodeMesures.Name = "LBLInfoMethodeMesures"
        '
        'BTNMethodeMesure
        '
        resources.ApplyResources(Me.BTNMethodeMesure, "BTNMethodeMesure")
        Me.BTNMethodeMesure.Name = "BTNMethodeMesure"
        Me.BTNMethodeMesure.UseVisualStyleBackColor = True
        '
        'PANFichiersMesures
        '
        resources.ApplyResources(Me.PANFichiersMesures, "PANFichiersMesures")
        Me.PANFichiersMesures.Controls.Add(Me.FlowLayoutPanel2)
        Me.PANFichiersMesures.Controls.Add(Me.Label3)
        Me.PANFichiersMesures.Controls.Add(Me.LVFichiersMesures)
        Me.PANFichiersMesures.Name = "PANFichiersMesures"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'TXTTotalTailleFichiers
        '
        resources.ApplyResources(Me.TXTTotalTailleFichiers, "TXTTotalTailleFichiers")
        Me.TXTTotalTailleFichiers.Name = "TXTTotalTailleFichiers"
        Me.TXTTotalTailleFichiers.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'LVFichiersMesures
        '
        resources.ApplyResources(Me.LVFichiersMesures, "LVFichiersMesures")
        Me.LVFichiersMesures.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LVFichiersMesures.FullRowSelect = True
        Me.LVFichiersMesures.HideSelection = False
        Me.LVFichiersMesures.Name = "LVFichiersMesures"
        Me.LVFichiersMesures.UseCompatibleStateImageBehavior = False
        Me.LVFichiersMesures.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.Name = "Label2"
        '
        'TXTTailleFichierBD
        '
        resources.ApplyResources(Me.TXTTailleFichierBD, "TXTTailleFichierBD")
        Me.TXTTailleFichierBD.Name = "TXTTailleFichierBD"
        Me.TXTTailleFichierBD.ReadOnly = True
        '
        'BTNFermer
        '
        resources.ApplyResources(Me.BTNFermer, "BTNFermer")
        Me.BTNFermer.Image = My.Resources.croix
        Me.BTNFermer.Name = "BTNFermer"
        Me.BTNFermer.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.BtnOuvrirRepertoirePlan)
        Me.GroupBox3.Controls.Add(Me.TXTCheminFicherImagePlan)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'BtnOuvrirRepertoirePlan
        '
        resources.ApplyResources(Me.BtnOuvrirRepertoirePlan, "BtnOuvrirRepertoirePlan")
        Me.BtnOuvrirRepertoirePlan.Image = My.Resources.folder
        Me.BtnOuvrirRepertoirePlan.Name = "BtnOuvrirRepertoirePlan"
        Me.BtnOuvrirRepertoirePlan.UseVisualStyleBackColor = True
        '
        'TXTCheminFicherImagePlan
        '
        resources.ApplyResources(Me.TXTCheminFicherImagePlan, "TXTCheminFicherImagePlan")
        Me.TXTCheminFicherImagePlan.Name = "TXTCheminFicherImagePlan"
        Me.TXTCheminFicherImagePlan.ReadOnly = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.Label2)
        Me.FlowLayoutPanel1.Controls.Add(Me.TXTTailleFichierBD)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FlowLayoutPanel2
        '
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.Controls.Add(Me.Label4)
        Me.FlowLayoutPanel2.Controls.Add(Me.TXTTotalTailleFichiers)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'FRMBaseDeDonnees
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.BTNFermer)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMBaseDeDonnees"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.PANFichiersMesures.ResumeLayout(False)
        Me.PANFichiersMesures.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXTCheminFichierBD As System.Windows.Forms.TextBox
    Friend WithEvents BTNOuvrirRepertoire As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BTNMethodeMesure As System.Windows.Forms.Button
    Friend WithEvents LBLInfoMethodeMesures As System.Windows.Forms.Label
    Friend WithEvents TXTTailleFichierBD As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents BTNFermer As System.Windows.Forms.Button
    Friend WithEvents PANFichiersMesures As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LVFichiersMesures As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXTTotalTailleFichiers As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TXTCheminFicherImagePlan As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BtnOuvrirRepertoirePlan As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
End Class
