<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMChoixPeriodeMesure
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMChoixPeriodeMesure))
        Me.CBMouvementGraphique = New System.Windows.Forms.CheckBox()
        Me.CBVisualisationTempsReel = New System.Windows.Forms.CheckBox()
        Me.BTNChoixJournee = New System.Windows.Forms.Button()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.DTPDebut = New System.Windows.Forms.DateTimePicker()
        Me.DTPFin = New System.Windows.Forms.DateTimePicker()
        Me.DTPChoixJournee = New System.Windows.Forms.DateTimePicker()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.PANPeriode = New System.Windows.Forms.Panel()
        Me.PANTempsReel = New System.Windows.Forms.Panel()
        Me.LBLNomCapteur = New System.Windows.Forms.Label()
        Me.GBOptionsAffichage = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RBSuperposerUneCourbe = New System.Windows.Forms.RadioButton()
        Me.RBSuperposerCourbesSalles = New System.Windows.Forms.RadioButton()
        Me.RBSuperposerCourbes = New System.Windows.Forms.RadioButton()
        Me.CHKGraphiqueMemeFenetre = New System.Windows.Forms.CheckBox()
        Me.CHKEchellesCommunes = New System.Windows.Forms.CheckBox()
        Me.CHKAfficherSeuilsAlarme = New System.Windows.Forms.CheckBox()
        Me.CHKAfficherAlarmes = New System.Windows.Forms.CheckBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.PANPeriode.SuspendLayout()
        Me.PANTempsReel.SuspendLayout()
        Me.GBOptionsAffichage.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CBMouvementGraphique
        '
        resources.ApplyResources(Me.CBMouvementGraphique, "CBMouvementGraphique")
        Me.CBMouvementGraphique.Name = "CBMouvementGraphique"
        Me.CBMouvementGraphique.UseVisualStyleBackColor = True
        '
        'CBVisualisationTempsReel
        '
        resources.ApplyResources(Me.CBVisualisationTempsReel, "CBVisualisationTempsReel")
        Me.CBVisualisationTempsReel.Name = "CBVisualisationTempsReel"
        Me.CBVisualisationTempsReel.UseVisualStyleBackColor = True
        '
        'BTNChoixJournee
        '
        resources.ApplyResources(Me.BTNChoixJournee, "BTNChoixJournee")
        Me.BTNChoixJournee.Image = My.Resources.calendrier
        Me.BTNChoixJournee.Name = "BTNChoixJournee"
        Me.BTNChoixJournee.UseVisualStyleBackColor = True
        '
        'label4
        '
        resources.ApplyResources(Me.label4, "label4")
        Me.label4.Name = "label4"
        '
        'label3
        '
        resources.ApplyResources(Me.label3, "label3")
        Me.label3.Name = "label3"
        '
        'DTPDebut
        '
        resources.ApplyResources(Me.DTPDebut, "DTPDebut")
        Me.DTPDebut.Name = "DTPDebut"
        '
        'DTPFin
        '
        resources.ApplyResources(Me.DTPFin, "DTPFin")
        Me.DTPFin.Name = "DTPFin"
        '
        'DTPChoixJournee
        '
        resources.ApplyResources(Me.DTPChoixJournee, "DTPChoixJournee")
        Me.DTPChoixJournee.Name = "DTPChoixJournee"
        '
        'BTNOk
        '
        resources.ApplyResources(Me.BTNOk, "BTNOk")
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.UseVisualStyleBackColor = True
        '
        'BTNAnnuler
        '
        resources.ApplyResources(Me.BTNAnnuler, "BTNAnnuler")
        Me.BTNAnnuler.Image = My.Resources.croix
        Me.BTNAnnuler.Name = "BTNAnnuler"
        Me.BTNAnnuler.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.PANPeriode, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PANTempsReel, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'PANPeriode
        '
        Me.PANPeriode.Controls.Add(Me.BTNChoixJournee)
        Me.PANPeriode.Controls.Add(Me.label3)
        Me.PANPeriode.Controls.Add(Me.DTPChoixJournee)
        Me.PANPeriode.Controls.Add(Me.label4)
        Me.PANPeriode.Controls.Add(Me.DTPDebut)
        Me.PANPeriode.Controls.Add(Me.DTPFin)
        resources.ApplyResources(Me.PANPeriode, "PANPeriode")
        Me.PANPeriode.Name = "PANPeriode"
        '
        'PANTempsReel
        '
        resources.ApplyResources(Me.PANTempsReel, "PANTempsReel")
        Me.PANTempsReel.Controls.Add(Me.CBVisualisationTempsReel)
        Me.PANTempsReel.Controls.Add(Me.CBMouvementGraphique)
        Me.PANTempsReel.Name = "PANTempsReel"
        '
        'LBLNomCapteur
        '
        resources.ApplyResources(Me.LBLNomCapteur, "LBLNomCapteur")
        Me.LBLNomCapteur.Name = "LBLNomCapteur"
        '
        'GBOptionsAffichage
        '
        resources.ApplyResources(Me.GBOptionsAffichage, "GBOptionsAffichage")
        Me.GBOptionsAffichage.Controls.Add(Me.Panel1)
        Me.GBOptionsAffichage.Controls.Add(Me.CHKGraphiqueMemeFenetre)
        Me.GBOptionsAffichage.Controls.Add(Me.CHKEchellesCommunes)
        Me.GBOptionsAffichage.Controls.Add(Me.CHKAfficherSeuilsAlarme)
        Me.GBOptionsAffichage.Controls.Add(Me.CHKAfficherAlarmes)
        Me.GBOptionsAffichage.Name = "GBOptionsAffichage"
        Me.GBOptionsAffichage.TabStop = False
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.RBSuperposerUneCourbe)
        Me.Panel1.Controls.Add(Me.RBSuperposerCourbesSalles)
        Me.Panel1.Controls.Add(Me.RBSuperposerCourbes)
        Me.Panel1.Name = "Panel1"
        '
        'RBSuperposerUneCourbe
        '
        resources.ApplyResources(Me.RBSuperposerUneCourbe, "RBSuperposerUneCourbe")
        Me.RBSuperposerUneCourbe.Name = "RBSuperposerUneCourbe"
        Me.RBSuperposerUneCourbe.UseVisualStyleBackColor = True
        '
        'RBSuperposerCourbesSalles
        '
        resources.ApplyResources(Me.RBSuperposerCourbesSalles, "RBSuperposerCourbesSalles")
        Me.RBSuperposerCourbesSalles.Checked = True
        Me.RBSuperposerCourbesSalles.Name = "RBSuperposerCourbesSalles"
        Me.RBSuperposerCourbesSalles.TabStop = True
        Me.RBSuperposerCourbesSalles.UseVisualStyleBackColor = True
        '
        'RBSuperposerCourbes
        '
        resources.ApplyResources(Me.RBSuperposerCourbes, "RBSuperposerCourbes")
        Me.RBSuperposerCourbes.Name = "RBSuperposerCourbes"
        Me.RBSuperposerCourbes.UseVisualStyleBackColor = True
        '
        'CHKGraphiqueMemeFenetre
        '
        resources.ApplyResources(Me.CHKGraphiqueMemeFenetre, "CHKGraphiqueMemeFenetre")
        Me.CHKGraphiqueMemeFenetre.Name = "CHKGraphiqueMemeFenetre"
        Me.CHKGraphiqueMemeFenetre.UseVisualStyleBackColor = True
        '
        'CHKEchellesCommunes
        '
        resources.ApplyResources(Me.CHKEchellesCommunes, "CHKEchellesCommunes")
        Me.CHKEchellesCommunes.Checked = True
        Me.CHKEchellesCommunes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKEchellesCommunes.Name = "CHKEchellesCommunes"
        Me.CHKEchellesCommunes.UseVisualStyleBackColor = True
        '
        'CHKAfficherSeuilsAlarme
        '
        resources.ApplyResources(Me.CHKAfficherSeuilsAlarme, "CHKAfficherSeuilsAlarme")
        Me.CHKAfficherSeuilsAlarme.Checked = True
        Me.CHKAfficherSeuilsAlarme.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKAfficherSeuilsAlarme.Name = "CHKAfficherSeuilsAlarme"
        Me.CHKAfficherSeuilsAlarme.UseVisualStyleBackColor = True
        '
        'CHKAfficherAlarmes
        '
        resources.ApplyResources(Me.CHKAfficherAlarmes, "CHKAfficherAlarmes")
        Me.CHKAfficherAlarmes.Name = "CHKAfficherAlarmes"
        Me.CHKAfficherAlarmes.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNAnnuler)
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNOk)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'FRMChoixPeriodeMesure
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.GBOptionsAffichage)
        Me.Controls.Add(Me.LBLNomCapteur)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMChoixPeriodeMesure"
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.PANPeriode.ResumeLayout(False)
        Me.PANPeriode.PerformLayout()
        Me.PANTempsReel.ResumeLayout(False)
        Me.PANTempsReel.PerformLayout()
        Me.GBOptionsAffichage.ResumeLayout(False)
        Me.GBOptionsAffichage.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CBMouvementGraphique As System.Windows.Forms.CheckBox
    Friend WithEvents CBVisualisationTempsReel As System.Windows.Forms.CheckBox
    Friend WithEvents BTNChoixJournee As System.Windows.Forms.Button
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents DTPDebut As System.Windows.Forms.DateTimePicker
    Private WithEvents DTPFin As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPChoixJournee As System.Windows.Forms.DateTimePicker
    Private WithEvents BTNOk As System.Windows.Forms.Button
    Private WithEvents BTNAnnuler As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBLNomCapteur As System.Windows.Forms.Label
    Friend WithEvents GBOptionsAffichage As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RBSuperposerUneCourbe As System.Windows.Forms.RadioButton
    Friend WithEvents RBSuperposerCourbesSalles As System.Windows.Forms.RadioButton
    Friend WithEvents RBSuperposerCourbes As System.Windows.Forms.RadioButton
    Friend WithEvents CHKGraphiqueMemeFenetre As System.Windows.Forms.CheckBox
    Friend WithEvents CHKEchellesCommunes As System.Windows.Forms.CheckBox
    Friend WithEvents CHKAfficherSeuilsAlarme As System.Windows.Forms.CheckBox
    Friend WithEvents CHKAfficherAlarmes As System.Windows.Forms.CheckBox
    Friend WithEvents PANTempsReel As System.Windows.Forms.Panel
    Friend WithEvents PANPeriode As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel

End Class
