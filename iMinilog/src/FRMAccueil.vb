#Region "Imports"

Imports Ralsaro.Controles.PlanDeMasse
Imports Ralsaro.iMinilog.Alarme
Imports Ralsaro.iMinilog
Imports Ralsaro.SQLite

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRMAccueil
    Inherits iMinilog.FRMEnfantMainMDI
    Implements iMinilog.IFenetreExportableImage, _
                IFenetreImprimable, _
                iMinilog.IFenetreExportable, _
                iMinilog.IExportableExcelHtml

#Region " Code généré par le Concepteur Windows Form "

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even when disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose, not from finalization.
            ' InitializeComponent never assigns components, so the Nothing check is what keeps
            ' this call from failing.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMAccueil))
        Me.CBAfficherVoie = New System.Windows.Forms.CheckBox()
        Me.PANAucuniMinilide = New System.Windows.Forms.Panel()
        Me.BTNRechercherIMinilidesGrand = New System.Windows.Forms.Button()
        Me.BTNAjouteriMinilideGrand = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TCiMinilides = New System.Windows.Forms.TabControl()
        Me.TPiMinilidesListe = New System.Windows.Forms.TabPage()
        Me.BTNRechercheriMinilides = New System.Windows.Forms.Button()
        Me.BTNAjouter = New System.Windows.Forms.Button()
        Me.LBLNbiMinilides = New System.Windows.Forms.Label()
        Me.BTNAfficherMasquerVoies = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LViMinilides = New Ralsaro.Controles.ListView()
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TPiMinilidesMosaique = New System.Windows.Forms.TabPage()
        Me.PANMosaique = New System.Windows.Forms.Panel()
        Me.TLPMosaique = New Ralsaro.Controles.TableLayoutPanel()
        Me.TPLidePlan = New System.Windows.Forms.TabPage()
        Me.SplitContainer_plan = New System.Windows.Forms.SplitContainer()
        Me.LidePlanControleSimple2 = New Ralsaro.Controles.PlanDeMasse.LidePlanControleSimple2()
        Me.LinkLabel_Info_plan = New System.Windows.Forms.Label()
        Me.Label_LidePlan_Info = New System.Windows.Forms.Label()
        Me.LidePlan2 = New Ralsaro.Controles.PlanDeMasse.LidePlan2()
        Me.PANAucuniMinilide.SuspendLayout()
        Me.TCiMinilides.SuspendLayout()
        Me.TPiMinilidesListe.SuspendLayout()
        Me.TPiMinilidesMosaique.SuspendLayout()
        Me.PANMosaique.SuspendLayout()
        Me.TPLidePlan.SuspendLayout()
        CType(Me.SplitContainer_plan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer_plan.Panel1.SuspendLayout()
        Me.SplitContainer_plan.Panel2.SuspendLayout()
        Me.SplitContainer_plan.SuspendLayout()
        Me.SuspendLayout()
        '
        'CBAfficherVoie
        '
        resources.ApplyResources(Me.CBAfficherVoie, "CBAfficherVoie")
        Me.CBAfficherVoie.Name = "CBAfficherVoie"
        Me.CBAfficherVoie.UseVisualStyleBackColor = True
        '
        'PANAucuniMinilide
        '
        Me.PANAucuniMinilide.Controls.Add(Me.BTNRechercherIMinilidesGrand)
        Me.PANAucuniMinilide.Controls.Add(Me.BTNAjouteriMinilideGrand)
        Me.PANAucuniMinilide.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.PANAucuniMinilide, "PANAucuniMinilide")
        Me.PANAucuniMinilide.Name = "PANAucuniMinilide"
        '
        'BTNRechercherIMinilidesGrand
        '
        resources.ApplyResources(Me.BTNRechercherIMinilidesGrand, "BTNRechercherIMinilidesGrand")
        Me.BTNRechercherIMinilidesGrand.Image = My.Resources.Resources.poste_rechercher
        Me.BTNRechercherIMinilidesGrand.Name = "BTNRechercherIMinilidesGrand"
        Me.BTNRechercherIMinilidesGrand.UseVisualStyleBackColor = True
        '
        'BTNAjouteriMinilideGrand
        '
        resources.ApplyResources(Me.BTNAjouteriMinilideGrand, "BTNAjouteriMinilideGrand")
        Me.BTNAjouteriMinilideGrand.Image = My.Resources.Resources.poste_ajouter
        Me.BTNAjouteriMinilideGrand.Name = "BTNAjouteriMinilideGrand"
        Me.BTNAjouteriMinilideGrand.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TabPage1
        '
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'TabPage2
        '
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        '
        'TabPage3
        '
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        '
        'TCiMinilides
        '
        Me.TCiMinilides.Controls.Add(Me.TPiMinilidesListe)
        Me.TCiMinilides.Controls.Add(Me.TPiMinilidesMosaique)
        Me.TCiMinilides.Controls.Add(Me.TPLidePlan)
        resources.ApplyResources(Me.TCiMinilides, "TCiMinilides")
        Me.TCiMinilides.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TCiMinilides.Name = "TCiMinilides"
        Me.TCiMinilides.SelectedIndex = 0
        '
        'TPiMinilidesListe
        '
        Me.TPiMinilidesListe.BackColor = System.Drawing.Color.Transparent
        Me.TPiMinilidesListe.Controls.Add(Me.BTNRechercheriMinilides)
        Me.TPiMinilidesListe.Controls.Add(Me.BTNAjouter)
        Me.TPiMinilidesListe.Controls.Add(Me.LBLNbiMinilides)
        Me.TPiMinilidesListe.Controls.Add(Me.BTNAfficherMasquerVoies)
        Me.TPiMinilidesListe.Controls.Add(Me.Label1)
        Me.TPiMinilidesListe.Controls.Add(Me.LViMinilides)
        resources.ApplyResources(Me.TPiMinilidesListe, "TPiMinilidesListe")
        Me.TPiMinilidesListe.Name = "TPiMinilidesListe"
        '
        'BTNRechercheriMinilides
        '
        resources.ApplyResources(Me.BTNRechercheriMinilides, "BTNRechercheriMinilides")
        Me.BTNRechercheriMinilides.Image = My.Resources.Resources.poste_rechercher
        Me.BTNRechercheriMinilides.Name = "BTNRechercheriMinilides"
        Me.BTNRechercheriMinilides.UseVisualStyleBackColor = True
        '
        'BTNAjouter
        '
        resources.ApplyResources(Me.BTNAjouter, "BTNAjouter")
        Me.BTNAjouter.Image = My.Resources.Resources.poste_ajouter
        Me.BTNAjouter.Name = "BTNAjouter"
        Me.BTNAjouter.UseVisualStyleBackColor = True
        '
        'LBLNbiMinilides
        '
        resources.ApplyResources(Me.LBLNbiMinilides, "LBLNbiMinilides")
        Me.LBLNbiMinilides.Name = "LBLNbiMinilides"
        '
        'BTNAfficherMasquerVoies
        '
        resources.ApplyResources(Me.BTNAfficherMasquerVoies, "BTNAfficherMasquerVoies")
        Me.BTNAfficherMasquerVoies.Image = My.Resources.Resources.disconnect
        Me.BTNAfficherMasquerVoies.Name = "BTNAfficherMasquerVoies"
        Me.BTNAfficherMasquerVoies.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'LViMinilides
        '
        Me.LViMinilides.ActiverPersonnalisation = False
        resources.ApplyResources(Me.LViMinilides, "LViMinilides")
        Me.LViMinilides.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.LViMinilides.CouleurDegradeeHeader = True
        Me.LViMinilides.CouleurFondEntete = System.Drawing.Color.White
        Me.LViMinilides.CouleurSeparations = System.Drawing.Color.Black
        Me.LViMinilides.CouleurTexte = System.Drawing.Color.Black
        Me.LViMinilides.EpaisseurSeparations = 1
        Me.LViMinilides.FullRowSelect = True
        Me.LViMinilides.GrasTexte = True
        Me.LViMinilides.GridLines = True
        Me.LViMinilides.HideSelection = False
        Me.LViMinilides.Items.AddRange(New System.Windows.Forms.ListViewItem() {CType(resources.GetObject("LViMinilides.Items"), System.Windows.Forms.ListViewItem)})
        Me.LViMinilides.Name = "LViMinilides"
        Me.LViMinilides.OwnerDraw = True
        Me.LViMinilides.TailleTexte = 10.0!
        Me.LViMinilides.UseCompatibleStateImageBehavior = False
        Me.LViMinilides.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        resources.ApplyResources(Me.ColumnHeader7, "ColumnHeader7")
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        '
        'ColumnHeader4
        '
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        '
        'ColumnHeader5
        '
        resources.ApplyResources(Me.ColumnHeader5, "ColumnHeader5")
        '
        'ColumnHeader6
        '
        resources.ApplyResources(Me.ColumnHeader6, "ColumnHeader6")
        '
        'TPiMinilidesMosaique
        '
        resources.ApplyResources(Me.TPiMinilidesMosaique, "TPiMinilidesMosaique")
        Me.TPiMinilidesMosaique.Controls.Add(Me.PANMosaique)
        Me.TPiMinilidesMosaique.Name = "TPiMinilidesMosaique"
        Me.TPiMinilidesMosaique.UseVisualStyleBackColor = True
        '
        'PANMosaique
        '
        resources.ApplyResources(Me.PANMosaique, "PANMosaique")
        Me.PANMosaique.Controls.Add(Me.TLPMosaique)
        Me.PANMosaique.Name = "PANMosaique"
        '
        'TLPMosaique
        '
        resources.ApplyResources(Me.TLPMosaique, "TLPMosaique")
        Me.TLPMosaique.Name = "TLPMosaique"
        '
        'TPLidePlan
        '
        Me.TPLidePlan.Controls.Add(Me.SplitContainer_plan)
        Me.TPLidePlan.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.TPLidePlan, "TPLidePlan")
        Me.TPLidePlan.Name = "TPLidePlan"
        Me.TPLidePlan.UseVisualStyleBackColor = True
        '
        'SplitContainer_plan
        '
        Me.SplitContainer_plan.BackColor = System.Drawing.Color.DarkGray
        resources.ApplyResources(Me.SplitContainer_plan, "SplitContainer_plan")
        Me.SplitContainer_plan.Name = "SplitContainer_plan"
        '
        'SplitContainer_plan.Panel1
        '
        Me.SplitContainer_plan.Panel1.Controls.Add(Me.LidePlanControleSimple2)
        '
        'SplitContainer_plan.Panel2
        '
        Me.SplitContainer_plan.Panel2.Controls.Add(Me.LinkLabel_Info_plan)
        Me.SplitContainer_plan.Panel2.Controls.Add(Me.Label_LidePlan_Info)
        Me.SplitContainer_plan.Panel2.Controls.Add(Me.LidePlan2)
        '
        'LidePlanControleSimple2
        '
        resources.ApplyResources(Me.LidePlanControleSimple2, "LidePlanControleSimple2")
        Me.LidePlanControleSimple2.BackColor = System.Drawing.SystemColors.Control
        Me.LidePlanControleSimple2.LidePlan = Nothing
        Me.LidePlanControleSimple2.Name = "LidePlanControleSimple2"
        Me.LidePlanControleSimple2.PeutAcquitterLesAlarmes = False
        '
        'LinkLabel_Info_plan
        '
        resources.ApplyResources(Me.LinkLabel_Info_plan, "LinkLabel_Info_plan")
        Me.LinkLabel_Info_plan.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_Info_plan.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LinkLabel_Info_plan.ForeColor = System.Drawing.Color.Blue
        Me.LinkLabel_Info_plan.Name = "LinkLabel_Info_plan"
        '
        'Label_LidePlan_Info
        '
        resources.ApplyResources(Me.Label_LidePlan_Info, "Label_LidePlan_Info")
        Me.Label_LidePlan_Info.BackColor = System.Drawing.Color.Transparent
        Me.Label_LidePlan_Info.ForeColor = System.Drawing.Color.Red
        Me.Label_LidePlan_Info.Name = "Label_LidePlan_Info"
        '
        'LidePlan2
        '
        Me.LidePlan2.AUneZoneADessiner = False
        Me.LidePlan2.BloquerDessin = False
        Me.LidePlan2.CouleurFond = System.Drawing.Color.White
        resources.ApplyResources(Me.LidePlan2, "LidePlan2")
        Me.LidePlan2.DoitGriserPlan = False
        Me.LidePlan2.EcranEnCours = -1
        Me.LidePlan2.EstModifiable = False
        Me.LidePlan2.FenetreConfig = Nothing
        Me.LidePlan2.Name = "LidePlan2"
        Me.LidePlan2.peutConfigurerAlarme = False
        Me.LidePlan2.PressePapier = CType(resources.GetObject("LidePlan2.PressePapier"), System.Collections.Generic.List(Of Object))
        Me.LidePlan2.PuissanceZoom = 5
        Me.LidePlan2.Taille = New System.Drawing.Size(100, 100)
        Me.LidePlan2.TailleGrille = 0
        Me.LidePlan2.ZoneADessiner = CType(resources.GetObject("LidePlan2.ZoneADessiner"), System.Drawing.RectangleF)
        '
        'FRMAccueil
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TCiMinilides)
        Me.Controls.Add(Me.PANAucuniMinilide)
        Me.Controls.Add(Me.CBAfficherVoie)
        Me.Name = "FRMAccueil"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.PANAucuniMinilide.ResumeLayout(False)
        Me.PANAucuniMinilide.PerformLayout()
        Me.TCiMinilides.ResumeLayout(False)
        Me.TPiMinilidesListe.ResumeLayout(False)
        Me.TPiMinilidesListe.PerformLayout()
        Me.TPiMinilidesMosaique.ResumeLayout(False)
        Me.PANMosaique.ResumeLayout(False)
        Me.TPLidePlan.ResumeLayout(False)
        Me.SplitContainer_plan.Panel1.ResumeLayout(False)
        Me.SplitContainer_plan.Panel2.ResumeLayout(False)
        Me.SplitContainer_plan.Panel2.PerformLayout()
        CType(Me.SplitContainer_plan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer_plan.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

#Region "Declaration"

    ''' <summary>
    ''' Added straight to the form rather than to a tab page, so it stays in place whichever tab is
    ''' selected.
    ''' </summary>
    Friend WithEvents CBAfficherVoie As CheckBox
    ''' <summary>
    ''' Holds the large add and search buttons and Label2; the list page repeats those actions with
    ''' smaller buttons that use the same images.
    ''' </summary>
    Friend WithEvents PANAucuniMinilide As Panel
    Friend WithEvents BTNAjouteriMinilideGrand As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents BTNRechercherIMinilidesGrand As Button
    Friend WithEvents TPLidePlan As TabPage
    ''' <summary>
    ''' Drawn in red on a transparent background, in the same panel as the plan control.
    ''' </summary>
    Friend WithEvents Label_LidePlan_Info As Label
    Friend WithEvents TPiMinilidesMosaique As TabPage
    Friend WithEvents PANMosaique As Panel
    Friend WithEvents TLPMosaique As Ralsaro.Controles.TableLayoutPanel
    Friend WithEvents TPiMinilidesListe As TabPage
    Friend WithEvents BTNRechercheriMinilides As Button
    Friend WithEvents BTNAjouter As Button
    Friend WithEvents LBLNbiMinilides As Label
    Friend WithEvents BTNAfficherMasquerVoies As Button
    Friend WithEvents Label1 As Label
    ''' <summary>
    ''' Owner drawn with FullRowSelect and HideSelection off, so the selected row stays highlighted
    ''' while the list has no focus.
    ''' </summary>
    Friend WithEvents LViMinilides As Ralsaro.Controles.ListView
    ''' <summary>
    ''' Passed first to Columns.AddRange, so this header is the leftmost column even though the
    ''' other six are numbered 1 to 6.
    ''' </summary>
    Friend WithEvents ColumnHeader7 As ColumnHeader
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ColumnHeader6 As ColumnHeader
    ''' <summary>
    ''' Its three pages are added as list, mosaic and then plan, and SelectedIndex 0 opens the list.
    ''' OwnerDrawFixed means the tab headers are painted through its DrawItem event rather than by
    ''' the system.
    ''' </summary>
    Friend WithEvents TCiMinilides As TabControl
    ''' <summary>
    ''' Sits in the left panel of the split, starting with LidePlan set to Nothing and alarm
    ''' acknowledgement off.
    ''' </summary>
    Friend WithEvents LidePlanControleSimple2 As Ralsaro.Controles.PlanDeMasse.LidePlanControleSimple2
    Friend WithEvents SplitContainer_plan As SplitContainer
    ''' <summary>
    ''' Public, unlike the other controls, so code outside this assembly can reach the plan and
    ''' handle its events.
    ''' </summary>
    Public WithEvents LidePlan2 As Ralsaro.Controles.PlanDeMasse.LidePlan2
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    ''' <summary>
    ''' A plain Label despite its name, only styled as a link with a blue colour and a hand cursor,
    ''' so it raises Click and never LinkClicked.
    ''' </summary>
    Friend WithEvents LinkLabel_Info_plan As Label
    ''' <summary>
    ''' InitializeComponent never creates this list, so it stays Nothing until other code assigns
    ''' it.
    ''' </summary>
    Friend WithEvents ILiMinilide As System.Windows.Forms.ImageList
#End Region

#Region "Constantes"

    ''' <summary>
    ''' The value is in seconds, so an API that takes milliseconds needs it multiplied by 1000,
    ''' which gives 5000 here.
    ''' </summary>
    Private Const SECONDES_ENTRE_CHARGEMENT As Integer = 5


    ''' <summary>
    ''' Color is a structure, which a VB Const cannot hold, so these colours are Shared ReadOnly
    ''' instead.
    ''' </summary>
    Private Shared ReadOnly COULEUR_ALARME As Color = Color.Red
    Private Shared ReadOnly COULEUR_ACQUITTE As Color = Color.DarkOrange
    Private Shared ReadOnly COULEUR_CYCLE_EN_COURS As Color = Color.Blue


#End Region

#Region "Evènements"

    ''' <summary>
    ''' The form raises these events instead of opening the views itself, and the main window
    ''' handles them.
    ''' </summary>
    Public Event DemandeChargementPageWeb As DemandeChargementPageWebEventHandler
    ''' <summary>
    ''' Each event has its own delegate type, so a handler must match that delegate's signature.
    ''' </summary>
    Public Event DemandeChargementGraph As DemandeChargementGraphEventHandler
    Public Event DemandeChargementAlarmes As DemandeChargementAlarmesEventHandler
    Public Event DemandeChargementCycles As DemandeChargementCyclesEventHandler
    Public Event DemandeChargementCycles63_10 As DemandeChargementCycles63_10EventHandler


#End Region

#Region "Propriétés"

#Region "Publiques"

#End Region

#Region "Privées"

    ''' <summary>
    ''' Both thread fields start as Nothing, so code must check them before it calls any of their
    ''' members.
    ''' </summary>
    Private mThreadTimeriMinilide As System.Threading.Thread
    Private mThreadVerificationTimeriMinilide As System.Threading.Thread

    ''' <summary>
    ''' The list holds Ralsaro.iMinilog.iMinilide, while this field holds the type of the same name
    ''' from Ralsaro.SQLite.iMinilog. They are distinct types and both namespaces are imported, so
    ''' the full names keep them apart.
    ''' </summary>
    Private miMinilideAChargerEnPriorite As Ralsaro.SQLite.iMinilog.iMinilide


#End Region

#End Region

End Class
