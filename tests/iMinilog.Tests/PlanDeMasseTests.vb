Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Ralsaro.Controles.PlanDeMasse

' The site plan (RalsaroControlesPlanDeMasse): LidePlan2 with its screens and sensors, zoom, copy and paste, background
' images read from files, and the configuration window.
Public Class PlanDeMasseTests

    ' Two screens with one sensor each, in a shown form, loaded as the home window loads them.
    Private Shared Function NouveauPlan(f As Form) As LidePlan2
        Dim lp As New LidePlan2 With {.Dock = DockStyle.Fill, .Taille = New Size(100, 100), .PuissanceZoom = 5,
                                      .CouleurFond = Color.White, .PressePapier = New List(Of Object)}
        f.ClientSize = New Size(400, 400)
        f.Controls.Add(lp)
        lp.AjouterEcran(New PMEcran2 With {.NumEcran = 1, .Titre = "Cuisine", .CouleurFond = Color.Yellow})
        lp.AjouterEcran(New PMEcran2 With {.NumEcran = 2, .Titre = "Réserve", .CouleurFond = Color.Cyan})
        lp.LesPMCapteurs.Add(New PMCapteur2 With {.NumEcran = 1, .Titre = "Frigo", .Position = New PointF(30, 30), .Taille = 100,
                                                  .CouleurFond = Color.Red, .ValeurCouranteStr = "4.2", .Unite = "°C"})
        lp.LesPMCapteurs.Add(New PMCapteur2 With {.NumEcran = 2, .Titre = "Four", .Position = New PointF(70, 70), .Taille = 100,
                                                  .CouleurFond = Color.Blue, .ValeurCouranteStr = "180", .Unite = "°C"})
        lp.ChangerEcranEnCours(1)
        f.Show()
        Application.DoEvents()
        Return lp
    End Function

    ' The plan drawn to a bitmap, as ARGB values.
    Private Shared Function Pixels(lp As LidePlan2) As Integer()
        Using b As New Bitmap(lp.Width, lp.Height, Imaging.PixelFormat.Format32bppArgb)
            lp.DrawToBitmap(b, New Rectangle(0, 0, b.Width, b.Height))
            Dim d = b.LockBits(New Rectangle(0, 0, b.Width, b.Height), Imaging.ImageLockMode.ReadOnly, b.PixelFormat)
            Dim valeurs(b.Width * b.Height - 1) As Integer
            Runtime.InteropServices.Marshal.Copy(d.Scan0, valeurs, 0, valeurs.Length)
            b.UnlockBits(d)
            Return valeurs
        End Using
    End Function

    Private Shared Function Compter(lp As LidePlan2, c As Color) As Integer
        Return Pixels(lp).Count(Function(v) v = c.ToArgb)
    End Function

    <Fact>
    Public Sub Plan_DessineLEcranEnCoursEtSesCapteurs()
        Using f As New Form
            Dim lp = NouveauPlan(f)
            Assert.True(Compter(lp, Color.Yellow) > 0)
            Assert.True(Compter(lp, Color.Red) > 0)
            Assert.Equal(0, Compter(lp, Color.Cyan) + Compter(lp, Color.Blue))

            ' Changing screen draws the other one and clears a selection left on the first.
            lp.LesPMCapteurs(0).EstSelectionne = True
            lp.ChangerEcranEnCours(2)
            Assert.Equal("Réserve", lp.GetEcranEnCours.Titre)
            Assert.False(lp.PossedeAuMoinsUneSelection)
            Assert.True(Compter(lp, Color.Cyan) > 0)
            Assert.True(Compter(lp, Color.Blue) > 0)
            Assert.Equal(0, Compter(lp, Color.Yellow) + Compter(lp, Color.Red))
            ' A station still being drawn, with two points so far, leaves the rest of the plan drawn.
            lp.LesPMPostes.Add(New PMPoste2 With {.NumEcran = 2, .LesPoints = New List(Of PointF) From {New PointF(10, 10), New PointF(20, 20)}})
            Assert.True(Compter(lp, Color.Blue) > 0)
            ' A contour shown with its default empty caption is drawn.
            lp.LesPMCapteurs(1).ContourAffiche = True
            Assert.True(Compter(lp, Color.Blue) > 0)
        End Using
    End Sub

    <Fact>
    Public Sub Plan_ZoomAvantPuisArriereRevientALaVue()
        Using f As New Form
            Dim lp = NouveauPlan(f)
            Dim vue = lp.ZoneADessiner
            Dim avant = Pixels(lp)
            lp.ZoomIn()
            Assert.Equal(New RectangleF(vue.X + 2.5F, vue.Y + 2.5F, vue.Width - 5, vue.Height - 5), lp.ZoneADessiner)
            Assert.NotEqual(avant, Pixels(lp))
            lp.ZoomOut()
            Assert.Equal(vue, lp.ZoneADessiner)
            Assert.Equal(avant, Pixels(lp))
        End Using
    End Sub

    ' A screen whose background is much taller than the control first shows zoomed out (its view
    ' over 200 wide): every sensor is drawn there, and a title too small to draw is left out.
    <Fact>
    Public Sub Plan_ZoomArriereDessineTousLesCapteursSansTitre()
        Using f As New Form
            Dim lp = NouveauPlan(f)
            lp.AjouterEcran(New PMEcran2 With {.NumEcran = 3, .Titre = "Serre", .ImageFond = New Bitmap(2000, 1412)})
            lp.LesPMCapteurs.Add(New PMCapteur2 With {.NumEcran = 3, .Titre = "Frigo", .Position = New PointF(30, 30), .Taille = 100, .CouleurFond = Color.Red})
            lp.LesPMCapteurs.Add(New PMCapteur2 With {.NumEcran = 3, .Titre = "Four", .Position = New PointF(70, 70), .Taille = 100, .CouleurFond = Color.Blue})
            lp.ChangerEcranEnCours(3)
            Assert.InRange(lp.ZoneADessiner.Width, 200, 1000)
            Assert.True(Compter(lp, Color.Red) > 0)
            Assert.True(Compter(lp, Color.Blue) > 0)
            Assert.Equal(RectangleF.Empty, lp.LesPMCapteurs(3).GetRectangleTexte(lp))
        End Using
    End Sub

    <Fact>
    Public Sub Plan_CopierCollerUnCapteurSurUnAutreEcran()
        Using f As New Form
            Dim lp = NouveauPlan(f)
            Dim source = lp.LesPMCapteurs(0)
            Dim colles As New List(Of Object)
            AddHandler lp.CollerObjet, Sub(p As LidePlan2, ByRef original As Object, ByRef colle As Object) colles.Add(colle)
            source.EstSelectionne = True
            lp.Mettre_Selection_Dans_Presse_Papier()
            Assert.Same(source, Assert.Single(lp.PressePapier))

            lp.ChangerEcranEnCours(2)
            lp.Coller()
            Dim copie = Assert.IsType(Of PMCapteur2)(Assert.Single(colles))
            Assert.NotSame(source, copie)
            Assert.Equal(3, lp.LesPMCapteurs.Count)
            Assert.Equal("Frigo", copie.Titre)
            Assert.Equal(2, copie.NumEcran)
            Assert.True(copie.EstSelectionne)
            Assert.InRange(copie.Position.X, 0, 100)
            Assert.InRange(copie.Position.Y, 0, 100)
            Assert.Equal(1, source.NumEcran)
            Assert.True(lp.PlanModifie)
            Assert.True(Compter(lp, Color.Red) > 0)

            ' A room with all its corners selected is pasted one unit off.
            Dim salle As New PMPoste2 With {.NumEcran = 2, .LesPoints = New List(Of PointF) From {New PointF(10, 10), New PointF(20, 10), New PointF(20, 20)}}
            salle.LesPointsSelectionne.AddRange({0, 1, 2})
            lp.LesPMPostes.Add(salle)
            lp.Mettre_Selection_Dans_Presse_Papier()
            lp.Coller()
            Assert.Equal({New PointF(11, 11), New PointF(21, 11), New PointF(21, 21)}, lp.LesPMPostes.Last().LesPoints)
        End Using
    End Sub

    <Fact>
    Public Sub ImageDepuisFichier_PngPdfEtErreurs()
        Dim dossier = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dossier)
        Try
            ' A large picture is scaled so its longer side is 2000, a small one is kept.
            Dim grande = Path.Combine(dossier, "grande.png")
            Using b As New Bitmap(3000, 1500) : b.Save(grande, Imaging.ImageFormat.Png) : End Using
            Assert.Equal(New Size(2000, 1000), LidePlan2.ImageDepuisFichier(grande).Size)
            Dim petite = Path.Combine(dossier, "petite.png")
            Using b As New Bitmap(50, 40) : b.Save(petite, Imaging.ImageFormat.Png) : End Using
            Assert.Equal(New Size(50, 40), LidePlan2.ImageDepuisFichier(petite).Size)

            ' A one-page PDF of 2 x 1 inches, filled with red, read at 300 dpi.
            Dim pdf = Path.Combine(dossier, "plan.pdf")
            EcrirePdf(pdf, "1 0 0 rg 0 0 144 72 re f")
            Dim image = DirectCast(LidePlan2.ImageDepuisFichier(pdf), Bitmap)
            Assert.Equal(New Size(600, 300), image.Size)
            Assert.Equal(Color.Red.ToArgb, image.GetPixel(300, 150).ToArgb)

            ' A missing file and a file that is no picture give Nothing.
            Assert.Null(LidePlan2.ImageDepuisFichier(Path.Combine(dossier, "absente.png")))
            Dim texte = Path.Combine(dossier, "texte.png")
            File.WriteAllText(texte, "pas une image")
            Assert.Null(LidePlan2.ImageDepuisFichier(texte))
        Finally
            Directory.Delete(dossier, True)
        End Try
    End Sub

    ' Writes a PDF of one 144 x 72 point page drawn by the given content stream.
    Private Shared Sub EcrirePdf(chemin As String, contenu As String)
        Dim objets = {"<< /Type /Catalog /Pages 2 0 R >>", "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
                      "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 144 72] /Contents 4 0 R >>",
                      "<< /Length " & contenu.Length & " >>" & vbLf & "stream" & vbLf & contenu & vbLf & "endstream"}
        Dim pdf As New StringBuilder("%PDF-1.4" & vbLf)
        Dim positions As New List(Of Integer)
        For i = 0 To objets.Length - 1
            positions.Add(pdf.Length)
            pdf.Append((i + 1) & " 0 obj" & vbLf & objets(i) & vbLf & "endobj" & vbLf)
        Next
        Dim xref = pdf.Length
        pdf.Append("xref" & vbLf & "0 " & (objets.Length + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each p In positions
            pdf.Append(p.ToString("D10") & " 00000 n " & vbLf)
        Next
        pdf.Append("trailer" & vbLf & "<< /Size " & (objets.Length + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        File.WriteAllText(chemin, pdf.ToString, Encoding.ASCII)
    End Sub

    ' The plan panel starts as a plan that is not modifiable: its edit buttons are off until
    ' "Plan modifiable" is ticked.
    <Fact>
    Public Sub PanneauDuPlan_BoutonsDeModificationInactifsAuDepart()
        Using panneau As New LidePlanControleSimple2
            For Each nom In {"Btn_Enregistrer_Plan", "Btn_AfficherConfig", "Btn_SelectionZone", "Btn_EffacerSelection", "TB_TailleGrid",
                             "Btn_Descendre_Ordre_Ecran", "Btn_Monter_Ordre_Ecran", "Btn_Supprimer_Plan", "Btn_Ajouter_Plan"}
                Assert.False(panneau.Controls.Find(nom, True)(0).Enabled, nom)
            Next
        End Using
    End Sub

    ' The panel's Documentation button opens doc/Documentation.pdf beside the program: the build
    ' puts it there, a PDF whose text (read by ghostscript) names the panel's parts, accents kept.
    <Fact>
    Public Sub Documentation_LivreeAvecLeProgramme()
        Dim pdf = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "iMinilog", "src", "bin", "Debug", "doc", "Documentation.pdf")
        Dim texte As String = Executer("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=txtwrite -sOutputFile=- """ & pdf & """")
        For Each partie In {"Zoom", "Plan modifiable", "Enregistrer le plan", "Écrans", "Objets", "Alarmes en cours", "sélection"}
            Assert.Contains(partie, texte)
        Next
    End Sub

    <Fact>
    Public Sub FenetreConfiguration_SOuvreSurLObjetChoisi()
        Using f As New Form
            Dim lp = NouveauPlan(f)
            Dim capteur As Object = lp.LesPMCapteurs(0)
            Using config As New FRMConfigurationPlan(lp, capteur)
                config.Show()
                Application.DoEvents()
                ' The list holds both screens and the group of objects on no screen.
                Dim liste = DirectCast(config.Controls.Find("TV_ListObject", True)(0), TreeView)
                Assert.Equal({"Cuisine", "Réserve", "Aucune autre page"}, liste.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                Assert.Equal("Frigo", config.Controls.Find("Label_Titre_Selection", True)(0).Text)
                Assert.True(config.Controls.Find("Panel_Capteur", True)(0).Visible)
                Assert.False(config.Controls.Find("Panel_Ecran", True)(0).Visible)
                config.Close()
            End Using
        End Using
    End Sub
End Class
