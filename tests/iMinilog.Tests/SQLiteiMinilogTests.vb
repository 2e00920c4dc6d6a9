Imports System.Data.SQLite
Imports System.IO
Imports Ralsaro.SQLite.iMinilog
Imports Base = Ralsaro.iMinilog
Imports Stockage = Ralsaro.SQLite.iMinilog.iMinilog

' The data layer (RalsaroiMinilog and RalsaroSQLiteiMinilog) on a temporary database, joined as the program joins it: what a
' device gives (here small subclasses of the RalsaroiMinilog classes, as RalsaroXMLDiMinilog fills them) is copied into the
' SQLite objects, saved, then read back.
Public Class SQLiteiMinilogTests

    ''' <summary>
    ''' Sets the zone of every saved device and the zone Lue converts into, so all expected
    ''' read-back times move together if it changes.
    ''' </summary>
    Private Const FUSEAU As String = "MET-1METDST"

    ''' <summary>
    ''' Subclassing the base device gives the test the protected fields the device layer fills;
    ''' CopieDepuis then carries them into the SQLite object.
    ''' </summary>
    Private Class AppareilLu
        Inherits Base.iMinilide
        Public Sub New(numero_serie As Long)
            ' DernierAcces is of unspecified kind and must come back unchanged (checked after the
            ' first read-back).
            mNumeroSerie = numero_serie : mNom = "Chambre froide" : mTZ = FUSEAU : mDernierAcces = New Date(2024, 1, 10, 12, 0, 0)
        End Sub
    End Class

    ''' <summary>
    ''' Channel 1 has a cycle running since 09:30 UTC, as the device layer gives it.
    ''' </summary>
    Private Class VoieLue
        Inherits Base.Voie
        Public Sub New(numero As Integer)
            mNumero = numero : mNom = "Voie " & numero
            ' Only channel 1 gets a running cycle, so voies(0).CycleEnCours is the one the Paris
            ' test reads.
            If numero = 1 Then mCycleEnCours = New Base.Cycle(New Date(2024, 1, 10, 9, 30, 0, DateTimeKind.Utc), "Lot 3", 65)
        End Sub
    End Class

    Private Class MesureLue
        Inherits Base.Mesure
        Public Sub New(numero As Integer, voie As Integer, dh As Date, valeur As Double)
            mNumero = numero : mNumeroVoie = voie : mDateHeureMesure = dh : mValeur = valeur
        End Sub
    End Class

    Private Class AlarmeLue
        Inherits Base.Alarme
        Public Sub New(numero As Integer, debut As Date, fin As Date, acquitte As Date)
            mNumero = numero : mNumeroVoie = 1 : mDateHeureDebut = debut : mDateHeureFin = fin : mDateHeureAcquitte = acquitte
        End Sub
    End Class

    Private Class CycleLu
        Inherits Base.Cycle
        Public Sub New(numero As Integer, debut As Date, fin As Date, type As eTypeCycle, valeur_fin As Double)
            ' mValeurDebut is the same for both cycles; only the final value differs, one of them
            ' NaN for the running cycle.
            mNumero = numero : mNumeroVoie = 1 : mDateHeureDebut = debut : mDateHeureFin = fin
            mLibelle = "Lot " & numero : mTypeCycle = type : mValeurDebut = 60 : mValeurFin = valeur_fin
        End Sub
    End Class

    ''' <summary>
    ''' Each call makes its own folder because per-channel measure files are created beside the
    ''' database file; Init then points the shared storage at this file, so every later data-layer
    ''' call uses it.
    ''' </summary>
    Private Shared Function NouvelleBase() As String
        Dim rep As String = Path.Combine(Path.GetTempPath(), "iminilog_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(rep)
        Dim chemin As String = Path.Combine(rep, "iMinilog.db")
        Stockage.Init(chemin)
        Return chemin
    End Function

    ''' <summary>
    ''' Runs the check with this process in the zone tz, as on a PC of that zone, then goes back.
    ''' </summary>
    Private Shared Sub DansLeFuseau(tz As String, verification As Action)
        ' Kept so the zone can be restored afterwards; restoring Nothing removes the variable
        ' again.
        Dim avant As String = Environment.GetEnvironmentVariable("TZ")
        ' ClearCachedData is needed because TimeZoneInfo.Local is cached; without it the new TZ
        ' would not be seen.
        Environment.SetEnvironmentVariable("TZ", tz) : TimeZoneInfo.ClearCachedData()
        Try
            verification()
        Finally
            ' Done in Finally so a failing check does not leave later tests in the other zone.
            Environment.SetEnvironmentVariable("TZ", avant) : TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    ''' <summary>
    ''' A connection of its own, outside the data layer, lets a test change the parameters or drop a
    ''' table under it.
    ''' </summary>
    Private Shared Sub ExecuterSQL(chemin As String, sql As String)
        Using c As New SQLiteConnection("Data Source=" & chemin)
            c.Open()
            Using cmd = c.CreateCommand()
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A measure's time as read back: saved in UTC, shown in the device's zone.
    ''' </summary>
    Private Shared Function Lue(d As Date) As Date
        ' Unspecified times are taken as this PC's local time, turned into UTC, then into the
        ' device's zone: on a PC at UTC, 10:02 in January becomes 11:02 under MET (+1 in winter).
        Return TimeZoneInfo.ConvertTime(d.ToUniversalTime(), Base.iMinilide.UnixTZToTimeZoneInfo(FUSEAU))
    End Function

    ''' <summary>
    ''' Saves a device with channels 1 and 2 and measures 1 to 3 on each (channel 2 holds twice
    ''' the value), as the polling loop does, and returns the device read back.
    ''' </summary>
    Private Shared Function EnregistrerAppareilEtMesures() As iMinilide
        Dim im As New iMinilide()
        im.Adresse = "127.0.0.1"
        im.CopieDepuis(New AppareilLu(1080103914))
        im.Enregistrer()
        Dim voies As New List(Of Voie)
        For n = 1 To 2
            Dim v As New Voie(im)
            v.CopieDepuis(New VoieLue(n))
            voies.Add(v)
        Next
        Voie.EnregistrerLesVoies(voies)
        Dim mesures As New List(Of Mesure)
        For n = 1 To 3
            For voie = 1 To 2
                Dim m As New Mesure()
                ' Numbers run 1 to 6 across both channels (n=1, voie=2 gives 2; n=3, voie=2 gives
                ' 6), and values are n*voie+0.5, so channel 2 holds 2.5, 4.5 and 6.5 at 10:01 to
                ' 10:03.
                m.CopieDepuis(New MesureLue(2 * n + voie - 2, voie, New Date(2024, 1, 10, 10, n, 0), n * voie + 0.5))
                m.SetiMinilide(im)
                mesures.Add(m)
            Next
        Next
        Mesure.EnregistrerLesMesures(mesures, Nothing)
        ' The device is read back from storage rather than returned as built, so callers check
        ' what was saved.
        Return CType(iMinilide.LesiMinilides().Single(), iMinilide)
    End Function

    Private Shared Sub VerifierMesures(im As iMinilide)
        Dim voies = Voie.GetLesVoies(im).Cast(Of Voie).ToList()
        Assert.Equal({"Voie 1", "Voie 2"}, voies.Select(Function(v) v.Nom))
        ' voies(1) is channel 2; January's whole month holds all three of its measures.
        Dim lues = voies(1).GetLesMesures(New Date(2024, 1, 1), New Date(2024, 2, 1), im.TZ)
        Assert.Equal({2.5, 4.5, 6.5}, lues.Select(Function(m) m.Valeur))
        ' lues(1) is the 10:02 measure, which comes back in the device's zone.
        Assert.Equal(Lue(New Date(2024, 1, 10, 10, 2, 0)), lues(1).DateHeureMesure)
        ' A period starting on the 11th is after every measure, so nothing is returned.
        Assert.Empty(voies(0).GetLesMesures(New Date(2024, 1, 11), New Date(2024, 2, 1), im.TZ))
        ' Measure number 4 is channel 2's measure at 10:02 (n=2, voie=2).
        Assert.Equal(4, Mesure.GetMesureEgalOuApresNumero(im, voies(1), 4).Numero)
        Assert.Equal(4, New Mesure(im, voies(1), 4).Numero)
        ' The most recent are the 10:03 measures: 5 on channel 1, 6 on channel 2.
        Assert.Equal({5, 6}, voies.Select(Function(v) Mesure.GetMesureLaPlusRecente(v, im.TZ).Numero))
    End Sub

    <Fact>
    Public Sub Init_CreeLesTablesPuisAccepteUneBaseExistante()
        Dim chemin = NouvelleBase()
        Dim tables As New List(Of String)
        Using c As New SQLiteConnection("Data Source=" & chemin)
            c.Open()
            Using cmd = c.CreateCommand()
                ' sqlite_sequence is made by SQLite itself for AUTOINCREMENT tables, so it is left
                ' out to keep the list to the schema.
                cmd.CommandText = "SELECT name FROM sqlite_master WHERE type='table' AND name<>'sqlite_sequence' ORDER BY name"
                Using dr = cmd.ExecuteReader()
                    While dr.Read() : tables.Add(dr.GetString(0)) : End While
                End Using
            End Using
        End Using
        Assert.Equal({"alarmes", "cycles", "iminilides", "lignes_liste_predefinie_constat", "listes_predefinies_constat",
                      "mesures", "parametres", "plan_ecrans", "plan_voies", "voies"}, tables)
        Dim im As New iMinilide()
        ' A saved device is the marker that a second Init on the existing file keeps the data
        ' rather than recreating it.
        im.Enregistrer()
        Stockage.Init(chemin)
        Assert.Single(iMinilide.LesiMinilides())
        ' A newly created base stores measures in one file per device and channel.
        Assert.Equal(Stockage.eMethodeTableMesure.UnFichierParIminilideParVoie, Stockage.GetMethodeTableMesure())
    End Sub

    <Fact>
    Public Sub UnSeulFichier_AppareilVoiesMesuresAlarmesCycles_PuisDeplacement()
        Dim chemin = NouvelleBase()
        ' Changes the stored measure method before anything is saved, so this test's first half
        ' works on a single file.
        ExecuterSQL(chemin, "UPDATE parametres SET valeur='0' WHERE nom='methode_table_mesures'")
        Dim im = EnregistrerAppareilEtMesures()
        Assert.Equal(1080103914L, im.NumeroSerie)
        Assert.Equal("Chambre froide", im.Nom)
        Assert.Equal("127.0.0.1", im.Adresse)
        Assert.Equal(New Date(2024, 1, 10, 12, 0, 0), im.DernierAcces)
        Assert.True(im.Actif AndAlso im.CleSoftEstValide)
        VerifierMesures(im)

        ' First is channel 1, the channel every AlarmeLue and CycleLu is given.
        Dim v As Voie = Voie.GetLesVoies(im).Cast(Of Voie).First()
        Dim alarmes As New List(Of Alarme)
        For Each al_lue In {New AlarmeLue(1, New Date(2024, 1, 10, 10, 0, 0), New Date(2024, 1, 10, 10, 30, 0), New Date(2024, 1, 10, 11, 0, 0)),
                         New AlarmeLue(2, New Date(2024, 1, 10, 14, 0, 0), New Date(2024, 1, 10, 14, 5, 0), Date.MinValue)}
            Dim a As New Alarme()
            a.CopieDepuis(al_lue)
            a.SetiMinilide(im)
            alarmes.Add(a)
        Next
        Alarme.EnregistrerLesAlarmes(alarmes)
        Dim al = v.GetLesAlarmes(New Date(2024, 1, 10), New Date(2024, 1, 11), im.TZ)
        Assert.Equal({1, 2}, al.Select(Function(a) a.Numero))
        Assert.True(al(0).AEteAcquittee)
        Assert.False(al(1).AEteAcquittee)
        ' The end and the acknowledgement come back in the device's zone, as the measures and the bounds.
        Assert.Equal(Lue(New Date(2024, 1, 10, 14, 5, 0)), al(1).DateHeureFin)
        Assert.Equal(Lue(New Date(2024, 1, 10, 11, 0, 0)), al(0).DateHeureAcquitte)
        ' The next day holds neither alarm, so bounds filter on the alarm times.
        Assert.Empty(v.GetLesAlarmes(New Date(2024, 1, 11), New Date(2024, 1, 12), im.TZ))
        ' Bounds taken from this PC's clock are of Local kind.
        Assert.Equal(2, v.GetLesAlarmes(New Date(2024, 1, 10, 0, 0, 0, DateTimeKind.Local), New Date(2024, 1, 11, 0, 0, 0, DateTimeKind.Local), im.TZ).Count)

        Dim cycles As New List(Of Cycle)
        For Each lu In {New CycleLu(1, New Date(2024, 1, 10, 8, 0, 0), New Date(2024, 1, 10, 9, 0, 0), Base.Cycle.eTypeCycle.TERMINE_NON_CONFORME, 3.5),
                        New CycleLu(2, New Date(2024, 1, 10, 9, 30, 0), Date.MinValue, Base.Cycle.eTypeCycle.EN_COURS, Double.NaN)}
            Dim c As New Cycle()
            c.CopieDepuis(lu)
            c.SetiMinilide(im)
            cycles.Add(c)
        Next
        Cycle.EnregistrerLesCycles(cycles)
        Dim cy = v.GetLesCycle(New Date(2024, 1, 10), New Date(2024, 1, 11), im.TZ)
        Assert.Equal({"Lot 1", "Lot 2"}, cy.Select(Function(c) c.Libelle))
        Assert.True(cy(0).EstTermine)
        ' TERMINE_NON_CONFORME is saved and read back as NonConforme.
        Assert.Equal(Base.Cycle.eTypeCycle.NonConforme, cy(0).TypeCycle)
        Assert.Equal(3.5, cy(0).ValeurFin)
        Assert.False(cy(1).EstTermine)
        Assert.True(Double.IsNaN(cy(1).ValeurFin))
        ' The running cycle ends now, in the time of its start, and is saved again still running.
        Assert.InRange(cy(1).DateHeureFin, Now.AddMinutes(-1), Now)
        ' Saving the cycle again with its end set to now must not make it finished, as the next
        ' line checks.
        CType(cy(1), Cycle).Enregistrer()
        Assert.False(v.GetLesCycle(New Date(2024, 1, 10), New Date(2024, 1, 11), im.TZ)(1).EstTermine)
        Assert.Equal(2, v.GetLesCycle(New Date(2024, 1, 10, 0, 0, 0, DateTimeKind.Local), New Date(2024, 1, 11, 0, 0, 0, DateTimeKind.Local), im.TZ).Count)

        ' A base of a version without the parameters table keeps its measures in the one file.
        ExecuterSQL(chemin, "DROP TABLE parametres")
        ' Init on a base with no parameters table falls back to the single-file method.
        Stockage.Init(chemin)
        Assert.Equal(Stockage.eMethodeTableMesure.UnSeulFichierPourToutesLesDonnees, Stockage.GetMethodeTableMesure())
        Stockage.DeplacerMesuresVersUnFichierParIminilideParVoie()
        Assert.Equal(Stockage.eMethodeTableMesure.UnFichierParIminilideParVoie, Stockage.GetMethodeTableMesure())
        ' The moved file for channel 2 sits in a folder named from the serial number and the
        ' device id, beside the database.
        Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(chemin), "1080103914_" & im.Id, "2.db")))
        ' The same reads succeed after the move, so no measure is lost or renumbered.
        VerifierMesures(im)
        ' Once in per-channel mode a second move raises an exception.
        Assert.ThrowsAny(Of Exception)(Sub() Stockage.DeplacerMesuresVersUnFichierParIminilideParVoie())
    End Sub

    <Fact>
    Public Sub UnFichierParVoie_MesuresEnregistreesEtRelues()
        ' The path is not needed: Init has already pointed the storage at the new base.
        NouvelleBase()
        ' Saving an empty channel list must go through without error.
        Voie.EnregistrerLesVoies(New List(Of Voie))
        Dim im = EnregistrerAppareilEtMesures()
        VerifierMesures(im)
        ' Measures of two devices on the same channel number, saved together, each go to their own device.
        Dim autre As New iMinilide()
        autre.CopieDepuis(New AppareilLu(1080103915))
        autre.Enregistrer()
        Dim v As New Voie(autre)
        v.CopieDepuis(New VoieLue(2))
        Voie.EnregistrerLesVoies(New List(Of Voie) From {v})
        Dim mesures As New List(Of Mesure)
        For Each appareil In {im, autre}
            Dim m As New Mesure()
            ' Both measures carry number 7 on channel 2; the value is the serial number Mod 10 (4
            ' for im, 5 for autre), so the read-back value shows which device each went to.
            m.CopieDepuis(New MesureLue(7, 2, New Date(2024, 1, 10, 11, 0, 0), appareil.NumeroSerie Mod 10))
            m.SetiMinilide(appareil)
            mesures.Add(m)
        Next
        Mesure.EnregistrerLesMesures(mesures, Nothing)
        For Each appareil In {im, autre}
            ' Last is channel 2 for both devices; starting at 10:30 leaves out im's 10:01 to 10:03
            ' measures, so a single 11:00 measure is expected.
            Dim lue = Voie.GetLesVoies(appareil).Cast(Of Voie).Last().GetLesMesures(New Date(2024, 1, 10, 10, 30, 0), New Date(2024, 2, 1), im.TZ)
            Assert.Equal(CDbl(appareil.NumeroSerie Mod 10), lue.Single().Valeur)
        Next
    End Sub

    ' On a PC in Paris, measures saved at 10:01, 10:02 and 10:03: a period that ends at 10:02
    ' holds two. A running cycle's start, given in UTC, comes back in UTC and ends now in UTC.
    <Fact>
    Public Sub EnHeureDeParis_FinDePeriodeEtCycleEnCoursEnUTC()
        DansLeFuseau("Europe/Paris", Sub()
                                         NouvelleBase()
                                         Dim im = EnregistrerAppareilEtMesures()
                                         Dim voies = Voie.GetLesVoies(im).Cast(Of Voie).ToList()
                                         Assert.Equal(2, voies(1).GetLesMesures(New Date(2024, 1, 10), New Date(2024, 1, 10, 10, 2, 0), im.TZ).Count)
                                         ' DateTime equality ignores Kind, so this checks that the
                                         ' clock value stays 09:30 and is not shifted to Paris
                                         ' time.
                                         Assert.Equal(New Date(2024, 1, 10, 9, 30, 0), voies(0).CycleEnCours.DateHeureDebut)
                                         Assert.InRange(voies(0).CycleEnCours.DateHeureFin, Date.UtcNow.AddMinutes(-1), Date.UtcNow)
                                     End Sub)
    End Sub

    <Fact>
    Public Sub CalculerLigneConstat_MinMaxMoyenneEtDepassementsPlusLongsQueLeDelai()
        ' One value a minute: out of [0, 10] for 2 minutes (10:02 to 10:04), then for 11 minutes
        ' (10:05 to 10:16); only the second lasts longer than the 5-minute delay.
        Dim valeurs As Double() = {5, 5, 12, 12, 5, 14, 14, 14, 14, 14, 14, 14, 14, 14, 14, 14, 4}
        Dim mesures As New List(Of Base.Mesure)
        For i = 0 To valeurs.Length - 1
            ' Index i is both the measure number and the minute, so a value's position gives its
            ' time.
            mesures.Add(New MesureLue(i, 1, New Date(2024, 1, 10, 10, i, 0), valeurs(i)))
        Next
        ' The bounds are 0 and 10, and the last argument is the 5-minute delay a run outside them
        ' must exceed.
        Dim l = Base.Mesure.CalculerLigneConstat(mesures, 0, 10, 5)
        Assert.Equal(4.0, l.Min)
        Assert.Equal(14.0, l.Max)
        ' The mean is compared to six decimals, over all 17 values.
        Assert.Equal(valeurs.Average(), l.Moy, 6)
        Assert.False(l.Conformite)
        Dim d = l.LesDepassements.Single()
        ' The reported run starts at the first 14, index 5.
        Assert.Equal(New Date(2024, 1, 10, 10, 5, 0), d.DateHeureDebut.DateTime)
        ' 11 minutes is 10:16, when the value 4 comes back inside, minus 10:05.
        Assert.Equal(TimeSpan.FromMinutes(11), d.TimeSpam)

        ' With no measures the mean is NaN and the line stays conforming.
        Dim vide = Base.Mesure.CalculerLigneConstat(New List(Of Base.Mesure), 0, 10, 5)
        Assert.True(Double.IsNaN(vide.Moy) AndAlso vide.Conformite)
    End Sub

    <Fact>
    Public Sub UnixTZToTimeZoneInfo_HeureEteEtRegles()
        Dim met = Base.iMinilide.UnixTZToTimeZoneInfo("MET-1METDST")
        Assert.Equal(TimeSpan.FromHours(1), met.GetUtcOffset(New Date(2024, 1, 15, 12, 0, 0)))
        Assert.Equal(TimeSpan.FromHours(2), met.GetUtcOffset(New Date(2024, 7, 15, 12, 0, 0)))
        ' Summer time starts on the last Sunday of March at 02:00 and ends on the last Sunday of
        ' October at 03:00.
        Assert.Equal(TimeSpan.FromHours(1), met.GetUtcOffset(New Date(2024, 3, 31, 1, 30, 0)))
        Assert.Equal(TimeSpan.FromHours(2), met.GetUtcOffset(New Date(2024, 3, 31, 3, 30, 0)))
        ' 27 October 2024 is the last Sunday of October, so 03:30 is already back on winter time.
        Assert.Equal(TimeSpan.FromHours(1), met.GetUtcOffset(New Date(2024, 10, 27, 3, 30, 0)))
        ' M3.2.0 and M11.1.0 put the change on the second Sunday of March (10 March 2024) and the
        ' first Sunday of November (3 November 2024), so 15 March is on -4 and 4 November on -5.
        Dim est = Base.iMinilide.UnixTZToTimeZoneInfo("EST5EDT,M3.2.0,M11.1.0")
        Assert.Equal(TimeSpan.FromHours(-4), est.GetUtcOffset(New Date(2024, 3, 15, 12, 0, 0)))
        Assert.Equal(TimeSpan.FromHours(-5), est.GetUtcOffset(New Date(2024, 11, 4, 12, 0, 0)))
    End Sub

    <Fact>
    Public Sub Licence_Plan_RefuseLaCle()
        ' This device is never saved; the key is refused and GerePlan stays False on it.
        Dim im As New AppareilLu(654321)
        Assert.False(Base.iMinilide.Licence_Plan(im, "PALAIS000001"))
        Assert.False(im.GerePlan)
    End Sub

End Class
