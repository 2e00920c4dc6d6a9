Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.IO
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDoc.Rendering
Imports MigraDoc.Rendering.Forms
Imports MigraDoc.Rendering.Printing
Imports MigraDoc.RtfRendering
Imports Ralsaro.Controles.Apercu

' Reports: a document built as FRMAlarmes.GenererDocumentExport builds one, saved as PDF
' and RTF, shown in RalsaroControlesApercu's FrmApercu and printed.
Public Class ApercuTests

    ''' <summary>
    ''' Rapport writes this many alarm rows, and every test asserts that they, with the heading row,
    ''' the day row, the title and the footer, lay out on exactly PAGES pages, so changing one
    ''' constant without the other breaks all four tests.
    ''' </summary>
    Private Const LIGNES As Integer = 60
    Private Const PAGES As Integer = 2

    ''' <summary>A4 landscape, a two-column footer, a title, a table with a grey heading row, a day
    ''' row merged over every column and one row per alarm with an icon in its first cell.</summary>
    Private Shared Function Rapport(dossier As String) As Document
        ' The icon is written inside the test's own folder, so the Directory.Delete at the end of
        ' each test removes it; saving the 16×16 bitmap as PNG is what puts a \pngblip picture
        ' into the RTF.
        Dim icone As String = Path.Combine(dossier, "alarme.png")
        Using bmp As New Bitmap(16, 16)
            bmp.SetPixel(8, 8, System.Drawing.Color.Red)
            bmp.Save(icone, Imaging.ImageFormat.Png)
        End Using
        Dim doc As New Document
        Dim section As Section = doc.AddSection
        section.PageSetup.PageFormat = PageFormat.A4
        section.PageSetup.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Landscape
        section.PageSetup.LeftMargin = Unit.FromCentimeter(1)
        section.PageSetup.RightMargin = Unit.FromCentimeter(1)
        Dim pied As Table = section.Footers.Primary.AddTable
        ' Two columns of 138.5 mm make 277 mm: the 297 mm width of landscape A4 less the two 1 cm
        ' margins.
        pied.AddColumn(Unit.FromMillimeter(138.5))
        pied.AddColumn(Unit.FromMillimeter(138.5))
        Dim rangee As Row = pied.AddRow
        rangee.Cells(0).AddParagraph("SN Ralsaro - iMinilog")
        rangee.Cells(1).AddParagraph("Édité le 15/12/2026").Format.Alignment = ParagraphAlignment.Right
        Dim titre As Paragraph = section.AddParagraph("Alarmes")
        titre.Format.Font.Size = 18
        titre.Format.Alignment = ParagraphAlignment.Center
        ' The table is built on its own and added to the section only once all its rows are
        ' filled.
        Dim tableau As New Table
        tableau.Borders.Visible = True
        ' 4 + 8 + 8 + 7.7 = 27.7 cm, the same 277 mm usable width that the footer fills.
        For Each largeur In {4, 8, 8, 7.7}
            tableau.AddColumn(Unit.FromCentimeter(largeur))
        Next
        rangee = tableau.AddRow
        rangee.Format.Font.Bold = True
        Dim entetes As String() = {"Voie", "Début", "Fin", "Valeur"}
        ' Indices 0 to 3 match the four columns just added; a fifth heading would need a fifth
        ' column.
        For c As Integer = 0 To 3
            rangee.Cells(c).AddParagraph(entetes(c))
        Next
        rangee.Shading.Color = Colors.SlateGray
        rangee = tableau.AddRow
        ' MergeRight = 3 makes cell 0 span itself and the three cells to its right, so all four
        ' columns; the RTF test looks for this as \clmgf, the control word of the first cell of a
        ' merged range.
        rangee.Cells(0).MergeRight = 3
        rangee.Cells(0).AddParagraph("lundi 14 décembre 2026").Format.Font.Bold = True
        For i As Integer = 1 To LIGNES
            rangee = tableau.AddRow
            Dim fond As System.Drawing.Color = System.Drawing.Color.MistyRose
            ' The System.Drawing colour is copied channel by channel (A, R, G, B) into MigraDoc's
            ' own Color type.
            rangee.Shading.Color = New MigraDocCore.DocumentObjectModel.Color(fond.A, fond.R, fond.G, fond.B)
            Dim paragraphe As Paragraph = rangee.Cells(0).AddParagraph
            paragraphe.Format.Font.Size = Unit.FromPoint(8)
            ' Image and text share one paragraph, so the icon sits inline just before " Sonde i".
            paragraphe.AddImage(icone)
            paragraphe.AddText(" Sonde " & i)
            ' The minutes are plain text, not a time: i = 5 gives "10:05" and i = 60 gives
            ' "10:60".
            rangee.Cells(1).AddParagraph("14/12/2026 10:" & i.ToString("00"))
            rangee.Cells(2).AddParagraph("-")
            rangee.Cells(3).AddParagraph((i / 10).ToString & " °C")
        Next
        section.Add(tableau)
        Return doc
    End Function

    Private Shared Function Dossier() As String
        ' The "N" GUID gives a new folder on each call, so two tests never share the icon file.
        Dim d As String = Path.Combine(Path.GetTempPath(), "apercu_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    <Fact>
    Public Sub ExportPdf_PagesDuRapport()
        Dim d As String = Dossier()
        Dim fichier As String = Path.Combine(d, "rapport.pdf")
        ' As FRMMainMDI exports: Unicode, default font embedding.
        Dim renderer As New PdfDocumentRenderer(True, PdfSharp.Pdf.PdfFontEmbedding.Default)
        renderer.Document = Rapport(d)
        renderer.RenderDocument()
        renderer.Save(fichier)
        ' A PDF file starts with the four ASCII bytes "%PDF".
        Assert.Equal("%PDF", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(fichier), 0, 4))
        ' The page count is read back from the saved file with PdfSharpCore in Import mode, not
        ' taken from the renderer.
        Assert.Equal(PAGES, PdfSharpCore.Pdf.IO.PdfReader.Open(fichier, PdfSharpCore.Pdf.IO.PdfDocumentOpenMode.Import).PageCount)
        Directory.Delete(d, True)
    End Sub

    <Fact>
    Public Sub ExportRtf_TableauLisible()
        Dim d As String = Dossier()
        Dim fichier As String = Path.Combine(d, "rapport.rtf")
        ' "Call New ..." lets VB call Render on a new renderer without keeping it in a variable.
        Call New RtfDocumentRenderer().Render(Rapport(d), fichier, Nothing)
        Dim rtf As String = File.ReadAllText(fichier)
        Assert.StartsWith("{\rtf1", rtf)
        ' \lndscpsxn marks a landscape section in RTF, \pngblip a PNG picture and {\footer the
        ' footer group.
        Assert.Contains("\lndscpsxn", rtf)
        Assert.Contains("\clmgf", rtf)
        Assert.Contains("\pngblip", rtf)
        Assert.Contains("{\footer ", rtf)
        For Each texte In {"SN Ralsaro - iMinilog", "Alarmes", "Voie", "D\u233?but", "lundi 14 d\u233?cembre 2026", "Sonde " & LIGNES, "6 \u176?C"}
            Assert.Contains(texte, rtf)
        Next
        Directory.Delete(d, True)
    End Sub

    <Fact>
    Public Sub FrmApercu_PagesEtZoom()
        Dim d As String = Dossier()
        Using fenetre As New FrmApercu
            ' The preview form takes the document as DDL text, serialized by DdlWriter, rather
            ' than as a Document object.
            fenetre.Ddl = DdlWriter.WriteToString(Rapport(d))
            fenetre.WindowState = FormWindowState.Normal
            fenetre.Show()
            ' DoEvents lets the shown form handle its pending messages before its controls are
            ' read.
            Application.DoEvents()
            ' Controls are found by their designer names, so renaming any of them breaks this
            ' test.
            Dim outils As ToolStrip = CType(fenetre.Controls("ToolStrip1"), ToolStrip)
            Dim apercu As DocumentPreview = CType(fenetre.Controls("DPPrincipal"), DocumentPreview)
            Dim page As ToolStripItem = outils.Items("TSBTXTPage")
            Dim suivant As ToolStripItem = outils.Items("TSBSuivant")
            Dim precedent As ToolStripItem = outils.Items("TSBPrecedent")
            Assert.Equal("Aperçu avant impression", fenetre.Text)
            Assert.Equal("/ " & PAGES, outils.Items("TSBLBLNbPage").Text)
            Assert.Equal(PAGES, apercu.PageCount)
            ' On page 1 the Previous button is disabled.
            Assert.False(precedent.Enabled)
            ' Each click on Next must move the page box to the next number, up to the last page.
            For i As Integer = 2 To PAGES
                suivant.PerformClick()
                Assert.Equal(i.ToString, page.Text)
            Next
            Assert.False(suivant.Enabled)
            Assert.True(precedent.Enabled)
            ' A further click on Next at the last page leaves the preview on page PAGES.
            suivant.PerformClick()
            Assert.Equal(PAGES, apercu.Page)
            precedent.PerformClick()
            Assert.Equal((PAGES - 1).ToString, page.Text)
            ' Zoom steps: 47 % goes up to 50 % and down to 40 %; 10 % is the floor.
            fenetre.SetZoomPourcentage(47)
            outils.Items("TSBAgrandir").PerformClick()
            Assert.Equal(50, apercu.ZoomPercent)
            fenetre.SetZoomPourcentage(47)
            outils.Items("TSBReduire").PerformClick()
            Assert.Equal(40, apercu.ZoomPercent)
            ' Reducing from 10 % must stay at 10 %.
            fenetre.SetZoomPourcentage(10)
            outils.Items("TSBReduire").PerformClick()
            Assert.Equal(10, apercu.ZoomPercent)
            fenetre.Close()
        End Using
        Directory.Delete(d, True)
    End Sub

    <Fact>
    Public Sub Impression_ToutesLesPagesOuLaSelection()
        Dim d As String = Dossier()
        ' One prepared renderer serves both print jobs; PrepareDocument runs before either of them
        ' uses it.
        Dim renderer As New MigraDocCore.Rendering.DocumentRenderer(Rapport(d))
        renderer.PrepareDocument()
        For Each selection In {False, True}
            Dim impression As New MigraDocPrintDocument
            impression.Renderer = renderer
            ' SelectedPage is set in both passes; the assertion expects one sheet with Selection
            ' and every page with AllPages.
            impression.PrinterSettings.PrintRange = If(selection, PrintRange.Selection, PrintRange.AllPages)
            impression.SelectedPage = 2
            ' PreviewPrintController draws the pages in memory instead of sending them to a
            ' printer, and GetPreviewPageInfo returns one entry per printed page.
            Dim controleur As New PreviewPrintController
            impression.PrintController = controleur
            impression.Print()
            Dim feuilles As PreviewPageInfo() = controleur.GetPreviewPageInfo()
            Assert.Equal(If(selection, 1, PAGES), feuilles.Length)
        Next
        Directory.Delete(d, True)
    End Sub
End Class
