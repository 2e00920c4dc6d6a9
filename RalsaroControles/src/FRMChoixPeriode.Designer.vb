<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMChoixPeriode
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMChoixPeriode))
        Me.DTPDebut = New System.Windows.Forms.DateTimePicker()
        Me.LBLTexte = New System.Windows.Forms.Label()
        Me.DTPFin = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DTPChoixJournee = New System.Windows.Forms.DateTimePicker()
        Me.BTNChoixJournee = New System.Windows.Forms.Button()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.BTNValider = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DTPDebut
        '
        resources.ApplyResources(Me.DTPDebut, "DTPDebut")
        Me.DTPDebut.Name = "DTPDebut"
        '
        'LBLTexte
        '
        resources.ApplyResources(Me.LBLTexte, "LBLTexte")
        Me.LBLTexte.Name = "LBLTexte"
        '
        'DTPFin
        '
        resources.ApplyResources(Me.DTPFin, "DTPFin")
        Me.DTPFin.Name = "DTPFin"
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
        'DTPChoixJournee
        '
        resources.ApplyResources(Me.DTPChoixJournee, "DTPChoixJournee")
        Me.DTPChoixJournee.Name = "DTPChoixJournee"
        '
        'BTNChoixJournee
        '
        resources.ApplyResources(Me.BTNChoixJournee, "BTNChoixJournee")
        Me.BTNChoixJournee.Image = My.Resources.Resources.calendrier
        Me.BTNChoixJournee.Name = "BTNChoixJournee"
        Me.BTNChoixJournee.UseVisualStyleBackColor = True
        '
        'BTNAnnuler
        '
        resources.ApplyResources(Me.BTNAnnuler, "BTNAnnuler")
        Me.BTNAnnuler.Image = My.Resources.Resources.cross
        Me.BTNAnnuler.Name = "BTNAnnuler"
        Me.BTNAnnuler.UseVisualStyleBackColor = True
        '
        'BTNValider
        '
        resources.ApplyResources(Me.BTNValider, "BTNValider")
        Me.BTNValider.Image = My.Resources.Resources.valider
        Me.BTNValider.Name = "BTNValider"
        Me.BTNValider.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNAnnuler)
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNValider)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FRMChoixPeriode
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BTNChoixJournee)
        Me.Controls.Add(Me.DTPChoixJournee)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DTPFin)
        Me.Controls.Add(Me.LBLTexte)
        Me.Controls.Add(Me.DTPDebut)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMChoixPeriode"
        Me.ShowInTaskbar = False
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DTPDebut As System.Windows.Forms.DateTimePicker
    Friend WithEvents LBLTexte As System.Windows.Forms.Label
    Friend WithEvents DTPFin As System.Windows.Forms.DateTimePicker
    Friend WithEvents BTNValider As System.Windows.Forms.Button
    Friend WithEvents BTNAnnuler As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BTNChoixJournee As System.Windows.Forms.Button
    Friend WithEvents DTPChoixJournee As System.Windows.Forms.DateTimePicker
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
