<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMChoixImportProduit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMChoixImportProduit))
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.CKB_Header = New System.Windows.Forms.CheckBox()
        Me.CKB_CodeProduit = New System.Windows.Forms.CheckBox()
        Me.CKB_Tab = New System.Windows.Forms.CheckBox()
        Me.CKB_Comma = New System.Windows.Forms.CheckBox()
        Me.CKB_Semicolon = New System.Windows.Forms.CheckBox()
        Me.CKB_Space = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXTB_Custom = New System.Windows.Forms.TextBox()
        Me.CKB_Custom = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBOX_Encoding = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_OK
        '
        resources.ApplyResources(Me.BTN_OK, "BTN_OK")
        Me.BTN_OK.Image = My.Resources.valider
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.UseVisualStyleBackColor = True
        '
        'BTN_Cancel
        '
        resources.ApplyResources(Me.BTN_Cancel, "BTN_Cancel")
        Me.BTN_Cancel.Image = My.Resources.croix
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = True
        '
        'CKB_Header
        '
        resources.ApplyResources(Me.CKB_Header, "CKB_Header")
        Me.CKB_Header.Name = "CKB_Header"
        Me.CKB_Header.UseVisualStyleBackColor = True
        '
        'CKB_CodeProduit
        '
        resources.ApplyResources(Me.CKB_CodeProduit, "CKB_CodeProduit")
        Me.CKB_CodeProduit.Name = "CKB_CodeProduit"
        Me.CKB_CodeProduit.UseVisualStyleBackColor = True
        '
        'CKB_Tab
        '
        resources.ApplyResources(Me.CKB_Tab, "CKB_Tab")
        Me.CKB_Tab.Name = "CKB_Tab"
        Me.CKB_Tab.UseVisualStyleBackColor = True
        '
        'CKB_Comma
        '
        resources.ApplyResources(Me.CKB_Comma, "CKB_Comma")
        Me.CKB_Comma.Name = "CKB_Comma"
        Me.CKB_Comma.UseVisualStyleBackColor = True
        '
        'CKB_Semicolon
        '
        resources.ApplyResources(Me.CKB_Semicolon, "CKB_Semicolon")
        Me.CKB_Semicolon.Name = "CKB_Semicolon"
        Me.CKB_Semicolon.UseVisualStyleBackColor = True
        '
        'CKB_Space
        '
        resources.ApplyResources(Me.CKB_Space, "CKB_Space")
        Me.CKB_Space.Name = "CKB_Space"
        Me.CKB_Space.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.TXTB_Custom)
        Me.GroupBox1.Controls.Add(Me.CKB_Custom)
        Me.GroupBox1.Controls.Add(Me.CKB_Semicolon)
        Me.GroupBox1.Controls.Add(Me.CKB_Space)
        Me.GroupBox1.Controls.Add(Me.CKB_Tab)
        Me.GroupBox1.Controls.Add(Me.CKB_Comma)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'TXTB_Custom
        '
        resources.ApplyResources(Me.TXTB_Custom, "TXTB_Custom")
        Me.TXTB_Custom.Name = "TXTB_Custom"
        Me.TXTB_Custom.TabStop = False
        '
        'CKB_Custom
        '
        resources.ApplyResources(Me.CKB_Custom, "CKB_Custom")
        Me.CKB_Custom.Name = "CKB_Custom"
        Me.CKB_Custom.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'CBOX_Encoding
        '
        resources.ApplyResources(Me.CBOX_Encoding, "CBOX_Encoding")
        Me.CBOX_Encoding.DisplayMember = "0"
        Me.CBOX_Encoding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBOX_Encoding.FormattingEnabled = True
        Me.CBOX_Encoding.Items.AddRange(New Object() {resources.GetString("CBOX_Encoding.Items"), resources.GetString("CBOX_Encoding.Items1")})
        Me.CBOX_Encoding.Name = "CBOX_Encoding"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTN_Cancel)
        Me.FlowLayoutPanel1.Controls.Add(Me.BTN_OK)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FRMChoixImportProduit
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CBOX_Encoding)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CKB_CodeProduit)
        Me.Controls.Add(Me.CKB_Header)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMChoixImportProduit"
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents CKB_Header As System.Windows.Forms.CheckBox
    Friend WithEvents CKB_CodeProduit As System.Windows.Forms.CheckBox
    Friend WithEvents CKB_Tab As System.Windows.Forms.CheckBox
    Friend WithEvents CKB_Comma As System.Windows.Forms.CheckBox
    Friend WithEvents CKB_Semicolon As System.Windows.Forms.CheckBox
    Friend WithEvents CKB_Space As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXTB_Custom As System.Windows.Forms.TextBox
    Friend WithEvents CKB_Custom As System.Windows.Forms.CheckBox
    Friend WithEvents CBOX_Encoding As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
