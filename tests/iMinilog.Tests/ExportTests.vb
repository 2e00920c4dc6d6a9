Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports MigraDocCore.DocumentObjectModel
Imports MigraDoc.Rendering
Imports MigraDoc.Rendering.Forms
Imports MigraDoc.RtfRendering
Imports Ralsaro.Controles.Apercu
Imports Ralsaro.SQLite.iMinilog
Imports Base = Ralsaro.iMinilog
Imports Stockage = Ralsaro.SQLite.iMinilog.iMinilog

' The exports, the preview and the print document of one view of each kind (graph, list,
' constat, home), on a temporary database, through the views' interfaces and the renderers that the
' main window's File menu uses (FRMMainMDI.vb, PDFToolStripMenuItem_Click and the next handlers).
Public Class ExportTests

    ''' <summary>
    ''' The program's executable is loaded from a path four levels above the test output folder, and
    ''' its types are then reached by reflection through their names.
    ''' </summary>
    Private Shared ReadOnly Programme As Assembly = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "iMinilog", "src", "bin", "Debug", "iMinilog.exe"))
    Private Shared ReadOnly Jour As New Date(2024, 1, 10)
    ''' <summary>
    ''' Sixty alarms are enough to push the alarm list past one PDF page.
    ''' </summary>
    Private Const NB_ALARMES As Integer = 60

    ''' <summary>
    ''' AppareilLu, VoieLue, MesureLue and AlarmeLue set the base classes' protected fields
    ''' directly; they serve only as sources for the CopieDepuis calls in NouvelleBase.
    ''' </summary>
    Private Class AppareilLu
        Inherits Base.iMinilide
        Public Sub New()
            mNumeroSerie = 1080200115 : mNom = "Cuisine centrale" : mTZ = "MET-1METDST" : mDernierAcces = Jour
        End Sub
    End Class

    Private Class VoieLue
        Inherits Base.Voie
        Public Sub New()
            mNumero = 1 : mNom = "Chambre froide"
        End Sub
    End Class

    Private Class MesureLue
        Inherits Base.Mesure
        Public Sub New(numero As Integer, valeur As Double)
            ' Measure n is taken at 08:00 + 15n minutes: 1 at 08:15, 2 at 08:30, 3 at 08:45.
            mNumero = numero : mNumeroVoie = 1 : mDateHeureMesure = Jour.AddHours(8).AddMinutes(15 * numero) : mValeur = valeur
        End Sub
    End Class

    Private Class AlarmeLue
        Inherits Base.Alarme
        Public Sub New(numero As Integer)
            ' Alarm n starts at 08:00 + n minutes and lasts 30 s: alarm 1 at 08:01, alarm 60 at
            ' 09:00.
            mNumero = numero : mNumeroVoie = 1 : mDateHeureDebut = Jour.AddHours(8).AddMinutes(numero) : mDateHeureFin = mDateHeureDebut.AddSeconds(30)
        End Sub
    End Class

    ''' <summary>A new database with one device (address where nothing answers), its channel 1, the
    ''' measures 3, 5, 4 at 08:15, 08:30, 08:45 and an alarm a minute from 08:01; returns the channel.</summary>
    Private Shared Function NouvelleBase() As Voie
        ' Every call gets a new folder, and so a database of its own.
        Dim rep As String = Path.Combine(Path.GetTempPath(), "iminilog_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(rep)
        ' As the main window does at start.
        Ralsaro.Sys.Preference.Init("iMinilog")
        ' Init runs before any record is saved.
        Stockage.Init(Path.Combine(rep, "iMinilog.db"))
        Dim im As New iMinilide()
        im.Adresse = "127.0.0.1:1"
        im.CopieDepuis(New AppareilLu())
        im.Enregistrer()
        ' The channel is built for the device once the device has been saved.
        Dim v As New Voie(im)
        v.CopieDepuis(New VoieLue())
        Voie.EnregistrerLesVoies(New List(Of Voie) From {v})
        ' Select with an index pairs the values 3, 5, 4 with i = 0, 1, 2, which gives measure
        ' numbers 1, 2, 3.
        Mesure.EnregistrerLesMesures({3, 5, 4}.Select(Function(valeur, i)
                                                          Dim m As New Mesure()
                                                          m.CopieDepuis(New MesureLue(i + 1, valeur))
                                                          m.SetiMinilide(im)
                                                          Return m
                                                      End Function).ToList(), Nothing)
        Alarme.EnregistrerLesAlarmes(Enumerable.Range(1, NB_ALARMES).Select(Function(n)
                                                                             Dim a As New Alarme()
                                                                             a.CopieDepuis(New AlarmeLue(n))
                                                                             a.SetiMinilide(im)
                                                                             Return a
                                                                         End Function).ToList())
        ' The device is read back from the database; Single asserts that exactly one device is
        ' stored, and the channel returned is the one read back, not the one built here.
        im = CType(iMinilide.LesiMinilides().Single(), iMinilide)
        Return Voie.GetLesVoies(im).Cast(Of Voie).Single()
    End Function

    Private Shared Function Appeler(vue As Object, interface_ As String, methode As String, ParamArray args As Object()) As Object
        ' The method is looked up on the interface type rather than on the view's class; a
        ' property is reached through its getter name, such as
        ' get_OrientationPourTraitementDeTexte.
        Return Programme.GetType("iMinilog." & interface_).GetMethod(methode).Invoke(vue, args)
    End Function

    Private Shared Function Vue(nom As String, ParamArray args As Object()) As Form
        ' Activator picks the constructor whose parameters match the runtime types of args; Show
        ' and DoEvents let the form's load and first messages run before it is used.
        Dim f As Form = CType(Activator.CreateInstance(Programme.GetType("iMinilog." & nom), args), Form)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>The PDF of the view's export, as the File menu writes it; returns its page count.</summary>
    Private Shared Function Pdf(vue As Form, fichier As String) As Integer
        Dim rendu As New PdfDocumentRenderer(True, PdfSharp.Pdf.PdfFontEmbedding.Default)
        ' The PDF is always generated in landscape.
        rendu.Document = CType(Appeler(vue, "IFenetreExportable", "GenererDocumentExport", MigraDocCore.DocumentObjectModel.Orientation.Landscape), Document)
        rendu.RenderDocument()
        rendu.Save(fichier)
        Assert.Equal("%PDF", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(fichier), 0, 4))
        ' The page count is taken from the renderer's PdfDocument after the file has been saved.
        Return rendu.PdfDocument.PageCount
    End Function

    Private Shared Function Rtf(vue As Form, fichier As String) As String
        ' Unlike the PDF, the RTF uses the orientation that the view itself reports.
        Dim orientation As Object = Appeler(vue, "IFenetreExportable", "get_OrientationPourTraitementDeTexte")
        Call New RtfDocumentRenderer().Render(CType(Appeler(vue, "IFenetreExportable", "GenererDocumentExport", orientation), Document), fichier, Nothing)
        Return File.ReadAllText(fichier)
    End Function

    ''' <summary>Opens the view's print preview (modal) and returns the page count it shows, then closes it.</summary>
    Private Shared Function PagesDeLApercu(vue As Form) As Integer
        ' The value stays -1 if no preview ever opens.
        Dim pages As Integer = -1
        ' A Windows Forms Timer ticks on the UI thread during the modal loop that Apercu enters;
        ' the handler stops the timer before anything else, so a later tick does nothing, and
        ' closing the preview lets the Apercu call return.
        Dim minuterie As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler minuterie.Tick, Sub()
                                       Dim apercu = Application.OpenForms.OfType(Of FrmApercu)().FirstOrDefault(Function(f) f.Visible)
                                       If apercu Is Nothing Then Return
                                       minuterie.Stop()
                                       pages = Controles(apercu).OfType(Of DocumentPreview)().Single().PageCount
                                       apercu.Close()
                                   End Sub
        minuterie.Start()
        Appeler(vue, "IFenetreImprimable", "Apercu")
        minuterie.Dispose()
        Return pages
    End Function

    Private Shared Function Controles(c As Control) As IEnumerable(Of Control)
        ' The result lists each child followed by all of its descendants, depth first.
        Return c.Controls.Cast(Of Control).SelectMany(Function(enfant) {enfant}.Concat(Controles(enfant)))
    End Function

    Private Shared Function Fichier(extension As String) As String
        Return Path.Combine(Path.GetTempPath(), "export_" & Guid.NewGuid.ToString("N") & extension)
    End Function

    <Fact>
    Public Sub Graphique_PdfImageTableurHtmlRtfEtApercu()
        Dim v As Voie = NouvelleBase()
        ' The nested enum type is found by its name, and value 0 is made with [Enum].ToObject.
        Dim mode As Object = [Enum].ToObject(Programme.GetType("iMinilog.FrmChoixCapteur+e_Mode_Superposition_Courbes"), 0)
        Dim graph As Form = Vue("FRMGraph", New List(Of Base.Voie) From {v}, Jour, Jour, True, True, mode, False, False, -1, True)
        Try
            ' The loading thread is read from a private field, and messages are pumped until it
            ' ends, so the curves are loaded before anything is exported.
            Dim chargement = CType(graph.GetType.GetField("mThreadChargementDesCourbes", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(graph), Threading.Thread)
            While chargement.IsAlive
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            End While
            Application.DoEvents()

            Assert.Equal(1, Pdf(graph, Fichier(".pdf")))
            ' The image holds the graph drawn on the white panel, not the panel alone.
            Dim png As String = Fichier(".png")
            Appeler(graph, "IFenetreExportableImage", "CreerFichierImage", png)
            Using image As New Drawing.Bitmap(png)
                ' The 400 samples form a 20 × 20 grid, x from 40 to 1560 in steps of 80 and y from
                ' 20 to 970 in steps of 50; more than two colours among them means that something
                ' was drawn on the panel.
                Assert.True(Enumerable.Range(0, 400).Select(Function(i) image.GetPixel(40 + (i Mod 20) * 80, 20 + (i \ 20) * 50).ToArgb()).Distinct().Count() > 2)
            End Using
            ' The spreadsheet with every minute keeps the three measures; the HTML page every 30
            ' minutes keeps the heading and 08:30 alone.
            Dim csv As String = Fichier(".csv")
            ' With one-minute steps the file holds a heading line and the three measures, whose
            ' values are in column 1.
            Appeler(graph, "IExportableExcelHtml", "GenererFichierExcel", csv, 1, 0)
            Dim lignes As String() = File.ReadAllLines(csv)
            Assert.Equal(4, lignes.Length)
            Assert.Equal({"3", "5", "4"}, lignes.Skip(1).Select(Function(l) l.Split(";"c)(1)))
            Dim html As String = Fichier(".html")
            Appeler(graph, "IExportableExcelHtml", "GenererFichierHtml", html, 30, 0)
            Dim texte As String = File.ReadAllText(html)
            Assert.Contains("<table>", texte)
            ' Splitting on "<tr>" and subtracting one counts the rows: the heading and 08:30 make
            ' 2.
            Assert.Equal(2, texte.Split({"<tr>"}, StringSplitOptions.None).Length - 1)
            Assert.Contains("{\pict\pngblip", Rtf(graph, Fichier(".rtf")))
            Assert.Equal(1, PagesDeLApercu(graph))
        Finally
            graph.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ListeDesAlarmes_PdfSurDeuxPagesRtfEtApercu()
        Dim alarmes As Form = Vue("FRMAlarmes", New List(Of Base.Voie) From {NouvelleBase()}, Jour, Jour.AddDays(1))
        Try
            Dim pages As Integer = Pdf(alarmes, Fichier(".pdf"))
            ' With 60 alarms the PDF must take more than one page, and the preview must show the
            ' same number of pages.
            Assert.True(pages > 1)
            Dim rtf_ As String = Rtf(alarmes, Fichier(".rtf"))
            Assert.Contains("Cuisine centrale", rtf_)
            ' Each alarm row carries "1 - Chambre froide" once, so the number of occurrences
            ' equals the number of alarms.
            Assert.Equal(NB_ALARMES, rtf_.Split({"1 - Chambre froide"}, StringSplitOptions.None).Length - 1)
            Assert.Equal(pages, PagesDeLApercu(alarmes))
        Finally
            alarmes.Close()
        End Try
        ' Past 10000 rows a new section starts, and the rows before it stay in the document.
        alarmes = Vue("FRMAlarmes", New List(Of Base.Voie) From {NouvelleBase()}, Jour, Jour.AddDays(1))
        Try
            Dim liste = Controles(alarmes).OfType(Of ListView).Single(Function(l) l.Name = "LVAlarmes")
            liste.BeginUpdate()
            ' The first row is cloned until there are 10001 rows; BeginUpdate and EndUpdate keep
            ' the list from redrawing after each added row.
            While liste.Items.Count < 10001
                liste.Items.Add(CType(liste.Items(0).Clone(), ListViewItem))
            End While
            liste.EndUpdate()
            Dim ddl As String = MigraDocCore.DocumentObjectModel.IO.DdlWriter.WriteToString(CType(Appeler(alarmes, "IFenetreExportable", "GenererDocumentExport", MigraDocCore.DocumentObjectModel.Orientation.Landscape), Document))
            ' The DDL text covers every section, so 10001 occurrences prove that no row was lost
            ' at the section break.
            Assert.Equal(10001, ddl.Split({"1 - Chambre froide"}, StringSplitOptions.None).Length - 1)
        Finally
            alarmes.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ListeDesAlarmes_ImpressionPaysageSurChaqueFeuille()
        ' The default printer is stubs/env.sh's cups-pdf queue, which writes its PDF files in ~/PDF.
        Dim sortie As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(sortie)
        ' The files present before printing are listed, so the printed file is the one that is
        ' new.
        Dim avant As String() = Directory.GetFiles(sortie)
        Dim alarmes As Form = Vue("FRMAlarmes", New List(Of Base.Voie) From {NouvelleBase()}, Jour, Jour.AddDays(1))
        Try
            Appeler(alarmes, "IFenetreImprimable", "Imprimer", New Drawing.Printing.PrinterSettings())
        Finally
            alarmes.Close()
        End Try
        Dim imprime As String = Nothing
        ' The wait lasts at most 240 × 250 ms = 60 s and ends once a new file exists and lpstat -o
        ' reports no jobs left in the queue.
        For i As Integer = 1 To 240
            imprime = Directory.GetFiles(sortie).Except(avant).FirstOrDefault()
            If imprime IsNot Nothing AndAlso Executer("lpstat", "-o").Trim() = "" Then Exit For
            Threading.Thread.Sleep(250)
        Next
        Dim feuilles As String = Fichier("")
        Directory.CreateDirectory(feuilles)
        ' Ghostscript renders each page of the printed file as its own PNG at 20 dpi; more than
        ' one sheet is expected from the 60 alarms.
        Executer("gs", "-q -dSAFER -dBATCH -dNOPAUSE -sDEVICE=png16m -r20 -sOutputFile=""" & Path.Combine(feuilles, "%d.png") & """ """ & imprime & """")
        Assert.True(Directory.GetFiles(feuilles).Length > 1)
        ' Every sheet holds its landscape page upright: ink in its right quarter (the last columns
        ' and the footer), which a page turned a quarter and cut leaves blank.
        For Each feuille As String In Directory.GetFiles(feuilles)
            Using image As New Drawing.Bitmap(feuille)
                Assert.True(image.Width > image.Height)
                ' The columns from three quarters of the width to the right edge are scanned for
                ' any pixel whose red channel is below 128.
                Assert.True(Enumerable.Range(image.Width * 3 \ 4, image.Width \ 4).Any(Function(x) Enumerable.Range(0, image.Height).Any(Function(y) image.GetPixel(x, y).R < 128)), feuille)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Constat_PdfRtfEtApercu()
        ' The parameter structure is created from its nested type name, and its members are then
        ' set through late binding.
        Dim parametres As Object = Activator.CreateInstance(Programme.GetType("iMinilog.FrmChoixCapteurConstats+sParametresCalculConstats"))
        parametres.Voie = NouvelleBase()
        parametres.SeuilBas = 0
        parametres.SeuilHaut = 4
        ' The type is only known at run time, so List(Of T) is built with MakeGenericType.
        Dim liste As IList = CType(Activator.CreateInstance(GetType(List(Of)).MakeGenericType(parametres.GetType)), IList)
        liste.Add(parametres)
        Dim constat As Form = Vue("FRMConstat", liste, Jour, Jour.AddDays(1))
        Try
            ' One channel with three measures fits on a single page.
            Assert.Equal(1, Pdf(constat, Fichier(".pdf")))
            Dim rtf_ As String = Rtf(constat, Fichier(".rtf"))
            ' The measures 3, 5, 4 go over the high threshold 4.
            Assert.Contains("Chambre froide", rtf_)
            Assert.Contains("Non conforme", rtf_)
            Assert.Equal(1, PagesDeLApercu(constat))
        Finally
            constat.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Accueil_PlanEnPdfEtImageAppareilsEnTableurEtHtml()
        ' The database is created only for its data; the returned channel is not used.
        NouvelleBase()
        Dim accueil As Form = Vue("FRMAccueil")
        Try
            Assert.Equal(1, Pdf(accueil, Fichier(".pdf")))
            Dim png As String = Fichier(".png")
            Appeler(accueil, "IFenetreExportableImage", "CreerFichierImage", png)
            Using image As New Drawing.Bitmap(png)
                ' The plan image is expected at exactly 1633 × 1110 pixels.
                Assert.Equal(New Drawing.Size(1633, 1110), image.Size)
            End Using
            Dim csv As String = Fichier(".csv")
            Appeler(accueil, "IExportableExcelHtml", "GenererFichierExcel", csv, 1, 0)
            Dim lignes As String() = File.ReadAllLines(csv)
            ' The file holds one device line and one channel line; the channel line's first field
            ' is empty, and its second field joins the channel number and name with a hyphen.
            Assert.Equal(2, lignes.Length)
            Assert.Equal({"1080200115", "Cuisine centrale"}, lignes(0).Split(";"c).Take(2))
            Assert.Equal({"", "1-Chambre froide"}, lignes(1).Split(";"c).Take(2))
            Dim html As String = Fichier(".html")
            Appeler(accueil, "IExportableExcelHtml", "GenererFichierHtml", html, 1, 0)
            Assert.Contains("<td>Cuisine centrale</td>", File.ReadAllText(html))
            Assert.Equal(1, PagesDeLApercu(accueil))
        Finally
            accueil.Close()
        End Try
    End Sub
End Class
