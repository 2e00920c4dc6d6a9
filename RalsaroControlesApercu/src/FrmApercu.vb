' Shows a MigraDoc document in the DPPrincipal preview control with page navigation, zoom,
' printing and export to RTF, PDF, or a temporary PDF handed to an external mail program. The
' caller sets Ddl, Titre, the export visibility flags and the mail command before the form loads,
' and the Load handler pushes them into the controls. The navigation handlers keep the Previous
' and Next buttons and the page text box consistent with DPPrincipal.Page and PageCount. Each
' export renders a clone of the preview's document, so the displayed document object is never
' handed to a renderer. DefinirCommandeExportMail must run before AfficherExportMail is set,
' because the setter checks that the mail command is not empty.
Imports System.Drawing.Printing
Imports System.IO
Imports MigraDocCore.DocumentObjectModel
Imports MigraDoc.Rendering
Imports MigraDoc.Rendering.Printing
Imports MigraDoc.RtfRendering
Imports Ralsaro.Conversion
Imports MigraDoc.Rendering.Forms

Public Class FrmApercu
    ''' <summary>
    ''' Zoom bounds expressed as factors (1 means 100 %), used by GetNewZoom to clamp the step
    ''' buttons; the control's ZoomPercent is this factor times 100.
    ''' </summary>
    Private Const ZOOM_MINI As Double = 0.1
    Private Const ZOOM_100 As Double = 1
    Private Const ZOOM_MAXI As Double = 8

    ''' <summary>
    ''' Its PrintPage events are relayed to the caller through the public PrintDocument event, so
    ''' the caller draws the pages itself.
    ''' </summary>
    Private WithEvents printdoc As New PrintDocument
    ''' <summary>
    ''' Copied into DPPrincipal.Ddl only in the Load handler, so a value assigned after the form has
    ''' loaded does not reach the preview here.
    ''' </summary>
    Dim m_ddl As String = ""
    Private mCommandeExterneOuvrirFenetreEnvoiMailPieceJointe As String = "" 'Programme externe à appeler pour ouvrir un envoi de mail (Outlook, thunderbird, bat...)
    ''' <summary>
    ''' Used as a String.Format pattern where {0} receives the full path of the temporary PDF.
    ''' </summary>
    Private mCommandeExterneOuvrirFenetreEnvoiMailPieceJointeParametre As String = "" 'Paramètres à envoyer au programme externe pour ouvir un envoi de mail
    ''' <summary>
    ''' Becomes the window caption at load, and through Me.Text also the file name of the temporary
    ''' PDF built for the mail export.
    ''' </summary>
    Private mTitre As String = My.Resources.APERCU_AVANT_IMPRESSION

    Public Event PrintDocument(ByVal sender As Object, ByVal e As PrintPageEventArgs)

    ''' <summary>
    ''' TSBImprimer_Click returns immediately while this is True and sets it back to False when it
    ''' finishes.
    ''' </summary>
    Private mFenetreImpressionOuverte As Boolean = False


    Public Property Ddl() As String
        Get
            Ddl = m_ddl
        End Get
        Set(ByVal value As String)
            m_ddl = value
        End Set
    End Property

    ''' <summary>
    ''' Each export setter calls TraiterVisibiliteSeparateurExport so the separator hides once no
    ''' export button is left visible.
    ''' </summary>
    Public Property AfficherExportRTF() As Boolean
        Get
            AfficherExportRTF = TSBExporterRTF.Visible
        End Get
        Set(ByVal value As Boolean)
            TSBExporterRTF.Visible = value
            TraiterVisibiliteSeparateurExport()
        End Set
    End Property

    Public Property AfficherExportPDF() As Boolean
        Get
            AfficherExportPDF = TSBExporterPDF.Visible
        End Get
        Set(ByVal value As Boolean)
            TSBExporterPDF.Visible = value
            TraiterVisibiliteSeparateurExport()
        End Set
    End Property


    ''' <summary>
    ''' Call this before setting AfficherExportMail, because the setter reads the program stored
    ''' here.
    ''' </summary>
    Public Sub DefinirCommandeExportMail(programme As String, arguments As String)
        mCommandeExterneOuvrirFenetreEnvoiMailPieceJointe = programme
        mCommandeExterneOuvrirFenetreEnvoiMailPieceJointeParametre = arguments
    End Sub

    Public Property AfficherExportMail() As Boolean
        Get
            AfficherExportMail = TSBExporterMail.Visible
        End Get
        Set(ByVal value As Boolean)
            ' The button shows only when requested and a program is defined: for example, True
            ' with an empty program leaves it hidden.
            TSBExporterMail.Visible = value AndAlso mCommandeExterneOuvrirFenetreEnvoiMailPieceJointe.Length > 0
            TraiterVisibiliteSeparateurExport()
        End Set
    End Property
    Public Property Titre() As String
        Get
            Titre = mTitre
        End Get
        Set(ByVal value As String)
            mTitre = value
        End Set
    End Property

    ''' <summary>
    ''' Pushes the caller's settings into the controls and starts the page display at 1.
    ''' </summary>
    Private Sub FrmApercu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = mTitre

            Me.DPPrincipal.Ddl = m_ddl

            ' The label shows the total, for example "/ 3", next to the editable page number.
            TSBLBLNbPage.Text = "/ " & DPPrincipal.PageCount
            TSBTXTPage.Text = "1"
            TSBPrecedent.Enabled = False
            ' Previous starts disabled because the display starts on page 1, and Next is enabled
            ' only when at least one more page exists.
            If (DPPrincipal.PageCount > 1) Then
                TSBSuivant.Enabled = True
            Else
                TSBSuivant.Enabled = False
            End If

            TraiterVisibiliteSeparateurExport()
        Catch ex As Exception
            ' Any failure is reported in a message box instead of stopping the form from opening.
            Windows.Forms.MessageBox.Show("Une erreur est survenue pendant le chargement de l'aperçu : " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Exceptions thrown by the caller's handler are discarded here.
    ''' </summary>
    Private Sub printdoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles printdoc.PrintPage
        Try
            RaiseEvent PrintDocument(sender, e)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub TSBFermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBFermer.Click
        Try
            Me.Close()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TSBLargeurPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBLargeurPage.Click
        Try
            ' The page-width button maps to the control's BestFit mode, and the full-page button
            ' maps to FullPage.
            Me.DPPrincipal.Zoom = Zoom.BestFit
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TSBPageEntiere_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBPageEntiere.Click
        Try

            Me.DPPrincipal.Zoom = Zoom.FullPage
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TSBReduire_Click(sender As System.Object, e As System.EventArgs) Handles TSBReduire.Click
        Try
            ' The percentage becomes a factor, steps down one entry of the GetNewZoom table, and
            ' is multiplied back: 100 becomes 1.0, then 0.9, so ZoomPercent becomes 90.
            Me.DPPrincipal.ZoomPercent = CInt(GetNewZoom((Me.DPPrincipal.ZoomPercent / 100), False) * 100)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSBAgrandir_Click(sender As System.Object, e As System.EventArgs) Handles TSBAgrandir.Click
        Try
            ' Same round trip upward: 100 becomes 1.0, the next entry is 1.2, so ZoomPercent
            ' becomes 120.
            Me.DPPrincipal.ZoomPercent = CInt(GetNewZoom((Me.DPPrincipal.ZoomPercent / 100), True) * 100)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSBImprimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBImprimer.Click
        If mFenetreImpressionOuverte Then
            Exit Sub
        End If
        Try
            If PDLGPrincipal.ShowDialog() = DialogResult.OK Then

                ' Printing reuses the renderer already built for the preview, so the printed pages
                ' are the formatted pages on screen; without a renderer nothing is printed.
                Dim renderer As MigraDocCore.Rendering.DocumentRenderer = DPPrincipal.Renderer

                If renderer IsNot Nothing Then

                    Dim pageCount As Integer = renderer.FormattedDocument.PageCount

                    Dim docImpression As New MigraDocPrintDocument()

                    docImpression.PrinterSettings = PDLGPrincipal.PrinterSettings
                    ' A Selection print range is treated as printing only the page currently
                    ' displayed.
                    If Me.PDLGPrincipal.PrinterSettings.PrintRange = PrintRange.Selection Then
                        docImpression.SelectedPage = Me.DPPrincipal.Page
                    End If
                    docImpression.Renderer = renderer
                    docImpression.Print()
                End If
            End If

        Catch ex As Exception
        End Try
        mFenetreImpressionOuverte = False
    End Sub

    Private Sub TSBPrecedent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBPrecedent.Click
        Try
            ' Moves back only from a page above 1, re-enables Next, and disables Previous once
            ' page 1 is reached.
            If DPPrincipal.Page > 1 Then
                DPPrincipal.Page -= 1
                TSBSuivant.Enabled = True
                If Me.DPPrincipal.Page <= 1 Then
                    TSBPrecedent.Enabled = False
                End If
            End If
        Catch ex As Exception
        End Try
        ' Kept in its own Try so the page box is refreshed even if navigation failed.
        Try
            TSBTXTPage.Text = DPPrincipal.Page.ToString
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TSBSuivant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBSuivant.Click
        Try
            ' Mirror of the Previous handler: it advances only below PageCount and disables Next
            ' on reaching the last page.
            If DPPrincipal.Page < Me.DPPrincipal.PageCount Then
                DPPrincipal.Page += 1
                TSBPrecedent.Enabled = True
                If Me.DPPrincipal.Page >= Me.DPPrincipal.PageCount Then
                    TSBSuivant.Enabled = False
                End If
            End If
        Catch ex As Exception
        End Try
        Try
            TSBTXTPage.Text = DPPrincipal.Page.ToString
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TSBTXTPage_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBTXTPage.GotFocus
    End Sub

    ''' <summary>
    ''' Only validates the text and does not change the page, which changes on Enter in the KeyPress
    ''' handler. With 3 pages, "2" is kept, while "5", "0" or "abc" are replaced by the current page
    ''' number.
    ''' </summary>
    Private Sub TSBTXTPage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBTXTPage.TextChanged
        Try
            Dim newpage As Integer = 1
            Dim bOk As Boolean = False
            If Integer.TryParse(TSBTXTPage.Text, newpage) Then
                bOk = (newpage > 0) And (newpage <= DPPrincipal.PageCount)
            End If
            If bOk Then
                TSBTXTPage.Text = newpage.ToString
            Else
                TSBTXTPage.Text = DPPrincipal.Page.ToString
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Preset zoom menu entries set the percentage directly, bypassing the step table.
    ''' </summary>
    Private Sub TSMI10pct_Click(sender As System.Object, e As System.EventArgs) Handles TSMI10pct.Click
        Try
            Me.DPPrincipal.ZoomPercent = 10
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSMI25pct_Click(sender As System.Object, e As System.EventArgs) Handles TSMI25pct.Click
        Try
            Me.DPPrincipal.ZoomPercent = 25
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSMI50pct_Click(sender As System.Object, e As System.EventArgs) Handles TSMI50pct.Click
        Try
            Me.DPPrincipal.ZoomPercent = 50
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSMI75pct_Click(sender As System.Object, e As System.EventArgs) Handles TSMI75pct.Click
        Try
            Me.DPPrincipal.ZoomPercent = 75
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSMI100pct_Click(sender As System.Object, e As System.EventArgs) Handles TSMI100pct.Click
        Try
            Me.DPPrincipal.ZoomPercent = 100
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSMI150pct_Click(sender As System.Object, e As System.EventArgs) Handles TSMI150pct.Click
        Try
            Me.DPPrincipal.ZoomPercent = 150
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSMI200pct_Click(sender As System.Object, e As System.EventArgs) Handles TSMI200pct.Click
        Try
            Me.DPPrincipal.ZoomPercent = 200
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSBExporterRTF_Click(sender As System.Object, e As System.EventArgs) Handles TSBExporterRTF.Click
        Try
            ' SFDPDF is shared by the RTF and PDF exports, so its title, file name and filter are
            ' reset on every use.
            Me.SFDPDF.Title = Me.TSBExporterRTF.ToolTipText
            Me.SFDPDF.FileName = ""
            Me.SFDPDF.Filter = My.Resources.FORMAT_RTF & " (*.rtf)|*.rtf|" & My.Resources.AUTRE & "|*.*"
            If Me.SFDPDF.ShowDialog = DialogResult.OK Then
                Dim rendu As New RtfDocumentRenderer
                ' The renderer receives a clone, not the preview's own document object.
                rendu.Render(DPPrincipal.Document.Clone, SFDPDF.FileName, Nothing)
                ' Says where the file is, whether or not a program opens it.
                MessageBox.Show(SFDPDF.FileName, SFDPDF.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Opening the file with its associated program is attempted only after the path
                ' has been shown; a failure here is ignored because the file is already written.
                Try
                    System.Diagnostics.Process.Start(SFDPDF.FileName)
                Catch ex As Exception
                End Try

            End If

        Catch ex As Exception
            Windows.Forms.MessageBox.Show("Une erreur est survenue pendant l'exportation : " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub TSBExporterPDF_Click(sender As System.Object, e As System.EventArgs) Handles TSBExporterPDF.Click
        Try
            ' Unicode output with the default font embedding, the same settings the mail export
            ' uses.
            Dim unicode As Boolean = True

            Me.SFDPDF.Title = Me.TSBExporterPDF.ToolTipText
            Me.SFDPDF.FileName = ""
            Me.SFDPDF.Filter = My.Resources.FORMAT_PDF & " (*.pdf)|*.pdf|" & My.Resources.AUTRE & "|*.*"
            If Me.SFDPDF.ShowDialog = DialogResult.OK Then

                Const fontEmbedding = PdfSharp.Pdf.PdfFontEmbedding.Default
                Dim pdfRenderer As New PdfDocumentRenderer(unicode, fontEmbedding)
                pdfRenderer.Document = DPPrincipal.Document.Clone
                ' The document must be rendered before Save can write the PDF.
                pdfRenderer.RenderDocument()
                pdfRenderer.Save(SFDPDF.FileName)
                MessageBox.Show(SFDPDF.FileName, SFDPDF.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Try
                    System.Diagnostics.Process.Start(SFDPDF.FileName)
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            Windows.Forms.MessageBox.Show("Une erreur est survenue pendant l'exportation : " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub TSBExporterMail_Click(sender As System.Object, e As System.EventArgs) Handles TSBExporterMail.Click
        Try
            ' The file is named after the window caption: a caption "Facture" gives Facture.pdf in
            ' the temp folder, and a later export with the same caption reuses that path.
            Dim pdfTmpFile As String = Path.GetTempPath & "\" & Me.Text & ".pdf"
            Dim unicode As Boolean = True
            Const fontEmbedding = PdfSharp.Pdf.PdfFontEmbedding.Default
            Dim pdfRenderer As New PdfDocumentRenderer(unicode, fontEmbedding)
            pdfRenderer.Document = DPPrincipal.Document.Clone
            pdfRenderer.RenderDocument()
            pdfRenderer.Save(pdfTmpFile)
            ' The stored argument pattern receives the temp path as {0}: with "-attach {0}" the
            ' program gets "-attach" followed by that path. Any failure in rendering or launching
            ' ends in the exclamation message below.
            Call System.Diagnostics.Process.Start(mCommandeExterneOuvrirFenetreEnvoiMailPieceJointe, String.Format(mCommandeExterneOuvrirFenetreEnvoiMailPieceJointeParametre, pdfTmpFile))
        Catch ex As Exception
            MessageBox.Show("Erreur à la génération du mail :" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Enter commits the typed number: the text is converted with the current page passed as the
    ''' second argument, then the box is rewritten from the page the control actually shows.
    ''' </summary>
    Private Sub TSBTXTPage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TSBTXTPage.KeyPress
        Try
            If e.KeyChar = ControlChars.Cr Then
                Me.DPPrincipal.Page = Ralsaro.Conversion.Conversion.StringToInteger(TSBTXTPage.Text, Me.DPPrincipal.Page, False)
                Me.TSBTXTPage.Text = Me.DPPrincipal.Page.ToString
                ' Both buttons are enabled and then disabled at the ends, so their state is
                ' recomputed from scratch whatever it was before.
                Me.TSBPrecedent.Enabled = True
                Me.TSBSuivant.Enabled = True
                If Me.DPPrincipal.Page <= 1 Then
                    TSBPrecedent.Enabled = False
                End If
                If Me.DPPrincipal.Page >= Me.DPPrincipal.PageCount Then
                    TSBSuivant.Enabled = False
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Steps through a fixed table of factors. Going up returns the first entry strictly greater
    ''' than the current zoom, and going down returns the last entry strictly smaller. For example,
    ''' 1.3 gives 1.4 up and 1.2 down, while an off-table value such as 0.05 going down is clamped
    ''' to ZOOM_MINI.
    ''' </summary>
    Private Function GetNewZoom(currentZoom As Double, larger As Boolean) As Double
        Dim nombres As Double() = {ZOOM_MINI, 0.2, 0.3, 0.4, 0.5, 0.6, 0.7, 0.8, 0.9, 1, 1.2, 1.4, 1.6, 1.8, 2, 2.5, 3, 3.5, 4, 4.5, 5, 6, 7, ZOOM_MAXI}
        ' These clamps keep the step buttons from leaving the 0.1 to 8 range.
        If currentZoom <= ZOOM_MINI And Not larger Then
            GetNewZoom = ZOOM_MINI
            Exit Function
        End If
        If currentZoom >= ZOOM_MAXI And larger Then
            GetNewZoom = ZOOM_MAXI
            Exit Function
        End If
        If larger Then
            For i As Integer = 0 To nombres.Length - 1
                If currentZoom < nombres(i) Then
                    GetNewZoom = nombres(i)
                    Exit Function
                End If
            Next
        Else
            For i As Integer = nombres.Length - 1 To 0 Step -1
                If currentZoom > nombres(i) Then
                    GetNewZoom = nombres(i)
                    Exit Function
                End If
            Next
        End If
        GetNewZoom = ZOOM_100
    End Function

    ''' <summary>
    ''' The separator stays visible while at least one of the three export buttons is visible.
    ''' </summary>
    Private Sub TraiterVisibiliteSeparateurExport()
        Me.TSSExport.Visible = TSBExporterRTF.Visible OrElse TSBExporterPDF.Visible OrElse TSBExporterMail.Visible
    End Sub

    ''' <summary>
    ''' Public zoom methods let the caller choose the initial zoom, using the same modes and
    ''' percentage as the toolbar.
    ''' </summary>
    Public Sub SetZoomLargeurPage()
        DPPrincipal.Zoom = Zoom.BestFit
    End Sub
    Public Sub SetZoomPageEntiere()
        DPPrincipal.Zoom = Zoom.FullPage
    End Sub
    Public Sub SetZoomPourcentage(zoom As Integer)
        DPPrincipal.ZoomPercent = zoom
    End Sub
End Class
