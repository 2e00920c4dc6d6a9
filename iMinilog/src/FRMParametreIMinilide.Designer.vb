<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMParametreIMinilide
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMParametreIMinilide))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXTNumeroSerie = New System.Windows.Forms.TextBox()
        Me.BTNValider = New System.Windows.Forms.Button()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.TXTNom1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXTType = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LBLVoies = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXTNom2 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXTDNS = New System.Windows.Forms.TextBox()
        Me.TXTPasserelle = New System.Windows.Forms.TextBox()
        Me.TXTMasque = New System.Windows.Forms.TextBox()
        Me.TXTIp = New System.Windows.Forms.TextBox()
        Me.CBDHCP = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXTMac = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TXTNumeroSerie
        '
        resources.ApplyResources(Me.TXTNumeroSerie, "TXTNumeroSerie")
        Me.TXTNumeroSerie.Name = "TXTNumeroSerie"
        Me.TXTNumeroSerie.ReadOnly = True
        '
        'BTNValider
        '
        resources.ApplyResources(Me.BTNValider, "BTNValider")
        Me.BTNValider.Image = My.Resources.valider
        Me.BTNValider.Name = "BTNValider"
        Me.BTNValider.UseVisualStyleBackColor = True
        '
        'BTNAnnuler
        '
        resources.ApplyResources(Me.BTNAnnuler, "BTNAnnuler")
        Me.BTNAnnuler.Image = My.Resources.croix
        Me.BTNAnnuler.Name = "BTNAnnuler"
        Me.BTNAnnuler.UseVisualStyleBackColor = True
        '
        'TXTNom1
        '
        resources.ApplyResources(Me.TXTNom1, "TXTNom1")
        Me.TXTNom1.Name = "TXTNom1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TXTType
        '
        resources.ApplyResources(Me.TXTType, "TXTType")
        Me.TXTType.Name = "TXTType"
        Me.TXTType.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'LBLVoies
        '
        resources.ApplyResources(Me.LBLVoies, "LBLVoies")
        Me.LBLVoies.Name = "LBLVoies"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'TXTNom2
        '
        resources.ApplyResources(Me.TXTNom2, "TXTNom2")
        Me.TXTNom2.Name = "TXTNom2"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXTDNS)
        Me.GroupBox1.Controls.Add(Me.TXTPasserelle)
        Me.GroupBox1.Controls.Add(Me.TXTMasque)
        Me.GroupBox1.Controls.Add(Me.TXTIp)
        Me.GroupBox1.Controls.Add(Me.CBDHCP)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TXTMac)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'TXTDNS
        '
        resources.ApplyResources(Me.TXTDNS, "TXTDNS")
        Me.TXTDNS.Name = "TXTDNS"
        '
        'TXTPasserelle
        '
        resources.ApplyResources(Me.TXTPasserelle, "TXTPasserelle")
        Me.TXTPasserelle.Name = "TXTPasserelle"
        '
        'TXTMasque
        '
        resources.ApplyResources(Me.TXTMasque, "TXTMasque")
        Me.TXTMasque.Name = "TXTMasque"
        '
        'TXTIp
        '
        resources.ApplyResources(Me.TXTIp, "TXTIp")
        Me.TXTIp.Name = "TXTIp"
        '
        'CBDHCP
        '
        Me.CBDHCP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBDHCP.FormattingEnabled = True
        Me.CBDHCP.Items.AddRange(New Object() {resources.GetString("CBDHCP.Items"), resources.GetString("CBDHCP.Items1")})
        resources.ApplyResources(Me.CBDHCP, "CBDHCP")
        Me.CBDHCP.Name = "CBDHCP"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'TXTMac
        '
        resources.ApplyResources(Me.TXTMac, "TXTMac")
        Me.TXTMac.Name = "TXTMac"
        Me.TXTMac.ReadOnly = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TXTNumeroSerie)
        Me.GroupBox2.Controls.Add(Me.TXTNom2)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.LBLVoies)
        Me.GroupBox2.Controls.Add(Me.TXTNom1)
        Me.GroupBox2.Controls.Add(Me.TXTType)
        Me.GroupBox2.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNAnnuler)
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNValider)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FRMParametreIMinilide
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMParametreIMinilide"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXTNumeroSerie As System.Windows.Forms.TextBox
    Friend WithEvents BTNValider As System.Windows.Forms.Button
    Friend WithEvents BTNAnnuler As System.Windows.Forms.Button
    Friend WithEvents TXTNom1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXTType As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LBLVoies As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXTNom2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXTMac As System.Windows.Forms.TextBox
    Friend WithEvents CBDHCP As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXTDNS As System.Windows.Forms.TextBox
    Friend WithEvents TXTPasserelle As System.Windows.Forms.TextBox
    Friend WithEvents TXTMasque As System.Windows.Forms.TextBox
    Friend WithEvents TXTIp As System.Windows.Forms.TextBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
