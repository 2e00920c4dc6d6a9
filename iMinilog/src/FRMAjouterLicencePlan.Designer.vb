<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMAjouterLicencePlan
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMAjouterLicencePlan))
        Me.Btn_Annuler = New System.Windows.Forms.Button
        Me.Btn_Valider = New System.Windows.Forms.Button
        Me.LBL_Numero_Serie_Iminilide = New System.Windows.Forms.Label
        Me.LBL_Licence_Plan = New System.Windows.Forms.Label
        Me.TextBox_licence_Plan = New System.Windows.Forms.TextBox
        Me.LBL_Titre_Licence_Plan = New System.Windows.Forms.Label
        Me.ComboBox_Iminilide = New System.Windows.Forms.ComboBox
        Me.LBL_Numero_Telephone = New System.Windows.Forms.Label
        Me.LinkLBL_Email = New System.Windows.Forms.LinkLabel
        Me.Label_Contacter_Ralsaro = New System.Windows.Forms.Label
        Me.LBL_info_erreur_valide = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label_Info_Activation = New System.Windows.Forms.Label
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Btn_Annuler
        '
        resources.ApplyResources(Me.Btn_Annuler, "Btn_Annuler")
        Me.Btn_Annuler.Image = My.Resources.Resources.croix
        Me.Btn_Annuler.Name = "Btn_Annuler"
        Me.Btn_Annuler.UseVisualStyleBackColor = True
        '
        'Btn_Valider
        '
        resources.ApplyResources(Me.Btn_Valider, "Btn_Valider")
        Me.Btn_Valider.BackColor = System.Drawing.SystemColors.Control
        Me.Btn_Valider.Image = My.Resources.Resources.valider
        Me.Btn_Valider.Name = "Btn_Valider"
        Me.Btn_Valider.UseVisualStyleBackColor = False
        '
        'LBL_Numero_Serie_Iminilide
        '
        resources.ApplyResources(Me.LBL_Numero_Serie_Iminilide, "LBL_Numero_Serie_Iminilide")
        Me.LBL_Numero_Serie_Iminilide.Name = "LBL_Numero_Serie_Iminilide"
        '
        'LBL_Licence_Plan
        '
        resources.ApplyResources(Me.LBL_Licence_Plan, "LBL_Licence_Plan")
        Me.LBL_Licence_Plan.Name = "LBL_Licence_Plan"
        '
        'TextBox_licence_Plan
        '
        Me.TextBox_licence_Plan.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        resources.ApplyResources(Me.TextBox_licence_Plan, "TextBox_licence_Plan")
        Me.TextBox_licence_Plan.Name = "TextBox_licence_Plan"
        '
        'LBL_Titre_Licence_Plan
        '
        resources.ApplyResources(Me.LBL_Titre_Licence_Plan, "LBL_Titre_Licence_Plan")
        Me.LBL_Titre_Licence_Plan.Name = "LBL_Titre_Licence_Plan"
        '
        'ComboBox_Iminilide
        '
        Me.ComboBox_Iminilide.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Iminilide.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox_Iminilide, "ComboBox_Iminilide")
        Me.ComboBox_Iminilide.Name = "ComboBox_Iminilide"
        '
        'LBL_Numero_Telephone
        '
        Me.LBL_Numero_Telephone.Image = My.Resources.Resources.telephone_go
        resources.ApplyResources(Me.LBL_Numero_Telephone, "LBL_Numero_Telephone")
        Me.LBL_Numero_Telephone.Name = "LBL_Numero_Telephone"
        '
        'LinkLBL_Email
        '
        Me.LinkLBL_Email.Image = My.Resources.Resources.email
        resources.ApplyResources(Me.LinkLBL_Email, "LinkLBL_Email")
        Me.LinkLBL_Email.Name = "LinkLBL_Email"
        Me.LinkLBL_Email.TabStop = True
        Me.LinkLBL_Email.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'Label_Contacter_Ralsaro
        '
        resources.ApplyResources(Me.Label_Contacter_Ralsaro, "Label_Contacter_Ralsaro")
        Me.Label_Contacter_Ralsaro.Name = "Label_Contacter_Ralsaro"
        '
        'LBL_info_erreur_valide
        '
        resources.ApplyResources(Me.LBL_info_erreur_valide, "LBL_info_erreur_valide")
        Me.LBL_info_erreur_valide.ForeColor = System.Drawing.Color.Green
        Me.LBL_info_erreur_valide.Name = "LBL_info_erreur_valide"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label_Info_Activation
        '
        resources.ApplyResources(Me.Label_Info_Activation, "Label_Info_Activation")
        Me.Label_Info_Activation.Name = "Label_Info_Activation"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.Btn_Annuler)
        Me.FlowLayoutPanel1.Controls.Add(Me.Btn_Valider)
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FRMAjouterLicencePlan
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Label_Info_Activation)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LBL_info_erreur_valide)
        Me.Controls.Add(Me.Label_Contacter_Ralsaro)
        Me.Controls.Add(Me.LinkLBL_Email)
        Me.Controls.Add(Me.LBL_Numero_Telephone)
        Me.Controls.Add(Me.ComboBox_Iminilide)
        Me.Controls.Add(Me.LBL_Titre_Licence_Plan)
        Me.Controls.Add(Me.TextBox_licence_Plan)
        Me.Controls.Add(Me.LBL_Licence_Plan)
        Me.Controls.Add(Me.LBL_Numero_Serie_Iminilide)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMAjouterLicencePlan"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Btn_Annuler As System.Windows.Forms.Button
    Friend WithEvents Btn_Valider As System.Windows.Forms.Button
    Friend WithEvents LBL_Numero_Serie_Iminilide As System.Windows.Forms.Label
    Friend WithEvents LBL_Licence_Plan As System.Windows.Forms.Label
    Friend WithEvents TextBox_licence_Plan As System.Windows.Forms.TextBox
    Friend WithEvents LBL_Titre_Licence_Plan As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Iminilide As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_Numero_Telephone As System.Windows.Forms.Label
    Friend WithEvents LinkLBL_Email As System.Windows.Forms.LinkLabel
    Friend WithEvents Label_Contacter_Ralsaro As System.Windows.Forms.Label
    Friend WithEvents LBL_info_erreur_valide As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label_Info_Activation As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
