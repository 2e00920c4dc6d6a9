' Stores alarms of the shared iMinilog model in the SQLite table alarmes, adding the row id and
' the owning iMinilide id to the base fields. CreerTable builds the table. Enregistrer inserts or
' updates one row depending on mId. EnregistrerLesAlarmes groups new alarms into multi-row
' inserts. GetLesAlarmes reads back one voie over a time window. Times are written in UTC and
' converted to and from the Unix zone name tz. All SQL is built as text through toSQLTxt.
Imports System.Data.SQLite
Imports System.Collections.Generic

Imports Ralsaro.iMinilog

Public Class Alarme
    Inherits Global.Ralsaro.iMinilog.Alarme

    ''' <summary>
    ''' A value of -1 or below marks an alarm not yet in the table, so it is inserted; any other
    ''' value is the row id used by the UPDATE.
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

    ''' <summary>
    ''' Only the value of im.Id at call time is kept, so a later change to im does not reach this
    ''' alarm.
    ''' </summary>
    Public Sub SetiMinilide(ByVal im As iMinilide)
        mIdiMinilide = im.Id
    End Sub

#Region "Gestion SQL"
    ''' <summary>
    ''' Dates are written as UTC. An acknowledgement time of DateTime.MinValue is written as NULL,
    ''' and FromSQLiteDataReader turns NULL back into MinValue.
    ''' </summary>
    Public Sub Enregistrer()
        ' Insertion
        If (mId <= -1) Then
            ' The query result becomes mId, so once it is above -1 later calls take the UPDATE
            ' branch. INSERT OR REPLACE swaps out a row with the same id_iminilide and numero
            ' instead of failing on the unique pair.
            mId = ExecuterRequeteSimple( _
                "INSERT OR REPLACE INTO alarmes " _
                & "(numero, id_iminilide, numero_voie, dateheure_debut, dateheure_fin, dateheure_acquitte) " _
                & "VALUES (" _
                    & "'" & toSQLTxt(mNumero) & "', " _
                    & "'" & toSQLTxt(mIdiMinilide) & "', " _
                    & "'" & toSQLTxt(mNumeroVoie) & "', " _
                    & "'" & toSQLTxt(mDateHeureDebut.ToUniversalTime) & "', " _
                    & "'" & toSQLTxt(mDateHeureFin.ToUniversalTime) & "', " _
                    & CStr(IIf(mDateHeureAcquitte > DateTime.MinValue, "'" & toSQLTxt(mDateHeureAcquitte.ToUniversalTime) & "'", "NULL")) _
                    & ")" _
            , Nothing, TypeRequete.Automatique)
            ' Mise à jour
        Else
            ExecuterRequeteSimple( _
                "UPDATE alarmes SET " _
                & "numero='" & toSQLTxt(mNumero) & "', " _
                & "id_iminilide='" & toSQLTxt(mIdiMinilide) & "', " _
                & "numero_voie='" & toSQLTxt(mNumeroVoie) & "', " _
                & "dateheure_debut='" & toSQLTxt(mDateHeureDebut.ToUniversalTime) & "', " _
                & "dateheure_fin='" & toSQLTxt(mDateHeureFin.ToUniversalTime) & "', " _
                & "dateheure_acquitte=" & CStr(IIf(mDateHeureAcquitte > DateTime.MinValue, "'" & toSQLTxt(mDateHeureAcquitte.ToUniversalTime) & "'", "NULL")) _
                & " WHERE id='" & toSQLTxt(mId) & "'" _
            , Nothing, TypeRequete.Automatique)
        End If
    End Sub

    ''' <summary>
    ''' Can run on every start: an "already exists" error is only logged to the console. Any other
    ''' failure is rethrown as an ApplicationException carrying the original text.
    ''' </summary>
    Friend Shared Sub CreerTable()
        Try
            ExecuterRequeteSimple( _
                "CREATE TABLE alarmes (" _
                & "id integer primary key autoincrement, " _
                & "numero int not null, " _
                & "id_iminilide int not null, " _
                & "numero_voie int not null, " _
                & "dateheure_debut datetime not null, " _
                & "dateheure_fin datetime not null, " _
                & "dateheure_acquitte datetime, " _
                & "unique(id_iminilide, numero)" _
                & ")" _
            , Nothing, TypeRequete.AutreRequete)
        Catch ex As SQLiteException
            If ex.Message.Contains("table alarmes already exists") Then
                Console.WriteLine("Table alarmes déjà existante.")
            Else
                Throw New ApplicationException("Erreur à la création de la table alarmes : " & ex.ToString & " : " & ex.Message)
            End If
        Catch ex As Exception
            ' Une autre erreur
            Throw New ApplicationException("Erreur à la création de la table alarmes : " & ex.ToString & " : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the alarms of voie v whose start or end lies within date_debut..date_fin, both
    ''' bounds included, read as wall times in zone tz. An alarm that starts before and ends after
    ''' the window matches neither test. Example: for 10:00–12:00, an alarm 09:00–10:30 comes back
    ''' through its end, but one from 09:00 to 13:00 does not.
    ''' </summary>
    Public Shared Function GetLesAlarmes(ByVal v As Voie, ByVal date_debut As DateTime, ByVal date_fin As DateTime, ByVal tz As String) As List(Of Global.Ralsaro.iMinilog.Alarme)
        ' TimeZoneInfo.ConvertTime throws when a Local or Utc Kind disagrees with the source zone,
        ' so both bounds become Unspecified and are taken as times in tz.
        date_debut = DateTime.SpecifyKind(date_debut, DateTimeKind.Unspecified)
        date_fin = DateTime.SpecifyKind(date_fin, date_debut.Kind)

        Dim ret As New List(Of Global.Ralsaro.iMinilog.Alarme)
        ' Each bound is converted from tz to UTC, matching the UTC values written on save; rows
        ' come back by ascending start.
        Dim dr As SQLiteDataReader = ExecuterRequeteResultats( _
            "SELECT id, numero, id_iminilide, numero_voie, dateheure_debut, dateheure_fin, dateheure_acquitte FROM alarmes" _
                & " WHERE id_iminilide='" & toSQLTxt(v.IdiMinilide) & "'" _
                & " AND numero_voie='" & toSQLTxt(v.Numero.ToString) & "'" _
                & " AND (dateheure_debut BETWEEN '" & toSQLTxt(TimeZoneInfo.ConvertTime(date_debut, Global.Ralsaro.iMinilog.iMinilide.UnixTZToTimeZoneInfo(tz), TimeZoneInfo.Utc)) & "' AND '" & toSQLTxt(TimeZoneInfo.ConvertTime(date_fin, Global.Ralsaro.iMinilog.iMinilide.UnixTZToTimeZoneInfo(tz), TimeZoneInfo.Utc)) & "'" _
                    & " OR dateheure_fin BETWEEN '" & toSQLTxt(TimeZoneInfo.ConvertTime(date_debut, Global.Ralsaro.iMinilog.iMinilide.UnixTZToTimeZoneInfo(tz), TimeZoneInfo.Utc)) & "' AND '" & toSQLTxt(TimeZoneInfo.ConvertTime(date_fin, Global.Ralsaro.iMinilog.iMinilide.UnixTZToTimeZoneInfo(tz), TimeZoneInfo.Utc)) & "')" _
                & " ORDER BY dateheure_debut ASC", Nothing)
        Try
            While dr.Read
                Dim a As New Alarme
                FromSQLiteDataReader(dr, a, tz)
                ret.Add(a)
            End While
        Finally
            FermerDataReader(dr)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' New alarms go into one INSERT OR REPLACE … SELECT … UNION SELECT … statement per 500 rows;
    ''' stored alarms are updated one by one. With 1200 new alarms, statements run at i = 500 and
    ''' 1000, and the last 200 run after the loop. An empty list runs nothing. Batched alarms keep
    ''' mId at -1.
    ''' </summary>
    Public Shared Sub EnregistrerLesAlarmes(ByVal les_alarmes As List(Of Alarme))
        Dim i As Integer = 0
        Dim sql As String = ""
        For Each a As Alarme In les_alarmes
            If a.mId <= -1 Then
                ' When i Mod 500 = 0 a batch starts: the text is reset to the INSERT header,
                ' dropping the statement already run.
                If i Mod 500 > 0 Then
                    sql &= " UNION "
                Else
                    sql = "INSERT OR REPLACE INTO alarmes (numero, id_iminilide, numero_voie, " _
                        & "dateheure_debut, dateheure_fin, dateheure_acquitte)"
                End If
                ' INSERT … SELECT fills columns by position, so this order must follow the column
                ' list; the AS names do not place values.
                sql &= "SELECT " _
                        & "'" & toSQLTxt(a.mNumero) & "' AS numero, " _
                        & "'" & toSQLTxt(a.mIdiMinilide) & "' AS id_iminilide, " _
                        & "'" & toSQLTxt(a.mNumeroVoie) & "' AS numero_voie, " _
                        & "'" & toSQLTxt(a.mDateHeureDebut.ToUniversalTime) & "' AS dateheure_debut, " _
                        & "'" & toSQLTxt(a.mDateHeureFin.ToUniversalTime) & "' AS dateheure_fin, " _
                        & CStr(IIf(a.mDateHeureAcquitte > DateTime.MinValue, "'" & toSQLTxt(a.mDateHeureAcquitte.ToUniversalTime) & "'", "NULL")) & " AS dateheure_acquitte"
                i += 1
                If i Mod 500 = 0 AndAlso i > 0 Then
                    ' 500 requêtes atteintes => execution
                    ExecuterRequeteSimple(sql, Nothing, TypeRequete.Automatique)
                End If
            Else
                a.Enregistrer()
            End If
        Next
        ' Flushes a partial last batch. When the count of new alarms is a multiple of 500, nothing
        ' is left over.
        If i Mod 500 > 0 Then
            ExecuterRequeteSimple(sql, Nothing, TypeRequete.Automatique)
        End If
    End Sub

    ''' <summary>
    ''' Columns are read by index, so these indices must follow the SELECT list of GetLesAlarmes.
    ''' </summary>
    Private Shared Sub FromSQLiteDataReader(ByVal dr As SQLiteDataReader, ByRef a As Alarme, ByVal tz As String)
        a.mId = dr.GetInt32(0)
        a.mNumero = dr.GetInt32(1)
        a.mIdiMinilide = dr.GetInt32(2)
        a.mNumeroVoie = dr.GetInt32(3)
        ' The ticks are rewrapped as Utc whatever Kind the reader gives, then shown in the zone tz,
        ' as the measures and the bounds of GetLesAlarmes.
        Dim fuseau As TimeZoneInfo = Global.Ralsaro.iMinilog.iMinilide.UnixTZToTimeZoneInfo(tz)
        a.mDateHeureDebut = TimeZoneInfo.ConvertTime(New DateTime(dr.GetDateTime(4).Ticks, DateTimeKind.Utc), fuseau)
        a.mDateHeureFin = TimeZoneInfo.ConvertTime(New DateTime(dr.GetDateTime(5).Ticks, DateTimeKind.Utc), fuseau)
        If Not dr.IsDBNull(6) Then
            a.mDateHeureAcquitte = TimeZoneInfo.ConvertTime(New DateTime(dr.GetDateTime(6).Ticks, DateTimeKind.Utc), fuseau)
        Else
            a.mDateHeureAcquitte = DateTime.MinValue
        End If
    End Sub
#End Region
End Class
