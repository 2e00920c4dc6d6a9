' Window listing the alarms of a set of channels over a date range, grouped by day, with export,
' preview and print. On load, ChargerEtRemplirLesAlarmes queries each channel's alarms through its
' device, sorts them and fills the list view, and each item keeps its Alarme in Tag.
' RedimensionnerColonnes then fits the columns. GenererDocumentExport rebuilds a MigraDoc document
' from what the list view currently shows (columns, groups, colors, fonts, icons), and both Apercu
' and Imprimer go through it. The constructor builds the title through DefinirAbreviation before
' anything is loaded, and a right-click on an alarm raises DemandeChargementGraph so the owner can
' open a graph.
Imports Ralsaro.Controles.Apercu
Imports Ralsaro.iMinilog
Public Class FRMAlarmes
    Inherits FRMEnfantMainMDI
    Implements IFenetreExportable, IFenetreImprimable

    ''' <summary>
    ''' Raised from the context menu with the chosen alarm's channel and dates; the form only
    ''' requests the graph and leaves showing it to whichever handler is attached.
    ''' </summary>
    Public Event DemandeChargementGraph(ByVal sender As Object, ByVal e As Constantes.DemandeChargementGraphAvecAlarmeEventArgs)

    ''' <summary>
    ''' Channels passed to the constructor; DefinirAbreviation and ChargerEtRemplirLesAlarmes both
    ''' walk this list, so it must be set before either runs.
    ''' </summary>
    Private mLesVoies As List(Of Voie)

    ''' <summary>
    ''' Default range is yesterday to today at midnight, replaced by the constructor's arguments.
    ''' </summary>
    Private mDateDebut As Date = Now.Date.AddDays(-1)
    Private mDateFin As Date = Now.Date

    ''' <summary>
    ''' Rebuilt on each load as the merged, ordered alarms of all channels.
    ''' </summary>
    Private mLesAlarmes As List(Of Alarme)

    Sub New(ByVal les_voies As List(Of Voie), ByVal date_debut As DateTime, ByVal date_fin As DateTime)

        MyBase.New(My.Resources.ALARMES, My.Resources.ALARMES)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        Me.mLesVoies = les_voies
        ' Same ticks, Kind reset to Unspecified: the clock value is kept and only the kind tag is
        ' dropped.
        Me.mDateDebut = New DateTime(date_debut.Ticks, DateTimeKind.Unspecified)
        Me.mDateFin = New DateTime(date_fin.Ticks, DateTimeKind.Unspecified)

        ' Must run after InitializeComponent, since it writes LBLTitre, and after mLesVoies and
        ' the dates are set, since it reads them.
        Me.DefinirAbreviation()

    End Sub

    ''' <summary>
    ''' Export of this window asks for landscape pages, which suit the wide six-column table.
    ''' </summary>
    Public ReadOnly Property OrientationPourTraitementDeTexte As MigraDocCore.DocumentObjectModel.Orientation Implements IFenetreExportable.OrientationPourTraitementDeTexte
        Get
            Return MigraDocCore.DocumentObjectModel.Orientation.Landscape
        End Get
    End Property

    ''' <summary>
    ''' Builds the whole document from LVAlarmes rather than from mLesAlarmes, so the list view's
    ''' order, grouping, colors and column widths carry over. Each block of rows gets its own
    ''' section with the same footer, title and header row. A list with no items produces a single
    ''' section with an empty table and a notice.
    ''' </summary>
    Public Function GenererDocumentExport(Optional ByVal orientation As MigraDocCore.DocumentObjectModel.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Landscape) As MigraDocCore.DocumentObjectModel.Document Implements IFenetreExportable.GenererDocumentExport
        Dim maintenant As DateTime = Now
        Dim doc As New MigraDocCore.DocumentObjectModel.Document
        Dim pdf As New PdfSharpCore.Pdf.PdfDocument
        Dim doc_texte As New MigraDocCore.DocumentObjectModel.Document
        Dim texte_logiciel_pour_entete As String = "SN Ralsaro - iMinilog " & Constantes.VersionProduit

        Dim section As MigraDocCore.DocumentObjectModel.Section = Nothing
        Dim paragraph As MigraDocCore.DocumentObjectModel.Paragraph
        Dim tableau As MigraDocCore.DocumentObjectModel.Tables.Table = Nothing
        Dim cell As MigraDocCore.DocumentObjectModel.Tables.Cell
        Dim row As MigraDocCore.DocumentObjectModel.Tables.Row

        Dim utiliser_en_tete_et_souligner_date As Boolean = True

        ' Sum of the list view column widths in pixels, used to scale each column to the page
        ' width.
        Dim total_des_largeurs_de_colonnes_pdf_avant_redimensionnement_auto As Integer = 0
        'Calcul de la largeur totale
        For Each col As ColumnHeader In LVAlarmes.Columns
            total_des_largeurs_de_colonnes_pdf_avant_redimensionnement_auto = total_des_largeurs_de_colonnes_pdf_avant_redimensionnement_auto + col.Width
        Next
        ' Usable width in centimeters: A4 minus the 1 cm left and right margins set on each
        ' section, so 29.7 - 2 = 27.7 in landscape and 21 - 2 = 19 in portrait.
        Dim largeur_totale_pdf_consideree As Double = 27.7
        Select Case orientation
            Case MigraDocCore.DocumentObjectModel.Orientation.Portrait
                largeur_totale_pdf_consideree = 19
            Case MigraDocCore.DocumentObjectModel.Orientation.Landscape
                largeur_totale_pdf_consideree = 27.7
        End Select

        ' compteur_lignes drives the section breaks and also counts group header rows;
        ' compteur_lignes_documents counts only items.
        Dim compteur_lignes As Integer = 0
        Dim compteur_lignes_documents As Integer = 0
        Dim compteur_colonnes As Integer
        Dim total As Integer = LVAlarmes.Items.Count
        ' Starts as a fresh group that no item belongs to, so the first grouped item always emits
        ' a group header row.
        Dim groupe_courant As New ListViewGroup
        ' The document refers to images by file path, so the two icons are written to uniquely
        ' named temporary PNG files. They must still exist when the document is rendered later in
        ' Apercu or Imprimer.
        Dim nomautre As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid.ToString & ".png")
        Dim nomautre2 As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid.ToString & ".png")

        Dim bmp As New Bitmap(16, 16)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim img As Image = My.Resources.alarme
        ' Scales the resource icon into a 16 x 16 bitmap before saving it.
        g.DrawImage(img, New RectangleF(0, 0, bmp.Width, bmp.Height), New RectangleF(0, 0, img.Width, img.Height), GraphicsUnit.Pixel)
        bmp.Save(nomautre, System.Drawing.Imaging.ImageFormat.Png)
        img.Dispose()
        g.Dispose()
        bmp.Dispose()
        bmp = New Bitmap(16, 16)
        g = Graphics.FromImage(bmp)
        img = My.Resources.acquitte
        g.DrawImage(img, New RectangleF(0, 0, bmp.Width, bmp.Height), New RectangleF(0, 0, img.Width, img.Height), GraphicsUnit.Pixel)
        bmp.Save(nomautre2, System.Drawing.Imaging.ImageFormat.Png)
        img.Dispose()
        g.Dispose()
        bmp.Dispose()

        ' Empty list: the loop below will not run, so a section with footer, title, header-only
        ' table and a notice is built here instead.
        If LVAlarmes.Items.Count <= 0 Then
            section = doc.AddSection
            section.PageSetup.PageFormat = MigraDocCore.DocumentObjectModel.PageFormat.A4
            section.PageSetup.Orientation = orientation
            section.PageSetup.FooterDistance = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.5)
            section.PageSetup.BottomMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.8)
            ' The footer is itself a one-row table; tableau holds it for now and is replaced by
            ' the body table further down.
            tableau = section.Footers.Primary.AddTable
            tableau.AddColumn()
            If utiliser_en_tete_et_souligner_date Then
                tableau.AddColumn()
            End If
            row = tableau.AddRow

            If utiliser_en_tete_et_souligner_date Then
                ' Each footer half gets width*5 mm, so the two halves fill the page: 27.7 * 5 =
                ' 138.5 mm each, 277 mm in all in landscape, and 95 mm each in portrait.
                tableau.Columns(0).Width = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(largeur_totale_pdf_consideree * 5)
                tableau.Columns(1).Width = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(largeur_totale_pdf_consideree * 5)
                'Date
                paragraph = row.Cells(1).AddParagraph()
                paragraph.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(6)
                paragraph.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
                paragraph.AddText(String.Format(My.Resources.EDITE_LE, iMinilog.DateTimeToString(maintenant)))

            Else
                ' With a single column, width*10 mm covers the whole usable width, e.g. 277 mm in
                ' landscape.
                tableau.Columns(0).Width = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(largeur_totale_pdf_consideree * 10)
            End If

            'Infos légendes de la page
            paragraph = row.Cells(0).AddParagraph()
            paragraph.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(6)
            If utiliser_en_tete_et_souligner_date Then
                paragraph.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
            Else
                paragraph.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
            End If
            paragraph.AddText(texte_logiciel_pour_entete)
            section.PageSetup.TopMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.5)
            section.PageSetup.LeftMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1)
            section.PageSetup.RightMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1)

            paragraph = section.AddParagraph()
            paragraph.Format.Font.Size = 18
            paragraph.Format.Font.Bold = False
            paragraph.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
            paragraph.AddText(Me.LBLTitre.Text)
            paragraph.AddLineBreak()
            ' Created detached and attached to the section only after its header row is built, so
            ' it lands after the title and the spacer paragraph.
            tableau = New MigraDocCore.DocumentObjectModel.Tables.Table
            tableau.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center


            tableau.Borders.Visible = True

            compteur_colonnes = LVAlarmes.Columns.Count


            Dim i As Integer = -1
            For Each col As ColumnHeader In LVAlarmes.Columns
                i = i + 1
                ' Each column keeps its share of the on-screen width. With columns of 100, 200 and
                ' 100 px in landscape, the widths are 27.7 * 100/400 = 6.925 cm, then 13.85 cm and
                ' 6.925 cm.
                Dim largeur_col As Double = largeur_totale_pdf_consideree * (col.Width / total_des_largeurs_de_colonnes_pdf_avant_redimensionnement_auto)
                tableau.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(largeur_col))
            Next
            ' Empty spacer paragraph placed between the title and the table.
            paragraph = section.AddParagraph
            paragraph.Format.Font.Size = 10
            paragraph.Format.Font.Bold = True
            paragraph.Format.Font.Italic = True
            paragraph.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
            paragraph.AddLineBreak()
            row = tableau.AddRow
            compteur_colonnes = -1
            For Each col As ColumnHeader In LVAlarmes.Columns
                compteur_colonnes = compteur_colonnes + 1
                ' Row 0 is the header row just added: bold, slate gray cells, and white text with
                ' the column titles.
                tableau.Rows(0).Format.Font.Bold = True
                tableau.Rows(0).Cells(compteur_colonnes).Shading.Color = MigraDocCore.DocumentObjectModel.Colors.SlateGray
                paragraph = tableau.Rows(0).Cells(compteur_colonnes).AddParagraph
                paragraph.Format.Font.Color = MigraDocCore.DocumentObjectModel.Colors.White
                paragraph.AddText(col.Text)
            Next
            section.Add(tableau)
            paragraph = section.AddParagraph
            paragraph.Format.Font.Italic = True
            paragraph.AddText(My.Resources.AUCUNE_LIGNE_DEFINIE_DOCUMENT)
            ' Cleared so the check after the loop does not add this table to the section a second
            ' time.
            tableau = Nothing
        End If
        For Each itm As ListViewItem In LVAlarmes.Items
            compteur_lignes = compteur_lignes + 1
            compteur_lignes_documents = compteur_lignes_documents + 1
            ' Starts a new section each time the counter reaches 1, 10001, 20001 and so on. The
            ' first item always hits 1, so a section and a table exist before any row is added.
            If compteur_lignes Mod 10000 = 1 Then
                ' Closes the previous block by attaching its table to its own section before the
                ' next section is created.
                If tableau IsNot Nothing Then
                    section.Add(tableau)
                End If
                section = doc.AddSection
                section.PageSetup.PageFormat = MigraDocCore.DocumentObjectModel.PageFormat.A4
                section.PageSetup.Orientation = orientation
                section.PageSetup.FooterDistance = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.5)
                section.PageSetup.BottomMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.8)
                tableau = section.Footers.Primary.AddTable
                tableau.AddColumn()
                If utiliser_en_tete_et_souligner_date Then
                    tableau.AddColumn()
                End If
                row = tableau.AddRow

                If utiliser_en_tete_et_souligner_date Then
                    tableau.Columns(0).Width = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(largeur_totale_pdf_consideree * 5)
                    tableau.Columns(1).Width = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(largeur_totale_pdf_consideree * 5)
                    'Date
                    paragraph = row.Cells(1).AddParagraph()
                    paragraph.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(6)
                    paragraph.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
                    paragraph.AddText(String.Format(My.Resources.EDITE_LE, Constantes.DateHeureToString(maintenant)))

                Else
                    tableau.Columns(0).Width = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(largeur_totale_pdf_consideree * 10)
                End If

                'Infos légendes de la page
                paragraph = row.Cells(0).AddParagraph()
                paragraph.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(6)
                If utiliser_en_tete_et_souligner_date Then
                    paragraph.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                Else
                    paragraph.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
                End If
                paragraph.AddText(texte_logiciel_pour_entete)
                section.PageSetup.TopMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.5)
                section.PageSetup.LeftMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1)
                section.PageSetup.RightMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1)

                ' Drops the footer table reference so the footer is not added to the section body.
                tableau = Nothing

                If tableau IsNot Nothing Then
                    section.Add(tableau)
                End If
                paragraph = section.AddParagraph
                paragraph.Format.Font.Size = 18
                paragraph.Format.Font.Bold = False
                paragraph.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
                paragraph.AddText(Me.LBLTitre.Text)
                paragraph.AddLineBreak()
                tableau = New MigraDocCore.DocumentObjectModel.Tables.Table
                tableau.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center


                tableau.Borders.Visible = True

                compteur_colonnes = LVAlarmes.Columns.Count


                Dim i As Integer = -1
                For Each col As ColumnHeader In LVAlarmes.Columns
                    i = i + 1
                    Dim largeur_col As Double = largeur_totale_pdf_consideree * (col.Width / total_des_largeurs_de_colonnes_pdf_avant_redimensionnement_auto)
                    tableau.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(largeur_col))
                Next
                paragraph = section.AddParagraph
                paragraph.Format.Font.Size = 10
                paragraph.Format.Font.Bold = True
                paragraph.Format.Font.Italic = True
                paragraph.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                paragraph.AddLineBreak()
                row = tableau.AddRow
                compteur_colonnes = -1
                For Each col As ColumnHeader In LVAlarmes.Columns
                    compteur_colonnes = compteur_colonnes + 1
                    tableau.Rows(0).Format.Font.Bold = True
                    tableau.Rows(0).Cells(compteur_colonnes).Shading.Color = MigraDocCore.DocumentObjectModel.Colors.SlateGray
                    paragraph = tableau.Rows(0).Cells(compteur_colonnes).AddParagraph
                    paragraph.Format.Font.Color = MigraDocCore.DocumentObjectModel.Colors.White
                    paragraph.AddText(col.Text)
                Next
            End If
            ' Emits a header row each time the item's group differs from the last one seen; items
            ' with no group emit none. groupe_courant is not reset at a section break, so a group
            ' that runs across a break gets no repeated header.
            If groupe_courant.Equals(itm.Group) = False AndAlso itm.Group IsNot Nothing Then
                row = tableau.AddRow
                row.Borders.Visible = False
                cell = row.Cells(0)
                ' Spans every column: with six subitems the first cell merges the five cells to
                ' its right.
                cell.MergeRight = itm.SubItems.Count - 1
                cell.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Bottom
                cell.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                cell.Borders.Left.Visible = False
                cell.Borders.Right.Visible = False
                paragraph = row.Cells(0).AddParagraph
                row.HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.AtLeast

                row.Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1)

                paragraph.Format.Font.Bold = True
                paragraph.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(10)
                paragraph.AddText(itm.Group.Header)
                groupe_courant = itm.Group
                ' Header rows take up a row in the current block, so they count toward the section
                ' limit.
                compteur_lignes = compteur_lignes + 1
            End If
            row = tableau.AddRow
            ' Row colors and font copy the list view item's look, converted channel by channel
            ' from the drawing color to a MigraDoc color.
            row.Shading.Color = New MigraDocCore.DocumentObjectModel.Color(itm.BackColor.A, itm.BackColor.R, itm.BackColor.G, itm.BackColor.B)
            row.Format.Font.Color = New MigraDocCore.DocumentObjectModel.Color(itm.ForeColor.A, itm.ForeColor.R, itm.ForeColor.G, itm.ForeColor.B)

            row.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(itm.Font.Size)
            row.Format.Font.Bold = itm.Font.Bold
            row.Format.Font.Italic = itm.Font.Italic
            row.Format.Font.Underline = IIf(itm.Font.Underline, MigraDocCore.DocumentObjectModel.Underline.Single, MigraDocCore.DocumentObjectModel.Underline.None)
            row.Format.Font.Italic = itm.Font.Italic
            row.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(itm.Font.Size)
            compteur_colonnes = -1

            For Each stitm As ListViewItem.ListViewSubItem In itm.SubItems
                compteur_colonnes = compteur_colonnes + 1
                ' Subitems beyond the number of columns in the table are dropped.
                If compteur_colonnes >= tableau.Columns.Count Then Exit For
                cell = row.Cells(compteur_colonnes)


                cell.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Center
                ' Each cell follows the alignment of its list view column.
                Select Case LVAlarmes.Columns(compteur_colonnes).TextAlign
                    Case HorizontalAlignment.Left
                        cell.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                    Case HorizontalAlignment.Right
                        cell.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
                    Case HorizontalAlignment.Center
                        cell.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
                End Select
                paragraph = cell.AddParagraph
                ' In the first column, the alarm's state picks the icon: the acknowledged icon
                ' when AEteAcquittee is true, the alarm icon otherwise. Items whose Tag is not an
                ' Alarme get no icon.
                If compteur_colonnes = 0 AndAlso TypeOf (itm.Tag) Is Ralsaro.iMinilog.Alarme Then
                    If CType(itm.Tag, Ralsaro.iMinilog.Alarme).AEteAcquittee Then
                        paragraph.AddImage(nomautre2)
                    Else
                        paragraph.AddImage(nomautre)
                    End If
                End If
                row.HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.Auto
                ' When the item does not impose its style on subitems, each cell takes the
                ' subitem's own colors and font, overriding the row format set above.
                If itm.UseItemStyleForSubItems = False Then


                    paragraph.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(stitm.Font.Size)
                    cell.Shading.Color = New MigraDocCore.DocumentObjectModel.Color(stitm.BackColor.A, stitm.BackColor.R, stitm.BackColor.G, stitm.BackColor.B)
                    cell.Format.Font.Color = New MigraDocCore.DocumentObjectModel.Color(stitm.ForeColor.A, stitm.ForeColor.R, stitm.ForeColor.G, stitm.ForeColor.B)
                    cell.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(stitm.Font.Size)
                    cell.Format.Font.Bold = stitm.Font.Bold
                    cell.Format.Font.Italic = stitm.Font.Italic
                    cell.Format.Font.Underline = IIf(stitm.Font.Underline, MigraDocCore.DocumentObjectModel.Underline.Single, MigraDocCore.DocumentObjectModel.Underline.None)
                    cell.Format.Font.Italic = stitm.Font.Italic
                    cell.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(stitm.Font.Size)

                Else
                    paragraph.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(itm.Font.Size)
                End If
                paragraph.AddText(stitm.Text)
            Next
        Next
        ' Attaches the last block's table. It is Nothing only when the list was empty, and in that
        ' case its table was already added.
        If tableau IsNot Nothing Then
            section.Add(tableau)
        End If


        Return doc
    End Function

    ''' <summary>
    ''' Serializes the document to DDL text and hands it to the preview dialog, which is modal and
    ''' is disposed once closed.
    ''' </summary>
    Public Sub Apercu() Implements IFenetreImprimable.Apercu
        Dim aperçu As New FrmApercu
        Dim DDL As String = MigraDocCore.DocumentObjectModel.IO.DdlWriter.WriteToString(Me.GenererDocumentExport)
        aperçu.Ddl = DDL
        aperçu.ShowDialog()
        aperçu.Dispose()
    End Sub

    ''' <summary>
    ''' Lays out the document with a MigraDoc renderer and sends it to the printer chosen in
    ''' parametres_impression, with the window title as the document name.
    ''' </summary>
    Public Sub Imprimer(parametres_impression As System.Drawing.Printing.PrinterSettings) Implements IFenetreImprimable.Imprimer

        Dim doc As MigraDocCore.DocumentObjectModel.Document = Me.GenererDocumentExport


        Dim renderer As New MigraDocCore.Rendering.DocumentRenderer(doc)
        ' Pagination is done here, before the renderer is given to the print document.
        renderer.PrepareDocument()
        If renderer IsNot Nothing Then
            Dim nbrPages As Integer = renderer.FormattedDocument.PageCount

            Dim printDoc As New MigraDoc.Rendering.Printing.MigraDocPrintDocument
            printDoc.PrinterSettings = parametres_impression
            printDoc.Renderer = renderer
            printDoc.DocumentName = Me.Text
            printDoc.Print()
        End If
    End Sub

    ''' <summary>
    ''' Builds the window title (mDetails) and the short label (mAbreviation) from the date range
    ''' and the devices behind the channels. Devices are gathered by comparing each channel's serial
    ''' number with the previous one, so only adjacent channels of the same device are merged:
    ''' serials A, A, B give two devices, while A, B, A give three.
    ''' </summary>
    Private Sub DefinirAbreviation()
        Dim les_minilides As New List(Of iMinilide)
        ' -1 stands for "no device yet", so the first channel always adds its device.
        Dim dernier_numero_serie_minilide As Long = -1
        For Each vx As Voie In Me.mLesVoies
            Dim vs As Ralsaro.SQLite.iMinilog.Voie = vx
            If vs.NumeroSerieiMinilide <> dernier_numero_serie_minilide Then
                dernier_numero_serie_minilide = vs.NumeroSerieiMinilide
                les_minilides.Add(New Ralsaro.SQLite.iMinilog.iMinilide(vs.IdiMinilide))
            End If
        Next
        ' A range whose two dates differ shows both dates; equal dates show a single date.
        If mDateFin <> mDateDebut Then
            mDetails = String.Format(My.Resources.ALARMES_DU_AU, mDateDebut.ToShortDateString, mDateFin.ToShortDateString)
            mAbreviation = "A. " & mDateDebut.ToShortDateString & " - " & mDateFin.ToShortDateString
        Else
            mDetails = String.Format(My.Resources.ALARMES_DU, mDateDebut.ToShortDateString)
            mAbreviation = "A. " & mDateDebut.ToShortDateString
        End If
        ' With one device the label ends with its name; otherwise it ends with the device count
        ' followed by a fixed word.
        If les_minilides.Count = 1 Then
            mAbreviation = mAbreviation & " " & les_minilides(0).Nom
        Else
            mAbreviation = mAbreviation & " " & les_minilides.Count.ToString & " i-MINILides"
        End If
        ' The title lists every gathered device as its name and serial number, each after a slash.
        For Each minilide As iMinilide In les_minilides
            mDetails = mDetails & " / " & minilide.Nom & " (" & minilide.NumeroSerieToString & ")"
        Next
        LBLTitre.Text = mDetails

    End Sub

    ''' <summary>
    ''' Sets each column to the larger of its content width and its header width; with
    ''' seulement_agrandir the current width also counts, so no column shrinks. Example: current
    ''' 120, content 80, header 95 gives 95 normally and 120 when only growing.
    ''' </summary>
    Private Sub RedimensionnerColonnes(Optional ByVal seulement_agrandir As Boolean = False)
        For Each col As ColumnHeader In LVAlarmes.Columns
            ' Zero when shrinking is allowed, so the current width never wins over the measured
            ' ones.
            Dim largeur_avant As Integer = 0
            If seulement_agrandir Then
                largeur_avant = col.Width
            End If
            col.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            If largeur_avant < col.Width Then
                largeur_avant = col.Width
            End If
            col.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            If largeur_avant < col.Width Then
                largeur_avant = col.Width
            End If
            col.Width = largeur_avant
        Next
    End Sub

    ''' <summary>
    ''' Loads alarms channel by channel, passing the device's time zone to both the alarm query and
    ''' the latest-measurement query. It then fills the list view in reversed comparer order, with
    ''' one group per start day.
    ''' </summary>
    Private Sub ChargerEtRemplirLesAlarmes()
        Me.mLesAlarmes = New List(Of Alarme)
        For Each une_voie As Voie In Me.mLesVoies
            Dim vl As Ralsaro.SQLite.iMinilog.Voie = une_voie
            Dim minilide As New Ralsaro.SQLite.iMinilog.iMinilide(vl.IdiMinilide)
            Dim ls_alarmes_voie As List(Of Alarme) = Ralsaro.SQLite.iMinilog.Alarme.GetLesAlarmes(vl, mDateDebut, mDateFin, minilide.TZ)
            Dim derniere_mesure As Ralsaro.SQLite.iMinilog.Mesure = Ralsaro.SQLite.iMinilog.Mesure.GetMesureLaPlusRecente(vl, minilide.TZ)
            ' A channel with no measurement keeps its alarms unchanged; they are still added
            ' below.
            If derniere_mesure IsNot Nothing Then
                For Each al As Alarme In ls_alarmes_voie
                    Dim x_al As Ralsaro.SQLite.iMinilog.Alarme = al
                    ' The latest measurement is attached only when the device was last accessed at
                    ' or after the alarm's end and the channel's alarm state is not normal.
                    If minilide.DernierAcces >= x_al.DateHeureFin AndAlso une_voie.EtatAlarme <> iMinilide.eEtat.Normal Then
                        x_al.DerniereMesure = derniere_mesure
                    End If
                Next
            End If
            Me.mLesAlarmes.AddRange(ls_alarmes_voie)
        Next
        ' Sorted with the start-date comparer and then reversed, so the list reads in the opposite
        ' order to that comparer.
        mLesAlarmes.Sort(New Alarme.TrierParDateDebut)
        mLesAlarmes.Reverse()
        LVAlarmes.ShowGroups = True
        Dim lv As ListViewGroup = Nothing
        ' Nothing here is the default Date, so the first alarm opens a group unless its start day
        ' equals that default.
        Dim lastdate As Date = Nothing
        ' A new group is made each time the start day changes from the previous alarm's, so one
        ' group per day relies on the list being ordered by start date.
        For Each a As Alarme In mLesAlarmes
            If a.DateHeureDebut.Date <> lastdate Then
                lv = New ListViewGroup(a.DateHeureDebut.ToLongDateString)
                LVAlarmes.Groups.Add(lv)
                lastdate = a.DateHeureDebut.Date
            End If
            Dim itm As ListViewItem = AlarmeToListViewItem(a)
            itm.Group = lv
            ' The alarm kept in Tag is what the export uses to pick icons and what the context
            ' menu uses to find the alarm.
            itm.Tag = a
            Me.LVAlarmes.Items.Add(itm)
        Next
    End Sub

    ''' <summary>
    ''' Six columns: device name and serial, channel number and name, start, end or an in-progress
    ''' text, duration, and acknowledgment time or a "none" text. The device and channel columns
    ''' stay empty for alarms that are not the Alarme type from the SQLite namespace.
    ''' </summary>
    Private Shared Function AlarmeToListViewItem(ByVal a As Alarme) As ListViewItem
        Dim itm As ListViewItem
        Dim sits(5) As String
        If TypeOf a Is Ralsaro.SQLite.iMinilog.Alarme Then
            Dim minilide As New Ralsaro.SQLite.iMinilog.iMinilide(DirectCast(a, Ralsaro.SQLite.iMinilog.Alarme).IdiMinilide)
            sits(0) = minilide.Nom & " (" & minilide.NumeroSerieToString & ")"
            Dim la_voie As New Ralsaro.SQLite.iMinilog.Voie(minilide, a.NumeroVoie)
            sits(1) = la_voie.Numero.ToString & " - " & la_voie.NomSansSautsDeLigne
        End If
        sits(2) = Constantes.DateHeureToString(a.DateHeureDebut)
        If a.EstEnCours Then
            sits(3) = My.Resources.ALARME_EN_COURS
        Else
            sits(3) = Constantes.DateHeureToString(a.DateHeureFin)
        End If
        ' Duration is end minus start, e.g. a start at 08:00 and an end at 09:30 give a span of
        ' 1.5 hours before formatting.
        sits(4) = Constantes.TimeSpanToString(a.DateHeureFin.Subtract(a.DateHeureDebut))
        ' Comparing to Nothing compares to the default Date, so only a set acknowledgment time is
        ' shown.
        If a.DateHeureAcquitte > Nothing Then
            sits(5) = Constantes.DateHeureToString(a.DateHeureAcquitte)
        Else
            sits(5) = My.Resources.AUCUN
        End If
        itm = New ListViewItem(sits)
        ' Image index 1 for acknowledged alarms, 0 otherwise, taken from the list view's image
        ' list.
        If a.AEteAcquittee Then
            itm.ImageIndex = 1
        Else
            itm.ImageIndex = 0
        End If
        Return itm
    End Function

    ''' <summary>
    ''' Loading and resizing each have their own Try block, so a loading failure is reported and
    ''' resizing still runs, while a resizing failure is ignored silently.
    ''' </summary>
    Private Sub FRMAlarmes_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Try
                Me.ChargerEtRemplirLesAlarmes()
            Catch ex As Exception
                iMinilog.AfficherMessageErreur(My.Resources.IMPOSSIBLE_CHARGER_REMPLIR_TABLEAU_ALARMES, ex, True)
            End Try
            Try
                Me.RedimensionnerColonnes()
            Catch ex As Exception

            End Try
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_FENETRE_ALARMES, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' On right-click over an item that carries an alarm, builds a one-entry context menu whose
    ''' item Tag holds that alarm; otherwise the menu is disposed without being shown.
    ''' </summary>
    Private Sub LVAlarmes_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LVAlarmes.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim cms As New ContextMenuStrip
                AddHandler cms.Closed, AddressOf MenuContextuel_Closed
                cms.ShowImageMargin = True
                Dim a As Ralsaro.iMinilog.Alarme = Nothing
                If TypeOf sender Is ListView Then
                    Dim itm_select As ListViewItem = Nothing
                    ' Hit-test at the mouse position; a click on empty space returns Nothing and
                    ' leaves a as Nothing.
                    itm_select = LVAlarmes.GetItemAt(e.X, e.Y)
                    If itm_select IsNot Nothing AndAlso TypeOf itm_select.Tag Is Ralsaro.iMinilog.Alarme Then
                        a = itm_select.Tag
                    End If
                End If
                If a IsNot Nothing Then
                    Dim mnu_1 As ToolStripItem = cms.Items.Add(My.Resources.AFFICHER_ALARME_GRAPHIQUE, My.Resources.mesures, AddressOf Me.Alarme_AfficherGraphique)
                    mnu_1.Tag = a
                    If cms.Items.Count > 0 Then
                        If sender Is Me.LVAlarmes Then
                            ' The position is relative to the list view, so the menu opens at the
                            ' pointer.
                            cms.Show(Me.LVAlarmes, e.Location)
                        Else
                            cms.Show(e.Location)
                        End If
                    End If
                Else
                    cms.Dispose()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the device and channel from the alarm's IDs and raises DemandeChargementGraph with
    ''' that single channel, the alarm's start and end days with their times dropped, and the alarm
    ''' number.
    ''' </summary>
    Private Sub Alarme_AfficherGraphique(sender As Object, e As EventArgs)
        Try
            If TypeOf sender Is ToolStripItem AndAlso TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.SQLite.iMinilog.Alarme Then
                Dim a As Ralsaro.SQLite.iMinilog.Alarme = CType(sender, ToolStripItem).Tag
                Dim minilide As New Ralsaro.SQLite.iMinilog.iMinilide(a.IdiMinilide)
                Dim la_voie As New Ralsaro.SQLite.iMinilog.Voie(minilide, a.NumeroVoie)
                Dim voies_graph As New List(Of Voie)
                voies_graph.Add(la_voie)
                RaiseEvent DemandeChargementGraph(Me, New Constantes.DemandeChargementGraphAvecAlarmeEventArgs(voies_graph, a.DateHeureDebut.Date, a.DateHeureFin.Date, True, True, FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle, False, False, a.Numero))
            End If
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.ERREUR_CONSULTATION_ALARMES, ex, True)
        End Try
    End Sub
End Class
