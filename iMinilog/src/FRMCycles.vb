' Shows the cycles of a set of channels over a date range in a grouped list view, and turns that
' view into a MigraDocCore document for preview, printing and export. The constructor stores the
' channels and dates and builds the title. The Load handler then fetches cycles per channel,
' orders them newest first, groups them by start day and sizes the columns. GenererDocumentExport
' builds its table from the list view's current columns and items, and both Apercu and Imprimer
' start from that document. A right click on a cycle row offers a menu item whose handler raises
' DemandeChargementGraph for that cycle's single channel.
Option Explicit On
Option Strict Off

Imports System.IO
Imports System.Drawing.Printing

Imports Ralsaro
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.DocumentObjectModel.Styles
Imports MigraDocCore.DocumentObjectModel.Shapes
Imports MigraDocCore.Rendering

Imports System.Web

Partial Public Class FRMCycles
    Inherits FRMEnfantMainMDI
    Implements IFenetreExportable
    Implements IFenetreImprimable

#Region "Membres privés"
    ''' <summary>
    ''' Channels passed to the constructor. DefinirAbreviation and ChargerEtRemplirLesCycles both
    ''' iterate this list and cast each element to the SQLite Voie type.
    ''' </summary>
    Private mLesVoies As List(Of Ralsaro.iMinilog.Voie)
    ''' <summary>
    ''' Yesterday and today at midnight; the shown constructor overwrites both.
    ''' </summary>
    Private mDateDebut As DateTime = Now.Date.AddDays(-1)
    Private mDateFin As DateTime = Now.Date
    ''' <summary>
    ''' Rebuilt from scratch by ChargerEtRemplirLesCycles, holding every cycle of every channel with
    ''' the newest start first.
    ''' </summary>
    Private mLesCycles As List(Of Ralsaro.iMinilog.Cycle)
#End Region

    ''' <summary>
    ''' Raised only by Cycle_AfficherGraphique, with a one-channel list, the cycle's start and end
    ''' days and the cycle number.
    ''' </summary>
    Public Event DemandeChargementGraph(ByVal sender As Object, ByVal e As Constantes.DemandeChargementGraphAvecCycleEventArgs)

#Region "Interface IFenetreExportable"
    Public ReadOnly Property OrientationPourTraitementDeTexte As MigraDocCore.DocumentObjectModel.Orientation Implements IFenetreExportable.OrientationPourTraitementDeTexte
        Get
            ' Only reported through the interface; the sections themselves take their orientation
            ' from the parameter of GenererDocumentExport.
            Return Orientation.Landscape
        End Get
    End Property
#End Region


    Public Sub New(ByVal les_voies As List(Of Ralsaro.iMinilog.Voie), ByVal date_debut As Date, ByVal date_fin As Date)
        MyBase.New("Cycles", "Cycles")

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mLesVoies = les_voies
        ' Rebuilding from Ticks keeps the same clock value but resets Kind to Unspecified, so
        ' later comparisons and ToShortDateString work on the raw wall-clock date whatever Kind
        ' the caller passed.
        Me.mDateDebut = New DateTime(date_debut.Ticks, DateTimeKind.Unspecified)
        Me.mDateFin = New DateTime(date_fin.Ticks, DateTimeKind.Unspecified)

        ' DefinirAbreviation reads mLesVoies, both dates and LBLTitre, so it must run after
        ' InitializeComponent and the assignments above.
        Me.DefinirAbreviation()
    End Sub

    ''' <summary>
    ''' Mirrors the list view in a document: each block of 10000 counted rows gets its own A4
    ''' section with a footer, the title and a header row, followed by group rows and item rows that
    ''' copy the view's colours and fonts.
    ''' </summary>
    Public Function GenererDocumentExport(Optional ByVal orientation As Orientation = 1) As MigraDocCore.DocumentObjectModel.Document Implements IFenetreExportable.GenererDocumentExport
        Dim date_export As DateTime = Now
        Dim document As New MigraDocCore.DocumentObjectModel.Document
        Dim renderer As MigraDocCore.Rendering.DocumentRenderer

        Dim pdf_document As New PdfSharpCore.Pdf.PdfDocument
        Dim document_migradoc As New MigraDocCore.DocumentObjectModel.Document

        Dim nomlogo As String = "SN Ralsaro - iMinilog " & Constantes.VersionProduit

        Dim section As MigraDocCore.DocumentObjectModel.Section = Nothing
        Dim numero_page As Paragraph = Nothing
        Dim paragraphe As Paragraph
        Dim table As Table = Nothing
        Dim colonne As Column
        Dim cellule As Cell
        Dim ligne As Row

        Dim information_entete_base_de_donnees As Boolean = True

        Dim largeur_ligne_mm As Double
        Dim largeur_colonnes() As Double
        Dim largeur_totale As Integer = 0
        Dim i As Integer
        ' Columns 3 and 4, which CycleToListViewItem fills with the start and end text, are
        ' clamped to 235 pixels in the view itself, so exporting also narrows them on screen;
        ' largeur_totale then sums the widths of every column.
        For Each col As ColumnHeader In LVCycles.Columns
            If (col.Width > 235) Then
                If (col.Index = 3 OrElse col.Index = 4) Then
                    col.Width = 235
                End If
            End If
            largeur_totale += col.Width
        Next col

        ' The same figure is used as centimetres for the data columns and, times 5, as millimetres
        ' for each footer column. 27.7 is the A4 long side of 29.7 cm less the two 1 cm side
        ' margins, and 19 is the 21 cm short side less the margins; any other orientation value
        ' keeps 27.7.
        largeur_ligne_mm = 27.7
        Select Case orientation
            Case Orientation.Portrait
                largeur_ligne_mm = 19
            Case Orientation.Landscape
                largeur_ligne_mm = 27.7
        End Select

        Dim numero_page_courante As Integer = 0
        ' Counts item rows and group rows together; a new section starts whenever it reaches 1,
        ' 10001, 20001 and so on.
        Dim numero_ligne As Integer = 0
        Dim nombre_lignes As Integer = LVCycles.Items.Count
        Dim ligne_bibliotheque As Integer = 0
        Dim nombre_colonnes As Integer
        ' A fresh group that no item belongs to, so the first grouped item always differs from it
        ' and gets a header row.
        Dim groupe_precedent As New ListViewGroup
        Dim chemin_sans_ack, chemin_ack As String

        ' GUID names keep two exports from overwriting each other's icons. AddImage stores only
        ' the path, so these files must still exist when the document is rendered or previewed.
        chemin_sans_ack = System.IO.Path.Combine(System.IO.Path.GetTempPath, System.Guid.NewGuid.ToString & ".png")
        chemin_ack = System.IO.Path.Combine(System.IO.Path.GetTempPath, System.Guid.NewGuid.ToString & ".png")

        Dim bmimage As Bitmap
        bmimage = New Bitmap(16, 16)
        Dim grimage As Graphics
        grimage = Graphics.FromImage(bmimage)
        ' The full source rectangle is mapped onto the 16x16 target, so the icon is scaled to
        ' 16x16 whatever the resource's size.
        grimage.DrawImage(My.Resources.alarme, New RectangleF(0, 0, bmimage.Width, bmimage.Height), New RectangleF(0, 0, My.Resources.alarme.Width, My.Resources.alarme.Height), GraphicsUnit.Pixel)
        bmimage.Save(chemin_sans_ack, System.Drawing.Imaging.ImageFormat.Png)
        grimage.Dispose()
        bmimage.Dispose()

        ' Same scaling for the acknowledged icon; the graphics and bitmap are disposed before the
        ' variables are reused.
        bmimage = New Bitmap(16, 16)
        grimage = Graphics.FromImage(bmimage)
        grimage.DrawImage(My.Resources.acquitte, New RectangleF(0, 0, bmimage.Width, bmimage.Height), New RectangleF(0, 0, My.Resources.acquitte.Width, My.Resources.acquitte.Height), GraphicsUnit.Pixel)
        bmimage.Save(chemin_ack, System.Drawing.Imaging.ImageFormat.Png)
        grimage.Dispose()
        bmimage.Dispose()

        ' With no items, one section is built with the footer, title and header row only, followed
        ' by a message paragraph.
        If LVCycles.Items.Count <= 0 Then
            section = document.AddSection
            section.PageSetup.PageFormat = MigraDocCore.DocumentObjectModel.PageFormat.A4
            section.PageSetup.Orientation = orientation
            section.PageSetup.FooterDistance = Unit.FromCentimeter(0.5)
            section.PageSetup.BottomMargin = Unit.FromCentimeter(0.8)
            ' The footer is a one-row table. With the edition information on, it has two columns
            ' of largeur_ligne_mm times 5 mm each; in landscape that is 138.5 mm each, 277 mm in
            ' all, matching the 27.7 cm printable width.
            table = section.Footers.Primary.AddTable
            table.AddColumn()

            If (information_entete_base_de_donnees = True) Then 'Information d'édition  
                table.AddColumn()
            End If

            ligne = table.AddRow

            If (information_entete_base_de_donnees = True) Then 'Information d'édition 
                table.Columns(0).Width = Unit.FromMillimeter(largeur_ligne_mm * 5)
                table.Columns(1).Width = Unit.FromMillimeter(largeur_ligne_mm * 5)
                paragraphe = ligne.Cells(1).AddParagraph()
                paragraphe.Format.Font.Size = Unit.FromPoint(6)
                paragraphe.Format.Alignment = ParagraphAlignment.Right
                paragraphe.AddText(String.Format(My.Resources.EDITE_LE, DateTimeToString(date_export)))
            Else
                table.Columns(0).Width = Unit.FromMillimeter(largeur_ligne_mm * 10)
            End If

            paragraphe = ligne.Cells(0).AddParagraph()
            paragraphe.Format.Font.Size = Unit.FromPoint(6)

            If (information_entete_base_de_donnees = True) Then
                paragraphe.Format.Alignment = ParagraphAlignment.Left
            Else
                paragraphe.Format.Alignment = ParagraphAlignment.Center
            End If

            paragraphe.AddText(nomlogo)

            ' The 1 cm side margins are what make 27.7 cm (landscape) or 19 cm (portrait) the
            ' usable width assumed above.
            section.PageSetup.TopMargin = Unit.FromCentimeter(0.5)
            section.PageSetup.LeftMargin = Unit.FromCentimeter(1)
            section.PageSetup.RightMargin = Unit.FromCentimeter(1)

            paragraphe = section.AddParagraph()
            paragraphe.Format.Font.Size = 18
            paragraphe.Format.Font.Bold = False
            paragraphe.Format.Alignment = ParagraphAlignment.Center
            paragraphe.AddText(LBLTitre.Text)
            paragraphe.AddLineBreak()

            ' Created detached so rows can be filled before it is attached to the section.
            table = New Table()
            table.Format.Alignment = ParagraphAlignment.Center
            table.Borders.Visible = True

            nombre_colonnes = LVCycles.Columns.Count

            Dim j As Integer = -1
            For Each c As ColumnHeader In LVCycles.Columns
                j = j + 1
                ' Each column keeps its share of the on-screen width: with a total of 1000 pixels
                ' in landscape, a 235-pixel column gets 27.7 × 0.235 ≈ 6.51 cm.
                Dim plage As Double = largeur_ligne_mm * (CDbl(c.Width) / CDbl(largeur_totale))
                table.AddColumn(Unit.FromCentimeter(plage))
            Next

            ' An empty paragraph holding only a line break, which spaces the title from the table.
            paragraphe = section.AddParagraph()
            paragraphe.Format.Font.Size = 10
            paragraphe.Format.Font.Bold = True
            paragraphe.Format.Font.Italic = True
            paragraphe.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
            paragraphe.AddLineBreak()

            ligne = table.AddRow()

            ' Row 0 becomes the header: every cell is shaded SlateGray and holds the column header
            ' text in white.
            nombre_colonnes = -1
            For Each c As ColumnHeader In LVCycles.Columns
                nombre_colonnes = nombre_colonnes + 1
                table.Rows(0).Format.Font.Bold = True
                table.Rows(0).Cells(nombre_colonnes).Shading.Color = MigraDocCore.DocumentObjectModel.Colors.SlateGray
                paragraphe = table.Rows(0).Cells(nombre_colonnes).AddParagraph()
                paragraphe.Format.Font.Color = MigraDocCore.DocumentObjectModel.Colors.White
                paragraphe.AddText(c.Text)
            Next
            section.Add(table)

            paragraphe = section.AddParagraph()
            paragraphe.Format.Font.Italic = True
            paragraphe.AddText(My.Resources.AUCUNE_LIGNE_DEFINIE_DOCUMENT)
            ' This table was already added to the section above; clearing it stops the final check
            ' after the loop from adding it a second time.
            table = Nothing
        End If

        For Each item As ListViewItem In LVCycles.Items
            numero_ligne += 1
            ligne_bibliotheque = ligne_bibliotheque + 1
            ' Before the new section is created, section still points to the previous one, so the
            ' finished table is attached to the section it was built for.
            If numero_ligne Mod 10000 = 1 Then
                If Not table Is Nothing Then
                    section.Add(table)
                End If
                section = document.AddSection
                section.PageSetup.PageFormat = MigraDocCore.DocumentObjectModel.PageFormat.A4
                section.PageSetup.Orientation = orientation
                section.PageSetup.FooterDistance = Unit.FromCentimeter(0.5)
                section.PageSetup.BottomMargin = Unit.FromCentimeter(0.8)
                ' Same footer layout as in the empty case, but the date is formatted with
                ' Constantes.DateHeureToString.
                table = section.Footers.Primary.AddTable
                table.AddColumn()

                If (information_entete_base_de_donnees = True) Then 'Information d'édition  
                    table.AddColumn()
                End If

                ligne = table.AddRow

                If (information_entete_base_de_donnees = True) Then 'Information d'édition 
                    table.Columns(0).Width = Unit.FromMillimeter(largeur_ligne_mm * 5)
                    table.Columns(1).Width = Unit.FromMillimeter(largeur_ligne_mm * 5)
                    paragraphe = ligne.Cells(1).AddParagraph()
                    paragraphe.Format.Font.Size = Unit.FromPoint(6)
                    paragraphe.Format.Alignment = ParagraphAlignment.Right
                    paragraphe.AddText(String.Format(My.Resources.EDITE_LE, Constantes.DateHeureToString(date_export)))
                Else
                    table.Columns(0).Width = Unit.FromMillimeter(largeur_ligne_mm * 10)
                End If

                paragraphe = ligne.Cells(0).AddParagraph()
                paragraphe.Format.Font.Size = Unit.FromPoint(6)

                If (information_entete_base_de_donnees = True) Then
                    paragraphe.Format.Alignment = ParagraphAlignment.Left
                Else
                    paragraphe.Format.Alignment = ParagraphAlignment.Center
                End If

                paragraphe.AddText(nomlogo)

                section.PageSetup.TopMargin = Unit.FromCentimeter(0.5)
                section.PageSetup.LeftMargin = Unit.FromCentimeter(1)
                section.PageSetup.RightMargin = Unit.FromCentimeter(1)

                ' The footer table is already attached to the footer, so the variable is cleared
                ' before the body table is created.
                table = Nothing

                If Not table Is Nothing Then
                    section.Add(table)
                End If

                paragraphe = section.AddParagraph()
                paragraphe.Format.Font.Size = 18
                paragraphe.Format.Font.Bold = False
                paragraphe.Format.Alignment = ParagraphAlignment.Center
                paragraphe.AddText(LBLTitre.Text)
                paragraphe.AddLineBreak()

                ' The body table for this section is built like the empty-case table; its header
                ' row is always row 0 of the new table.
                table = New Table()
                table.Format.Alignment = ParagraphAlignment.Center
                table.Borders.Visible = True

                nombre_colonnes = LVCycles.Columns.Count

                Dim j As Integer = -1
                For Each c As ColumnHeader In LVCycles.Columns
                    j = j + 1
                    Dim plage As Double
                    plage = largeur_ligne_mm * (CDbl(c.Width) / CDbl(largeur_totale))
                    table.AddColumn(Unit.FromCentimeter(plage))
                Next

                paragraphe = section.AddParagraph()
                paragraphe.Format.Font.Size = 10
                paragraphe.Format.Font.Bold = True
                paragraphe.Format.Font.Italic = True
                paragraphe.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                paragraphe.AddLineBreak()

                ligne = table.AddRow()

                nombre_colonnes = -1
                For Each c As ColumnHeader In LVCycles.Columns
                    nombre_colonnes = nombre_colonnes + 1
                    table.Rows(0).Format.Font.Bold = True
                    table.Rows(0).Cells(nombre_colonnes).Shading.Color = MigraDocCore.DocumentObjectModel.Colors.SlateGray
                    paragraphe = table.Rows(0).Cells(nombre_colonnes).AddParagraph()
                    paragraphe.Format.Font.Color = MigraDocCore.DocumentObjectModel.Colors.White
                    paragraphe.AddText(c.Text)
                Next
            End If
            ' A header row is written each time an item's group differs from the last one written.
            ' ChargerEtRemplirLesCycles adds items group by group, so each group gets one header;
            ' items with no group neither add a header nor reset groupe_precedent.
            If Not groupe_precedent.Equals(item.Group) Then
                If (Not (item.Group Is Nothing)) Then
                    'Trame du groupe dans le document au format A4
                    ligne = table.AddRow
                    ligne.Borders.Visible = False
                    cellule = ligne.Cells(0)

                    ' Spans the header across as many columns as the item has sub-items; with the
                    ' seven entries from CycleToListViewItem, it covers columns 0 to 6.
                    cellule.MergeRight = (item.SubItems.Count - 1)

                    cellule.VerticalAlignment = VerticalAlignment.Bottom
                    cellule.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left

                    cellule.Borders.Left.Visible = False
                    cellule.Borders.Right.Visible = False

                    paragraphe = ligne.Cells(0).AddParagraph()

                    ' At least 1 cm tall and bottom-aligned, so the group title sits just above
                    ' its first row with space before it.
                    ligne.HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.AtLeast
                    ligne.Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1)

                    paragraphe.Format.Font.Bold = True
                    paragraphe.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(10)
                    paragraphe.AddText(item.Group.Header)
                    groupe_precedent = item.Group
                    ' Group rows count toward the 10000-row limit of a section, so a section can
                    ' hold fewer than 10000 items.
                    numero_ligne += 1
                End If
            End If

            ligne = table.AddRow()
            ' MigraDocCore's Color constructor takes alpha first, so the ARGB bytes of the view's
            ' colour carry over unchanged.
            ligne.Shading.Color = New Color(item.BackColor.A, item.BackColor.R, item.BackColor.G, item.BackColor.B)

            ligne.Format.Font.Color = New Color(item.ForeColor.A, item.ForeColor.R, item.ForeColor.G, item.ForeColor.B)

            ligne.Format.Font.Size = Unit.FromPoint(item.Font.Size)
            ligne.Format.Font.Bold = item.Font.Bold
            ligne.Format.Font.Italic = item.Font.Italic
            ' IIf returns Object, which Option Strict Off lets through to the Underline property
            ' as Single or None.
            ligne.Format.Font.Underline = IIf(item.Font.Underline, Underline.Single, Underline.None)

            ligne.Format.Font.Italic = item.Font.Italic
            ligne.Format.Font.Size = Unit.FromPoint(item.Font.Size)

            nombre_colonnes = -1
            For Each sub_item As ListViewItem.ListViewSubItem In item.SubItems
                nombre_colonnes += 1
                ' Extra sub-items beyond the table's columns are dropped instead of indexing past
                ' the row's cells.
                If (nombre_colonnes >= table.Columns.Count) Then
                    Exit For
                End If
                cellule = ligne.Cells(nombre_colonnes)
                cellule.VerticalAlignment = VerticalAlignment.Center

                ' HorizontalAlignment has only these three values, so every cell gets the
                ' alignment of its list view column.
                Select Case LVCycles.Columns(nombre_colonnes).TextAlign
                    Case HorizontalAlignment.Left
                        cellule.Format.Alignment = ParagraphAlignment.Left
                    Case HorizontalAlignment.Right
                        cellule.Format.Alignment = ParagraphAlignment.Right
                    Case HorizontalAlignment.Center
                        cellule.Format.Alignment = ParagraphAlignment.Center
                End Select

                paragraphe = cellule.AddParagraph

                If (nombre_colonnes = 0) Then
                    ' Only the first cell can carry an icon, and only when the item's Tag is an
                    ' Alarme; AEteAcquittee chooses between the two temporary PNGs written above.
                    If (TypeOf (item.Tag) Is Ralsaro.iMinilog.Alarme) Then
                        If (DirectCast(item.Tag, Ralsaro.iMinilog.Alarme).AEteAcquittee = True) Then
                            paragraphe.AddImage(chemin_ack)
                        Else
                            paragraphe.AddImage(chemin_sans_ack)
                        End If
                    End If
                End If

                ligne.HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.Auto

                ' When the item does not impose its style, each cell takes its own sub-item's
                ' colours and font, overriding the row-level format set above.
                If Not item.UseItemStyleForSubItems Then
                    paragraphe.Format.Font.Size = Unit.FromPoint(sub_item.Font.Size)
                    cellule.Shading.Color = New Color(sub_item.BackColor.A, sub_item.BackColor.R, sub_item.BackColor.G, sub_item.BackColor.B)
                    cellule.Format.Font.Color = New Color(sub_item.ForeColor.A, sub_item.ForeColor.R, sub_item.ForeColor.G, sub_item.ForeColor.B)
                    cellule.Format.Font.Size = Unit.FromPoint(sub_item.Font.Size)
                    cellule.Format.Font.Bold = sub_item.Font.Bold
                    cellule.Format.Font.Italic = sub_item.Font.Italic
                    cellule.Format.Font.Underline = IIf(sub_item.Font.Underline, Underline.Single, Underline.None)

                    cellule.Format.Font.Italic = sub_item.Font.Italic
                    cellule.Format.Font.Size = Unit.FromPoint(sub_item.Font.Size)
                Else
                    paragraphe.Format.Font.Size = Unit.FromPoint(item.Font.Size)
                End If
                paragraphe.AddText(sub_item.Text)
            Next

        Next
        ' Attaches the last section's table; for an empty list, table is Nothing here.
        If Not table Is Nothing Then
            section.Add(table)
        End If

        Return document
    End Function

    ''' <summary>
    ''' The preview form receives the document as a DDL string from DdlWriter. ShowDialog blocks
    ''' until it closes, and the form is disposed afterwards.
    ''' </summary>
    Public Sub Apercu() Implements IFenetreImprimable.Apercu
        Dim frm_apercu As New Ralsaro.Controles.Apercu.FrmApercu
        frm_apercu.Ddl = MigraDocCore.DocumentObjectModel.IO.DdlWriter.WriteToString(Me.GenererDocumentExport())
        frm_apercu.ShowDialog()
        frm_apercu.Dispose()
    End Sub

    Public Sub Imprimer(ByVal parametres_impression As System.Drawing.Printing.PrinterSettings) Implements IFenetreImprimable.Imprimer
        Dim impression_document As Boolean = True
        Dim document_migradoc As MigraDocCore.DocumentObjectModel.Document
        Dim renderer As MigraDocCore.Rendering.DocumentRenderer
        Dim migradocPrintDocument As MigraDoc.Rendering.Printing.MigraDocPrintDocument
        Dim Nb_Page As Integer

        document_migradoc = Me.GenererDocumentExport
        renderer = New MigraDocCore.Rendering.DocumentRenderer(document_migradoc)
        ' PrepareDocument lays out the pages before the print document is given the renderer.
        renderer.PrepareDocument()

        If Not renderer Is Nothing Then
            Nb_Page = renderer.FormattedDocument.PageCount

            migradocPrintDocument = New MigraDoc.Rendering.Printing.MigraDocPrintDocument
            ' The caller's printer settings are used as given, and the window title becomes the
            ' print job name.
            migradocPrintDocument.PrinterSettings = parametres_impression
            migradocPrintDocument.Renderer = renderer
            migradocPrintDocument.DocumentName = Me.Text
            migradocPrintDocument.Print()
        End If
    End Sub

