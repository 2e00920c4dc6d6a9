' Provides the home form's setup and its print preview and printing. The constructor styles the
' iMinilide list view, builds one ten-image list shared by the list view and the tab control, and
' places the toolbar buttons right to left from the form's width. Preview and printing both start
' from GenererDocumentExport. Preview turns the document into DDL text for a modal preview form.
' Printing lays the document out with a DocumentRenderer and sends it through a MigraDoc print
' document using the caller's printer settings.
Imports Ralsaro
Imports Ralsaro.Controles
Imports Ralsaro.Controles.PlanDeMasse
Imports Ralsaro.Controles.Apercu
Imports Ralsaro.iMinilog
Imports Ralsaro.iMinilog.Beans
Imports Ralsaro.Sys
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.IO
Imports MigraDocCore.Rendering
Imports MigraDoc.Rendering.Printing
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Ralsaro.iMinilog.Controles

Partial Public Class FRMAccueil : Inherits FRMEnfantMainMDI
    Implements IFenetreExportableImage
    Implements IFenetreImprimable
    Implements IFenetreExportable
    Implements IExportableExcelHtml

    'Système (sans Designer)
    Dim mChargerUniquementEtatGeneral As Boolean = False
    ''' <summary>
    ''' Constructeur de la classe
    ''' </summary>
    Public Sub New()
        MyBase.New(My.Resources.LISTE_IMINILIDES, My.Resources.PAGE_RESUMANT_IMINILIDES)
        mEstFermable = False
        ' Cet appel est requis par le concepteur.
        Me.InitializeComponent()
        ' Ajouter une initialisation quelconque après l'appel InitializeComponent().
        Me.LViMinilides.CouleurFondEntete = System.Drawing.Color.DarkSlateGray
        Me.LViMinilides.CouleurSeparations = System.Drawing.Color.Gray
        Me.LViMinilides.EpaisseurSeparations = 1
        Me.LViMinilides.CouleurTexte = System.Drawing.Color.WhiteSmoke
        Me.LViMinilides.TailleTexte = 10
        Me.LViMinilides.GrasTexte = True

        ' When the designer created a components container, the image list is registered in it so
        ' it is disposed along with the form; otherwise it is created on its own.
        If components IsNot Nothing Then
            Me.ILiMinilide = New ImageList(components)
        Else
            Me.ILiMinilide = New ImageList()
        End If

        If Me.ILiMinilide IsNot Nothing Then
            Me.ILiMinilide.TransparentColor = System.Drawing.Color.Transparent
            Me.ILiMinilide.Images.Add(My.Resources.poste)
            Me.ILiMinilide.Images.Add(My.Resources.disconnect)
            Me.ILiMinilide.Images.Add(My.Resources.iminilide_32)
            Me.ILiMinilide.Images.Add(My.Resources.table)
            Me.ILiMinilide.Images.Add(My.Resources.mosaique)
            Me.ILiMinilide.Images.Add(My.Resources.question)
            Me.ILiMinilide.Images.Add(My.Resources.symbole_iminilide)
            Me.ILiMinilide.Images.Add(My.Resources.symbole_iminilidecuisine)
            Me.ILiMinilide.Images.Add(My.Resources.symbole_sguard)
            Me.ILiMinilide.Images.Add(My.Resources.symbole_iminilidehf)

            ' Key names are set by index in the same order the images were added, so index and key
            ' always name the same picture; inserting an image means shifting both sequences.
            Me.ILiMinilide.Images.SetKeyName(0, "poste.png")
            Me.ILiMinilide.Images.SetKeyName(1, "disconnect.png")
            Me.ILiMinilide.Images.SetKeyName(2, "iminilide_32.png")
            Me.ILiMinilide.Images.SetKeyName(3, "table.png")
            Me.ILiMinilide.Images.SetKeyName(4, "mosaique.png")
            Me.ILiMinilide.Images.SetKeyName(5, "question.png")
            Me.ILiMinilide.Images.SetKeyName(6, "symbole_iminilide.png")
            Me.ILiMinilide.Images.SetKeyName(7, "symbole_iminilidecuisine.png")
            Me.ILiMinilide.Images.SetKeyName(8, "symbole_sguard .png")
            Me.ILiMinilide.Images.SetKeyName(9, "symbole_iminilidehf.png")
            ' Both controls share one list, so a given image index shows the same picture in the
            ' list view and on the tabs.
            Me.LViMinilides.SmallImageList = Me.ILiMinilide
            Me.TCiMinilides.ImageList = Me.ILiMinilide
        End If

        BTNAjouter.Visible = True
        BTNRechercheriMinilides.Visible = True
        Me.TPiMinilidesListe.Controls.Add(Me.BTNAjouter)
        Me.TPiMinilidesListe.Controls.Add(Me.BTNRechercheriMinilides)
        ' Buttons are laid out from the form's right edge leftwards: with a form 800 wide and a
        ' search button 100 wide, search sits at X=670; an add button 80 wide then sits at
        ' 670-80-10=580, and the show/hide button goes 10 pixels left of that.
        BTNRechercheriMinilides.Location = New Point(Me.Width - BTNRechercheriMinilides.Width - 30, 0)
        BTNAjouter.Location = New Point(BTNRechercheriMinilides.Location.X - BTNAjouter.Width - 10, 0)
        BTNAfficherMasquerVoies.Location = New Point(BTNAjouter.Location.X - BTNAfficherMasquerVoies.Width - 10, 0)
        LBLNbiMinilides.Location = New Point(0, 3)
        LBLNbiMinilides.Text = ""
        Me.TPiMinilidesListe.Controls.Add(Me.BTNAfficherMasquerVoies)
        ' The list view starts just below the button row and fills the rest of the tab page; for a
        ' page 400 high and buttons 25 high, it sits at Y=25 and is 375 high.
        LViMinilides.Location = New Point(0, Me.BTNAjouter.Height)
        LViMinilides.Width = TPiMinilidesListe.Width - 0
        LViMinilides.Height = TPiMinilidesListe.Height - Me.BTNAjouter.Height - 0
        ' The checkbox is placed flush with the form's right edge on the top row.
        CBAfficherVoie.Location = New Point(Me.Width - CBAfficherVoie.Width, 0)
    End Sub

    Private mDateHeureDernierTimeriMinilide As DateTime = Now
    Private mLesiMinilides As List(Of Ralsaro.iMinilog.iMinilide) = New List(Of Ralsaro.iMinilog.iMinilide)

    Private mListeDesSuppressionDuPlan As New List(Of Object)

#Region "Enregistrement"
#Region "Plan"
#End Region

#End Region

#Region "Mise en page générale de l'export"
    ''' <summary>
    ''' Exports of this form are always laid out in portrait.
    ''' </summary>
    Public ReadOnly Property OrientationPourTraitementDeTexte As MigraDocCore.DocumentObjectModel.Orientation Implements IFenetreExportable.OrientationPourTraitementDeTexte
        Get
            Return MigraDocCore.DocumentObjectModel.Orientation.Portrait
        End Get
    End Property

    ''' <summary>
    ''' Apercu
    ''' </summary>
    Private Sub Apercu() Implements IFenetreImprimable.Apercu
        ' The preview form receives the document as DDL text rather than as an object, and is
        ' disposed explicitly because a form shown with ShowDialog is not disposed when it closes.
        Dim apercuform As Ralsaro.Controles.Apercu.FrmApercu = New Ralsaro.Controles.Apercu.FrmApercu
        Dim mDocument As Document
        Dim texte As String

        mDocument = GenererDocumentExport()
        texte = DdlWriter.WriteToString(mDocument)

        apercuform.Ddl = texte
        apercuform.ShowDialog()
        apercuform.Dispose()
    End Sub

    ''' <summary>
    ''' Impression
    ''' </summary>
    Private Sub Imprimer(ByVal parametres_impression As System.Drawing.Printing.PrinterSettings) Implements IFenetreImprimable.Imprimer
        Dim mDocument As Document
        mDocument = GenererDocumentExport()

        Dim renderer As DocumentRenderer
        renderer = New DocumentRenderer(mDocument)
        ' PrepareDocument lays out the pages before the renderer is handed to the print document,
        ' so FormattedDocument and its page count are available.
        renderer.PrepareDocument()

        Dim pageCount As Integer 'pour récupérer le nombre de page

        If TypeOf (renderer) Is DocumentRenderer Then
            Dim printableDocument As DocumentRenderer = renderer
            pageCount = printableDocument.FormattedDocument.PageCount

        End If

        Dim printDoc As PrintDocument

        printDoc = New MigraDocPrintDocument()
        ' The caller's printer settings decide printer and options, and the window title becomes
        ' the job name in the print queue.
        CType(printDoc, MigraDocPrintDocument).PrinterSettings = parametres_impression
        CType(printDoc, MigraDocPrintDocument).Renderer = renderer
        CType(printDoc, MigraDocPrintDocument).DocumentName = Me.Text

        printDoc.Print()
    End Sub

#End Region

End Class
