' Stores cycles of the iMinilog model in the SQLite table cycles, adding the row id and owning
' iMinilide id. An unfinished cycle has no end time and no end value, held in memory as
' DateTime.MinValue and Double.NaN. Saving writes these markers as NULL, and reading turns NULL
' back into them. Saving and reading follow the same insert-or-update rule on mId, the same
' 500-row batching and the same UTC window query as the alarms.
Imports System.Data.SQLite
Imports System.Collections.Generic

Imports Ralsaro.iMinilog

Public Class Cycle

    Inherits Global.Ralsaro.iMinilog.Cycle

    ''' <summary>
    ''' At -1 or below the cycle is inserted on save; otherwise it is the row id matched by the
    ''' UPDATE.
    ''' </summary>
    Private mId As Integer = -1
    Private mIdiMinilide As Integer = -1

    Public ReadOnly Property Id As Integer
        Get
            Return mId
        End Get
    End Property

    Public ReadOnly Property IdiMinilide As Integer
        Get
            Return mIdiMinilide
        End Get
    End Property

    Public Sub New()
        ' Ne fait rien
    End Sub

    ''' <summary>
    ''' Sets only the start time, label and start value; the end fields, number, voie and owner keep
    ''' the defaults of the new object.
    ''' </summary>
    Friend Sub New( _
        ByVal dateheure_debut As DateTime, _
        ByVal libelle As String, _
        ByVal valeur_debut As Double _
    )
        mDateHeureDebut = dateheure_debut
        mLibelle = libelle
        mValeurDebut = valeur_debut
    End Sub

    ''' <summary>
    ''' Copies im.Id at call time, so im's id must be set before the cycle is saved to get the right
    ''' id_iminilide.
    ''' </summary>
    Public Sub SetiMinilide(ByVal im As iMinilide)
        mIdiMinilide = im.Id
    End Sub