#Region "Méthodes privées"
    ''' <summary>
    ''' A device is added only when its serial number differs from the previous channel's. Channels
    ''' of one device must therefore be contiguous: serials A, B, A give three entries. Each element
    ''' of mLesVoies must be a Ralsaro.SQLite.iMinilog.Voie, otherwise the loop cast fails. An
    ''' empty list yields the suffix "0 i-MINILides".
    ''' </summary>
    Private Sub DefinirAbreviation()
        'Région Mise à jour du libellé
        Dim lstDisps As New List(Of Ralsaro.iMinilog.iMinilide)
        ' Starts at -1, so the first channel adds a device unless its serial number is itself -1.
        Dim numero_serie_base As Long = -1

        For Each v As Ralsaro.SQLite.iMinilog.Voie In Me.mLesVoies
            If (v.NumeroSerieiMinilide <> numero_serie_base) Then
                numero_serie_base = v.NumeroSerieiMinilide
                lstDisps.Add(New Ralsaro.SQLite.iMinilog.iMinilide(v.IdiMinilide))
            End If
        Next

        ' Equal dates use the single-date form. For one device, the abbreviation becomes "C. "
        ' plus the start date, " - " and the end date, then a space and that device's Nom; with
        ' three devices the suffix is the count 3 instead.
        If (Me.mDateFin <> Me.mDateDebut) Then
            Me.mDetails = String.Format("Cycles du {0} au {1}", Me.mDateDebut.ToShortDateString, Me.mDateFin.ToShortDateString)
            Me.mAbreviation = "C. " & Me.mDateDebut.ToShortDateString() & " - " & Me.mDateFin.ToShortDateString
        Else
            Me.mDetails = String.Format("Cycles du {0}", Me.mDateDebut.ToShortDateString)
            Me.mAbreviation = "C. " & Me.mDateDebut.ToShortDateString()
        End If


        If (lstDisps.Count = 1) Then
            Me.mAbreviation += " " & lstDisps(0).Nom
        Else
            Me.mAbreviation += " " & lstDisps.Count.ToString & " i-MINILides"
        End If

        ' Details get " / Nom (serial)" for each device in list order, and the finished text
        ' becomes the window's title label.
        For Each disp As Ralsaro.iMinilog.iMinilide In lstDisps
            Me.mDetails += " / " & disp.Nom & " (" & disp.NumeroSerieToString & ")"
        Next

        'Fin Région mise à jour du libellé

        Me.LBLTitre.Text = Me.mDetails
    End Sub

    ''' <summary>
    ''' Each column ends at the larger of its content width and header width. With
    ''' seulement_agrandir, the current width also counts, so columns never shrink.
    ''' </summary>
    Private Sub RedimensionnerColonnes(Optional seulement_agrandir As Boolean = False)
        For Each colonne As ColumnHeader In Me.LVCycles.Columns
            Dim largeur_maxi As Integer = 0
            If (seulement_agrandir = True) Then
                largeur_maxi = colonne.Width
            End If
            ' AutoResize changes Width straight away, so the width is read after each call. The
            ' final assignment is needed because the last call leaves the header width, not the
            ' maximum.
            colonne.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            If (largeur_maxi < colonne.Width) Then
                largeur_maxi = colonne.Width
            End If
            colonne.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            If (largeur_maxi < colonne.Width) Then
                largeur_maxi = colonne.Width
            End If
            colonne.Width = largeur_maxi
        Next
    End Sub

    ''' <summary>
    ''' Appends groups and items to LVCycles without clearing it, so the view is expected to be
    ''' empty; the Load handler calls this once.
    ''' </summary>
    Private Sub ChargerEtRemplirLesCycles()
        Me.mLesCycles = New List(Of Ralsaro.iMinilog.Cycle)
        For Each v As Ralsaro.SQLite.iMinilog.Voie In Me.mLesVoies
            ' A device object is built from each channel's IdiMinilide only to pass its TZ,
            ' together with the date range, to GetLesCycles.
            Dim disp As New Ralsaro.SQLite.iMinilog.iMinilide(v.IdiMinilide)
            Dim cycles As List(Of Ralsaro.iMinilog.Cycle) = Ralsaro.SQLite.iMinilog.Cycle.GetLesCycles(v, Me.mDateDebut, Me.mDateFin, disp.TZ)
            Me.mLesCycles.AddRange(cycles)
        Next

        ' Sorts with TrierParDateDebut, then reverses that order for display.
        Me.mLesCycles.Sort(New Ralsaro.iMinilog.Cycle.TrierParDateDebut())
        Me.mLesCycles.Reverse()

        Me.LVCycles.ShowGroups = True
        Dim dernier_groupe As ListViewGroup = Nothing
        ' Nothing gives Date.MinValue, so the first cycle opens a group. A new group starts
        ' whenever the start day changes; starts on day D at 14:00, day D at 08:00 and day D-1 at
        ' 23:00 give two groups, each headed by ToLongDateString.
        Dim date_groupe As Date = Nothing
        For Each c As Ralsaro.iMinilog.Cycle In Me.mLesCycles
            If c.DateHeureDebut.Date <> date_groupe Then
                dernier_groupe = New ListViewGroup(c.DateHeureDebut.ToLongDateString())
                Me.LVCycles.Groups.Add(dernier_groupe)
                date_groupe = c.DateHeureDebut.Date
            End If
            Dim l As ListViewItem = CycleToListViewItem(c)
            l.Group = dernier_groupe
            ' The Tag holds the cycle for the right-click menu; GenererDocumentExport checks it
            ' too.
            l.Tag = c
            Me.LVCycles.Items.Add(l)
        Next
    End Sub

    ''' <summary>
    ''' contenu has seven entries, one per column. The device and channel entries stay Nothing
    ''' unless c is a Ralsaro.SQLite.iMinilog.Cycle.
    ''' </summary>
    Private Shared Function CycleToListViewItem(ByVal c As Ralsaro.iMinilog.Cycle) As ListViewItem
        Dim contenu(6) As String
        Dim image_index As Integer = 0
        If (TypeOf (c) Is Ralsaro.SQLite.iMinilog.Cycle) Then
            ' A device and a channel are built for each row, so the first two columns come from
            ' those objects rather than from the cycle's own fields.
            Dim disp As New Ralsaro.SQLite.iMinilog.iMinilide(DirectCast(c, Ralsaro.SQLite.iMinilog.Cycle).IdiMinilide)
            contenu(0) = disp.Nom & " (" & disp.NumeroSerieToString & ")"
            Dim v As New Ralsaro.SQLite.iMinilog.Voie(disp, c.NumeroVoie)
            contenu(1) = v.Numero.ToString & " - " & v.NomSansSautsDeLigne
        End If

        ' Libelle may hold up to three parts split on ';'. For "X;A;B", the label is X, the start
        ' column gets the DEMARRE_PAR text and A, and the end column gets TERMINE_PAR and B. An
        ' empty part adds nothing, so "X;;B" adds only the end text; with one part or more than
        ' three parts, the whole Libelle is kept.
        Dim tab() As String = c.Libelle.Split(";"c)
        Dim libelle As String = c.Libelle
        Dim lib_debut As String = ""
        Dim lib_fin As String = ""

        If (tab.Length = 3) Then
            libelle = tab(0)
            If (tab(1).Length > 0) Then
                lib_debut = " " & My.Resources.DEMARRE_PAR & " " & tab(1)
            End If
            If (tab(2).Length > 0) Then
                lib_fin = " " & My.Resources.TERMINE_PAR & " " & tab(2)
            End If
        ElseIf (tab.Length = 2) Then
            libelle = tab(0)
            If (tab(1).Length > 0) Then
                lib_debut = " " & My.Resources.DEMARRE_PAR & " " & tab(1)
            End If
        End If
        contenu(2) = libelle
        contenu(3) = Constantes.DateHeureToString(c.DateHeureDebut) & lib_debut
        contenu(4) = Constantes.DateHeureToString(c.DateHeureFin) & lib_fin
        ' The duration is the end minus the start, formatted by Constantes.TimeSpanToString.
        contenu(5) = Constantes.TimeSpanToString(c.DateHeureFin.Subtract(c.DateHeureDebut))
        ' Finished cycles of the two known types get their status text and image 1 or 2. Any other
        ' finished type leaves the status column Nothing and image 0; running cycles show "EN
        ' COURS" with image 0.
        If (c.EstTermine = True) Then
            Select Case c.TypeCycle
                Case Ralsaro.iMinilog.Cycle.eTypeCycle.CYCLE_AVEC_BDL
                    contenu(6) = "CONFORME"
                    image_index = 1
                Case Ralsaro.iMinilog.Cycle.eTypeCycle.CYCLE_SANS_BDL
                    contenu(6) = "NON CONFORME"
                    image_index = 2
            End Select
        Else
            contenu(6) = "EN COURS"
        End If
        Return New ListViewItem(contenu) With {.ImageIndex = image_index}
    End Function

