' Stores iMinilide device records in a SQLite table named iminilides and extends the shared base
' class with that storage. Both the id constructor and LesiMinilides read rows through
' FromSQLiteDataReader, which maps columns by position. Enregistrer inserts when mId is still
' negative and otherwise updates, while Supprimer removes the row along with the rows keyed to it
' in other tables. The first and last mesure, alarme and cycle numbers are kept as text in the
' parametres store, under a key name plus mId. CreerTableIminilides either creates the table or,
' if it already exists, adds the newer columns.
Imports System.Linq
Imports System.Text
Imports Ralsaro.iMinilog
Imports Ralsaro.Log
Imports System.Data.SQLite

Public Class iMinilide
    Inherits Ralsaro.iMinilog.iMinilide

    ''' <summary>
    ''' -1 marks an object that has not been saved; Enregistrer treats any value at or below -1 as
    ''' the cue to INSERT.
    ''' </summary>
    Private mId As Integer = -1

    Public ReadOnly Property Id() As Integer
        Get
            Return mId
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Loads the row with this id. If no row matches, every field keeps its default and mId stays
    ''' -1, so a later Enregistrer inserts a new row instead of updating.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        MyBase.New()

        Dim dr As SQLiteDataReader = Nothing
        ' A failed query is rethrown as an ApplicationException whose message holds the full text
        ' of the original exception.
        Try
            dr = iMinilog.ExecuterRequeteResultats("SELECT * FROM iminilides WHERE id='" & iMinilog.toSQLTxt(id) & "'", Nothing)
        Catch ex As Exception
            Throw New ApplicationException("Erreur à l'exécution de la requête de récupération des iminilides : " & ex.ToString & " : " & ex.Message)
        End Try

        ' The Finally block closes the reader even when mapping a column throws.
        Try
            If dr.Read() Then
                FromSQLiteDataReader(dr, Me)
            End If
        Finally
            iMinilog.FermerDataReader(dr)
        End Try
    End Sub

    Public Overrides Function GetLesVoies() As List(Of Ralsaro.iMinilog.Voie)
        Dim m As New List(Of Ralsaro.iMinilog.Voie)
        ' Each element is cast to the Voie type in scope as the loop reads it. The result is a new
        ' list, so callers that change it leave l untouched.
        Dim l As List(Of Ralsaro.iMinilog.Voie) = Voie.GetLesVoies(Me)
        For Each v As Voie In l
            m.Add(v)
        Next
        Return m
    End Function

    Public Sub Enregistrer()
        If (mId <= -1) Then
            ' Every value goes through toSQLTxt and is quoted. The value returned by
            ' ExecuterRequeteSimple becomes mId, so later calls take the UPDATE path if that value
            ' is above -1. Return skips the UPDATE below.
            mId = iMinilog.ExecuterRequeteSimple("INSERT INTO iminilides (numero_serie, nom, type, dernier_acces, adresse, etat, valeurs_resumees, version, tz, actif, cle_soft_valide) VALUES ('" & iMinilog.toSQLTxt(CDbl(mNumeroSerie)) & "', '" & iMinilog.toSQLTxt(mNom) & "', '" & iMinilog.toSQLTxt(mType) & "', '" & iMinilog.toSQLTxt(mDernierAcces) & "', '" & iMinilog.toSQLTxt(mAdresse) & "', '" & iMinilog.toSQLTxt(EtatToInteger) & "', '" & iMinilog.toSQLTxt(mValeursResumees) & "', '" & iMinilog.toSQLTxt(mVersion) & "', '" & iMinilog.toSQLTxt(mTZ) & "', '" & iMinilog.toSQLTxt(mActif) & "', '" & iMinilog.toSQLTxt(mCleSoftEstValide) & "')", Nothing, -1)
            Return
        End If

        ' Rewrites every column of the row whose id is mId. The id itself never changes.
        iMinilog.ExecuterRequeteSimple("UPDATE iminilides SET numero_serie='" & iMinilog.toSQLTxt(CDbl(mNumeroSerie)) & "', nom='" & iMinilog.toSQLTxt(mNom) & "', type='" & iMinilog.toSQLTxt(mType) & "', dernier_acces='" & iMinilog.toSQLTxt(mDernierAcces) & "', adresse='" & iMinilog.toSQLTxt(mAdresse) & "', etat='" & iMinilog.toSQLTxt(EtatToInteger) & "', valeurs_resumees='" & iMinilog.toSQLTxt(mValeursResumees) & "', version='" & iMinilog.toSQLTxt(mVersion) & "', tz='" & iMinilog.toSQLTxt(mTZ) & "', actif='" & iMinilog.toSQLTxt(mActif) & "', cle_soft_valide='" & iMinilog.toSQLTxt(mCleSoftEstValide) & "' WHERE id='" & iMinilog.toSQLTxt(mId) & "'", Nothing, -1)
    End Sub

    Public Sub Supprimer()
        ' The device row is deleted first, then the voies, mesures, parametres and plan_voies rows
        ' that reference it through id_iminilide. Each statement runs on its own, and mId is left
        ' unchanged afterwards.
        iMinilog.ExecuterRequeteSimple("DELETE FROM iminilides WHERE id='" & iMinilog.toSQLTxt(mId) & "'", Nothing, -1)
        iMinilog.ExecuterRequeteSimple("DELETE FROM voies WHERE id_iminilide='" & iMinilog.toSQLTxt(mId) & "'", Nothing, -1)
        iMinilog.ExecuterRequeteSimple("DELETE FROM mesures WHERE id_iminilide='" & iMinilog.toSQLTxt(mId) & "'", Nothing, -1)
        iMinilog.ExecuterRequeteSimple("DELETE FROM parametres WHERE id_iminilide='" & iMinilog.toSQLTxt(mId) & "'", Nothing, -1)
        iMinilog.ExecuterRequeteSimple("DELETE FROM plan_voies WHERE id_iminilide='" & iMinilog.toSQLTxt(mId) & "'", Nothing, -1)
    End Sub

    ' Retourne le numéro de la dernière mesure téléchargée pour cet iMiniLide
    Public Function GetNumeroDerniereMesure() As Long
        ' 0 is the result when the parameter is missing or is not a valid integer, because
        ' TryParse leaves r at 0 on failure. For example, "1523" gives 1523 and "abc" gives 0.
        Dim r As Long = 0

        Long.TryParse(iMinilog.GetParametre("dernier_numero_mesure", mId), r)

        Return r
    End Function

    Public Sub SetNumeroDerniereMesure(ByVal numero As Long)
        ' Saved as plain decimal text, which is what GetNumeroDerniereMesure parses back.
        iMinilog.SetParametre("dernier_numero_mesure", mId, numero.ToString)
    End Sub

    Public Function GetNumeroPremiereMesure() As Long
        Dim r As Long = 0

        Long.TryParse(iMinilog.GetParametre("premier_numero_mesure", mId), r)

        Return r
    End Function

    Public Sub SetNumeroPremiereMesure(ByVal numero As Long)
        iMinilog.SetParametre("premier_numero_mesure", mId, numero.ToString)
    End Sub

    Public Function GetNumeroDerniereAlarme() As Long
        Dim r As Long = 0

        Long.TryParse(iMinilog.GetParametre("dernier_numero_alarme", mId), r)

        Return r
    End Function

    Public Function GetNumeroDerniereCycle() As Long
        Dim r As Long = 0

        ' Uses the same "dernier_numero_cycle" key that SetNumeroDernierCycle writes, even though
        ' the two method names are spelled differently.
        Long.TryParse(iMinilog.GetParametre("dernier_numero_cycle", mId), r)

        Return r
    End Function

    Public Sub SetNumeroDerniereAlarme(ByVal numero As Long)
        iMinilog.SetParametre("dernier_numero_alarme", mId, numero.ToString)
    End Sub

    Public Sub SetNumeroDernierCycle(ByVal numero As Long)
        ' Pairs with GetNumeroDerniereCycle through the shared key "dernier_numero_cycle".
        iMinilog.SetParametre("dernier_numero_cycle", mId, numero.ToString)
    End Sub

    Public Function GetNumeroPremiereAlarme() As Long
        Dim r As Long = 0

        Long.TryParse(iMinilog.GetParametre("premier_numero_alarme", mId), r)

        Return r
    End Function

    Public Function GetNumeroPremierCycle() As Long
        Dim r As Long = 0

        Long.TryParse(iMinilog.GetParametre("premier_numero_cycle", mId), r)

        Return r
    End Function

    Public Sub SetNumeroPremiereAlarme(ByVal numero As Long)
        iMinilog.SetParametre("premier_numero_alarme", mId, numero.ToString)
    End Sub

    Public Sub SetNumeroPremierCycle(ByVal numero As Long)
        iMinilog.SetParametre("premier_numero_cycle", mId, numero.ToString)
    End Sub

    ''' <summary>
    ''' Builds the schema. If the table already exists, it adds in turn the version, tz, actif and
    ''' cle_soft_valide columns, so an older database gains the columns that FromSQLiteDataReader
    ''' reads at positions 8 to 11.
    ''' </summary>
    Friend Shared Sub CreerTableIminilides()
        Try
            iMinilog.ExecuterRequeteSimple("CREATE TABLE iminilides (" & _
                                "id integer primary key autoincrement, " & _
                                "numero_serie int not null, " & _
                                "nom varchar(100), " & _
                                "type int, " & _
                                "dernier_acces datetime, " & _
                                "adresse varchar(100), " & _
                                "etat int, " & _
                                "valeurs_resumees varchar(250), " & _
                                "version varchar(15) null, " & _
                                "tz varchar(40) null, " & _
                                "actif int default 1, " & _
                                "cle_soft_valide int default 1)", Nothing, 1)
        Catch ex As SQLiteException
            ' The existing table is recognised only by the text of the SQLite error message. Any
            ' other SQLite error falls through to the Else branch and is rethrown.
            If ex.Message.Contains("table iminilides already exists") Then
                Console.WriteLine("Table iminilides déjà existante.")

                Try
                    ' Each ALTER runs in its own Try. A "duplicate column name" error only logs to
                    ' the console, so running this again on a database that is already up to date
                    ' succeeds.
                    iMinilog.ExecuterRequeteSimple("ALTER TABLE iminilides ADD COLUMN version varchar(15) null", Nothing, 1)
                Catch exv As SQLiteException
                    If exv.Message.Contains("duplicate column name: version") Then
                        Console.WriteLine("Le champs version existe déjà dans la table iminilides")
                    Else
                        Throw New ApplicationException("Erreur à l'ajout du champ version sur la table iminilides : " & exv.ToString & " : " & exv.Message)
                    End If

                Catch exv As Exception
                    Throw New ApplicationException("Erreur à l'ajout du champ version sur la table iminilides : " & exv.ToString & " : " & exv.Message)
                End Try

                Try
                    iMinilog.ExecuterRequeteSimple("ALTER TABLE iminilides ADD COLUMN tz varchar(40) null", Nothing, 1)
                Catch exvtz As SQLiteException
                    If exvtz.Message.Contains("duplicate column name: tz") Then
                        Console.WriteLine("Le champs tz existe déjà dans la table iminilide")
                    Else
                        Throw New ApplicationException("Erreur à l'ajout du champ tz sur la table iminilide : " & exvtz.ToString & " : " & exvtz.Message)
                    End If

                Catch exvtz As Exception
                    Throw New ApplicationException("Erreur à l'ajout du champ tz sur la table iminilide : " & exvtz.ToString & " : " & exvtz.Message)
                End Try

                Try
                    ' Because the column has default 1, rows that exist before the ALTER receive 1
                    ' in actif.
                    iMinilog.ExecuterRequeteSimple("ALTER TABLE iminilides ADD COLUMN actif int default 1", Nothing, 1)
                Catch exvact As SQLiteException
                    If exvact.Message.Contains("duplicate column name: actif") Then
                        Console.WriteLine("Le champs actif existe déjà dans la table iminilide")
                    Else
                        Throw New ApplicationException("Erreur à l'ajout du champ actif sur la table iminilide : " & exvact.ToString & " : " & exvact.Message)
                    End If

                Catch exvact As Exception
                    Throw New ApplicationException("Erreur à l'ajout du champ actif sur la table iminilide : " & exvact.ToString & " : " & exvact.Message)
                End Try

                Try
                    ' The same default 1 applies here, so existing rows get cle_soft_valide = 1.
                    iMinilog.ExecuterRequeteSimple("ALTER TABLE iminilides ADD COLUMN cle_soft_valide int default 1", Nothing, 1)
                Catch excv As SQLiteException
                    If excv.Message.Contains("duplicate column name: cle_soft_valide") Then
                        Console.WriteLine("Le champs cle_soft_valide existe déjà dans la table iminilide")
                    Else
                        Throw New ApplicationException("Erreur à l'ajout du champ cle_soft_valide sur la table iminilide : " & excv.ToString & " : " & excv.Message)
                    End If

                Catch excv As Exception
                    Throw New ApplicationException("Erreur à l'ajout du champ cle_soft_valide sur la table iminilide : " & excv.ToString & " : " & excv.Message)
                End Try

            Else
                Throw New ApplicationException("Erreur à la création de la table iminilide : " & ex.ToString & " : " & ex.Message)
            End If

        Catch ex As Exception
            ' Catches errors that are not SQLiteException, raised by the CREATE statement itself.
            ' An ApplicationException thrown inside the SQLiteException handler above does not
            ' reach this Catch.
            Throw New ApplicationException("Erreur à la création de la table iminilide : " & ex.ToString & " : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns one object for each row in the table, in the order the reader yields them. An empty
    ''' table gives an empty list.
    ''' </summary>
    Public Shared Function LesiMinilides() As List(Of Ralsaro.iMinilog.iMinilide)
        Dim r As New List(Of Ralsaro.iMinilog.iMinilide)

        Dim dr As SQLiteDataReader = Nothing
        Try
            dr = iMinilog.ExecuterRequeteResultats("SELECT * FROM iminilides", Nothing)
        Catch ex As Exception
            Throw New ApplicationException("Erreur à l'exécution de la requête de récupération des iminilides : " & ex.ToString & " : " & ex.Message)
        End Try

        Try
            While dr.Read()
                ' Builds the SQLite-backed subclass so that FromSQLiteDataReader can set its mId
                ' and Enregistrer or Supprimer work on the returned items.
                Dim im As New SQLite.iMinilog.iMinilide

                FromSQLiteDataReader(dr, im)

                r.Add(im)
            End While
        Finally
            iMinilog.FermerDataReader(dr)
        End Try

        Return r
    End Function

    ''' <summary>
    ''' Columns are read by index, so the order must match the CREATE TABLE column list: 0 id, 1
    ''' numero_serie, 2 nom, 3 type, 4 dernier_acces, 5 adresse, 6 etat, 7 valeurs_resumees, then
    ''' the four optional columns.
    ''' </summary>
    Private Shared Sub FromSQLiteDataReader(ByVal dr As SQLiteDataReader, ByRef im As iMinilide)
        im.mId = dr.GetInt32(0)
        im.mNumeroSerie = dr.GetInt64(1)
        im.mNom = dr.GetString(2)
        im.mType = dr.GetInt32(3)
        im.mDernierAcces = dr.GetDateTime(4)
        im.mAdresse = dr.GetString(5)
        ' The stored integer is converted back to the base class's state value, the reverse of
        ' EtatToInteger used when writing.
        im.mEtat = Ralsaro.iMinilog.iMinilide.IntegerToeEtat(dr.GetInt32(6))
        im.mValeursResumees = dr.GetString(7)
        ' The four later columns are checked for NULL. A NULL leaves the field at whatever value
        ' it already holds.
        If Not dr.IsDBNull(8) Then
            im.mVersion = dr.GetString(8)
        End If
        If Not dr.IsDBNull(9) Then
            im.mTZ = dr.GetString(9)
        End If
        If Not dr.IsDBNull(10) Then
            ' The integer is turned into text before SQLBoolToBool converts it to a Boolean.
            im.mActif = iMinilog.SQLBoolToBool(dr.GetInt32(10).ToString)
        End If
        If Not dr.IsDBNull(11) Then
            im.mCleSoftEstValide = iMinilog.SQLBoolToBool(dr.GetInt32(11).ToString)
        End If
    End Sub
End Class