#Region "Gestion SQL"
    ''' <summary>
    ''' Any end time at or below DateTime.MinValue and an end value of NaN become SQL NULL, so a
    ''' cycle still running can be saved and later completed by the UPDATE branch.
    ''' </summary>
    Public Sub Enregistrer()
        ' Insertion
        If (mId <= -1) Then
            ' The query result becomes mId; INSERT OR REPLACE replaces a row already holding the
            ' same id_iminilide and numero.
            mId = ExecuterRequeteSimple( _
                "INSERT OR REPLACE INTO cycles " _
                & "(numero, id_iminilide, numero_voie, dateheure_debut, dateheure_fin, libelle, type, valeur_debut, valeur_fin) " _
                & "VALUES (" _
                    & "'" & toSQLTxt(mNumero) & "', " _
                    & "'" & toSQLTxt(mIdiMinilide) & "', " _
                    & "'" & toSQLTxt(mNumeroVoie) & "', " _
                    & "'" & toSQLTxt(mDateHeureDebut.ToUniversalTime) & "', " _
                    & CStr(IIf(mDateHeureFin <= DateTime.MinValue, "NULL", "'" & toSQLTxt(mDateHeureFin.ToUniversalTime) & "'")) & ", " _
                    & " '" & toSQLTxt(mLibelle) & "', " _
                    & "'" & toSQLTxt(mTypeCycle) & "', " _
                    & "'" & toSQLTxt(mValeurDebut) & "', " _
                    & CStr(IIf(Double.IsNaN(mValeurFin), "NULL", "'" & toSQLTxt(mValeurFin) & "'")) _
                    & ")" _
            , Nothing, TypeRequete.Automatique)
            ' Mise à jour
        Else
            ' Rewrites every column of the row with id mId, including the fields that make up the
            ' unique pair.
            ExecuterRequeteSimple( _
                "UPDATE cycles SET " _
                & "numero='" & toSQLTxt(mNumero) & "', " _
                & "id_iminilide='" & toSQLTxt(mIdiMinilide) & "', " _
                & "numero_voie='" & toSQLTxt(mNumeroVoie) & "', " _
                & "dateheure_debut='" & toSQLTxt(mDateHeureDebut.ToUniversalTime) & "', " _
                & "dateheure_fin=" & CStr(IIf(mDateHeureFin <= DateTime.MinValue, "NULL", "'" & toSQLTxt(mDateHeureFin.ToUniversalTime) & "'")) & ", " _
                & "libelle='" & toSQLTxt(mLibelle) & "', " _
                & "type='" & toSQLTxt(mTypeCycle) & "', " _
                & "valeur_debut='" & toSQLTxt(mValeurDebut) & "', " _
                & "valeur_fin=" & CStr(IIf(Double.IsNaN(mValeurFin), "NULL", "'" & toSQLTxt(mValeurFin) & "'")) _
                & " WHERE id='" & toSQLTxt(mId) & "'" _
            , Nothing, TypeRequete.Automatique)
        End If
    End Sub

    ''' <summary>
    ''' Both end columns allow NULL for unfinished cycles. Type defaults to 0, which
    ''' FromSQLiteDataReader maps to Immédiat.
    ''' </summary>
    Friend Shared Sub CreerTable()
        Try
            ExecuterRequeteSimple( _
                "CREATE TABLE cycles(" _
                & "id integer primary key autoincrement, " _
                & "numero int not null, " _
                & "id_iminilide int not null, " _
                & "numero_voie int not null, " _
                & "dateheure_debut datetime not null, " _
                & "dateheure_fin datetime null, " _
                & "libelle varchar(50) not null, " _
                & "type integer not null default 0, " _
                & "valeur_debut double not null, " _
                & "valeur_fin double null, " _
                & "unique(id_iminilide, numero)" _
                & ")" _
            , Nothing, TypeRequete.AutreRequete)
        Catch ex As SQLiteException
            ' A "table cycles already exists" message is treated as success. Any other SQLite
            ' error or other exception is wrapped in an ApplicationException.
            If ex.Message.Contains("table cycles already exists") Then
                Console.WriteLine("Table cycles déjà existante.")
            Else
                Throw New ApplicationException("Erreur à la création de la table cycles : " & ex.ToString & " : " & ex.Message)
            End If
        Catch ex As Exception
            ' Une autre erreur
            Throw New ApplicationException("Erreur à la création de la table cycles : " & ex.ToString & " : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns cycles of voie v whose start or end time lies in the tz window, both bounds
    ''' inclusive, ordered by start. An unfinished cycle has a NULL end, so it can match only
    ''' through its start.
    ''' </summary>
    Public Shared Function GetLesCycles(ByVal v As Voie, ByVal date_debut As DateTime, ByVal date_fin As DateTime, ByVal tz As String) As List(Of Global.Ralsaro.iMinilog.Cycle)
        ' Unspecified Kind lets TimeZoneInfo.ConvertTime read both bounds as wall times in tz
        ' without throwing. date_fin takes the same Kind.
        date_debut = DateTime.SpecifyKind(date_debut, DateTimeKind.Unspecified)
        date_fin = DateTime.SpecifyKind(date_fin, date_debut.Kind)

        Dim ret As New List(Of Global.Ralsaro.iMinilog.Cycle)
        Dim dr As SQLiteDataReader = ExecuterRequeteResultats( _
            "SELECT id, numero, id_iminilide, numero_voie, dateheure_debut, dateheure_fin, libelle, type, valeur_debut, valeur_fin FROM cycles" _
                & " WHERE id_iminilide='" & toSQLTxt(v.IdiMinilide) & "'" _
                & " AND numero_voie='" & toSQLTxt(v.Numero.ToString) & "'" _
                & " AND (dateheure_debut BETWEEN '" & toSQLTxt(TimeZoneInfo.ConvertTime(date_debut, Global.Ralsaro.iMinilog.iMinilide.UnixTZToTimeZoneInfo(tz), TimeZoneInfo.Utc)) & "' AND '" & toSQLTxt(TimeZoneInfo.ConvertTime(date_fin, Global.Ralsaro.iMinilog.iMinilide.UnixTZToTimeZoneInfo(tz), TimeZoneInfo.Utc)) & "'" _
                & " OR dateheure_fin BETWEEN '" & toSQLTxt(TimeZoneInfo.ConvertTime(date_debut, Global.Ralsaro.iMinilog.iMinilide.UnixTZToTimeZoneInfo(tz), TimeZoneInfo.Utc)) & "' AND '" & toSQLTxt(TimeZoneInfo.ConvertTime(date_fin, Global.Ralsaro.iMinilog.iMinilide.UnixTZToTimeZoneInfo(tz), TimeZoneInfo.Utc)) & "')" _
                & " ORDER BY dateheure_debut ASC", Nothing)
        Try
            While dr.Read
                Dim c As New Cycle
                FromSQLiteDataReader(dr, c, tz)
                ret.Add(c)
            End While
        Finally
            ' Runs in Finally so the reader is closed even when a row fails to convert.
            FermerDataReader(dr)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Example with 501 new cycles: the first 500 run as one statement inside the loop. The 501st
    ''' starts a new header and runs after the loop. Cycles with an id are updated at once through
    ''' Enregistrer, between batches.
    ''' </summary>
    Public Shared Sub EnregistrerLesCycles(ByVal les_cycles As List(Of Cycle))
        Dim i As Integer = 0
        Dim sql As String = ""
        For Each c As Cycle In les_cycles
            If c.mId <= -1 Then
                ' A nonzero i Mod 500 means the batch is open, so the row is appended with UNION.
                ' Otherwise the text is reset to the INSERT header.
                If i Mod 500 > 0 Then
                    sql &= " UNION "
                Else
                    sql = "INSERT OR REPLACE INTO cycles (numero, id_iminilide, numero_voie, " _
                        & "dateheure_debut, dateheure_fin, libelle, type, valeur_debut, valeur_fin)"
                End If
                ' INSERT … SELECT fills columns by position, so the type value lands in the type
                ' column even without an AS name. The SELECT order must match the column list.
                sql &= "SELECT " _
                        & "'" & toSQLTxt(c.mNumero) & "' AS numero, " _
                        & "'" & toSQLTxt(c.mIdiMinilide) & "' AS id_iminilide, " _
                        & "'" & toSQLTxt(c.mNumeroVoie) & "' AS numero_voie, " _
                        & "'" & toSQLTxt(c.mDateHeureDebut.ToUniversalTime) & "' AS dateheure_debut, " _
                        & CStr(IIf(c.mDateHeureFin <= DateTime.MinValue, "NULL", "'" & toSQLTxt(c.mDateHeureFin.ToUniversalTime) & "'")) & " AS dateheure_fin, " _
                        & "'" & toSQLTxt(c.mLibelle) & "' AS libelle, " _
                        & "'" & toSQLTxt(c.mTypeCycle) & "', " _
                        & "'" & toSQLTxt(c.mValeurDebut) & "' AS valeur_debut, " _
                        & CStr(IIf(Double.IsNaN(c.mValeurFin), "NULL", "'" & toSQLTxt(c.mValeurFin) & "'")) & " AS valeur_fin"
                i += 1
                ' At each 500th new cycle the batch runs, and the next new cycle restarts the
                ' statement.
                If i Mod 500 = 0 AndAlso i > 0 Then
                    ' 500 requêtes atteintes => execution
                    ExecuterRequeteSimple(sql, Nothing, TypeRequete.Automatique)
                End If
            Else
                c.Enregistrer()
            End If
        Next
        ' Runs the rows left after the last full batch; nothing runs if the count of new cycles is
        ' 0 or a multiple of 500.
        If i Mod 500 > 0 Then
            ExecuterRequeteSimple(sql, Nothing, TypeRequete.Automatique)
        End If
    End Sub

    ''' <summary>
    ''' Column indices follow the SELECT list of GetLesCycles and must change with it.
    ''' </summary>
    Private Shared Sub FromSQLiteDataReader(ByVal dr As SQLiteDataReader, ByRef c As Cycle, ByVal tz As String)
        c.mId = dr.GetInt32(0)
        c.mNumero = dr.GetInt32(1)
        c.mIdiMinilide = dr.GetInt32(2)
        c.mNumeroVoie = dr.GetInt32(3)
        ' The stored ticks are taken as UTC and shown in the machine's local zone through
        ' ToLocalTime; tz is not used for these values.
        c.mDateHeureDebut = New DateTime(dr.GetDateTime(4).Ticks, DateTimeKind.Utc).ToLocalTime
        If dr.IsDBNull(5) Then
            c.mDateHeureFin = DateTime.MinValue
        Else
            c.mDateHeureFin = New DateTime(dr.GetDateTime(5).Ticks, DateTimeKind.Utc).ToLocalTime
        End If
        c.mLibelle = dr.GetString(6)
        ' Only codes 0, 1 and 2 map to a known type; any other stored code yields Inconnu rather
        ' than an error.
        Select Case dr.GetInt32(7)
            Case 0
                c.mTypeCycle = eTypeCycle.Immédiat
            Case 1
                c.mTypeCycle = eTypeCycle.Temporri
            Case 2
                c.mTypeCycle = eTypeCycle.Tempo
            Case Else
                ' Erreur => Inconnu
                c.mTypeCycle = eTypeCycle.Inconnu
        End Select
        ' If column 8 cannot be read as a double, the exception is ignored and mValeurDebut keeps
        ' the value of the new Cycle.
        Try
            c.mValeurDebut = dr.GetDouble(8)
        Catch ex As Exception

        End Try
        ' NULL becomes NaN, the same marker that Enregistrer writes back as NULL.
        If dr.IsDBNull(9) Then
            c.mValeurFin = Double.NaN
        Else
            c.mValeurFin = dr.GetDouble(9)
        End If
    End Sub
#End Region
End Class