#End Region

#Region "Evènements"
    Private Sub FRMCycles_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The inner Try blocks let column resizing run even when loading fails; resizing
            ' errors are discarded without a message.
            Try
                Me.ChargerEtRemplirLesCycles()
            Catch ex As Exception
                AfficherMessageErreur("Impossible de charger et remplir le tableau des cycles.", ex, True)
            End Try

            Try
                Me.RedimensionnerColonnes()
            Catch ex As Exception

            End Try
        Catch ex As Exception
            AfficherMessageErreur("Erreur au chargement de la fenêtre des cycles.", ex, True)
        End Try
    End Sub

    Private Sub LVCycles_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LVCycles.MouseDown
        Try
            If (e.Button = Windows.Forms.MouseButtons.Right) Then
                ' A new menu is built on each right click. It is shown only when the click lands
                ' on an item whose Tag is a Cycle; otherwise it is disposed straight away.
                Dim contextual_menu As New ContextMenuStrip
                AddHandler contextual_menu.Closed, AddressOf MenuContextuel_Closed
                contextual_menu.ShowImageMargin = True
                Dim contextual_menu_item As ToolStripItem

                Dim cycle As Ralsaro.iMinilog.Cycle = Nothing
                If (TypeOf (sender) Is ListView) Then
                    Dim l As ListViewItem = Nothing
                    ' GetItemAt takes the event's client coordinates, which match because the
                    ' handler is attached to LVCycles.
                    l = CType(Me.LVCycles.GetItemAt(e.X, e.Y), ListViewItem)
                    If (Not (l Is Nothing) AndAlso (TypeOf (l.Tag) Is Ralsaro.iMinilog.Cycle)) Then
                        cycle = CType(l.Tag, Ralsaro.iMinilog.Cycle)
                    End If
                End If


                If (Not (cycle Is Nothing)) Then
                    ' The item's Tag carries the cycle to Cycle_AfficherGraphique, since the click
                    ' handler receives only the menu item as sender.
                    contextual_menu_item = contextual_menu.Items.Add("Afficher la courbe du cycle", My.Resources.mesures, AddressOf Me.Cycle_AfficherGraphique)
                    contextual_menu_item.Tag = cycle

                    If (contextual_menu.Items.Count > 0) Then
                        If (ReferenceEquals(sender, Me.LVCycles)) Then
                            ' Showing relative to LVCycles makes e.Location, which is in client
                            ' coordinates, land under the cursor.
                            contextual_menu.Show(Me.LVCycles, e.Location)
                        Else
                            contextual_menu.Show(e.Location)
                        End If
                    End If
                Else
                    contextual_menu.Dispose()
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Cycle_AfficherGraphique(sender As Object, e As EventArgs)
        Try
            ' Only SQLite cycles go further; a Tag of another Cycle type makes the click do
            ' nothing.
            If (TypeOf (sender) Is ToolStripItem AndAlso TypeOf (CType(sender, ToolStripItem).Tag) Is Ralsaro.SQLite.iMinilog.Cycle) Then
                Dim c As Ralsaro.SQLite.iMinilog.Cycle = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.Cycle)

                Dim disp As New Ralsaro.SQLite.iMinilog.iMinilide(c.IdiMinilide)
                Dim v As New Ralsaro.SQLite.iMinilog.Voie(disp, c.NumeroVoie)
                Dim lesVoies As New List(Of Ralsaro.iMinilog.Voie)
                lesVoies.Add(v)
                ' Start and end are truncated to whole days, the remaining arguments are fixed,
                ' and c.Numero identifies the cycle to the handler.
                RaiseEvent DemandeChargementGraph(Me, New Constantes.DemandeChargementGraphAvecCycleEventArgs(lesVoies, c.DateHeureDebut.Date, c.DateHeureFin.Date, True, True, FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle, False, False, c.Numero))
            End If

        Catch ex As Exception
            AfficherMessageErreur("Erreur à la consultation des cycles.", ex, True)
        End Try
    End Sub

    Private Sub LVCycles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVCycles.SelectedIndexChanged

    End Sub

#End Region
End Class
