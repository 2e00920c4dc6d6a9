' Exports the devices view in several formats and lays out the device tiles on screen. The image
' export draws the LidePlan2 control into a fixed-size bitmap, stamps the logo in the bottom-right
' corner and saves it in a format chosen from the file extension. The printable document saves
' that image to a temporary PNG and places it on one A4 page at the printable width. The text and
' HTML exports walk mLesiMinilides under a lock and write one row per device, followed by one row
' per channel shifted one column right. GenererMosaique copies the same list under the lock,
' places one UCiMinilide per device in TLPMosaique, then sizes PANMosaique from the tiles' minimum
' sizes.
Imports System.IO
Imports System.Web
Imports Ralsaro.iMinilog
Imports Ralsaro.Controles
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.DocumentObjectModel.Shapes
Imports MigraDoc.RtfRendering
Imports MigraDocCore.Rendering
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf

Partial Public Class FRMAccueil
    Inherits FRMEnfantMainMDI
    Implements IFenetreExportableImage
    Implements IFenetreImprimable
    Implements IFenetreExportable
    Implements IExportableExcelHtml 'Implémente l'exportation Excel/HTML

#Region "DOCUMENTS"


#End Region


    ''' <summary>
    ''' Every exported image is 1633x1110 pixels whatever the control's on-screen size. Dock and
    ''' Size are saved first so the control can be temporarily undocked and enlarged to the canvas
    ''' size, then put back.
    ''' </summary>
    Private Sub CreerFichierImage(chemin_fichier_image As String) Implements IFenetreExportableImage.CreerFichierImage
        Dim res_image As Drawing.Bitmap
        Dim format_image As Drawing.Imaging.ImageFormat

        'Ajout de l'exportation graphique avec le logo Minilog
        Dim size_ As Size = Me.LidePlan2.Size
        Dim dock_ As DockStyle = Me.LidePlan2.Dock

        res_image = New Bitmap(1633, 1110)

        ' While docked, the parent layout controls the size, so the Width and Height set just
        ' after would not hold without undocking first.
        Me.LidePlan2.Dock = System.Windows.Forms.DockStyle.None 'pour avoir un canvas de la taille souhaitée
        Me.LidePlan2.Width = res_image.Width
        Me.LidePlan2.Height = res_image.Height

        Me.LidePlan2.DrawToBitmap(res_image, New Rectangle(0, 0, res_image.Width, res_image.Height))

        ' Puts the control back in the form's layout; without this the plan would stay undocked at
        ' the export size.
        Me.LidePlan2.Dock = dock_
        Me.LidePlan2.Size = size_

        Dim dessin As Graphics = Graphics.FromImage(res_image)


        Dim offset As Integer = 3
        Dim largeur As Integer = 150
        ' Scales the logo to a 150-pixel width and keeps its aspect ratio; for example, a 300x100
        ' logo gives 100 / 300 * 150 = 50 pixels high.
        Dim hauteur As Integer = CInt(Math.Round(CDbl(My.Resources.logo.Height) / My.Resources.logo.Width * largeur, 0))
        ' Leaves a 3-pixel margin from the right and bottom edges; with a 50-pixel logo height,
        ' the top-left corner lands at (1633 - 153, 1110 - 53) = (1480, 1057).
        dessin.DrawImage(My.Resources.logo, res_image.Width - (largeur + offset), res_image.Height - (hauteur + offset), largeur, hauteur)

        ' Any extension not listed below, including a path with no extension, is saved as Bmp.
        format_image = Drawing.Imaging.ImageFormat.Bmp
        Select Case System.IO.Path.GetExtension(chemin_fichier_image)
            Case ".png" : format_image = Drawing.Imaging.ImageFormat.Png
            Case ".gif" : format_image = Drawing.Imaging.ImageFormat.Gif
            Case ".jpg", ".jpeg" : format_image = Drawing.Imaging.ImageFormat.Jpeg
            Case ".ico" : format_image = Drawing.Imaging.ImageFormat.Icon
            Case ".tif", ".tiff" : format_image = Drawing.Imaging.ImageFormat.Tiff
            Case ".wmf" : format_image = Drawing.Imaging.ImageFormat.Wmf
        End Select


        ' The bitmap must be saved before it is disposed; the Graphics object is no longer needed
        ' once the logo is drawn.
        res_image.Save(chemin_fichier_image, format_image)
        dessin.Dispose()
        res_image.Dispose()
    End Sub
    ''' <summary>
    ''' Builds a one-section A4 document with 1 cm margins that holds only the exported plan image.
    ''' The image goes to the temp folder through CreerFichierImage, and the document stores the
    ''' file path, so the file has to exist when the document is rendered.
    ''' </summary>
    Private Function GenererDocumentExport(Optional ByVal orientation As MigraDocCore.DocumentObjectModel.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Landscape) As MigraDocCore.DocumentObjectModel.Document Implements IFenetreExportable.GenererDocumentExport

        Dim doc As Document = New Document
        Dim la_section As Section = doc.AddSection()
        Dim para As Paragraph = la_section.AddParagraph()
        Dim img As Image = New Image()

        ' Largeurs disponibles
        Dim largeur_disponible As Double '(A4)

        ' A GUID file name keeps successive exports from writing over each other's temporary
        ' image.
        Dim nomfichier As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid.ToString() & ".png")

        la_section.PageSetup.PageFormat = PageFormat.A4
        la_section.PageSetup.Orientation = orientation
        la_section.PageSetup.TopMargin = "1cm"
        la_section.PageSetup.BottomMargin = "1cm"
        la_section.PageSetup.LeftMargin = "1cm"
        la_section.PageSetup.RightMargin = "1cm"

        CreerFichierImage(nomfichier)
        img = para.AddImage(nomfichier)

        ' Page widths are in centimetres: 21.0 for portrait and 29.7 for landscape, A4's short and
        ' long sides.
        Select Case orientation
            Case MigraDocCore.DocumentObjectModel.Orientation.Portrait
                largeur_disponible = 21.0
            Case Else : largeur_disponible = 29.7
        End Select

        ' The image width is the page width minus the left and right margins; in landscape this is
        ' 29.7 - 1 - 1 = 27.7 cm.
        largeur_disponible -= la_section.PageSetup.LeftMargin.Centimeter + la_section.PageSetup.RightMargin.Centimeter

        img.Width = Unit.FromCentimeter(largeur_disponible)

        Return doc

    End Function
    ''' <summary>
    ''' Writes semicolon-separated text, not a native workbook. A device line holds the serial with
    ''' status suffixes, then name, type, last access, address and state. Each channel line starts
    ''' with an empty field so its values line up from the name column onward. Every line ends with
    ''' a separator.
    ''' </summary>
    Private Sub GenererFichierExcel(chemin_fichier_excel As String, Optional ByVal frequences_minutes_a_recuperer As Integer = 1, Optional ByVal delta_minute As Integer = 0) Implements IExportableExcelHtml.GenererFichierExcel
        Dim separateur As String = ";"
        Dim stm_ecriture As StreamWriter

        ' False overwrites any existing file instead of appending to it.
        stm_ecriture = New StreamWriter(chemin_fichier_excel, False)

        ' Holding the lock for the whole loop stops other code that locks mLesiMinilides from
        ' changing the list during enumeration.
        SyncLock (mLesiMinilides)
            For Each un_iminilide As iMinilide In mLesiMinilides
                ' Ligne device
                Dim ligne_iminilide As String = un_iminilide.NumeroSerieToString
                ' Suffixes are added in a fixed order: spoofed-IP text, invalid-key text, then the
                ' disabled text in parentheses.
                If un_iminilide.IPUsurpee Then
                    ligne_iminilide &= " - " & String.Format(My.Resources.IP_USURPEE_PAR, un_iminilide.NumeroSerieIPUsurpee)
                End If
                If un_iminilide.CleSoftEstValide = False Then
                    ligne_iminilide &= " - " & My.Resources.CLE_SOFT_INVALIDE
                End If
                If un_iminilide.Actif = False Then
                    ligne_iminilide &= " (" & My.Resources.DESACTIVE & ")"
                End If

                Dim type_app As String = un_iminilide.TypeAppareilToString
                ' The subtype is appended only when Type ranks above Aucun in its enumeration.
                If un_iminilide.Type > Type.Aucun Then
                    type_app &= " " & un_iminilide.TypeToString
                End If

                stm_ecriture.WriteLine(ligne_iminilide & separateur &
                                       un_iminilide.Nom & separateur &
                                       type_app & separateur &
                                       un_iminilide.DernierAcces.ToString & separateur &
                                       un_iminilide.Adresse & separateur &
                                       un_iminilide.EtatToString & separateur)

                ''--- Variables ---
                For Each une_voie As Voie In un_iminilide.GetLesVoies
                    ' Ligne voie
                    stm_ecriture.WriteLine(separateur &
                                           une_voie.Numero & "-" & une_voie.NomSansSautsDeLigne & separateur &
                                           une_voie.TypeToString & separateur &
                                           une_voie.EtatToString & separateur &
                                           une_voie.ValeurEnCoursToString & separateur)
                Next

            Next
        End SyncLock

        ' Close releases the file so another program can open the export.
        stm_ecriture.Flush()
        stm_ecriture.Close()
    End Sub

    ''' <summary>
    ''' Writes the same rows as the text export as an HTML table. The title comes from the form
    ''' caption, and every value is HTML-encoded so characters such as &lt; or &amp; in names cannot
    ''' break the markup. Device rows have six cells and channel rows have five, starting with an
    ''' empty cell.
    ''' </summary>
    Private Sub GenererFichierHtml(chemin_fichier_html As String, Optional ByVal frequences_minutes_a_recuperer As Integer = 1, Optional ByVal delta_minute As Integer = 0) Implements IExportableExcelHtml.GenererFichierHtml
        Dim html As StreamWriter

        html = New StreamWriter(chemin_fichier_html, False)
        html.WriteLine("<!DOCTYPE html>" & vbCrLf &
        "<html>" & vbCrLf &
        "<head>" & vbCrLf &
        "  <title>" & HttpUtility.HtmlEncode(Me.Text) & "</title>" & vbCrLf &
        "  <meta content=""text/html; charset=UTF-8"">" & vbCrLf &
        "</head>" & vbCrLf &
        "<body>" & vbCrLf &
        "  <table>")

        SyncLock (mLesiMinilides)
            For Each un_iminilide As iMinilide In mLesiMinilides
                ' Ligne device
                Dim ligne_iminilide As String = un_iminilide.NumeroSerieToString
                If un_iminilide.IPUsurpee Then
                    ligne_iminilide &= " - " & String.Format(My.Resources.IP_USURPEE_PAR, un_iminilide.NumeroSerieIPUsurpee)
                End If
                If un_iminilide.CleSoftEstValide = False Then
                    ligne_iminilide &= " - " & My.Resources.CLE_SOFT_INVALIDE
                End If
                If un_iminilide.Actif = False Then
                    ligne_iminilide &= " (" & My.Resources.DESACTIVE & ")"
                End If

                Dim type_app As String = un_iminilide.TypeAppareilToString
                If un_iminilide.Type > Type.Aucun Then
                    type_app &= " " & un_iminilide.TypeToString
                End If

                html.WriteLine(" <tr><td>" & HttpUtility.HtmlEncode(ligne_iminilide) & "</td>" &
                                          "<td>" & HttpUtility.HtmlEncode(un_iminilide.Nom) & "</td>" &
                                          "<td>" & HttpUtility.HtmlEncode(type_app) & "</td>" &
                                          "<td>" & HttpUtility.HtmlEncode(un_iminilide.DernierAcces.ToString) & "</td>" &
                                          "<td>" & HttpUtility.HtmlEncode(un_iminilide.Adresse) & "</td>" &
                                          "<td>" & HttpUtility.HtmlEncode(un_iminilide.EtatToString) & "</td></tr>")

                ''--- Variables ---
                For Each une_voie As Voie In un_iminilide.GetLesVoies
                    ' Ligne voie
                    html.WriteLine("<tr><td></td>" &
                                           "<td>" & HttpUtility.HtmlEncode(une_voie.Numero & "-" & une_voie.NomSansSautsDeLigne) & "</td>" &
                                           "<td>" & HttpUtility.HtmlEncode(une_voie.TypeToString) & "</td>" &
                                           "<td>" & HttpUtility.HtmlEncode(une_voie.EtatToString) & "</td>" &
                                           "<td>" & HttpUtility.HtmlEncode(une_voie.ValeurEnCoursToString) & "</td></tr>")
                Next

            Next
        End SyncLock

        ' The closing tags are written after the loop with Write, so the file ends without a
        ' trailing newline.
        html.Write("  </table>" & vbCrLf &
        "</body>" & vbCrLf &
        "</html>")

        html.Flush()
        html.Close()
    End Sub

    ''' <summary>
    ''' Copies the device list under the lock, then does the slow UI work without it. Tiles form a
    ''' grid of round(sqrt(n)) by ceil(n / that) cells. The first count is assigned to RowCount and
    ''' the second to ColumnCount. For example, 10 devices give sqrt 3.16 → 3 and ceil(10 / 3) = 4,
    ''' so 3 rows of 4 columns with 2 cells left empty.
    ''' </summary>
    Private Sub GenererMosaique(Optional ByVal avec_suppression As Boolean = False)
        Dim iminilidesACreer As List(Of iMinilide)
        SyncLock (mLesiMinilides)
            iminilidesACreer = New List(Of iMinilide)(mLesiMinilides)
        End SyncLock
        '**** Positionnement des UC *****
        Dim nb_colonnes_min As Integer = CInt(Math.Round(Math.Sqrt(CDbl(iminilidesACreer.Count)), 0, MidpointRounding.AwayFromZero))
        Dim nb_lignes As Integer = 1
        If nb_colonnes_min > 0 Then
            nb_lignes = CInt(Math.Ceiling(iminilidesACreer.Count / nb_colonnes_min))
        End If
        Me.TLPMosaique.AutoScroll = True

        ' The table is rebuilt only when its shape changes or deletion is requested; otherwise the
        ' tiles in existing cells are replaced in place.
        If ((Me.TLPMosaique.RowCount <> nb_colonnes_min) OrElse (Me.TLPMosaique.ColumnCount <> nb_lignes)) OrElse avec_suppression Then
            'Création d'un nouvel écran
            Dim anciens_controles(Me.TLPMosaique.Controls.Count - 1) As Control
            Me.TLPMosaique.Controls.CopyTo(anciens_controles, 0)
            Me.TLPMosaique.Controls.Clear()
            For Each ancien_controle As Control In anciens_controles
                ancien_controle.Dispose()
            Next
            Me.TLPMosaique.RowCount = nb_colonnes_min
            Me.TLPMosaique.ColumnCount = nb_lignes
            Me.TLPMosaique.RowStyles.Clear()
            Me.TLPMosaique.ColumnStyles.Clear()

            ' Starting styles split the space evenly; with 4 columns each one gets 25 percent.
            Do While Me.TLPMosaique.ColumnStyles.Count < Me.TLPMosaique.ColumnCount
                Me.TLPMosaique.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, CSng(100.0 / Me.TLPMosaique.ColumnCount)))
            Loop
            Do While Me.TLPMosaique.RowStyles.Count < Me.TLPMosaique.RowCount
                Me.TLPMosaique.RowStyles.Add(New RowStyle(SizeType.Percent, CSng(100.0 / Me.TLPMosaique.RowCount)))
            Loop
        End If

        Dim col As Integer = 0
        Dim lig As Integer = 0

        ' The panel is shrunk to 1x1 during filling and resized from the measured tile sizes at
        ' the end.
        PANMosaique.Size = New Drawing.Size(1, 1)

        '********* Création des iminilides ******

        For Each un_iminilide As iMinilide In iminilidesACreer
            Dim uc_iminilide As New UCiMinilide(un_iminilide)
            uc_iminilide.Dock = DockStyle.Fill
            uc_iminilide.Location = New Point(0, 0)
            Dim type_iminilide = un_iminilide.Type

            AddHandler uc_iminilide.MouseDown, AddressOf Me.LViMinilides_MouseDown

            Me.TLPMosaique.ReplaceControl(uc_iminilide, col, lig)

            ' Lets the window process pending messages between tiles so the UI keeps repainting
            ' while many tiles are created.
            Application.DoEvents()
            ' Cells are filled left to right and wrap to the next row after the last column.
            If col < Me.TLPMosaique.ColumnCount - 1 Then
                col += 1
            Else
                col = 0
                lig += 1
            End If
        Next

        '**** Adaptation de la taille du panel et du tlp  ****
        Dim col_width_min As Integer = 0
        ' Each row's height is the largest MinimumSize.Height among its tiles plus 6 pixels, and
        ' each column's width works the same way. For example, rows needing 120, 120 and 100 give
        ' height_tlp = 358; an empty row adds only 6.
        Dim lig_size_min As Integer = 0
        Dim width_tlp As Integer = 0
        Dim height_tlp As Integer = 0
        lig = 0
        For Each ligstyl As RowStyle In Me.TLPMosaique.RowStyles
            col = 0
            lig_size_min = 0
            For Each col_style As ColumnStyle In Me.TLPMosaique.ColumnStyles
                Dim ctl As Control = Me.TLPMosaique.GetControlFromPosition(col, lig)
                If Not ctl Is Nothing Then
                    Dim size_lig As Integer = ctl.MinimumSize.Height
                    If size_lig > lig_size_min Then
                        lig_size_min = size_lig
                    End If
                End If
                col += 1
            Next
            height_tlp += lig_size_min + 6
            lig += 1
        Next

        col = 0
        For Each col_style As ColumnStyle In Me.TLPMosaique.ColumnStyles
            lig = 0
            col_width_min = 0
            For Each ligstyl As RowStyle In Me.TLPMosaique.RowStyles
                Dim ctl As Control = Me.TLPMosaique.GetControlFromPosition(col, lig)
                If Not ctl Is Nothing Then
                    Dim size_col As Integer = ctl.MinimumSize.Width
                    If size_col > col_width_min Then
                        col_width_min = size_col
                    End If
                End If
                lig += 1
            Next
            width_tlp += col_width_min + 6
            col += 1
        Next

        '**** repositionnement en pourcentages *********
        lig = 0
        For Each ligstyl As RowStyle In Me.TLPMosaique.RowStyles
            col = 0
            lig_size_min = 0
            For Each col_style As ColumnStyle In Me.TLPMosaique.ColumnStyles
                Dim ctl As Control = Me.TLPMosaique.GetControlFromPosition(col, lig)
                If Not ctl Is Nothing Then
                    Dim size_lig As Integer = ctl.MinimumSize.Height
                    If size_lig > lig_size_min Then
                        lig_size_min = size_lig
                    End If
                End If
                col += 1
            Next
            ' The stored values are fractions such as 120 / 358 ≈ 0.335 rather than 0–100. Percent
            ' styles share space in proportion to their values, so only the ratios matter.
            ' height_tlp is at least 6 per row, so the division never has a zero divisor.
            ligstyl.SizeType = SizeType.Percent
            ligstyl.Height = CSng(lig_size_min / height_tlp)
            lig += 1
        Next

        col = 0
        For Each col_style As ColumnStyle In Me.TLPMosaique.ColumnStyles
            lig = 0
            col_width_min = 0
            For Each ligstyl As RowStyle In Me.TLPMosaique.RowStyles
                Dim ctl As Control = Me.TLPMosaique.GetControlFromPosition(col, lig)
                If Not ctl Is Nothing Then
                    Dim size_col As Integer = ctl.MinimumSize.Width
                    If size_col > col_width_min Then
                        col_width_min = size_col
                    End If
                End If
                lig += 1
            Next
            ' Same ratio-based sizing as the rows: a column whose widest tile is W gets W /
            ' width_tlp.
            col_style.SizeType = SizeType.Percent
            col_style.Width = CSng(col_width_min / width_tlp)
            col += 1
        Next

        '*************************

        Me.PANMosaique.Width = width_tlp + 9
        ' The panel gets 9 pixels beyond the summed row heights and column widths.
        Me.PANMosaique.Height = height_tlp + 9
        ' The panel is never smaller than the tab page, so a small grid still fills the page.
        If Me.PANMosaique.Width < Me.TPiMinilidesMosaique.Width Then
            Me.PANMosaique.Width = Me.TPiMinilidesMosaique.Width
        End If
        If Me.PANMosaique.Height < Me.TPiMinilidesMosaique.Height Then
            Me.PANMosaique.Height = Me.TPiMinilidesMosaique.Height
        End If
        ' When the panel is wider than the page and its height is within 30 pixels of the page's,
        ' the height is cut to the page height minus 20, so the panel does not also overflow
        ' vertically.
        If Me.PANMosaique.Width > Me.TPiMinilidesMosaique.Width AndAlso
        Me.PANMosaique.Height < Me.TPiMinilidesMosaique.Height + 30 Then
            Me.PANMosaique.Height = Me.TPiMinilidesMosaique.Height - 20
        End If
        ' The same adjustment applies to width when only the height exceeds the page.
        If Me.PANMosaique.Height > Me.TPiMinilidesMosaique.Height AndAlso
        Me.PANMosaique.Width < Me.TPiMinilidesMosaique.Width + 30 Then
            Me.PANMosaique.Width = Me.TPiMinilidesMosaique.Width - 20
        End If

    End Sub


End Class
