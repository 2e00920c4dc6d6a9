' Shows the measurements of a set of logger channels over a date range as one or more SelviLin
' graphs in a TableLayoutPanel, plus a read-only ReoGrid table of the same values, and exports
' them as an image, a MigraDoc document, a print job, CSV or HTML. On Load, a worker thread runs
' ChargerLesCourbes. It builds the graphs for the chosen overlay mode, sends layout changes to the
' UI thread through Invoke and the private delegates, fills the table, then starts the TempsReel
' refresh thread. TempsReel re-reads measurements at intervals, appends points, refreshes alarm
' and cycle markers and may slide the X window; it is aborted when the form closes. Shared event
' handlers keep the graphs in step by copying scale, step and display options from the graph that
' changed to every other graph in mLesGraph, with flags that block re-entry. mLesLGCourbesNumeros
' links each channel, in mLesVoies order, to its curve and graph, and the loader, the refresh
' thread and the toolbar buttons all use it.
Imports Ralsaro
Imports Ralsaro.Controles.Graph
Imports Ralsaro.Controles
Imports Ralsaro.iMinilog
Imports Ralsaro.SQLite.iMinilog

Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Shapes
Imports MigraDoc.Rendering.Printing

Imports System.Threading
Imports System.Drawing.Printing

''' <summary>
''' Printing, document export and image export all capture the live TLPGraph controls, and CSV/HTML
''' export reads RGCTableau, so every output shows what the form currently holds rather than
''' re-reading the database.
''' </summary>
Public Class FRMGraph
    Inherits FRMEnfantMainMDI
    Implements IFenetreImprimable, IFenetreExportable, IFenetreExportableImage, IExportableExcelHtml

#Region "Variables Membres"

    ''' <summary>
    ''' Every alarm marker created by GenererLesLignesAlarmes, across all graphs.
    ''' GetLGMarqueurAlarme searches it so an alarm that is already drawn is moved rather than
    ''' duplicated, and the alarm checkbox shows or hides every entry.
    ''' </summary>
    Private mLesLGMarqueursAlarmes As List(Of LGMarqueurAlarme) = New List(Of LGMarqueurAlarme)
    ''' <summary>
    ''' Every cycle marker created by GenererLesLignesCycles, searched by GetLGMarqueurCycle so
    ''' later refresh passes update a cycle's marker instead of adding a second one.
    ''' </summary>
    Private mLesLGMarqueursCycles As List(Of LGMarqueurCycle) = New List(Of LGMarqueurCycle)

    ' Les voies à représenter
    Private mLesVoies As List(Of Ralsaro.iMinilog.Voie)

    ' Les dates de l'intervalle d'affichage du graphique
    Private mDateDebut As DateTime = Now.Date.AddDays(-1)
    ''' <summary>
    ''' These defaults are replaced in the constructor, where mDateFin becomes the midnight after
    ''' the chosen end day so that the whole last day falls inside the range.
    ''' </summary>
    Private mDateFin As DateTime = Now.Date

    ' Booléen spécifiant s'il faut afficher les seuils d'alarmes ou non.
    Private mAfficherSeuilsAlarmes As Boolean = True

    ' Booléen spécifiant s'il faut afficher les alarmes ou non.
    Private mAfficherAlarmes As Boolean = True

    ' Le mode de superposition des courbes
    Private mSuperpositionCourbes As FrmChoixCapteur.e_Mode_Superposition_Courbes = FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle

    ' Booléen indiquant si on affiche avec rafraichissement automatique.
    Private mTempsReel As Boolean = False

    ' Booléen indiquant si le mode mouvement automatique est activé.
    Private mMouvementAutomatique As Boolean = False

    ' Entier spécifiant le numero de l'alarme qu'il faut mettre en avant sur le graphique (Zoomer et afficher en plus gros la courbe correspondant à cette alarme).
    Private mNumeroAlarmeSubrillance As Integer = -1

    ' numero du cycle en subrillance
    Private mNumeroCycleSubrillance As Long = -1

    ' Booléen spécifiant si les courbes doivent être affichées en couleur Alarme quand l'alarme est en cours.
    Private mAfficherCouleurAlarme As Boolean = True

    ' Contient les SelviLin
    Private mLesGraph As List(Of Controles.Graph.SelviLin) = New List(Of Controles.Graph.SelviLin)

    ' Les couleurs à afficher
    Private mLesCouleurs() As System.Drawing.Color = {System.Drawing.Color.Blue, System.Drawing.Color.Green, System.Drawing.Color.Purple, System.Drawing.Color.Brown, System.Drawing.Color.DarkCyan, System.Drawing.Color.OliveDrab, System.Drawing.Color.MediumSlateBlue}

    ''' <summary>
    ''' Re-entry guard shared by the scale handler and all display-option sync handlers. While one
    ''' handler pushes a value to the other graphs, any nested event those graphs raise returns at
    ''' once.
    ''' </summary>
    Private mRedimensionnementEnCours As Boolean = False
    ''' <summary>
    ''' Separate guard for step sync, so a step change raised while a scale or display option is
    ''' being copied still propagates.
    ''' </summary>
    Private mChangementPasEnCours As Boolean = False

    ' Thread de chargement des courbes
    Private mThreadChargementDesCourbes As Thread

    ' Thread de rafraichissement en cas de temps réel.
    Private mThreadTempsReel As Thread

    ''' <summary>
    ''' One entry per channel, added in mLesVoies order by ChargerLesCourbes in every overlay mode.
    ''' TempsReel relies on that order to pair the k-th channel with the k-th entry, and the VP and
    ''' Ajouter_63_10 buttons list curves from it.
    ''' </summary>
    Private mLesLGCourbesNumeros As List(Of LGCourbeNumero)

    ' Contient les périodes à marquer sur les graphiques
    Private mLesMarqueursDeTemps As List(Of Ralsaro.Periode) = New List(Of Ralsaro.Periode)

    ''' <summary>
    ''' Per-curve read cursors for the merge in RemplirTableauValeurs: entry i is the index of the
    ''' next point of curve i that has not yet been put in the table.
    ''' </summary>
    Private mLesIndexPoints() As Integer

#End Region

