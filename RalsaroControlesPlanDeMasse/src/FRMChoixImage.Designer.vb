<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMChoixImage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMChoixImage))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Btn_Valider = New System.Windows.Forms.Button()
        Me.Btn_Annuler = New System.Windows.Forms.Button()
        Me.Label_Credit_Author = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.LV_Image = New System.Windows.Forms.ListView()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageList1, "ImageList1")
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Btn_Valider
        '
        resources.ApplyResources(Me.Btn_Valider, "Btn_Valider")
        Me.Btn_Valider.Image = Global.Ralsaro.Controles.PlanDeMasse.My.Resources.Resources.valider
        Me.Btn_Valider.Name = "Btn_Valider"
        Me.Btn_Valider.UseVisualStyleBackColor = True
        '
        'Btn_Annuler
        '
        resources.ApplyResources(Me.Btn_Annuler, "Btn_Annuler")
        Me.Btn_Annuler.Image = Global.Ralsaro.Controles.PlanDeMasse.My.Resources.Resources.croix
        Me.Btn_Annuler.Name = "Btn_Annuler"
        Me.Btn_Annuler.UseVisualStyleBackColor = True
        '
        'Label_Credit_Author
        '
        resources.ApplyResources(Me.Label_Credit_Author, "Label_Credit_Author")
        Me.Label_Credit_Author.Name = "Label_Credit_Author"
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.Btn_Annuler)
        Me.FlowLayoutPanel1.Controls.Add(Me.Btn_Valider)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'LV_Image
        '
        resources.ApplyResources(Me.LV_Image, "LV_Image")
        Me.LV_Image.HideSelection = False
        Me.LV_Image.LargeImageList = Me.ImageList1
        Me.LV_Image.MultiSelect = False
        Me.LV_Image.Name = "LV_Image"
        Me.LV_Image.UseCompatibleStateImageBehavior = False
        '
        'FRMChoixImage
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Label_Credit_Author)
        Me.Controls.Add(Me.LV_Image)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMChoixImage"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LV_Image As System.Windows.Forms.ListView
    Friend WithEvents Btn_Valider As System.Windows.Forms.Button
    Friend WithEvents Btn_Annuler As System.Windows.Forms.Button
    Friend WithEvents Label_Credit_Author As Label
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
End Class
