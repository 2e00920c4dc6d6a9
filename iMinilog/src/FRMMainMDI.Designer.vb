<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMMainMDI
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

    'Requise par le concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMMainMDI))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TSSLPrincipal = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FichierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExporterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraitementDeTexteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpreadSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HTMLWebPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.AperçuAvantImpressionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImprimerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.FermerLaConsultationEncOursToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FermerToutesLesConsultationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.QuitterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsultationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MesuresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlarmesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CyclesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConstatsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParamètresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OuvrirLeRépertoireContenantLeFichierDeBaseDeDonnéesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AjouterUneLicencePlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSSeparateurProduits = New System.Windows.Forms.ToolStripSeparator()
        Me.ProductsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GestionDesCyclesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChangeLanguageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FrenchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnglishToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GermanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpanishToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NederlandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AProposDeIMinilogDétailsSurLaVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CommentContacterSNRalsaroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccéderAuPortailInternetDaccèsAuxIMinilidesHttpiminilideralsarocomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBExporter = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PDF1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Image1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraitementDeTexte1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpreadsheetExcelCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HTMLWebPageToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBApercu = New System.Windows.Forms.ToolStripButton()
        Me.TSBImprimer = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBMesures = New System.Windows.Forms.ToolStripButton()
        Me.TSBFermerConsultationEnCours = New System.Windows.Forms.ToolStripButton()
        Me.TSBToutFermer = New System.Windows.Forms.ToolStripButton()
        Me.TSBAlarmes = New System.Windows.Forms.ToolStripButton()
        Me.TSBCycles = New System.Windows.Forms.ToolStripButton()
        Me.TSOnglets = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Cycles6310ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TSOnglets.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSSLPrincipal})
        Me.StatusStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'TSSLPrincipal
        '
        Me.TSSLPrincipal.Name = "TSSLPrincipal"
        resources.ApplyResources(Me.TSSLPrincipal, "TSSLPrincipal")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FichierToolStripMenuItem, Me.ConsultationsToolStripMenuItem, Me.ParamètresToolStripMenuItem, Me.ToolStripMenuItem1})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FichierToolStripMenuItem
        '
        Me.FichierToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExporterToolStripMenuItem, Me.ToolStripSeparator4, Me.AperçuAvantImpressionToolStripMenuItem, Me.ImprimerToolStripMenuItem, Me.ToolStripSeparator2, Me.FermerLaConsultationEncOursToolStripMenuItem, Me.FermerToutesLesConsultationsToolStripMenuItem, Me.ToolStripSeparator1, Me.QuitterToolStripMenuItem})
        Me.FichierToolStripMenuItem.Name = "FichierToolStripMenuItem"
        resources.ApplyResources(Me.FichierToolStripMenuItem, "FichierToolStripMenuItem")
        '
        'ExporterToolStripMenuItem
        '
        Me.ExporterToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PDFToolStripMenuItem, Me.ImageToolStripMenuItem, Me.TraitementDeTexteToolStripMenuItem, Me.SpreadSheetToolStripMenuItem, Me.HTMLWebPageToolStripMenuItem})
        Me.ExporterToolStripMenuItem.Image = My.Resources.exporter
        Me.ExporterToolStripMenuItem.Name = "ExporterToolStripMenuItem"
        resources.ApplyResources(Me.ExporterToolStripMenuItem, "ExporterToolStripMenuItem")
        '
        'PDFToolStripMenuItem
        '
        Me.PDFToolStripMenuItem.Image = My.Resources.pdf
        Me.PDFToolStripMenuItem.Name = "PDFToolStripMenuItem"
        resources.ApplyResources(Me.PDFToolStripMenuItem, "PDFToolStripMenuItem")
        '
        'ImageToolStripMenuItem
        '
        Me.ImageToolStripMenuItem.Image = My.Resources.image
        Me.ImageToolStripMenuItem.Name = "ImageToolStripMenuItem"
        resources.ApplyResources(Me.ImageToolStripMenuItem, "ImageToolStripMenuItem")
        '
        'TraitementDeTexteToolStripMenuItem
        '
        Me.TraitementDeTexteToolStripMenuItem.Image = My.Resources.traitement_de_texte
        Me.TraitementDeTexteToolStripMenuItem.Name = "TraitementDeTexteToolStripMenuItem"
        resources.ApplyResources(Me.TraitementDeTexteToolStripMenuItem, "TraitementDeTexteToolStripMenuItem")
        '
        'SpreadSheetToolStripMenuItem
        '
        Me.SpreadSheetToolStripMenuItem.Image = My.Resources.page_white_excel
        Me.SpreadSheetToolStripMenuItem.Name = "SpreadSheetToolStripMenuItem"
        resources.ApplyResources(Me.SpreadSheetToolStripMenuItem, "SpreadSheetToolStripMenuItem")
        '
        'HTMLWebPageToolStripMenuItem
        '
        Me.HTMLWebPageToolStripMenuItem.Image = My.Resources.page_white_text
        Me.HTMLWebPageToolStripMenuItem.Name = "HTMLWebPageToolStripMenuItem"
        resources.ApplyResources(Me.HTMLWebPageToolStripMenuItem, "HTMLWebPageToolStripMenuItem")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'AperçuAvantImpressionToolStripMenuItem
        '
        Me.AperçuAvantImpressionToolStripMenuItem.Image = My.Resources.loupe
        Me.AperçuAvantImpressionToolStripMenuItem.Name = "AperçuAvantImpressionToolStripMenuItem"
        resources.ApplyResources(Me.AperçuAvantImpressionToolStripMenuItem, "AperçuAvantImpressionToolStripMenuItem")
        '
        'ImprimerToolStripMenuItem
        '
        Me.ImprimerToolStripMenuItem.Image = My.Resources.imprimante
        Me.ImprimerToolStripMenuItem.Name = "ImprimerToolStripMenuItem"
        resources.ApplyResources(Me.ImprimerToolStripMenuItem, "ImprimerToolStripMenuItem")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'FermerLaConsultationEncOursToolStripMenuItem
        '
        Me.FermerLaConsultationEncOursToolStripMenuItem.Image = My.Resources.croix
        Me.FermerLaConsultationEncOursToolStripMenuItem.Name = "FermerLaConsultationEncOursToolStripMenuItem"
        resources.ApplyResources(Me.FermerLaConsultationEncOursToolStripMenuItem, "FermerLaConsultationEncOursToolStripMenuItem")
        '
        'FermerToutesLesConsultationsToolStripMenuItem
        '
        Me.FermerToutesLesConsultationsToolStripMenuItem.Image = My.Resources.tout_fermer
        Me.FermerToutesLesConsultationsToolStripMenuItem.Name = "FermerToutesLesConsultationsToolStripMenuItem"
        resources.ApplyResources(Me.FermerToutesLesConsultationsToolStripMenuItem, "FermerToutesLesConsultationsToolStripMenuItem")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'QuitterToolStripMenuItem
        '
        Me.QuitterToolStripMenuItem.Image = My.Resources.quitter
        Me.QuitterToolStripMenuItem.Name = "QuitterToolStripMenuItem"
        resources.ApplyResources(Me.QuitterToolStripMenuItem, "QuitterToolStripMenuItem")
        '
        'ConsultationsToolStripMenuItem
        '
        Me.ConsultationsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MesuresToolStripMenuItem, Me.AlarmesToolStripMenuItem, Me.CyclesToolStripMenuItem, Me.Cycles6310ToolStripMenuItem, Me.ToolStripSeparator8, Me.ConstatsToolStripMenuItem})
        Me.ConsultationsToolStripMenuItem.Name = "ConsultationsToolStripMenuItem"
        resources.ApplyResources(Me.ConsultationsToolStripMenuItem, "ConsultationsToolStripMenuItem")
        '
        'MesuresToolStripMenuItem
        '
        Me.MesuresToolStripMenuItem.Image = My.Resources.mesures
        Me.MesuresToolStripMenuItem.Name = "MesuresToolStripMenuItem"
        resources.ApplyResources(Me.MesuresToolStripMenuItem, "MesuresToolStripMenuItem")
        '
        'AlarmesToolStripMenuItem
        '
        Me.AlarmesToolStripMenuItem.Image = My.Resources.alarme
        Me.AlarmesToolStripMenuItem.Name = "AlarmesToolStripMenuItem"
        resources.ApplyResources(Me.AlarmesToolStripMenuItem, "AlarmesToolStripMenuItem")
        '
        'CyclesToolStripMenuItem
        '
        Me.CyclesToolStripMenuItem.Image = My.Resources.cycle
        Me.CyclesToolStripMenuItem.Name = "CyclesToolStripMenuItem"
        resources.ApplyResources(Me.CyclesToolStripMenuItem, "CyclesToolStripMenuItem")
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'ConstatsToolStripMenuItem
        '
        Me.ConstatsToolStripMenuItem.Image = My.Resources.constats
        Me.ConstatsToolStripMenuItem.Name = "ConstatsToolStripMenuItem"
        resources.ApplyResources(Me.ConstatsToolStripMenuItem, "ConstatsToolStripMenuItem")
        '
        'ParamètresToolStripMenuItem
        '
        Me.ParamètresToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DatabaseToolStripMenuItem, Me.OuvrirLeRépertoireContenantLeFichierDeBaseDeDonnéesToolStripMenuItem, Me.AjouterUneLicencePlanToolStripMenuItem, Me.TSSeparateurProduits, Me.ProductsToolStripMenuItem, Me.GestionDesCyclesToolStripMenuItem, Me.ToolStripSeparator7, Me.ChangeLanguageToolStripMenuItem})
        Me.ParamètresToolStripMenuItem.Name = "ParamètresToolStripMenuItem"
        resources.ApplyResources(Me.ParamètresToolStripMenuItem, "ParamètresToolStripMenuItem")
        '
        'DatabaseToolStripMenuItem
        '
        Me.DatabaseToolStripMenuItem.Image = My.Resources.database
        Me.DatabaseToolStripMenuItem.Name = "DatabaseToolStripMenuItem"
        resources.ApplyResources(Me.DatabaseToolStripMenuItem, "DatabaseToolStripMenuItem")
        '
        'OuvrirLeRépertoireContenantLeFichierDeBaseDeDonnéesToolStripMenuItem
        '
        Me.OuvrirLeRépertoireContenantLeFichierDeBaseDeDonnéesToolStripMenuItem.Image = My.Resources.folder
        Me.OuvrirLeRépertoireContenantLeFichierDeBaseDeDonnéesToolStripMenuItem.Name = "OuvrirLeRépertoireContenantLeFichierDeBaseDeDonnéesToolStripMenuItem"
        resources.ApplyResources(Me.OuvrirLeRépertoireContenantLeFichierDeBaseDeDonnéesToolStripMenuItem, "OuvrirLeRépertoireContenantLeFichierDeBaseDeDonnéesToolStripMenuItem")
        '
        'AjouterUneLicencePlanToolStripMenuItem
        '
        Me.AjouterUneLicencePlanToolStripMenuItem.Image = My.Resources.plan_ajouter
        Me.AjouterUneLicencePlanToolStripMenuItem.Name = "AjouterUneLicencePlanToolStripMenuItem"
        resources.ApplyResources(Me.AjouterUneLicencePlanToolStripMenuItem, "AjouterUneLicencePlanToolStripMenuItem")
        '
        'TSSeparateurProduits
        '
        Me.TSSeparateurProduits.Name = "TSSeparateurProduits"
        resources.ApplyResources(Me.TSSeparateurProduits, "TSSeparateurProduits")
        '
        'ProductsToolStripMenuItem
        '
        Me.ProductsToolStripMenuItem.Image = My.Resources.produitfini
        Me.ProductsToolStripMenuItem.Name = "ProductsToolStripMenuItem"
        resources.ApplyResources(Me.ProductsToolStripMenuItem, "ProductsToolStripMenuItem")
        '
        'GestionDesCyclesToolStripMenuItem
        '
        Me.GestionDesCyclesToolStripMenuItem.Name = "GestionDesCyclesToolStripMenuItem"
        resources.ApplyResources(Me.GestionDesCyclesToolStripMenuItem, "GestionDesCyclesToolStripMenuItem")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'ChangeLanguageToolStripMenuItem
        '
        Me.ChangeLanguageToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FrenchToolStripMenuItem, Me.EnglishToolStripMenuItem, Me.GermanToolStripMenuItem, Me.SpanishToolStripMenuItem, Me.NederlandToolStripMenuItem})
        Me.ChangeLanguageToolStripMenuItem.Image = My.Resources.changer_langue
        Me.ChangeLanguageToolStripMenuItem.Name = "ChangeLanguageToolStripMenuItem"
        resources.ApplyResources(Me.ChangeLanguageToolStripMenuItem, "ChangeLanguageToolStripMenuItem")
        '
        'FrenchToolStripMenuItem
        '
        Me.FrenchToolStripMenuItem.Image = My.Resources.fr
        Me.FrenchToolStripMenuItem.Name = "FrenchToolStripMenuItem"
        resources.ApplyResources(Me.FrenchToolStripMenuItem, "FrenchToolStripMenuItem")
        '
        'EnglishToolStripMenuItem
        '
        Me.EnglishToolStripMenuItem.Image = My.Resources.gb
        Me.EnglishToolStripMenuItem.Name = "EnglishToolStripMenuItem"
        resources.ApplyResources(Me.EnglishToolStripMenuItem, "EnglishToolStripMenuItem")
        '
        'GermanToolStripMenuItem
        '
        Me.GermanToolStripMenuItem.Image = My.Resources.de
        Me.GermanToolStripMenuItem.Name = "GermanToolStripMenuItem"
        resources.ApplyResources(Me.GermanToolStripMenuItem, "GermanToolStripMenuItem")
        '
        'SpanishToolStripMenuItem
        '
        Me.SpanishToolStripMenuItem.Image = My.Resources.es
        Me.SpanishToolStripMenuItem.Name = "SpanishToolStripMenuItem"
        resources.ApplyResources(Me.SpanishToolStripMenuItem, "SpanishToolStripMenuItem")
        '
        'NederlandToolStripMenuItem
        '
        Me.NederlandToolStripMenuItem.Image = My.Resources.nl
        Me.NederlandToolStripMenuItem.Name = "NederlandToolStripMenuItem"
        resources.ApplyResources(Me.NederlandToolStripMenuItem, "NederlandToolStripMenuItem")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AProposDeIMinilogDétailsSurLaVersionToolStripMenuItem, Me.ToolStripSeparator6, Me.CommentContacterSNRalsaroToolStripMenuItem, Me.AccéderAuPortailInternetDaccèsAuxIMinilidesHttpiminilideralsarocomToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'AProposDeIMinilogDétailsSurLaVersionToolStripMenuItem
        '
        Me.AProposDeIMinilogDétailsSurLaVersionToolStripMenuItem.Image = My.Resources.iminilog_16
        Me.AProposDeIMinilogDétailsSurLaVersionToolStripMenuItem.Name = "AProposDeIMinilogDétailsSurLaVersionToolStripMenuItem"
        resources.ApplyResources(Me.AProposDeIMinilogDétailsSurLaVersionToolStripMenuItem, "AProposDeIMinilogDétailsSurLaVersionToolStripMenuItem")
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'CommentContacterSNRalsaroToolStripMenuItem
        '
        Me.CommentContacterSNRalsaroToolStripMenuItem.Image = My.Resources.telephone
        Me.CommentContacterSNRalsaroToolStripMenuItem.Name = "CommentContacterSNRalsaroToolStripMenuItem"
        resources.ApplyResources(Me.CommentContacterSNRalsaroToolStripMenuItem, "CommentContacterSNRalsaroToolStripMenuItem")
        '
        'AccéderAuPortailInternetDaccèsAuxIMinilidesHttpiminilideralsarocomToolStripMenuItem
        '
        Me.AccéderAuPortailInternetDaccèsAuxIMinilidesHttpiminilideralsarocomToolStripMenuItem.Image = My.Resources.world_go
        Me.AccéderAuPortailInternetDaccèsAuxIMinilidesHttpiminilideralsarocomToolStripMenuItem.Name = "AccéderAuPortailInternetDaccèsAuxIMinilidesHttpiminilideralsarocomToolStripMenuItem"
        resources.ApplyResources(Me.AccéderAuPortailInternetDaccèsAuxIMinilidesHttpiminilideralsarocomToolStripMenuItem, "AccéderAuPortailInternetDaccèsAuxIMinilidesHttpiminilideralsarocomToolStripMenuItem")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBExporter, Me.ToolStripSeparator5, Me.TSBApercu, Me.TSBImprimer, Me.ToolStripSeparator3, Me.TSBMesures, Me.TSBFermerConsultationEnCours, Me.TSBToutFermer, Me.TSBAlarmes, Me.TSBCycles})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'TSBExporter
        '
        Me.TSBExporter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBExporter.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PDF1ToolStripMenuItem, Me.Image1ToolStripMenuItem, Me.TraitementDeTexte1ToolStripMenuItem, Me.SpreadsheetExcelCSVToolStripMenuItem, Me.HTMLWebPageToolStripMenuItem1})
        Me.TSBExporter.Image = My.Resources.exporter
        resources.ApplyResources(Me.TSBExporter, "TSBExporter")
        Me.TSBExporter.Name = "TSBExporter"
        '
        'PDF1ToolStripMenuItem
        '
        Me.PDF1ToolStripMenuItem.Image = My.Resources.pdf
        Me.PDF1ToolStripMenuItem.Name = "PDF1ToolStripMenuItem"
        resources.ApplyResources(Me.PDF1ToolStripMenuItem, "PDF1ToolStripMenuItem")
        '
        'Image1ToolStripMenuItem
        '
        Me.Image1ToolStripMenuItem.Image = My.Resources.image
        Me.Image1ToolStripMenuItem.Name = "Image1ToolStripMenuItem"
        resources.ApplyResources(Me.Image1ToolStripMenuItem, "Image1ToolStripMenuItem")
        '
        'TraitementDeTexte1ToolStripMenuItem
        '
        Me.TraitementDeTexte1ToolStripMenuItem.Image = My.Resources.traitement_de_texte
        Me.TraitementDeTexte1ToolStripMenuItem.Name = "TraitementDeTexte1ToolStripMenuItem"
        resources.ApplyResources(Me.TraitementDeTexte1ToolStripMenuItem, "TraitementDeTexte1ToolStripMenuItem")
        '
        'SpreadsheetExcelCSVToolStripMenuItem
        '
        Me.SpreadsheetExcelCSVToolStripMenuItem.Image = My.Resources.page_white_excel
        Me.SpreadsheetExcelCSVToolStripMenuItem.Name = "SpreadsheetExcelCSVToolStripMenuItem"
        resources.ApplyResources(Me.SpreadsheetExcelCSVToolStripMenuItem, "SpreadsheetExcelCSVToolStripMenuItem")
        '
        'HTMLWebPageToolStripMenuItem1
        '
        Me.HTMLWebPageToolStripMenuItem1.Image = My.Resources.page_white_text
        Me.HTMLWebPageToolStripMenuItem1.Name = "HTMLWebPageToolStripMenuItem1"
        resources.ApplyResources(Me.HTMLWebPageToolStripMenuItem1, "HTMLWebPageToolStripMenuItem1")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'TSBApercu
        '
        Me.TSBApercu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBApercu.Image = My.Resources.loupe
        resources.ApplyResources(Me.TSBApercu, "TSBApercu")
        Me.TSBApercu.Name = "TSBApercu"
        '
        'TSBImprimer
        '
        Me.TSBImprimer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBImprimer.Image = My.Resources.imprimante
        resources.ApplyResources(Me.TSBImprimer, "TSBImprimer")
        Me.TSBImprimer.Name = "TSBImprimer"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'TSBMesures
        '
        Me.TSBMesures.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBMesures.Image = My.Resources.mesures
        resources.ApplyResources(Me.TSBMesures, "TSBMesures")
        Me.TSBMesures.Name = "TSBMesures"
        '
        'TSBFermerConsultationEnCours
        '
        Me.TSBFermerConsultationEnCours.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.TSBFermerConsultationEnCours.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBFermerConsultationEnCours.Image = My.Resources.croix
        resources.ApplyResources(Me.TSBFermerConsultationEnCours, "TSBFermerConsultationEnCours")
        Me.TSBFermerConsultationEnCours.Name = "TSBFermerConsultationEnCours"
        '
        'TSBToutFermer
        '
        Me.TSBToutFermer.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.TSBToutFermer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBToutFermer.Image = My.Resources.tout_fermer
        resources.ApplyResources(Me.TSBToutFermer, "TSBToutFermer")
        Me.TSBToutFermer.Name = "TSBToutFermer"
        '
        'TSBAlarmes
        '
        Me.TSBAlarmes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBAlarmes.Image = My.Resources.alarme
        resources.ApplyResources(Me.TSBAlarmes, "TSBAlarmes")
        Me.TSBAlarmes.Name = "TSBAlarmes"
        '
        'TSBCycles
        '
        Me.TSBCycles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBCycles.Image = My.Resources.cycle
        Me.TSBCycles.Name = "TSBCycles"
        resources.ApplyResources(Me.TSBCycles, "TSBCycles")
        '
        'TSOnglets
        '
        Me.TSOnglets.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TSOnglets.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1})
        resources.ApplyResources(Me.TSOnglets, "TSOnglets")
        Me.TSOnglets.Name = "TSOnglets"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        '
        'Cycles6310ToolStripMenuItem
        '
        Me.Cycles6310ToolStripMenuItem.Image = My.Resources.cycle
        Me.Cycles6310ToolStripMenuItem.Name = "Cycles6310ToolStripMenuItem"
        resources.ApplyResources(Me.Cycles6310ToolStripMenuItem, "Cycles6310ToolStripMenuItem")
        '
        'FRMMainMDI
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TSOnglets)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FRMMainMDI"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TSOnglets.ResumeLayout(False)
        Me.TSOnglets.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TSSLPrincipal As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FichierToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBMesures As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSOnglets As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TSBFermerConsultationEnCours As System.Windows.Forms.ToolStripButton
    Friend WithEvents ParamètresToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OuvrirLeRépertoireContenantLeFichierDeBaseDeDonnéesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FermerLaConsultationEncOursToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuitterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AperçuAvantImpressionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSBApercu As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBImprimer As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConsultationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MesuresToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExporterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TraitementDeTexteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBExporter As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PDF1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Image1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TraitementDeTexte1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSBToutFermer As System.Windows.Forms.ToolStripButton
    Friend WithEvents FermerToutesLesConsultationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AProposDeIMinilogDétailsSurLaVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CommentContacterSNRalsaroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlarmesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSBAlarmes As System.Windows.Forms.ToolStripButton
    Friend WithEvents AccéderAuPortailInternetDaccèsAuxIMinilidesHttpiminilideralsarocomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChangeLanguageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FrenchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnglishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GermanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpreadSheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HTMLWebPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpreadsheetExcelCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HTMLWebPageToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSSeparateurProduits As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProductsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpanishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CyclesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NederlandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConstatsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GestionDesCyclesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSBCycles As System.Windows.Forms.ToolStripButton
    Friend WithEvents AjouterUneLicencePlanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cycles6310ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
