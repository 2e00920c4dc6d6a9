' Builds a window that computes, for each selected channel and date range, a compliance summary
' (min, max, mean, conformity against low and high thresholds with a delay) and shows it in a
' grouped ListView, then exports that list as a MigraDoc document for preview or printing. The
' constructor fixes the date range and title. On Load, a worker thread queries the measures,
' computes one LigneConstat per parameter entry and caches the results while a modal progress
' window is shown. RemplirListe then builds the rows on the UI thread. Toggling CBDetails rebuilds
' the rows from that cache, adding one row per threshold overrun, and right-clicking an overrun
' row raises DemandeChargementGraph for its channel and period.
Imports System.IO

Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.Rendering

Imports Ralsaro.iMinilog
Imports Ralsaro.Conversion

Imports Ralsaro.SQLite.iMinilog

Public Class FRMConstat

    Implements IFenetreExportable
    Implements IFenetreImprimable

    Private Delegate Sub dFonctionSimple()

    ''' <summary>
    ''' One computed result per parameter entry: the device, the channel, the thresholds used and
    ''' the resulting LigneConstat. RemplirListe reads these to build the rows.
    ''' </summary>
    Private Class LigneConstatiMinilideVoie

        Public iMinilide As Ralsaro.SQLite.iMinilog.iMinilide
        Public Voie As Ralsaro.SQLite.iMinilog.Voie
        Public Parametre As FrmChoixCapteurConstats.sParametresCalculConstats
        Public LigneConstat As Ralsaro.iMinilog.Mesure.LigneConstat
    End Class

    ''' <summary>
    ''' Tag of each overrun detail row in the list. The right-click menu reads it to know which
    ''' channel and which time span to show in a graph.
    ''' </summary>
    Private Class VoiePeriode

        Public Sub New(voie As Ralsaro.SQLite.iMinilog.Voie, periode As Ralsaro.Periode)

            Me.Voie = voie
            Me.Periode = periode

        End Sub

        Public Voie As Ralsaro.SQLite.iMinilog.Voie
        Public Periode As Ralsaro.Periode
    End Class

    ''' <summary>
    ''' Raised by Constat_AfficherGraphique with a single channel and the overrun period added as a
    ''' time marker.
    ''' </summary>
    Public Event DemandeChargementGraph(sender As Object, e As Constantes.DemandeChargementGraphEventArgs)

    Private mLesParametres As List(Of FrmChoixCapteurConstats.sParametresCalculConstats)

    ''' <summary>
    ''' These defaults are always replaced by the constructor.
    ''' </summary>
    Private mDateDebut As Date = Now.Date.AddDays(-1)
    Private mDateFin As Date = Now.Date

    ''' <summary>
    ''' Cache of computed results. It stays Nothing until the first load fills it. After that,
    ''' ChargerEtRemplirLesLignesConstats rebuilds the list from it without querying the measures
    ''' again.
    ''' </summary>
    Private mLesLignesConstatsiMinilidesVoies As List(Of LigneConstatiMinilideVoie)
    ''' <summary>
    ''' Progress window shared between the UI thread and the loading thread; the loader adds detail
    ''' lines to it and calls Terminer when done.
    ''' </summary>
    Private mFRMDetailsDetailsChargements As Ralsaro.Controles.FRMDetailsChargements

    Public ReadOnly Property OrientationPourTraitementDeTexte() As Orientation Implements IFenetreExportable.OrientationPourTraitementDeTexte
        Get
            Return Orientation.Landscape
        End Get
    End Property

    Public Sub New(les_parametres As List(Of FrmChoixCapteurConstats.sParametresCalculConstats), date_debut As Date, date_fin As Date)
        MyBase.New()
        'Cet appel est requis par le concepteur.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        mLesParametres = les_parametres
        ' Rebuilding from Ticks keeps the same clock value but gives a DateTime whose Kind is
        ' Unspecified.
        mDateDebut = New Date(date_debut.Ticks)
        mDateFin = New Date(date_fin.Ticks)

        ' When both bounds are identical, the range is widened to the whole day of the end date.
        ' For example, midnight to midnight becomes midnight to 23:59:59 of that day, so
        ' GetLesMesures returns a full day instead of an empty span.
        If mDateDebut = mDateFin Then
            mDateFin = New Date(mDateFin.Year, mDateFin.Month, mDateFin.Day)
            mDateFin = mDateFin.AddHours(23)
            mDateFin = mDateFin.AddMinutes(59)
            mDateFin = mDateFin.AddSeconds(59)
        End If

        ' Must run after InitializeComponent because it writes the computed title into LBLTitre.
        DefinirAbreviation()
    End Sub

    Public Function GenererDocumentExport(Optional orientation As MigraDocCore.DocumentObjectModel.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Landscape) As Document Implements IFenetreExportable.GenererDocumentExport
        Dim dateheure As DateTime = Now
        ' The export is always laid out in portrait, whatever orientation is passed. The width
        ' budget below therefore takes its portrait value of 19 cm.
        orientation = MigraDocCore.DocumentObjectModel.Orientation.Portrait
        Dim document_export As New Document

        Dim doc_pdf As New PdfSharpCore.Pdf.PdfDocument
        Dim docDst As New Document

        Dim pied_de_page As String = "SN Ralsaro - iMinilog " & Constantes.VersionProduit

        Dim section_courante As Section = Nothing
        Dim oParagraph As Paragraph
        Dim tableau_adresse As Table = Nothing
        Dim cellule As Cell
        Dim ligne_tableau As Row
        Dim basDePageAvecLogo As Boolean = True
        Dim largeurTotale As Integer = 0
        ' Total pixel width of the list columns. It is used only in the empty-list case, to share
        ' the page width among the columns in proportion to their on-screen widths.
        For Each e As ColumnHeader In LVConstat.Columns
            largeurTotale += e.Width
        Next
        ' Usable page width in centimetres: A4 minus the 1 cm left and right margins set on each
        ' section (21 - 2 = 19 in portrait, 29.7 - 2 = 27.7 in landscape).
        Dim ratio_page_entete_et_basderecede As Double = 27.7
        Select Case orientation
            Case MigraDocCore.DocumentObjectModel.Orientation.Portrait
                ratio_page_entete_et_basderecede = 19
            Case MigraDocCore.DocumentObjectModel.Orientation.Landscape
                ratio_page_entete_et_basderecede = 27.7
        End Select

        Dim compteur As Integer = 0
        Dim current_column As Integer = 0
        Dim nombre_points As Integer = 0

        Dim current_groupe As New ListViewGroup
        ' Two temporary PNG paths with unique names. The 16x16 icons drawn below are saved there,
        ' because MigraDoc paragraphs add images by file name.
        Dim filename_image As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, Guid.NewGuid.ToString & ".png")
        Dim filename_image_2 As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, Guid.NewGuid.ToString & ".png")

        Dim vignette As New Bitmap(16, 16)
        Dim g As Graphics = Graphics.FromImage(vignette)
        g.DrawImage(My.Resources.img_conforme,
                    New RectangleF(0, 0, vignette.Width, vignette.Height),
                    New RectangleF(0, 0, My.Resources.constats.Width, My.Resources.constats.Height),
                    GraphicsUnit.Pixel)
        vignette.Save(filename_image, System.Drawing.Imaging.ImageFormat.Png)
        g.Dispose()
        vignette.Dispose()

        vignette = New Bitmap(16, 16)
        g = Graphics.FromImage(vignette)
        g.DrawImage(My.Resources.alarme,
                    New RectangleF(0, 0, vignette.Width, vignette.Height),
                    New RectangleF(0, 0, My.Resources.acquitte.Width, My.Resources.acquitte.Height),
                    GraphicsUnit.Pixel)
        vignette.Save(filename_image_2, System.Drawing.Imaging.ImageFormat.Png)
        g.Dispose()
        vignette.Dispose()

        ' With no rows, a single section is still produced, holding the footer, the title, a
        ' header-only table and a message line, so preview and print always get a non-empty
        ' document.
        If LVConstat.Items.Count <= 0 Then
            section_courante = document_export.AddSection
            section_courante.PageSetup.PageFormat = PageFormat.A4
            section_courante.PageSetup.Orientation = orientation
            section_courante.PageSetup.FooterDistance = Unit.FromCentimeter(0.5)
            section_courante.PageSetup.BottomMargin = Unit.FromCentimeter(0.8)
            tableau_adresse = section_courante.Footers.Primary.AddTable
            tableau_adresse.AddColumn()
            If basDePageAvecLogo Then
                tableau_adresse.AddColumn()
            End If

            ligne_tableau = tableau_adresse.AddRow()
            If basDePageAvecLogo Then
                ' Two footer columns of ratio * 5 mm each, for example 19 * 5 = 95 mm, which fill
                ' the 190 mm content width. The product text sits on the left and the edition
                ' timestamp on the right.
                tableau_adresse.Columns(0).Width = Unit.FromMillimeter(ratio_page_entete_et_basderecede * 5)
                tableau_adresse.Columns(1).Width = Unit.FromMillimeter(ratio_page_entete_et_basderecede * 5)
                oParagraph = ligne_tableau.Cells(1).AddParagraph
                oParagraph.Format.Font.Size = Unit.FromPoint(6)
                oParagraph.Format.Alignment = ParagraphAlignment.Right
                oParagraph.AddText(String.Format(My.Resources.EDITE_LE, iMinilog.DateTimeToString(dateheure)))
            Else
                tableau_adresse.Columns(0).Width = Unit.FromMillimeter(ratio_page_entete_et_basderecede * 10)
            End If
            oParagraph = ligne_tableau.Cells(0).AddParagraph
            oParagraph.Format.Font.Size = Unit.FromPoint(6)
            If basDePageAvecLogo Then
                oParagraph.Format.Alignment = ParagraphAlignment.Left
            Else
                oParagraph.Format.Alignment = ParagraphAlignment.Center
            End If

            oParagraph.AddText(pied_de_page)

            section_courante.PageSetup.TopMargin = Unit.FromCentimeter(0.5)
            section_courante.PageSetup.LeftMargin = Unit.FromCentimeter(1)
            section_courante.PageSetup.RightMargin = Unit.FromCentimeter(1)

            oParagraph = section_courante.AddParagraph
            oParagraph.Format.Font.Size = 14
            oParagraph.Format.Font.Bold = False
            oParagraph.Format.Alignment = ParagraphAlignment.Center
            oParagraph.AddText(LBLTitre.Text)
            oParagraph.AddLineBreak()

            tableau_adresse = New Table
            tableau_adresse.Format.Alignment = ParagraphAlignment.Center
            tableau_adresse.Borders.Visible = True
            Dim nombreColonnes As Integer = LVConstat.Columns.Count
            Dim compteurColonne As Integer = -1
            For Each element As ColumnHeader In LVConstat.Columns
                compteurColonne += 1
                ' Proportional column width in cm. For example, with a 19 cm budget, a 100 px
                ' column out of 400 px in total gets 19 * 100 / 400 = 4.75 cm.
                Dim valeur As Double = ratio_page_entete_et_basderecede * (element.Width / largeurTotale)
                tableau_adresse.AddColumn(Unit.FromCentimeter(valeur))
            Next

            oParagraph = section_courante.AddParagraph
            oParagraph.Format.Font.Size = 10
            oParagraph.Format.Font.Bold = True
            oParagraph.Format.Font.Italic = True
            oParagraph.Format.Alignment = ParagraphAlignment.Left
            oParagraph.AddLineBreak()

            ligne_tableau = tableau_adresse.AddRow()

            compteurColonne = -1
            For Each element As ColumnHeader In LVConstat.Columns
                compteurColonne += 1
                tableau_adresse.Rows(0).Format.Font.Bold = False
                tableau_adresse.Rows(0).Cells(compteurColonne).Shading.Color = Colors.LightGray
                oParagraph = tableau_adresse.Rows(0).Cells(compteurColonne).AddParagraph

                oParagraph.Format.Font.Color = Colors.Black
                oParagraph.AddText(element.Text)
            Next

            section_courante.Add(tableau_adresse)

            oParagraph = section_courante.AddParagraph
            oParagraph.Format.Font.Italic = True
            oParagraph.AddText(My.Resources.AUCUNE_LIGNE_DEFINIE_DOCUMENT)

            ' Cleared so that the final check after the item loop does not add this table to the
            ' section a second time.
            tableau_adresse = Nothing
        End If

        For Each elt As ListViewItem In LVConstat.Items
            compteur += 1
            nombre_points += 1

            ' A new section and table start with the first item and then whenever the current
            ' table already holds 10000 rows after its header; the finished table is first added
            ' to its own section.
            If tableau_adresse Is Nothing OrElse tableau_adresse.Rows.Count > 10000 Then
                If tableau_adresse IsNot Nothing Then
                    section_courante.Add(tableau_adresse)
                End If
                section_courante = document_export.AddSection
                section_courante.PageSetup.PageFormat = PageFormat.A4
                section_courante.PageSetup.Orientation = orientation
                section_courante.PageSetup.FooterDistance = Unit.FromCentimeter(0.5)
                section_courante.PageSetup.BottomMargin = Unit.FromCentimeter(0.8)

                ' The footer table is built through the same variable; it is cleared again before
                ' the data table is created, so the new-section test in the next iteration sees
                ' the data table.
                tableau_adresse = section_courante.Footers.Primary.AddTable
                tableau_adresse.AddColumn()
                If basDePageAvecLogo Then
                    tableau_adresse.AddColumn()
                End If

                ligne_tableau = tableau_adresse.AddRow()
                If basDePageAvecLogo Then
                    tableau_adresse.Columns(0).Width = Unit.FromMillimeter(ratio_page_entete_et_basderecede * 5)
                    tableau_adresse.Columns(1).Width = Unit.FromMillimeter(ratio_page_entete_et_basderecede * 5)
                    oParagraph = ligne_tableau.Cells(1).AddParagraph
                    oParagraph.Format.Font.Size = Unit.FromPoint(6)
                    oParagraph.Format.Alignment = ParagraphAlignment.Right
                    oParagraph.AddText(String.Format(My.Resources.EDITE_LE, Constantes.DateHeureToString(dateheure)))
                Else
                    tableau_adresse.Columns(0).Width = Unit.FromMillimeter(ratio_page_entete_et_basderecede * 10)
                End If
                oParagraph = ligne_tableau.Cells(0).AddParagraph
                oParagraph.Format.Font.Size = Unit.FromPoint(6)
                If basDePageAvecLogo Then
                    oParagraph.Format.Alignment = ParagraphAlignment.Left
                Else
                    oParagraph.Format.Alignment = ParagraphAlignment.Center
                End If

                oParagraph.AddText(pied_de_page)

                section_courante.PageSetup.TopMargin = Unit.FromCentimeter(0.5)
                section_courante.PageSetup.LeftMargin = Unit.FromCentimeter(1)
                section_courante.PageSetup.RightMargin = Unit.FromCentimeter(1)

                tableau_adresse = Nothing
                If Not tableau_adresse Is Nothing Then
                    section_courante.Add(tableau_adresse)
                End If

                oParagraph = section_courante.AddParagraph
                oParagraph.Format.Font.Size = 14
                oParagraph.Format.Font.Bold = False
                oParagraph.Format.Alignment = ParagraphAlignment.Center
                oParagraph.AddText(LBLTitre.Text)
                oParagraph.AddLineBreak()

                tableau_adresse = New Table
                tableau_adresse.Format.Alignment = ParagraphAlignment.Center
                tableau_adresse.Borders.Visible = True
                tableau_adresse.Borders.Width = Unit.FromMillimeter(0.1)
                Dim nombreColonnes As Integer = LVConstat.Columns.Count
                Dim compteurColonne As Integer = -1
                ' Fixed widths instead of proportional ones: 5 + 1.5 + 1.5 + 2 * 4 = 16 cm for the
                ' first seven columns, plus 3 cm for the eighth, which gives exactly the 19 cm
                ' portrait budget for the eight list columns.
                For Each element As ColumnHeader In LVConstat.Columns
                    compteurColonne += 1
                    Select Case compteurColonne
                        Case 0
                            tableau_adresse.AddColumn(Unit.FromCentimeter(5))
                        Case 1
                            tableau_adresse.AddColumn(Unit.FromCentimeter(1.5))
                        Case 2
                            tableau_adresse.AddColumn(Unit.FromCentimeter(1.5))
                        Case 3
                            tableau_adresse.AddColumn(Unit.FromCentimeter(2))
                        Case 4
                            tableau_adresse.AddColumn(Unit.FromCentimeter(2))
                        Case 5
                            tableau_adresse.AddColumn(Unit.FromCentimeter(2))
                        Case 6
                            tableau_adresse.AddColumn(Unit.FromCentimeter(2))
                        Case Else
                            tableau_adresse.AddColumn(Unit.FromCentimeter(3))
                    End Select
                Next

                oParagraph = section_courante.AddParagraph
                oParagraph.Format.Font.Size = 10
                oParagraph.Format.Font.Bold = True
                oParagraph.Format.Font.Italic = True
                oParagraph.Format.Alignment = ParagraphAlignment.Left
                oParagraph.AddLineBreak()

                ' Row 0 of each data table is the column header, shaded light grey with the list's
                ' column titles.
                ligne_tableau = tableau_adresse.AddRow()

                compteurColonne = -1
                For Each element As ColumnHeader In LVConstat.Columns
                    compteurColonne += 1
                    tableau_adresse.Rows(0).Format.Font.Bold = False
                    tableau_adresse.Rows(0).Cells(compteurColonne).Shading.Color = Colors.LightGray
                    oParagraph = tableau_adresse.Rows(0).Cells(compteurColonne).AddParagraph

                    oParagraph.Format.Font.Color = Colors.Black
                    oParagraph.AddText(element.Text)
                Next
            End If

            ' Groups are compared by reference. current_groupe starts as a fresh group that
            ' belongs to no item, so the first item that has a group always gets a header row, and
            ' after that only a change of group adds one.
            If Not current_groupe.Equals(elt.Group) AndAlso elt.Group IsNot Nothing Then
                ligne_tableau = tableau_adresse.AddRow

                ligne_tableau.Borders.Visible = False
                Dim laCelluleNomAuteur As Cell = ligne_tableau.Cells(0)
                ' MergeRight counts the extra columns to the right. With eight sub-items it is 7,
                ' so the device name spans all eight columns.
                laCelluleNomAuteur.MergeRight = elt.SubItems.Count - 1

                laCelluleNomAuteur.VerticalAlignment = VerticalAlignment.Bottom
                laCelluleNomAuteur.Format.Alignment = ParagraphAlignment.Left
                laCelluleNomAuteur.Borders.Left.Visible = False
                laCelluleNomAuteur.Borders.Right.Visible = False
                oParagraph = ligne_tableau.Cells(0).AddParagraph
                ligne_tableau.HeightRule = RowHeightRule.AtLeast
                ligne_tableau.Height = Unit.FromCentimeter(1)
                oParagraph.Format.Font.Bold = False
                oParagraph.Format.Font.Size = Unit.FromPoint(10)
                oParagraph.AddText(elt.Group.Header)

                current_groupe = elt.Group

                ' A group header row takes a table row, so it is counted in compteur as well.
                compteur += 1
            End If

            ligne_tableau = tableau_adresse.AddRow
            ' Row colours and font copy the ListViewItem's look, alpha included, so conforming and
            ' non-conforming rows keep their on-screen styling in the document.
            ligne_tableau.Shading.Color = New Color(elt.BackColor.A, elt.BackColor.R, elt.BackColor.G, elt.BackColor.B)
            ligne_tableau.Format.Font.Color = New Color(elt.ForeColor.A, elt.ForeColor.R, elt.ForeColor.G, elt.ForeColor.B)
            ligne_tableau.Format.Font.Size = Unit.FromPoint(elt.Font.Size)
            ligne_tableau.Format.Font.Bold = elt.Font.Bold
            ligne_tableau.Format.Font.Italic = elt.Font.Italic

            ' IIf returns Object, so the result is cast back to MigraDoc's Underline enum.
            ligne_tableau.Format.Font.Underline = CType(IIf(elt.Font.Underline, Underline.Single, Underline.None), Underline)
            ligne_tableau.Format.Font.Italic = elt.Font.Italic
            ligne_tableau.Format.Font.Size = Unit.FromPoint(elt.Font.Size)
            current_column = -1
            For Each subElt As ListViewItem.ListViewSubItem In elt.SubItems
                current_column += 1
                ' Sub-items beyond the table's column count are dropped, so AddRow's cell
                ' collection is never indexed out of range.
                If current_column >= tableau_adresse.Columns.Count Then Exit For

                ' The item's cells are filled in the row just added for it, after any group header
                ' row; row 0 is the column header.
                cellule = ligne_tableau.Cells(current_column)
                cellule.VerticalAlignment = VerticalAlignment.Center
                ' Each cell takes the horizontal alignment of its list column; any other value
                ' leaves the MigraDoc default.
                Select Case LVConstat.Columns(current_column).TextAlign
                    Case HorizontalAlignment.Left
                        cellule.Format.Alignment = ParagraphAlignment.Left
                    Case HorizontalAlignment.Right
                        cellule.Format.Alignment = ParagraphAlignment.Right
                    Case HorizontalAlignment.Center
                        cellule.Format.Alignment = ParagraphAlignment.Center
                End Select

                oParagraph = cellule.AddParagraph
                ' Only the first cell of a summary row, tagged with a LigneConstat, gets the icon.
                ' Overrun detail rows are tagged VoiePeriode and have no icon.
                If current_column = 0 AndAlso TypeOf (elt.Tag) Is Ralsaro.iMinilog.Mesure.LigneConstat Then
                    If CType(elt.Tag, Ralsaro.iMinilog.Mesure.LigneConstat).Conformite Then
                        oParagraph.AddImage(filename_image)
                    Else
                        oParagraph.AddImage(filename_image_2)
                    End If
                End If
                ligne_tableau.HeightRule = RowHeightRule.Auto

                ' When sub-items carry their own style, the cell takes that sub-item's font and
                ' colours; otherwise only the paragraph size is set, and the rest comes from the
                ' row.
                If Not elt.UseItemStyleForSubItems Then
                    oParagraph.Format.Font.Size = Unit.FromPoint(subElt.Font.Size)
                    cellule.Shading.Color = New Color(subElt.BackColor.A, subElt.BackColor.R, subElt.BackColor.G, subElt.BackColor.B)
                    cellule.Format.Font.Color = New Color(subElt.ForeColor.A, subElt.ForeColor.R, subElt.ForeColor.G, subElt.ForeColor.B)
                    cellule.Format.Font.Size = Unit.FromPoint(subElt.Font.Size)
                    cellule.Format.Font.Bold = subElt.Font.Bold

                    cellule.Format.Font.Underline = CType(IIf(subElt.Font.Underline, Underline.Single, Underline.None), Underline)
                    cellule.Format.Font.Italic = subElt.Font.Italic
                    cellule.Format.Font.Size = Unit.FromPoint(subElt.Font.Size)
                Else
                    oParagraph.Format.Font.Size = Unit.FromPoint(elt.Font.Size)
                End If

                oParagraph.AddText(subElt.Text)
            Next

        Next
        ' The table of the last section is added here, since the loop only adds a table when it
        ' starts a new section.
        If Not tableau_adresse Is Nothing Then
            section_courante.Add(tableau_adresse)
        End If

        Return document_export

    End Function

    ''' <summary>
    ''' Serializes the generated document to DDL text and hands it to the modal preview window,
    ''' which is disposed once closed.
    ''' </summary>
    Public Sub Apercu() Implements IFenetreImprimable.Apercu
        Dim fenetre As New Ralsaro.Controles.Apercu.FrmApercu

        Dim t As String = MigraDocCore.DocumentObjectModel.IO.DdlWriter.WriteToString(GenererDocumentExport())

        fenetre.Ddl = t
        fenetre.ShowDialog()
        fenetre.Dispose()
    End Sub

    ''' <summary>
    ''' Lays out the export document with MigraDoc's renderer and sends it to the given printer. The
    ''' window title is the print job name.
    ''' </summary>
    Public Sub Imprimer(parametres_impression As System.Drawing.Printing.PrinterSettings) Implements IFenetreImprimable.Imprimer

        Dim document_a_imprimer = GenererDocumentExport

        Dim renderer = New MigraDocCore.Rendering.DocumentRenderer(document_a_imprimer)
        ' PrepareDocument performs the page layout; FormattedDocument.PageCount is only available
        ' after it.
        renderer.PrepareDocument()
        If renderer Is Nothing Then Exit Sub
        Dim nombre_pages = renderer.FormattedDocument.PageCount

        Dim pdi As New MigraDoc.Rendering.Printing.MigraDocPrintDocument

        pdi.PrinterSettings = parametres_impression
        pdi.Renderer = renderer
        pdi.DocumentName = Me.Text

        pdi.Print()

    End Sub

    ''' <summary>
    ''' Builds the title shown in LBLTitre (mDetails) and the short label mAbreviation from the date
    ''' range and the devices involved. It reads only mLesParametres and the two dates, so it must
    ''' run after the constructor has set them.
    ''' </summary>
    Private Sub DefinirAbreviation()
        Dim les_ilinimilides As New List(Of Ralsaro.iMinilog.iMinilide)
        Dim dernierNumSerie As Long = -1


        For Each param As FrmChoixCapteurConstats.sParametresCalculConstats In mLesParametres
            Dim ldV As Ralsaro.SQLite.iMinilog.Voie = param.Voie
            ' A device is added only when its serial number differs from the previous entry's.
            ' Parameters must therefore arrive grouped by device for each device to be listed
            ' once.
            If ldV.NumeroSerieiMinilide <> dernierNumSerie Then
                dernierNumSerie = ldV.NumeroSerieiMinilide
                les_ilinimilides.Add(New Ralsaro.SQLite.iMinilog.iMinilide(ldV.IdiMinilide))
            End If
        Next

        ' Different calendar days give a range label, "C. start - end"; the same day gives a
        ' single date.
        If mDateFin.Date <> mDateDebut.Date Then
            mDetails = String.Format(My.Resources.CONSTAT_DU_AU,
                                      mDateDebut.ToString(My.Resources.FORMAT_DATE),
                                      mDateFin.ToString(My.Resources.FORMAT_DATE))
            mAbreviation = "C. " & mDateDebut.ToString(My.Resources.FORMAT_DATE) & " - " & mDateFin.ToString(My.Resources.FORMAT_DATE)
        Else
            mDetails = String.Format(My.Resources.CONSTAT_DU,
                                      mDateDebut.ToString(My.Resources.FORMAT_DATE))
            mAbreviation = "C. " & mDateDebut.ToString(My.Resources.FORMAT_DATE)
        End If

        ' One device adds its name to the label. Otherwise the count is added: two devices give
        ' "... 2 i-MINILides". The full title lists every device with its serial number after " /
        ' ".
        If les_ilinimilides.Count = 1 Then
            mAbreviation &= " " & les_ilinimilides.Item(0).Nom
        Else
            mAbreviation &= " " & les_ilinimilides.Count.ToString & " i-MINILides"
        End If
        For Each iMinilide As Ralsaro.iMinilog.iMinilide In les_ilinimilides
            mDetails &= " / " & iMinilide.Nom & " (" & iMinilide.NumeroSerieToString & ")"
        Next

        LBLTitre.Text = mDetails
    End Sub

    ''' <summary>
    ''' Sets each column to the larger of its content width and its header width. With
    ''' seulement_agrandir, the current width is also kept as a lower bound. Example: current 120,
    ''' content 80, header 95 gives 120 with the flag and 95 without.
    ''' </summary>
    Private Sub RedimensionnerColonnes(Optional seulement_agrandir As Boolean = False)
        For Each columnHeader As ColumnHeader In LVConstat.Columns
            Dim largeur_courante As Integer = 0
            If seulement_agrandir Then
                largeur_courante = columnHeader.Width
            End If
            ' AutoResize changes Width immediately, so each measured width is read back right
            ' after the call that set it.
            columnHeader.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            If largeur_courante < columnHeader.Width Then
                largeur_courante = columnHeader.Width
            End If
            columnHeader.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            If largeur_courante < columnHeader.Width Then
                largeur_courante = columnHeader.Width
            End If
            columnHeader.Width = largeur_courante

        Next
    End Sub

    ''' <summary>
    ''' On the first call, loads on a worker thread behind a modal progress window. Later calls
    ''' rebuild the list from the cache, directly on the calling thread.
    ''' </summary>
    Private Sub ChargerEtRemplirLesLignesConstats()

        If mLesLignesConstatsiMinilidesVoies Is Nothing Then
            Dim trd_chargement As New Threading.Thread(AddressOf ThreadChargerEtRemplirLesLignesConstats)

            mFRMDetailsDetailsChargements = New Ralsaro.Controles.FRMDetailsChargements(Me.Text)
            mFRMDetailsDetailsChargements.Width = (Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width * 0.8)
            trd_chargement.Start()
            ' ShowDialog blocks the UI thread until the progress window closes. Meanwhile, the
            ' worker's Invoke calls are still served by the dialog's message loop.
            mFRMDetailsDetailsChargements.ShowDialog()

            Try
                ' Any exception from stopping the thread is swallowed, so closing the progress
                ' window never surfaces an error here.
                trd_chargement.Abort()
            Catch
            End Try

            Try
                trd_chargement = Nothing
            Catch
            End Try
        Else
            tChargerEtRemplirLesLignesConstats()
        End If

    End Sub

    ''' <summary>
    ''' Worker-thread entry point. An aborted load ends silently. Any other failure closes the
    ''' progress window and shows the error through BeginInvoke on the UI thread, without waiting
    ''' for it.
    ''' </summary>
    Private Sub ThreadChargerEtRemplirLesLignesConstats()
        Try
            tChargerEtRemplirLesLignesConstats()
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            If mFRMDetailsDetailsChargements IsNot Nothing Then mFRMDetailsDetailsChargements.Terminer()
            Me.BeginInvoke(New Action(Sub() iMinilog.AfficherMessageErreur(My.Resources.ERREUR, ex, True)))
        End Try
    End Sub

    ''' <summary>
    ''' This may run on the worker thread, so every ListView call goes through Invoke. The
    ''' BeginUpdate here pairs with the EndUpdate in RemplirListe.
    ''' </summary>
    Private Sub tChargerEtRemplirLesLignesConstats()
        ' The list is emptied before the cache is read, so the rebuilt rows replace the old ones
        ' instead of being appended.
        Me.Invoke(New Action(AddressOf LVConstat.BeginUpdate))
        Me.Invoke(New Action(AddressOf LVConstat.Items.Clear))

        Dim deb As DateTime
        ' The measures are queried and results computed only when the cache is empty. The entries
        ' are added in the order of mLesParametres, which RemplirListe relies on to group
        ' consecutive entries of the same device.
        If mLesLignesConstatsiMinilidesVoies Is Nothing Then
            mLesLignesConstatsiMinilidesVoies = New List(Of LigneConstatiMinilideVoie)
            Dim detail_chargement_courant As Ralsaro.Controles.FRMDetailsChargements.DetailChargement = Nothing

            For Each parametre As FrmChoixCapteurConstats.sParametresCalculConstats In mLesParametres

                deb = Now()

                Dim iMinilide As New Ralsaro.SQLite.iMinilog.iMinilide(parametre.Voie.IdiMinilide)
                If mFRMDetailsDetailsChargements IsNot Nothing Then detail_chargement_courant = mFRMDetailsDetailsChargements.AjouterDetailChargementParDelegate(iMinilide.ToString & " : " & parametre.Voie.ToString, Nothing)

                ' Measures of this channel between the two bounds, queried using the device's time
                ' zone TZ.
                Dim lesMesures As List(Of Ralsaro.SQLite.iMinilog.Mesure) = Ralsaro.SQLite.iMinilog.Mesure.GetLesMesures(parametre.Voie, mDateDebut, mDateFin, iMinilide.TZ, False)

                deb = Now()

                ' Identity projection that only retypes the list to Ralsaro.iMinilog.Mesure, the
                ' element type CalculerLigneConstat takes.
                Dim lesMesures2 As List(Of Ralsaro.iMinilog.Mesure) = lesMesures.ConvertAll(Of Ralsaro.iMinilog.Mesure)(Function(x)
                                                                                                                              Return x
                                                                                                                          End Function)

                ' deb is reset before each stage, so the duration appended to the progress line
                ' covers only the computation and the bookkeeping that follows it.
                deb = Now()

                ' Computes min, max, mean, conformity and the overrun periods against the low and
                ' high thresholds and the delay of this parameter entry.
                Dim ligneConstat As Ralsaro.iMinilog.Mesure.LigneConstat = Ralsaro.iMinilog.Mesure.CalculerLigneConstat(lesMesures2, parametre.SeuilBas, parametre.SeuilHaut, parametre.Delai)

                Dim ligne_voie As New LigneConstatiMinilideVoie
                ligne_voie.iMinilide = iMinilide
                ligne_voie.Voie = parametre.Voie
                ligne_voie.Parametre = parametre
                ligne_voie.LigneConstat = ligneConstat
                mLesLignesConstatsiMinilidesVoies.Add(ligne_voie)

                If detail_chargement_courant IsNot Nothing Then
                    ' The same detail entry is passed back so its line is updated with the elapsed
                    ' time rather than duplicated.
                    mFRMDetailsDetailsChargements.AjouterDetailChargementParDelegate(detail_chargement_courant.Description & " " & TimeSpanToString(Now.Subtract(deb)), detail_chargement_courant)
                    detail_chargement_courant.EstTermine = True
                End If

            Next
            ' Called once after all parameters, so the progress window can finish. On the cached
            ' path there is no loading to report.
            If mFRMDetailsDetailsChargements IsNot Nothing Then mFRMDetailsDetailsChargements.Terminer()
        End If

        ' Row building always runs on the UI thread. It also issues the EndUpdate that pairs with
        ' the BeginUpdate above.
        Me.Invoke(New Action(AddressOf RemplirListe))

    End Sub

    ''' <summary>
    ''' Turns each cached result into one summary row of eight columns (channel, low threshold, high
    ''' threshold, delay, min, max, mean, conformity). When CBDetails is checked, it adds one row
    ''' per overrun under it. Consecutive results of the same device share one ListViewGroup.
    ''' </summary>
    Private Sub RemplirListe()

        Dim iMinilideCourant As Ralsaro.SQLite.iMinilog.iMinilide = Nothing
        Dim groupeCourant As ListViewGroup = Nothing
        For Each element As LigneConstatiMinilideVoie In mLesLignesConstatsiMinilidesVoies

            ' A new group starts only when the serial number changes from the previous entry, so
            ' the grouping depends on the cache order.
            If iMinilideCourant Is Nothing OrElse iMinilideCourant.NumeroSerie <> element.iMinilide.NumeroSerie Then
                iMinilideCourant = element.iMinilide

                groupeCourant = New ListViewGroup("", iMinilideCourant.ToString)
                Me.Invoke(New Action(Of ListViewGroup)(AddressOf LVConstat.Groups.Add), groupeCourant)

            End If
            ' New String(7) holds indices 0 to 7, one per list column. Entries left unset show as
            ' empty cells.
            Dim ligne As String() = New String(7) {}
            ligne(0) = element.Voie.ToString
            ligne(1) = element.Parametre.SeuilBas.ToString & " " & element.Voie.SigleUnite
            ligne(2) = element.Parametre.SeuilHaut.ToString & " " & element.Voie.SigleUnite
            ligne(3) = element.Parametre.Delai.ToString & " " & My.Resources.MINUTE_DIMINUTIF
            With element.LigneConstat
                ' A NaN statistic, for example when the channel had no measures in range, leaves
                ' its column empty instead of showing "NaN".
                If Not Double.IsNaN(.Min) Then ligne(4) = Math.Round(.Min, 2).ToString & " " & element.Voie.SigleUnite
                If Not Double.IsNaN(.Max) Then ligne(5) = Math.Round(.Max, 2).ToString & " " & element.Voie.SigleUnite
                If Not Double.IsNaN(.Moy) Then ligne(6) = Math.Round(.Moy, 2).ToString & " " & element.Voie.SigleUnite

                If .Conformite Then
                    ligne(7) = My.Resources.CONFORME
                Else
                    ligne(7) = My.Resources.NON_CONFORME
                End If

                Dim item As New ListViewItem(ligne)
                If .Conformite Then
                    ' The image index selects the conforming icon (1) or the non-conforming one
                    ' (0) from the list's image list.
                    item.ImageIndex = 1
                Else
                    item.ImageIndex = 0
                End If
                item.Group = groupeCourant
                ' The LigneConstat tag is what the export tests to draw the conformity icon in the
                ' first cell.
                item.Tag = element.LigneConstat

                Me.Invoke(New Action(Of ListViewItem)(AddressOf LVConstat.Items.Add), item)

                If CBDetails.Checked Then
                    For Each depassement As Ralsaro.Periode In .LesDepassements
                        ligne = New String(7) {}
                        ' Detail rows use only columns 4 to 6: the start, the end and the duration
                        ' of the overrun.
                        ligne(4) = String.Format(My.Resources.DU, depassement.DateHeureDebut.DateTime)
                        ligne(5) = String.Format(My.Resources.AU, depassement.DateHeureFin.DateTime)
                        ligne(6) = TimeSpanToString(depassement.TimeSpam)

                        item = New ListViewItem(ligne)
                        item.Group = groupeCourant
                        ' The VoiePeriode tag is what makes this row offer the graph entry on
                        ' right-click.
                        item.Tag = New VoiePeriode(element.Voie, depassement)

                        Me.Invoke(New Action(Of ListViewItem)(AddressOf LVConstat.Items.Add), item)
                    Next
                End If
            End With
        Next

        ' Columns are resized after EndUpdate, using the same largest-of-content-or-header rule as
        ' RedimensionnerColonnes without its flag.
        Me.Invoke(New Action(AddressOf LVConstat.EndUpdate))
        For Each columnHeader As ColumnHeader In LVConstat.Columns
            Dim largeur_courante As Integer = 0
            columnHeader.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            If columnHeader.Width > largeur_courante Then
                largeur_courante = columnHeader.Width
            End If
            columnHeader.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            If columnHeader.Width > largeur_courante Then
                largeur_courante = columnHeader.Width
            End If
            columnHeader.Width = largeur_courante

        Next

    End Sub


    ''' <summary>
    ''' Sizes the controls from the form size. It then always performs the first load on a worker
    ''' thread behind the modal progress window, because the cache is still empty when the window
    ''' opens.
    ''' </summary>
    Private Sub FRMConstat_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            ' Layout failures are ignored so that loading still starts.
            Try
                LVConstat.Height = Me.Height - 105
                LBLTitre.Width = Me.Width - 38
                LVConstat.Width = Me.Width - 14
            Catch : End Try

            Try
                mFRMDetailsDetailsChargements = New Ralsaro.Controles.FRMDetailsChargements(Me.Text)
                mFRMDetailsDetailsChargements.Width = (Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width * 0.8)
                Dim trd_chargement As New Threading.Thread(AddressOf ThreadChargerEtRemplirLesLignesConstats)
                trd_chargement.Start()
                ' If the progress window closes with any result other than OK, the loading thread
                ' is stopped. The cache may then hold only part of the parameters.
                If mFRMDetailsDetailsChargements.ShowDialog <> DialogResult.OK Then
                    Try
                        trd_chargement.Abort()
                    Catch
                    End Try

                    Try
                        trd_chargement = Nothing
                    Catch
                    End Try
                End If
            Catch ex As Exception
                iMinilog.AfficherMessageErreur(My.Resources.ERREUR, ex, True)
            End Try
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' A right-click on an overrun row opens a context menu with a single entry that requests its
    ''' graph. Summary rows and empty space open nothing. Exceptions are swallowed so a click never
    ''' shows an error.
    ''' </summary>
    Private Sub LVConstat_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LVConstat.MouseDown
        Try

            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim vp As VoiePeriode = Nothing
                If TypeOf (sender) Is ListView Then
                    Dim item As ListViewItem = Nothing

                    item = LVConstat.GetItemAt(e.X, e.Y)
                    If item IsNot Nothing Then
                        If TypeOf (item.Tag) Is VoiePeriode Then vp = item.Tag
                    End If
                End If

                If vp IsNot Nothing Then
                    Dim MenuContextuel As New ContextMenuStrip
                    MenuContextuel.ShowImageMargin = True
                    AddHandler MenuContextuel.Closed, AddressOf MenuContextuel_Closed

                    Dim it As ToolStripItem

                    it = MenuContextuel.Items.Add(My.Resources.AFFICHER_GRAPHIQUE, My.Resources.mesures, New EventHandler(AddressOf Constat_AfficherGraphique))
                    it.Image = My.Resources.mesures
                    ' The menu item carries the VoiePeriode so the click handler knows which
                    ' channel and which period to show.
                    it.Tag = vp

                    If MenuContextuel.Items.Count > 0 Then
                        ' With the list as sender, the click point is relative to LVConstat, so
                        ' the menu opens at the cursor.
                        If Object.ReferenceEquals(sender, LVConstat) Then
                            MenuContextuel.Show(LVConstat, e.Location)
                        Else
                            MenuContextuel.Show(e.Location)
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the list with or without the overrun rows. After the first load, the measures are
    ''' not queried again, only the rows change.
    ''' </summary>
    Private Sub CBDetails_CheckedChanged(sender As Object, e As EventArgs) Handles CBDetails.CheckedChanged
        Try
            ChargerEtRemplirLesLignesConstats()
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Requests a graph of the clicked row's channel. The range is cut to whole days, from midnight
    ''' of the overrun's start day to midnight of its end day. The exact overrun is added as a time
    ''' marker so it can be located in the graph.
    ''' </summary>
    Private Sub Constat_AfficherGraphique(sender As Object, e As EventArgs)
        Try
            If TypeOf (sender) Is ToolStripItem AndAlso TypeOf (CType(sender, ToolStripItem).Tag) Is VoiePeriode Then
                Dim vp As VoiePeriode = CType(sender, ToolStripItem).Tag
                Dim lesVoies As New List(Of Ralsaro.iMinilog.Voie)
                lesVoies.Add(vp.Voie)

                Dim de_args = New Constantes.DemandeChargementGraphEventArgs(lesVoies,
                                                                              vp.Periode.DateHeureDebut.DateTime.Date,
                                                                              vp.Periode.DateHeureFin.DateTime.Date,
                                                                              False,
                                                                              False,
                                                                              FrmChoixCapteur.e_Mode_Superposition_Courbes.Aucune,
                                                                              False,
                                                                              False,
                                                                              True)
                de_args.LesMarqueursDeTemps.Add(vp.Periode)
                ' Listeners of DemandeChargementGraph receive this window as sender and perform
                ' the actual loading.
                RaiseEvent DemandeChargementGraph(Me, de_args)
            End If
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    Private Sub LVConstat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVConstat.SelectedIndexChanged

    End Sub
End Class
