<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LidePlanControleSimple2
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LidePlanControleSimple2))
        Me.GBListPlan = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Btn_Descendre_Ordre_Ecran = New System.Windows.Forms.Button()
        Me.Btn_Ajouter_Plan = New System.Windows.Forms.Button()
        Me.Btn_Supprimer_Plan = New System.Windows.Forms.Button()
        Me.Btn_Monter_Ordre_Ecran = New System.Windows.Forms.Button()
        Me.ListView_Ecran = New ListView()
        Me.GroupBox_Alarme_En_Cours = New System.Windows.Forms.GroupBox()
        Me.TV_AlarmeEnCours = New TreeView()
        Me.ImageList_TV_Alarme = New System.Windows.Forms.ImageList(Me.components)
        Me.BTNAcquitter = New System.Windows.Forms.Button()
        Me.TXTAlarmeEnCours = New System.Windows.Forms.TextBox()
        Me.TB_TailleGrid = New System.Windows.Forms.TrackBar()
        Me.CheckBox_Modifiable = New System.Windows.Forms.CheckBox()
        Me.GBModificationPlan = New System.Windows.Forms.GroupBox()
        Me.Label_Grille = New System.Windows.Forms.Label()
        Me.Btn_Enregistrer_Plan = New System.Windows.Forms.Button()
        Me.Btn_AfficherConfig = New System.Windows.Forms.Button()
        Me.Btn_EffacerSelection = New System.Windows.Forms.Button()
        Me.Btn_SelectionZone = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Btn_Zoom = New System.Windows.Forms.Button()
        Me.Btn_zoom_default = New System.Windows.Forms.Button()
        Me.Btn_zoom_moins = New System.Windows.Forms.Button()
        Me.Btn_zoom_plus = New System.Windows.Forms.Button()
        Me.GroupBox_Liste_View_Object = New System.Windows.Forms.GroupBox()
        Me.Btn_Ajouter_Object = New System.Windows.Forms.Button()
        Me.TreeView_Liste_Object = New TreeView()
        Me.Btn_Documentation = New System.Windows.Forms.Button()
        Me.GBListPlan.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox_Alarme_En_Cours.SuspendLayout()
        CType(Me.TB_TailleGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBModificationPlan.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox_Liste_View_Object.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBListPlan
        '
        resources.ApplyResources(Me.GBListPlan, "GBListPlan")
        Me.GBListPlan.Controls.Add(Me.TableLayoutPanel1)
        Me.GBListPlan.Controls.Add(Me.ListView_Ecran)
        Me.GBListPlan.Name = "GBListPlan"
        Me.GBListPlan.TabStop = False
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Btn_Descendre_Ordre_Ecran, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Btn_Ajouter_Plan, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Btn_Supprimer_Plan, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Btn_Monter_Ordre_Ecran, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Btn_Descendre_Ordre_Ecran
        '
        resources.ApplyResources(Me.Btn_Descendre_Ordre_Ecran, "Btn_Descendre_Ordre_Ecran")
        Me.Btn_Descendre_Ordre_Ecran.Image = My.Resources.Resources.ordre_bas
        Me.Btn_Descendre_Ordre_Ecran.Name = "Btn_Descendre_Ordre_Ecran"
        Me.Btn_Descendre_Ordre_Ecran.UseVisualStyleBackColor = True
        '
        'Btn_Ajouter_Plan
        '
        resources.ApplyResources(Me.Btn_Ajouter_Plan, "Btn_Ajouter_Plan")
        Me.Btn_Ajouter_Plan.Image = My.Resources.Resources.add
        Me.Btn_Ajouter_Plan.Name = "Btn_Ajouter_Plan"
        Me.Btn_Ajouter_Plan.UseVisualStyleBackColor = True
        '
        'Btn_Supprimer_Plan
        '
        resources.ApplyResources(Me.Btn_Supprimer_Plan, "Btn_Supprimer_Plan")
        Me.Btn_Supprimer_Plan.Image = My.Resources.Resources.delete
        Me.Btn_Supprimer_Plan.Name = "Btn_Supprimer_Plan"
        Me.Btn_Supprimer_Plan.UseVisualStyleBackColor = True
        '
        'Btn_Monter_Ordre_Ecran
        '
        resources.ApplyResources(Me.Btn_Monter_Ordre_Ecran, "Btn_Monter_Ordre_Ecran")
        Me.Btn_Monter_Ordre_Ecran.Image = My.Resources.Resources.ordre_haut
        Me.Btn_Monter_Ordre_Ecran.Name = "Btn_Monter_Ordre_Ecran"
        Me.Btn_Monter_Ordre_Ecran.UseVisualStyleBackColor = True
        '
        'ListView_Ecran
        '
        Me.ListView_Ecran.ActiverPersonnalisation = False
        resources.ApplyResources(Me.ListView_Ecran, "ListView_Ecran")
        Me.ListView_Ecran.CouleurFondEntete = System.Drawing.Color.White
        Me.ListView_Ecran.CouleurSeparations = System.Drawing.Color.Black
        Me.ListView_Ecran.CouleurTexte = System.Drawing.Color.Black
        Me.ListView_Ecran.EpaisseurSeparations = 1
        Me.ListView_Ecran.FullRowSelect = True
        Me.ListView_Ecran.GrasTexte = True
        Me.ListView_Ecran.GridLines = True
        Me.ListView_Ecran.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView_Ecran.HideSelection = False
        Me.ListView_Ecran.MultiSelect = False
        Me.ListView_Ecran.Name = "ListView_Ecran"
        Me.ListView_Ecran.OwnerDraw = True
        Me.ListView_Ecran.TailleTexte = 10.0!
        Me.ListView_Ecran.UseCompatibleStateImageBehavior = False
        Me.ListView_Ecran.View = System.Windows.Forms.View.Details
        '
        'GroupBox_Alarme_En_Cours
        '
        resources.ApplyResources(Me.GroupBox_Alarme_En_Cours, "GroupBox_Alarme_En_Cours")
        Me.GroupBox_Alarme_En_Cours.Controls.Add(Me.TV_AlarmeEnCours)
        Me.GroupBox_Alarme_En_Cours.Controls.Add(Me.BTNAcquitter)
        Me.GroupBox_Alarme_En_Cours.Controls.Add(Me.TXTAlarmeEnCours)
        Me.GroupBox_Alarme_En_Cours.Name = "GroupBox_Alarme_En_Cours"
        Me.GroupBox_Alarme_En_Cours.TabStop = False
        '
        'TV_AlarmeEnCours
        '
        resources.ApplyResources(Me.TV_AlarmeEnCours, "TV_AlarmeEnCours")
        Me.TV_AlarmeEnCours.ImageList = Me.ImageList_TV_Alarme
        Me.TV_AlarmeEnCours.Name = "TV_AlarmeEnCours"
        '
        'ImageList_TV_Alarme
        '
        Me.ImageList_TV_Alarme.ImageStream = CType(resources.GetObject("ImageList_TV_Alarme.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_TV_Alarme.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_TV_Alarme.Images.SetKeyName(0, "IMG_ACQUIT.png")
        Me.ImageList_TV_Alarme.Images.SetKeyName(1, "IMG_ALARM.png")
        '
        'BTNAcquitter
        '
        resources.ApplyResources(Me.BTNAcquitter, "BTNAcquitter")
        Me.BTNAcquitter.Image = My.Resources.Resources.acquitter
        Me.BTNAcquitter.Name = "BTNAcquitter"
        Me.BTNAcquitter.UseVisualStyleBackColor = True
        '
        'TXTAlarmeEnCours
        '
        resources.ApplyResources(Me.TXTAlarmeEnCours, "TXTAlarmeEnCours")
        Me.TXTAlarmeEnCours.BackColor = System.Drawing.SystemColors.Control
        Me.TXTAlarmeEnCours.Name = "TXTAlarmeEnCours"
        Me.TXTAlarmeEnCours.ReadOnly = True
        '
        'TB_TailleGrid
        '
        resources.ApplyResources(Me.TB_TailleGrid, "TB_TailleGrid")
        Me.TB_TailleGrid.LargeChange = 1
        Me.TB_TailleGrid.Name = "TB_TailleGrid"
        '
        'CheckBox_Modifiable
        '
        resources.ApplyResources(Me.CheckBox_Modifiable, "CheckBox_Modifiable")
        Me.CheckBox_Modifiable.Name = "CheckBox_Modifiable"
        Me.CheckBox_Modifiable.UseVisualStyleBackColor = True
        '
        'GBModificationPlan
        '
        resources.ApplyResources(Me.GBModificationPlan, "GBModificationPlan")
        Me.GBModificationPlan.Controls.Add(Me.Label_Grille)
        Me.GBModificationPlan.Controls.Add(Me.Btn_Enregistrer_Plan)
        Me.GBModificationPlan.Controls.Add(Me.TB_TailleGrid)
        Me.GBModificationPlan.Controls.Add(Me.Btn_AfficherConfig)
        Me.GBModificationPlan.Controls.Add(Me.CheckBox_Modifiable)
        Me.GBModificationPlan.Controls.Add(Me.Btn_EffacerSelection)
        Me.GBModificationPlan.Controls.Add(Me.Btn_SelectionZone)
        Me.GBModificationPlan.Name = "GBModificationPlan"
        Me.GBModificationPlan.TabStop = False
        '
        'Label_Grille
        '
        resources.ApplyResources(Me.Label_Grille, "Label_Grille")
        Me.Label_Grille.Name = "Label_Grille"
        '
        'Btn_Enregistrer_Plan
        '
        resources.ApplyResources(Me.Btn_Enregistrer_Plan, "Btn_Enregistrer_Plan")
        Me.Btn_Enregistrer_Plan.Image = My.Resources.Resources.enregistrer
        Me.Btn_Enregistrer_Plan.Name = "Btn_Enregistrer_Plan"
        Me.Btn_Enregistrer_Plan.UseVisualStyleBackColor = True
        '
        'Btn_AfficherConfig
        '
        resources.ApplyResources(Me.Btn_AfficherConfig, "Btn_AfficherConfig")
        Me.Btn_AfficherConfig.Image = My.Resources.Resources.parametres
        Me.Btn_AfficherConfig.Name = "Btn_AfficherConfig"
        Me.Btn_AfficherConfig.UseVisualStyleBackColor = True
        '
        'Btn_EffacerSelection
        '
        resources.ApplyResources(Me.Btn_EffacerSelection, "Btn_EffacerSelection")
        Me.Btn_EffacerSelection.Image = My.Resources.Resources.groupe_selection_annuler
        Me.Btn_EffacerSelection.Name = "Btn_EffacerSelection"
        Me.Btn_EffacerSelection.UseVisualStyleBackColor = True
        '
        'Btn_SelectionZone
        '
        resources.ApplyResources(Me.Btn_SelectionZone, "Btn_SelectionZone")
        Me.Btn_SelectionZone.Image = My.Resources.Resources.groupe_selection
        Me.Btn_SelectionZone.Name = "Btn_SelectionZone"
        Me.Btn_SelectionZone.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.Btn_Zoom)
        Me.GroupBox3.Controls.Add(Me.Btn_zoom_default)
        Me.GroupBox3.Controls.Add(Me.Btn_zoom_moins)
        Me.GroupBox3.Controls.Add(Me.Btn_zoom_plus)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Btn_Zoom
        '
        resources.ApplyResources(Me.Btn_Zoom, "Btn_Zoom")
        Me.Btn_Zoom.Image = My.Resources.Resources.zoom_selection
        Me.Btn_Zoom.Name = "Btn_Zoom"
        Me.Btn_Zoom.UseVisualStyleBackColor = True
        '
        'Btn_zoom_default
        '
        resources.ApplyResources(Me.Btn_zoom_default, "Btn_zoom_default")
        Me.Btn_zoom_default.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Btn_zoom_default.Image = My.Resources.Resources.annulation_zoom
        Me.Btn_zoom_default.Name = "Btn_zoom_default"
        Me.Btn_zoom_default.UseVisualStyleBackColor = True
        '
        'Btn_zoom_moins
        '
        resources.ApplyResources(Me.Btn_zoom_moins, "Btn_zoom_moins")
        Me.Btn_zoom_moins.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Btn_zoom_moins.Image = My.Resources.Resources.zoom_moins
        Me.Btn_zoom_moins.Name = "Btn_zoom_moins"
        Me.Btn_zoom_moins.UseVisualStyleBackColor = True
        '
        'Btn_zoom_plus
        '
        resources.ApplyResources(Me.Btn_zoom_plus, "Btn_zoom_plus")
        Me.Btn_zoom_plus.Image = My.Resources.Resources.zoom_plus
        Me.Btn_zoom_plus.Name = "Btn_zoom_plus"
        Me.Btn_zoom_plus.UseVisualStyleBackColor = True
        '
        'GroupBox_Liste_View_Object
        '
        resources.ApplyResources(Me.GroupBox_Liste_View_Object, "GroupBox_Liste_View_Object")
        Me.GroupBox_Liste_View_Object.Controls.Add(Me.Btn_Ajouter_Object)
        Me.GroupBox_Liste_View_Object.Controls.Add(Me.TreeView_Liste_Object)
        Me.GroupBox_Liste_View_Object.Name = "GroupBox_Liste_View_Object"
        Me.GroupBox_Liste_View_Object.TabStop = False
        '
        'Btn_Ajouter_Object
        '
        resources.ApplyResources(Me.Btn_Ajouter_Object, "Btn_Ajouter_Object")
        Me.Btn_Ajouter_Object.Image = My.Resources.Resources.add
        Me.Btn_Ajouter_Object.Name = "Btn_Ajouter_Object"
        Me.Btn_Ajouter_Object.UseVisualStyleBackColor = True
        '
        'TreeView_Liste_Object
        '
        resources.ApplyResources(Me.TreeView_Liste_Object, "TreeView_Liste_Object")
        Me.TreeView_Liste_Object.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.TreeView_Liste_Object.HideSelection = False
        Me.TreeView_Liste_Object.Name = "TreeView_Liste_Object"
        '
        'Btn_Documentation
        '
        resources.ApplyResources(Me.Btn_Documentation, "Btn_Documentation")
        Me.Btn_Documentation.Image = My.Resources.Resources.documentation
        Me.Btn_Documentation.Name = "Btn_Documentation"
        Me.Btn_Documentation.UseVisualStyleBackColor = True
        '
        'LidePlanControleSimple2
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Btn_Documentation)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GBModificationPlan)
        Me.Controls.Add(Me.GBListPlan)
        Me.Controls.Add(Me.GroupBox_Alarme_En_Cours)
        Me.Controls.Add(Me.GroupBox_Liste_View_Object)
        Me.Name = "LidePlanControleSimple2"
        Me.GBListPlan.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox_Alarme_En_Cours.ResumeLayout(False)
        Me.GroupBox_Alarme_En_Cours.PerformLayout()
        CType(Me.TB_TailleGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBModificationPlan.ResumeLayout(False)
        Me.GBModificationPlan.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox_Liste_View_Object.ResumeLayout(False)
        Me.GroupBox_Liste_View_Object.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GBListPlan As System.Windows.Forms.GroupBox
    Friend WithEvents TXTAlarmeEnCours As System.Windows.Forms.TextBox
    Friend WithEvents TB_TailleGrid As TrackBar
    Friend WithEvents CheckBox_Modifiable As CheckBox
    Friend WithEvents ListView_Ecran As ListView
    Friend WithEvents ImageList_TV_Alarme As ImageList
    Friend WithEvents Btn_SelectionZone As Button
    Friend WithEvents Btn_EffacerSelection As Button
    Friend WithEvents Btn_AfficherConfig As Button
    Friend WithEvents Btn_zoom_moins As Button
    Friend WithEvents Btn_zoom_plus As Button
    Friend WithEvents Btn_Zoom As Button
    Friend WithEvents Btn_zoom_default As Button
    Friend WithEvents GBModificationPlan As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Btn_Supprimer_Plan As Button
    Friend WithEvents Btn_Ajouter_Plan As Button
    Public WithEvents Btn_Monter_Ordre_Ecran As Button
    Public WithEvents Btn_Descendre_Ordre_Ecran As Button
    Public WithEvents Btn_Enregistrer_Plan As Button
    Friend WithEvents Btn_Ajouter_Object As Button
    Public WithEvents TreeView_Liste_Object As TreeView
    Friend WithEvents GroupBox_Alarme_En_Cours As GroupBox
    Friend WithEvents GroupBox_Liste_View_Object As GroupBox
    Friend WithEvents Label_Grille As Label
    Public WithEvents TV_AlarmeEnCours As TreeView
    Public WithEvents BTNAcquitter As Button
    Friend WithEvents Btn_Documentation As Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
