Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Ralsaro.SQLite.iMinilog
Imports Stockage = Ralsaro.SQLite.iMinilog.iMinilog

' The settings, products, language and views of the program (iMinilog), driven through its own windows.
' The program is loaded from its output folder, as in ProgrammeTests; the products come from the
' stand-in device of XMLDiMinilogTests.
Public Class ParametresTests
    Implements IClassFixture(Of XMLDiMinilogTests.Appareils)

    Private Shared ReadOnly Programme As Assembly = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "iMinilog", "src", "bin", "Debug", "iMinilog.exe"))
    Private Const MEMBRES As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public

    Private ReadOnly mAdresse As String

    Public Sub New(ByVal appareils As XMLDiMinilogTests.Appareils)
        mAdresse = appareils.Adresse
    End Sub

    Private Shared Function Fenetre(nom As String, ParamArray args As Object()) As Form
        Return CType(Activator.CreateInstance(Programme.GetType("iMinilog." & nom), args), Form)
    End Function

    Private Shared Function Appeler(o As Object, methode As String, ParamArray args As Object()) As Object
        Dim t As Type = If(TypeOf o Is String, Programme.GetType("iMinilog." & CStr(o)), o.GetType())
        Return t.GetMethod(methode, MEMBRES).Invoke(If(TypeOf o Is String, Nothing, o), args)
    End Function

    Private Shared Function Membre(Of T)(o As Object, nom As String) As T
        Return CType(o.GetType().GetProperty(nom, MEMBRES).GetValue(o), T)
    End Function

    Private Shared Function Controle(Of T As Control)(parent As Control, nom As String) As T
        Return CType(parent.Controls.Find(nom, True).Single(), T)
    End Function

    Private Shared Function Lignes(f As Form) As String()
        Return Controle(Of ListView)(f, "LVProduits").Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text).ToArray()
    End Function

    Private Shared Sub ExecuterSQL(chemin As String, sql As String)
        Using c As New SQLiteConnection("Data Source=" & chemin)
            c.Open()
            Using cmd = c.CreateCommand()
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Function Mesures(im As iMinilide) As String()
        Return Voie.GetLesVoies(im).Cast(Of Voie).SelectMany(Function(v) v.GetLesMesures(New Date(2000, 1, 1), New Date(2100, 1, 1), im.TZ).Select(Function(m) v.Numero & ":" & m.Valeur)).ToArray()
    End Function

    ' "One file per channel" of the database window, on a database that keeps its measures in the
    ' main file: the move that BTNMethodeMesure_Click runs, logged through the window (its progress
    ' window is left out: Mono's scrolling there waits for an X event that the window threads of
    ' other tests can take); every measure is read back from the channel files, and the window then
    ' lists them.
    <Fact>
    Public Sub BaseDeDonnees_UnFichierParVoieGardeToutesLesMesures()
        Dim rep As String = Path.Combine(Path.GetTempPath(), "iminilog_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(rep)
        Dim chemin As String = Path.Combine(rep, "iMinilog.db")
        Stockage.Init(chemin)
        ExecuterSQL(chemin, "UPDATE parametres SET valeur='0' WHERE nom='methode_table_mesures';" &
                    "INSERT INTO iminilides (numero_serie, nom, type, dernier_acces, adresse, etat, valeurs_resumees, tz) VALUES (1080200115, 'Cuisine', 4, '2024-01-10 10:00:00', '127.0.0.1', 0, '', 'MET-1METDST');" &
                    "INSERT INTO voies (id_iminilide, numero, nom, type, etat_ferme, etat_ouvert, controle_alarme, alarme_seuil_bas, alarme_seuil_haut, etat_alarme) VALUES (1, 1, 'Frigo', 0, '', '', 0, 0, 0, 0), (1, 2, 'Four', 0, '', '', 0, 0, 0, 0);" &
                    "INSERT INTO mesures (numero, id_iminilide, numero_voie, dateheure_mesure, valeur, etat_alarme) VALUES (1, 1, 1, '2024-01-10 10:00:00', 2.5, 0), (2, 1, 2, '2024-01-10 10:00:00', 60, 0), (3, 1, 1, '2024-01-10 10:15:00', 3.5, 0)")
        Dim im = CType(iMinilide.LesiMinilides().Single(), iMinilide)
        Assert.Equal({"1:2.5", "1:3.5", "2:60"}, Mesures(im))

        Using f = Fenetre("FRMBaseDeDonnees")
            f.Show()
            Assert.True(Controle(Of Button)(f, "BTNMethodeMesure").Visible)
            Dim journal As String = Path.Combine(rep, "copie_mesures.txt")
            f.GetType().GetField("mCheminFichierLog", MEMBRES).SetValue(f, journal)
            Dim evenement = GetType(Stockage).GetEvent("OnMessageLog")
            Dim ecrire = [Delegate].CreateDelegate(evenement.EventHandlerType, f, f.GetType().GetMethod("IMessageLog_OnMessageLog", MEMBRES))
            evenement.AddEventHandler(Nothing, ecrire)
            Try
                Stockage.DeplacerMesuresVersUnFichierParIminilideParVoie()
            Finally
                evenement.RemoveEventHandler(Nothing, ecrire)
            End Try
            Appeler(f, "InitialiserFenetre")
            Assert.False(Controle(Of Button)(f, "BTNMethodeMesure").Visible)
            Assert.Equal({"iMinilide 1080200115", "1080200115_1\1.db", "1080200115_1\2.db", "Total"}, Controle(Of ListView)(f, "LVFichiersMesures").Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Assert.Contains("Traitement terminé", File.ReadAllText(journal))
        End Using
        Assert.Equal(Stockage.eMethodeTableMesure.UnFichierParIminilideParVoie, Stockage.GetMethodeTableMesure())
        Assert.Equal({"1:2.5", "1:3.5", "2:60"}, Mesures(im))
        Assert.True(File.Exists(Path.Combine(rep, "1080200115_1", "2.db")))
    End Sub

    ' The database window shows the PM folder beside the database, and its "Plan de masse" Ouvrir
    ' gives it to Explorer (a script on PATH in its place).
    <Fact>
    Public Sub BaseDeDonnees_OuvrirLeDossierDuPlan()
        Dim rep As String = Path.Combine(Path.GetTempPath(), "iminilog_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(rep, "PM"))
        Stockage.Init(Path.Combine(rep, "iMinilog.db"))
        Using garde = Repondre(New List(Of Integer)), explorateur As New Ouvreur("explorer.exe"), f = Fenetre("FRMBaseDeDonnees")
            f.Show()
            Assert.Equal(Path.Combine(rep, "PM") & Path.DirectorySeparatorChar, Controle(Of TextBox)(f, "TXTCheminFicherImagePlan").Text)
            Controle(Of Button)(f, "BtnOuvrirRepertoirePlan").PerformClick()
            Assert.Equal(Path.Combine(rep, "PM") & Path.DirectorySeparatorChar, explorateur.Recu())
        End Using
        ' The database's own button selects the file by its full path.
        Using garde = Repondre(New List(Of Integer)), explorateur As New Ouvreur("explorer.exe"), f = Fenetre("FRMBaseDeDonnees")
            f.Show()
            Controle(Of Button)(f, "BTNOuvrirRepertoire").PerformClick()
            Assert.Equal("/select," & Path.Combine(rep, "iMinilog.db"), explorateur.Recu())
        End Using
    End Sub

    ' The Contact window's portal link goes to the desktop's opener (a script on PATH).
    <Fact>
    Public Sub Contact_LeLienDuPortailVaALOuvreur()
        Using garde = Repondre(New List(Of Integer)), ouvreur As New Ouvreur("xdg-open"), f = Fenetre("FRMContact")
            f.Show()
            Appeler(f, "LLPortail_LinkClicked", Nothing, New LinkLabelLinkClickedEventArgs(Nothing))
            Assert.Equal("http://portail-capteurs.example/", ouvreur.Recu())
        End Using
    End Sub

    ' The products window on the stand-in device: a product added with the automatic code, the list
    ' exported to CSV (";", UTF-8 with a BOM) and imported back in the program's own format, then
    ' the whole list sent to the device while a filter hides a row; an unsent change (a removal, a rename) asks before closing.
    <Fact>
    Public Sub Produits_AjoutExportImportEtEnvoiDeTouteLaListe()
        Dim im As New Ralsaro.XMLD.iMinilog.iMinilide(mAdresse, 2)
        Dim csv As String = Path.GetTempFileName()
        Dim messages As New List(Of Integer)
        Using garde = Repondre(messages), f = Fenetre("FRMProduits", im)
            f.Show()
            Controle(Of Button)(f, "BTNAjouter").PerformClick()
            Controle(Of TextBox)(f, "TBNom").Text = "Crème brûlée"
            Controle(Of Button)(f, "BTNEnregistrer").PerformClick()
            Dim liste = Lignes(f)
            Assert.Equal({"P01|Gratin & légumes", "0001|Crème brûlée"}, liste)

            Appeler(f, "GenererFichierCSV", csv)
            Assert.Equal(New Byte() {&HEF, &HBB, &HBF}, File.ReadAllBytes(csv).Take(3))
            Assert.Equal("Code;Product;", File.ReadAllLines(csv)(0))
            Dim fichier As New Ralsaro.IO.Fichier(csv, Ralsaro.IO.General.eTypeOuvertureFichier.LectureSeuleNonBlocante) With {.EncodageParDefaut = Text.Encoding.UTF8}
            Appeler(f, "AjouterListeDepuisFichierCSV", fichier, True, True, ";")
            Assert.Equal(liste, Lignes(f))

            ' The products hidden by the filter are sent too.
            Controle(Of TextBox)(f, "TBFiltre").Text = "crème"
            Assert.Equal({"0001|Crème brûlée"}, Lignes(f))
            Controle(Of Button)(f, "BTNEnvoyerAppareil").PerformClick()
            Assert.Equal(liste, im.GetLesProduits().Select(Function(p) p.Code & "|" & p.Nom))
            Assert.Single(messages)
            Controle(Of Button)(f, "BTNRetirer").PerformClick()
            f.Close()
            Assert.Equal(2, messages.Count)
            Assert.False(f.Visible)
            ' A rename alone asks too.
            Using g = Fenetre("FRMProduits", im)
                g.Show()
                Controle(Of ListView)(g, "LVProduits").Items(1).Selected = True
                Controle(Of TextBox)(g, "TBNom").Text = "Crème caramel"
                Controle(Of Button)(g, "BTNEnregistrer").PerformClick()
                Assert.Equal({"P01|Gratin & légumes", "0001|Crème caramel"}, Lignes(g))
                g.Close()
                Assert.Equal(3, messages.Count)
            End Using
        End Using
    End Sub

    ' A list imported through the import choices: a header row, "," and ANSI; then codes and ";"
    ' in UTF-8 without a BOM, whose first bytes are kept.
    <Fact>
    Public Sub Produits_ImportCsvAvecEnTeteEtAutreSeparateur()
        Dim ansi As String = Path.GetTempFileName()
        File.WriteAllBytes(ansi, Text.Encoding.GetEncoding(1252).GetBytes("Nom,Prix" & vbCrLf & "Crème,2" & vbCrLf & "Pâté,3" & vbCrLf))
        Dim utf8 As String = Path.GetTempFileName()
        File.WriteAllText(utf8, "A1;Crème" & vbLf, New Text.UTF8Encoding(False))
        Dim cases As String() = {"CKB_Header", "CKB_Comma"}
        Dim choisir As Action(Of Form) = Sub(d)
                                             For Each c In cases
                                                 Controle(Of CheckBox)(d, c).Checked = True
                                             Next
                                             Controle(Of ComboBox)(d, "CBOX_Encoding").SelectedIndex = If(cases.Length = 2, 1, 0)
                                             Controle(Of Button)(d, "BTN_OK").PerformClick()
                                         End Sub
        Using garde = Repondre(New List(Of Integer), "FRMChoixImportProduit", choisir), f = Fenetre("FRMProduits", New Ralsaro.XMLD.iMinilog.iMinilide(mAdresse, 2))
            f.Show()
            Appeler(f, "ChoixImport", New Ralsaro.IO.Fichier(ansi, Ralsaro.IO.General.eTypeOuvertureFichier.LectureSeuleNonBlocante))
            Assert.Equal({"0001|Crème", "0002|Pâté"}, Lignes(f))
            cases = {"CKB_CodeProduit", "CKB_Semicolon", "CKB_Space"}
            Appeler(f, "ChoixImport", New Ralsaro.IO.Fichier(utf8, Ralsaro.IO.General.eTypeOuvertureFichier.LectureSeuleNonBlocante))
            Assert.Equal({"A1|Crème"}, Lignes(f))
        End Using
    End Sub

    ' The program started on a temporary database: each view gets a tab, a tab click brings its
    ' view forward, "close all" leaves the home window; the status bar shows a message on one line
    ' and in full on a click; a language is saved (SetCultureInfo, read back by GetCultureInfo) and
    ' the main window is rebuilt with its menu item hidden, its texts and messages in that language,
    ' also when the click comes in a call from a thread of another language (a device update).
    <Fact>
    Public Sub FenetrePrincipale_OngletsToutFermerEtLangue()
        Dim chemin As String = Path.Combine(Path.GetTempPath(), "iMinilog-" & Guid.NewGuid.ToString("N") & ".db")
        Dim programme As New Thread(Sub() ParametresTests.Programme.EntryPoint.Invoke(Nothing, New Object() {New String() {chemin}}))
        programme.IsBackground = True
        programme.SetApartmentState(ApartmentState.STA)
        programme.Start()
        Dim culture = Globalization.CultureInfo.DefaultThreadCurrentUICulture
        Dim culture_du_fil = Thread.CurrentThread.CurrentUICulture
        Dim principale As Form = Nothing
        Dim limite As DateTime = Now.AddSeconds(60)
        While principale Is Nothing AndAlso Now < limite
            Thread.Sleep(500)
            For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.FullName = "iMinilog.FRMMainMDI" AndAlso x.IsHandleCreated).ToList()
                ' The Load's status messages run DoEvents, which may run this Invoke inside the
                ' Load, while the window is still being shown (Activate then does nothing).
                If CBool(f.Invoke(Function() f.Visible AndAlso f.MdiChildren.Any(Function(c) c.Visible) AndAlso Not Environment.StackTrace.Contains("FRMMainMDI_Load"))) Then principale = f
            Next
        End While
        Assert.NotNull(principale)
        Try
            Dim resultats As New List(Of Object)
            Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("nl")
            principale.Invoke(Sub()
                                  Dim accueil As Form = Appeler(principale, "GetFRMAccueil")
                                  Dim onglets = Controle(Of ToolStrip)(principale, "TSOnglets").Items
                                  For Each n In {"A", "B"}
                                      Appeler(principale, "ChargerFenetreEnfant", Fenetre("FRMEnfantMainMDI", n, "Vue " & n))
                                  Next
                                  resultats.Add(onglets.OfType(Of ToolStripButton).Count())
                                  onglets.OfType(Of ToolStripButton).First(Function(b) b.Tag Is accueil).PerformClick()
                                  resultats.Add(principale.ActiveMdiChild Is accueil)
                                  Membre(Of ToolStripButton)(principale, "TSBToutFermer").PerformClick()
                                  resultats.Add(principale.MdiChildren.Single() Is accueil)
                                  resultats.Add(onglets.OfType(Of ToolStripButton).Count())
                                  Appeler(principale, "SetTSSLPrincipale", "Ligne 1" & Environment.NewLine & "ligne 2")
                                  resultats.Add(Text.RegularExpressions.Regex.IsMatch(Membre(Of ToolStripStatusLabel)(principale, "TSSLPrincipal").Text, "^\d\d/\d\d/\d{4} \d\d:\d\d:\d\d Ligne 1 ligne 2$"))
                                  Dim messages As New List(Of Integer)
                                  Using garde = Repondre(messages)
                                      Membre(Of ToolStripStatusLabel)(principale, "TSSLPrincipal").PerformClick()
                                  End Using
                                  resultats.Add(messages.Count)
                                  Membre(Of ToolStripMenuItem)(principale, "EnglishToolStripMenuItem").PerformClick()
                                  resultats.Add(CType(Appeler("Fonctions", "GetCultureInfo"), Globalization.CultureInfo).Name)
                                  resultats.Add(Membre(Of ToolStripMenuItem)(principale, "EnglishToolStripMenuItem").Available)
                                  resultats.Add(Membre(Of ToolStripMenuItem)(principale, "FrenchToolStripMenuItem").Available)
                                  resultats.Add(principale.MdiChildren.Single() Is Appeler(principale, "GetFRMAccueil"))
                                  For Each langue In {"FrenchToolStripMenuItem", "EnglishToolStripMenuItem", "FrenchToolStripMenuItem"}
                                      Membre(Of ToolStripMenuItem)(principale, langue).PerformClick()
                                      resultats.Add(Membre(Of ToolStripMenuItem)(principale, "FichierToolStripMenuItem").Text)
                                      resultats.Add(ParametresTests.Programme.GetType("iMinilog.My.Resources.Resources").GetProperty("VOUS_DEVEZ_CHOISIR_AU_MOINS_UN_CAPTEUR", MEMBRES).GetValue(Nothing))
                                  Next
                              End Sub)
            Assert.Equal(New Object() {3, True, True, 1, True, 1, "en", False, True, True,
                                       "&Fichier", "Vous devez choisir au moins un capteur", "&File", "You must choose at least one sensor",
                                       "&Fichier", "Vous devez choisir au moins un capteur"}, resultats)
        Finally
            Appeler("Fonctions", "SetCultureInfo", "fr")
            Globalization.CultureInfo.DefaultThreadCurrentUICulture = culture
            Thread.CurrentThread.CurrentUICulture = culture_du_fil
            ' The main window's FormClosed ends the process: it is unhooked, then closing the window
            ' closes the home window (its device threads stop) and ends the program's thread, which
            ' would otherwise take the X events of the other tests' windows.
            GetType(Form).GetEvent("FormClosed").RemoveEventHandler(principale, [Delegate].CreateDelegate(GetType(FormClosedEventHandler), principale, principale.GetType().GetMethod("FRMMainMDI_FormClosed", MEMBRES)))
            principale.Invoke(Sub() principale.Close())
            programme.Join(10000)
        End Try
    End Sub

End Class
