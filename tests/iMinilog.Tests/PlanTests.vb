Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Ralsaro.Controles.PlanDeMasse
Imports Ralsaro.SQLite.iMinilog
Imports Base = Ralsaro.iMinilog
Imports Stockage = Ralsaro.SQLite.iMinilog.iMinilog

' The home window's site plan (iMinilog FRMAccueil.Plan/.EvenementsPlan, RalsaroControlesPlanDeMasse, RalsaroSQLiteiMinilog) on a temporary database: a plan saved
' and loaded back through the window's own methods, the plan licence that no key opens, and the
' background image that the new-screen window loads. The program is loaded from its output folder,
' as in ProgrammeTests.
Public Class PlanTests

    Private Shared ReadOnly Programme As Assembly = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "iMinilog", "src", "bin", "Debug", "iMinilog.exe"))
    Private Const Prive As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Class AppareilLu
        Inherits Base.iMinilide
        Public Sub New()
            mNumeroSerie = 1080200115 : mNom = "Cuisine" : mTZ = "MET-1METDST" : mDernierAcces = Now
        End Sub
    End Class

    Private Class VoieLue
        Inherits Base.Voie
        Public Sub New(numero As Integer)
            mNumero = numero : mNom = "Voie " & numero
        End Sub
    End Class

    ''' <summary>
    ''' A new database holding one device with channels 1 and 2, and a home window (not shown) whose
    ''' device list holds that device, as its loading fills it.
    ''' </summary>
    Private Shared Function NouvelAccueil(chemin As String) As Form
        Ralsaro.Sys.Preference.Init("iMinilogTests")
        If chemin IsNot Nothing Then
            Directory.CreateDirectory(Path.GetDirectoryName(chemin))
            Stockage.Init(chemin)
            Dim im As New iMinilide()
            im.Adresse = "127.0.0.1"
            im.CopieDepuis(New AppareilLu())
            im.Enregistrer()
            Dim voies As New List(Of Voie)
            For n = 1 To 2
                Dim v As New Voie(im)
                v.CopieDepuis(New VoieLue(n))
                voies.Add(v)
            Next
            Voie.EnregistrerLesVoies(voies)
        End If
        Dim accueil = CType(Activator.CreateInstance(Programme.GetType("iMinilog.FRMAccueil")), Form)
        Champ(accueil, "mLesiMinilides").AddRange(iMinilide.LesiMinilides())
        Return accueil
    End Function

    ''' <summary>
    ''' Saves the plan through the home window and closes it, then opens the home window again on
    ''' the same database with its plan generated, as at the next start.
    ''' </summary>
    Private Shared Function EnregistrerEtRedemarrer(accueil As Form, plan As LidePlan2) As Form
        Appeler(accueil, "EnregistrerPlan", plan)
        accueil.Dispose()
        accueil = NouvelAccueil(Nothing)
        Appeler(accueil, "GenererPlan")
        Return accueil
    End Function

    ''' <summary>
    ''' Runs ajouts with each new-screen window named by the next of noms and validated, as a user
    ''' fills it in.
    ''' </summary>
    Private Shared Sub NommerLesNouveauxEcrans(ajouts As Action, ParamArray noms As String())
        Dim suivants As New Queue(Of String)(noms)
        Using garde = Repondre(New List(Of Integer), "FRMAjouterEcran", Sub(d)
                                                                           d.GetType().GetProperty("Nom").SetValue(d, suivants.Dequeue())
                                                                           CType(Controle(d, "BTNValider"), Button).PerformClick()
                                                                       End Sub)
            ajouts()
        End Using
    End Sub

    Private Shared Function Champ(o As Object, nom As String) As Object
        Return o.GetType().GetField(nom, Prive).GetValue(o)
    End Function

    Private Shared Function Controle(o As Object, nom As String) As Object
        Return o.GetType().GetProperty(nom, Prive).GetValue(o)
    End Function

    Private Shared Function Appeler(o As Object, nom As String, ParamArray args As Object()) As Object
        Return o.GetType().GetMethod(nom, Prive).Invoke(o, args)
    End Function

    <Fact>
    Public Sub UnPlanEnregistreSeRechargeTelQuelEtLesImagesInutiliseesSeulesSontSupprimees()
        Dim chemin As String = Path.Combine(Path.GetTempPath(), "iminilog_plan_" & Guid.NewGuid.ToString("N"), "iMinilog.db")
        Dim accueil As Form = NouvelAccueil(chemin)
        Dim plan = CType(Controle(accueil, "LidePlan2"), LidePlan2)
        Dim im = CType(iMinilide.LesiMinilides().Single(), iMinilide)

        plan.AjouterEcran(New PMEcran2 With {.NumEcran = 1, .Titre = "Salle", .ImageFond = New Bitmap(40, 30), .Tag = New PlanEcran With {.Numero = 1, .Ordre = 1, .Titre = "Salle"}})
        plan.LesPMCapteurs.Add(New PMCapteur2 With {.NumEcran = 1, .Titre = "Frigo", .Position = New PointF(12.5, 40), .Taille = 80,
                               .CouleurFond = Color.FromArgb(128, 0, 0, 255), .CouleurBord = Color.Red, .Icone = New Bitmap(8, 8),
                               .Tag = New PlanVoie With {.Id = -1, .IdIminilide = im.Id, .NumeroVoie = 2}})
        Appeler(accueil, "EnregistrerPlan", plan)
        accueil.Dispose()

        Dim dossierPM As String = Path.Combine(Path.GetDirectoryName(chemin), "PM")
        File.WriteAllText(Path.Combine(dossierPM, "ancien.png"), "")
        accueil = NouvelAccueil(Nothing)
        plan = CType(Controle(accueil, "LidePlan2"), LidePlan2)
        Appeler(accueil, "GenererPlan")
        Try
            ' Without a plan licence the demo screen (-2) comes first.
            Assert.Equal({-2, 1}, plan.LesPMEcrans.Select(Function(e) e.NumEcran))
            Assert.Equal("Salle", plan.LesPMEcrans(1).Titre)
            Assert.Equal(New Size(40, 30), plan.LesPMEcrans(1).ImageFond.Size)
            Dim c As PMCapteur2 = plan.LesPMCapteurs.Single()
            Assert.Equal({"Frigo", "1", "80"}, {c.Titre, CStr(c.NumEcran), CStr(c.Taille)})
            Assert.Equal(New PointF(12.5, 40), c.Position)
            Assert.Equal({Color.FromArgb(128, 0, 0, 255).ToArgb, Color.Red.ToArgb}, {c.CouleurFond.ToArgb, c.CouleurBord.ToArgb})
            Assert.Equal(New Size(8, 8), c.Icone.Size)
            Assert.Equal({"Capteur_E1_" & im.Id & "_2.png", "Ecran_1.png"}, Directory.GetFiles(dossierPM).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Finally
            accueil.Dispose()
        End Try
    End Sub

    ' A sensor copied (its right-click Copier) and pasted on another screen is a plan row of its
    ' own for the same channel: saved, it comes back with the first at the next start.
    <Fact>
    Public Sub UnCapteurColleSurUnAutreEcranRevientAuDemarrage()
        Dim accueil As Form = NouvelAccueil(Path.Combine(Path.GetTempPath(), "iminilog_plan_" & Guid.NewGuid.ToString("N"), "iMinilog.db"))
        Dim plan = CType(Controle(accueil, "LidePlan2"), LidePlan2)
        For n = 1 To 2
            plan.AjouterEcran(New PMEcran2 With {.NumEcran = n, .Titre = "Salle " & n, .Tag = New PlanEcran With {.Numero = n, .Ordre = n, .Titre = "Salle " & n}})
        Next
        Dim capteur As New PMCapteur2 With {.NumEcran = 1, .Titre = "Frigo", .Taille = 80,
                                            .Tag = New PlanVoie With {.Id = -1, .IdIminilide = CType(iMinilide.LesiMinilides().Single(), iMinilide).Id, .NumeroVoie = 2}}
        plan.LesPMCapteurs.Add(capteur)
        plan.PressePapier = New List(Of Object) From {capteur}
        plan.ChangerEcranEnCours(2)
        plan.Coller()
        accueil = EnregistrerEtRedemarrer(accueil, plan)
        plan = CType(Controle(accueil, "LidePlan2"), LidePlan2)
        Try
            Assert.Equal({"Frigo 1", "Frigo 2"}, plan.LesPMCapteurs.Select(Function(c) c.Titre & " " & c.NumEcran).OrderBy(Function(t) t))
        Finally
            accueil.Dispose()
        End Try
    End Sub

    ' Écrans: a screen added and deleted, then "Serre RDC" added with a sensor (it takes the
    ' deleted screen's number) and the plan saved: the new screen and its sensor come back at the
    ' next start.
    <Fact>
    Public Sub UnEcranAjouteApresUneSuppressionRevientAuDemarrage()
        Dim accueil As Form = NouvelAccueil(Path.Combine(Path.GetTempPath(), "iminilog_plan_" & Guid.NewGuid.ToString("N"), "iMinilog.db"))
        Dim plan = CType(Controle(accueil, "LidePlan2"), LidePlan2)
        NommerLesNouveauxEcrans(Sub()
                                    Appeler(accueil, "AjouterEcran", plan)
                                    Appeler(accueil, "SupprimerEcran", plan, plan.GetEcranEnCours)
                                    Appeler(accueil, "AjouterEcran", plan)
                                End Sub, "Provisoire", "Serre RDC")
        plan.LesPMCapteurs.Add(New PMCapteur2 With {.NumEcran = plan.GetEcranEnCours.NumEcran, .Titre = "Frigo", .Taille = 80,
                               .Tag = New PlanVoie With {.Id = -1, .IdIminilide = CType(iMinilide.LesiMinilides().Single(), iMinilide).Id, .NumeroVoie = 1}})
        accueil = EnregistrerEtRedemarrer(accueil, plan)
        plan = CType(Controle(accueil, "LidePlan2"), LidePlan2)
        Try
            Assert.Equal({"Serre RDC"}, plan.LesPMEcrans.Where(Function(e) e.NumEcran <> -2).Select(Function(e) e.Titre))
            Assert.Equal(plan.LesPMEcrans.Last().NumEcran, plan.LesPMCapteurs.Single().NumEcran)
        Finally
            accueil.Dispose()
        End Try
    End Sub

    ' Écrans, plan modifiable: right after Monter, a right-click on the screen still highlighted
    ' opens the menu of that screen, as after a left click.
    <Fact>
    Public Sub UnClicDroitApresMonterOuvreLeMenuDeLEcranDeplace()
        Dim accueil As Form = NouvelAccueil(Path.Combine(Path.GetTempPath(), "iminilog_plan_" & Guid.NewGuid.ToString("N"), "iMinilog.db"))
        Dim plan = CType(Controle(accueil, "LidePlan2"), LidePlan2)
        Dim panneau = CType(Controle(accueil, "LidePlanControleSimple2"), LidePlanControleSimple2)
        accueil.Show()
        CType(Controle(accueil, "TCiMinilides"), TabControl).SelectedTab = CType(Controle(accueil, "TPLidePlan"), TabPage)
        NommerLesNouveauxEcrans(Sub()
                                    Appeler(accueil, "AjouterEcran", plan)
                                    Appeler(accueil, "AjouterEcran", plan)
                                End Sub, "Salle A", "Salle B")
        Dim menu As String = Nothing
        AddHandler panneau.ClickDroitListeEcran, Sub(lp, e, ecran) menu = ecran.Titre
        Try
            CType(Controle(panneau, "CheckBox_Modifiable"), CheckBox).Checked = True
            panneau.Btn_Monter_Ordre_Ecran.PerformClick()
            Dim liste = CType(Controle(panneau, "ListView_Ecran"), ListView)
            Assert.Equal({"Salle B", "Salle A"}, liste.Items.Cast(Of ListViewItem).Skip(1).Select(Function(i) i.Text))
            Assert.Equal("Salle B", liste.SelectedItems(0).Text)
            Dim point = liste.SelectedItems(0).Bounds.Location + New Size(2, 2)
            GetType(Control).GetMethod("OnMouseDown", Prive).Invoke(liste, {New MouseEventArgs(MouseButtons.Right, 1, point.X, point.Y, 0)})
            Assert.Equal("Salle B", menu)
        Finally
            ' Closing, unlike Dispose, stops the window's polling threads.
            accueil.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LaLicencePlanResteRefuseeAvecOuSansCle()
        Dim accueil As Form = NouvelAccueil(Path.Combine(Path.GetTempPath(), "iminilog_plan_" & Guid.NewGuid.ToString("N"), "iMinilog.db"))
        Dim avant As String = Ralsaro.Sys.Preference.GetPreference("ClePlan")
        Try
            For Each cle In {"", "1080200115:ABCDEF123456"}
                Ralsaro.Sys.Preference.SetPreference("ClePlan", cle)
                Assert.False(CBool(Appeler(accueil, "Possede_Lisence_Plan")))
            Next
        Finally
            Ralsaro.Sys.Preference.SetPreference("ClePlan", avant)
            accueil.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub LaFenetreNouvelEcranChargeUneImagePng()
        Dim fichier As String = Path.Combine(Path.GetTempPath(), "iminilog_plan_" & Guid.NewGuid.ToString("N") & ".png")
        Using b As New Bitmap(64, 48)
            b.Save(fichier, Imaging.ImageFormat.Png)
        End Using
        Dim fenetre = CType(Activator.CreateInstance(Programme.GetType("iMinilog.FRMAjouterEcran"), New LidePlan2(), "Nouvel écran", "Nom", "Image", ""), Form)
        ' Mono's file dialog is a form of its own: the timer types the file name in it and opens.
        Dim minuterie As New Timer With {.Interval = 200}
        AddHandler minuterie.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           Dim ouvrir = Tous(f).OfType(Of Button).FirstOrDefault(Function(b) b.Text = "Open")
                                           If ouvrir IsNot Nothing Then
                                               minuterie.Stop()
                                               Tous(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = fichier
                                               ouvrir.PerformClick()
                                           End If
                                       Next
                                   End Sub
        Try
            fenetre.Show()
            minuterie.Start()
            CType(Controle(fenetre, "Btn_Ajouter_Image"), Button).PerformClick()
            Dim limite As DateTime = Now.AddSeconds(20)
            While CStr(fenetre.GetType().GetProperty("Image").GetValue(fenetre)) = "" AndAlso Now < limite
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            End While
            Assert.Equal(fichier, fenetre.GetType().GetProperty("Image").GetValue(fenetre))
            Assert.Equal(New Size(64, 48), CType(Controle(fenetre, "PictureBox1"), PictureBox).Image.Size)
        Finally
            minuterie.Dispose()
            fenetre.Close()
            File.Delete(fichier)
        End Try
    End Sub

    Private Shared Function Tous(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(e) {e}.Concat(Tous(e)))
    End Function

End Class
