Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Ralsaro.XMLD.iMinilog

' The device layer (RalsaroXMLDiMinilog) against the stand-in devices (stubs/iMinilideStandIn), started here on free
' ports of 127.0.0.1, with the UDP search address set to 127.0.0.1.
Public Class XMLDiMinilogTests
    Implements IClassFixture(Of XMLDiMinilogTests.Appareils)

    ''' <summary>
    ''' Device 0 answers on Adresse, device 1 (soft key refused) on the next port.
    ''' </summary>
    Public Class Appareils
        Implements IDisposable

        Public ReadOnly Simules As iMinilideStandIn.AppareilsSimules
        Public ReadOnly Adresse As String
        Public ReadOnly AdresseCleInvalide As String

        ''' <summary>
        ''' Two devices are described. The first has two channels, four measures, two alarms (one
        ''' acknowledged, one still running), two cycles (one finished, one running) and one
        ''' product. The second carries only a serial number, with cle="0".
        ''' </summary>
        Private Shared ReadOnly DONNEES As XElement =
            <iminilides>
                <iminilide S="1080200115" N="Cuisine" T="4" E="1" R="3.2" TZ="MET-1METDST" VI="1.0" ip="127.0.0.1" masque="255.0.0.0" mac="02:00:00:00:01:15" interface="W">
                    <voie I="1" F="1" N="Chambre froide" T="0" A="1" AH="4" AB="0" AD="15" E="1" U="Degré Celsius" S="°C"/>
                    <voie I="2" F="0" N="Porte" T="1" EF="Fermée" EO="Ouverte" E="0" U="Contact"/>
                    <mesure I="1" V="1" D="2026-12-14 08:00:00" M="2.8" E="0"/>
                    <mesure I="2" V="2" D="2026-12-14 08:00:00" M="0" E="0"/>
                    <mesure I="3" V="1" D="2026-12-14 09:00:00" M="4.6" E="4"/>
                    <mesure I="4" V="2" D="2026-12-14 09:00:00" M="1" E="0"/>
                    <alarme I="1" V="1" D="2026-12-14 07:00:00" F="2026-12-14 07:30:00" A="2026-12-14 07:40:00"/>
                    <alarme I="2" V="1" D="2026-12-14 08:50:00"/>
                    <cycle I="1" V="1" D="2026-12-14 06:00:00" F="2026-12-14 06:45:00" L="Lot 41" T="1" VD="63" VF="3"/>
                    <cycle I="2" V="1" D="2026-12-14 08:30:00" L="Lot 42" T="0" VD="65"/>
                    <produit C="P01" N="Gratin &amp; légumes"/>
                </iminilide>
                <iminilide S="1080200215" N="Réserve" T="0" cle="0" ip="127.0.0.1"/>
            </iminilides>

        Public Sub New()
            ' The UDP search broadcasts to this address, so the search test only ever reaches the
            ' devices started on loopback.
            Ralsaro.Sys.Preference.SetPreferenceGenerale(Constantes.NOM_PREFERENCE_ADRESSE_BROADCAST, "127.0.0.1")
            ' The data goes through a temporary file that is deleted once the loop ends, so
            ' AppareilsSimules must have read it during construction.
            Dim fichier As String = Path.GetTempFileName()
            DONNEES.Save(fichier)
            ' The system gives a free port; the next one may be taken, then another is tried.
            For essai = 1 To 10
                ' Listening on port 0 lets the system pick a free port; stopping the listener
                ' frees it again before the devices bind it.
                Dim l As New TcpListener(IPAddress.Loopback, 0)
                l.Start()
                Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
                l.Stop()
                Try
                    ' This throws if the chosen port or the next one was taken in the meantime.
                    ' The exception is swallowed and a new port is probed; after ten failures the
                    ' three fields stay unset.
                    Simules = New iMinilideStandIn.AppareilsSimules(fichier, port, 3600)
                    Adresse = "127.0.0.1:" & port
                    ' Device 1 of the data, whose soft key is refused, is reached on port + 1.
                    AdresseCleInvalide = "127.0.0.1:" & (port + 1)
                    Exit For
                Catch ex As Exception
                End Try
            Next
            File.Delete(fichier)
        End Sub

        ''' <summary>
        ''' xUnit shares one Appareils across all tests of the class and disposes it after the last
        ''' one. Acknowledgments, products and parameters written by one test therefore persist for
        ''' the tests that run later.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Simules.Arreter()
        End Sub
    End Class

    Private ReadOnly mAppareils As Appareils

    ''' <summary>
    ''' xUnit injects the shared fixture through this constructor.
    ''' </summary>
    Public Sub New(ByVal appareils As Appareils)
        mAppareils = appareils
    End Sub

    <Fact>
    Public Sub Configuration_EtVoies()
        Dim im As New iMinilide(mAppareils.Adresse, 2)
        Assert.True(im.CleSoftEstValide)
        Assert.Equal(1080200115L, im.NumeroSerie)
        Assert.Equal("Cuisine", im.Nom)
        ' The device's T="4" is what this type is checked against.
        Assert.Equal(Ralsaro.iMinilog.iMinilide.eTypeAppareil.i_MINILIDE_CONNECT, im.TypeAppareil)
        Assert.Equal(Ralsaro.iMinilog.iMinilide.eEtat.Alarme, im.Etat)
        Assert.Equal("MET-1METDST", im.TZ)
        Assert.True(im.GereVersionIMinilog("1.0.2"))
        Assert.False(im.GereVersionIMinilog("0.9"))

        Dim voies = im.GetLesVoies()
        Assert.Equal({"Chambre froide", "Porte"}, voies.Select(Function(v) v.Nom))
        ' 4.6 is measure 3, the 09:00 measure that is newest for channel I=1, and its threshold
        ' AH="4" gives 4.0.
        Assert.Equal(4.6, voies(0).ValeurEnCours, 3)
        Assert.Equal(4.0F, voies(0).AlarmeSeuilHaut)
        Assert.Equal("Lot 42", voies(0).CycleEnCours.Libelle)
        ' Started at 08:30 in the device's zone (MET), held in UTC.
        Assert.Equal(New Date(2026, 12, 14, 7, 30, 0), voies(0).CycleEnCours.DateHeureDebut)
        Assert.Equal(Ralsaro.iMinilog.Voie.eType.Contact, voies(1).Type)
        ' Channel 2 has E="0".
        Assert.False(voies(1).Affichee)
        ' Measure 4 gives channel 2 the value 1, shown with its EO text. Channel 2 has no cycle,
        ' hence Null below.
        Assert.Equal("Ouverte", voies(1).ValeurEnCoursToString)
        Assert.Null(voies(1).CycleEnCours)
    End Sub

    <Fact>
    Public Sub Mesures_ApresAvantEtSurPeriode()
        Dim im As New iMinilide(mAppareils.Adresse, 2)
        ' After a number: oldest first, so the last one is the newest; before: newest first.
        Dim apres = Mesure.GetLesMesuresApres(im, 2)
        ' Numbers above 2 are 3 and 4, both taken at 09:00 in the data. Measure 3 has E="4", which
        ' is checked as AlarmeHaut.
        Assert.Equal({3, 4}, apres.Select(Function(m) m.Numero))
        Assert.Equal(New Date(2026, 12, 14, 9, 0, 0), apres(0).DateHeureMesure)
        Assert.Equal(Ralsaro.iMinilog.iMinilide.eEtat.AlarmeHaut, apres(0).EtatAlarme)
        Assert.Equal({2, 1}, Mesure.GetLesMesuresAvant(im, 3).Select(Function(m) m.Numero))
        ' With 0, every measure is returned, newest first.
        Assert.Equal({4, 3, 2, 1}, Mesure.GetLesMesuresAvant(im, 0).Select(Function(m) m.Numero))

        ' Only the two 09:00 measures fall between 08:30 and 09:30.
        Dim periode = Mesure.GetLesMesuresSurPeriode(im, New Date(2026, 12, 14, 8, 30, 0), New Date(2026, 12, 14, 9, 30, 0))
        Assert.Equal({3, 4}, periode.Select(Function(m) m.Numero))
        Assert.Equal(4.6, periode(0).Valeur)
    End Sub

    <Fact>
    Public Sub Alarmes_AcquitteeEtCycles()
        Dim im As New iMinilide(mAppareils.Adresse, 2)
        Dim avant = Alarme.GetLesAlarmesAvant(im)
        ' Alarms come newest first, so alarm 2 (running) is at index 0 and alarm 1 (acknowledged
        ' at 07:40) is at index 1.
        Assert.Equal({2, 1}, avant.Select(Function(a) a.Numero))
        ' The running alarm ends, for now, at the last measure of its channel.
        Assert.Equal(New Date(2026, 12, 14, 9, 0, 0), avant(0).DateHeureFin)
        Assert.Equal(New Date(2026, 12, 14, 7, 40, 0), avant(1).DateHeureAcquitte)

        iMinilide.Acquitter(im)
        ' Of the alarms after number 1, only alarm 2 remains, and Acquitter has just acknowledged
        ' it.
        Dim acquittee = Alarme.GetLesAlarmesApres(im, 1).Single()
        Assert.True(acquittee.AEteAcquittee)
        ' A second acknowledgment must leave the stored acknowledgment time unchanged. Only
        ' channel 1 has alarms, hence Single.
        iMinilide.Acquitter(im)
        Assert.Equal(acquittee.DateHeureAcquitte, Alarme.GetDerniereAlarmeDeChaqueVoie(im).Single().DateHeureAcquitte)
        ' 07:10–07:20 lies inside alarm 1 (07:00–07:30), so the alarm is selected even though
        ' neither its start nor its end falls in the period.
        Assert.Equal(New Date(2026, 12, 14, 7, 40, 0), Alarme.GetLesAlarmesSurPeriode(im, New Date(2026, 12, 14, 7, 10, 0), New Date(2026, 12, 14, 7, 20, 0)).Single().DateHeureAcquitte)
        Assert.Equal(Ralsaro.iMinilog.iMinilide.eEtat.Acquittee, im.GetLesVoies()(0).EtatAlarme)

        ' Cycles come newest first, so Last is cycle 1, with T="1" and VF="3".
        Dim termine = Cycle.GetLesCyclesAvant(im).Last()
        Assert.Equal("Lot 41", termine.Libelle)
        Assert.Equal(Ralsaro.iMinilog.Cycle.eTypeCycle.TERMINE_CONFORME, termine.TypeCycle)
        Assert.Equal(3.0, termine.ValeurFin)
        Dim enCours = Cycle.GetLesCyclesApres(im, 1).Single()
        Assert.False(enCours.EstTermine)
        ' Cycle 2 has no F and no VF attributes.
        Assert.True(Double.IsNaN(enCours.ValeurFin))
        Assert.Equal(2, Cycle.GetDernierCycleDeChaqueVoie(im).Single().Numero)
    End Sub

    <Fact>
    Public Sub Produits_LusPuisEcrits()
        Dim im As New iMinilide(mAppareils.Adresse, 2)
        Dim lus = im.GetLesProduits()
        Assert.Equal("P01", lus.Single().Code)
        ' The XML literal's &amp; is read back as a plain &.
        Assert.Equal("Gratin & légumes", lus.Single().Nom)

        ' The name holds <, >, a line break and & to check that they survive a write and a read.
        Dim p As New Produits() With {.Code = "P02", .Nom = "Pâtes <fraîches>" & vbCrLf & "& sauce"}
        im.SetLesProduits(New List(Of Ralsaro.iMinilog.Produits) From {p})
        Dim ecrits = im.GetLesProduits()
        Assert.Equal("P02", ecrits.Single().Code)
        Assert.Equal(p.Nom, ecrits.Single().Nom)
    End Sub

    <Fact>
    Public Sub RechercheUDP_TrouveEtConfigure()
        If Not mAppareils.Simules.UdpActif Then
            ' Another run on this machine holds 127.0.0.1:16055: nothing to search here.
            Console.WriteLine("RechercheUDP_TrouveEtConfigure : port UDP 16055 occupé, test sauté.")
            Return
        End If
        Dim trouves = iMinilide.Rechercher(2)
        Dim im = trouves.First(Function(x) x.NumeroSerie = 1080200115L)
        Assert.Equal("Cuisine", im.Nom)
        Assert.Equal("127.0.0.1", im.Adresse)
        Assert.Equal("255.0.0.0", im.Masque)
        Assert.Equal("02:00:00:00:01:15", im.Mac)
        Assert.Equal(iMinilide.eTypeInterface.WiFi, im.TypeInterface)

        Dim reserve = trouves.First(Function(x) x.NumeroSerie = 1080200215L)
        reserve.Nom = "Réserve" & vbCrLf & "sèche"
        reserve.Masque = "255.255.0.0"
        ' The sleep gives the device time to apply the new name and mask before it is searched for
        ' again.
        reserve.EnvoyerParametres()
        Threading.Thread.Sleep(200)
        Dim trouve As iMinilide = Nothing
        ' The callback keeps only the second device, whose mask must now be the one just sent.
        iMinilide.RechercherNonBloquant(Sub(x) If x.NumeroSerie = 1080200215L Then trouve = x, 3)
        Assert.Equal("255.255.0.0", trouve.Masque)
    End Sub

    <Fact>
    Public Sub CleSoftInvalide()
        ' The address on port + 1 reaches the device whose data has cle="0".
        Dim im As New iMinilide(mAppareils.AdresseCleInvalide, 2)
        Assert.False(im.CleSoftEstValide)
        Assert.Throws(Of Exception)(Function() Mesure.GetLesMesuresAvant(im))
    End Sub

End Class