#Region "Constructeur"

    ''' <summary>
    ''' Only stores the settings and sizes the layout; no measurement is read here. The graphs are
    ''' built later by the thread started in FRMGraph_Load, so AjouterMarqueurDeTemps must be called
    ''' before the form loads for its periods to appear.
    ''' </summary>
    Public Sub New(ByVal les_voies As List(Of Ralsaro.iMinilog.Voie), ByVal date_debut As DateTime, ByVal date_fin As DateTime, ByVal afficher_seuils_alarmes As Boolean, ByVal afficher_alarmes As Boolean, ByVal superposition_courbes As FrmChoixCapteur.e_Mode_Superposition_Courbes, ByVal temps_reel As Boolean, ByVal mouvement_automatique As Boolean, Optional ByVal numero_alarme_subrillance As Integer = -1, Optional ByVal afficher_couleur_alarme As Boolean = True)
        MyBase.New(My.Resources.GRAPHIQUE, My.Resources.GRAPHIQUE)

        Me.InitializeComponent()

        ' Places the graph grid to the right of LGCSimple so it fills the rest of the form's
        ' width.
        TLPGraph.Width = Me.Width - LGCSimple.Width
        TLPGraph.Height = Me.Height - 20
        TLPGraph.Location = New Point(LGCSimple.Width, -1)

        mLesVoies = les_voies
        mDateDebut = date_debut
        ' Rebuilding the date from Ticks keeps the same clock value but sets Kind to Unspecified.
        ' mDateFin and the real-time end bounds in the marker generators are given the same Kind.
        mDateDebut = New Date(mDateDebut.Ticks, DateTimeKind.Unspecified)
        ' The end moves to the next midnight. An end of 09/04 15:30 becomes 10/04 00:00, so every
        ' measurement of 09/04 falls before it.
        mDateFin = date_fin.AddDays(1).Date
        mDateFin = System.DateTime.SpecifyKind(mDateFin, DateTimeKind.Unspecified)

        mAfficherSeuilsAlarmes = afficher_seuils_alarmes
        mAfficherAlarmes = afficher_alarmes
        ' If this changes the box, its CheckedChanged handler runs while mLesLGMarqueursAlarmes is
        ' still empty and has nothing to hide. GenererLesLignesAlarmes later reads the box for
        ' every new marker.
        CBAfficherLesAlarmes.Checked = mAfficherAlarmes
        mSuperpositionCourbes = superposition_courbes
        mTempsReel = temps_reel
        mMouvementAutomatique = mouvement_automatique
        mNumeroAlarmeSubrillance = numero_alarme_subrillance
        mAfficherCouleurAlarme = afficher_couleur_alarme

        ' The loading panel covers the form until MasquerChargementEnCours hides it at the end of
        ' ChargerLesCourbes.
        PANChargement.Dock = DockStyle.Fill
        PANChargement.Show()
        PANChargement.BringToFront()

        ' Must run after mLesVoies, mTempsReel and both dates are set, because the title texts are
        ' built from them.
        DefinirAbreviation()
    End Sub

#End Region

#Region "Propriétés"

    ''' <summary>
    ''' Orientation reported for word-processing export. GenererDocumentExport takes its own
    ''' parameter, which defaults to Landscape, and Apercu and Imprimer use that default.
    ''' </summary>
    Public ReadOnly Property OrientationPourTraitementDeTexte() As MigraDocCore.DocumentObjectModel.Orientation Implements IFenetreExportable.OrientationPourTraitementDeTexte
        Get
            Return Orientation.Portrait
        End Get
    End Property

    ''' <summary>
    ''' Cycle number whose markers show their text. It is read only when a cycle marker is created,
    ''' so markers that already exist keep their current text visibility.
    ''' </summary>
    Public Property NumeroCycleSelectionne() As Long
        Get
            Return mNumeroCycleSubrillance
        End Get
        Set(ByVal value As Long)
            mNumeroCycleSubrillance = value
        End Set
    End Property

#End Region

#Region "Méthodes Publiques"

    ''' <summary>
    ''' Serializes the export document to a MigraDoc DDL string and hands it to the preview dialog.
    ''' Because no orientation is passed, the preview page is landscape A4.
    ''' </summary>
    Public Sub Apercu() Implements IFenetreImprimable.Apercu
        ' Création de la boite de dialogue d'aperçu
        Dim frmApercu As Ralsaro.Controles.Apercu.FrmApercu = New Ralsaro.Controles.Apercu.FrmApercu
        Dim ddl As String = _
                    MigraDocCore.DocumentObjectModel.IO.DdlWriter.WriteToString(Me.GenererDocumentExport())
        ' On passe le ddl généré en paramètre
        frmApercu.Ddl = ddl
        ' Affichage du dialogue
        frmApercu.ShowDialog()
    End Sub

    ''' <summary>
    ''' Lays out the same document as the preview, then passes the prepared renderer to a MigraDoc
    ''' print document with the caller's printer settings. The window title becomes the print job
    ''' name.
    ''' </summary>
    Public Sub Imprimer(ByVal parametres_impression As PrinterSettings) Implements IFenetreImprimable.Imprimer
        Dim doc As Document = GenererDocumentExport()
        Dim renderer As MigraDocCore.Rendering.DocumentRenderer = New MigraDocCore.Rendering.DocumentRenderer(doc)
        ' PrepareDocument formats the pages before the renderer is handed to the print document,
        ' which then prints those formatted pages.
        renderer.PrepareDocument()

        If renderer IsNot Nothing Then
            Dim docPagesCount = renderer.FormattedDocument.PageCount
            Dim printDoc = New MigraDoc.Rendering.Printing.MigraDocPrintDocument()
            printDoc.PrinterSettings = parametres_impression
            printDoc.Renderer = renderer
            printDoc.DocumentName = Me.Text
            printDoc.Print()
        End If
    End Sub

    ''' <summary>
    ''' Builds a one-section A4 document with 1 cm margins. It holds a single paragraph containing a
    ''' snapshot of the graphs, saved as a PNG under a new GUID name in the temp folder and
    ''' stretched to the printable width.
    ''' </summary>
    Public Function GenererDocumentExport(Optional ByVal orientation As Orientation = Orientation.Landscape) As Document Implements IFenetreExportable.GenererDocumentExport

        Dim mMigraDocDoc As Document = New Document()
        Dim section As MigraDocCore.DocumentObjectModel.Section = mMigraDocDoc.AddSection()
        Dim para As Paragraph = section.AddParagraph()
        Dim image As Image = New Image()
        Dim width_max_page As Double

        ' Création d'un fichier image temporaire
        Dim nom_fichier_export As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid.ToString & ".png")

        ' Définition de la page d'aperçu
        section.PageSetup.PageFormat = PageFormat.A4
        section.PageSetup.Orientation = orientation
        section.PageSetup.TopMargin = "1cm"
        section.PageSetup.BottomMargin = "1cm"
        section.PageSetup.LeftMargin = "1cm"
        section.PageSetup.RightMargin = "1cm"

        ' The image file has to exist before AddImage refers to it. Its .png extension makes
        ' CreerFichierImage choose the PNG format.
        Me.CreerFichierImage(nom_fichier_export)

        image = para.AddImage(nom_fichier_export)

        ' Réglage de la taille de l'image
        Select Case orientation
            Case Orientation.Portrait
                width_max_page = 21.0
            Case Orientation.Landscape
                width_max_page = 29.7
        End Select
        ' Printable width is 21 − (1 + 1) = 19 cm in portrait and 29.7 − 2 = 27.7 cm in landscape;
        ' only the image width is set.
        width_max_page -= section.PageSetup.LeftMargin.Centimeter + section.PageSetup.RightMargin.Centimeter
        image.Width = Unit.FromCentimeter(width_max_page)

        Return mMigraDocDoc
    End Function

    ''' <summary>
    ''' Renders the graph grid into a 1633 × 1110 bitmap, stamps the logo in the bottom-right corner
    ''' and saves the bitmap in a format chosen from the file extension. The grid is resized to the
    ''' bitmap for the capture and then restored, so the on-screen layout is unchanged afterwards.
    ''' </summary>
    Public Sub CreerFichierImage(ByVal chemin_fichier_image As String) Implements IFenetreExportableImage.CreerFichierImage
        ' La taille que l'on donne au TLPGraph lors de la création de l'image
        Dim largeur_image As Integer = 1633
        Dim hauteur_image As Integer = 1110

        ' Size and Dock are saved for the restore. Switching Dock to None is what lets the
        ' explicit Width and Height below take effect instead of the fill layout.
        Dim size_original = TLPGraph.Size
        Dim dock_original = TLPGraph.Dock

        ' Création d'un bitmap de la forme voulue
        Dim bitmap As Bitmap = New Bitmap(largeur_image, hauteur_image)
        ' On passe momentanément le TLPGraph en taille fixe (remplacer Fill par None et donner les longueurs)
        TLPGraph.Dock = DockStyle.None
        TLPGraph.Width = bitmap.Width
        TLPGraph.Height = bitmap.Height
        TLPGraph.DrawToBitmap(bitmap, New System.Drawing.Rectangle(0, 0, bitmap.Width, bitmap.Height))
        ' Mono's DrawToBitmap draws the panel without its graphs: each graph is painted at its place.
        Using g_graphs As Graphics = Graphics.FromImage(bitmap)
            For Each graphique As Control In TLPGraph.Controls
                g_graphs.ResetTransform()
                ' All children paint through one shared Graphics. Clipping to each child's Bounds
                ' keeps it inside its own cell. Translating by its Left and Top lets it paint as
                ' if at its own origin. ResetTransform first removes the offset left by the
                ' previous child.
                g_graphs.SetClip(graphique.Bounds)
                g_graphs.TranslateTransform(graphique.Left, graphique.Top)
                InvokePaint(graphique, New PaintEventArgs(g_graphs, New System.Drawing.Rectangle(0, 0, graphique.Width, graphique.Height)))
            Next
        End Using

        ' On remet le TLPGraph en Dock = Fill et on remet la taille précédente
        TLPGraph.Dock = dock_original
        TLPGraph.Size = size_original

        Dim g As Graphics = Graphics.FromImage(bitmap)
        Dim padding As Integer = 3
        Dim largeur_logo As Integer = 150
        ' The logo keeps its aspect ratio at 150 px wide. A 300 × 100 logo gives Round(100 / 300 ×
        ' 150) = 50 px high.
        Dim hauteur_logo As Integer = Math.Round((My.Resources.logo.Height / My.Resources.logo.Width * largeur_logo), 0)
        ' Drawn 3 px in from the right and bottom edges, over the captured graphs.
        g.DrawImage(My.Resources.logo, bitmap.Width - (largeur_logo + padding), bitmap.Height - (hauteur_logo + padding), largeur_logo, hauteur_logo)

        ' Bitmap is the fallback for any extension not listed below. The Select compares the text
        ' exactly, so an upper-case extension such as .PNG also ends up as BMP.
        Dim format_image As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Bmp

        ' Le format d'export de l'image dépend de l'extension du fichier
        Select Case System.IO.Path.GetExtension(chemin_fichier_image)
            Case ".png"
                format_image = System.Drawing.Imaging.ImageFormat.Png
            Case ".gif"
                format_image = System.Drawing.Imaging.ImageFormat.Gif
            Case ".jpg", ".jpeg"
                format_image = System.Drawing.Imaging.ImageFormat.Jpeg
            Case ".ico"
                format_image = System.Drawing.Imaging.ImageFormat.Icon
            Case ".tif", ".tiff"
                format_image = System.Drawing.Imaging.ImageFormat.Tiff
            Case ".wmf"
                format_image = System.Drawing.Imaging.ImageFormat.Wmf
        End Select

        bitmap.Save(chemin_fichier_image, format_image)
    End Sub

    ''' <summary>
    ''' Only a .csv extension, in any letter case, produces CSV; every other extension produces the
    ''' HTML table. The frequency and offset pass through unchanged to the row filter of either
    ''' writer.
    ''' </summary>
    Public Sub GenererFichierExcel(ByVal chemin_fichier_excel As String, Optional ByVal frequences_minutes_a_recuperer As Integer = 1, Optional ByVal delta_minute As Integer = 0) Implements IExportableExcelHtml.GenererFichierExcel
        ' Si c'est un fichier CSV
        If System.IO.Path.GetExtension(chemin_fichier_excel).ToUpper = ".CSV" Then
            Me.GenererFichierCSV(chemin_fichier_excel, frequences_minutes_a_recuperer, delta_minute)
        Else
            Me.GenererFichierHtml(chemin_fichier_excel, frequences_minutes_a_recuperer, delta_minute)
        End If
    End Sub

    ''' <summary>
    ''' Writes the whole table sheet, header row included, as semicolon-separated text, overwriting
    ''' any existing file. A row tagged with a DateTime is kept only if its minute of day plus
    ''' delta_minute is a multiple of the frequency. Rows without such a tag are always written.
    ''' Cell values are written as they are, with no quoting.
    ''' </summary>
    Public Sub GenererFichierCSV(ByVal chemin_fichier_csv As String, Optional ByVal frequences_minutes_a_recuperer As Integer = 1, Optional ByVal delta_minute As Integer = 0)
        Dim separateur As String = ";"

        Dim rg As unvell.ReoGrid.ReoGridControl = Me.RGCTableau

        Dim sw As New System.IO.StreamWriter(chemin_fichier_csv, False)
        For r As Integer = 0 To rg.CurrentWorksheet.Rows - 1
            If TypeOf rg.CurrentWorksheet.Cells(r, 0).Tag Is DateTime Then
                ' With frequency 15 and delta 0, 10:30 gives 630 Mod 15 = 0 and is kept, while
                ' 10:31 gives 631 Mod 15 = 1 and is skipped. With delta 5, 10:25 is kept instead.
                ' TotalMinutes includes seconds, so 10:30:30 gives 630.5 and is skipped. A
                ' frequency of 0 gives NaN, which is never equal to 0, so every dated row is
                ' skipped.
                If (CDate(rg.CurrentWorksheet.Cells(r, 0).Tag).TimeOfDay.TotalMinutes + delta_minute) Mod frequences_minutes_a_recuperer <> 0 Then
                    Continue For
                End If
            End If
            For c As Integer = 0 To rg.CurrentWorksheet.Columns - 1
                If c > 0 Then
                    sw.Write(separateur)
                End If
                If rg.CurrentWorksheet.Cells(r, c).Data IsNot Nothing Then
                    sw.Write(rg.CurrentWorksheet.Cells(r, c).Data.ToString)
                End If
            Next
            sw.WriteLine()
        Next
        sw.Flush()
        sw.Close()

    End Sub

    ''' <summary>
    ''' Writes the table as a minimal HTML page, with every text HTML-encoded. Row 0 is always
    ''' written, from the cells' displayed text. Later rows are written only if their first cell
    ''' carries a DateTime tag that passes the same minute filter as the CSV, so untagged rows are
    ''' dropped here even though the CSV keeps them.
    ''' </summary>
    Public Sub GenererFichierHtml(ByVal chemin_fichier_html As String, Optional ByVal frequences_minutes_a_recuperer As Integer = 1, Optional ByVal delta_minute As Integer = 0) Implements IExportableExcelHtml.GenererFichierHtml
        Dim rg As unvell.ReoGrid.ReoGridControl = Me.RGCTableau
        Dim sw As New System.IO.StreamWriter(chemin_fichier_html, False)

        ' StreamWriter writes UTF-8 by default, which matches the charset declared in the page
        ' head.
        sw.WriteLine("<!DOCTYPE html>" & vbCrLf & "<html>" & vbCrLf & "<head>" & vbCrLf & "  <title>" & System.Web.HttpUtility.HtmlEncode(Me.Text) & "</title>" & vbCrLf & "  <meta content=""text/html; charset=UTF-8"">" & vbCrLf & "</head>" & vbCrLf & "<body>" & vbCrLf & "  <table>")

        For r As Integer = 0 To rg.CurrentWorksheet.Rows - 1
            ' On prend toujours la première ligne qui contient le nom de la colonne
            If r = 0 Then
                sw.WriteLine("  <tr>")
                For c As Integer = 0 To rg.CurrentWorksheet.Columns - 1
                    sw.Write("    <td>")
                    sw.Write(System.Web.HttpUtility.HtmlEncode(rg.CurrentWorksheet.Cells(r, c).DisplayText))
                    sw.WriteLine("</td>")
                Next
                sw.WriteLine("  </tr>")
                Continue For
            End If

            ' Sinon on applique le filtre sur le TimeOfDay si c'est un Datetime
            If TypeOf rg.CurrentWorksheet.Cells(r, 0).Tag Is DateTime Then
                ' Same test as in GenererFichierCSV, with the sense reversed. A frequency of 0
                ' makes NaN = 0 false, so no data row is written and only the header row remains.
                If (CDate(rg.CurrentWorksheet.Cells(r, 0).Tag).TimeOfDay.TotalMinutes + delta_minute) Mod frequences_minutes_a_recuperer = 0 Then
                    sw.WriteLine("  <tr>")
                    For c As Integer = 0 To rg.CurrentWorksheet.Columns - 1
                        sw.Write("    <td>")
                        If rg.CurrentWorksheet.Cells(r, c).Data IsNot Nothing Then
                            sw.Write(System.Web.HttpUtility.HtmlEncode(rg.CurrentWorksheet.Cells(r, c).Data.ToString))
                        End If
                        sw.WriteLine("</td>")
                    Next
                    sw.WriteLine("  </tr>")
                End If
            Else
                ' Si ce n'est pas une Datetime, la ligne n'est pas exportée.
                Continue For
            End If
        Next
        sw.Write("  </table>" & vbCrLf & "</body>" & vbCrLf & "</html>")

        sw.Flush()
        sw.Close()
    End Sub

    ''' <summary>
    ''' Periods are copied onto a graph only when CreerNouveauSelviLin builds it, so a period added
    ''' after loading appears on no graph.
    ''' </summary>
    Public Sub AjouterMarqueurDeTemps(ByVal p As Periode)
        mLesMarqueursDeTemps.Add(p)
    End Sub

    ''' <summary>
    ''' Builds the short title mAbreviation and the longer mDetails from the mode, the dates and the
    ''' devices behind the channels. A device is detected when the serial number changes between
    ''' consecutive channels, so channels of one device must be adjacent. Serials 101, 101, 205
    ''' count as two devices, but 101, 205, 101 count as three.
    ''' </summary>
    Private Sub DefinirAbreviation()
        ' Le maximum devra être
        ' G. DU 13/07/2012 AU 09/04/2014 1 iMinilide
        ' G. DU 13/07/2012 AU 09/04/2014 4 iMinilides (1/2/3/4)
        ' G. TR. DU 13/07/2012 AU 09/04/2014 1 iMinilide
        ' G. TR. DU 13/07/2012 AU 09/04/2014 4 iMinilides (1/2/3/4)

        Dim les_iminilides As List(Of Ralsaro.iMinilog.iMinilide) = New List(Of Ralsaro.iMinilog.iMinilide)

        ' On construit une liste des i-MINILIDES
        Dim numero_serie_iminilide As Long = -1
        For Each v As SQLite.iMinilog.Voie In mLesVoies
            If v.NumeroSerieiMinilide <> numero_serie_iminilide Then
                numero_serie_iminilide = v.NumeroSerieiMinilide
                ' The device is loaded by its Id, while the grouping test above uses the serial
                ' number.
                les_iminilides.Add(New Ralsaro.SQLite.iMinilog.iMinilide(v.IdiMinilide))
            End If
        Next

        ' On construit l'abréviation
        mAbreviation = "G."
        mDetails = My.Resources.GRAPHIQUE & " "
        If mTempsReel = True Then
            mAbreviation &= "TR."
            mDetails &= My.Resources.TEMPS_REEL & " "
        End If

        ' The date follows the prefix with no space. A real-time graph starting on 13/07/2012 gets
        ' G.TR.13/07/2012, in the culture's short date format.
        mAbreviation &= mDateDebut.ToShortDateString
        ' mDateFin is the day after the chosen end, so the details show that following day as the
        ' upper bound.
        If mDateFin <> mDateDebut Then
            mDetails &= String.Format(My.Resources.DU_AU, mDateDebut.ToShortDateString, mDateFin.ToShortDateString)
        Else
            mDetails &= String.Format(My.Resources.DU, mDateDebut.ToShortDateString)
        End If

        ' A single device is named; several are only counted, for example " 3 i-MINILides".
        ' mDetails then lists every device with its serial number.
        If les_iminilides.Count = 1 Then
            mAbreviation &= " " & les_iminilides(0).Nom
        Else
            mAbreviation &= " " & les_iminilides.Count.ToString & " i-MINILides"
        End If
        For Each i As Ralsaro.iMinilog.iMinilide In les_iminilides
            mDetails &= " / " & i.Nom & " (" & i.NumeroSerieToString & ")"
        Next


    End Sub

    ''' <summary>
    ''' Creates a graph that fills its cell, copies every period of mLesMarqueursDeTemps onto it,
    ''' subscribes it to the sync handlers and registers it in mLesGraph. Every graph of the form
    ''' must come from here, because the sync handlers and RemplirTableauValeurs see only graphs in
    ''' mLesGraph.
    ''' </summary>
    Private Function CreerNouveauSelviLin() As SelviLin
        Dim lg As Controles.Graph.SelviLin = New Controles.Graph.SelviLin()

        lg = New Controles.Graph.SelviLin()
        lg.Dock = System.Windows.Forms.DockStyle.Fill
        lg.AfficherNumeroSalleLegende = False
        lg.Precision_Pas_Automatique_Lignes = 2
        lg.LissageCourbe = False

        ' On ajoute les marqueurs de temps
        For Each p As Ralsaro.Periode In mLesMarqueursDeTemps
            ' Each period becomes one line at its start and one at its end. A marker is then
            ' attached between the two line ids returned by Ajouter_Ligne.
            Dim ligne As Controles.Graph.LGLigne
            ligne = New Controles.Graph.LGLigne(lg, Nothing)
            ligne.DateHeure = p.DateHeureDebut.DateTime
            Dim id_ligne_ajout1 As Integer = lg.Ajouter_Ligne(ligne)
            ligne = New Controles.Graph.LGLigne(lg, Nothing)
            ligne.DateHeure = p.DateHeureFin.DateTime
            Dim id_ligne_ajout2 As Integer = lg.Ajouter_Ligne(ligne)

            Dim marqueur As Controles.Graph.LGMarqueur = New Controles.Graph.LGMarqueur
            lg.Ajouter_Marqueur(marqueur, id_ligne_ajout1, id_ligne_ajout2)
        Next

        ' The graphs of one window follow each other's scales, steps, display options and zoom mode.
        AddHandler lg.OnEchelleModifiee, AddressOf LesSelviLins_OnEchelleModifiee
        AddHandler lg.OnPasModifie, AddressOf LesSelviLins_OnPasModifie
        AddHandler lg.OnAffichageCommentairesModifie, AddressOf LesSelviLins_OnAffichageCommentairesModifie
        AddHandler lg.OnAffichageDelimitationsJoursModifie, AddressOf LesSelviLins_OnAffichageDelimitationsJoursModifie
        AddHandler lg.OnAffichageGrilleModifie, AddressOf LesSelviLins_OnAffichageGrilleModifie
        AddHandler lg.OnAffichageLegendeModifie, AddressOf LesSelviLins_OnAffichageLegendeModifie
        AddHandler lg.OnAffichageLigneModifie, AddressOf LesSelviLins_OnAffichageLigneModifie
        AddHandler lg.OnAffichagePointsDeMesuresModifie, AddressOf LesSelviLins_OnAffichagePointsDeMesuresModifie
        AddHandler lg.OnModeZoomChange, AddressOf LesSelviLins_OnModeZoomChange
        mLesGraph.Add(lg)
        Return lg
    End Function

    ''' <summary>
    ''' Runs on the UI thread through Invoke from the loading thread. DoEvents lets the panel paint
    ''' before the long load goes on.
    ''' </summary>
    Private Sub AfficherChargementEnCours()
        ' Affichage du PANChargement
        PANChargement.Dock = DockStyle.Fill
        PANChargement.Show()
        PANChargement.BringToFront()
        Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Also resets the split to 250 px, the same value FRMGraph_Load sets, and pumps messages so
    ''' the hidden panel disappears at once.
    ''' </summary>
    Private Sub MasquerChargementEnCours()
        PANChargement.Hide()
        SplitContainer1.SplitterDistance = 250
        Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Gives every column and every row the same percentage, so 3 columns get 33.33 % each. Styles
    ''' are cleared first so none are left over from an earlier layout.
    ''' </summary>
    Private Sub DefinirNbColonnesLignes(ByVal nb_colonnes As Integer, ByVal nb_lignes As Integer)
        TLPGraph.ColumnCount = nb_colonnes
        TLPGraph.RowCount = nb_lignes
        TLPGraph.ColumnStyles.Clear()
        While TLPGraph.ColumnStyles.Count < TLPGraph.ColumnCount
            TLPGraph.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, CSng(100 / TLPGraph.ColumnCount)))
        End While
        TLPGraph.RowStyles.Clear()
        While TLPGraph.RowStyles.Count < TLPGraph.RowCount
            TLPGraph.RowStyles.Add(New RowStyle(SizeType.Percent, CSng(100 / TLPGraph.RowCount)))
        End While
    End Sub

    ''' <summary>
    ''' Called through Invoke, so the control is added to TLPGraph on the thread that created the
    ''' form.
    ''' </summary>
    Private Sub AjouterSelviLin(ByVal lg As Controles.Graph.SelviLin, ByVal id_colonne As Integer, ByVal id_ligne As Integer)
        TLPGraph.Controls.Add(lg, id_colonne, id_ligne)
    End Sub

    ''' <summary>
    ''' Body of the loading thread. Builds the graphs for the chosen overlay mode, gives all graphs
    ''' one shared Y scale, fills the table, starts the refresh thread and hides the loading panel.
    ''' Each stage has its own Try, so a failure in one stage is reported or ignored and the later
    ''' stages still run.
    ''' </summary>
    Private Sub ChargerLesCourbes()
        Try
            Try
                ' Sets the UI culture of this thread so resource strings loaded here match the
                ' application's language.
                Thread.CurrentThread.CurrentUICulture = iMinilog.GetCultureInfo()
            Catch ex As Exception

            End Try

            Try
                Me.Invoke(New SimpleCallBack(AddressOf AfficherChargementEnCours))
            Catch ex As Exception

            End Try

            Try

                ' Variables spécifiant les échelles y maximale et minimale de tous les graphes
                Dim ey_min As Single = Single.MaxValue
                Dim ey_max As Single = Single.MinValue

                ' Rebuilt on every load, with one entry per channel in mLesVoies order whatever
                ' the mode.
                mLesLGCourbesNumeros = New List(Of LGCourbeNumero)

                ' On prépare les graphes
                Select Case mSuperpositionCourbes
                    Case FrmChoixCapteur.e_Mode_Superposition_Courbes.Aucune
                        ' Makes a near-square grid. 5 channels give Round(√5 ≈ 2.24) = 2 columns
                        ' and Ceiling(5 / 2) = 3 rows; 7 give 3 columns and 3 rows. With no
                        ' channel, the column count is 0 and the row count stays 1.
                        Dim nb_colonnes As Integer = Math.Round(Math.Sqrt(mLesVoies.Count), 0, MidpointRounding.AwayFromZero)
                        Dim nb_lignes As Integer = 1
                        If nb_colonnes > 0 Then
                            nb_lignes = Math.Ceiling(mLesVoies.Count / nb_colonnes)
                        End If
                        Try
                            Me.Invoke(New DefinirNbColonnesLignesCallBack(AddressOf DefinirNbColonnesLignes), nb_colonnes, nb_lignes)
                        Catch ex As Exception

                        End Try

                        ' Numéro de la courbe que l'on va ajouter
                        Dim numero_courbe As Integer = 0

                        ' Numéro de ligne
                        Dim numero_ligne As Integer = 0

                        ' Numéro de colonne
                        Dim numero_colonne As Integer = 0

                        ' Pour chaque voie
                        For Each v As SQLite.iMinilog.Voie In mLesVoies

                            Dim im As Ralsaro.SQLite.iMinilog.iMinilide = New Ralsaro.SQLite.iMinilog.iMinilide(v.IdiMinilide)

                            Dim lg As Controles.Graph.SelviLin
                            lg = CreerNouveauSelviLin()

                            ' TEMPERATURE_CONDUIT channels are drawn as steps. They get no
                            ' threshold lines, are left out of the shared Y range in this mode,
                            ' and are not offered by the VP, Ajouter_63_10 and intersection
                            ' buttons.
                            Dim type_courbe As SelviLin.e_Type_Courbe
                            Select Case v.Type
                                Case Ralsaro.iMinilog.Voie.eType.TEMPERATURE_CONDUIT
                                    type_courbe = SelviLin.e_Type_Courbe.en_escalier
                                Case Else
                                    type_courbe = SelviLin.e_Type_Courbe.aucune
                            End Select

                            ' On récupère les mesures enregistrées
                            Dim mesures As List(Of SQLite.iMinilog.Mesure) = v.GetLesMesures(mDateDebut, mDateFin, im.TZ)

                            ' On crée la courbe
                            Dim courbe As Controles.Graph.LGCourbe
                            courbe = New Controles.Graph.LGCourbe

                            Dim lgc As New LGCourbeNumero
                            lgc.SelviLin = lg
                            lgc.Type_Courbe = type_courbe
                            lgc.iMinilide = im
                            lgc.Voie = v
                            ' Records the Numero of the first and last measurement in the range.
                            ' With no measurement, the entry keeps its sentinels, Long.MinValue
                            ' and -1, which TempsReel reads as nothing loaded yet.
                            If mesures.Count > 0 Then
                                ' Get Numero premiere et derniere mesure
                                Dim numero_premiere_mesure As Long = im.GetNumeroPremiereMesure()
                                Dim numero_derniere_mesure As Long = im.GetNumeroDerniereMesure()
                                lgc.PremierNumero = mesures(0).Numero
                                lgc.DernierNumero = mesures(mesures.Count - 1).Numero
                            End If
                            mLesLGCourbesNumeros.Add(lgc)

                            ' POur chaque mesure
                            For Each m As SQLite.iMinilog.Mesure In mesures
                                ' The fourth argument is True only when the measurement's alarm
                                ' state is ALARME.
                                courbe.AjouterLGPoint(New LGPoint(m.DateHeureMesure, m.Valeur, True, m.EtatAlarme = Ralsaro.iMinilog.iMinilide.eEtat.ALARME))
                            Next

                            ' On récupère une couleur
                            Dim couleur As System.Drawing.Color
                            ' Colours cycle through the seven entries of mLesCouleurs. Curve 7
                            ' takes 7 Mod 7 = 0 and is Blue again. Here each curve has its own
                            ' graph, so the colour changes from one graph to the next.
                            couleur = mLesCouleurs(numero_courbe Mod mLesCouleurs.Length)

                            ' Ajouter_Courbe returns the s_Courbe stored in the entry. TempsReel
                            ' later appends points to its Courbe, and the table reads the same
                            ' points.
                            lgc.sCourbe = lg.Ajouter_Courbe(courbe, v.Numero.ToString & " - " & v.NomSansSautsDeLigne(), couleur, v.Numero, v.IdiMinilide, im.NomNumeroDeSerieFuseauHoraire(), type_courbe, mDateDebut, mDateFin, v.EtatFerme, v.EtatOuvert, v.SigleUnite)

                            ' Unite
                            lgc.sCourbe.UniteSigle = v.SigleUnite

                            ' Si c'est une voie normale (avec seuils d'alarmes), on va afficher les 2 lignes des seuils d'alarmes
                            If type_courbe <> SelviLin.e_Type_Courbe.en_escalier AndAlso v.ControleAlarme = True Then
                                Dim ligne As LGLigne = Nothing
                                ' Ajout de la ligne "seuil haut"
                                ligne = New LGLigne(lg, Nothing)
                                ligne.Orientation = LGLigne.e_Orientation.horizontale
                                ligne.Valeur = v.AlarmeSeuilHaut
                                ligne.Type_Ligne = LGLigne.e_Type_Ligne.pointillet
                                ligne.Type_Texte = LGLigne.e_Type_Texte.horizontal
                                ligne.Texte = My.Resources.SEUIL_ALARME_HAUT & " : " + v.ToString
                                ligne.Bloquee = True
                                ligne.EchelleY = lg.GetEchelleYParUnite(v.SigleUnite)
                                lg.Ajouter_Ligne(ligne)

                                ' Ajout de la ligne "seuil bas"
                                ligne = New LGLigne(lg, Nothing)
                                ligne.Orientation = LGLigne.e_Orientation.horizontale
                                ligne.Valeur = v.AlarmeSeuilBas
                                ligne.Type_Ligne = LGLigne.e_Type_Ligne.pointillet
                                ligne.Type_Texte = LGLigne.e_Type_Texte.horizontal
                                ligne.Texte = My.Resources.SEUIL_ALARME_BAS & " : " + v.ToString
                                ligne.Bloquee = True
                                ligne.EchelleY = lg.GetEchelleYParUnite(v.SigleUnite)
                                lg.Ajouter_Ligne(ligne)
                            End If

                            ' Alarm and cycle markers for this channel go on its own graph. An
                            ' alarm or cycle that already has a marker is only updated and is not
                            ' added again.
                            GenererLesLignesAlarmes(lg, im, v)

                            GenererLesLignesCycles(lg, im, v)

                            ' On doit normaliser X min et Max avec un delta de 10 jours avant
                            lg.NormaliserXYMinXYMax(10, 10)

                            ' On normalise l'échelle X
                            lg.Definir_Echelle_X(mDateDebut, mDateFin, False)

                            lg.NormaliserEchelle()

                            ' Si ce n'est pas une voie en escaliers
                            If type_courbe <> SelviLin.e_Type_Courbe.en_escalier Then
                                ' On calcule les échelles y min et max
                                If ey_min > lg.Y_Min Then
                                    ey_min = lg.Y_Min
                                End If

                                If ey_max < lg.Y_Max Then
                                    ey_max = lg.Y_Max
                                End If
                            End If

                            ' On incrémente le numéro de courbe
                            numero_courbe += 1

                            Try
                                ' The graph goes into the cell given by numero_colonne and
                                ' numero_ligne, and LGCSimple receives the same graph right after.
                                Me.Invoke(New AjouterSelviLinCallBack(AddressOf AjouterSelviLin), lg, numero_colonne, numero_ligne)
                            Catch ex As Exception

                            End Try

                            Me.LGCSimple.AjouterGraphique(lg)

                            ' On incrémente les numéros de ligne et de colonne
                            If numero_colonne < TLPGraph.ColumnCount - 1 Then
                                numero_colonne += 1
                            Else
                                numero_colonne = 0
                                numero_ligne += 1
                            End If
                        Next

                    Case FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle
                        ' Counts runs of consecutive channels with the same device Id. Each run
                        ' becomes one graph holding all its curves, so channels of one device must
                        ' be adjacent to share a graph.
                        Dim nb_salles As Integer = 0
                        Dim dernier_numero_iminilide As Integer = -1
                        For Each v As SQLite.iMinilog.Voie In mLesVoies
                            If v.IdiMinilide <> dernier_numero_iminilide Then
                                nb_salles += 1
                                dernier_numero_iminilide = v.IdiMinilide
                            End If
                        Next

                        ' A partir du nombre de salles (et donc voies) que l'on a, on adapte le nombre de lignes et de colonnes
                        Dim nb_colonnes As Integer = Math.Round(Math.Sqrt(nb_salles), 0, MidpointRounding.AwayFromZero)
                        Dim nb_lignes As Integer = 1
                        If nb_colonnes > 0 Then
                            nb_lignes = Math.Ceiling(nb_salles / nb_colonnes)
                        End If
                        Try
                            Me.Invoke(New DefinirNbColonnesLignesCallBack(AddressOf DefinirNbColonnesLignes), nb_colonnes, nb_lignes)
                        Catch ex As Exception

                        End Try

                        ' Numéro de la courgbe que l'on va ajouter
                        Dim numero_courbe As Integer = 0

                        ' Numéro de ligne
                        Dim numero_ligne As Integer = 0

                        ' Numéro de colonne
                        Dim numero_colonne As Integer = 0

                        Dim lg_en_cours As SelviLin = Nothing

                        dernier_numero_iminilide = -1

                        ' Pour chaque voie
                        For Each v As SQLite.iMinilog.Voie In mLesVoies

                            Dim im As Ralsaro.SQLite.iMinilog.iMinilide = New Ralsaro.SQLite.iMinilog.iMinilide(v.IdiMinilide)

                            ' A new graph starts on the first channel and whenever the device Id
                            ' changes. The finished previous graph is placed in the grid before
                            ' the new one is created, and the last graph is placed after the loop.
                            If lg_en_cours Is Nothing OrElse dernier_numero_iminilide <> v.IdiMinilide Then

                                If lg_en_cours IsNot Nothing Then
                                    ' On l'ajoute au tableau
                                    Try
                                        Me.Invoke(New AjouterSelviLinCallBack(AddressOf AjouterSelviLin), lg_en_cours, numero_colonne, numero_ligne)
                                    Catch ex As Exception

                                    End Try

                                    Me.LGCSimple.AjouterGraphique(lg_en_cours)

                                    ' On incrémente les numéros de ligne et de colonne
                                    If numero_colonne < TLPGraph.ColumnCount - 1 Then
                                        numero_colonne += 1
                                    Else
                                        numero_colonne = 0
                                        numero_ligne += 1
                                    End If
                                End If

                                lg_en_cours = CreerNouveauSelviLin()
                                dernier_numero_iminilide = v.IdiMinilide

                            End If

                            Dim type_courbe As SelviLin.e_Type_Courbe
                            Select Case v.Type
                                Case Ralsaro.iMinilog.Voie.eType.TEMPERATURE_CONDUIT
                                    type_courbe = SelviLin.e_Type_Courbe.en_escalier
                                Case Else
                                    type_courbe = SelviLin.e_Type_Courbe.aucune
                            End Select
                            ' On récupère les mesures enregistrées
                            Dim mesures As List(Of SQLite.iMinilog.Mesure) = v.GetLesMesures(mDateDebut, mDateFin, im.TZ)

                            ' On crée la courbe
                            Dim courbe As LGCourbe
                            courbe = New Controles.Graph.LGCourbe

                            Dim lgc As New LGCourbeNumero
                            lgc.SelviLin = lg_en_cours
                            lgc.Type_Courbe = type_courbe
                            lgc.iMinilide = im
                            lgc.Voie = v
                            If mesures.Count > 0 Then
                                ' Get Numero premiere et derniere mesure
                                Dim numero_premiere_mesure As Long = im.GetNumeroPremiereMesure()
                                Dim numero_derniere_mesure As Long = im.GetNumeroDerniereMesure()
                                lgc.PremierNumero = mesures(0).Numero
                                lgc.DernierNumero = mesures(mesures.Count - 1).Numero
                            End If
                            mLesLGCourbesNumeros.Add(lgc)

                            ' POur chaque mesure
                            For Each m As SQLite.iMinilog.Mesure In mesures
                                courbe.AjouterLGPoint(New LGPoint(m.DateHeureMesure, m.Valeur, True, m.EtatAlarme = Ralsaro.iMinilog.iMinilide.eEtat.ALARME))
                            Next

                            ' On récupère une couleur
                            Dim couleur As System.Drawing.Color
                            ' The colour index runs over all channels rather than per graph, so a
                            ' graph's curves continue the colour sequence from where the previous
                            ' graph stopped.
                            couleur = mLesCouleurs(numero_courbe Mod mLesCouleurs.Length)

                            lgc.sCourbe = lg_en_cours.Ajouter_Courbe(courbe, v.Numero.ToString & " - " & v.NomSansSautsDeLigne(), couleur, v.Numero, v.IdiMinilide, im.NomNumeroDeSerieFuseauHoraire(), type_courbe, mDateDebut, mDateFin, v.EtatFerme, v.EtatOuvert, v.SigleUnite)
                            ' Unite
                            lgc.sCourbe.UniteSigle = v.SigleUnite

                            ' Si c'est une voie normale (avec seuils d'alarmes), on va afficher les 2 lignes des seuils d'alarmes
                            If type_courbe <> SelviLin.e_Type_Courbe.en_escalier AndAlso v.ControleAlarme = True Then
                                Dim ligne As LGLigne = Nothing
                                ' Ajout de la ligne "seuil haut"
                                ligne = New LGLigne(lg_en_cours, Nothing)
                                ligne.Orientation = LGLigne.e_Orientation.horizontale
                                ligne.Valeur = v.AlarmeSeuilHaut
                                ligne.Type_Ligne = LGLigne.e_Type_Ligne.pointillet
                                ligne.Type_Texte = LGLigne.e_Type_Texte.horizontal
                                ligne.Texte = My.Resources.SEUIL_ALARME_HAUT & " : " + v.ToString
                                ligne.Bloquee = True

                                ligne.EchelleY = lg_en_cours.GetEchelleYParUnite(v.SigleUnite)

                                lg_en_cours.Ajouter_Ligne(ligne)

                                ' Ajout de la ligne "seuil bas"
                                ligne = New LGLigne(lg_en_cours, Nothing)
                                ligne.Orientation = LGLigne.e_Orientation.horizontale
                                ligne.Valeur = v.AlarmeSeuilBas
                                ligne.Type_Ligne = LGLigne.e_Type_Ligne.pointillet
                                ligne.Type_Texte = LGLigne.e_Type_Texte.horizontal
                                ligne.Texte = My.Resources.SEUIL_ALARME_BAS & " : " + v.ToString
                                ligne.Bloquee = True
                                ligne.EchelleY = lg_en_cours.GetEchelleYParUnite(v.SigleUnite)
                                lg_en_cours.Ajouter_Ligne(ligne)
                            End If
                            ' On doit normaliser X min et Max avec un delta de 10 jours avant
                            lg_en_cours.NormaliserXYMinXYMax(10, 10)

                            ' On normalise l'échelle X
                            lg_en_cours.Definir_Echelle_X(mDateDebut, mDateFin, False)

                            lg_en_cours.NormaliserEchelle()

                            ' Si ce n'est pas une voie en escaliers
                            If type_courbe <> SelviLin.e_Type_Courbe.en_escalier Then
                                ' On calcule les échelles y min et max
                                If ey_min > lg_en_cours.Y_Min Then
                                    ey_min = lg_en_cours.Y_Min
                                End If

                                If ey_max < lg_en_cours.Y_Max Then
                                    ey_max = lg_en_cours.Y_Max
                                End If
                            End If

                            ' On incrémente le numéro de courbe
                            numero_courbe += 1

                            GenererLesLignesAlarmes(lg_en_cours, im, v)

                            GenererLesLignesCycles(lg_en_cours, im, v)

                        Next

                        ' Places the last graph, which the loop creates but does not place because
                        ' no later device change follows it.
                        If lg_en_cours IsNot Nothing Then
                            ' On l'ajoute au tableau
                            Try
                                Me.Invoke(New AjouterSelviLinCallBack(AddressOf AjouterSelviLin), lg_en_cours, numero_colonne, numero_ligne)
                            Catch ex As Exception

                            End Try

                            Me.LGCSimple.AjouterGraphique(lg_en_cours)

                            ' On incrémente les numéros de ligne et de colonne
                            If numero_colonne < TLPGraph.ColumnCount - 1 Then
                                numero_colonne += 1
                            Else
                                numero_colonne = 0
                                numero_ligne += 1
                            End If
                        End If

                    ' All channels go on a single graph in cell (0,0), and the TLPGraph column and
                    ' row counts are not changed in this mode.
                    Case FrmChoixCapteur.e_Mode_Superposition_Courbes.Toute

                        Dim lg As Controles.Graph.SelviLin
                        lg = CreerNouveauSelviLin()

                        ' Numéro de la courbe que l'on va ajouter
                        Dim numero_courbe As Integer = 0

                        ' Pour chaque voie
                        For Each v As SQLite.iMinilog.Voie In mLesVoies

                            Dim im As Ralsaro.SQLite.iMinilog.iMinilide = New Ralsaro.SQLite.iMinilog.iMinilide(v.IdiMinilide)

                            Dim type_courbe As SelviLin.e_Type_Courbe
                            Select Case v.Type
                                Case Ralsaro.iMinilog.Voie.eType.TEMPERATURE_CONDUIT
                                    type_courbe = SelviLin.e_Type_Courbe.en_escalier
                                Case Else
                                    type_courbe = SelviLin.e_Type_Courbe.aucune
                            End Select

                            ' On récupère les mesures enregistrées
                            Dim mesures As List(Of SQLite.iMinilog.Mesure) = v.GetLesMesures(mDateDebut, mDateFin, im.TZ)

                            ' On crée la courbe
                            Dim courbe As Controles.Graph.LGCourbe
                            courbe = New Controles.Graph.LGCourbe

                            Dim lgc As New LGCourbeNumero
                            lgc.SelviLin = lg
                            lgc.Type_Courbe = type_courbe
                            lgc.iMinilide = im
                            lgc.Voie = v

                            If mesures.Count > 0 Then
                                ' Get Numero premiere et derniere mesure
                                Dim numero_premiere_mesure As Long = im.GetNumeroPremiereMesure()
                                Dim numero_derniere_mesure As Long = im.GetNumeroDerniereMesure()

                                ' In this mode the recorded range is clamped to the device's first
                                ' and last measurement numbers. A first Numero of 120 with a
                                ' device first of 150 records 150.
                                lgc.PremierNumero = CLng(IIf(mesures(0).Numero < numero_premiere_mesure, numero_premiere_mesure, mesures(0).Numero))
                                lgc.DernierNumero = CLng(IIf(mesures(mesures.Count - 1).Numero > numero_derniere_mesure, numero_derniere_mesure, mesures(mesures.Count - 1).Numero))
                            End If
                            mLesLGCourbesNumeros.Add(lgc)

                            ' POur chaque mesure
                            For Each m As SQLite.iMinilog.Mesure In mesures
                                courbe.AjouterLGPoint(New LGPoint(m.DateHeureMesure, m.Valeur, True, m.EtatAlarme = Ralsaro.iMinilog.iMinilide.eEtat.ALARME))
                            Next

                            ' On récupère une couleur
                            Dim couleur As System.Drawing.Color
                            couleur = mLesCouleurs(numero_courbe Mod mLesCouleurs.Length)

                            lgc.sCourbe = lg.Ajouter_Courbe(courbe, v.Numero.ToString & " - " & v.NomSansSautsDeLigne(), couleur, v.Numero, v.IdiMinilide, im.NomNumeroDeSerieFuseauHoraire(), type_courbe, mDateDebut, mDateFin, v.EtatFerme, v.EtatOuvert, v.SigleUnite)

                            ' Unite
                            lgc.sCourbe.UniteSigle = v.SigleUnite

                            ' Si c'est une voie normale (avec seuils d'alarmes), on va afficher les 2 lignes des seuils d'alarmes
                            If type_courbe <> SelviLin.e_Type_Courbe.en_escalier AndAlso v.ControleAlarme = True Then
                                Dim ligne As LGLigne = Nothing
                                ' Ajout de la ligne "seuil haut"
                                ligne = New LGLigne(lg, Nothing)
                                ligne.Orientation = LGLigne.e_Orientation.horizontale
                                ligne.Valeur = v.AlarmeSeuilHaut
                                ligne.Type_Ligne = LGLigne.e_Type_Ligne.pointillet
                                ligne.Type_Texte = LGLigne.e_Type_Texte.horizontal
                                ligne.Texte = My.Resources.SEUIL_ALARME_HAUT & " : " + v.ToString
                                ligne.Bloquee = True
                                ligne.EchelleY = lg.GetEchelleYParUnite(v.SigleUnite)
                                lg.Ajouter_Ligne(ligne)

                                ' Ajout de la ligne "seuil bas"
                                ligne = New LGLigne(lg, Nothing)
                                ligne.Orientation = LGLigne.e_Orientation.horizontale
                                ligne.Valeur = v.AlarmeSeuilBas
                                ligne.Type_Ligne = LGLigne.e_Type_Ligne.pointillet
                                ligne.Type_Texte = LGLigne.e_Type_Texte.horizontal
                                ligne.Texte = My.Resources.SEUIL_ALARME_BAS & " : " + v.ToString
                                ligne.Bloquee = True
                                ligne.EchelleY = lg.GetEchelleYParUnite(v.SigleUnite)
                                lg.Ajouter_Ligne(ligne)
                            End If

                            GenererLesLignesAlarmes(lg, im, v)

                            GenererLesLignesCycles(lg, im, v)

                            ' On incrémente le numéro de courbe
                            numero_courbe += 1

                        Next

                        ' On doit normaliser X min et Max avec un delta de 10 jours avant et après les X min et Max déjà calculé.
                        lg.NormaliserXYMinXYMax(10, 10)

                        ' On normalise l'échelle X
                        lg.Definir_Echelle_X(mDateDebut, mDateFin, False)

                        lg.NormaliserEchelle()

                        ' On calcule les échelles y min et max
                        If ey_min > lg.Y_Min Then
                            ey_min = lg.Y_Min
                        End If

                        If ey_max < lg.Y_Max Then
                            ey_max = lg.Y_Max
                        End If

                        Try
                            Me.Invoke(New AjouterSelviLinCallBack(AddressOf AjouterSelviLin), lg, 0, 0)
                        Catch ex As Exception

                        End Try

                        Me.LGCSimple.AjouterGraphique(lg)


                End Select

                ' Une fois que tout est chargé, on définit les échelles y min et max pour tous les graphes
                For Each cont As Windows.Forms.Control In TLPGraph.Controls
                    If TypeOf cont Is SelviLin Then
                        ' Every graph, whatever the mode, gets the same Y range found above, so
                        ' values on different graphs line up.
                        DirectCast(cont, SelviLin).Definir_Echelle_Y(ey_min, ey_max, Nothing, True)
                    End If
                Next

            Catch ex As Exception
                ' The error is reported and swallowed, so the table, refresh thread and panel
                ' stages below still run.
                iMinilog.AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_GRAPHIQUE, ex, True)
            End Try

            Try
                RemplirTableauValeurs()
            Catch ex As Exception
                iMinilog.AfficherMessageErreur(My.Resources.ERREUR_REMPLISSAGE_TABLEAU, ex, True)
            End Try

            Try
                ' The refresh thread starts in every mode. mTempsReel only decides, inside
                ' TempsReel, whether new measurements are appended.
                ChargerThreadTempsReel()
            Catch ex As Exception
                iMinilog.AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_GRAPHIQUE, ex, True)
            End Try

            Try
                Me.Invoke(New SimpleCallBack(AddressOf MasquerChargementEnCours))
            Catch ex As Exception

            End Try

            Try
                ' Setting the box raises its CheckedChanged handler, which pushes
                ' DessinCourbeAlarme = mAfficherCouleurAlarme to every graph.
                Me.CBMasquerCouleurAlarme.Checked = mAfficherCouleurAlarme = False
            Catch
            End Try
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the read-only table from the points of every curve of every graph in mLesGraph.
    ''' Column 0 holds the timestamp, column i + 1 the value of curve i, and rows merge the curves
    ''' by time. When called off the UI thread, it re-invokes itself there and returns.
    ''' </summary>
    Private Sub RemplirTableauValeurs()
        If Me.RGCTableau.InvokeRequired Then
            Dim fct As New RemplirTableauValeursCallBack(AddressOf RemplirTableauValeurs)
            Try
                Me.Invoke(fct)
            Catch ex As Exception
                MessageBox.Show(My.Resources.ERREUR_REMPLISSAGE_TABLEAU & vbCrLf & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
            Return
        End If

        Try
            Dim rg As unvell.ReoGrid.ReoGridControl = Me.RGCTableau
            rg.SetSettings(unvell.ReoGrid.WorkbookSettings.View_ShowSheetTabControl, False)
            rg.SetSettings(unvell.ReoGrid.WorkbookSettings.View_ShowScrolls, True)
            rg.SetSettings(unvell.ReoGrid.WorkbookSettings.View_ShowHorScroll, True)
            rg.SetSettings(unvell.ReoGrid.WorkbookSettings.View_ShowVerScroll, True)

            rg.Dock = DockStyle.None
            rg.Size = Me.PANTableau.Size
            Dim ws As unvell.ReoGrid.Worksheet = rg.CurrentWorksheet
            ws.SetSettings(unvell.ReoGrid.WorksheetSettings.Edit_Readonly, True)
            ws.SetSettings(unvell.ReoGrid.WorksheetSettings.View_ShowHeaders, True)

            ' The sheet is reset to a single cell holding the no-device message. That cell becomes
            ' the date header only if at least one data row is written.
            ws.SetCols(1)
            ws.SetRows(1)
            ws.ColumnHeaders.Item(0).Text = ""
            ws.RowHeaders.Item(0).Text = ""
            ws("A1") = My.Resources.AUCUN_IMINILIDE_CHARGE
            ws.Cells(0, 0).IsReadOnly = True


            Dim les_courbes As New List(Of SelviLin.s_Courbe)
            For Each lg In mLesGraph
                For Each c In lg.Les_Courbes
                    les_courbes.Add(c)
                Next
            Next

            ' On pose le nom des colonnes
            Dim num_courbe As Integer = 0
            For Each c As Controles.Graph.SelviLin.s_Courbe In les_courbes
                ws.SetCols(num_courbe + 2)
                ' The header is the curve title, followed by the unit in brackets when the curve
                ' has one, such as "Title (unit)". Each value column is 200 px wide.
                ws(0, num_courbe + 1) = c.Titre & CStr(IIf(les_courbes(num_courbe).UniteSigle.Length > 0, " (" & les_courbes(num_courbe).UniteSigle & ")", ""))
                ws.Cells(0, num_courbe + 1).Style.Bold = True
                ws.Cells(0, num_courbe + 1).Style.HAlign = unvell.ReoGrid.ReoGridHorAlign.Center
                ws.ColumnHeaders.Item(num_courbe + 1).WidthInPixel = 200
                num_courbe += 1
            Next

            ' From here on, num_courbe counts the data rows written; data row k sits at sheet row
            ' k + 1 below the header.
            num_courbe = 0

            ' Cursors are reset only when they are missing or the curve count has changed. When
            ' the count matches an earlier call, they keep their positions and only points beyond
            ' them are read.
            If mLesIndexPoints Is Nothing OrElse mLesIndexPoints.Count <> les_courbes.Count Then
                ReDim Preserve mLesIndexPoints(les_courbes.Count - 1)
                For i As Integer = 0 To mLesIndexPoints.Count - 1
                    mLesIndexPoints(i) = 0
                Next
            End If

            Dim date_courante As DateTime = DateTime.MinValue
            Dim date_prec As DateTime = DateTime.MinValue

            Dim a_traiter As Boolean = False

            ' Each pass writes one row for the earliest timestamp among the curves' next points.
            ' Every curve whose next point has exactly that timestamp fills its own column. The
            ' loop ends when every cursor has passed the end of its curve.
            Do
                a_traiter = False
                date_courante = DateTime.MaxValue
                For i As Integer = 0 To les_courbes.Count - 1
                    If mLesIndexPoints(i) < les_courbes(i).Courbe.Les_Points.Count AndAlso les_courbes(i).Courbe.Les_Points(mLesIndexPoints(i)).DateHeure < date_courante Then
                        date_courante = les_courbes(i).Courbe.Les_Points(mLesIndexPoints(i)).DateHeure
                        a_traiter = True
                    End If
                Next

                ' Example: curve A has points at 10:00 and 10:01, curve B at 10:00 and 10:02. Pass
                ' 1 writes 10:00 with both values, pass 2 writes 10:01 with A only, pass 3 writes
                ' 10:02 with B only, and pass 4 finds no point left and ends the loop.
                If a_traiter Then
                    ' On va ajouter la ligne suivante
                    ws.SetRows(num_courbe + 2)
                    ws.RowHeaders.Item(num_courbe + 1).Text = (num_courbe + 1).ToString
                    ws.Cells(num_courbe + 1, 0).DataFormat = unvell.ReoGrid.DataFormat.CellDataFormatFlag.Text
                    ws(num_courbe + 1, 0) = date_courante.ToString(My.Resources.FORMAT_DATE & " " & My.Resources.FORMAT_HEURE)
                    ws.Cells(num_courbe + 1, 0).Tag = date_courante
                    ws.Cells(num_courbe, 0).IsReadOnly = True

                    For i As Integer = 0 To les_courbes.Count - 1
                        Dim nb_points_par_ligne As Integer = 0
                        ' Consumes every point of curve i at date_courante. A NaN point moves the
                        ' cursor but leaves the cell empty. A real value that follows an earlier
                        ' point at the same time opens an extra row with the same timestamp
                        ' instead of overwriting the cell.
                        For j As Integer = mLesIndexPoints(i) To les_courbes(i).Courbe.Les_Points.Count - 1
                            If les_courbes(i).Courbe.Les_Points(mLesIndexPoints(i)).DateHeure = date_courante Then
                                Dim val_courante As Double = les_courbes(i).Courbe.Les_Points(mLesIndexPoints(i)).Valeur
                                If Not (Double.IsNaN(val_courante)) Then
                                    If nb_points_par_ligne >= 1 Then
                                        num_courbe += 1
                                        ws.SetRows(num_courbe + 2)
                                        ws.RowHeaders.Item(num_courbe + 1).Text = (num_courbe + 1).ToString
                                        ws.Cells(num_courbe + 1, 0).DataFormat = unvell.ReoGrid.DataFormat.CellDataFormatFlag.Text
                                        ws(num_courbe + 1, 0) = date_courante.ToString(My.Resources.FORMAT_DATE & " " & My.Resources.FORMAT_HEURE)
                                        ws.Cells(num_courbe + 1, 0).Tag = date_courante
                                        ws.Cells(num_courbe, 0).IsReadOnly = True
                                    End If

                                    ' Values are stored as text rounded to one decimal, so 21.46
                                    ' becomes 21.5.
                                    ws(num_courbe + 1, i + 1) = Math.Round(val_courante, 1).ToString
                                    ws.Cells(num_courbe + 1, i + 1).IsReadOnly = True
                                End If
                                mLesIndexPoints(i) = j + 1
                                nb_points_par_ligne += 1
                            Else
                                Exit For
                            End If
                        Next

                    Next
                    ' The row counter advances once per timestamp, plus once for each extra row
                    ' opened above.
                    num_courbe += 1
                End If

            Loop While a_traiter

            ' On écrit les têtes de ligne et colonne
            If num_courbe > 0 Then
                ws.RowHeaders.Item(0).Text = ""
                ws(0, 0) = My.Resources.DATE_HEURE
                ws.Cells(0, 0).Style.Bold = True
                ws.Cells(0, 0).Style.HAlign = unvell.ReoGrid.ReoGridHorAlign.Center
            End If


            ws.ColumnHeaders.Item(0).IsAutoWidth = True
            ws.ColumnHeaders.Item(0).WidthInPixel = 180

            ' The grid control is placed into PANTableau only after it has been filled.
            PANTableau.Controls.Clear()
            PANTableau.Controls.Add(rg)

        Catch ex As Exception
            ' Errors only go to the console, and the table keeps whatever was filled before the
            ' failure.
            Console.WriteLine(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds or updates the alarm markers of one channel on the given graph. It runs once per
    ''' channel while loading and again on every refresh pass. Repeat calls must not duplicate
    ''' markers, so alarms are matched by device, channel and Numero, and a known alarm only has its
    ''' dates updated.
    ''' </summary>
    Private Sub GenererLesLignesAlarmes(ByVal lg As Ralsaro.Controles.Graph.SelviLin, ByVal im As Ralsaro.iMinilog.iMinilide, ByVal v As Ralsaro.SQLite.iMinilog.Voie)
        Dim date_fin As DateTime = mDateFin
        ' In real time the upper bound is the next midnight from now, so alarms after the initial
        ' range still appear; otherwise it is mDateFin. The Unspecified Kind matches the one given
        ' to mDateFin.
        If mTempsReel Then
            date_fin = New DateTime(Now.Date.AddDays(1).Ticks, DateTimeKind.Unspecified)
        End If
        Dim alarmes As List(Of Ralsaro.iMinilog.Alarme) = v.GetLesAlarmes(mDateDebut, date_fin, im.TZ)
        Dim une_alarme_a_changee As Boolean = False
        For Each a As Ralsaro.SQLite.iMinilog.Alarme In alarmes
            ' Markers are looked up by device, channel and alarm Numero across every graph. An
            ' alarm gets one marker, on the graph where it was first seen; later passes only
            ' update its Alarme and move its lines.
            Dim lgm As LGMarqueurAlarme = GetLGMarqueurAlarme(a)
            If lgm Is Nothing Then

                Dim ligne_1 As LGLigne = New LGLigne(lg, Nothing)
                ligne_1.Orientation = LGLigne.e_Orientation.verticale
                ligne_1.DateHeure = a.DateHeureDebut
                ligne_1.Couleur_Texte = System.Drawing.Color.Black
                ligne_1.Couleur_Fond = System.Drawing.Color.MistyRose
                ligne_1.Bloquee = True
                ' The value of mNumeroAlarmeSubrillance is read only here, when the marker is
                ' created. Text on the lines and the marker shows only for the alarm with that
                ' number.
                ligne_1.Afficher_Texte = mNumeroAlarmeSubrillance = a.Numero
                ligne_1.Texte = My.Resources.DEBUT_ALARME
                ligne_1.Type_Ligne = LGLigne.e_Type_Ligne.tireté
                ligne_1.Couleur = System.Drawing.Color.Silver
                Dim id_ligne_ajout1 As Integer = lg.Ajouter_Ligne(ligne_1)

                Dim ligne_2 As LGLigne = New LGLigne(lg, Nothing)
                ligne_2.Orientation = LGLigne.e_Orientation.verticale
                ligne_2.DateHeure = a.DateHeureFin
                ligne_2.Couleur_Texte = System.Drawing.Color.Black
                ligne_2.Couleur_Fond = System.Drawing.Color.MistyRose
                ligne_2.Bloquee = True
                ligne_2.Afficher_Texte = mNumeroAlarmeSubrillance = a.Numero
                ligne_2.Texte = My.Resources.FIN_ALARME
                ligne_2.Type_Ligne = LGLigne.e_Type_Ligne.tireté
                ligne_2.Couleur = System.Drawing.Color.Silver
                Dim id_ligne_ajout2 As Integer = lg.Ajouter_Ligne(ligne_2)

                Dim marqueur As LGMarqueur = New LGMarqueur
                marqueur.Couleur_Fond_Zone = System.Drawing.Color.Red
                marqueur.Type_Fond = LGMarqueur.e_Type_Fond.solide
                marqueur.Type_Remplissage = LGMarqueur.e_Type_Remplissage.hachures
                marqueur.Couleur_Fond = System.Drawing.Color.MistyRose
                marqueur.Couleur_Texte = System.Drawing.Color.DarkRed
                marqueur.Couleur = System.Drawing.Color.Silver
                marqueur.Afficher_Texte = mNumeroAlarmeSubrillance = a.Numero
                marqueur.Texte = String.Format(My.Resources.VOIE_EN_ALARME, v.Numero.ToString) & " " & vbNewLine & v.NomSansSautsDeLigne() & vbNewLine & im.Nom() & " - " & v.NumeroSerieiMinilide
                lg.Ajouter_Marqueur(marqueur, id_ligne_ajout1, id_ligne_ajout2)

                ' New markers follow the current state of the alarm checkbox, so markers added by
                ' a refresh stay hidden while alarms are hidden.
                ligne_1.DoitDessiner = Me.CBAfficherLesAlarmes.Checked
                ligne_2.DoitDessiner = Me.CBAfficherLesAlarmes.Checked
                marqueur.DoitDessiner = Me.CBAfficherLesAlarmes.Checked

                mLesLGMarqueursAlarmes.Add(New LGMarqueurAlarme(marqueur, lg, a))
                une_alarme_a_changee = True
            Else
                ' The stored Alarme is replaced so the next lookup sees the latest record. Only a
                ' change of start or end date counts as a change.
                lgm.Alarme = a
                If lgm.LGMarqueur.LGLigne_Debut.DateHeure <> a.DateHeureDebut Then
                    lgm.LGMarqueur.LGLigne_Debut.DateHeure = a.DateHeureDebut
                    une_alarme_a_changee = True
                End If
                If lgm.LGMarqueur.LGLigne_Fin.DateHeure <> a.DateHeureFin Then
                    lgm.LGMarqueur.LGLigne_Fin.DateHeure = a.DateHeureFin
                    une_alarme_a_changee = True
                End If
            End If
        Next

        ' Redraws every graph, not only lg, when any marker was added or moved.
        If une_alarme_a_changee Then
            For Each ctrl As Windows.Forms.Control In TLPGraph.Controls
                If TypeOf ctrl Is SelviLin Then
                    ctrl.Invalidate()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as GenererLesLignesAlarmes, applied to cycles. A new cycle gets two lines and a
    ''' marker whose text and colours depend on TypeCycle. A known cycle has its text, zone colour
    ''' and end-line label rebuilt and its lines moved.
    ''' </summary>
    Private Sub GenererLesLignesCycles(ByVal lg As Ralsaro.Controles.Graph.SelviLin, ByVal im As Ralsaro.iMinilog.iMinilide, ByVal v As Ralsaro.SQLite.iMinilog.Voie)
        Dim date_fin As DateTime = mDateFin
        If mTempsReel Then
            date_fin = New DateTime(Now.Date.AddDays(1).Ticks, DateTimeKind.Unspecified)
        End If
        ' Same end-bound rule as for alarms. Cycles are matched by device, channel and Numero
        ' through GetLGMarqueurCycle.
        Dim cycles As List(Of Ralsaro.iMinilog.Cycle) = v.GetLesCycle(mDateDebut, date_fin, im.TZ)
        Dim un_changement As Boolean = False
        For Each c As Ralsaro.SQLite.iMinilog.Cycle In cycles
            Dim lgm As LGMarqueurCycle = GetLGMarqueurCycle(c)
            If lgm Is Nothing Then
                Dim ligne_1 As LGLigne = New LGLigne(lg, Nothing)
                ligne_1.Orientation = LGLigne.e_Orientation.verticale
                ligne_1.DateHeure = c.DateHeureDebut
                ligne_1.Couleur_Texte = System.Drawing.Color.DarkBlue
                ligne_1.Couleur_Fond = System.Drawing.Color.AliceBlue
                ligne_1.Bloquee = True
                ligne_1.Afficher_Texte = mNumeroCycleSubrillance = c.Numero
                ligne_1.Texte = My.Resources.DEBUT_CYCLE
                ligne_1.Type_Ligne = LGLigne.e_Type_Ligne.tireté
                ligne_1.Couleur = System.Drawing.Color.Silver
                Dim id_ligne_ajout1 As Integer = lg.Ajouter_Ligne(ligne_1)

                Dim ligne_2 As LGLigne = New LGLigne(lg, Nothing)
                ligne_2.Orientation = LGLigne.e_Orientation.verticale
                ligne_2.DateHeure = c.DateHeureFin
                ligne_2.Couleur_Texte = System.Drawing.Color.DarkBlue
                ligne_2.Couleur_Fond = System.Drawing.Color.AliceBlue
                ligne_2.Bloquee = True
                ligne_2.Afficher_Texte = mNumeroCycleSubrillance = c.Numero
                ' The end line reads "in progress" while the cycle runs and "end of cycle" once it
                ' has finished, whether conforming or not.
                Select Case c.TypeCycle
                    Case Ralsaro.iMinilog.Cycle.eTypeCycle.EN_COURS
                        ligne_2.Texte = My.Resources.CYCLE_EN_COURS
                    Case Ralsaro.iMinilog.Cycle.eTypeCycle.TERMINE_CONFORME, Ralsaro.iMinilog.Cycle.eTypeCycle.TERMINE_NON_CONFORME
                        ligne_2.Texte = My.Resources.FIN_CYCLE
                End Select
                ligne_2.Type_Ligne = LGLigne.e_Type_Ligne.tireté
                ligne_2.Couleur = System.Drawing.Color.Silver
                Dim id_ligne_ajout2 As Integer = lg.Ajouter_Ligne(ligne_2)

                ' The zone colour shows the cycle's status: blue while in progress, green when
                ' finished conforming, red when finished non-conforming.
                Dim marqueur As LGMarqueur = New LGMarqueur
                Select Case c.TypeCycle
                    Case Ralsaro.iMinilog.Cycle.eTypeCycle.EN_COURS
                        marqueur.Texte = My.Resources.CYCLE_EN_COURS
                        marqueur.Couleur_Fond_Zone = System.Drawing.Color.Blue
                        marqueur.Couleur_Fond = System.Drawing.Color.AliceBlue
                        marqueur.Couleur_Texte = System.Drawing.Color.DarkBlue
                    Case Ralsaro.iMinilog.Cycle.eTypeCycle.TERMINE_CONFORME
                        marqueur.Texte = My.Resources.CYCLE_TERMINE & " : " & My.Resources.CONFORME
                        marqueur.Couleur_Fond = System.Drawing.Color.LightGreen
                        marqueur.Couleur_Texte = System.Drawing.Color.DarkGreen
                        marqueur.Couleur_Fond_Zone = System.Drawing.Color.Green
                    Case Ralsaro.iMinilog.Cycle.eTypeCycle.TERMINE_NON_CONFORME
                        marqueur.Texte = My.Resources.CYCLE_TERMINE & " : " & My.Resources.NON_CONFORME
                        marqueur.Couleur_Fond = System.Drawing.Color.MistyRose
                        marqueur.Couleur_Texte = System.Drawing.Color.DarkRed
                        marqueur.Couleur_Fond_Zone = System.Drawing.Color.Red
                End Select
                ' Label format: X;Y;Z gives cycle X, started by Y and ended by Z; X;Y gives X
                ' started by Y. An empty part is left out. Any other number of parts shows the
                ' whole label unchanged.
                Dim tab_libelle() As String = c.Libelle.Split(";"c)
                Dim libelle_cycle As String = c.Libelle
                Dim libelle_start As String = ""
                Dim libelle_end As String = ""
                If tab_libelle.Length = 3 Then
                    libelle_cycle = tab_libelle(0)
                    If tab_libelle(1).Length > 0 Then
                        libelle_start = System.Environment.NewLine & "Démarré par " & tab_libelle(1)
                    End If
                    If tab_libelle(2).Length > 0 Then
                        libelle_end = System.Environment.NewLine & "Terminé par " & tab_libelle(2)
                    End If
                ElseIf tab_libelle.Length = 2 Then
                    libelle_cycle = tab_libelle(0)
                    If tab_libelle(1).Length > 0 Then
                        libelle_start = System.Environment.NewLine & "Démarré par " & tab_libelle(1)
                    End If
                End If
                ' The marker text is the status text, then a new line, then the label parts.
                marqueur.Texte &= vbNewLine & libelle_cycle & libelle_start & libelle_end
                marqueur.Type_Fond = LGMarqueur.e_Type_Fond.solide
                marqueur.Type_Remplissage = LGMarqueur.e_Type_Remplissage.hachures
                marqueur.Couleur = System.Drawing.Color.Silver
                marqueur.Afficher_Texte = mNumeroCycleSubrillance = c.Numero
                lg.Ajouter_Marqueur(marqueur, id_ligne_ajout1, id_ligne_ajout2)

                mLesLGMarqueursCycles.Add(New LGMarqueurCycle(marqueur, lg, c))
                un_changement = True
            Else
                ' Update path. The status text is rebuilt without the conforming or non-conforming
                ' suffix and joined to the label with " : ". Background and text colours stay as
                ' first set; only the zone colour follows the type.
                lgm.Cycle = c

                With lgm.LGMarqueur
                    Select Case c.TypeCycle
                        Case Ralsaro.iMinilog.Cycle.eTypeCycle.EN_COURS
                            .Texte = My.Resources.CYCLE_EN_COURS
                            .Couleur_Fond_Zone = System.Drawing.Color.Blue
                        Case Ralsaro.iMinilog.Cycle.eTypeCycle.TERMINE_CONFORME
                            .Texte = My.Resources.CYCLE_TERMINE
                            .Couleur_Fond_Zone = System.Drawing.Color.Green
                        Case Ralsaro.iMinilog.Cycle.eTypeCycle.TERMINE_NON_CONFORME
                            .Texte = My.Resources.CYCLE_TERMINE
                            .Couleur_Fond_Zone = System.Drawing.Color.Red
                    End Select

                    Dim tab_libelle() As String = c.Libelle.Split(";"c)
                    Dim libelle_cycle As String = c.Libelle
                    Dim libelle_start As String = ""
                    Dim libelle_end As String = ""
                    If tab_libelle.Length = 3 Then
                        libelle_cycle = tab_libelle(0)
                        If tab_libelle(1).Length > 0 Then
                            libelle_start = System.Environment.NewLine & "Démarré par " & tab_libelle(1)
                        End If
                        If tab_libelle(2).Length > 0 Then
                            libelle_end = System.Environment.NewLine & "Terminé par " & tab_libelle(2)
                        End If
                    ElseIf tab_libelle.Length = 2 Then
                        libelle_cycle = tab_libelle(0)
                        If tab_libelle(1).Length > 0 Then
                            libelle_start = System.Environment.NewLine & "Démarré par " & tab_libelle(1)
                        End If
                    End If
                    .Texte &= " : " & libelle_cycle & libelle_start & libelle_end

                    ' Only date moves set un_changement, so a change of type or label alone does
                    ' not trigger the repaint below.
                    If lgm.LGMarqueur.LGLigne_Debut.DateHeure <> c.DateHeureDebut Then
                        lgm.LGMarqueur.LGLigne_Debut.DateHeure = c.DateHeureDebut
                        un_changement = True
                    End If

                    If lgm.LGMarqueur.LGLigne_Fin.DateHeure <> c.DateHeureFin Then
                        lgm.LGMarqueur.LGLigne_Fin.DateHeure = c.DateHeureFin
                        un_changement = True
                    End If


                    ' The end line's label is set from the type, in the same way as at creation.
                    With .LGLigne_Fin
                        Select Case c.TypeCycle
                            Case Ralsaro.iMinilog.Cycle.eTypeCycle.EN_COURS
                                .Texte = My.Resources.CYCLE_EN_COURS
                            Case Ralsaro.iMinilog.Cycle.eTypeCycle.TERMINE_CONFORME, Ralsaro.iMinilog.Cycle.eTypeCycle.TERMINE_NON_CONFORME
                                .Texte = My.Resources.FIN_CYCLE
                        End Select
                    End With
                End With
            End If
        Next
        If un_changement Then
            For Each ctrl As Windows.Forms.Control In TLPGraph.Controls
                If TypeOf ctrl Is SelviLin Then
                    ctrl.Invalidate()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Stops any running refresh thread other than the caller, then starts a fresh TempsReel
    ''' thread.
    ''' </summary>
    Private Sub ChargerThreadTempsReel()
        ' Called from the refresh thread itself after an error, it leaves that thread to end.
        If mThreadTempsReel IsNot Nothing AndAlso mThreadTempsReel IsNot Thread.CurrentThread Then
            Try
                ' Abort raises ThreadAbortException in TempsReel, and its handlers turn that
                ' exception into a return.
                mThreadTempsReel.Abort()
            Catch ex As Exception
            End Try

            Try
                mThreadTempsReel = Nothing
            Catch ex As Exception
            End Try
        End If

        ' Threads created with New Thread are foreground. This loop would keep the process alive
        ' unless it is aborted when the form closes or finds the form disposed.
        mThreadTempsReel = New Thread(AddressOf TempsReel)
        mThreadTempsReel.Start()
    End Sub

    ''' <summary>
    ''' Called when the form closes. If no thread was started, the call on Nothing throws and the
    ''' Try swallows the exception.
    ''' </summary>
    Private Sub DechargerThreadTempsReel()
        ' On stoppe le thread
        Try
            mThreadTempsReel.Abort()
        Catch ex As Exception

        End Try

        Try
            mThreadTempsReel = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Refresh loop. After each pause it appends new measurements to every curve, backfills
    ''' measurements older than the first one loaded, and re-runs alarm and cycle marker generation
    ''' for every curve. When any measurement arrived, it also slides the X window, refits graphs
    ''' that had no points and repaints. Any other error restarts the loop on a new thread.
    ''' </summary>
    Private Sub TempsReel()
        Try
            Thread.CurrentThread.CurrentUICulture = iMinilog.GetCultureInfo()
        Catch ex As Exception

        End Try

        Try
            While Not Me.IsDisposed
                ' One pass every 10 seconds. The loop ends through ThreadAbortException, or
                ' once the window is disposed, if it was closed before the thread started.
                System.Threading.Thread.Sleep(GRAPH_TEMPS_REEL_NB_SECONDES_CHARGEMENT * 1000)

                ' Recuperer de La BDD toutes les courbes.
                Dim index As Integer = 0

                ' Becomes True as soon as any channel receives measurements in this pass. It gates
                ' the moving, refitting and repainting below.
                Dim type_liste_graph_sans_point As Boolean = False
                ' Graphs still empty at the start of the pass. After new data arrive, these are
                ' fitted to show all their points.
                Dim liste_graph_sans_point As New List(Of SelviLin)
                For Each ctrl In TLPGraph.Controls
                    If TypeOf ctrl Is SelviLin Then
                        Dim lg As SelviLin = ctrl
                        If lg.NombrePointsCharges <= 0 Then
                            liste_graph_sans_point.Add(lg)
                        End If
                    End If
                Next

                For Each v As SQLite.iMinilog.Voie In mLesVoies
                    Dim im As Ralsaro.SQLite.iMinilog.iMinilide = New Ralsaro.SQLite.iMinilog.iMinilide(v.IdiMinilide)

                    ' index pairs the k-th channel with the k-th entry of mLesLGCourbesNumeros.
                    ' The bounds check skips channels that have no entry, as happens when loading
                    ' stopped part way.
                    If index >= 0 AndAlso index < mLesLGCourbesNumeros.Count Then

                        Dim lg As LGCourbeNumero = mLesLGCourbesNumeros(index)
                        Dim courbe_tr = lg.sCourbe
                        Dim courbeTR = lg.sCourbe.Courbe

                        Dim mesures_avant As New List(Of Ralsaro.SQLite.iMinilog.Mesure)

                        ' New measurements are read only in real-time mode; otherwise the pass
                        ' goes straight to the backfill below.
                        If mTempsReel Then
                            Try
                                ' With points already loaded, reading restarts from a measurement
                                ' found from the last known Numero. For an empty curve, reading
                                ' starts at mDateDebut.
                                If courbeTR.Les_Points.Count > 0 Then
                                    ' On cherche la mesure à partir de la quelle on va prendre un delta de 4 jours
                                    Dim mesure_pour_delta As Ralsaro.SQLite.iMinilog.Mesure = Ralsaro.SQLite.iMinilog.Mesure.GetMesurePourTempsReel(im, v, lg.DernierNumero)
                                    ' Pour chaque mesure enregistrée
                                    mesures_avant = v.GetLesMesuresApresDateHeure(mesure_pour_delta.DateHeureMesure, im.TZ, mesure_pour_delta.Numero)
                                Else
                                    mesures_avant = v.GetLesMesuresApresDateHeure(mDateDebut, im.TZ, -1)
                                End If

                                If mesures_avant.Count > 0 Then
                                    Dim numero_derniere_mesure As Long = im.GetNumeroDerniereMesure()
                                    ' PremierNumero is set only while it still holds its
                                    ' Long.MinValue sentinel, so the first known number is kept.
                                    ' DernierNumero always moves to the newest measurement
                                    ' fetched.
                                    If lg.PremierNumero <= Long.MinValue Then
                                        Dim numero_premiere_mesure As Long = im.GetNumeroPremiereMesure()
                                        lg.PremierNumero = mesures_avant(0).Numero
                                    End If
                                    lg.DernierNumero = mesures_avant(mesures_avant.Count - 1).Numero
                                End If

                            Catch ex As Threading.ThreadAbortException
                                Return
                            Catch ex As Exception

                            End Try

                            For Each m As Ralsaro.SQLite.iMinilog.Mesure In mesures_avant
                                courbeTR.AjouterLGPoint(New LGPoint(m.DateHeureMesure, m.Valeur, True, m.EtatAlarme = Ralsaro.iMinilog.iMinilide.eEtat.ALARME))
                            Next
                            ' Sorted after appending, so points stay in time order whatever order
                            ' the fetch returned.
                            courbeTR.Trier()
                        End If

                        Dim mesures_apres As New List(Of Ralsaro.SQLite.iMinilog.Mesure)
                        Try
                            mesures_apres.Clear()
                            ' Backfill. For a curve with points and a known first Numero, fetch
                            ' from mDateDebut up to one second before that first measurement, but
                            ' only if that span is not empty. With points but no known Numero,
                            ' fetch the whole range by date. For an empty curve, fetch the range
                            ' as at load time.
                            If courbeTR.Les_Points.Count > 0 Then
                                If lg.PremierNumero > Long.MinValue Then
                                    Dim mesure_prec As Ralsaro.SQLite.iMinilog.Mesure = New Ralsaro.SQLite.iMinilog.Mesure(v, lg.PremierNumero)
                                    ' Les mesures antérieures à la première mesure chargée sont récupérées séparément
                                    If mDateDebut < mesure_prec.DateHeureMesure.AddSeconds(-1) Then ' => mesures à prendre
                                        mesures_apres = v.GetLesMesuresParDateHeure(mDateDebut, mesure_prec.DateHeureMesure.AddSeconds(-1), im.TZ)
                                    End If
                                Else
                                    mesures_apres = v.GetLesMesuresParDateHeure(mDateDebut, mDateFin, im.TZ)
                                End If
                            Else
                                mesures_apres = v.GetLesMesures(mDateDebut, mDateFin, im.TZ)
                            End If

                            If mesures_apres.Count > 0 Then
                                Dim numero_premiere_mesure As Long = im.GetNumeroPremiereMesure()
                                ' PremierNumero moves to the oldest backfilled measurement.
                                ' DernierNumero is filled only while it still holds its -1
                                ' sentinel.
                                lg.PremierNumero = mesures_apres(0).Numero
                                If lg.DernierNumero <= -1 Then
                                    Dim numero_derniere_mesure As Long = im.GetNumeroDerniereMesure()
                                    lg.DernierNumero = mesures_apres(mesures_apres.Count - 1).Numero
                                End If
                            End If
                        Catch ex As Threading.ThreadAbortException
                            Return
                        Catch ex As Exception

                        End Try

                        Dim num_mesure As Integer = 0
                        If mesures_apres.Count > 0 Then

                            ' Pour chaque mesure enregistrée
                            For Each m As Ralsaro.SQLite.iMinilog.Mesure In mesures_apres
                                courbeTR.AjouterLGPoint(New LGPoint(m.DateHeureMesure, m.Valeur, True, m.EtatAlarme = Ralsaro.iMinilog.iMinilide.eEtat.ALARME))
                                num_mesure += 1
                            Next
                            courbeTR.Trier()
                        End If

                        type_liste_graph_sans_point = type_liste_graph_sans_point OrElse mesures_avant.Count > 0 OrElse mesures_apres.Count > 0
                    End If

                    index += 1

                Next

                ' Markers are refreshed for every curve on every pass, even when no measurement
                ' arrived.
                For Each le_lgcn In mLesLGCourbesNumeros
                    GenererLesLignesAlarmes(le_lgcn.SelviLin, le_lgcn.iMinilide, le_lgcn.Voie)
                    GenererLesLignesCycles(le_lgcn.SelviLin, le_lgcn.iMinilide, le_lgcn.Voie)
                Next

                If type_liste_graph_sans_point Then

                    ''''''''''''''''''''''''''''''''''''''''
                    ' Application du mouvement automatique
                    ''''''''''''''''''''''''''''''''''''''''
                    Dim type_trouve_date_holder As Boolean = False
                    ' Auto-move: the graphs' X_Min and X_Max, together with the newest point over
                    ' all curves, decide whether the X window slides so that the newest point
                    ' stays in view.
                    If mMouvementAutomatique Then

                        Dim date_fin_holder As DateTime = Nothing
                        Dim date_intermediaire_holder As DateTime = Nothing
                        Dim date_deb_holder As DateTime = Nothing

                        For Each pc As Control In TLPGraph.Controls
                            If TypeOf pc Is SelviLin Then
                                Dim lg As SelviLin = pc
                                ' X_Min and X_Max come from the last SelviLin in the loop. The
                                ' latest point is the maximum over every curve of every graph.
                                date_intermediaire_holder = lg.X_Min
                                date_deb_holder = lg.X_Max

                                For Each cc In lg.Les_Courbes
                                    If cc.Courbe.Les_Points.Count > 0 Then
                                        ' Each curve's last point is taken as its newest, which
                                        ' holds because Trier is called after every append.
                                        date_fin_holder = IIf(date_fin_holder < cc.Courbe.Les_Points(cc.Courbe.Les_Points.Count - 1).DateHeure, cc.Courbe.Les_Points(cc.Courbe.Les_Points.Count - 1).DateHeure, date_fin_holder)
                                    End If

                                Next

                            End If
                        Next

                        ' Width of the X window of the last graph in the loop.
                        Dim date_diff As TimeSpan = date_deb_holder.Subtract(date_intermediaire_holder)

                        ' Margin in seconds, as a percentage of the window width. A one-day window
                        ' is 86 400 s, so each percent is 864 s. Assigning the result to Integer
                        ' rounds it.
                        Dim delta As Integer = date_diff.TotalSeconds * GRAPH_MOUVEMENT_AUTOMATIQUE_PCT_MARGE_ECHELLE_X / 100

                        ' Comparing with Nothing, that is DateTime.MinValue, checks that at least
                        ' one graph filled all three dates.
                        If date_fin_holder > Nothing AndAlso date_intermediaire_holder > Nothing AndAlso date_deb_holder > Nothing Then
                            ' The window slides when the newest point is within the margin of the
                            ' right edge, past it, or left of the window. The shift is (newest −
                            ' X_Max) + delta, so the new X_Max is newest + delta and the width is
                            ' kept. Example: a window from D 00:00 to D+1 00:00, with newest point
                            ' D 23:30 and delta 1 h, becomes D 00:30 to D+1 00:30.
                            If date_fin_holder > date_deb_holder.AddSeconds(delta * -1) OrElse date_fin_holder < date_intermediaire_holder Then
                                Dim diff_date As TimeSpan = date_fin_holder.Subtract(date_deb_holder)
                                For Each c As Control In TLPGraph.Controls
                                    If TypeOf c Is SelviLin Then
                                        Dim lg As SelviLin = c
                                        lg.Definir_Echelle_X(date_intermediaire_holder.Add(diff_date).AddSeconds(delta), date_deb_holder.Add(diff_date).AddSeconds(delta), False)
                                        lg.Invalidate()
                                    End If
                                Next

                            End If
                        End If

                    End If

                    '''''''''''''''''''''''''''''''''''
                    ' Redimenssionnement automatique.
                    '''''''''''''''''''''''''''''''''''
                    For Each c As Control In TLPGraph.Controls
                        If TypeOf c Is SelviLin Then
                            Dim lg As SelviLin = c
                            If liste_graph_sans_point.Contains(lg) Then

                                ' Graphs that were empty at the start of the pass are fitted to
                                ' their new points.
                                lg.VoirTousLesPointsEnVisu(10, False, 10)
                            End If
                        End If
                    Next

                    '''''''''''''''''''
                    ' Dessin de l'image
                    '''''''''''''''''''
                    For Each c As Windows.Forms.Control In TLPGraph.Controls
                        If TypeOf c Is SelviLin Then
                            c.Invalidate()
                        End If
                    Next
                End If

            End While
        Catch ex As Threading.ThreadAbortException
            Return
        Catch ex As Exception
            ' Any other error is logged and the loop restarts on a new thread. This thread then
            ' returns, because ChargerThreadTempsReel does not abort its caller.
            Console.WriteLine(My.Resources.TEMPS_REEL_ERREUR_THREAD & " : " & ex.ToString & " : " & ex.Message)
            ChargerThreadTempsReel()
        End Try

    End Sub

    ''' <summary>
    ''' Linear search for the marker with the same device, channel and alarm Numero. It returns the
    ''' first match, or Nothing when the alarm has no marker yet.
    ''' </summary>
    Private Function GetLGMarqueurAlarme(ByVal a As Ralsaro.SQLite.iMinilog.Alarme) As LGMarqueurAlarme
        Dim reussite As LGMarqueurAlarme = Nothing
        For Each lgm As LGMarqueurAlarme In mLesLGMarqueursAlarmes
            If lgm.Alarme.IdiMinilide = a.IdiMinilide AndAlso lgm.Alarme.NumeroVoie = a.NumeroVoie AndAlso lgm.Alarme.Numero = a.Numero Then
                reussite = lgm
                Exit For
            End If
        Next
        Return reussite
    End Function

    ''' <summary>
    ''' Linear search for the cycle marker with the same device, channel and cycle Numero. It
    ''' returns Nothing when the cycle is new.
    ''' </summary>
    Private Function GetLGMarqueurCycle(ByVal c As Ralsaro.SQLite.iMinilog.Cycle) As LGMarqueurCycle
        Dim reussite As LGMarqueurCycle = Nothing
        For Each lgm As LGMarqueurCycle In mLesLGMarqueursCycles
            If lgm.Cycle.IdiMinilide = c.IdiMinilide AndAlso lgm.Cycle.NumeroVoie = c.NumeroVoie AndAlso lgm.Cycle.Numero = c.Numero Then
                reussite = lgm
                Exit For
            End If
        Next
        Return reussite
    End Function

#End Region

#Region "Evènements"

    ''' <summary>
    ''' Sets the split and the height of LGCSimple, then starts the loading thread that builds every
    ''' graph. Everything that needs the graphs runs on that thread, after it has built them.
    ''' </summary>
    Private Sub FRMGraph_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            SplitContainer1.SplitterDistance = 250

            LGCSimple.Height = 367

        Catch

        End Try

        ' Création du tread de chargement des courbes
        Try
            mThreadChargementDesCourbes = New Thread(AddressOf ChargerLesCourbes)
            mThreadChargementDesCourbes.Start()
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.IMPOSSIBLE_CREER_THREAD_CHARGEMENT_COURBES_MESURES, ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Only the refresh thread is stopped here.
    ''' </summary>
    Private Sub FRMGraph_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DechargerThreadTempsReel()
    End Sub

    ''' <summary>
    ''' Copies the sender's X range to every other graph. Definir_Echelle_X on another graph may
    ''' raise this event again; the flag makes those nested calls return, so the range spreads from
    ''' the sender only.
    ''' </summary>
    Private Sub LesSelviLins_OnEchelleModifiee(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If mRedimensionnementEnCours = True Then Return
            mRedimensionnementEnCours = True
            If TypeOf sender Is SelviLin Then
                For Each l As SelviLin In mLesGraph
                    If l IsNot sender Then
                        l.Definir_Echelle_X(DirectCast(sender, SelviLin).X_Min, DirectCast(sender, SelviLin).X_Max, False)
                    End If
                Next
            End If
            mRedimensionnementEnCours = False
        Catch ex As Exception
            ' Rien à faire
        End Try
    End Sub

    ''' <summary>
    ''' Same propagation for the X and Y steps, using its own flag so it is not blocked by a scale
    ''' or display change in progress.
    ''' </summary>
    Private Sub LesSelviLins_OnPasModifie(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If mChangementPasEnCours = True Then Return
            mChangementPasEnCours = True
            If TypeOf sender Is SelviLin Then
                For Each l As SelviLin In mLesGraph
                    If l IsNot sender Then
                        l.Definir_Pas(DirectCast(sender, SelviLin).Pas_X, DirectCast(sender, SelviLin).Pas_Y)
                    End If
                Next
            End If
            mChangementPasEnCours = False
        Catch ex As Exception
            ' Rien à faire
        End Try
    End Sub

    ''' <summary>
    ''' This handler and the following display-option handlers share mRedimensionnementEnCours with
    ''' the scale handler. An option copied to the other graphs therefore does not start another
    ''' round of copying.
    ''' </summary>
    Private Sub LesSelviLins_OnAffichageCommentairesModifie(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If mRedimensionnementEnCours = True Then Return
            mRedimensionnementEnCours = True
            If TypeOf sender Is SelviLin Then
                For Each l As SelviLin In mLesGraph
                    If l IsNot sender Then
                        l.Affichage_Commentaires = DirectCast(sender, SelviLin).Affichage_Commentaires
                    End If
                Next
            End If
            mRedimensionnementEnCours = False
        Catch ex As Exception
            ' Rien à faire
        End Try
    End Sub

    Private Sub LesSelviLins_OnAffichageDelimitationsJoursModifie(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If mRedimensionnementEnCours = True Then Return
            mRedimensionnementEnCours = True
            If TypeOf sender Is SelviLin Then
                For Each l As SelviLin In mLesGraph
                    If l IsNot sender Then
                        l.Affichage_Delimitation_Jour = DirectCast(sender, SelviLin).Affichage_Delimitation_Jour
                    End If
                Next
            End If
            mRedimensionnementEnCours = False
        Catch ex As Exception
            ' Rien à faire
        End Try
    End Sub

    Private Sub LesSelviLins_OnAffichageGrilleModifie(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If mRedimensionnementEnCours = True Then Return
            mRedimensionnementEnCours = True
            If TypeOf sender Is SelviLin Then
                For Each l As SelviLin In mLesGraph
                    If l IsNot sender Then
                        l.Affichage_Axes = DirectCast(sender, SelviLin).Affichage_Axes
                    End If
                Next
            End If
            mRedimensionnementEnCours = False
        Catch ex As Exception
            ' Rien à faire
        End Try
    End Sub

    Private Sub LesSelviLins_OnAffichageLegendeModifie(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If mRedimensionnementEnCours = True Then Return
            mRedimensionnementEnCours = True
            If TypeOf sender Is SelviLin Then
                For Each l As SelviLin In mLesGraph
                    If l IsNot sender Then
                        l.Affichage_Legende = DirectCast(sender, SelviLin).Affichage_Legende
                    End If
                Next
            End If
            mRedimensionnementEnCours = False
        Catch ex As Exception
            ' Rien à faire
        End Try
    End Sub

    Private Sub LesSelviLins_OnAffichageLigneModifie(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If mRedimensionnementEnCours = True Then Return
            mRedimensionnementEnCours = True
            If TypeOf sender Is SelviLin Then
                For Each l As SelviLin In mLesGraph
                    If l IsNot sender Then
                        l.Affichage_Lignes = DirectCast(sender, SelviLin).Affichage_Lignes
                    End If
                Next
            End If
            mRedimensionnementEnCours = False
        Catch ex As Exception
            ' Rien à faire
        End Try
    End Sub

    Private Sub LesSelviLins_OnAffichagePointsDeMesuresModifie(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If mRedimensionnementEnCours = True Then Return
            mRedimensionnementEnCours = True
            If TypeOf sender Is SelviLin Then
                For Each l As SelviLin In mLesGraph
                    If l IsNot sender Then
                        l.Affichage_Points = DirectCast(sender, SelviLin).Affichage_Points
                    End If
                Next
            End If
            mRedimensionnementEnCours = False
        Catch ex As Exception
            ' Rien à faire
        End Try
    End Sub

    ''' <summary>
    ''' Applies the sender's mouse mode to every other graph. Any mouse mode other than the three
    ''' handled leaves the other graphs unchanged.
    ''' </summary>
    Private Sub LesSelviLins_OnModeZoomChange(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If mRedimensionnementEnCours = True Then Return
            mRedimensionnementEnCours = True
            If TypeOf sender Is SelviLin Then
                For Each l As SelviLin In mLesGraph
                    If l IsNot sender Then
                        Select Case DirectCast(sender, SelviLin).Mode_Souris
                            Case SelviLin.e_Mode_Souris.rectangle_zoom_horizontal_et_vertical
                                l.Mode_Zoom_Selection(Nothing)
                            Case SelviLin.e_Mode_Souris.rectangle_zoom_horizontal_seulement
                                l.Mode_Zoom_Selection_Date()
                            Case SelviLin.e_Mode_Souris.normal
                                l.Mode_Normal()
                        End Select
                    End If
                Next
            End If
            mRedimensionnementEnCours = False
        Catch ex As Exception
            ' Rien à faire
        End Try
    End Sub

    Private Sub LesSelviLins_OnActionAnnullable(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' Keeps the parameters group just below LGCSimple whenever its height changes.
    ''' </summary>
    Private Sub LGCSimple_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LGCSimple.SizeChanged
        Try
            GBParametres.Top = LGCSimple.Top + LGCSimple.Height
        Catch

        End Try
    End Sub

    ' Dès que la case est cochée ou décochée.
    Private Sub CBAfficherLesAlarmes_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBAfficherLesAlarmes.CheckedChanged
        Try

            ' Hides or shows every alarm marker and both of its lines, on every graph, then
            ' repaints. Markers created later read the box themselves.
            For Each lgm As LGMarqueurAlarme In mLesLGMarqueursAlarmes
                lgm.LGMarqueur.DoitDessiner = CBAfficherLesAlarmes.Checked
                lgm.LGMarqueur.LGLigne_Debut.DoitDessiner = CBAfficherLesAlarmes.Checked
                lgm.LGMarqueur.LGLigne_Fin.DoitDessiner = CBAfficherLesAlarmes.Checked
            Next

            For Each cont As Windows.Forms.Control In TLPGraph.Controls
                If TypeOf cont Is SelviLin Then
                    cont.Invalidate()
                End If
            Next
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.IMPOSSIBLE_MODIFIER_AFFICHAGE_ALARMES, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The logic is reversed: checking the box turns alarm colouring off on every graph.
    ''' </summary>
    Private Sub CBMasquerCouleurAlarme_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBMasquerCouleurAlarme.CheckedChanged
        Try
            For Each cont As Windows.Forms.Control In TLPGraph.Controls
                If TypeOf cont Is SelviLin Then
                    DirectCast(cont, SelviLin).DessinCourbeAlarme = Not CBMasquerCouleurAlarme.Checked
                    cont.Invalidate()
                End If
            Next
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.IMPOSSIBLE_MODIFIER_AFFICHAGE_COULEUR_ALARMES, ex, True)
        End Try
    End Sub

    Private Sub CBAfficherPointsMesures_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBAfficherPointsMesures.CheckedChanged
        Try
            For Each cont As Windows.Forms.Control In TLPGraph.Controls
                If TypeOf cont Is SelviLin Then
                    DirectCast(cont, SelviLin).Affichage_Points = CBAfficherPointsMesures.Checked
                    cont.Invalidate()
                End If
            Next
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.IMPOSSIBLE_MODIFIER_AFFICHAGE_POINTS_MESURES, ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Lets the user pick a non-stepped curve and asks its graph to add a VP calculation for it.
    ''' The dialog is skipped when only one curve qualifies, and nothing happens when none does.
    ''' </summary>
    Private Sub BTNValeurPasteurisatrice_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNValeurPasteurisatrice.Click
        Try

            Dim lgcn As LGCourbeNumero = Nothing

            ' Si pas de SelviLin, le ménage est déjà fait dans le chargement
            If mLesLGCourbesNumeros.Count <= 0 Then
                Return
            End If

            ' Si plusieurs SelviLin
            If mLesLGCourbesNumeros.Count >= 1 Then

                Dim choix As New Controles.FRMChoixListe(My.Resources.VALEUR_PASTEURISATRICE, My.Resources.CHOISISSEZ_COURBE_CALCULER_VP, False)

                For Each lgc In mLesLGCourbesNumeros
                    If lgc.Type_Courbe <> SelviLin.e_Type_Courbe.en_escalier Then
                        choix.AjouterElement(lgc, False)
                    End If
                Next
                If choix.LesElements.Count <= 0 Then
                    ' Il n'y a pas de courbe représentable
                    Return
                ElseIf choix.LesElements.Count = 1 AndAlso TypeOf (choix.LesElements(0)) Is LGCourbeNumero Then
                    lgcn = DirectCast(choix.LesElements(0), LGCourbeNumero)
                ElseIf choix.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim trouve As Boolean = False
                    ' The chosen entry is accepted only if its curve is still one of the curves of
                    ' a graph in mLesGraph, compared by reference.
                    For Each lg As SelviLin In mLesGraph
                        For Each s As Ralsaro.Controles.Graph.SelviLin.s_Courbe In lg.Les_Courbes
                            If TypeOf (choix.Element) Is LGCourbeNumero AndAlso s.Courbe Is DirectCast(choix.Element, LGCourbeNumero).sCourbe.Courbe Then
                                ' Le choix est fait, on sort.
                                lgcn = DirectCast(choix.Element, LGCourbeNumero)
                                Exit For
                            Else
                                If trouve Then
                                    Exit For
                                End If
                            End If
                        Next
                    Next
                End If

                If lgcn IsNot Nothing Then
                    lgcn.SelviLin.Ajouter_ValeurPasteurisatrice(lgcn.sCourbe, 5)
                End If
            End If
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.IMPOSSIBLE_AJOUTER_CALCUL_VP, ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Uses the same selection as the VP button, then calls Ajouter_63_10 on the graph of the
    ''' chosen curve.
    ''' </summary>
    Private Sub BTNAfficher6310_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNAfficher6310.Click
        Try

            Dim lgcn As LGCourbeNumero = Nothing

            ' Si pas de SelviLin, le ménage est déjà fait dans le chargement
            If mLesLGCourbesNumeros.Count <= 0 Then
                Return
            End If

            ' Si plusieurs SelviLin
            If mLesLGCourbesNumeros.Count >= 1 Then

                Dim choix As New Controles.FRMChoixListe(My.Resources.SEUIL_63_10, My.Resources.CHOISISSEZ_COURBE_CALCULER_63_10, False)
                For Each lgc In mLesLGCourbesNumeros
                    If lgc.Type_Courbe <> SelviLin.e_Type_Courbe.en_escalier Then
                        choix.AjouterElement(lgc, False)
                    End If
                Next
                If choix.LesElements.Count <= 0 Then
                    ' Il n'y a pas de courbe représentable
                    Return
                ElseIf choix.LesElements.Count = 1 AndAlso TypeOf (choix.LesElements(0)) Is LGCourbeNumero Then
                    lgcn = DirectCast(choix.LesElements(0), LGCourbeNumero)
                ElseIf choix.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim trouve As Boolean = False
                    For Each lg As SelviLin In mLesGraph
                        For Each s As Ralsaro.Controles.Graph.SelviLin.s_Courbe In lg.Les_Courbes
                            If TypeOf (choix.Element) Is LGCourbeNumero AndAlso s.Courbe Is DirectCast(choix.Element, LGCourbeNumero).sCourbe.Courbe Then
                                ' Le choix est fait, on sort.
                                lgcn = DirectCast(choix.Element, LGCourbeNumero)
                                Exit For
                            Else
                                If trouve Then
                                    Exit For
                                End If
                            End If
                        Next
                    Next
                End If
                If lgcn IsNot Nothing Then
                    lgcn.SelviLin.Ajouter_63_10(lgcn.sCourbe)
                End If
            End If
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.IMPOSSIBLE_AJOUTER_SEUIL_63_10, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a horizontal line that the chosen graph intersects with one curve. When there are
    ''' several graphs, one is picked from a list labelled by position in mLesGraph. When the graph
    ''' has several curves, one is picked from its non-stepped ones.
    ''' </summary>
    Private Sub BTNAjouterLigneIntersection_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNAjouterLigneIntersection.Click
        Dim lg As SelviLin = Nothing
        Dim sc As SelviLin.s_Courbe = Nothing

        ' Si plusieurs SelviLin
        If mLesGraph.Count > 1 Then
            Dim choix_lg As FRMChoixListe = New FRMChoixListe(My.Resources.GRAPHIQUE, My.Resources.CHOISISSEZ_GRAPHIQUE_AJOUTER_LIGNE_INTERSECTION, False)
            For i = 1 To mLesGraph.Count
                choix_lg.AjouterElement(New SelviLinToString(mLesGraph(i - 1), My.Resources.GRAPHIQUE & " " & i.ToString), False)
            Next
            If choix_lg.ShowDialog() <> Windows.Forms.DialogResult.OK OrElse Not TypeOf (choix_lg.Element) Is SelviLinToString Then
                Return
            Else
                lg = DirectCast(choix_lg.Element, SelviLinToString).SelviLin
            End If
        ElseIf mLesGraph.Count = 1 Then
            ' Sinon le SelviLin unique est activé
            lg = mLesGraph(0)
        End If

        If lg IsNot Nothing Then

            If lg.Les_Courbes.Count > 1 Then ' on a donc un choix car la courbe n'est pas spécifiée

                Dim choix_sc As FRMChoixListe = New FRMChoixListe(My.Resources.COURBES, My.Resources.CHOISISSEZ_COURBE_CALCULER_INTERSECTIONS, False)
                For Each s In lg.Les_Courbes
                    If s.Type_Courbe <> SelviLin.e_Type_Courbe.en_escalier Then
                        choix_sc.AjouterElement(s, False)
                    End If
                Next
                If choix_sc.LesElements.Count <= 0 Then
                    Return
                ElseIf choix_sc.LesElements.Count = 1 Then
                    sc = choix_sc.LesElements(0)
                ElseIf choix_sc.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso TypeOf (choix_sc.Element) Is SelviLin.s_Courbe Then
                    sc = DirectCast(choix_sc.Element, SelviLin.s_Courbe)
                End If
            ElseIf lg.Les_Courbes.Count = 1 Then ' une seule courbe donc pas de choix, on y va
                ' With a single curve, no choice is offered; if that curve is stepped, the check
                ' below refuses it.
                sc = lg.Les_Courbes(0)
            End If

            If sc IsNot Nothing AndAlso sc.Type_Courbe <> SelviLin.e_Type_Courbe.en_escalier Then
                Dim ligne_intersection As New LGLigne(lg, Nothing)
                ligne_intersection.Orientation = LGLigne.e_Orientation.horizontale
                ' The line starts at 20 % of the Y range, rounded to one decimal. Y_Min 2 and
                ' Y_Max 8 give 2 + 6 × 0.2 = 3.2.
                ligne_intersection.Valeur = CSng(Math.Round(lg.Y_Min + ((lg.Y_Max - lg.Y_Min) * 20 / 100), 1))
                ligne_intersection.LGCourbeIntersection = sc.Courbe
                ligne_intersection.Couleur = System.Drawing.Color.Gray
                ligne_intersection.Couleur_Fond = System.Drawing.Color.White
                ligne_intersection.Type_Ligne = LGLigne.e_Type_Ligne.tireté

                lg.Ajouter_Ligne(ligne_intersection)

                lg.Invalidate()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles between the grid of graphs and the table. The table takes the graph area's place and
    ''' anchoring, 17 px smaller each way. The button caption names the view the next click will
    ''' show.
    ''' </summary>
    Private Sub BTNGraphiqueTableau_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNGraphiqueTableau.Click
        If PANTableau.Visible Then
            TLPGraph.Show()
            PANTableau.Hide()
            TLPGraph.BringToFront()
            BTNGraphiqueTableau.Text = My.Resources.AFFICHER_TABLEAU_VALEURS
        Else
            Me.RGCTableau.Dock = DockStyle.Fill
            PANTableau.Location = TLPGraph.Location
            PANTableau.Size = New Size(TLPGraph.Width - 17, TLPGraph.Height - 17)
            PANTableau.Anchor = TLPGraph.Anchor
            PANTableau.Show()
            TLPGraph.Hide()
            PANTableau.BringToFront()
            BTNGraphiqueTableau.Text = My.Resources.AFFICHER_GRAPHIQUE
        End If
    End Sub

    ''' <summary>
    ''' A right-click opens a context menu with a single entry, which calls Copy on the current
    ''' worksheet.
    ''' </summary>
    Private Sub RGCTableau_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RGCTableau.MouseClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then

                Dim cms As New ContextMenuStrip()
                AddHandler cms.Closed, AddressOf MenuContextuel_Closed

                cms.Items.Add(My.Resources.COPY, My.Resources.page_copy, AddressOf Me.RGCTableau_CopierClick)

                cms.Show(Me.RGCTableau, e.Location)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RGCTableau_CopierClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Me.RGCTableau.CurrentWorksheet.Copy()
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Classes Privées"

    ''' <summary>
    ''' Links one channel to its device, its graph and its curve, together with the Numero range of
    ''' its loaded measurements. PremierNumero starts at Long.MinValue and DernierNumero at -1, and
    ''' TempsReel reads these values as not yet known. ToString is the label shown in the curve
    ''' choice lists.
    ''' </summary>
    Private Class LGCourbeNumero
        Public iMinilide As New Ralsaro.SQLite.iMinilog.iMinilide
        Public Voie As New Ralsaro.SQLite.iMinilog.Voie
        Public SelviLin As Ralsaro.Controles.Graph.SelviLin
        Public sCourbe As Ralsaro.Controles.Graph.SelviLin.s_Courbe
        Public Type_Courbe As Ralsaro.Controles.Graph.SelviLin.e_Type_Courbe = Ralsaro.Controles.Graph.SelviLin.e_Type_Courbe.aucune
        Private mPremierNumero As Long = Long.MinValue
        Private mDernierNumero As Long = -1
        Public Property PremierNumero() As Long
            Get
                Return mPremierNumero
            End Get
            Set(ByVal value As Long)
                mPremierNumero = value
            End Set
        End Property

        Public Property DernierNumero() As Long
            Get
                Return mDernierNumero
            End Get
            Set(ByVal value As Long)
                mDernierNumero = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return iMinilide.ToString & " - " & Voie.NomSansSautsDeLigne
        End Function
    End Class


    ''' <summary>
    ''' One entry per alarm (device, channel and number). It keeps the marker so that later passes
    ''' can move its lines and the checkbox can hide it.
    ''' </summary>
    Private Class LGMarqueurAlarme
        Public LGMarqueur As Ralsaro.Controles.Graph.LGMarqueur
        Public SelviLin As Ralsaro.Controles.Graph.SelviLin
        Public Alarme As Ralsaro.SQLite.iMinilog.Alarme
        Public Sub New(ByVal lgm As Ralsaro.Controles.Graph.LGMarqueur, ByVal lg As Ralsaro.Controles.Graph.SelviLin, ByVal a As Ralsaro.SQLite.iMinilog.Alarme)
            Me.LGMarqueur = lgm
            Me.SelviLin = lg
            Me.Alarme = a
        End Sub
    End Class

    ''' <summary>
    ''' One entry per cycle (device, channel and number), so later passes can update its text,
    ''' colour and dates.
    ''' </summary>
    Private Class LGMarqueurCycle
        Public LGMarqueur As Ralsaro.Controles.Graph.LGMarqueur
        Public SelviLin As Ralsaro.Controles.Graph.SelviLin
        Public Cycle As Ralsaro.SQLite.iMinilog.Cycle
        Public Sub New(ByVal lgm As Ralsaro.Controles.Graph.LGMarqueur, ByVal lg As Ralsaro.Controles.Graph.SelviLin, ByVal c As Ralsaro.SQLite.iMinilog.Cycle)
            Me.LGMarqueur = lgm
            Me.SelviLin = lg
            Me.Cycle = c
        End Sub
    End Class

#End Region

#Region "Classes Privées"
    ' Classe permettant de contenir un SelviLin dans un FRMChoixListe
    Private Class SelviLinToString
        Public SelviLin As Ralsaro.Controles.Graph.SelviLin
        Public Nom As String = ""
        ''' <summary>
        ''' The label shown for this graph in FRMChoixListe.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Nom
        End Function
        Public Sub New(ByVal lg As Ralsaro.Controles.Graph.SelviLin, ByVal nom As String)
            Me.SelviLin = lg
            Me.Nom = nom
        End Sub
    End Class

#End Region

#Region "Types"
    ''' <summary>
    ''' Delegates for Me.Invoke, so the loading thread can run layout and table changes on the UI
    ''' thread.
    ''' </summary>
    Private Delegate Sub AjouterSelviLinCallBack(ByVal lg As SelviLin, ByVal id_colonne As Integer, ByVal id_ligne As Integer)
    Private Delegate Sub DefinirNbColonnesLignesCallBack(ByVal nb_colonnes As Integer, ByVal nb_lignes As Integer)
    Private Delegate Sub RemplirTableauValeursCallBack()
    Private Delegate Sub SimpleCallBack()
#End Region


End Class
