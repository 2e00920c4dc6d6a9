' Lists the cycles recorded on a set of channels over a date range, grouped by start day, with the
' estimated times at which each cycle's measured value fell through 63 and through 10 and the time
' between the two. The constructor stores the channels and dates and builds the window title, the
' Load handler queries cycles and measures per channel and fills LVCycles, and a right-click on a
' row raises DemandeChargementGraph for that cycle. GenererDocumentExport rebuilds a MigraDoc
' document from what LVCycles currently shows, so Apercu and Imprimer reflect the list only after
' Load has filled it.
Imports Ralsaro.SQLite.iMinilog
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.Rendering

Public Class FRMCycles6310
    Inherits FRMEnfantMainMDI
    Implements IFenetreExportable, IFenetreImprimable

    ''' <summary>
    ''' Raised by Cycle_AfficherGraphique with a one-channel list, the day parts of the cycle's
    ''' start and end, and the cycle number, so a listener can open the matching curve.
    ''' </summary>
    Public Event DemandeChargementGraph(ByVal sender As Object, e As Constantes.DemandeChargementGraphAvecCycleEventArgs)

    ''' <summary>
    ''' Exports of this window default to landscape, matching the default of GenererDocumentExport.
    ''' </summary>
    ReadOnly Property OrientationPourTraitementDeTexte As MigraDocCore.DocumentObjectModel.Orientation Implements IFenetreExportable.OrientationPourTraitementDeTexte
        Get
            Return MigraDocCore.DocumentObjectModel.Orientation.Landscape
        End Get
    End Property

    ''' <summary>
    ''' Channels given to the constructor; DefinirAbreviation and ChargerEtRemplirLesCycles both
    ''' walk this list, so it must not be Nothing once construction is done.
    ''' </summary>
    Private mLesVoies As List(Of Ralsaro.iMinilog.Voie)
    ''' <summary>
    ''' Yesterday and today are only defaults; the constructor always overwrites both dates.
    ''' </summary>
    Private mDateDebut As Date = Now.Date.AddDays(-1)
    Private mDateFin As Date = Now.Date

    ''' <summary>
    ''' InitializeComponent must run before DefinirAbreviation, because DefinirAbreviation writes
    ''' LBLTitre.Text.
    ''' </summary>
    Sub New(ByVal les_voies As List(Of Ralsaro.iMinilog.Voie), ByVal date_debut As Date, date_fin As Date)
        MyBase.New("Cycles", "Cycles")

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        mLesVoies = les_voies

        ' Rebuilding from Ticks keeps the same clock value but sets the Kind to Unspecified, so
        ' the dates are passed to the cycle and measure queries together with each device's TZ
        ' rather than as local or UTC times.
        mDateDebut = New Date(date_debut.Ticks, DateTimeKind.Unspecified)
        mDateFin = New Date(date_fin.Ticks, DateTimeKind.Unspecified)

        ' Ajoutez le code d'initialisation après l'appel InitializeComponent().
        DefinirAbreviation()
    End Sub

    ''' <summary>
    ''' Builds the document in sections of up to 10000 counted rows, each with the same footer,
    ''' centred title and grey header row taken from the LVCycles columns; group headers, row
    ''' colours, fonts and cell alignments are copied from the list view items.
    ''' </summary>
    Public Function GenererDocumentExport(Optional ByVal orientation As MigraDocCore.DocumentObjectModel.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Landscape) As MigraDocCore.DocumentObjectModel.Document Implements IFenetreExportable.GenererDocumentExport
        Dim date_courante As Date = Now
        Dim document_a_exporter As New MigraDocCore.DocumentObjectModel.Document
        Dim document_pdf As New PdfSharpCore.Pdf.PdfDocument
        Dim sousSection As New MigraDocCore.DocumentObjectModel.Document

        ' Left-hand footer text on every page.
        Dim texte_footer As String = "SN Ralsaro - iMinilog " & VersionProduit
        Dim section_courante As MigraDocCore.DocumentObjectModel.Section = Nothing

        Dim paragraphe As MigraDocCore.DocumentObjectModel.Paragraph

        Dim table As Tables.Table = Nothing
        Dim cel As Tables.Cell
        Dim Row As Tables.Row

        ' With this flag True, the footer is a two-column table with the product text on the left
        ' and the edit date on the right.
        Dim Inverser_adresses_et_footer As Boolean = True

        ' Columns 3 and 4 are capped at 240 pixels; this writes the real column headers, so the
        ' on-screen list narrows too. The sum is the base for proportional widths, e.g. widths
        ' 100, 100, 100, 300, 200 become 100, 100, 100, 240, 200 with a sum of 740.
        Dim somme_largeur_colonnes As Integer = 0
        For Each large_col As ColumnHeader In LVCycles.Columns
            If large_col.Width > 240 Then
                If large_col.Index = 3 OrElse large_col.Index = 4 Then
                    large_col.Width = 240
                End If
            End If
            somme_largeur_colonnes += large_col.Width
        Next

        ' Usable width in centimetres: A4 is 29.7 cm wide in landscape and 21 cm in portrait,
        ' minus the 1 cm left and right margins set on each section.
        Dim largeur_gauche As Double = 27.7
        Select Case orientation
            Case MigraDocCore.DocumentObjectModel.Orientation.Portrait
                largeur_gauche = 19
            Case MigraDocCore.DocumentObjectModel.Orientation.Landscape
                largeur_gauche = 27.7
        End Select

        Dim compteur_item As Integer = 0
        Dim compteur_item_par_page As Integer = 0
        Dim nombre_colonnes As Integer
        Dim nombre_items As Integer = LVCycles.Items.Count
        Dim groupeSav As New ListViewGroup
        ' MigraDoc images are added by file path, so both alarm icons are written as PNG files
        ' under unique names in the temp folder.
        Dim FichierAlarmeNonAcquittee As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, System.Guid.NewGuid.ToString & ".png")
        Dim FichierAlarmeAcquittee As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, System.Guid.NewGuid.ToString & ".png")
        ' Each icon resource is scaled onto a 16 by 16 bitmap before saving, so the image in the
        ' first cell keeps a fixed size.
        Dim Bmp As System.Drawing.Bitmap = New System.Drawing.Bitmap(16, 16)
        Dim Graphique As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bmp)
        Graphique.DrawImage(My.Resources.alarme, New System.Drawing.RectangleF(0, 0, Bmp.Width, Bmp.Height), New System.Drawing.RectangleF(0, 0, My.Resources.alarme.Width, My.Resources.alarme.Height), System.Drawing.GraphicsUnit.Pixel)
        Bmp.Save(FichierAlarmeNonAcquittee, System.Drawing.Imaging.ImageFormat.Png)
        Graphique.Dispose()
        Bmp.Dispose()

        Bmp = New System.Drawing.Bitmap(16, 16)
        Graphique = System.Drawing.Graphics.FromImage(Bmp)
        Graphique.DrawImage(My.Resources.acquitte, New System.Drawing.RectangleF(0, 0, Bmp.Width, Bmp.Height), New System.Drawing.RectangleF(0, 0, My.Resources.acquitte.Width, My.Resources.acquitte.Height), System.Drawing.GraphicsUnit.Pixel)
        Bmp.Save(FichierAlarmeAcquittee, System.Drawing.Imaging.ImageFormat.Png)
        Graphique.Dispose()
        Bmp.Dispose()

        ' With no rows, one section is built with the header row and a message; table is set to
        ' Nothing afterwards so the row loop (which does not run) and the final add do not add it
        ' again.
        If LVCycles.Items.Count <= 0 Then
            section_courante = document_a_exporter.AddSection
            section_courante.PageSetup.PageFormat = MigraDocCore.DocumentObjectModel.PageFormat.A4
            section_courante.PageSetup.Orientation = orientation
            section_courante.PageSetup.FooterDistance = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.5)
            section_courante.PageSetup.BottomMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.8)
            ' The footer table reuses the table variable; the body table is created afresh further
            ' down.
            table = section_courante.Footers.Primary.AddTable
            table.AddColumn()
            If Inverser_adresses_et_footer = True Then
                table.AddColumn()
            End If
            Row = table.AddRow
            If Inverser_adresses_et_footer = True Then
                ' Each footer column is largeur_gauche × 5 mm, e.g. 27.7 × 5 = 138.5 mm in
                ' landscape, so the two columns span the full 27.7 cm usable width.
                table.Columns(0).Width = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(largeur_gauche * 5)
                table.Columns(1).Width = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(largeur_gauche * 5)
                paragraphe = Row.Cells(1).AddParagraph
                paragraphe.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(6)
                paragraphe.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
                paragraphe.AddText(String.Format(My.Resources.EDITE_LE, DateTimeToString(date_courante)))
            Else
                table.Columns(0).Width = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(largeur_gauche * 10)
            End If
            paragraphe = Row.Cells(0).AddParagraph
            paragraphe.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(6)
            If Inverser_adresses_et_footer = True Then
                paragraphe.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
            Else
                paragraphe.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
            End If
            paragraphe.AddText(texte_footer)

            section_courante.PageSetup.TopMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.5)
            section_courante.PageSetup.LeftMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1)
            section_courante.PageSetup.RightMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1)

            paragraphe = section_courante.AddParagraph
            paragraphe.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(18)
            paragraphe.Format.Font.Bold = False
            paragraphe.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
            paragraphe.AddText(LBLTitre.Text)
            paragraphe.AddLineBreak()

            ' The body table is only added to the section after the title and spacing paragraphs,
            ' so it appears below them.
            table = New MigraDocCore.DocumentObjectModel.Tables.Table
            table.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
            table.Borders.Visible = True

            nombre_colonnes = LVCycles.Columns.Count
            Dim index As Integer = -1
            For Each large_col As ColumnHeader In LVCycles.Columns
                index += 1

                ' Each column gets its share of the usable width, e.g. a 240-pixel column out of
                ' 740 in landscape gives 27.7 × 240 / 740 ≈ 8.98 cm.
                Dim largeur_col As Double = largeur_gauche * (large_col.Width / somme_largeur_colonnes)
                table.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(largeur_col))
            Next

            paragraphe = section_courante.AddParagraph
            paragraphe.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(10)
            paragraphe.Format.Font.Bold = True
            paragraphe.Format.Font.Italic = True
            paragraphe.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
            paragraphe.AddLineBreak()

            ' The first row of the body table is the header row; its cells are filled from the
            ' column texts with white bold text on slate grey.
            Row = table.AddRow
            nombre_colonnes = -1
            For Each col As ColumnHeader In LVCycles.Columns
                nombre_colonnes += 1
                table.Rows(0).Format.Font.Bold = True

                table.Rows(0).Cells(nombre_colonnes).Shading.Color = MigraDocCore.DocumentObjectModel.Colors.SlateGray
                paragraphe = table.Rows(0).Cells(nombre_colonnes).AddParagraph()
                paragraphe.Format.Font.Color = MigraDocCore.DocumentObjectModel.Colors.White
                paragraphe.AddText(col.Text)
            Next

            section_courante.Add(table)
            paragraphe = section_courante.AddParagraph()
            paragraphe.Format.Font.Italic = True
            paragraphe.AddText(My.Resources.AUCUNE_LIGNE_DEFINIE_DOCUMENT)

            table = Nothing
        End If

        For Each item As ListViewItem In LVCycles.Items
            compteur_item += 1
            compteur_item_par_page += 1
            ' The first item gives 1 Mod 10000 = 1, so the first section is always created here;
            ' later sections start when the counter reaches 10001, 20001 and so on, and group
            ' header rows also advance this counter.
            If compteur_item Mod 10000 = 1 Then
                ' The table built for the previous section is attached to it before a new section
                ' replaces section_courante.
                If Not table Is Nothing Then
                    section_courante.Add(table)
                End If
                section_courante = document_a_exporter.AddSection
                section_courante.PageSetup.PageFormat = MigraDocCore.DocumentObjectModel.PageFormat.A4
                section_courante.PageSetup.Orientation = orientation
                section_courante.PageSetup.FooterDistance = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.5)
                section_courante.PageSetup.BottomMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.8)
                ' The footer table is built through the same variable as the body table, so it is
                ' reset to Nothing once the footer is done.
                table = section_courante.Footers.Primary.AddTable
                table.AddColumn()
                If Inverser_adresses_et_footer = True Then
                    table.AddColumn()
                End If
                Row = table.AddRow
                If Inverser_adresses_et_footer = True Then
                    table.Columns(0).Width = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(largeur_gauche * 5)
                    table.Columns(1).Width = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(largeur_gauche * 5)
                    paragraphe = Row.Cells(1).AddParagraph
                    paragraphe.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(6)
                    paragraphe.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
                    paragraphe.AddText(String.Format(My.Resources.EDITE_LE, DateHeureToString(date_courante)))
                Else
                    table.Columns(0).Width = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(largeur_gauche * 10)
                End If
                paragraphe = Row.Cells(0).AddParagraph
                paragraphe.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(6)
                If Inverser_adresses_et_footer = True Then
                    paragraphe.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                Else
                    paragraphe.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
                End If
                paragraphe.AddText(texte_footer)

                section_courante.PageSetup.TopMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.5)
                section_courante.PageSetup.LeftMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1)
                section_courante.PageSetup.RightMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1)

                table = Nothing

                paragraphe = section_courante.AddParagraph
                paragraphe.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(18)
                paragraphe.Format.Font.Bold = False
                paragraphe.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
                paragraphe.AddText(LBLTitre.Text)
                paragraphe.AddLineBreak()

                table = New MigraDocCore.DocumentObjectModel.Tables.Table
                table.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
                table.Borders.Visible = True

                nombre_colonnes = LVCycles.Columns.Count
                Dim index As Integer = -1
                For Each large_col As ColumnHeader In LVCycles.Columns
                    index += 1

                    Dim largeur_col As Double = largeur_gauche * (large_col.Width / somme_largeur_colonnes)
                    table.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(largeur_col))
                Next

                paragraphe = section_courante.AddParagraph
                paragraphe.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(10)
                paragraphe.Format.Font.Bold = True
                paragraphe.Format.Font.Italic = True
                paragraphe.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                paragraphe.AddLineBreak()

                Row = table.AddRow
                nombre_colonnes = -1
                For Each col As ColumnHeader In LVCycles.Columns
                    nombre_colonnes += 1
                    table.Rows(0).Format.Font.Bold = True

                    table.Rows(0).Cells(nombre_colonnes).Shading.Color = MigraDocCore.DocumentObjectModel.Colors.SlateGray
                    paragraphe = table.Rows(0).Cells(nombre_colonnes).AddParagraph()
                    paragraphe.Format.Font.Color = MigraDocCore.DocumentObjectModel.Colors.White
                    paragraphe.AddText(col.Text)
                Next
            End If

            ' groupeSav starts as a new group that no item belongs to, so the first grouped item
            ' always gets a header row; later ones only when the group changes.
            If Not groupeSav.Equals(item.Group) AndAlso Not item.Group Is Nothing Then
                Row = table.AddRow
                Row.Borders.Visible = False
                cel = Row.Cells(0)
                ' The header cell is merged across all the item's sub-items, so it spans the row
                ' when the item has as many sub-items as the list has columns.
                cel.MergeRight = item.SubItems.Count - 1
                cel.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Bottom
                cel.Format.Alignment = ParagraphAlignment.Left
                cel.Borders.Left.Visible = False
                cel.Borders.Right.Visible = False
                paragraphe = Row.Cells(0).AddParagraph
                Row.HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.AtLeast
                Row.Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1)
                paragraphe.Format.Font.Bold = True
                paragraphe.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(10)
                paragraphe.AddText(item.Group.Header)
                groupeSav = item.Group
                compteur_item += 1
            End If

            ' Row colours come from the item's ARGB values, and the font size is taken in points
            ' from the item's font.
            Row = table.AddRow
            Row.Shading.Color = New MigraDocCore.DocumentObjectModel.Color(item.BackColor.A, item.BackColor.R, item.BackColor.G, item.BackColor.B)
            Row.Format.Font.Color = New MigraDocCore.DocumentObjectModel.Color(item.ForeColor.A, item.ForeColor.R, item.ForeColor.G, item.ForeColor.B)
            Row.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(item.Font.Size)
            Row.Format.Font.Bold = item.Font.Bold
            Row.Format.Font.Italic = item.Font.Italic
            Row.Format.Font.Underline = IIf(item.Font.Underline, MigraDocCore.DocumentObjectModel.Underline.Single, MigraDocCore.DocumentObjectModel.Underline.None)
            Row.Format.Font.Italic = item.Font.Italic

            Row.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(item.Font.Size)
            nombre_colonnes = -1
            For Each sub_item As ListViewItem.ListViewSubItem In item.SubItems
                nombre_colonnes += 1
                ' Sub-items beyond the number of table columns are skipped, since Row.Cells has no
                ' cell for them.
                If nombre_colonnes < table.Columns.Count Then
                    cel = Row.Cells(nombre_colonnes)
                    cel.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Center
                    Select Case LVCycles.Columns(nombre_colonnes).TextAlign
                        Case HorizontalAlignment.Left
                            cel.Format.Alignment = ParagraphAlignment.Left
                        Case HorizontalAlignment.Right
                            cel.Format.Alignment = ParagraphAlignment.Right
                        Case HorizontalAlignment.Center
                            cel.Format.Alignment = ParagraphAlignment.Center
                    End Select
                    paragraphe = cel.AddParagraph
                    ' Only the first cell of an item tagged with an Alarme gets an icon, chosen by
                    ' whether the alarm has been acknowledged.
                    If nombre_colonnes = 0 AndAlso TypeOf (item.Tag) Is Ralsaro.iMinilog.Alarme Then
                        If DirectCast(item.Tag, Ralsaro.iMinilog.Alarme).AEteAcquittee = True Then
                            paragraphe.AddImage(FichierAlarmeAcquittee)
                        Else
                            paragraphe.AddImage(FichierAlarmeNonAcquittee)
                        End If
                    End If
                    Row.HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.Auto
                    ' When the item does not impose its own style on sub-items, each cell takes
                    ' the colours and font of its own sub-item, as the list view draws it.
                    If item.UseItemStyleForSubItems = False Then
                        paragraphe.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(sub_item.Font.Size)
                        cel.Shading.Color = New MigraDocCore.DocumentObjectModel.Color(sub_item.BackColor.A, sub_item.BackColor.R, sub_item.BackColor.G, sub_item.BackColor.B)
                        cel.Format.Font.Color = New MigraDocCore.DocumentObjectModel.Color(sub_item.ForeColor.A, sub_item.ForeColor.R, sub_item.ForeColor.G, sub_item.ForeColor.B)
                        cel.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(sub_item.Font.Size)
                        cel.Format.Font.Bold = sub_item.Font.Bold
                        cel.Format.Font.Italic = sub_item.Font.Italic
                        cel.Format.Font.Underline = IIf(sub_item.Font.Underline, MigraDocCore.DocumentObjectModel.Underline.Single, MigraDocCore.DocumentObjectModel.Underline.None)
                        cel.Format.Font.Italic = sub_item.Font.Italic

                        cel.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(sub_item.Font.Size)
                    Else
                        paragraphe.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(item.Font.Size)
                    End If

                    paragraphe.AddText(sub_item.Text)
                End If
            Next
        Next
        ' The table of the last section is only attached here, since the loop attaches a table
        ' only when it starts the next section.
        If Not table Is Nothing Then
            section_courante.Add(table)
        End If

        Return document_a_exporter
    End Function

    ''' <summary>
    ''' The preview receives the document serialised as a DDL string, and the dialog is disposed
    ''' once it is closed.
    ''' </summary>
    Public Sub Apercu() Implements IFenetreImprimable.Apercu
        Dim frmApercu As New Ralsaro.Controles.Apercu.FrmApercu
        Dim DDL As String = MigraDocCore.DocumentObjectModel.IO.DdlWriter.WriteToString(GenererDocumentExport())

        frmApercu.Ddl = DDL
        frmApercu.ShowDialog()
        frmApercu.Dispose()
    End Sub

    ''' <summary>
    ''' The renderer lays out the pages with PrepareDocument before it is handed to the print
    ''' document, which prints under the window title with the given printer settings.
    ''' </summary>
    Public Sub Imprimer(ByVal parametres_impression As System.Drawing.Printing.PrinterSettings) Implements IFenetreImprimable.Imprimer
        Dim FactureToPrint As MigraDocCore.DocumentObjectModel.Document

        FactureToPrint = GenererDocumentExport()

        Dim pdfRenderer As New MigraDocCore.Rendering.DocumentRenderer(FactureToPrint)
        pdfRenderer.PrepareDocument()

        If Not pdfRenderer Is Nothing Then
            Dim totalPages As Integer = pdfRenderer.FormattedDocument.PageCount

            Dim Pdoc As New MigraDoc.Rendering.Printing.MigraDocPrintDocument

            Pdoc.PrinterSettings = parametres_impression
            Pdoc.Renderer = pdfRenderer
            Pdoc.DocumentName = Me.Text
            Pdoc.Print()
        End If
    End Sub

    ''' <summary>
    ''' Builds mDetails, used as the window title, and the shorter mAbreviation from the dates and
    ''' from the devices of mLesVoies.
    ''' </summary>
    Private Sub DefinirAbreviation()
        Dim lesiMinilides As New List(Of Ralsaro.iMinilog.iMinilide)
        Dim numeroSerieSav As Long = -1
        ' Only consecutive channels are merged: serials 1, 1, 2 give two devices, while 1, 2, 1
        ' give three entries with the first device listed twice.
        For Each v As Voie In mLesVoies
            If v.NumeroSerieiMinilide <> numeroSerieSav Then
                numeroSerieSav = v.NumeroSerieiMinilide
                lesiMinilides.Add(New Ralsaro.SQLite.iMinilog.iMinilide(v.IdiMinilide))
            End If
        Next

        ' Equal start and end dates give a single-date text, e.g. "Cycles du" followed by one
        ' short date.
        If mDateFin <> mDateDebut Then
            Me.mDetails = String.Format("Cycles du {0} au {1}", mDateDebut.ToShortDateString(), mDateFin.ToShortDateString())
            Me.mAbreviation = "C. " & mDateDebut.ToShortDateString & " - " & mDateFin.ToShortDateString
        Else
            Me.mDetails = String.Format("Cycles du {0}", mDateDebut.ToShortDateString())
            Me.mAbreviation = "C. " & mDateDebut.ToShortDateString
        End If

        ' A single device is named in the abbreviation; any other count, including zero, is shown
        ' as a number followed by " i-MINILides".
        If lesiMinilides.Count = 1 Then
            Me.mAbreviation &= " " & lesiMinilides.Item(0).Nom
        Else
            Me.mAbreviation &= " " & lesiMinilides.Count.ToString & " i-MINILides"
        End If

        For Each iMini In lesiMinilides
            Me.mDetails &= " / " & iMini.Nom & " (" & iMini.NumeroSerieToString & ")"
        Next

        LBLTitre.Text = Me.mDetails
    End Sub

    ''' <summary>
    ''' Sets each column to the larger of its content width and its header width; with
    ''' seulement_agrandir True the current width also counts, so a column is never narrowed.
    ''' </summary>
    Private Sub RedimensionnerColonnes(Optional ByVal seulement_agrandir As Boolean = False)
        For Each Col As ColumnHeader In LVCycles.Columns
            Dim largeurmin As Integer = 0
            If seulement_agrandir = True Then
                largeurmin = Col.Width
            End If
            Col.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            If largeurmin < Col.Width Then
                largeurmin = Col.Width
            End If
            Col.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            If largeurmin < Col.Width Then
                largeurmin = Col.Width
            End If
            Col.Width = largeurmin
        Next
    End Sub

    ''' <summary>
    ''' Cycles of all channels, filled by ChargerEtRemplirLesCycles and sorted newest first.
    ''' </summary>
    Private mLesCycles As List(Of Ralsaro.iMinilog.Cycle)
    ''' <summary>
    ''' Measures per channel over the same period, looked up by device id and channel number when
    ''' each row is built.
    ''' </summary>
    Private mLesMesures As List(Of KeyValuePair(Of Voie, List(Of Mesure)))
    ''' <summary>
    ''' Queries cycles and measures per channel in the time zone of that channel's device, merges
    ''' the cycles, then fills LVCycles with one group per start day.
    ''' </summary>
    Private Sub ChargerEtRemplirLesCycles()
        mLesCycles = New List(Of Ralsaro.iMinilog.Cycle)
        mLesMesures = New List(Of KeyValuePair(Of Voie, List(Of Mesure)))
        For Each v As Voie In mLesVoies
            Dim iMini As New iMinilide(v.IdiMinilide)
            Dim les_cycles = Cycle.GetLesCycles(v, mDateDebut, mDateFin, iMini.TZ)
            mLesCycles.AddRange(les_cycles)

            Dim les_mesures = Mesure.GetLesMesuresParDateHeure(v, mDateDebut, mDateFin, iMini.TZ)
            mLesMesures.Add(New KeyValuePair(Of Voie, List(Of Mesure))(v, les_mesures))

        Next
        ' Sorting by start date and then reversing lists the newest cycles first, so groups also
        ' run from the latest day to the earliest.
        mLesCycles.Sort(New Ralsaro.iMinilog.Cycle.TrierParDateDebut)
        mLesCycles.Reverse()
        LVCycles.ShowGroups = True
        Dim groupe As ListViewGroup = Nothing
        ' A Date set to Nothing is Date.MinValue, which no real start date equals, so the first
        ' cycle always opens a group.
        Dim dateGroupe As Date = Nothing
        Dim mesures As New List(Of Mesure)
        For Each c In mLesCycles
            If c.DateHeureDebut.Date <> dateGroupe Then
                groupe = New ListViewGroup(c.DateHeureDebut.ToLongDateString)
                LVCycles.Groups.Add(groupe)
                dateGroupe = c.DateHeureDebut.Date
            End If
            ' The cycle takes the measures of its own device and channel. When no entry matches,
            ' the list stays empty and no crossing is shown.
            mesures = New List(Of Mesure)
            ' The loop does not stop at the first match, so if several entries match, the last one
            ' supplies the measures.
            For Each kvp As KeyValuePair(Of Voie, List(Of Mesure)) In mLesMesures
                If kvp.Key.IdiMinilide = DirectCast(c, Cycle).IdiMinilide AndAlso kvp.Key.Numero = c.NumeroVoie Then
                    mesures = kvp.Value
                End If
            Next
            Dim item As ListViewItem = CycleToListViewItem(c, mesures)
            item.Group = groupe
            item.Tag = c
            LVCycles.Items.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' Fills ten columns: device, channel, label subject, start, end, duration, state, 63 crossing,
    ''' 10 crossing and the time between the two crossings. The image index is 1 for a compliant
    ''' cycle, 2 for a non-compliant one, and 0 otherwise.
    ''' </summary>
    Private Shared Function CycleToListViewItem(ByVal c As Ralsaro.iMinilog.Cycle, les_mesures As List(Of Mesure)) As ListViewItem
        Dim eEtatCycle As Integer = 0
        Dim t(9) As String
        If TypeOf (c) Is Cycle Then
            Dim iMinilide As Ralsaro.SQLite.iMinilog.iMinilide = New iMinilide(DirectCast(c, Cycle).IdiMinilide)
            t(0) = iMinilide.Nom & " (" & iMinilide.NumeroSerieToString & ")"
            Dim la_voie As Voie = New Voie(iMinilide, c.NumeroVoie)
            t(1) = la_voie.Numero.ToString & " - " & la_voie.NomSansSautsDeLigne

        End If
        ' A label of the form "subject;starter;ender" is split into three parts, e.g. "A;B;C" puts
        ' "A" in the subject column and appends "B" to the start and "C" to the end after the
        ' localised DEMARRE_PAR and TERMINE_PAR texts. Two parts fill only the starter, and any
        ' other count keeps the whole label as the subject.
        Dim libelle_split As String() = c.Libelle.Split(";"c)
        Dim libelle_sujet As String = c.Libelle
        Dim libelle_depart As String = ""
        Dim libelle_fin As String = ""
        If libelle_split.Length = 3 Then
            libelle_sujet = libelle_split(0)
            If libelle_split(1).Length > 0 Then
                libelle_depart = " " & Environment.NewLine & My.Resources.DEMARRE_PAR & " " & libelle_split(1)
            End If
            If libelle_split(2).Length > 0 Then
                libelle_fin = " " & Environment.NewLine & My.Resources.TERMINE_PAR & " " & libelle_split(2)
            End If
        ElseIf libelle_split.Length = 2 Then
            libelle_sujet = libelle_split(0)
            If libelle_split(1).Length > 0 Then
                libelle_depart = " " & Environment.NewLine & My.Resources.DEMARRE_PAR & " " & libelle_split(1)
            End If
        End If
        t(2) = libelle_sujet
        t(3) = Constantes.DateHeureToString(c.DateHeureDebut) & libelle_depart
        t(4) = Constantes.DateHeureToString(c.DateHeureFin) & libelle_fin
        t(5) = Constantes.TimeSpanToString(c.DateHeureFin.Subtract(c.DateHeureDebut))
        ' A finished cycle of a type other than these two leaves the state column empty with image
        ' index 0; an unfinished one shows "EN COURS" with the same index.
        If c.EstTermine = True Then
            Select Case c.TypeCycle
                Case Ralsaro.iMinilog.Cycle.eTypeCycle.Conforme
                    t(6) = "CONFORME"
                    eEtatCycle = 1
                Case Ralsaro.iMinilog.Cycle.eTypeCycle.NonConforme
                    t(6) = "NON CONFORME"
                    eEtatCycle = 2
            End Select
        Else
            t(6) = "EN COURS"
        End If

        ' Only measures taken between the cycle's start and end, both inclusive, are passed to
        ' get_63_10.
        Dim les_mesures_a_garder As List(Of Mesure) = New List(Of Mesure)
        For Each la_mesure In les_mesures
            If la_mesure.DateHeureMesure >= c.DateHeureDebut AndAlso la_mesure.DateHeureMesure <= c.DateHeureFin Then
                les_mesures_a_garder.Add(la_mesure)
            End If
        Next
        Dim date_63_10 As List(Of Date) = get_63_10(les_mesures_a_garder)
        Dim d63 = date_63_10.Item(0)
        Dim d10 = date_63_10.Item(1)

        ' get_63_10 returns Date.MinValue (Nothing) for a threshold that was never crossed, which
        ' shows as the AUCUN text.
        If d63 <> Nothing Then
            t(7) = Constantes.DateHeureToString(d63)
        Else
            t(7) = My.Resources.AUCUN
        End If
        If d10 <> Nothing Then
            t(8) = Constantes.DateHeureToString(d10)
        Else
            t(8) = My.Resources.AUCUN
        End If
        ' The gap is shown only when both crossings exist, as the 10 crossing minus the 63
        ' crossing.
        If d63 <> Nothing AndAlso d10 <> Nothing Then
            t(9) = Constantes.TimeSpanToString(d10.Subtract(d63))
        Else
            t(9) = ""
        End If

        Dim new_item As New ListViewItem(t)
        new_item.ImageIndex = eEtatCycle

        Return new_item
    End Function

    ''' <summary>
    ''' Walks the measures in list order and, at each pair where the value goes from above a
    ''' threshold to at or below it, places the crossing by straight-line interpolation. Example: 70
    ''' then 60 a hundred seconds later gives a fall of 0.1 per second, so the 63 crossing is (70 −
    ''' 63) / 0.1 = 70 seconds after the first measure. Returns a two-element list, the 63 crossing
    ''' first and then the 10 crossing, with Date.MinValue for a threshold that was never crossed.
    ''' </summary>
    Private Shared Function get_63_10(ByVal les_mesures As List(Of Mesure)) As List(Of Date)
        Dim d63 As Date = Nothing
        Dim d10 As Date = Nothing
        Dim val_init As Double = Double.NaN
        Dim d_init As Date = Nothing
        For Each la_mesure In les_mesures
            ' The first measure only seeds the previous value and date; crossings are tested from
            ' the second measure onward.
            If Double.IsNaN(val_init) Then
                val_init = la_mesure.Valeur
                d_init = la_mesure.DateHeureMesure
            Else
                If val_init > 63 AndAlso la_mesure.Valeur <= 63 Then
                    Dim temperature_par_seconde As Double = (val_init - la_mesure.Valeur) / (la_mesure.DateHeureMesure - d_init).TotalSeconds
                    Dim date63 As Date = d_init.AddSeconds((val_init - 63) / temperature_par_seconde)
                    ' For 63 the earliest downward crossing is kept.
                    If d63 = Nothing OrElse date63 < d63 Then
                        d63 = date63
                    End If
                End If
                If val_init > 10 AndAlso la_mesure.Valeur <= 10 Then
                    Dim temperature_par_seconde As Double = (val_init - la_mesure.Valeur) / (la_mesure.DateHeureMesure - d_init).TotalSeconds
                    Dim date10 As Date = d_init.AddSeconds((val_init - 10) / temperature_par_seconde)
                    ' d10 starts at Date.MinValue, so the first crossing always replaces it, and
                    ' afterwards the latest downward crossing through 10 is kept.
                    If date10 > d10 Then
                        d10 = date10
                    End If
                End If

                ' The current measure becomes the previous one, so each step compares neighbouring
                ' measures only.
                val_init = la_mesure.Valeur
                d_init = la_mesure.DateHeureMesure
            End If
        Next

        Return New List(Of Date) From {d63, d10}
    End Function

    ''' <summary>
    ''' A failure while loading is reported with its exception, while a failure while resizing
    ''' columns is ignored and leaves the default widths.
    ''' </summary>
    Private Sub FRMCycles6310_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Try
                ChargerEtRemplirLesCycles()
            Catch ex As Exception
                AfficherMessageErreur("Impossible de charger et remplir le tableau des cycles.", ex, True)
            End Try

            Try
                RedimensionnerColonnes()
            Catch ex As Exception

            End Try
        Catch ex As Exception
            AfficherMessageErreur("Erreur au chargement de la fenêtre des cycles.", ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' On a right click over a row tagged with a Cycle, shows a menu with a single entry whose Tag
    ''' carries that cycle; a click elsewhere shows nothing.
    ''' </summary>
    Private Sub LVCycles_MouseDown(sender As Object, e As MouseEventArgs) Handles LVCycles.MouseDown
        Try
            Dim menu As ContextMenuStrip
            If e.Button = Windows.Forms.MouseButtons.Right Then
                menu = New ContextMenuStrip
                AddHandler menu.Closed, AddressOf MenuContextuel_Closed
                menu.ShowImageMargin = True
                Dim Cycle As Ralsaro.iMinilog.Cycle = Nothing
                If TypeOf sender Is ListView Then
                    Dim item As ListViewItem = Nothing
                    item = LVCycles.GetItemAt(e.X, e.Y)
                    If Not item Is Nothing Then
                        If TypeOf item.Tag Is Ralsaro.iMinilog.Cycle Then
                            Cycle = DirectCast(item.Tag, Ralsaro.iMinilog.Cycle)
                        End If
                    End If
                End If

                If Not Cycle Is Nothing Then
                    menu.Items.Add("Afficher la courbe du cycle", My.Resources.mesures, AddressOf Cycle_AfficherGraphique).Tag = Cycle
                    If menu.Items.Count > 0 Then
                        If ReferenceEquals(sender, LVCycles) Then
                            menu.Show(LVCycles, e.Location)
                        Else
                            menu.Show(e.Location)
                        End If
                    End If
                End If
                menu = Nothing

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the cycle's channel from its device id and channel number and asks for the graph
    ''' over the whole days from the cycle's start to its end, passing the cycle number.
    ''' </summary>
    Private Sub Cycle_AfficherGraphique(sender As Object, e As EventArgs)
        Try
            If TypeOf sender Is ToolStripItem AndAlso TypeOf DirectCast(sender, ToolStripItem).Tag Is Cycle Then
                Dim le_cycle As Cycle = DirectCast(DirectCast(sender, ToolStripItem).Tag, Cycle)
                Dim la_voie As New Voie(New iMinilide(le_cycle.IdiMinilide), le_cycle.NumeroVoie)
                Dim les_voies As New List(Of Ralsaro.iMinilog.Voie)
                les_voies.Add(la_voie)
                RaiseEvent DemandeChargementGraph(Me, New Constantes.DemandeChargementGraphAvecCycleEventArgs(les_voies, le_cycle.DateHeureDebut.Date, le_cycle.DateHeureFin.Date, True, True, Global.iMinilog.FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle, False, False, le_cycle.Numero))
            End If
        Catch ex As Exception
            AfficherMessageErreur("Erreur à la consultation des cycles.", ex, True)
        End Try

    End Sub

    Private Sub LVCycles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVCycles.SelectedIndexChanged
    End Sub
End Class
