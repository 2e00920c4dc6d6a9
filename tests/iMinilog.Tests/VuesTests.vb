Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Ralsaro.SQLite.iMinilog
Imports Base = Ralsaro.iMinilog
Imports Stockage = Ralsaro.SQLite.iMinilog.iMinilog

' The views of the program (iMinilog) as the main window opens them: the measures graph, the alarms,
' the cycles 63/10, the constat and the channel choice, on a temporary database that the test
' fills through the data layer as the polling loop does (device times in UTC, zone "UTC0"). The
' program is loaded from its own output folder, as in ProgrammeTests.
Public Class VuesTests

    Private Shared ReadOnly Programme As Assembly = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "iMinilog", "src", "bin", "Debug", "iMinilog.exe"))

    Private Class AppareilLu
        Inherits Base.iMinilide
        Public Sub New(numero_serie As Long)
            mNumeroSerie = numero_serie : mNom = "Cuisine" : mTZ = "UTC0" : mDernierAcces = New Date(2030, 1, 1)
        End Sub
    End Class

    Private Class VoieLue
        Inherits Base.Voie
        Public Sub New(numero As Integer, type As eType, etat As Base.iMinilide.eEtat)
            mNumero = numero : mNom = "Voie " & numero : mType = type : mEtatAlarme = etat : mSigleUnite = "°C"
        End Sub
    End Class

    Private Class MesureLue
        Inherits Base.Mesure
        Public Sub New(numero As Integer, voie As Integer, dh As Date, valeur As Double)
            mNumero = numero : mNumeroVoie = voie : mDateHeureMesure = Date.SpecifyKind(dh, DateTimeKind.Utc) : mValeur = valeur
        End Sub
    End Class

    Private Class AlarmeLue
        Inherits Base.Alarme
        Public Sub New(numero As Integer, debut As Date, fin As Date, acquitte As Date)
            mNumero = numero : mNumeroVoie = 1 : mDateHeureDebut = Date.SpecifyKind(debut, DateTimeKind.Utc)
            mDateHeureFin = Date.SpecifyKind(fin, DateTimeKind.Utc) : mDateHeureAcquitte = acquitte
        End Sub
    End Class

    Private Class CycleLu
        Inherits Base.Cycle
        Public Sub New(debut As Date, fin As Date)
            mNumero = 1 : mNumeroVoie = 1 : mDateHeureDebut = Date.SpecifyKind(debut, DateTimeKind.Utc)
            mDateHeureFin = Date.SpecifyKind(fin, DateTimeKind.Utc) : mLibelle = "Lot 1" : mTypeCycle = eTypeCycle.Conforme
        End Sub
    End Class

    Private Shared ReadOnly Jour As New Date(2024, 3, 5)

    ''' <summary>
    ''' A new database with one device and its channels (types and alarm states given), and each
    ''' channel's measures {minutes after 10:00 on Jour, value}. Returns the channels.
    ''' </summary>
    Private Shared Function NouvelleBase(voies As VoieLue(), ParamArray series As Double()()) As List(Of Base.Voie)
        Dim rep As String = Path.Combine(Path.GetTempPath(), "iminilog_vues_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(rep)
        Stockage.Init(Path.Combine(rep, "iMinilog.db"))
        Return AjouterAppareil(1080200115, voies, series)
    End Function

    ''' <summary>
    ''' Adds to the database a device of that serial number, its channels and their measures, as
    ''' NouvelleBase does. Returns the channels.
    ''' </summary>
    Private Shared Function AjouterAppareil(numero_serie As Long, voies As VoieLue(), ParamArray series As Double()()) As List(Of Base.Voie)
        Dim nouveau As New iMinilide() With {.Adresse = "127.0.0.1"}
        nouveau.CopieDepuis(New AppareilLu(numero_serie))
        nouveau.Enregistrer()
        Dim im = CType(iMinilide.LesiMinilides().Single(Function(x) x.NumeroSerie = numero_serie), iMinilide)
        Dim lues As New List(Of Voie)
        For Each vl In voies
            Dim v As New Voie(im)
            v.CopieDepuis(vl)
            lues.Add(v)
        Next
        Voie.EnregistrerLesVoies(lues)
        Dim mesures As New List(Of Mesure)
        For i = 0 To series.Length - 1
            For j = 0 To series(i).Length - 1 Step 2
                Dim m As New Mesure()
                m.CopieDepuis(New MesureLue(mesures.Count + 1, voies(i).Numero, Jour.AddHours(10).AddMinutes(series(i)(j)), series(i)(j + 1)))
                m.SetiMinilide(im)
                mesures.Add(m)
            Next
        Next
        Mesure.EnregistrerLesMesures(mesures, Nothing)
        ' The channels as the choice dialog hands them on: read from the database, except the
        ' type, which the table keeps for temperatures and contacts only.
        Dim enregistrees = Voie.GetLesVoies(im).Cast(Of Voie).ToList()
        For i = 0 To voies.Length - 1
            If voies(i).Type = Base.Voie.eType.TEMPERATURE_CONDUIT Then enregistrees(i).CopieDepuis(voies(i))
        Next
        Return enregistrees.Cast(Of Base.Voie).ToList()
    End Function

    Private Shared Function Vue(nom As String, ParamArray args As Object()) As Form
        Return CType(Activator.CreateInstance(Programme.GetType("iMinilog." & nom), args), Form)
    End Function

    Private Shared Function Champ(o As Object, nom As String) As Object
        Return o.GetType().GetField(nom, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Shared Function Controle(Of T As Control)(parent As Control, nom As String) As T
        Return CType(parent.Controls.Find(nom, True).Single(), T)
    End Function

    Private Shared Function Texte(nom As String) As String
        Return CStr(Programme.GetType("iMinilog.My.Resources.Resources").GetProperty(nom, BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Nothing))
    End Function

    Private Shared Function DateHeure(d As Date) As String
        Return CStr(Programme.GetType("iMinilog.Constantes").GetMethod("DateHeureToString").Invoke(Nothing, New Object() {d}))
    End Function

    Private Shared Function Cellules(lv As ListView) As List(Of String())
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray()).ToList()
    End Function

    ''' <summary>
    ''' Closes each message box as it opens and keeps its title.
    ''' </summary>
    Private Shared Function FermerLesMessages(titres As List(Of String)) As Timer
        Dim minuteur As New Timer() With {.Interval = 100}
        AddHandler minuteur.Tick, Sub()
                                      For Each m In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                          titres.Add(m.Text)
                                          m.Close()
                                      Next
                                  End Sub
        minuteur.Start()
        Return minuteur
    End Function

    ''' <summary>
    ''' Ticks or unticks a channel of a choice dialog's tree as a click does.
    ''' </summary>
    Private Shared Sub Cocher(f As Form, noeud As TreeNode, coche As Boolean)
        noeud.Checked = coche
        f.GetType().GetMethod("TVPostesCapteurs_AfterCheck", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {noeud.TreeView, New TreeViewEventArgs(noeud, TreeViewAction.ByMouse)})
    End Sub

    Private Shared Sub Attendre(condition As Func(Of Boolean))
        Dim limite As Date = Now.AddSeconds(30)
        While Not condition() AndAlso Now < limite
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Assert.True(condition())
    End Sub

    ' Mode Aucune: one graph per channel, each with the period's measures; the TEMPERATURE_CONDUIT
    ' channel is drawn in steps. The graphs of the window follow each other's display options.
    <Fact>
    Public Sub LeGraphiqueChargeLesCourbesDesVoiesSurLaPeriode()
        Dim voies = NouvelleBase({New VoieLue(1, Base.Voie.eType.Temperature, Base.iMinilide.eEtat.Normal), New VoieLue(2, Base.Voie.eType.TEMPERATURE_CONDUIT, Base.iMinilide.eEtat.Normal)},
                                 {0, 3.5, 10, 4.5, 20, 5.5, 60 * 24 * 2, 9}, {0, 40, 30, 45})
        Using f = Vue("FRMGraph", voies, Jour, Jour, True, True, Programme.GetType("iMinilog.FrmChoixCapteur+e_Mode_Superposition_Courbes").GetField("Aucune").GetValue(Nothing), False, False, -1, True)
            f.Show()
            Attendre(Function() Not CType(Champ(f, "mThreadChargementDesCourbes"), Threading.Thread).IsAlive)
            Dim graphes = CType(Champ(f, "mLesGraph"), List(Of Ralsaro.Controles.Graph.SelviLin))
            Assert.Equal(2, graphes.Count)
            Assert.Equal({3.5, 4.5, 5.5}, graphes(0).Les_Courbes.Single().Courbe.Les_Points.Select(Function(p) CDbl(p.Valeur)))
            Assert.Equal(Ralsaro.Controles.Graph.SelviLin.e_Type_Courbe.aucune, graphes(0).Les_Courbes.Single().Type_Courbe)
            Assert.Equal(2, graphes(1).Les_Courbes.Single().Courbe.Les_Points.Count)
            Assert.Equal(Ralsaro.Controles.Graph.SelviLin.e_Type_Courbe.en_escalier, graphes(1).Les_Courbes.Single().Type_Courbe)

            graphes(0).Affichage_Axes = Not graphes(1).Affichage_Axes
            graphes(0).Affichage_Delimitation_Jour = Not graphes(1).Affichage_Delimitation_Jour
            Assert.Equal(graphes(0).Affichage_Axes, graphes(1).Affichage_Axes)
            Assert.Equal(graphes(0).Affichage_Delimitation_Jour, graphes(1).Affichage_Delimitation_Jour)
            ' The table lists the times of both channels in order.
            Dim ws As Object = Champ(f, "_RGCTableau").CurrentWorksheet
            Assert.Equal({0, 10, 20, 30}, Enumerable.Range(1, ws.Rows - 1).Select(Function(r) CInt((CDate(ws.Cells(r, 0).Tag) - Jour.AddHours(10)).TotalMinutes)))
        End Using
        ' A window closed while its curves load leaves no refresh running.
        Dim fermee = Vue("FRMGraph", voies, Jour, Jour, True, True, Programme.GetType("iMinilog.FrmChoixCapteur+e_Mode_Superposition_Courbes").GetField("Aucune").GetValue(Nothing), False, False, -1, True)
        fermee.Show()
        fermee.Close()
        Attendre(Function() Not CType(Champ(fermee, "mThreadChargementDesCourbes"), Threading.Thread).IsAlive)
        Attendre(Function() Not If(CType(Champ(fermee, "mThreadTempsReel"), Threading.Thread)?.IsAlive, False))
    End Sub

    ' One group per day, newest first; the alarm still open at the channel's last measure, on a
    ' channel in alarm, reads "in progress".
    <Fact>
    Public Sub LesAlarmesSontGroupeesParJourEtLAlarmeOuverteEstEnCours()
        Dim voies = NouvelleBase({New VoieLue(1, Base.Voie.eType.Temperature, Base.iMinilide.eEtat.Alarme)}, {0, 3, 60, 8})
        Dim voie = CType(voies(0), Voie)
        Dim alarmes = {New AlarmeLue(1, Jour.AddHours(-14), Jour.AddHours(-13), New Date(2024, 3, 4, 11, 5, 0)), New AlarmeLue(2, Jour.AddHours(10.5), Jour.AddHours(11), Date.MinValue)}
        Dim enregistrees As New List(Of Alarme)
        For Each a In alarmes
            Dim x As New Alarme()
            x.CopieDepuis(a)
            x.SetiMinilide(New iMinilide(voie.IdiMinilide))
            enregistrees.Add(x)
        Next
        Alarme.EnregistrerLesAlarmes(enregistrees)
        Using f = Vue("FRMAlarmes", voies, Jour.AddDays(-1), Jour.AddHours(23))
            f.Show()
            Dim lv = Controle(Of ListView)(f, "LVAlarmes")
            Dim lignes = Cellules(lv)
            Assert.Equal(2, lignes.Count)
            Assert.Equal(2, lv.Groups.Count)
            Assert.Same(lv.Groups(0), lv.Items(0).Group)
            Assert.Equal({DateHeure(Jour.AddHours(10.5)), Texte("ALARME_EN_COURS"), Texte("AUCUN")}, {lignes(0)(2), lignes(0)(3), lignes(0)(5)})
            Assert.Equal({DateHeure(Jour.AddHours(-13)), "60 minutes"}, {lignes(1)(3), lignes(1)(4)})
            Assert.True(lv.Columns.Cast(Of ColumnHeader).All(Function(c) c.Width > 0))
        End Using
    End Sub

    ' A cooling from 75 °C: 63 °C is crossed between 65 (10:10) and 55 (10:20), 10 °C between 12
    ' (10:50) and 8 (11:00), each at the interpolated time.
    <Fact>
    Public Sub LesCycles6310DonnentLesPassagesInterpoles()
        Dim voies = NouvelleBase({New VoieLue(1, Base.Voie.eType.Temperature, Base.iMinilide.eEtat.Normal)},
                                 {0, 75, 10, 65, 20, 55, 30, 40, 40, 20, 50, 12, 60, 8, 70, 5})
        Dim c As New Cycle()
        c.CopieDepuis(New CycleLu(Jour.AddHours(10), Jour.AddHours(12)))
        c.SetiMinilide(New iMinilide(CType(voies(0), Voie).IdiMinilide))
        Cycle.EnregistrerLesCycles(New List(Of Cycle) From {c})
        Using f = Vue("FRMCycles6310", voies, Jour, Jour.AddHours(23))
            f.Show()
            Dim ligne = Cellules(Controle(Of ListView)(f, "LVCycles")).Single()
            Assert.Equal({"Lot 1", DateHeure(Jour.AddHours(10).AddMinutes(12)), DateHeure(Jour.AddHours(10).AddMinutes(55)), "43 minutes"}, {ligne(2), ligne(7), ligne(8), ligne(9)})
        End Using
    End Sub

    ' Cycles 63/10 with the channels of two devices: the cycle still running on the first takes
    ' the measures of its own device's channel, up to now.
    <Fact>
    Public Sub UnCycle6310EnCoursPrendLesMesuresDeSonAppareil()
        Dim voies = NouvelleBase({New VoieLue(1, Base.Voie.eType.Temperature, Base.iMinilide.eEtat.Normal)},
                                 {0, 75, 10, 65, 20, 55, 30, 40, 40, 20, 50, 12, 60, 8, 70, 5})
        Dim c As New Cycle()
        c.CopieDepuis(New CycleLu(Jour.AddHours(10), Date.MinValue))
        c.SetiMinilide(New iMinilide(CType(voies(0), Voie).IdiMinilide))
        Cycle.EnregistrerLesCycles(New List(Of Cycle) From {c})
        voies.AddRange(AjouterAppareil(1080200116, {New VoieLue(1, Base.Voie.eType.Temperature, Base.iMinilide.eEtat.Normal)}, {0, 3, 70, 3}))
        Using f = Vue("FRMCycles6310", voies, Jour, Jour.AddHours(23))
            f.Show()
            Dim ligne = Cellules(Controle(Of ListView)(f, "LVCycles")).Single()
            Assert.Equal({"EN COURS", DateHeure(Jour.AddHours(10).AddMinutes(12)), DateHeure(Jour.AddHours(10).AddMinutes(55))}, {ligne(6), ligne(7), ligne(8)})
        End Using
    End Sub

    ' One graph per channel of two devices, each with its alarm 1 and cycle 1: every marker is on
    ' the graph of its own device's channel.
    <Fact>
    Public Sub LesMarqueursDeDeuxAppareilsSontSurLeGraphiqueDeLeurVoie()
        Dim voies = NouvelleBase({New VoieLue(1, Base.Voie.eType.Temperature, Base.iMinilide.eEtat.Normal)}, {0, 3, 60, 4})
        voies.AddRange(AjouterAppareil(1080200116, {New VoieLue(1, Base.Voie.eType.Temperature, Base.iMinilide.eEtat.Normal)}, {0, 5, 60, 6}))
        For Each v As Voie In voies
            Dim a As New Alarme()
            a.CopieDepuis(New AlarmeLue(1, Jour.AddHours(10.2), Jour.AddHours(10.5), Date.MinValue))
            a.SetiMinilide(New iMinilide(v.IdiMinilide))
            Alarme.EnregistrerLesAlarmes(New List(Of Alarme) From {a})
            Dim c As New Cycle()
            c.CopieDepuis(New CycleLu(Jour.AddHours(10), Jour.AddHours(11)))
            c.SetiMinilide(New iMinilide(v.IdiMinilide))
            Cycle.EnregistrerLesCycles(New List(Of Cycle) From {c})
        Next
        Using f = Vue("FRMGraph", voies, Jour, Jour, True, True, Programme.GetType("iMinilog.FrmChoixCapteur+e_Mode_Superposition_Courbes").GetField("Aucune").GetValue(Nothing), False, False, -1, True)
            f.Show()
            Attendre(Function() Not CType(Champ(f, "mThreadChargementDesCourbes"), Threading.Thread).IsAlive)
            Dim graphes = CType(Champ(f, "mLesGraph"), List(Of Ralsaro.Controles.Graph.SelviLin))
            For Each nom In {"mLesLGMarqueursAlarmes", "mLesLGMarqueursCycles"}
                Dim marqueurs = CType(Champ(f, nom), Collections.IEnumerable).Cast(Of Object)()
                Assert.Equal(graphes.Cast(Of Object)(), marqueurs.Select(Function(m) m.GetType().GetField("SelviLin").GetValue(m)))
            Next
        End Using
    End Sub

    ' Thresholds 0 to 5 °C with a 20 minute delay: a 10 minute excursion keeps the channel
    ' conforming, a 30 minute one does not; min, max and average over the period.
    <Fact>
    Public Sub LeConstatCalculeLesValeursEtLaConformite()
        Dim voies = NouvelleBase({New VoieLue(1, Base.Voie.eType.Temperature, Base.iMinilide.eEtat.Normal), New VoieLue(2, Base.Voie.eType.Temperature, Base.iMinilide.eEtat.Normal)},
                                 {0, 3, 10, 6, 20, 4}, {0, 3, 10, 6, 20, 7, 30, 8, 40, 4})
        Dim type_parametres = Programme.GetType("iMinilog.FrmChoixCapteurConstats+sParametresCalculConstats")
        Dim parametres = CType(Activator.CreateInstance(GetType(List(Of )).MakeGenericType(type_parametres)), Collections.IList)
        For Each v In voies
            Dim p = Activator.CreateInstance(type_parametres)
            type_parametres.GetField("Voie").SetValue(p, v)
            type_parametres.GetField("SeuilBas").SetValue(p, 0.0)
            type_parametres.GetField("SeuilHaut").SetValue(p, 5.0)
            type_parametres.GetField("Delai").SetValue(p, 20)
            parametres.Add(p)
        Next
        Using f = Vue("FRMConstat", parametres, Jour, Jour)
            f.Show()
            Dim lv = Controle(Of ListView)(f, "LVConstat")
            Attendre(Function() lv.Items.Count = 2)
            Dim lignes = Cellules(lv)
            Assert.Equal({"3 °C", "6 °C", Math.Round(13 / 3, 2) & " °C", Texte("CONFORME")}, lignes(0).Skip(4))
            Assert.Equal({"3 °C", "8 °C", Math.Round(28 / 5, 2) & " °C", Texte("NON_CONFORME")}, lignes(1).Skip(4))
        End Using
    End Sub

    ' A predefined list saved from the chosen channels, then updated with one channel less, keeps
    ' the rows shown; choosing it ticks its channels again.
    <Fact>
    Public Sub UneListePredefinieDeConstatSEnregistreSeMetAJourEtSApplique()
        NouvelleBase({New VoieLue(1, Base.Voie.eType.Temperature, Base.iMinilide.eEtat.Normal), New VoieLue(2, Base.Voie.eType.Temperature, Base.iMinilide.eEtat.Normal)}, {0, 3}, {0, 3})
        Using minuteur = FermerLesMessages(New List(Of String)), f = Vue("FrmChoixCapteurConstats", True, False)
            f.Show()
            Dim voies = Controle(Of TreeView)(f, "TVPostesCapteurs").Nodes(0).Nodes.Cast(Of TreeNode).ToList()
            Cocher(f, voies(0), True)
            Cocher(f, voies(1), True)
            Dim liste = Controle(Of ComboBox)(f, "CBListePredefinie")
            liste.Text = "Froid"
            Controle(Of Button)(f, "BTNAjouterLP").PerformClick()
            Cocher(f, voies(1), False)
            Controle(Of Button)(f, "BTNAjouterLP").PerformClick()
            Dim lp = ListePredefinieConstat.GetLesListesPredefiniesConstat().Single()
            Assert.Equal("Froid", lp.Nom)
            Assert.Equal({1}, lp.LesLignesListePredefinieConstat.Select(Function(l) l.NumeroVoie))

            Cocher(f, voies(1), True)
            liste.SelectedIndex = -1
            liste.SelectedIndex = 0
            Assert.Equal({True, False}, voies.Select(Function(n) n.Checked))
        End Using
    End Sub

    ' With no preset stored, the presets box opens on its "new" entry. OK refuses an empty
    ' selection, then an end before the start, each with its message, and hands on the chosen
    ' channel and the whole days once both are right.
    <Fact>
    Public Sub LeChoixDesVoiesRefuseUneSelectionVideEtUneFinAvantLeDebut()
        NouvelleBase({New VoieLue(1, Base.Voie.eType.Temperature, Base.iMinilide.eEtat.Normal)}, {0, 3})
        Ralsaro.Sys.Preference.Init("iMinilogTests")
        Ralsaro.Sys.Preference.SetPreference("ConfigurationCapteur", "")
        Dim messages As New List(Of String)
        Using minuteur = FermerLesMessages(messages), f = Vue("FrmChoixCapteur", True, True, True, False, Nothing)
            f.Show()
            Assert.Equal(0, Controle(Of ComboBox)(f, "CBConfigurationsPreChargees").SelectedIndex)
            Dim ok = Controle(Of Button)(f, "BTNOk")
            ok.PerformClick()
            Cocher(f, Controle(Of TreeView)(f, "TVPostesCapteurs").Nodes(0).Nodes(0), True)
            Controle(Of DateTimePicker)(f, "DTPFin").Value = Jour
            Controle(Of DateTimePicker)(f, "DTPDebut").Value = Jour.AddDays(1)
            ok.PerformClick()
            Assert.Equal({Texte("AUCUN_CAPTEUR_SELECTIONNE"), Texte("DATE_ERRONNEES")}, messages)
            Assert.True(f.Visible)

            Controle(Of DateTimePicker)(f, "DTPDebut").Value = Jour.AddDays(-1)
            ok.PerformClick()
            Dim choix = f.GetType().GetProperty("Parametres_D_Affichage").GetValue(f)
            Assert.Equal("Voie 1", CType(choix.GetType().GetField("Les_Voies_A_Consulter").GetValue(choix), List(Of Base.Voie)).Single().Nom)
            Assert.Equal(Jour.AddDays(1).AddSeconds(-1), choix.GetType().GetField("Date_Fin").GetValue(choix))
            Assert.Equal(2, messages.Count)
        End Using
    End Sub

End Class
