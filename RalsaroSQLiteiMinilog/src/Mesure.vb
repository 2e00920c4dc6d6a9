' Reads and writes measurement rows in an SQLite table named mesures, and adds a row id and a
' device id to the inherited measurement fields. iMinilog.GetMethodeTableMesure() decides how each
' query is built and where it runs. In single-file mode, rows are filtered by id_iminilide (and
' usually numero_voie) and the executor gets Nothing. In per-device-per-channel mode, the Voie is
' passed to the executor so that it uses that channel's own database. Every row goes through
' FromSQLiteDataReader, which turns the stored UTC timestamp into the caller's time zone, and
' every reader is closed in a Finally block. The list readers, the oldest/newest readers and the
' batch writer first call CreerFichierMesuresSiInexistant, so a missing per-channel file gets its
' table before it is used.
Imports Ralsaro.Log
Imports Ralsaro.iMinilog
Imports System.Data.SQLite

Public Class Mesure
    Inherits Ralsaro.iMinilog.Mesure
    Implements IMessageLog

    ''' <summary>
    ''' Declared Shadows so that this event, not the inherited one of the same name, is the member
    ''' that implements IMessageLog.OnMessageLog.
    ''' </summary>
    Public Shadows Event OnMessageLog As Global.Ralsaro.Log.OnMessageLogEventHandler Implements IMessageLog.OnMessageLog

    ''' <summary>
    ''' Margin in minutes past the current time used by some readers. At 10:00 local time, a row
    ''' stamped 11:30 is left out, while one stamped 10:45 is kept.
    ''' </summary>
    Const NB_MINUTES_MAX_APRES_NOW As Integer = 60
    ''' <summary>
    ''' -1 means the row is not stored yet. Enregistrer inserts when the value is -1 or lower and
    ''' updates otherwise. EnregistrerLesMesures batches only rows still at -1 or lower.
    ''' </summary>
    Private mId As Integer = -1
    ''' <summary>
    ''' Device id written to id_iminilide. It is set by SetiMinilide or read back from a row, and
    ''' EnregistrerLesMesures groups rows by it.
    ''' </summary>
    Private mIdiMinilide As Integer = -1

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Loads the row with the largest numero that does not exceed numero. Example: with stored
    ''' numeros 5, 8 and 12, numero = 10 loads 8. If no row matches, every field keeps its default
    ''' and mId stays -1. In single-file mode only the device is filtered, not the channel.
    ''' </summary>
    Public Sub New(ByVal im As iMinilide, ByVal v As Voie, ByVal numero As Long)
        MyBase.New()

        Dim methode_table As iMinilog.eMethodeTableMesure = iMinilog.GetMethodeTableMesure()
        Dim req As String = "SELECT id, numero, id_iminilide, numero_voie, dateheure_mesure, valeur, etat_alarme" & _
                        " FROM mesures"
        ' The WHERE clause depends on the storage mode. The shared file needs the device filter. A
        ' per-channel file already holds a single channel, so WHERE 1 only gives the AND clauses
        ' below something to follow.
        If methode_table = iMinilog.eMethodeTableMesure.UnSeulFichierPourToutesLesDonnees Then
            req = req & " WHERE id_iminilide='" & iMinilog.toSQLTxt(im.Id) & "'"
        ElseIf methode_table = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie Then
            req = req & " WHERE 1"
        End If
        req = req & " AND numero<='" & iMinilog.toSQLTxt(numero) & "'" & _
            " ORDER BY numero DESC" & _
            " LIMIT 1"
        ' The Voie is passed only in per-channel mode, so the executor queries that channel's
        ' file. Otherwise it gets Nothing and uses the shared database.
        Dim dr As SQLiteDataReader = iMinilog.ExecuterRequeteResultats(req, If(methode_table = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie, v, Nothing))
        Try
            If dr.Read() Then
                ' Timestamps are converted into the device's time zone.
                FromSQLiteDataReader(dr, Me, im.TZ)
            End If
        Finally
            iMinilog.FermerDataReader(dr)
        End Try
    End Sub
    ''' <summary>
    ''' Same lookup as the constructor above, but only a Voie is given. The device id comes from
    ''' v.IdiMinilide.
    ''' </summary>
    Public Sub New(ByVal v As Voie, ByVal numero As Long)
        MyBase.New()

        Dim methode_table As iMinilog.eMethodeTableMesure = iMinilog.GetMethodeTableMesure()
        Dim req As String = "SELECT id, numero, id_iminilide, numero_voie, dateheure_mesure, valeur, etat_alarme" & _
                        " FROM mesures"
        If methode_table = iMinilog.eMethodeTableMesure.UnSeulFichierPourToutesLesDonnees Then
            req = req & " WHERE id_iminilide='" & iMinilog.toSQLTxt(v.IdiMinilide) & "'"
        ElseIf methode_table = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie Then
            req = req & " WHERE 1"
        End If
        req = req & " AND numero<='" & iMinilog.toSQLTxt(numero) & "'" & _
            " ORDER BY numero DESC" & _
            " LIMIT 1"
        Dim dr As SQLiteDataReader = iMinilog.ExecuterRequeteResultats(req, If(methode_table = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie, v, Nothing))
        Try
            If dr.Read() Then
                ' The device is built only when a row was found, just to get the time zone that
                ' FromSQLiteDataReader needs.
                Dim im As iMinilide = New iMinilide(v.IdiMinilide)
                FromSQLiteDataReader(dr, Me, im.TZ)
            End If
        Finally
            iMinilog.FermerDataReader(dr)
        End Try
    End Sub

    ''' <summary>
    ''' Only the device id is kept. It becomes id_iminilide on the next save.
    ''' </summary>
    Public Overloads Sub SetiMinilide(ByVal im As iMinilide)
        mIdiMinilide = im.Id
    End Sub
    ''' <summary>
    ''' Chooses INSERT or UPDATE from mId. INSERT OR REPLACE overwrites an existing row with the
    ''' same unique key, which is (id_iminilide, numero) or numero alone depending on how the table
    ''' was created. The value returned by the executor is stored as mId, so a second call updates
    ''' instead of inserting. The timestamp is saved as UTC, which FromSQLiteDataReader relies on
    ''' when reading it back.
    ''' </summary>
    Public Overloads Sub Enregistrer()
        If mId <= -1 Then
            mId = iMinilog.ExecuterRequeteSimple("INSERT OR REPLACE INTO mesures" & _
                                            " (numero, id_iminilide, numero_voie, dateheure_mesure, valeur," & _
                                            " etat_alarme)" & _
                                            " VALUES (" & _
                                            "'" & iMinilog.toSQLTxt(mNumero) & "'" & _
                                            ", '" & iMinilog.toSQLTxt(mIdiMinilide) & "'" & _
                                            ", '" & iMinilog.toSQLTxt(mNumeroVoie) & "'" & _
                                            ", '" & iMinilog.toSQLTxt(mDateHeureMesure.ToUniversalTime()) & "'" & _
                                            ", '" & iMinilog.toSQLTxt(mValeur) & "'" & _
                                            ", '" & iMinilog.toSQLTxt(mEtatAlarme) & "'" & _
                                            ")", Nothing, -1)
        Else
            iMinilog.ExecuterRequeteSimple("UPDATE mesures SET " & _
                                            "numero='" & iMinilog.toSQLTxt(mNumero) & "'" & _
                                            ", id_iminilide='" & iMinilog.toSQLTxt(mIdiMinilide) & "'" & _
                                            ", numero_voie='" & iMinilog.toSQLTxt(mNumeroVoie) & "'" & _
                                            ", dateheure_mesure='" & iMinilog.toSQLTxt(mDateHeureMesure.ToUniversalTime()) & "'" & _
                                            ", valeur='" & iMinilog.toSQLTxt(mValeur) & "'" & _
                                            ", etat_alarme='" & iMinilog.toSQLTxt(mEtatAlarme) & "'" & _
                                            " WHERE id='" & iMinilog.toSQLTxt(mId) & "'", Nothing, -1)
        End If
    End Sub

    ''' <summary>
    ''' Creates the mesures table. Without a Voie it is the shared table, unique on (id_iminilide,
    ''' numero). With a Voie it is a per-channel file, unique on numero alone, since that file holds
    ''' one channel. The unique key is what lets INSERT OR REPLACE replace rows on re-import instead
    ''' of duplicating them.
    ''' </summary>
    Friend Shared Sub CreerTableMesures(Optional ByVal v As Voie = Nothing)
        Try
            Dim req As String = "CREATE TABLE mesures (" & _
                                "id integer primary key autoincrement, " & _
                                "numero int not null, " & _
                                "id_iminilide int not null, " & _
                                "numero_voie int not null, " & _
                                "dateheure_mesure datetime not null, " & _
                                "valeur double not null, " & _
                                "etat_alarme int not null, "
            If v Is Nothing Then
                req = req & "unique(id_iminilide, numero)"
            Else
                req = req & "unique(numero)"
            End If
            req = req & ")"
            iMinilog.ExecuterRequeteSimple(req, v, 1)


            ' Creation de l'index
            req = "CREATE INDEX idx_dateheure ON mesures (dateheure_mesure)"
            ' Index for the dateheure_mesure range filters and ordering used by the list readers.
            iMinilog.ExecuterRequeteSimple(req, v, 1)
        Catch ex As SQLiteException
            ' An already-existing table is detected only from the message text, reported to the
            ' console and ignored. Because the CREATE TABLE failed first, the index statement is
            ' skipped in that case. Any other failure is rethrown wrapped in an
            ' ApplicationException.
            If ex.Message.Contains("table mesures already exists") Then
                Console.WriteLine("Table mesures déjà existante.")
            Else
                Throw New ApplicationException("Erreur à la création de la table mesures : " & ex.ToString() & " : " & ex.Message)
            End If
        Catch ex As Exception
            Throw New ApplicationException("Erreur à la création de la table mesures : " & ex.ToString() & " : " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Acts only in per-channel mode with a non-null Voie. If the channel's database path does not
    ''' exist yet, a folder named "&lt;serial&gt;_&lt;device id&gt;" (for example ABC_7) is created
    ''' next to the default database path, and then CreerTableMesures(v) runs against that channel's
    ''' file.
    ''' </summary>
    Private Shared Sub CreerFichierMesuresSiInexistant(ByVal v As Voie)
        If Not v Is Nothing AndAlso iMinilog.GetMethodeTableMesure() = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie Then
            If Not IO.File.Exists(iMinilog.CheminFichierDB(v, True)) Then
                Dim rep_iminilide_sn As String = IO.Path.GetDirectoryName(iMinilog.CheminFichierDB(Nothing, True))
                Dim rep_iminilide_idiminilide As String = rep_iminilide_sn & "\" & v.NumeroSerieiMinilide & "_" & v.IdiMinilide.ToString()
                If Not IO.Directory.Exists(rep_iminilide_idiminilide) Then
                    IO.Directory.CreateDirectory(rep_iminilide_idiminilide)
                End If
                CreerTableMesures(v)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the channel's rows with dateheure_mesure between date_debut and date_fin (both ends
    ''' included), excluding rows more than NB_MINUTES_MAX_APRES_NOW minutes past now, sorted by
    ''' time and then numero. With ignorer_id, mId stays -1, so passing the result to
    ''' EnregistrerLesMesures inserts the rows rather than updating them.
    ''' </summary>
    Public Shared Shadows Function GetLesMesures(ByVal v As Voie, ByVal date_debut As Date, ByVal date_fin As Date, ByVal tz As String, Optional ByVal ignorer_id As Boolean = False) As List(Of Mesure)
        CreerFichierMesuresSiInexistant(v)

        Dim res As List(Of Mesure) = New List(Of Mesure)()

        Dim methode_table As iMinilog.eMethodeTableMesure = iMinilog.eMethodeTableMesure.UnSeulFichierPourToutesLesDonnees

        ' The mode read from iMinilog replaces the initial value before it is used.
        methode_table = iMinilog.GetMethodeTableMesure()
        ' SpecifyKind with the same Kind leaves the value unchanged. ToUniversalTime below treats
        ' an Unspecified value as local time.
        date_debut = DateTime.SpecifyKind(date_debut, date_debut.Kind)
        date_fin = DateTime.SpecifyKind(date_fin, date_fin.Kind)
        Dim req As String = "SELECT id, numero, id_iminilide, numero_voie, dateheure_mesure, valeur, etat_alarme" & _
                            " FROM mesures"
        If methode_table = iMinilog.eMethodeTableMesure.UnSeulFichierPourToutesLesDonnees Then
            req = req & " WHERE" & _
                " id_iminilide='" & iMinilog.toSQLTxt(v.IdiMinilide) & "'" & _
                " AND numero_voie='" & iMinilog.toSQLTxt(v.Numero.ToString()) & "'" & _
                " AND dateheure_mesure BETWEEN '" & iMinilog.toSQLTxt(date_debut.ToUniversalTime()) & "'" & _
                                                " AND '" & iMinilog.toSQLTxt(date_fin.ToUniversalTime()) & "'"
        ElseIf methode_table = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie Then
            req = req & " WHERE" & _
                " dateheure_mesure BETWEEN '" & iMinilog.toSQLTxt(date_debut.ToUniversalTime()) & "'" & _
                                " AND '" & iMinilog.toSQLTxt(date_fin.ToUniversalTime()) & "'"
        End If
        ' The future cap is compared in UTC, like the stored timestamps.
        req = req & " AND dateheure_mesure <= '" & iMinilog.toSQLTxt((DateTime.Now.AddMinutes(NB_MINUTES_MAX_APRES_NOW)).ToUniversalTime()) & "'"
        req = req & " ORDER BY dateheure_mesure ASC, numero ASC"

        Dim dr As SQLiteDataReader
        If methode_table = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie Then
            dr = iMinilog.ExecuterRequeteResultats(req, v)
        Else
            dr = iMinilog.ExecuterRequeteResultats(req, Nothing)
        End If

        Try
            While dr.Read()
                Dim mesure As Mesure = New Mesure()
                FromSQLiteDataReader(dr, mesure, tz, ignorer_id)
                res.Add(mesure)
            End While
        Finally
            iMinilog.FermerDataReader(dr)
        End Try

        Return res
    End Function
    ''' <summary>
    ''' Same inclusive time range as GetLesMesures, but with no future cap and no option to ignore
    ''' ids. It filters by id_iminilide and numero_voie in both modes, which also works in
    ''' per-channel files because each row stores those columns.
    ''' </summary>
    Public Shared Function GetLesMesuresParDateHeure(ByVal v As Voie, ByVal date_debut As Date, ByVal date_fin As Date, ByVal tz As String) As List(Of Mesure)
        CreerFichierMesuresSiInexistant(v)
        date_debut = DateTime.SpecifyKind(date_debut, date_debut.Kind)
        date_fin = DateTime.SpecifyKind(date_fin, date_fin.Kind)

        Dim res As List(Of Mesure) = New List(Of Mesure)()

        Dim req As String = "SELECT id, numero, id_iminilide, numero_voie, dateheure_mesure, valeur, etat_alarme" & _
                            " FROM mesures" & _
                            " WHERE id_iminilide='" & iMinilog.toSQLTxt(v.IdiMinilide) & "'" & _
                            " AND numero_voie='" & iMinilog.toSQLTxt(v.Numero.ToString()) & "'" & _
                            " AND dateheure_mesure BETWEEN '" & iMinilog.toSQLTxt(date_debut.ToUniversalTime()) & "'" & _
                                            " AND '" & iMinilog.toSQLTxt(date_fin.ToUniversalTime()) & "'" & _
                            " ORDER BY dateheure_mesure ASC, numero ASC"
        Dim dr As SQLiteDataReader
        If iMinilog.GetMethodeTableMesure() = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie Then
            dr = iMinilog.ExecuterRequeteResultats(req, v)
        Else
            dr = iMinilog.ExecuterRequeteResultats(req, Nothing)
        End If

        Try
            While dr.Read()
                Dim mesure As Mesure = New Mesure()
                FromSQLiteDataReader(dr, mesure, tz)
                res.Add(mesure)
            End While
        Finally
            iMinilog.FermerDataReader(dr)
        End Try

        Return res
    End Function
    ''' <summary>
    ''' Returns rows strictly after dateheure_debut and no later than now plus
    ''' NB_MINUTES_MAX_APRES_NOW, in time order. A numero_mesure of 0 or more also requires numero
    ''' &gt; numero_mesure. For example, 40 skips rows numbered 40 or lower even if they are newer
    ''' than dateheure_debut.
    ''' </summary>
    Public Shared Function GetLesMesuresApresDateHeure(ByVal v As Voie, ByVal dateheure_debut As DateTime, ByVal tz As String, Optional ByVal numero_mesure As Integer = -1) As List(Of Mesure)
        CreerFichierMesuresSiInexistant(v)

        Dim res As List(Of Mesure) = New List(Of Mesure)()

        dateheure_debut = DateTime.SpecifyKind(dateheure_debut, dateheure_debut.Kind)
        Dim req As String = "SELECT id, numero, id_iminilide, numero_voie, dateheure_mesure, valeur, etat_alarme" & _
                            " FROM mesures" & _
                            " WHERE id_iminilide='" & iMinilog.toSQLTxt(v.IdiMinilide) & "'" & _
                            " AND numero_voie='" & iMinilog.toSQLTxt(v.Numero.ToString()) & "'" & _
                            " AND dateheure_mesure > '" & iMinilog.toSQLTxt(dateheure_debut.ToUniversalTime()) & "'" & _
                            " AND dateheure_mesure <= '" & iMinilog.toSQLTxt((DateTime.Now.AddMinutes(NB_MINUTES_MAX_APRES_NOW)).ToUniversalTime()) & "'"
        If (numero_mesure > -1) Then
            req = req & " AND numero>'" & iMinilog.toSQLTxt(numero_mesure) & "'"
        End If
        req = req & " ORDER BY dateheure_mesure ASC, numero ASC"
        Dim dr As SQLiteDataReader
        If iMinilog.GetMethodeTableMesure() = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie Then
            dr = iMinilog.ExecuterRequeteResultats(req, v)
        Else
            dr = iMinilog.ExecuterRequeteResultats(req, Nothing)
        End If

        Try
            While dr.Read()
                Dim mesure As Mesure = New Mesure()
                FromSQLiteDataReader(dr, mesure, tz)
                res.Add(mesure)
            End While
        Finally
            iMinilog.FermerDataReader(dr)
        End Try

        Return res
    End Function
    ''' <summary>
    ''' "Oldest" means lowest numero, not earliest date. Returns Nothing when the channel has no
    ''' rows. Because of LIMIT 1, the loop reads at most one row.
    ''' </summary>
    Public Shared Function GetMesureLaPlusAncienne(ByVal v As Voie, ByVal tz As String) As Mesure
        CreerFichierMesuresSiInexistant(v)

        Dim res As Mesure = Nothing

        Dim req As String = "SELECT id, numero, id_iminilide, numero_voie, dateheure_mesure, valeur, etat_alarme" & _
                            " FROM mesures" & _
                            " WHERE id_iminilide='" & iMinilog.toSQLTxt(v.IdiMinilide) & "'" & _
                                " AND numero_voie='" & iMinilog.toSQLTxt(v.Numero.ToString()) & "'" & _
                            " ORDER BY numero ASC" & _
                            " LIMIT 1"
        Dim dr As SQLiteDataReader
        If iMinilog.GetMethodeTableMesure() = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie Then
            dr = iMinilog.ExecuterRequeteResultats(req, v)
        Else
            dr = iMinilog.ExecuterRequeteResultats(req, Nothing)
        End If

        Try
            While dr.Read()
                Dim mesure As Mesure = New Mesure()
                FromSQLiteDataReader(dr, mesure, tz)
                res = mesure
            End While
        Finally
            iMinilog.FermerDataReader(dr)
        End Try

        Return res
    End Function
    ''' <summary>
    ''' Returns the row with the highest numero, or Nothing if there is none. A per-channel file
    ''' needs no device or channel filter because it holds a single channel.
    ''' </summary>
    Public Shared Function GetMesureLaPlusRecente(ByVal v As Voie, ByVal tz As String) As Mesure
        CreerFichierMesuresSiInexistant(v)

        Dim res As Mesure = Nothing

        Dim dr As SQLiteDataReader
        If iMinilog.GetMethodeTableMesure() = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie Then
            dr = iMinilog.ExecuterRequeteResultats("SELECT id, numero, id_iminilide, numero_voie, dateheure_mesure, valeur, etat_alarme" & _
                                                    " FROM mesures" & _
                                                    " ORDER BY numero DESC" & _
                                                    " LIMIT 1", v)
        Else
            dr = iMinilog.ExecuterRequeteResultats("SELECT id, numero, id_iminilide, numero_voie, dateheure_mesure, valeur, etat_alarme" & _
                                                    " FROM mesures" & _
                                                    " WHERE id_iminilide='" & iMinilog.toSQLTxt(v.IdiMinilide) & "'" & _
                                                        " AND numero_voie='" & iMinilog.toSQLTxt(v.Numero.ToString()) & "'" & _
                                                    " ORDER BY numero DESC" & _
                                                    " LIMIT 1", Nothing)
        End If

        Try
            While dr.Read()
                Dim mesure As Mesure = New Mesure()
                FromSQLiteDataReader(dr, mesure, tz)
                res = mesure
            End While
        Finally
            iMinilog.FermerDataReader(dr)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Saves a list of measurements. In per-channel mode with no Voie, the list is split by channel
    ''' and this method calls itself once per channel with that channel's Voie. Otherwise, new rows
    ''' are inserted in batches of 500 and rows that already have an id are saved one at a time with
    ''' Enregistrer.
    ''' </summary>
    Public Shared Sub EnregistrerLesMesures(ByVal les_mesures As List(Of Mesure), Optional ByVal v As Voie = Nothing)
        CreerFichierMesuresSiInexistant(v)

        Dim i As Integer = 0
        Dim req As String = ""

        ' Each pass takes the first measurement whose channel resolves, collects every other
        ' measurement with the same device and channel number, saves that group, and removes it
        ' from lm_bis.
        If v Is Nothing AndAlso iMinilog.GetMethodeTableMesure() = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie Then
            Dim lm_bis As List(Of Mesure) = New List(Of Mesure)()
            lm_bis.AddRange(les_mesures)
            Dim le_reste_mesures As List(Of Mesure) = New List(Of Mesure)

            ' Decoupage de la liste par Voie
            While lm_bis.Count > 0
                ' Reset so that the next pass picks its channel from the first remaining
                ' measurement.
                v = Nothing

                Dim les_mesures_par_voie As List(Of Mesure) = New List(Of Mesure)
                For Each la_mesure As Mesure In lm_bis
                    If v Is Nothing Then
                        ' On prend la voie pour travailler
                        v = New Voie(la_mesure.mIdiMinilide, la_mesure.NumeroVoie)
                        If v.Numero <> la_mesure.NumeroVoie Then
                            ' On a probablement loupé la détection du canal
                            ' On met donc dans la bac des trucs à pas traiter
                            le_reste_mesures.Add(la_mesure)
                            v = Nothing
                        Else
                            ' On la met donc dans la bac pour la session en cours
                            les_mesures_par_voie.Add(la_mesure)
                        End If
                    Else
                        ' On est sur une autre voie: on ne la met donc pas dans la liste par voie
                        If la_mesure.NumeroVoie = v.Numero AndAlso la_mesure.mIdiMinilide = v.IdiMinilide Then
                            ' ... sauf si elle appartient à la même que l'actuelle
                            les_mesures_par_voie.Add(la_mesure)
                        End If
                    End If
                Next

                ' Entre dans une fonction avec une seule voie:
                EnregistrerLesMesures(les_mesures_par_voie, v)

                ' On supprime de la liste les elements traites:
                For Each m As Mesure In les_mesures_par_voie
                    ' Removing the saved group, and below it the set-aside measurements, shrinks
                    ' lm_bis on every pass, so the loop ends. If every measurement is set aside,
                    ' the recursive call gets an empty list and saves nothing.
                    lm_bis.Remove(m)
                Next

                ' On supprime les mesures non voie ou à faux
                For Each m As Mesure In le_reste_mesures
                    lm_bis.Remove(m)
                Next
            End While


        Else
            ' Batches rows that are not stored yet into one INSERT OR REPLACE ... SELECT ... UNION
            ' SELECT ... statement per 500 rows. Because UNION drops duplicate rows, identical
            ' measurements in one batch are inserted once.
            For Each m As Mesure In les_mesures
                If (m.mId <= -1) Then
                    ' i counts the rows batched so far. A remainder of 0 starts a new INSERT
                    ' statement, and any other remainder appends to the current one.
                    If (i Mod 500 > 0) Then
                        req = req & " UNION "
                    Else
                        req = "INSERT OR REPLACE INTO mesures" & _
                                                    " (numero, id_iminilide, numero_voie, dateheure_mesure, valeur," & _
                                                    " etat_alarme)"
                    End If
                    req = req & "SELECT '" & iMinilog.toSQLTxt(m.mNumero) & "'" & _
                                                " AS numero" & _
                                                ", '" & iMinilog.toSQLTxt(m.mIdiMinilide) & "'" & _
                                                " AS id_iminilide" & _
                                                ", '" & iMinilog.toSQLTxt(m.mNumeroVoie) & "'" & _
                                                " AS numero_voie" & _
                                                ", '" & iMinilog.toSQLTxt(m.mDateHeureMesure.ToUniversalTime()) & "'" & _
                                                " AS dateheure_mesure" & _
                                                ", '" & iMinilog.toSQLTxt(m.mValeur) & "'" & _
                                                " AS valeur" & _
                                                ", '" & iMinilog.toSQLTxt(m.mEtatAlarme) & "'" & _
                                                " AS etat_alarme"
                    i = i + 1
                    ' Runs each full batch. With 1200 new rows, statements run at i = 500 and i =
                    ' 1000, and the remaining 200 run after the loop.
                    If (i Mod 500 = 0 AndAlso i > 0) Then
                        iMinilog.ExecuterRequeteSimple(req, v, -1)
                    End If
                Else
                    ' Rows that already have an id are updated one at a time and do not change i
                    ' or the batch being built.
                    m.Enregistrer()
                End If
            Next
        End If

        ' Runs the last partial batch. After the splitting branch i is still 0, so nothing runs
        ' here.
        If (i Mod 500 > 0) Then
            iMinilog.ExecuterRequeteSimple(req, v, -1)
        End If
    End Sub

    ''' <summary>
    ''' Returns the first row with numero at or above dernier_numero whose timestamp is not more
    ''' than NB_MINUTES_MAX_APRES_NOW minutes past now. If nothing matches, it returns a new empty
    ''' Mesure (mId -1), never Nothing. In single-file mode only the device is filtered.
    ''' </summary>
    Public Shared Function GetMesurePourTempsReel(ByVal im As iMinilide, ByVal v As Voie, ByVal dernier_numero As Long) As Mesure
        Dim mesure As Mesure = New Mesure()

        Dim methode_table As iMinilog.eMethodeTableMesure = iMinilog.GetMethodeTableMesure()
        Dim req As String = "SELECT id, numero, id_iminilide, numero_voie, dateheure_mesure, valeur, etat_alarme" & _
                        " FROM mesures"
        If methode_table = iMinilog.eMethodeTableMesure.UnSeulFichierPourToutesLesDonnees Then
            req = req & " WHERE id_iminilide='" & iMinilog.toSQLTxt(im.Id) & "'"
        ElseIf methode_table = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie Then
            req = req & " WHERE 1"
        End If
        ' The second ToUniversalTime leaves the already-UTC value unchanged.
        req = req & " AND numero>='" & iMinilog.toSQLTxt(dernier_numero) & "'" & _
                    " AND dateheure_mesure <= '" & iMinilog.toSQLTxt((DateTime.Now.ToUniversalTime()).AddMinutes(NB_MINUTES_MAX_APRES_NOW).ToUniversalTime()) & "'" & _
                    " ORDER BY numero ASC" & _
                    " LIMIT 1"
        Dim dr As SQLiteDataReader = iMinilog.ExecuterRequeteResultats(req, If(methode_table = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie, v, Nothing))

        Try
            If dr.Read() Then
                FromSQLiteDataReader(dr, mesure, im.TZ)
            End If
        Finally
            iMinilog.FermerDataReader(dr)
        End Try

        Return mesure
    End Function
    ''' <summary>
    ''' Same lookup as GetMesurePourTempsReel, with no future-time cap. Returns an empty Mesure when
    ''' no row has numero at or above the given one.
    ''' </summary>
    Public Shared Function GetMesureEgalOuApresNumero(ByVal im As iMinilide, ByVal v As Voie, ByVal numero As Long) As Mesure
        Dim mesure As Mesure = New Mesure()

        Dim methode_table As iMinilog.eMethodeTableMesure = iMinilog.GetMethodeTableMesure()
        Dim req As String = "SELECT id, numero, id_iminilide, numero_voie, dateheure_mesure, valeur, etat_alarme" & _
                        " FROM mesures"
        If methode_table = iMinilog.eMethodeTableMesure.UnSeulFichierPourToutesLesDonnees Then
            req = req & " WHERE id_iminilide='" & iMinilog.toSQLTxt(im.Id) & "'"
        ElseIf methode_table = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie Then
            req = req & " WHERE 1"
        End If
        req = req & " AND numero>='" & iMinilog.toSQLTxt(numero) & "'" & _
                    " ORDER BY numero ASC" & _
                    " LIMIT 1"
        Dim dr As SQLiteDataReader = iMinilog.ExecuterRequeteResultats(req, If(methode_table = iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie, v, Nothing))
        Try
            If dr.Read() Then
                FromSQLiteDataReader(dr, mesure, im.TZ)
            End If
        Finally
            iMinilog.FermerDataReader(dr)
        End Try

        Return mesure
    End Function

    ''' <summary>
    ''' Column positions must match the SELECT list used everywhere in this class: id, numero,
    ''' id_iminilide, numero_voie, dateheure_mesure, valeur, etat_alarme. With ignorer_id, mId keeps
    ''' its current value (-1 for a new Mesure).
    ''' </summary>
    Private Shared Sub FromSQLiteDataReader(ByVal dr As SQLiteDataReader, ByRef m As Mesure, ByVal tz As String, Optional ByVal ignorer_id As Boolean = False)
        If Not ignorer_id Then
            m.mId = dr.GetInt32(0)
        End If
        m.mNumero = dr.GetInt32(1)
        m.mIdiMinilide = dr.GetInt32(2)
        m.mNumeroVoie = dr.GetInt32(3)
        ' The stored value is relabelled as UTC without shifting its ticks, then converted to the
        ' zone named by tz.
        m.mDateHeureMesure = TimeZoneInfo.ConvertTime(New DateTime(dr.GetDateTime(4).Ticks, DateTimeKind.Utc),
                                    Ralsaro.iMinilog.iMinilide.UnixTZToTimeZoneInfo(tz))
        ' If valeur cannot be read as a double, NaN is stored instead of letting the read fail.
        Try
            m.mValeur = dr.GetDouble(5)
        Catch
            m.mValeur = Single.NaN
        End Try
        ' The stored integer is turned back into the alarm-state enumeration.
        m.mEtatAlarme = Ralsaro.iMinilog.iMinilide.IntegerToeEtat(dr.GetInt32(6))
    End Sub

End Class
