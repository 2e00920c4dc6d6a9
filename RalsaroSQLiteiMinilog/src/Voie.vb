' Reads and writes Voie objects in the SQLite table voies through the shared iMinilog query
' helpers. The constructors and GetLesVoies run a SELECT and pass each reader row to
' DataReaderIntoVoie, which fills the fields by column position. Enregistrer saves one Voie: it
' resolves the database id from the pair (iMinilide id, numero), then chooses INSERT or UPDATE.
' EnregistrerLesVoies resolves all ids at once with SetIds and writes batched INSERT OR REPLACE
' statements. CreerTableVoies creates the table, or adds the later columns to an existing one.
Imports System.Data
Imports System.Data.SQLite
Imports System.String
Imports System.Collections.Generic
Imports Ralsaro.Log
Imports Ralsaro.iMinilog

''' <summary>
''' Fields such as mNumero, mNom, mType and mCycleEnCours are not declared here, so they come from
''' the base Voie. This class adds the two database identifiers and the SQLite persistence.
''' </summary>
Public Class Voie
    Inherits Ralsaro.iMinilog.Voie

#Region "Attributs"

    ''' <summary>
    ''' ID unique et interne de la voie dans la bdd
    ''' </summary>
    Private mId As Integer = -1

    ''' <summary>
    ''' Id of the owning iMinilide row, or -1 until a constructor or reader sets it. Together with
    ''' mNumero it forms the key used by SetId, SetIds, Equals and the comparer.
    ''' </summary>
    Private mIdiMinilide As Integer = -1

#End Region

#Region "Propriétés"

    ''' <summary>
    ''' Returns -1 until SetId, SetIds or a reader has found the matching row in voies.
    ''' </summary>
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
    ''' Crée un objet virtuel Voie. Utile pour récupérer la liste des voies.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Crée un objet virtuel Voie pour une voie d'un iminilide
    ''' </summary>
    Public Sub New(im As iMinilide)
        ' Only the owner id is copied; mNumeroSerieIminilide and the other fields keep their
        ' defaults.
        mIdiMinilide = im.Id
    End Sub

    ''' <summary>
    ''' Crée un objet voie depuis la bdd à partir de l'iMinilide et du numéro de voie
    ''' </summary>
    Public Sub New(im As iMinilide, numero As Integer)
        ' Chains to the one-argument constructor so that mIdiMinilide is set before the query
        ' below uses it.
        Me.New(im)

        Dim dr As SQLiteDataReader = Nothing

        Try
            ' SELECT * returns only the table's own columns, so the FieldCount > 19 branch in
            ' DataReaderIntoVoie is skipped. That is why the serial number is copied from im after
            ' the read.
            dr = iMinilog.ExecuterRequeteResultats("SELECT * FROM voies WHERE id_iminilide='" & iMinilog.toSQLTxt(mIdiMinilide) & "' AND numero='" & iMinilog.toSQLTxt(numero) & "'", Nothing)
        Catch ex As Exception
            Throw New ApplicationException("Erreur à l'exécution de la requête de récupération des iminilides : " & ex.ToString & " : " & ex.Message)
        End Try

        Try
            ' When no row matches, mId stays -1 and the numero argument is not kept anywhere on
            ' the object.
            If dr.Read Then
                DataReaderIntoVoie(dr, Me)
                mNumeroSerieIminilide = im.NumeroSerie
            End If
        Finally
            ' Runs in Finally so the reader is closed even when DataReaderIntoVoie throws.
            iMinilog.FermerDataReader(dr)
        End Try
    End Sub

    Public Sub New(id_iminilide As Integer, numero As Integer)
        mIdiMinilide = id_iminilide

        Dim dr As SQLiteDataReader = Nothing

        Try
            ' The join adds im.numero_serie as a 20th column. DataReaderIntoVoie detects it
            ' through FieldCount and reads the serial number from it.
            dr = iMinilog.ExecuterRequeteResultats("SELECT v.*, im.numero_serie FROM voies v LEFT JOIN iminilides im ON im.id=v.id_iminilide WHERE v.id_iminilide='" & iMinilog.toSQLTxt(mIdiMinilide) & "' AND v.numero='" & iMinilog.toSQLTxt(numero) & "'", Nothing)
        Catch ex As Exception
            Throw New ApplicationException("Erreur à l'exécution de la requête de récupération des iminilides : " & ex.ToString & " : " & ex.Message)
        End Try

        Try
            If dr.Read Then
                DataReaderIntoVoie(dr, Me)
            End If
        Finally
            iMinilog.FermerDataReader(dr)
        End Try
    End Sub

    ''' <summary>
    ''' Récupère l'ID de cette voie en bdd
    ''' </summary>
    Private Sub SetId()
        ' Once an id is known, no query runs. A lookup that found nothing leaves -1, so the next
        ' call queries again.
        If mId > -1 Then
            Return
        End If

        ' The row is looked up by (id_iminilide, numero), not by id. If several rows match, only
        ' the first row's id is kept.
        Dim dr As SQLiteDataReader = iMinilog.ExecuterRequeteResultats("SELECT id FROM voies WHERE id_iminilide='" & iMinilog.toSQLTxt(mIdiMinilide) & "' AND numero='" & iMinilog.toSQLTxt(mNumero) & "'", Nothing)

        Try
            If dr.Read Then
                mId = dr.GetInt32(0)
            End If
        Finally
            iMinilog.FermerDataReader(dr)
        End Try
    End Sub

    ''' <summary>
    ''' Enregistre la voie en bdd
    ''' </summary>
    Public Sub Enregistrer()
        ' Must run before the branch, because mId decides between INSERT and UPDATE. After an
        ' INSERT, mId is still -1; the next call queries again, finds the new row and switches to
        ' UPDATE.
        SetId()

        Dim sql As String = ""

        If mId <= -1 Then
            ' alarme_delai is not in the column list, so a new row gets the column default of 0.
            sql = "INSERT INTO voies " & _
              "(id_iminilide, numero, nom, type, etat_ferme, etat_ouvert, controle_alarme, " & _
              "alarme_seuil_bas, alarme_seuil_haut, etat_alarme, valeur_en_cours, nom_unite, sigle_unite, " & _
              "cycle_dateheure_debut, cycle_libelle, cycle_valeur_debut, affichee) " & _
              "VALUES " & _
              "('" & iMinilog.toSQLTxt(mIdiMinilide) & "', '" & iMinilog.toSQLTxt(mNumero) & "', '" & iMinilog.toSQLTxt(mNom) & "', '" & iMinilog.toSQLTxt(eTypeToInteger(mType)) & "', '" & iMinilog.toSQLTxt(mEtatFermer) & "', '" & iMinilog.toSQLTxt(mEtatOuvert) & "', '" & iMinilog.toSQLTxt(mControleAlarme) & "', " & _
              "'" & iMinilog.toSQLTxt(mAlarmeSeuilBas) & "', '" & iMinilog.toSQLTxt(mAlarmeSeuilHaut) & "', '" & iMinilog.toSQLTxt(mEtatAlarme) & "', '" & iMinilog.toSQLTxt(mValeurEnCours) & "', '" & iMinilog.toSQLTxt(mLibelleUnite) & "', '" & iMinilog.toSQLTxt(mSigleUnite) & "',"

            ' The three cycle columns are written together, either all with values or all as NULL.
            If mCycleEnCours IsNot Nothing Then
                sql &= " '" & iMinilog.toSQLTxt(mCycleEnCours.DateHeureDebut) & "', '" & iMinilog.toSQLTxt(mCycleEnCours.Libelle) & "', '" & iMinilog.toSQLTxt(mCycleEnCours.ValeurDebut) & "'"
            Else
                sql &= " NULL, NULL, NULL"
            End If

            sql &= ", '" & iMinilog.toSQLTxt(mAffichee) & "')"
        Else
            ' alarme_delai is not set here either, so only EnregistrerLesVoies writes that column.
            sql = "UPDATE voies SET id_iminilide='" & iMinilog.toSQLTxt(mIdiMinilide) & "', numero='" & iMinilog.toSQLTxt(mNumero) & "', nom='" & iMinilog.toSQLTxt(mNom) & "', type='" & iMinilog.toSQLTxt(eTypeToInteger(mType)) & "', etat_ferme='" & iMinilog.toSQLTxt(mEtatFermer) & "', etat_ouvert='" & iMinilog.toSQLTxt(mEtatOuvert) & "', controle_alarme='" & iMinilog.toSQLTxt(mControleAlarme) & "', alarme_seuil_bas='" & iMinilog.toSQLTxt(mAlarmeSeuilBas) & "', alarme_seuil_haut='" & iMinilog.toSQLTxt(mAlarmeSeuilHaut) & "', etat_alarme='" & iMinilog.toSQLTxt(mEtatAlarme) & "', valeur_en_cours='" & iMinilog.toSQLTxt(mValeurEnCours) & "', nom_unite='" & iMinilog.toSQLTxt(mLibelleUnite) & "', sigle_unite='" & iMinilog.toSQLTxt(mSigleUnite) & "',"

            If mCycleEnCours IsNot Nothing Then
                sql &= " cycle_dateheure_debut='" & iMinilog.toSQLTxt(mCycleEnCours.DateHeureDebut) & "', cycle_libelle='" & iMinilog.toSQLTxt(mCycleEnCours.Libelle) & "', cycle_valeur_debut='" & iMinilog.toSQLTxt(mCycleEnCours.ValeurDebut) & "'"
            Else
                sql &= " cycle_dateheure_debut=NULL, cycle_libelle=NULL, cycle_valeur_debut=NULL"
            End If

            sql &= ", affichee='" & iMinilog.toSQLTxt(mAffichee) & "'"

            sql &= " WHERE id='" & iMinilog.toSQLTxt(mId) & "'"
        End If

        ' One statement is built for either branch and run once.
        iMinilog.ExecuterRequeteSimple(sql, Nothing)
    End Sub

    ''' <summary>
    ''' These query methods pass Me to Mesure, Alarme and Cycle, which do the actual lookup for this
    ''' Voie over the given date range and tz. This one also passes a fixed False.
    ''' </summary>
    Public Function GetLesMesures(date_debut As DateTime, date_fin As DateTime, tz As String) As List(Of Mesure)
        Return Mesure.GetLesMesures(Me, date_debut, date_fin, tz, False)
    End Function

    Public Function GetLesMesuresParDateHeure(date_debut As DateTime, date_fin As DateTime, tz As String) As List(Of Mesure)
        Return Mesure.GetLesMesuresParDateHeure(Me, date_debut, date_fin, tz)
    End Function

    Public Function GetLesMesuresApresDateHeure(dateheure_debut As DateTime, tz As String, Optional numero_mesure As Integer = -1) As List(Of Mesure)
        ' numero_mesure is passed through unchanged, including its default of -1.
        Return Mesure.GetLesMesuresApresDateHeure(Me, dateheure_debut, tz, numero_mesure)
    End Function

    Public Function GetLesAlarmes(date_debut As DateTime, date_fin As DateTime, tz As String) As List(Of Ralsaro.iMinilog.Alarme)
        Return Alarme.GetLesAlarmes(Me, date_debut, date_fin, tz)
    End Function

    Public Function GetLesCycle(date_debut As DateTime, date_fin As DateTime, tz As String) As List(Of Ralsaro.iMinilog.Cycle)
        Return Cycle.GetLesCycles(Me, date_debut, date_fin, tz)
    End Function

    ''' <summary>
    ''' Crée la table des voies
    ''' </summary>
    Friend Shared Sub CreerTableVoies()
        Try
            ' On a new database, this single statement creates every column, so the ALTER steps
            ' below are only reached when the table already exists.
            iMinilog.ExecuterRequeteSimple("CREATE TABLE voies " & _
               "(" & _
                "    id integer primary key autoincrement," & _
                "    id_iminilide int not null," & _
                "    numero int not null," & _
                "    nom varchar(100) not null," & _
                "    type int not null," & _
                "    etat_ferme varchar(10) not null," & _
                "    etat_ouvert varchar(10) not null," & _
                "    controle_alarme int not null," & _
                "    alarme_seuil_bas double not null," & _
                "    alarme_seuil_haut double not null," & _
                "    etat_alarme int not null," & _
                "    valeur_en_cours int," & _
                "    nom_unite varchar(250) null," & _
                "    sigle_unite varchar(10) null," & _
                "    cycle_dateheure_debut datetime null default null," & _
                "    cycle_libelle varchar(50) null default null," & _
                "    cycle_valeur_debut double null default null," & _
                "    alarme_delai int not null default 0," & _
                "    affichee int null" & _
               ")", Nothing, 1)
        Catch ex As SQLiteException
            ' The existing-table case is recognised only from the SQLite message text. Any other
            ' wording falls to the Else branch and is thrown.
            If ex.Message.Contains("table voies already exists") Then
                Console.WriteLine("Table voies déjà existante.")

                'Mise à jour de la bdd par ajout de champ
                Try
                    ' Each column is added in its own Try, so one column that already exists does
                    ' not stop the others. They are added in the same order as at the end of the
                    ' CREATE statement.
                    iMinilog.ExecuterRequeteSimple("ALTER TABLE voies " & _
                                   "ADD COLUMN nom_unite varchar(250) null", Nothing, 1)
                Catch ex2 As SQLiteException
                    ' The duplicate-column error is expected when the database is already up to
                    ' date; it is logged and the next column is tried.
                    If ex2.Message.Contains("duplicate column name: nom_unite") Then
                        Console.WriteLine("Le champs nom_unite existent déjà dans la table des voies")
                    Else
                        Throw New ApplicationException("Erreur à l'ajout du champs nom_unite sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                    End If
                Catch ex2 As Exception
                    Throw New ApplicationException("Erreur à l'ajout du champs nom_unite sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                End Try
                Try
                    iMinilog.ExecuterRequeteSimple("ALTER TABLE voies " & _
                                   "ADD COLUMN sigle_unite varchar(10) null", Nothing, 1)
                Catch ex2 As SQLiteException
                    If ex2.Message.Contains("duplicate column name: sigle_unite") Then
                        Console.WriteLine("Le champs sigle_unite existe déjà dans la table des voies")
                    Else
                        Throw New ApplicationException("Erreur à l'ajout du champs sigle_unite sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                    End If
                Catch ex2 As Exception
                    Throw New ApplicationException("Erreur à l'ajout du champs sigle_unite sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                End Try
                Try
                    iMinilog.ExecuterRequeteSimple("ALTER TABLE voies " & _
                                   "ADD COLUMN cycle_dateheure_debut datetime null default null", Nothing, 1)
                Catch ex2 As SQLiteException
                    If ex2.Message.Contains("duplicate column name: cycle_dateheure_debut") Then
                        Console.WriteLine("Le champs cycle_dateheure_debut existe déjà dans la table des voies")
                    Else
                        Throw New ApplicationException("Erreur à l'ajout du champs cycle_dateheure_debut sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                    End If
                Catch ex2 As Exception
                    Throw New ApplicationException("Erreur à l'ajout du champs cycle_dateheure_debut sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                End Try
                Try
                    iMinilog.ExecuterRequeteSimple("ALTER TABLE voies " & _
                                   "ADD COLUMN cycle_libelle varchar(50) null default null", Nothing, 1)
                Catch ex2 As SQLiteException
                    If ex2.Message.Contains("duplicate column name: cycle_libelle") Then
                        Console.WriteLine("Le champs cycle_en_cours existe déjà dans la table des voies")
                    Else
                        Throw New ApplicationException("Erreur à l'ajout du champs cycle_libelle sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                    End If
                Catch ex2 As Exception
                    Throw New ApplicationException("Erreur à l'ajout du champs cycle_libelle sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                End Try
                Try
                    iMinilog.ExecuterRequeteSimple("ALTER TABLE voies " & _
                                   "ADD COLUMN cycle_valeur_debut double null default null", Nothing, 1)
                Catch ex2 As SQLiteException
                    If ex2.Message.Contains("duplicate column name: cycle_valeur_debut") Then
                        Console.WriteLine("Le champs cycle_valeur_debut existent déjà dans la table des voies")
                    Else
                        Throw New ApplicationException("Erreur à l'ajout du champs cycle_valeur_debut sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                    End If
                Catch ex2 As Exception
                    Throw New ApplicationException("Erreur à l'ajout du champs cycle_valeur_debut sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                End Try
                Try
                    ' SQLite only accepts adding a NOT NULL column when a non-null default is
                    ' given. The default 0 also fills the existing rows.
                    iMinilog.ExecuterRequeteSimple("ALTER TABLE voies " & _
                                   "ADD COLUMN alarme_delai int not null default 0", Nothing, 1)
                Catch ex2 As SQLiteException
                    If ex2.Message.Contains("duplicate column name: alarme_delai") Then
                        Console.WriteLine("Le champs alarme_delai existe déjà dans la table des voies")
                    Else
                        Throw New ApplicationException("Erreur à l'ajout du champs alarme_delai sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                    End If
                Catch ex2 As Exception
                    Throw New ApplicationException("Erreur à l'ajout du champs alarme_delai sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                End Try
                Try
                    iMinilog.ExecuterRequeteSimple("ALTER TABLE voies " & _
                                   "ADD COLUMN affichee int null", Nothing, 1)
                Catch ex2 As SQLiteException
                    If ex2.Message.Contains("duplicate column name: affichee") Then
                        Console.WriteLine("Le champs affichee existent déjà dans la table des voies")
                    Else
                        Throw New ApplicationException("Erreur à l'ajout du champs affichee sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                    End If
                Catch ex2 As Exception
                    Throw New ApplicationException("Erreur à l'ajout du champs affichee sur la table des voies : " & ex2.ToString & " : " & ex2.Message)
                End Try
            Else
                ' Exceptions thrown inside this Catch are not caught by the next Catch clause of
                ' the same Try; they go straight to the caller.
                Throw New ApplicationException("Erreur à la création de la table des voies : " & ex.ToString & " : " & ex.Message)
            End If
        Catch ex As Exception
            Throw New ApplicationException("Erreur à la création de la table des voies : " & ex.ToString & " : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Récupère la listes des voies
    ''' </summary>
    Public Overloads Shared Function GetLesVoies(im As iMinilide) As List(Of Ralsaro.iMinilog.Voie)
        Dim lesVoies As New List(Of Ralsaro.iMinilog.Voie)()
        ' The columns are listed in the exact order DataReaderIntoVoie reads them by position.
        ' Rows come sorted by numero, and no match gives an empty list.
        Dim dr As SQLiteDataReader = iMinilog.ExecuterRequeteResultats("SELECT id, id_iminilide, numero, nom, type, etat_ferme, etat_ouvert, controle_alarme, alarme_seuil_bas, alarme_seuil_haut, etat_alarme, valeur_en_cours, nom_unite, sigle_unite, cycle_dateheure_debut, cycle_libelle, cycle_valeur_debut, alarme_delai, affichee FROM voies WHERE id_iminilide='" & iMinilog.toSQLTxt(im.Id) & "' ORDER BY numero", Nothing)

        Try
            While dr.Read
                ' The reader overwrites mIdiMinilide with column 1 anyway.
                Dim v As New Voie(im)
                DataReaderIntoVoie(dr, v)
                ' The query has no 20th column, so the serial number is copied from im.
                v.mNumeroSerieIminilide = im.NumeroSerie
                lesVoies.Add(v)
            End While
        Finally
            iMinilog.FermerDataReader(dr)
        End Try

        Return lesVoies
    End Function

    ''' <summary>
    ''' Transcrit un data reade en une voie
    ''' </summary>
    Private Shared Sub DataReaderIntoVoie(ByVal dr As SQLiteDataReader, ByRef v As Voie)
        ' Indexes 0 to 18 must match the column order of every SELECT that feeds this method.
        ' Adding or moving a column in those queries means changing the indexes here.
        v.mId = dr.GetInt32(0)
        v.mIdiMinilide = dr.GetInt32(1)
        v.mNumero = dr.GetInt32(2)
        v.mNom = dr.GetString(3)
        v.mType = IntegerToeType(dr.GetInt32(4))
        v.mEtatFermer = dr.GetString(5)
        v.mEtatOuvert = dr.GetString(6)
        v.mControleAlarme = iMinilog.SQLBoolToBool(dr.GetInt32(7))
        Try
            ' If the value cannot be read as a double, NaN is stored instead of letting the
            ' exception escape.
            v.mAlarmeSeuilBas = dr.GetDouble(8)
        Catch ex As Exception
            v.mAlarmeSeuilBas = Single.NaN
        End Try
        Try
            v.mAlarmeSeuilHaut = dr.GetDouble(9)
        Catch ex As Exception
            v.mAlarmeSeuilHaut = Single.NaN
        End Try
        v.mEtatAlarme = Ralsaro.iMinilog.iMinilide.IntegerToeEtat(dr.GetInt32(10))
        ' A NULL leaves the field at its current value rather than resetting it; the same holds
        ' for columns 12, 13 and 18.
        If Not dr.IsDBNull(11) Then
            Try
                v.mValeurEnCours = dr.GetDouble(11)
            Catch
                v.mValeurEnCours = Single.NaN
            End Try
        End If
        If Not dr.IsDBNull(12) Then
            v.mLibelleUnite = dr.GetString(12)
        End If
        If Not dr.IsDBNull(13) Then
            v.mSigleUnite = dr.GetString(13)
        End If
        ' A cycle in progress exists only when all three cycle columns are non-null.
        ' Enregistrer writes all three as NULL when there is no cycle, which keeps this rule.
        ' The start is stored in UTC, as the device layer gives it, and read back as UTC.
        If Not dr.IsDBNull(14) AndAlso Not dr.IsDBNull(15) AndAlso Not dr.IsDBNull(16) Then
            v.mCycleEnCours = New Cycle(New DateTime(dr.GetDateTime(14).Ticks, DateTimeKind.Utc), dr.GetString(15), dr.GetDouble(16))
        Else
            v.mCycleEnCours = Nothing
        End If
        ' No null check here: the column is declared NOT NULL with a default of 0.
        v.mAlarmeDelai = dr.GetInt32(17)
        If Not dr.IsDBNull(18) Then
            v.mAffichee = iMinilog.SQLBoolToBool(dr.GetInt32(18))
        End If
        ' Only the 20-column join in the second constructor reaches this branch. The serial number
        ' is read as Int64 from the last column.
        If dr.FieldCount > 19 Then
            v.mNumeroSerieIminilide = dr.GetInt64(dr.FieldCount - 1)
        End If

        ' mId now holds column 0, so SetId normally returns without running another query.
        v.SetId()
    End Sub

    ''' <summary>
    ''' Writes in batches of 500 rows. Each batch is a single INSERT OR REPLACE whose rows are
    ''' SELECTs joined by UNION.
    ''' </summary>
    Public Shared Sub EnregistrerLesVoies(les_voies As List(Of Voie))
        Dim i As Integer = 0
        Dim sql As String = ""

        ' SetIds must run first so that rows already in the table carry their id; REPLACE then
        ' overwrites them instead of adding a second row with the same key.
        SetIds(les_voies)

        For Each v As Voie In les_voies
            ' When i is a multiple of 500 (0, 500, 1000, and so on), a new statement is started;
            ' otherwise the row is appended to the current one.
            If i Mod 500 > 0 Then
                sql &= " UNION "
            Else
                sql &= "INSERT OR REPLACE INTO voies (id, id_iminilide, numero, nom, type, etat_ferme, etat_ouvert, controle_alarme, alarme_seuil_bas, alarme_seuil_haut, etat_alarme, valeur_en_cours, nom_unite, sigle_unite, cycle_dateheure_debut, cycle_libelle, cycle_valeur_debut, alarme_delai, affichee)"
            End If

            sql &= " SELECT"

            If Not v.Id > -1 Then
                ' A NULL id lets SQLite assign a new id to a row not yet stored.
                sql &= " NULL AS id,"
            Else
                sql &= " '" & iMinilog.toSQLTxt(v.Id) & "' AS id,"
            End If

            sql &= " '" & iMinilog.toSQLTxt(v.mIdiMinilide) & "' AS id_iminilide, '" & iMinilog.toSQLTxt(v.Numero) & "' AS numero, '" & iMinilog.toSQLTxt(v.Nom) & "' AS nom, '" & iMinilog.toSQLTxt(eTypeToInteger(v.Type)) & "' AS type, '" & iMinilog.toSQLTxt(v.EtatFerme) & "' AS etat_ferme, '" & iMinilog.toSQLTxt(v.EtatOuvert) & "' AS etat_ouvert, '" & iMinilog.toSQLTxt(v.ControleAlarme) & "' AS controle_alarme, '" & iMinilog.toSQLTxt(v.AlarmeSeuilBas) & "' AS alarme_seuil_bas, '" & iMinilog.toSQLTxt(v.AlarmeSeuilHaut) & "' AS alarme_seuil_haut, '" & iMinilog.toSQLTxt(v.EtatAlarme) & "' AS etat_alarme, '" & iMinilog.toSQLTxt(v.ValeurEnCours) & "' AS valeur_en_cours, '" & iMinilog.toSQLTxt(v.LibelleUnite) & "' AS nom_unite, '" & iMinilog.toSQLTxt(v.SigleUnite) & "' AS sigle_unite,"

            If v.CycleEnCours IsNot Nothing Then
                sql &= " '" & iMinilog.toSQLTxt(v.CycleEnCours.DateHeureDebut) & "' AS cycle_dateheure_debut, '" & iMinilog.toSQLTxt(v.CycleEnCours.Libelle) & "' AS cycle_libelle, '" & iMinilog.toSQLTxt(v.CycleEnCours.ValeurDebut) & "' AS cycle_valeur_debut,"
            Else
                sql &= " NULL AS cycle_dateheure_debut, NULL AS cycle_libelle, NULL AS cycle_valeur_debut,"
            End If

            ' Unlike Enregistrer, this path also writes alarme_delai.
            sql &= " '" & iMinilog.toSQLTxt(v.AlarmeDelai) & "' AS alarme_delai, '" & iMinilog.toSQLTxt(v.Affichee) & "' AS affichee"

            i += 1

            ' For 1203 Voie objects, statements run after rows 500 and 1000, and the remaining 203
            ' are run after the loop.
            If i Mod 500 = 0 AndAlso i > 0 Then
                iMinilog.ExecuterRequeteSimple(sql, Nothing)
                sql = ""
            End If
        Next

        ' Sends the last partial batch. With an empty list, i stays 0 and nothing runs.
        If i Mod 500 > 0 Then
            iMinilog.ExecuterRequeteSimple(sql, Nothing)
        End If

    End Sub

    Friend Shared Sub SetIds(les_voies As List(Of Voie))
        ' Without this return, the query would end in a bare WHERE.
        If les_voies.Count = 0 Then
            Return
        End If

        Dim sql As String = "SELECT id,id_iminilide,numero FROM voies WHERE"
        Dim i As Integer = 0

        For Each v As Voie In les_voies
            If i > 0 Then
                sql &= " OR"
            End If

            ' Adds one OR term per Voie, so the whole list is matched in a single query.
            sql &= " (id_iminilide = '" & iMinilog.toSQLTxt(v.IdiMinilide) & "' AND numero = '" & iMinilog.toSQLTxt(v.Numero) & "')"

            i += 1
        Next

        Dim dr As SQLiteDataReader = iMinilog.ExecuterRequeteResultats(sql, Nothing)

        Try
            While dr.Read
                For Each v As Voie In les_voies
                    ' Each returned row is matched against the list by key. Exit For gives the id
                    ' only to the first matching entry, so a duplicate key later in the list keeps
                    ' its old id.
                    If v.IdiMinilide = dr.GetInt32(1) AndAlso v.Numero = dr.GetInt32(2) Then
                        v.mId = dr.GetInt32(0)
                        Exit For
                    End If
                Next
            End While
        Finally
            iMinilog.FermerDataReader(dr)
        End Try

    End Sub
#End Region

#Region "Sous-classes"

    ''' <summary>
    ''' Sorts Voie objects in ascending order by owner id, then by numero. Two Voie with the same
    ''' key compare as 0.
    ''' </summary>
    Public Class TrierParIdiMinilide
        Implements IComparer(Of Voie)

        ''' <summary>
        ''' Compare deux voies pour trier par ID iMinilide puis Numero
        ''' </summary>
        Public Function Compare(ByVal x As Voie, ByVal y As Voie) As Integer Implements IComparer(Of Voie).Compare
            If x.mIdiMinilide < y.mIdiMinilide Then
                Return -1
            ElseIf x.mIdiMinilide > y.mIdiMinilide Then
                Return 1
            Else
                If x.mNumero < y.mNumero Then
                    Return -1
                ElseIf x.mNumero > y.mNumero Then
                    Return 1
                Else
                    Return 0
                End If
            End If
        End Function
    End Class

#End Region

#Region "Methodes Principales"

    ''' <summary>
    ''' Two Voie objects are equal when they share the owner id and numero, whatever their mId or
    ''' other fields. Any other object falls back to the base comparison.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If TypeOf obj Is Voie Then
            Return DirectCast(obj, Voie).mIdiMinilide = mIdiMinilide AndAlso DirectCast(obj, Voie).mNumero = mNumero
        Else
            Return MyBase.Equals(obj)
        End If
    End Function

#End Region

End Class
