' Stores named predefined lists of rows, each row holding an iminilide id, a channel number, low
' and high thresholds and a delay, in two SQLite tables through the iMinilog helpers. CreerTable
' must have created both tables before the other methods run. GetLesListesPredefiniesConstat reads
' every list with its rows in one joined query and builds objects with FromSQLiteDataReader.
' Enregistrer writes the list header and then rewrites all of its rows. Supprimer removes the rows
' first and then the header.
Imports System.Data.SQLite

Public Class ListePredefinieConstat
    ''' <summary>
    ''' -1 marks a list that has never been saved; Enregistrer inserts when the id is -1 or lower
    ''' and updates otherwise.
    ''' </summary>
    Private mId As Integer = -1
    Private mNom As String = ""
    Private mLesLignesListePredefinieConstat As List(Of sLigneListePredefinieConstat) = New List(Of sLigneListePredefinieConstat)

    Public Class sLigneListePredefinieConstat
        Public Id As Integer = -1
        Public IdIminilide As Integer = -1
        Public NumeroVoie As Integer = -1
        ''' <summary>
        ''' The NaN and -1 defaults remain only in rows built in code; rows read from the database
        ''' get every field from the query.
        ''' </summary>
        Public SeuilBas As Double = Double.NaN
        Public SeuilHaut As Double = Double.NaN
        Public Delai As Integer = 0
    End Class

    Public ReadOnly Property Id() As Integer
        Get
            Return mId
        End Get
    End Property

    Public Property Nom As String
        Get
            Return mNom
        End Get
        Set(ByVal value As String)
            mNom = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the internal list itself, so callers add or edit rows in place; these changes reach
    ''' the database only through Enregistrer.
    ''' </summary>
    Public ReadOnly Property LesLignesListePredefinieConstat() As List(Of sLigneListePredefinieConstat)
        Get
            Return mLesLignesListePredefinieConstat
        End Get
    End Property

    ''' <summary>
    ''' Création de la table listes_predefinies_constat.
    ''' Retour de recherche : Aucun
    ''' </summary>
    Friend Shared Sub CreerTable()
        ' Création de la table listes_predefinies_constat
        Dim requete As String = "CREATE TABLE listes_predefinies_constat" _
                                & " (id integer primary key autoincrement," _
                                & " nom varchar(50) not null)"
        ' An "already exists" error is only logged, so CreerTable can run on a database that
        ' already has the table; any other failure is wrapped in an ApplicationException.
        Try
            iMinilog.ExecuterRequeteSimple(requete, Nothing, 1)
        Catch exsql As SQLiteException
            If exsql.Message.Contains("table listes_predefinies_constat already exists") Then
                Console.WriteLine("Table listes_predefinies_constat déjà existante.")
            Else
                Throw New ApplicationException("Erreur à la création de la table listes_predefinies_constat : " & exsql.ToString & " : " & exsql.Message)
            End If
        Catch ex As Exception
            Throw New ApplicationException("Erreur à la création de la table listes_predefinies_constat : " & ex.ToString & " : " & ex.Message)
        End Try

        ' Création de la table lignes_liste_predefinie_constat
        Dim requete2 As String = "CREATE TABLE lignes_liste_predefinie_constat" _
                                & " (id integer primary key autoincrement," _
                                & " id_liste_predefinie_constat int not null," _
                                & " id_iminilide int not null," _
                                & " numero_voie int not null," _
                                & " seuil_haut double not null," _
                                & " seuil_bas double not null," _
                                & " delai int not null)"
        ' The second table is still attempted when the first already existed, so a database that
        ' has only the list table gets its row table.
        Try
            iMinilog.ExecuterRequeteSimple(requete2, Nothing, 1)
        Catch exsql As SQLiteException
            If exsql.Message.Contains("table lignes_liste_predefinie_constat already exists") Then
                Console.WriteLine("Table lignes_liste_predefinie_constat déjà existante.")
            Else
                Throw New ApplicationException("Erreur à la création de la table lignes_liste_predefinie_constat : " & exsql.ToString & " : " & exsql.Message)
            End If
        Catch ex As Exception
            Throw New ApplicationException("Erreur à la création de la table lignes_liste_predefinie_constat : " & ex.ToString & " : " & ex.Message)
        End Try
    End Sub

    Public Shared Function GetLesListesPredefiniesConstat() As List(Of ListePredefinieConstat)
        Dim ret As New List(Of ListePredefinieConstat)
        ' The LEFT JOIN keeps lists that have no rows, with null row columns. Ordering by name,
        ' then list id, keeps each list's rows together, and the loop below depends on that; two
        ' lists with the same name stay apart because of the id.
        Dim requete As String = "SELECT lpc.id, lpc.nom, llpc.id, llpc.id_iminilide, llpc.numero_voie, llpc.seuil_bas, llpc.seuil_haut, llpc.delai FROM listes_predefinies_constat AS lpc LEFT JOIN lignes_liste_predefinie_constat AS llpc ON llpc.id_liste_predefinie_constat=lpc.id ORDER BY lpc.nom ASC, lpc.id ASC, llpc.id ASC"
        Dim dr As SQLiteDataReader = iMinilog.ExecuterRequeteResultats(requete, Nothing)
        Try
            Dim newLpc As ListePredefinieConstat = Nothing
            While dr.Read
                ' A new object starts whenever the list id changes. Example: rows (3,A,r1),
                ' (3,A,r2), (5,B,null) give list 3 with two rows and list 5 with none.
                If newLpc Is Nothing OrElse newLpc.mId <> dr.GetInt32(0) Then
                    If newLpc IsNot Nothing Then
                        ret.Add(newLpc)
                    End If
                    newLpc = New ListePredefinieConstat
                End If
                FromSQLiteDataReader(dr, newLpc)
            End While
            ' The loop adds a list only when the next one begins, so the last list is added here;
            ' an empty table returns an empty list.
            If newLpc IsNot Nothing Then
                ret.Add(newLpc)
            End If
        Finally
            ' The Finally block closes the reader even when reading a row throws.
            iMinilog.FermerDataReader(dr)
        End Try
        Return ret
    End Function

    Public Sub Enregistrer()
        Dim requete As String = ""
        If mId <= -1 Then
            ' The value returned by the helper is stored as the new id, and the row writes below
            ' use it.
            mId = iMinilog.ExecuterRequeteSimple("INSERT OR REPLACE INTO listes_predefinies_constat (nom) VALUES ('" & iMinilog.toSQLTxt(mNom) & "')", Nothing, -1)
        Else
            iMinilog.ExecuterRequeteSimple("UPDATE listes_predefinies_constat SET nom='" & iMinilog.toSQLTxt(mNom) & "' WHERE id='" & iMinilog.toSQLTxt(mId) & "'", Nothing, -1)
        End If
        ' Rows are replaced wholesale: all are deleted and then inserted again, so row ids change
        ' on every save.
        iMinilog.ExecuterRequeteSimple("DELETE FROM lignes_liste_predefinie_constat WHERE id_liste_predefinie_constat='" & iMinilog.toSQLTxt(mId) & "'", Nothing, -1)
        If mLesLignesListePredefinieConstat.Count > 0 Then
            ' A single multi-row INSERT; seuil_haut comes before seuil_bas here, in the same order
            ' as the values on the next lines.
            requete = "INSERT INTO lignes_liste_predefinie_constat (id_liste_predefinie_constat, id_iminilide, numero_voie, seuil_haut, seuil_bas, delai) VALUES "
            Dim i As Integer = 0
            For Each llpc As sLigneListePredefinieConstat In mLesLignesListePredefinieConstat
                If i > 0 Then
                    requete &= ", "
                End If
                requete &= "('" & iMinilog.toSQLTxt(mId) & "', '" & iMinilog.toSQLTxt(llpc.IdIminilide) & "', '" & iMinilog.toSQLTxt(llpc.NumeroVoie) & "', '" & iMinilog.toSQLTxt(llpc.SeuilHaut) & "', '" & iMinilog.toSQLTxt(llpc.SeuilBas) & "', '" & iMinilog.toSQLTxt(llpc.Delai) & "')"
                i += 1
            Next
            iMinilog.ExecuterRequeteSimple(requete, Nothing, -1)
        End If
    End Sub

    Public Sub Supprimer()
        ' Rows are deleted before their header; mId is left unchanged on the object.
        iMinilog.ExecuterRequeteSimple("DELETE FROM lignes_liste_predefinie_constat WHERE id_liste_predefinie_constat='" & iMinilog.toSQLTxt(mId) & "'", Nothing, -1)
        iMinilog.ExecuterRequeteSimple("DELETE FROM listes_predefinies_constat WHERE id='" & iMinilog.toSQLTxt(mId) & "'", Nothing, -1)
    End Sub

    Public Overrides Function ToString() As String
        Return mNom
    End Function

    ''' <summary>
    ''' Runs once per joined row. It rewrites the id and name, which are the same for every row of a
    ''' group, and adds a row only when the row id is not null. Column indexes follow the SELECT,
    ''' where seuil_bas is 5 and seuil_haut is 6.
    ''' </summary>
    Private Shared Sub FromSQLiteDataReader(ByVal dr As SQLiteDataReader, ByRef lpc As ListePredefinieConstat)
        lpc.mId = dr.GetInt32(0)
        lpc.mNom = dr.GetString(1)
        Dim llpc As New sLigneListePredefinieConstat
        If dr.IsDBNull(2) = False Then
            llpc.Id = dr.GetInt32(2)
            llpc.IdIminilide = dr.GetInt32(3)
            llpc.NumeroVoie = dr.GetInt32(4)
            llpc.SeuilBas = dr.GetDouble(5)
            llpc.SeuilHaut = dr.GetDouble(6)
            llpc.Delai = dr.GetInt32(7)
            lpc.mLesLignesListePredefinieConstat.Add(llpc)
        End If
    End Sub
End Class
