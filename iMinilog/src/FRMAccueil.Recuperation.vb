' Runs an endless polling loop that reads each registered iMinilide at its address and copies its
' state and history into the local SQLite store. Each pass takes a snapshot of the shared device
' list under a lock, then screens every eligible device by serial number, soft key and supported
' iMinilog version. It then copies the device details and channels, followed by measures, alarms
' and cycles; stored first and last record numbers limit each download to records outside the
' range already kept. Form updates go through Me.Invoke and status text through SetTSSLPrincipale.
' Between passes the loop sleeps, unless a priority device was requested.
Imports Ralsaro.SQLite.iMinilog

Imports Ralsaro.XMLD.iMinilog

Imports System.Threading
Imports System.Globalization


Imports Ralsaro

Imports Ralsaro.iMinilog


Imports MigraDocCore.Rendering
Imports MigraDoc.RtfRendering
Imports MigraDocCore.DocumentObjectModel

Partial Public Class FRMAccueil
    Inherits FRMEnfantMainMDI
    Implements IFenetreExportableImage, IFenetreImprimable, IFenetreExportable, IExportableExcelHtml

#Region "Récupération des informations"

    ''' <summary>
    ''' Worker body whose While (True) loop has no normal exit: the method returns only when a
    ''' ThreadAbortException is caught or an exception escapes the per-device handler. An abort at
    ''' any stage ends it quietly, after setting the stop status if it happens while a device is
    ''' being processed. Any other error on one device is logged and followed by a 5 second pause
    ''' before the loop moves on. Form updates (menus, table, plan, warning) are made through
    ''' Me.Invoke, which runs the delegate on the form's thread and blocks this thread until it
    ''' returns.
    ''' </summary>
    Private Sub RecupererInformationsiMinilides()
        Try
            ' Sets this thread's UI culture from the application setting so that every
            ' My.Resources string formatted below resolves in that language. Any failure other
            ' than an abort is swallowed and the thread keeps its default culture. An abort at
            ' this point ends the method before any device is contacted.
            Dim lCultureInfo As System.Globalization.CultureInfo = iMinilog.GetCultureInfo()
            System.Threading.Thread.CurrentThread.CurrentUICulture = lCultureInfo
        Catch ex1 As Threading.ThreadAbortException
            Exit Sub
        Catch ex2 As Exception
        End Try
        ' Serial numbers, as text, of devices already reported as needing a newer iMinilog. The
        ' list is declared outside the While loop, so it lasts as long as this method runs. A
        ' device that fails the version check on every pass therefore raises the warning once, on
        ' the first pass, and is skipped silently afterwards.
        Dim luListeVersion As New List(Of String)
        '
        Dim luDelegateMettreAJourIMinilides As MettreAJourLesiMinilidesListeCallBack
        ' Both delegates are built once before the loop and reused for every Invoke in every pass.
        Dim lDelegateMettreAJourMenus As MettreAJourMenusFRMainMdiCallBack

        ' ********************************
        ' * Récupération des informations
        ' *******************************
        Try
            luDelegateMettreAJourIMinilides = AddressOf MettreAJourLesiMinilideListe
            lDelegateMettreAJourMenus = AddressOf MettreAJourMenusFRMainMdi
            '
            While (True)
                ' Written at the start of every pass, before the snapshot is taken or any device
                ' is contacted. It is stored in a form field, not a local, so the rest of the form
                ' can see when the current pass began.
                mDateHeureDernierTimeriMinilide = Now
                '
                Dim llesiMinilidesSQLiteClone() As SQLite.iMinilog.iMinilide
                ' *************************************
                ' * Clone de la collection d'iMinilide
                ' ************************************
                SyncLock mLesiMinilides
                    ' An upper bound of Count - 1 sizes the array to exactly Count slots. With an
                    ' empty collection the bound is -1, which ReDim turns into a zero-length
                    ' array. The For Each below then does nothing, and the "no device registered"
                    ' status is shown at the end of the pass.
                    ReDim llesiMinilidesSQLiteClone(mLesiMinilides.Count - 1)
                    '
                    mLesiMinilides.CopyTo(llesiMinilidesSQLiteClone)
                End SyncLock
                ' The snapshot is walked outside the lock, so the lock is held only for the copy
                ' and never during the slow exchanges with the devices. Devices added to or
                ' removed from mLesiMinilides during a pass are seen only on the next pass.
                For Each liMinilide As SQLite.iMinilog.iMinilide In llesiMinilidesSQLiteClone
                    Try
                        ' Selection rule: with no priority device set, every active device is
                        ' processed. When miMinilideAChargerEnPriorite is set, only the device
                        ' with the same Id is processed, active or not, and every other device is
                        ' skipped for this pass. Example: priority Id 7 with devices 3 (active)
                        ' and 7 (inactive) means only device 7 is contacted.
                        If ((miMinilideAChargerEnPriorite Is Nothing AndAlso liMinilide.Actif) OrElse (miMinilideAChargerEnPriorite IsNot Nothing AndAlso liMinilide.Id = miMinilideAChargerEnPriorite.Id)) Then
                            ' Three gates follow, in this order. First, a reported serial that
                            ' differs from the stored one and is greater than -1 is recorded as
                            ' NumeroSerieIPUsurpee, and nothing else is done for this device.
                            ' Second, an invalid soft key is stored, saved and reported. Third,
                            ' otherwise the usurped marker is cleared and the version check runs.
                            ' Example: stored serial 1234 with reported 5678 marks the address as
                            ' usurped; when a later pass reads 1234 again, the marker is reset.
                            SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_INFORMATIONS_IMINILIDE, liMinilide.Nom, liMinilide.Adresse))
                            '
                            Dim luiMinilideXMLD As New XMLD.iMinilog.iMinilide(liMinilide.Adresse, 4)
                            ' ******************************************
                            ' * Mise à jour des informations sur l'iMinilide
                            ' *****************************************
                            If (liMinilide.AUnNumeroSerie AndAlso luiMinilideXMLD.NumeroSerie <> liMinilide.NumeroSerie AndAlso luiMinilideXMLD.NumeroSerie > -1) Then
                                ' *******************************************
                                ' * L'iMinilide a changé : l'utilisateur a rebooté
                                ' * un autre iMinilide sur l'adresse utilisée
                                ' ******************************************
                                liMinilide.NumeroSerieIPUsurpee = luiMinilideXMLD.NumeroSerie
                            ElseIf (Not luiMinilideXMLD.CleSoftEstValide) Then
                                ' *****************************************
                                ' * La clé soft de l'iMinilide est invalide
                                ' ****************************************
                                liMinilide.CleSoftEstValide = luiMinilideXMLD.CleSoftEstValide
                                ' *****************************************
                                ' * Une fois la clé enregistrée en base de données
                                ' * on ne peut plus changer cette valeur   
                                ' * pour des raisons de sécurité. Il faut
                                ' * supprimer l'iMinilide de la base
                                ' * et le rajouter.
                                ' ****************************************              
                                liMinilide.Enregistrer()
                                '
                                SetTSSLPrincipale(liMinilide.NumeroSerie & " : " & My.Resources.Resources.CLE_SOFT_INVALIDE)
                            Else
                                ' *********************************************
                                ' * L'iMinilide n'a plus d'adresse IP usurpée
                                ' ********************************************
                                liMinilide.ReinitialiserNumeroSerieIPUsurpee()
                                '
                                If (Not luiMinilideXMLD.GereVersionIMinilog(iMinilog.Constantes.VersionProduit)) Then
                                    ' Version gate: when the device cannot work with
                                    ' iMinilog.Constantes.VersionProduit, nothing is copied or
                                    ' saved for it on any pass. The warning is raised only if its
                                    ' serial is not yet in luListeVersion.
                                    If (Not luListeVersion.Contains(luiMinilideXMLD.NumeroSerieToString)) Then
                                        ' The serial is recorded before the message is shown. The
                                        ' Contains test above therefore suppresses the warning
                                        ' from the next pass on, even if the display below throws.
                                        luListeVersion.Add(luiMinilideXMLD.NumeroSerieToString)
                                        ' Builds a multi-line warning from resource strings: the
                                        ' device serial, the minimum iMinilog version the device
                                        ' reports, the running version, and then download
                                        ' instructions. The parts are joined with vbCrLf, and a
                                        ' blank line separates the groups.
                                        Dim lsMessagesErreur As String = String.Format(My.Resources.Resources.IMINILIDE_NECESSITE_VERSION_PLUS_RECENTE_IMINILOG, luiMinilideXMLD.NumeroSerieToString) & " :" & vbCrLf & "" & " - " & String.Format(My.Resources.Resources.VERSION_IMINILOG_NECESSAIRE, luiMinilideXMLD.VersionMinimumIMinilog) & "" & vbCrLf & " - " & String.Format(My.Resources.Resources.VERSION_IMINILOG_EN_COURS, iMinilog.Constantes.VersionProduit) & vbCrLf & vbCrLf & My.Resources.Resources.TELECHARGEZ_DERNIER_VERSION_IMINILOG & vbCrLf & My.Resources.Resources.NECESSAIRE_POSSEDER_COMPTE_TELECHARGER & vbCrLf & vbCrLf & My.Resources.Resources.SANS_VERSION_RECENTE_PAS_POSSIBLE_RECUPERER_INFORMATIONS
                                        Dim lDelegateAfficherMessage As New AfficherMessageAvertissementCallBack(AddressOf AfficherMessageAvertissement)
                                        ' The warning is shown on the form's thread. Because
                                        ' Invoke is synchronous, polling of the remaining devices
                                        ' waits until AfficherMessageAvertissement returns.
                                        Me.Invoke(lDelegateAfficherMessage, lsMessagesErreur)
                                    End If
                                Else
                                    ' Copies the details just read from the device onto the stored
                                    ' record. This must happen before Enregistrer below, so that
                                    ' the saved row and the menus refreshed afterwards reflect the
                                    ' device's current state.
                                    liMinilide.CopieDepuis(luiMinilideXMLD)
                                    ' *************************************************
                                    ' * Sauvegarde et mise à jour du plan
                                    ' ************************************************
                                    SetTSSLPrincipale(String.Format(My.Resources.Resources.ENREGISTREMENT_INFORMATIONS_IMINILIDE, liMinilide.Nom, liMinilide.Adresse))
                                    ' Persists the device record before any of its channels or
                                    ' history are written, so the rows saved below always
                                    ' reference an up-to-date device.
                                    liMinilide.Enregistrer()
                                    ' Refreshes the menus on the form's thread right after the
                                    ' save. An exception raised by the menu update is rethrown
                                    ' here by Invoke and handled by the per-device Catch, which
                                    ' skips the rest of this device.
                                    Me.Invoke(lDelegateMettreAJourMenus)
                                    '
                                    SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_VOIES_IMINILIDES, liMinilide.Nom, liMinilide.Adresse))
                                    ' Channels come back as the common Ralsaro.iMinilog.Voie type.
                                    ' Each one is rebuilt as a SQLite Voie constructed with
                                    ' liMinilide, so every stored channel is tied to this device.
                                    Dim lLesVoiesXMLD As List(Of Ralsaro.iMinilog.Voie) = luiMinilideXMLD.GetLesVoies()
                                    Dim lLesVoiesSQLite As New List(Of SQLite.iMinilog.Voie)
                                    For Each lVoieXMLD As Ralsaro.iMinilog.Voie In lLesVoiesXMLD
                                        Dim lVoieSQLite As New SQLite.iMinilog.Voie(liMinilide)
                                        lVoieSQLite.CopieDepuis(lVoieXMLD)
                                        '
                                        lLesVoiesSQLite.Add(lVoieSQLite)
                                    Next
                                    SetTSSLPrincipale(String.Format(My.Resources.Resources.ENREGISTREMENT_DE_VOIES_DEPUIS_IMINILIDE, lLesVoiesSQLite.Count, liMinilide.NumeroSerie, liMinilide.Adresse))
                                    ' All channels of the device are saved in a single call. When
                                    ' the device reports no channels, the call still happens, with
                                    ' an empty list.
                                    SQLite.iMinilog.Voie.EnregistrerLesVoies(lLesVoiesSQLite)
                                    '
                                    Try
                                        SetTSSLPrincipale(My.Resources.Resources.MISE_A_JOUR_TABLEAU)
                                        ' Table refresh. Any failure other than an abort is
                                        ' swallowed, so a refresh error does not prevent the plan
                                        ' update and history download that follow.
                                        Me.Invoke(luDelegateMettreAJourIMinilides)
                                    Catch ex1 As System.Threading.ThreadAbortException
                                        Exit Sub
                                    Catch ex2 As Exception
                                    End Try
                                    Try
                                        SetTSSLPrincipale(My.Resources.Resources.MISE_A_JOUR_DU_PLAN)
                                        Dim luDelegateMettreAJourPlan As New MettreAJourValeurPlanCallBack(AddressOf MettreAJourValeurPlan)
                                        ' Plan refresh, guarded the same way as the table refresh:
                                        ' only an abort ends the method, and other errors are
                                        ' ignored.
                                        Me.Invoke(luDelegateMettreAJourPlan)
                                    Catch ex1 As System.Threading.ThreadAbortException
                                        Exit Sub
                                    Catch ex2 As Exception
                                    End Try
                                    ' **********************
                                    ' * Mesures
                                    ' ********************
                                    If (Not mChargerUniquementEtatGeneral) Then
                                        ' Holds records downloaded in device form before they are
                                        ' converted. The same list serves both the fetch after the
                                        ' newest stored measure and the fetch before the oldest
                                        ' one. It is cleared after each save, so the second fetch
                                        ' starts empty.
                                        Dim llesMesuresAEnregistrer As New List(Of XMLD.iMinilog.Mesure)
                                        ' *********************************
                                        ' * Récupération des dernières mesures
                                        ' ********************************
                                        SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_DERNIER_NUMERO_MESURE, liMinilide.NumeroSerie))
                                        ' Number of the newest measure already stored for this
                                        ' device. A value greater than 0 selects the incremental
                                        ' path, which fetches newer measures and then older ones.
                                        ' A value of 0 or less selects the first-time branch
                                        ' further down.
                                        Dim lDerniereMesureiMinilide As Long = liMinilide.GetNumeroDerniereMesure()
                                        If (lDerniereMesureiMinilide > 0) Then
                                            SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_DES_MESURES_IMINILIDE_APRES_MESURES, liMinilide.NumeroSerie, lDerniereMesureiMinilide.ToString))
                                            ' Incremental fetch of the measures numbered after the
                                            ' stored newest one.
                                            llesMesuresAEnregistrer.AddRange(XMLD.iMinilog.Mesure.GetLesMesuresApres(luiMinilideXMLD, lDerniereMesureiMinilide))
                                            ' ************************************
                                            ' * Enregistrement des mesures récupérées
                                            ' ***********************************
                                            SetTSSLPrincipale(String.Format(My.Resources.Resources.ENREGISTREMENT_MESURES_RECUPEREES_IMINILIDE, liMinilide.NumeroSerie))
                                            ' When the device has nothing new, neither the save
                                            ' nor the marker update runs, and the newest marker
                                            ' keeps its value.
                                            If (llesMesuresAEnregistrer.Count > 0) Then
                                                Dim lesMesuresSQLiteAEnregistrer As New List(Of SQLite.iMinilog.Mesure)
                                                For Each lMesureXMLD As XMLD.iMinilog.Mesure In llesMesuresAEnregistrer
                                                    Dim lMesureSQLite As New SQLite.iMinilog.Mesure()
                                                    ' Each measure is copied field by field, then bound
                                                    ' to liMinilide through SetiMinilide, so the saved
                                                    ' row belongs to this device and not to whatever the
                                                    ' device object carried.
                                                    lMesureSQLite.CopieDepuis(lMesureXMLD)
                                                    ' ***********************************************
                                                    ' * Mise à jour de l'iMinilide associée
                                                    ' **********************************************
                                                    lMesureSQLite.SetiMinilide(liMinilide)
                                                    '
                                                    lesMesuresSQLiteAEnregistrer.Add(lMesureSQLite)
                                                Next
                                                SQLite.iMinilog.Mesure.EnregistrerLesMesures(lesMesuresSQLiteAEnregistrer, Nothing)
                                                ' The new newest marker is taken from the final
                                                ' element, so the code reads GetLesMesuresApres
                                                ' results as running from oldest to newest. Example:
                                                ' stored marker 120 and fetched 121 to 125 give a
                                                ' marker of 125, and the next pass asks for measures
                                                ' after 125.
                                                Dim lDerniereMesuresiMinilidePersistee As Long = lesMesuresSQLiteAEnregistrer(lesMesuresSQLiteAEnregistrer.Count - 1).Numero
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.DEFINITION_DERNIERE_MESURE_RECUPEREE, lDerniereMesuresiMinilidePersistee.ToString))
                                                ' The marker moves only after EnregistrerLesMesures
                                                ' returns. If the save throws, the per-device Catch
                                                ' leaves the old marker in place, and the same range
                                                ' is requested again on a later pass.
                                                liMinilide.SetNumeroDerniereMesure(lDerniereMesuresiMinilidePersistee)
                                                ' ****************************************
                                                ' * Réinitialisation des collections
                                                ' ***************************************
                                                llesMesuresAEnregistrer.Clear()
                                            End If
                                            ' *********************************
                                            ' * Récupération des premières mesures
                                            ' ********************************
                                            Dim lPremiereMesureiMinilide As Long = liMinilide.GetNumeroPremiereMesure()
                                            ' Backfill of older measures. It runs whenever an
                                            ' oldest-measure marker exists and asks the device for
                                            ' measures numbered before it, so the stored history
                                            ' grows backwards across passes.
                                            If (lPremiereMesureiMinilide > 0 AndAlso llesMesuresAEnregistrer.Count < 200) Then
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_MESURES_IMINILIDE_AVANT_MESURE, liMinilide.NumeroSerieToString, lPremiereMesureiMinilide.ToString))
                                                llesMesuresAEnregistrer.AddRange(XMLD.iMinilog.Mesure.GetLesMesuresAvant(luiMinilideXMLD, lPremiereMesureiMinilide))
                                                ' ************************************
                                                ' * Enregistrement des mesures récupérées
                                                ' ***********************************
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.ENREGISTREMENT_MESURES_RECUPEREES_IMINILIDE, liMinilide.NumeroSerieToString))
                                                ' An empty result leaves the oldest marker
                                                ' unchanged, and the same request is repeated on the
                                                ' next pass.
                                                If (llesMesuresAEnregistrer.Count > 0) Then
                                                    Dim lesMesuresSQLiteAEnregistrer As New List(Of SQLite.iMinilog.Mesure)
                                                    For Each lMesureXMLD As XMLD.iMinilog.Mesure In llesMesuresAEnregistrer
                                                        Dim lMesureSQLite As New SQLite.iMinilog.Mesure()
                                                        lMesureSQLite.CopieDepuis(lMesureXMLD)
                                                        ' ***********************************************
                                                        ' * Mise à jour de l'iMinilide associée
                                                        ' **********************************************
                                                        lMesureSQLite.SetiMinilide(liMinilide)
                                                        '
                                                        lesMesuresSQLiteAEnregistrer.Add(lMesureSQLite)
                                                    Next
                                                    '
                                                    SQLite.iMinilog.Mesure.EnregistrerLesMesures(lesMesuresSQLiteAEnregistrer, Nothing)
                                                    ' Here the final element becomes the new oldest
                                                    ' marker, so a backward fetch is read as running
                                                    ' from newest to oldest. Example: stored marker 80
                                                    ' and fetched 79 down to 60 give a new oldest marker
                                                    ' of 60.
                                                    Dim lPremiereMesuresiMinilidePersistee As Long = lesMesuresSQLiteAEnregistrer(lesMesuresSQLiteAEnregistrer.Count - 1).Numero
                                                    SetTSSLPrincipale(String.Format(My.Resources.Resources.DEFINITION_PREMIERE_MESURE_RECUPEREE, lPremiereMesuresiMinilidePersistee.ToString))
                                                    ' As with the newest marker, this update happens
                                                    ' only after a successful save.
                                                    liMinilide.SetNumeroPremiereMesure(lPremiereMesuresiMinilidePersistee)
                                                    ' ****************************************
                                                    ' * Réinitialisation des collections
                                                    ' ***************************************
                                                    llesMesuresAEnregistrer.Clear()
                                                End If
                                            End If
                                        Else
                                            ' First-time branch, taken when no newest marker
                                            ' exists. Calling GetLesMesuresAvant with 0 downloads
                                            ' the device's most recent measures, and both markers
                                            ' are then set from this single batch.
                                            SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_DERNIERES_MESURES_IMINILIDE_PREMIERE_FOIS, liMinilide.NumeroSerieToString))
                                            llesMesuresAEnregistrer.AddRange(XMLD.iMinilog.Mesure.GetLesMesuresAvant(luiMinilideXMLD, 0))
                                            ' ************************************
                                            ' * Enregistrement des mesures récupérées
                                            ' ***********************************
                                            SetTSSLPrincipale(String.Format(My.Resources.Resources.ENREGISTREMENT_MESURES_RECUPEREES_IMINILIDE, liMinilide.NumeroSerieToString))
                                            ' When the device returns no measures, neither marker
                                            ' is set, so the next pass takes this first-time
                                            ' branch again.
                                            If (llesMesuresAEnregistrer.Count > 0) Then
                                                Dim lesMesuresSQLiteAEnregistrer As New List(Of SQLite.iMinilog.Mesure)
                                                For Each lMesureXMLD As XMLD.iMinilog.Mesure In llesMesuresAEnregistrer
                                                    Dim lMesureSQLite As New SQLite.iMinilog.Mesure()
                                                    lMesureSQLite.CopieDepuis(lMesureXMLD)
                                                    ' ***********************************************
                                                    ' * Mise à jour de l'iMinilide associée
                                                    ' **********************************************
                                                    lMesureSQLite.SetiMinilide(liMinilide)
                                                    '
                                                    lesMesuresSQLiteAEnregistrer.Add(lMesureSQLite)
                                                Next
                                                '
                                                SQLite.iMinilog.Mesure.EnregistrerLesMesures(lesMesuresSQLiteAEnregistrer, Nothing)
                                                ' ****************************************
                                                ' * Récupération des dernières mesures persistées
                                                ' ***************************************
                                                Dim lDernieresMesuresiMinilidePersistees As Long = lesMesuresSQLiteAEnregistrer(0).Numero
                                                ' Element 0 is treated as the newest measure.
                                                ' Example: a batch running from 300 down to 101
                                                ' gives a newest marker of 300.
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.DEFINITION_DERNIERE_MESURE_RECUPEREE, lDernieresMesuresiMinilidePersistees.ToString))
                                                liMinilide.SetNumeroDerniereMesure(lDernieresMesuresiMinilidePersistees)
                                                ' ****************************************
                                                ' * Récupération des premières mesures persistées
                                                ' ***************************************
                                                lDernieresMesuresiMinilidePersistees = lesMesuresSQLiteAEnregistrer(lesMesuresSQLiteAEnregistrer.Count - 1).Numero
                                                ' The final element is treated as the oldest
                                                ' measure. In the same example it gives an oldest
                                                ' marker of 101, so later passes fetch measures
                                                ' after 300 and before 101.
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.DEFINITION_PREMIERE_MESURE_RECUPEREE, lDernieresMesuresiMinilidePersistees.ToString))
                                                liMinilide.SetNumeroPremiereMesure(lDernieresMesuresiMinilidePersistees)
                                                ' ****************************************
                                                ' * Réinitialisation des collections
                                                ' ***************************************
                                                llesMesuresAEnregistrer.Clear()
                                            End If
                                        End If
                                        ' Alarms follow the same scheme as measures, with their
                                        ' own newest and oldest markers: fetch after the newest,
                                        ' backfill before the oldest, or a first-time download
                                        ' when no newest marker exists.
                                        Dim llesAlarmesAEnregistrer As New List(Of Ralsaro.iMinilog.Alarme)
                                        ' *********************************
                                        ' * Récupération des dernières alarmes
                                        ' ********************************
                                        SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_DERNIER_NUMERO_ALARME_IMINILIDE, liMinilide.NumeroSerie))
                                        ' A value of 0 or less sends alarms to the first-time
                                        ' branch, independently of what happened for measures.
                                        Dim lDerniereAlarmesiMinilide As Long = liMinilide.GetNumeroDerniereAlarme()
                                        If (lDerniereAlarmesiMinilide > 0) Then
                                            SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_ALARMES_IMINILIDE_APRES_ALARME, liMinilide.NumeroSerieToString, lDerniereAlarmesiMinilide.ToString))
                                            ' Incremental fetch of the alarms numbered after the
                                            ' stored newest one.
                                            llesAlarmesAEnregistrer.AddRange(XMLD.iMinilog.Alarme.GetLesAlarmesApres(luiMinilideXMLD, lDerniereAlarmesiMinilide))
                                            ' ************************************
                                            ' * Enregistrement des alarmes récupérées
                                            ' ***********************************
                                            SetTSSLPrincipale(String.Format(My.Resources.Resources.ENREGISTREMENT_ALARMES_IMINILIDE, liMinilide.NumeroSerieToString))
                                            If (llesAlarmesAEnregistrer.Count > 0) Then
                                                Dim lesAlarmesSQLiteAEnregistrer As New List(Of SQLite.iMinilog.Alarme)
                                                For Each lAlarmeXMLD As XMLD.iMinilog.Alarme In llesAlarmesAEnregistrer
                                                    Dim lAlarmeSQLite As New SQLite.iMinilog.Alarme()
                                                    ' Copied from the device form, then bound to
                                                    ' liMinilide before saving, exactly as measures are.
                                                    lAlarmeSQLite.CopieDepuis(lAlarmeXMLD)
                                                    ' ***********************************************
                                                    ' * Mise à jour de l'iMinilide associée
                                                    ' **********************************************
                                                    lAlarmeSQLite.SetiMinilide(liMinilide)
                                                    '
                                                    lesAlarmesSQLiteAEnregistrer.Add(lAlarmeSQLite)
                                                Next
                                                SQLite.iMinilog.Alarme.EnregistrerLesAlarmes(lesAlarmesSQLiteAEnregistrer)
                                                ' The final element becomes the newest alarm marker.
                                                ' Example: marker 40 and fetched 41 to 43 give a new
                                                ' marker of 43.
                                                Dim lDerniereAlarmesiMinilidePersistee As Long = lesAlarmesSQLiteAEnregistrer(lesAlarmesSQLiteAEnregistrer.Count - 1).Numero
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.DEFINITION_DERNIERE_ALARME_RECUPEREE, lDerniereAlarmesiMinilidePersistee.ToString))
                                                ' Set only after EnregistrerLesAlarmes succeeds. A
                                                ' failed save leaves the old marker in place, so the
                                                ' same alarms are requested again later.
                                                liMinilide.SetNumeroDerniereAlarme(lDerniereAlarmesiMinilidePersistee)
                                                ' ****************************************
                                                ' * Réinitialisation des collections
                                                ' ***************************************
                                                llesAlarmesAEnregistrer.Clear()
                                            End If
                                            ' *********************************
                                            ' * Récupération des premières alarmes
                                            ' ********************************
                                            Dim lPremiereAlarmeiMinilide As Long = liMinilide.GetNumeroPremiereAlarme()
                                            ' Backfill of alarms numbered before the stored oldest
                                            ' one, so alarm history grows backwards across passes.
                                            If (lPremiereAlarmeiMinilide > 0 AndAlso llesAlarmesAEnregistrer.Count < 200) Then
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_ALARME_IMINILIDE_AVANT_ALARME, liMinilide.NumeroSerieToString, lPremiereAlarmeiMinilide.ToString))
                                                llesAlarmesAEnregistrer.AddRange(XMLD.iMinilog.Alarme.GetLesAlarmesAvant(luiMinilideXMLD, lPremiereAlarmeiMinilide))
                                                ' ************************************
                                                ' * Enregistrement des alarmes récupérées
                                                ' ***********************************
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.ENREGISTREMENT_ALARMES_IMINILIDE, liMinilide.NumeroSerieToString))
                                                If (llesAlarmesAEnregistrer.Count > 0) Then
                                                    Dim lesAlarmesSQLiteAEnregistrer As New List(Of SQLite.iMinilog.Alarme)
                                                    For Each lAlarmeXMLD As XMLD.iMinilog.Alarme In llesAlarmesAEnregistrer
                                                        Dim lAlarmeSQLite As New SQLite.iMinilog.Alarme()
                                                        lAlarmeSQLite.CopieDepuis(lAlarmeXMLD)
                                                        ' ***********************************************
                                                        ' * Mise à jour de l'iMinilide associée
                                                        ' **********************************************
                                                        lAlarmeSQLite.SetiMinilide(liMinilide)
                                                        '
                                                        lesAlarmesSQLiteAEnregistrer.Add(lAlarmeSQLite)
                                                    Next
                                                    SQLite.iMinilog.Alarme.EnregistrerLesAlarmes(lesAlarmesSQLiteAEnregistrer)
                                                    ' The final element of the backward fetch becomes
                                                    ' the new oldest alarm marker. Example: marker 10
                                                    ' and fetched 9 down to 1 give a marker of 1.
                                                    Dim lPremiereAlarmesiMinilidePersistee As Long = lesAlarmesSQLiteAEnregistrer(lesAlarmesSQLiteAEnregistrer.Count - 1).Numero
                                                    SetTSSLPrincipale(String.Format(My.Resources.Resources.DEFINITION_PREMIERE_ALARME_RECUPEREE, lPremiereAlarmesiMinilidePersistee.ToString))
                                                    liMinilide.SetNumeroPremiereAlarme(lPremiereAlarmesiMinilidePersistee)
                                                    ' ****************************************
                                                    ' * Réinitialisation des collections
                                                    ' ***************************************
                                                    llesAlarmesAEnregistrer.Clear()
                                                End If
                                            End If
                                        Else
                                            ' First-time alarm download, which fetches the most
                                            ' recent alarms by calling GetLesAlarmesAvant with 0.
                                            SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_DERNIERES_ALARMES_IMINILIDE_PREMIERE_FOIS, liMinilide.NumeroSerie))
                                            llesAlarmesAEnregistrer.AddRange(XMLD.iMinilog.Alarme.GetLesAlarmesAvant(luiMinilideXMLD, 0))
                                            ' ************************************
                                            ' * Enregistrement des alarmes récupérées
                                            ' ***********************************
                                            SetTSSLPrincipale(String.Format(My.Resources.Resources.ENREGISTREMENT_ALARMES_IMINILIDE, liMinilide.NumeroSerie))
                                            ' An empty result sets no alarm marker, so this branch
                                            ' runs again on the next pass.
                                            If (llesAlarmesAEnregistrer.Count > 0) Then
                                                Dim lesAlarmesSQLiteAEnregistrer As New List(Of SQLite.iMinilog.Alarme)
                                                For Each lAlarmeXMLD As XMLD.iMinilog.Alarme In llesAlarmesAEnregistrer
                                                    Dim lAlarmeSQLite As New SQLite.iMinilog.Alarme()
                                                    lAlarmeSQLite.CopieDepuis(lAlarmeXMLD)
                                                    ' ***********************************************
                                                    ' * Mise à jour de l'iMinilide associée
                                                    ' **********************************************
                                                    lAlarmeSQLite.SetiMinilide(liMinilide)
                                                    '
                                                    lesAlarmesSQLiteAEnregistrer.Add(lAlarmeSQLite)
                                                Next
                                                SQLite.iMinilog.Alarme.EnregistrerLesAlarmes(lesAlarmesSQLiteAEnregistrer)
                                                ' Element 0 is taken as the newest alarm and sets
                                                ' the newest marker.
                                                Dim lDernieresAlarmesiMinilidePersistees As Long = lesAlarmesSQLiteAEnregistrer(0).Numero
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.DEFINITION_DERNIERE_ALARME_RECUPEREE, lDernieresAlarmesiMinilidePersistees.ToString))
                                                liMinilide.SetNumeroDerniereAlarme(lDernieresAlarmesiMinilidePersistees)
                                                ' The same variable is reused for the final element,
                                                ' which sets the oldest marker. Example: a batch
                                                ' running from 50 down to 31 gives a newest marker
                                                ' of 50 and an oldest marker of 31.
                                                lDernieresAlarmesiMinilidePersistees = lesAlarmesSQLiteAEnregistrer(lesAlarmesSQLiteAEnregistrer.Count - 1).Numero
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.DEFINITION_PREMIERE_ALARME_RECUPEREE, lDernieresAlarmesiMinilidePersistees.ToString))
                                                liMinilide.SetNumeroPremiereAlarme(lDernieresAlarmesiMinilidePersistees)
                                                ' ****************************************
                                                ' * Réinitialisation des collections
                                                ' ***************************************
                                                llesAlarmesAEnregistrer.Clear()
                                            End If
                                        End If
                                        ' ********************************************
                                        ' * Récupération de la dernière alarme de chaque voie
                                        ' *******************************************
                                        SetTSSLPrincipale(String.Format(My.Resources.Resources.MISE_A_JOUR_DERNIERE_ALARME_CHAQUE_VOIE_IMINILIDE, liMinilide.NumeroSerie))
                                        ' Besides the numbered ranges, the latest alarm of every
                                        ' channel is downloaded and saved on every pass. These
                                        ' records never move a marker, so the same alarms are
                                        ' passed to EnregistrerLesAlarmes again on later passes
                                        ' while they stay the latest.
                                        llesAlarmesAEnregistrer.AddRange(XMLD.iMinilog.Alarme.GetDerniereAlarmeDeChaqueVoie(luiMinilideXMLD))
                                        ' ************************************
                                        ' * Enregistrement des alarmes récupérées
                                        ' ***********************************
                                        SetTSSLPrincipale(String.Format(My.Resources.Resources.ENREGISTREMENT_ALARMES_IMINILIDE, liMinilide.NumeroSerieToString))
                                        ' With no channel alarms the save is skipped. The list is
                                        ' cleared after the save, though it is not used again for
                                        ' this device.
                                        If (llesAlarmesAEnregistrer.Count > 0) Then
                                            Dim lesAlarmesSQLiteAEnregistrer As New List(Of SQLite.iMinilog.Alarme)
                                            For Each lAlarmeXMLD As XMLD.iMinilog.Alarme In llesAlarmesAEnregistrer
                                                Dim lAlarmeSQLite As New SQLite.iMinilog.Alarme()
                                                lAlarmeSQLite.CopieDepuis(lAlarmeXMLD)
                                                ' ***********************************************
                                                ' * Mise à jour de l'iMinilide associée
                                                ' **********************************************
                                                lAlarmeSQLite.SetiMinilide(liMinilide)
                                                lesAlarmesSQLiteAEnregistrer.Add(lAlarmeSQLite)
                                            Next
                                            ' Saved like the ranged alarms, with each record bound
                                            ' to this device.
                                            SQLite.iMinilog.Alarme.EnregistrerLesAlarmes(lesAlarmesSQLiteAEnregistrer)
                                            ' ****************************************
                                            ' * Réinitialisation des collections
                                            ' ***************************************
                                            llesAlarmesAEnregistrer.Clear()
                                        End If
                                        ' *************************************************
                                        ' * Récupération des derniers cycles
                                        ' ************************************************
                                        If (liMinilide.GereLesCycles) Then
                                            ' Cycle retrieval runs only for devices whose
                                            ' GereLesCycles is true. It follows the same
                                            ' after-newest, before-oldest and first-time scheme as
                                            ' measures and alarms, with separate cycle markers.
                                            Dim llesCyclesAEnregistrer As New List(Of Ralsaro.iMinilog.Cycle)
                                            SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_DERNIER_NUMERO_CYCLE_IMINILIDE, liMinilide.NumeroSerie))
                                            ' A value of 0 or less means no cycles are stored yet
                                            ' for this device and selects the first-time branch.
                                            Dim lDernierCyclesiMinilide As Long = liMinilide.GetNumeroDerniereCycle()
                                            If (lDernierCyclesiMinilide > 0) Then
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_CYCLES_IMINILIDE_APRES_CYCLE, liMinilide.NumeroSerieToString, lDernierCyclesiMinilide.ToString))
                                                ' Incremental fetch of the cycles numbered after the
                                                ' stored newest one.
                                                llesCyclesAEnregistrer.AddRange(XMLD.iMinilog.Cycle.GetLesCyclesApres(luiMinilideXMLD, lDernierCyclesiMinilide))
                                                ' ************************************
                                                ' * Enregistrement des cycles récupérés
                                                ' ***********************************
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.ENREGISTREMENT_CYCLES_IMINILIDE, liMinilide.NumeroSerieToString))
                                                If (llesCyclesAEnregistrer.Count > 0) Then
                                                    Dim lesCyclesSQLiteAEnregistrer As New List(Of SQLite.iMinilog.Cycle)
                                                    For Each lCycleXMLD As XMLD.iMinilog.Cycle In llesCyclesAEnregistrer
                                                        Dim lCycleSQLite As New SQLite.iMinilog.Cycle()
                                                        ' Each cycle is copied, then bound to liMinilide
                                                        ' before saving.
                                                        lCycleSQLite.CopieDepuis(lCycleXMLD)
                                                        ' ***********************************************
                                                        ' * Mise à jour de l'iMinilide associée
                                                        ' **********************************************
                                                        lCycleSQLite.SetiMinilide(liMinilide)
                                                        lesCyclesSQLiteAEnregistrer.Add(lCycleSQLite)
                                                    Next
                                                    SQLite.iMinilog.Cycle.EnregistrerLesCycles(lesCyclesSQLiteAEnregistrer)
                                                    ' The final element becomes the newest cycle marker.
                                                    ' Example: marker 200 and fetched 201 to 204 give a
                                                    ' new marker of 204.
                                                    Dim lDernierCyclesiMinilidePersistee As Long = lesCyclesSQLiteAEnregistrer(lesCyclesSQLiteAEnregistrer.Count - 1).Numero
                                                    SetTSSLPrincipale(String.Format(My.Resources.Resources.DEFINITION_DERNIER_CYCLE_RECUPERE, lDernierCyclesiMinilidePersistee.ToString))
                                                    ' Set only after EnregistrerLesCycles succeeds. If
                                                    ' the save throws, the same cycles are requested
                                                    ' again on a later pass.
                                                    liMinilide.SetNumeroDernierCycle(lDernierCyclesiMinilidePersistee)
                                                    ' ****************************************
                                                    ' * Réinitialisation des collections
                                                    ' ***************************************
                                                    llesCyclesAEnregistrer.Clear()
                                                End If
                                                ' ************************************************
                                                ' * Récupération du premier cycle
                                                ' ***********************************************
                                                Dim lPremierCycleiMinilide As Long = liMinilide.GetNumeroPremierCycle()
                                                ' Backfill of cycles numbered before the stored
                                                ' oldest one, when that marker exists.
                                                If ((lPremierCycleiMinilide > 0) AndAlso llesCyclesAEnregistrer.Count < 200) Then
                                                    SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_CYCLE_IMINILIDE_AVANT_CYCLE, liMinilide.NumeroSerieToString, lPremierCycleiMinilide.ToString))
                                                    llesCyclesAEnregistrer.AddRange(XMLD.iMinilog.Cycle.GetLesCyclesAvant(luiMinilideXMLD, lPremierCycleiMinilide))
                                                    ' ************************************
                                                    ' * Enregistrement des cycles récupérés
                                                    ' ***********************************
                                                    SetTSSLPrincipale(String.Format(My.Resources.Resources.ENREGISTREMENT_CYCLES_IMINILIDE, liMinilide.NumeroSerieToString))
                                                    If (llesCyclesAEnregistrer.Count > 0) Then
                                                        Dim lesCyclesSQLiteAEnregistrer As New List(Of SQLite.iMinilog.Cycle)
                                                        For Each lCycleXMLD As XMLD.iMinilog.Cycle In llesCyclesAEnregistrer
                                                            Dim lCycleSQLite As New SQLite.iMinilog.Cycle()
                                                            lCycleSQLite.CopieDepuis(lCycleXMLD)
                                                            ' ***********************************************
                                                            ' * Mise à jour de l'iMinilide associée
                                                            ' **********************************************
                                                            lCycleSQLite.SetiMinilide(liMinilide)
                                                            lesCyclesSQLiteAEnregistrer.Add(lCycleSQLite)
                                                        Next
                                                        SQLite.iMinilog.Cycle.EnregistrerLesCycles(lesCyclesSQLiteAEnregistrer)
                                                        ' The final element of the backward fetch becomes
                                                        ' the new oldest cycle marker.
                                                        Dim lPremierCycleiMinilidePersistee As Long = lesCyclesSQLiteAEnregistrer(lesCyclesSQLiteAEnregistrer.Count - 1).Numero
                                                        SetTSSLPrincipale(String.Format(My.Resources.Resources.DEFINITION_PREMIER_CYCLE_RECUPERE, lPremierCycleiMinilidePersistee.ToString))
                                                        liMinilide.SetNumeroPremierCycle(lPremierCycleiMinilidePersistee)
                                                        ' ****************************************
                                                        ' * Réinitialisation des collections
                                                        ' ***************************************
                                                        llesCyclesAEnregistrer.Clear()
                                                    End If
                                                End If
                                            Else
                                                ' First-time cycle download, which fetches the most
                                                ' recent cycles by calling GetLesCyclesAvant with 0.
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.RECUPERATION_DERNIERS_CYCLES_IMINILIDE_PREMIERE_FOIS, liMinilide.NumeroSerie))
                                                llesCyclesAEnregistrer.AddRange(XMLD.iMinilog.Cycle.GetLesCyclesAvant(luiMinilideXMLD, 0))
                                                ' ************************************
                                                ' * Enregistrement des cycles récupérés
                                                ' ***********************************
                                                SetTSSLPrincipale(String.Format(My.Resources.Resources.ENREGISTREMENT_CYCLES_IMINILIDE, liMinilide.NumeroSerie))
                                                ' An empty result sets no cycle marker, so this
                                                ' branch is taken again on the next pass.
                                                If (llesCyclesAEnregistrer.Count > 0) Then
                                                    Dim lesCyclesSQLiteAEnregistrer As New List(Of SQLite.iMinilog.Cycle)
                                                    For Each lCycleXMLD As XMLD.iMinilog.Cycle In llesCyclesAEnregistrer
                                                        Dim lCycleSQLite As New SQLite.iMinilog.Cycle()
                                                        lCycleSQLite.CopieDepuis(lCycleXMLD)
                                                        ' ***********************************************
                                                        ' * Mise à jour de l'iMinilide associée
                                                        ' **********************************************
                                                        lCycleSQLite.SetiMinilide(liMinilide)
                                                        lesCyclesSQLiteAEnregistrer.Add(lCycleSQLite)
                                                    Next
                                                    SQLite.iMinilog.Cycle.EnregistrerLesCycles(lesCyclesSQLiteAEnregistrer)
                                                    ' Element 0 is taken as the newest cycle and sets
                                                    ' the newest marker.
                                                    Dim lDernieresCyclesiMinilidePersistee As Long = lesCyclesSQLiteAEnregistrer(0).Numero
                                                    SetTSSLPrincipale(String.Format(My.Resources.Resources.DEFINITION_DERNIER_CYCLE_RECUPERE, lDernieresCyclesiMinilidePersistee.ToString))
                                                    liMinilide.SetNumeroDernierCycle(lDernieresCyclesiMinilidePersistee)
                                                    ' The final element sets the oldest marker. Example:
                                                    ' a batch running from 90 down to 61 gives a newest
                                                    ' marker of 90 and an oldest marker of 61.
                                                    lDernieresCyclesiMinilidePersistee = lesCyclesSQLiteAEnregistrer(lesCyclesSQLiteAEnregistrer.Count - 1).Numero
                                                    SetTSSLPrincipale(String.Format(My.Resources.Resources.DEFINITION_PREMIER_CYCLE_RECUPERE, lDernieresCyclesiMinilidePersistee.ToString))
                                                    liMinilide.SetNumeroPremierCycle(lDernieresCyclesiMinilidePersistee)
                                                    ' ****************************************
                                                    ' * Réinitialisation des collections
                                                    ' ***************************************
                                                    llesCyclesAEnregistrer.Clear()
                                                End If
                                            End If
                                            ' **************************************
                                            ' * Récupérration du dernier cycle de chaque voie
                                            ' *************************************
                                            SetTSSLPrincipale(String.Format(My.Resources.Resources.MISE_A_JOUR_DERNIER_CYCLE_CHAQUE_VOIE_IMINILIDE, liMinilide.NumeroSerie))
                                            ' The latest cycle of every channel is downloaded and
                                            ' saved on every pass, without moving any marker.
                                            llesCyclesAEnregistrer.AddRange(XMLD.iMinilog.Cycle.GetDernierCycleDeChaqueVoie(luiMinilideXMLD))
                                            ' ************************************
                                            ' * Enregistrement des cycles récupérés
                                            ' ***********************************
                                            SetTSSLPrincipale(String.Format(My.Resources.Resources.ENREGISTREMENT_CYCLES_IMINILIDE, liMinilide.NumeroSerieToString))
                                            If (llesCyclesAEnregistrer.Count > 0) Then
                                                Dim lesCyclesSQLiteAEnregistrer As New List(Of SQLite.iMinilog.Cycle)
                                                For Each lCycleXMLD As XMLD.iMinilog.Cycle In llesCyclesAEnregistrer
                                                    Dim lCycleSQLite As New SQLite.iMinilog.Cycle()
                                                    lCycleSQLite.CopieDepuis(lCycleXMLD)
                                                    ' ***********************************************
                                                    ' * Mise à jour de l'iMinilide associée
                                                    ' **********************************************
                                                    lCycleSQLite.SetiMinilide(liMinilide)
                                                    lesCyclesSQLiteAEnregistrer.Add(lCycleSQLite)
                                                Next
                                                ' Saved like the ranged cycles, with each record
                                                ' bound to this device.
                                                SQLite.iMinilog.Cycle.EnregistrerLesCycles(lesCyclesSQLiteAEnregistrer)
                                                ' ****************************************
                                                ' * Réinitialisation des collections
                                                ' ***************************************
                                                llesCyclesAEnregistrer.Clear()
                                            End If
                                        End If
                                    Else
                                        ' When only the general state was requested, the whole
                                        ' history download is skipped for this device and the flag
                                        ' is cleared. Only the first device to reach this point is
                                        ' limited; the devices after it in the same pass, and all
                                        ' later passes, get the full download.
                                        mChargerUniquementEtatGeneral = False
                                    End If
                                    ' Clears the status bar once a device has been processed
                                    ' through every step.
                                    SetTSSLPrincipale("")
                                End If
                            End If
                        End If
                    Catch ex As Threading.ThreadAbortException
                        ' An abort during a device shows the stop status and ends the method. The
                        ' menu refresh below and the end-of-pass refreshes are not run.
                        SetTSSLPrincipale(My.Resources.Resources.RECUPERATION_INFORMATIONS_IMINILIDES_STOPPEE)
                        Exit Sub
                    Catch ex As Exception
                        ' Any other failure on this device is printed to the console with the
                        ' device address, the full exception text and the message. Processing then
                        ' continues with the next device in the snapshot.
                        Console.WriteLine(String.Format(My.Resources.Resources.ERREUR_RECUPERATION_IMINILIDE, liMinilide.Adresse, ex.ToString, ex.Message))
                        SetTSSLPrincipale(String.Format(My.Resources.Resources.ERREUR_RECUPERATION_IMINILIDE, liMinilide.Adresse, ex.ToString, ex.Message))
                        ' The 5 second pause keeps the error text in the status bar for that time
                        ' before the next device overwrites it.
                        Thread.Sleep(5000)
                    End Try
                    ' Runs after every device in the snapshot, whether it was processed, skipped,
                    ' or failed. This call sits outside the per-device Try, so an exception here
                    ' goes to the outer handler and ends the loop.
                    Me.Invoke(lDelegateMettreAJourMenus)
                Next
                ' Tests the snapshot, not the live collection, so the message reflects the list as
                ' it stood at the start of this pass.
                If (llesiMinilidesSQLiteClone.Length <= 0) Then
                    SetTSSLPrincipale(My.Resources.Resources.AUCUN_IMINILIDE_ENREGISTRE)
                End If
                ' End-of-pass refresh of the device table and the plan. It happens even when no
                ' device was processed, for example with an empty list or when the priority device
                ' was not found. Each refresh is guarded so that only an abort ends the method.
                Try
                    ' ******************************************
                    ' * Rafraichissement de l'état des iMinilogs
                    ' *****************************************
                    Me.Invoke(luDelegateMettreAJourIMinilides)
                Catch ex1 As System.Threading.ThreadAbortException
                    Exit Sub
                Catch ex2 As Exception
                End Try
                Try
                    Dim luDelegateMettreAJourPlan As New MettreAJourValeurPlanCallBack(AddressOf MettreAJourValeurPlan)
                    Me.Invoke(luDelegateMettreAJourPlan)
                Catch ex1 As System.Threading.ThreadAbortException
                    Exit Sub
                Catch ex2 As Exception
                End Try
                ' Normal pass: the thread sleeps SECONDES_ENTRE_CHARGEMENT seconds, converted to
                ' the milliseconds Thread.Sleep expects. An abort raised during the sleep is
                ' caught by the outer handler and ends the method quietly.
                If (miMinilideAChargerEnPriorite Is Nothing) Then
                    System.Threading.Thread.Sleep(SECONDES_ENTRE_CHARGEMENT * 1000)
                Else
                    ' Priority pass: the request is consumed here and the loop restarts without
                    ' sleeping, so the next pass again processes every active device.
                    miMinilideAChargerEnPriorite = Nothing
                End If
            End While
        Catch ex1 As System.Threading.ThreadAbortException

        Catch ex2 As Exception
            ' Reached by any exception that escapes the per-device handler, such as a failure
            ' while taking the snapshot or in the menu refresh after a device. The error is logged
            ' to the console with its full text and stack trace, and the While loop is left for
            ' good.
            Console.WriteLine(My.Resources.Resources.ARRET_THREAD_RECUPERATION_INFORMATIONS_IMINILIDES & vbCrLf & ex2.ToString & vbCrLf & ex2.Message & vbCrLf & ex2.StackTrace)
            ' The same details go to the status bar. No further pass runs unless this method is
            ' started again.
            SetTSSLPrincipale(My.Resources.Resources.ARRET_THREAD_RECUPERATION_INFORMATIONS_IMINILIDES & vbCrLf & ex2.ToString & vbCrLf & ex2.Message & vbCrLf & ex2.StackTrace)
        End Try
    End Sub

#End Region

End Class
