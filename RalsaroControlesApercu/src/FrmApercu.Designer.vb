<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmApercu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmApercu))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.TSBTailleNormale = New System.Windows.Forms.ToolStripDropDownButton
        Me.TSMI10pct = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI25pct = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI50pct = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI75pct = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI100pct = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI150pct = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI200pct = New System.Windows.Forms.ToolStripMenuItem
        Me.TSBReduire = New System.Windows.Forms.ToolStripButton
        Me.TSBAgrandir = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.TSBPageEntiere = New System.Windows.Forms.ToolStripButton
        Me.TSBLargeurPage = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.TSBPrecedent = New System.Windows.Forms.ToolStripButton
        Me.TSBSuivant = New System.Windows.Forms.ToolStripButton
        Me.TSBTXTPage = New System.Windows.Forms.ToolStripTextBox
        Me.TSBLBLNbPage = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.TSBExporterRTF = New System.Windows.Forms.ToolStripButton
        Me.TSBExporterPDF = New System.Windows.Forms.ToolStripButton
        Me.TSBExporterMail = New System.Windows.Forms.ToolStripButton
        Me.TSSExport = New System.Windows.Forms.ToolStripSeparator
        Me.TSBImprimer = New System.Windows.Forms.ToolStripButton
        Me.TSBFermer = New System.Windows.Forms.ToolStripButton
        Me.PDLGPrincipal = New System.Windows.Forms.PrintDialog
        Me.PDPrincipal = New System.Drawing.Printing.PrintDocument
        Me.DPPrincipal = New MigraDoc.Rendering.Forms.DocumentPreview
        Me.SFDPDF = New System.Windows.Forms.SaveFileDialog
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AccessibleDescription = Nothing
        Me.StatusStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.BackgroundImage = Nothing
        Me.StatusStrip1.Font = Nothing
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.Font = Nothing
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBTailleNormale, Me.TSBReduire, Me.TSBAgrandir, Me.ToolStripSeparator4, Me.TSBPageEntiere, Me.TSBLargeurPage, Me.ToolStripSeparator2, Me.TSBPrecedent, Me.TSBSuivant, Me.TSBTXTPage, Me.TSBLBLNbPage, Me.ToolStripSeparator3, Me.ToolStripSeparator1, Me.TSBExporterRTF, Me.TSBExporterPDF, Me.TSBExporterMail, Me.TSSExport, Me.TSBImprimer, Me.TSBFermer})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'TSBTailleNormale
        '
        Me.TSBTailleNormale.AccessibleDescription = Nothing
        Me.TSBTailleNormale.AccessibleName = Nothing
        resources.ApplyResources(Me.TSBTailleNormale, "TSBTailleNormale")
        Me.TSBTailleNormale.BackgroundImage = Nothing
        Me.TSBTailleNormale.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI10pct, Me.TSMI25pct, Me.TSMI50pct, Me.TSMI75pct, Me.TSMI100pct, Me.TSMI150pct, Me.TSMI200pct})
        Me.TSBTailleNormale.Image = My.Resources.Resources.loupe_page
        Me.TSBTailleNormale.Name = "TSBTailleNormale"
        '
        'TSMI10pct
        '
        Me.TSMI10pct.AccessibleDescription = Nothing
        Me.TSMI10pct.AccessibleName = Nothing
        resources.ApplyResources(Me.TSMI10pct, "TSMI10pct")
        Me.TSMI10pct.BackgroundImage = Nothing
        Me.TSMI10pct.Name = "TSMI10pct"
        Me.TSMI10pct.ShortcutKeyDisplayString = Nothing
        '
        'TSMI25pct
        '
        Me.TSMI25pct.AccessibleDescription = Nothing
        Me.TSMI25pct.AccessibleName = Nothing
        resources.ApplyResources(Me.TSMI25pct, "TSMI25pct")
        Me.TSMI25pct.BackgroundImage = Nothing
        Me.TSMI25pct.Name = "TSMI25pct"
        Me.TSMI25pct.ShortcutKeyDisplayString = Nothing
        '
        'TSMI50pct
        '
        Me.TSMI50pct.AccessibleDescription = Nothing
        Me.TSMI50pct.AccessibleName = Nothing
        resources.ApplyResources(Me.TSMI50pct, "TSMI50pct")
        Me.TSMI50pct.BackgroundImage = Nothing
        Me.TSMI50pct.Name = "TSMI50pct"
        Me.TSMI50pct.ShortcutKeyDisplayString = Nothing
        '
        'TSMI75pct
        '
        Me.TSMI75pct.AccessibleDescription = Nothing
        Me.TSMI75pct.AccessibleName = Nothing
        resources.ApplyResources(Me.TSMI75pct, "TSMI75pct")
        Me.TSMI75pct.BackgroundImage = Nothing
        Me.TSMI75pct.Name = "TSMI75pct"
        Me.TSMI75pct.ShortcutKeyDisplayString = Nothing
        '
        'TSMI100pct
        '
        Me.TSMI100pct.AccessibleDescription = Nothing
        Me.TSMI100pct.AccessibleName = Nothing
        resources.ApplyResources(Me.TSMI100pct, "TSMI100pct")
        Me.TSMI100pct.BackgroundImage = Nothing
        Me.TSMI100pct.Name = "TSMI100pct"
        Me.TSMI100pct.ShortcutKeyDisplayString = Nothing
        '
        'TSMI150pct
        '
        Me.TSMI150pct.AccessibleDescription = Nothing
        Me.TSMI150pct.AccessibleName = Nothing
        resources.ApplyResources(Me.TSMI150pct, "TSMI150pct")
        Me.TSMI150pct.BackgroundImage = Nothing
        Me.TSMI150pct.Name = "TSMI150pct"
        Me.TSMI150pct.ShortcutKeyDisplayString = Nothing
        '
        'TSMI200pct
        '
        Me.TSMI200pct.AccessibleDescription = Nothing
        Me.TSMI200pct.AccessibleName = Nothing
        resources.ApplyResources(Me.TSMI200pct, "TSMI200pct")
        Me.TSMI200pct.BackgroundImage = Nothing
        Me.TSMI200pct.Name = "TSMI200pct"
        Me.TSMI200pct.ShortcutKeyDisplayString = Nothing
        '
        'TSBReduire
        '
        Me.TSBReduire.AccessibleDescription = Nothing
        Me.TSBReduire.AccessibleName = Nothing
        resources.ApplyResources(Me.TSBReduire, "TSBReduire")
        Me.TSBReduire.BackgroundImage = Nothing
        Me.TSBReduire.Image = My.Resources.Resources.zoom_moins
        Me.TSBReduire.Name = "TSBReduire"
        '
        'TSBAgrandir
        '
        Me.TSBAgrandir.AccessibleDescription = Nothing
        Me.TSBAgrandir.AccessibleName = Nothing
        resources.ApplyResources(Me.TSBAgrandir, "TSBAgrandir")
        Me.TSBAgrandir.BackgroundImage = Nothing
        Me.TSBAgrandir.Image = My.Resources.Resources.zoom_plus
        Me.TSBAgrandir.Name = "TSBAgrandir"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.AccessibleDescription = Nothing
        Me.ToolStripSeparator4.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'TSBPageEntiere
        '
        Me.TSBPageEntiere.AccessibleDescription = Nothing
        Me.TSBPageEntiere.AccessibleName = Nothing
        resources.ApplyResources(Me.TSBPageEntiere, "TSBPageEntiere")
        Me.TSBPageEntiere.BackgroundImage = Nothing
        Me.TSBPageEntiere.Image = My.Resources.Resources.page_blanche
        Me.TSBPageEntiere.Name = "TSBPageEntiere"
        '
        'TSBLargeurPage
        '
        Me.TSBLargeurPage.AccessibleDescription = Nothing
        Me.TSBLargeurPage.AccessibleName = Nothing
        resources.ApplyResources(Me.TSBLargeurPage, "TSBLargeurPage")
        Me.TSBLargeurPage.BackgroundImage = Nothing
        Me.TSBLargeurPage.Image = My.Resources.Resources.page_blanche_horizontal
        Me.TSBLargeurPage.Name = "TSBLargeurPage"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.AccessibleDescription = Nothing
        Me.ToolStripSeparator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'TSBPrecedent
        '
        Me.TSBPrecedent.AccessibleDescription = Nothing
        Me.TSBPrecedent.AccessibleName = Nothing
        resources.ApplyResources(Me.TSBPrecedent, "TSBPrecedent")
        Me.TSBPrecedent.BackgroundImage = Nothing
        Me.TSBPrecedent.Image = My.Resources.Resources.precedent
        Me.TSBPrecedent.Name = "TSBPrecedent"
        '
        'TSBSuivant
        '
        Me.TSBSuivant.AccessibleDescription = Nothing
        Me.TSBSuivant.AccessibleName = Nothing
        resources.ApplyResources(Me.TSBSuivant, "TSBSuivant")
        Me.TSBSuivant.BackgroundImage = Nothing
        Me.TSBSuivant.Image = My.Resources.Resources.suivant
        Me.TSBSuivant.Name = "TSBSuivant"
        '
        'TSBTXTPage
        '
        Me.TSBTXTPage.AccessibleDescription = Nothing
        Me.TSBTXTPage.AccessibleName = Nothing
        resources.ApplyResources(Me.TSBTXTPage, "TSBTXTPage")
        Me.TSBTXTPage.BackColor = System.Drawing.SystemColors.Window
        Me.TSBTXTPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TSBTXTPage.Name = "TSBTXTPage"
        '
        'TSBLBLNbPage
        '
        Me.TSBLBLNbPage.AccessibleDescription = Nothing
        Me.TSBLBLNbPage.AccessibleName = Nothing
        resources.ApplyResources(Me.TSBLBLNbPage, "TSBLBLNbPage")
        Me.TSBLBLNbPage.BackgroundImage = Nothing
        Me.TSBLBLNbPage.Name = "TSBLBLNbPage"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.AccessibleDescription = Nothing
        Me.ToolStripSeparator3.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AccessibleDescription = Nothing
        Me.ToolStripSeparator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'TSBExporterRTF
        '
        Me.TSBExporterRTF.AccessibleDescription = Nothing
        Me.TSBExporterRTF.AccessibleName = Nothing
        resources.ApplyResources(Me.TSBExporterRTF, "TSBExporterRTF")
        Me.TSBExporterRTF.BackgroundImage = Nothing
        Me.TSBExporterRTF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBExporterRTF.Image = My.Resources.Resources.traitement_de_texte
        Me.TSBExporterRTF.Name = "TSBExporterRTF"
        '
        'TSBExporterPDF
        '
        Me.TSBExporterPDF.AccessibleDescription = Nothing
        Me.TSBExporterPDF.AccessibleName = Nothing
        resources.ApplyResources(Me.TSBExporterPDF, "TSBExporterPDF")
        Me.TSBExporterPDF.BackgroundImage = Nothing
        Me.TSBExporterPDF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBExporterPDF.Image = My.Resources.Resources.pdf
        Me.TSBExporterPDF.Name = "TSBExporterPDF"
        '
        'TSBExporterMail
        '
        Me.TSBExporterMail.AccessibleDescription = Nothing
        Me.TSBExporterMail.AccessibleName = Nothing
        resources.ApplyResources(Me.TSBExporterMail, "TSBExporterMail")
        Me.TSBExporterMail.BackgroundImage = Nothing
        Me.TSBExporterMail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBExporterMail.Image = My.Resources.Resources.email
        Me.TSBExporterMail.Name = "TSBExporterMail"
        '
        'TSSExport
        '
        Me.TSSExport.AccessibleDescription = Nothing
        Me.TSSExport.AccessibleName = Nothing
        resources.ApplyResources(Me.TSSExport, "TSSExport")
        Me.TSSExport.Name = "TSSExport"
        '
        'TSBImprimer
        '
        Me.TSBImprimer.AccessibleDescription = Nothing
        Me.TSBImprimer.AccessibleName = Nothing
        resources.ApplyResources(Me.TSBImprimer, "TSBImprimer")
        Me.TSBImprimer.BackgroundImage = Nothing
        Me.TSBImprimer.Image = My.Resources.Resources.imprimante
        Me.TSBImprimer.Name = "TSBImprimer"
        '
        'TSBFermer
        '
        Me.TSBFermer.AccessibleDescription = Nothing
        Me.TSBFermer.AccessibleName = Nothing
        Me.TSBFermer.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.TSBFermer, "TSBFermer")
        Me.TSBFermer.BackgroundImage = Nothing
        Me.TSBFermer.Image = My.Resources.Resources.croix
        Me.TSBFermer.Name = "TSBFermer"
        '
        'PDLGPrincipal
        '
        Me.PDLGPrincipal.UseEXDialog = True
        '
        'DPPrincipal
        '
        Me.DPPrincipal.AccessibleDescription = Nothing
        Me.DPPrincipal.AccessibleName = Nothing
        resources.ApplyResources(Me.DPPrincipal, "DPPrincipal")
        Me.DPPrincipal.BackgroundImage = Nothing
        Me.DPPrincipal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DPPrincipal.Ddl = Nothing
        Me.DPPrincipal.DesktopColor = System.Drawing.SystemColors.ControlDark
        Me.DPPrincipal.Document = Nothing
        Me.DPPrincipal.Font = Nothing
        Me.DPPrincipal.Name = "DPPrincipal"
        Me.DPPrincipal.Page = 0
        Me.DPPrincipal.PageColor = System.Drawing.Color.White
        Me.DPPrincipal.PageSize = New System.Drawing.Size(595, 842)
        Me.DPPrincipal.PrivateFonts = Nothing
        Me.DPPrincipal.Zoom = MigraDoc.Rendering.Forms.Zoom.FullPage
        Me.DPPrincipal.ZoomPercent = 47
        '
        'SFDPDF
        '
        resources.ApplyResources(Me.SFDPDF, "SFDPDF")
        '
        'FrmApercu
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.DPPrincipal)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = Nothing
        Me.MinimizeBox = False
        Me.Name = "FrmApercu"
        Me.ShowInTaskbar = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBTailleNormale As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TSMI10pct As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI25pct As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI50pct As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI75pct As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI100pct As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI150pct As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI200pct As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBPageEntiere As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBLargeurPage As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBReduire As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBAgrandir As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBImprimer As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBFermer As System.Windows.Forms.ToolStripButton
    Friend WithEvents PDLGPrincipal As System.Windows.Forms.PrintDialog
    Friend WithEvents PDPrincipal As System.Drawing.Printing.PrintDocument
    Friend WithEvents DPPrincipal As MigraDoc.Rendering.Forms.DocumentPreview
    Friend WithEvents TSBPrecedent As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBSuivant As System.Windows.Forms.ToolStripButton
    Friend WithEvents SFDPDF As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBTXTPage As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents TSBLBLNbPage As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TSBExporterRTF As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBExporterPDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSSExport As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBExporterMail As System.Windows.Forms.ToolStripButton
End Class
