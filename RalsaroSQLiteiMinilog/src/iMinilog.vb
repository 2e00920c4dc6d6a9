Imports System.Data.SQLite
Imports Ralsaro.iMinilog
Imports Ralsaro.Log
Imports System.Runtime.InteropServices

''' <summary>
''' Fournit des méthodes et des classes permettant de mettre en oeuvre une base de données iMinilog sous format SQLite
''' </summary>
Public Module iMinilog

	Private Const NB_TENTATIVES_REQUETE As Integer = 3
	Private Const MS_ENTRE_TENTATIVES_REQUETE As Integer = 500

	''' <summary>
	''' Nombre de tentatives d'une requête (nb_tentatives) : Automatique garde NB_TENTATIVES_REQUETE,
	''' AutreRequete n'en fait qu'une, pour une erreur attendue comme une table déjà existante.
	''' </summary>
	Public Enum TypeRequete
		Automatique = -1
		AutreRequete = 1
	End Enum
	Public Event OnMessageLog(ByVal sender As Object, ByVal e As MessageLogEventArgs)

	''' <summary>
	''' Fichier de la base de données SQLite contenant toutes les données du logiciel iMinilog
	''' </summary>
	Public Const NOM_FICHIER_DB As String = "iMinilog.db"
	Private mCheminFichierDB As String = ""

	''' <summary>
	''' Initialise la bas de données iMinilog SQL, créer les différentes tables de bases de données
	''' </summary>
	Public Sub Init(Optional ByVal chemin_fichier_db As String = "")
		mCheminFichierDB = chemin_fichier_db

		' Créer la table iminilide
		iMinilide.CreerTableIminilides()

		' Créer la table voie
		Voie.CreerTableVoies()

		' Créer la table mesure
		Mesure.CreerTableMesures(Nothing)

		' Créer la table alarme
		Alarme.CreerTable()

		' Créer la table cycle
		Cycle.CreerTable()

		' Créer la table ListePredefinieConstat
		ListePredefinieConstat.CreerTable()

		' Créer la table plan d'écran
		PlanEcran.CreerTablePlanEcrans()

		' Créer la table voie associée à un plan d'écran
		PlanVoie.CreerTablePlanVoies()

		' Créer la table des paramètres
		CreerTableParametres()

	End Sub

	''' <summary>
	''' Renvoie le chemin du fichier de base de données
	''' </summary>
	''' <param name="v">Permet de déterminer le répertoire de la base de données associée à la voie v</param>
	''' <param name="convertir_chemin_unc">Si le chemin de la base de données est UNC, et que ce paramètre est vrai, alors le chemin retourné sera également UNC</param>
	''' <returns>Le chemin de la base de données</returns>
	Public Function CheminFichierDB(Optional ByVal v As Voie = Nothing, Optional ByVal convertir_chemin_unc As Boolean = True) As String
		' An empty path resolves to "<ApplicationData>\iMinilog\iMinilog.db". The result is
		' cached in mCheminFichierDB for all later calls.
		If mCheminFichierDB.Length <= 0 Then
			' Par défaut, choisir la racine d'application 
			mCheminFichierDB = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

			' Retirer le backslash final
			If mCheminFichierDB.Length > 0 AndAlso mCheminFichierDB.Substring(mCheminFichierDB.Length - 1) = "\" Then
				mCheminFichierDB = mCheminFichierDB.Substring(0, mCheminFichierDB.Length - 1)
			End If

			' Ajouter le nom iMinilog\\
			mCheminFichierDB &= "\iMinilog\iMinilog.db"
		Else
			' Teste si l'utilisateur a précisé un chemin ou seulement un répertoire
			If System.IO.Directory.Exists(mCheminFichierDB) Then
				' Si c'est un répertoire on ajoute le nom du fichier de base de données
				' Retirer le backslash final
				If mCheminFichierDB.Length > 0 AndAlso mCheminFichierDB.Substring(mCheminFichierDB.Length - 1) = "\" Then
					mCheminFichierDB = mCheminFichierDB.Substring(0, mCheminFichierDB.Length - 1)
				End If

				' Ajouter le nom iMinilog\\
				mCheminFichierDB &= "\iMinilog\iMinilog.db"
			End If
		End If

		' Si le chemin spécifié en est que le répertoire, créer le répertoire si nécessaire
		If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(mCheminFichierDB)) Then
			System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(mCheminFichierDB))
		End If

		' Choisir le chemin spécifique à la voie si spécifié
		Dim chemin As String = ""
		' Both identifiers must be above -1 to get a per-channel file. Otherwise the main
		' database path is returned. For example, serial 1234, id 5 and channel 2 give
		' "<directory>\1234_5\2.db".
		If v IsNot Nothing AndAlso v.IdiMinilide > -1 AndAlso v.NumeroSerieiMinilide > -1 Then
			chemin = System.IO.Path.GetDirectoryName(mCheminFichierDB) + "\" _
				& v.NumeroSerieiMinilide.ToString() & "_" & v.IdiMinilide.ToString() + "\" _
				& v.Numero.ToString() & ".db"
		Else
			chemin = mCheminFichierDB
		End If

		' Convertir le chemin en UNC si le paramètre convertir_chemin_unc est vrai et que le chemin original est UNC
		If convertir_chemin_unc AndAlso chemin.StartsWith("\\") Then
			chemin = "\\" & chemin
		End If

		Return chemin
	End Function

	Private Function PreparerConnexion(Optional ByVal lecture_seule As Boolean = False, Optional ByVal v As Voie = Nothing) As SQLiteConnection
		Dim conn As SQLiteConnection
		Dim txt_conn As String

		' Créer la base de données dans la voie spécifique
		Dim chem_db = CheminFichierDB(v, True)

		txt_conn = "Data Source=" & chem_db & ";Read Only=" & If(lecture_seule, "True", "False")

		conn = New System.Data.SQLite.SQLiteConnection(txt_conn)
		conn.Open()
		Return conn
	End Function

	''' <summary>
	''' Exécute une requête SQL simple, c'est a dire ne renvoyant aucun résultat et retournant un seul enregistrement
	''' </summary>
	''' <param name="requete">Requête SQL à exécuter</param>
	''' <param name="v">Si cette voie est spécifiée, la requête est exécutée sur la base de données iminilog de cette voie spécifiquement</param>
	''' <param name="nb_tentatives">Si spécifié, fixer le nombre de tentatives, par défaut : 3 tenatives</param>
	''' <returns>Un entier contenant l'identifiant de l'enregistrement dans le cas d'une requête execute insert. Retourne 0 dans les autres cas.</returns>
	''' <remarks>Si plusieurs tentatives sont fixées, cette fonction est bloquante</remarks>
	Friend Function ExecuterRequeteSimple(ByVal requete As String, Optional ByVal v As Voie = Nothing, Optional ByVal nb_tentatives As Integer = -1) As Integer
		Dim res As Integer = -1
		Dim conn As SQLiteConnection
		Dim comm As SQLiteCommand
		Dim dr As SQLiteDataReader
		conn = PreparerConnexion(v:=v)
		Dim tentatives As Integer = iMinilog.NB_TENTATIVES_REQUETE

		' Negative values, including the default -1, keep NB_TENTATIVES_REQUETE.
		If nb_tentatives >= 0 Then
			tentatives = nb_tentatives
		End If

		Try
			comm = conn.CreateCommand()
			comm.CommandText = requete

			' Tenter l'exécution à plusieurs reprises
			Dim nb_tentatives_cpt As Integer = 0
			Dim req_ok As Boolean = False
			Dim ex_exec As Exception = Nothing
			' The loop body runs at least once, so nb_tentatives = 0 still gives one attempt.
			' With 3 attempts, the call can block for about 1 s of pauses plus execution time.
			Do
				nb_tentatives_cpt += 1

				If nb_tentatives_cpt > 1 Then
					System.Threading.Thread.Sleep(iMinilog.MS_ENTRE_TENTATIVES_REQUETE)
				End If

				Try
					comm.ExecuteNonQuery()
					req_ok = True
				Catch ex As Exception
					RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs(String.Format(My.Resources.TENTATIVE_REQUETE_CPT_ECHOUEE, nb_tentatives_cpt) & " : " & ex.Message, General.eTypeMessageLog.Erreur, False))
					ex_exec = ex
				End Try
			Loop While nb_tentatives_cpt < tentatives AndAlso Not req_ok

			If Not req_ok Then
				Throw ex_exec
			End If
		Catch ex As Exception
			' Erreur fatale
			Try
				conn.Close()
			Catch
			End Try
			Throw ex
		End Try

		dr = Nothing
		Try
			comm = conn.CreateCommand()
			' last_insert_rowid is tracked per connection, so it must run on the same
			' connection as the statement above. Each call opens a fresh connection, so
			' anything other than an INSERT yields 0. The value stays -1 only if no row comes
			' back.
			comm.CommandText = "SELECT last_insert_rowid()"
			' CloseConnection makes closing the reader also close conn. The explicit
			' conn.Close below then finds it already closed.
			dr = comm.ExecuteReader(CommandBehavior.CloseConnection)

			If dr.Read() Then
				res = dr.GetInt32(0)
			End If

			dr.Close()
			conn.Close()
		Catch ex As Exception
			' Erreur fatale
			Try
				If dr IsNot Nothing Then dr.Close()
			Catch
			End Try

			Try
				conn.Close()
			Catch
			End Try

			Throw ex
		End Try

		Return res
	End Function

	''' <summary>
	''' Exécute une requête SQL et renvoie un DataReader
	''' </summary>
	''' <param name="requete">Requête SQL à exécuter</param>
	''' <param name="v">Si cette voie est spécifiée, la requête est exécutée sur la base de données iminilog de cette voie spécifiquement</param>
	''' <returns>Un DataReader permettant de récupérer les résultats de la requête, ce DataReader doit être fermé par la méthode FermerDataReader.</returns>
	Friend Function ExecuterRequeteResultats(ByVal requete As String, Optional ByVal v As Voie = Nothing) As SQLiteDataReader
		' Exécute une requête et renvoie un DataReader
		Dim conn As SQLiteConnection
		Dim comm As SQLiteCommand
		Dim dr As SQLiteDataReader

		conn = PreparerConnexion(True, v)
		Try
			dr = Nothing
			comm = conn.CreateCommand()
			comm.CommandText = requete

			' Tenter l'exécution à plusieurs reprises
			Dim nb_tentatives As Integer = 0
			Dim req_ok As Boolean = False
			Dim ex_exec As Exception = Nothing
			Do
				nb_tentatives += 1

				If nb_tentatives > 1 Then
					System.Threading.Thread.Sleep(iMinilog.MS_ENTRE_TENTATIVES_REQUETE)
				End If

				Try
					' On success the reader owns the read-only connection through
					' CloseConnection. The caller must pass it to FermerDataReader, or the
					' connection stays open.
					dr = comm.ExecuteReader(CommandBehavior.CloseConnection)
					req_ok = True
				Catch ex As Exception
					RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs(String.Format(My.Resources.TENTATIVE_REQUETE_CPT_ECHOUEE, nb_tentatives) & " : " & ex.Message, General.eTypeMessageLog.Erreur, False))
					ex_exec = ex
				End Try
			Loop While nb_tentatives < iMinilog.NB_TENTATIVES_REQUETE AndAlso Not req_ok

			If Not req_ok Then
				Throw ex_exec
			End If

			Return dr
		Catch ex As Exception
			' Erreur fatale
			Try
				conn.Close()
			Catch
			End Try
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Ferme un DataReader précédemment créé par un appel à ExecuterRequeteResultats
	''' </summary>
	''' <param name="dr">Ancien résultat obtenu par un appel à ExecuterRequeteResultats</param>
	''' <remarks>Cette méthode intercepte toutes les erreurs éventuelles</remarks>
	Public Sub FermerDataReader(dr As SQLiteDataReader)
		' Ferme un SQLiteDataReader créé par un appel à ExecuterRequeteResultats
		' Toute erreur est interceptée sans aucune action
		Try
			' Closing the reader also closes its connection, through CloseConnection.
			dr.Close()
		Catch
		End Try
	End Sub

	Friend Function toSQLTxt(ByVal txt As String) As String
		' Retire les ' en trop
		txt = txt.Replace("'", "''")

		Return txt
	End Function

	Friend Function toSQLTxt(ByVal i As Integer) As String
		Return i.ToString()
	End Function

	Friend Function toSQLTxt(ByVal d As Double) As String
		' Double.ToString follows the current culture. A comma decimal separator is turned
		' into a dot, so "12,5" becomes "12.5".
		Return d.ToString().Replace(",", ".").Replace(" ", "")
	End Function

	Friend Function toSQLTxt(ByVal dh As Date) As String
		' This format sorts lexically in time order and is read by SQLite date functions.
		' Fractions of a second are dropped.
		Return dh.ToString("yyyy-MM-dd HH:mm:ss")
	End Function

	Friend Function toSQLTxt(ByVal b As Boolean) As String
		Return CStr(IIf(b, "1", "0"))
	End Function

	Friend Function SQLBoolToBool(ByVal t As String) As Boolean
		' < Retrieve a System.Boolean value.  
		Select Case t
			Case "1"
				Return True
			Case Else
				Return False
		End Select
	End Function

	' Table parametres

	Friend Sub CreerTableParametres()
		' Crée la table des paramètres
		Dim table_deja_cree = False
		Try
			' A single attempt is used, so the expected "already exists" error is raised at
			' once instead of after retries and 500 ms pauses.
			ExecuterRequeteSimple("CREATE TABLE parametres (id integer primary key autoincrement, nom int not null, id_iminilide int not null, valeur varchar(100) not null, unique(nom, id_iminilide))", Nothing, 1)

			' Valeur par défaut
			ExecuterRequeteSimple("INSERT INTO parametres (nom, id_iminilide, valeur) SELECT 'methode_table_mesures', '-1', CASE WHEN EXISTS (SELECT 1 FROM mesures) THEN '0' ELSE '1' END")
		Catch ex As SQLiteException
			' Detection of an existing table depends on the text of the SQLite error message.
			If ex.Message.Contains("table parametres already exists") Then
				Console.WriteLine("Table parametres déjà existante.")
				table_deja_cree = True
			Else
				Throw New ApplicationException("Erreur à la création de la table mesures : " & ex.ToString() & " : " & ex.Message)
			End If
		Catch ex As Exception
			Throw New ApplicationException("Erreur à la création de la table mesures : " & ex.ToString() & " : " & ex.Message)
		End Try

		If Not table_deja_cree Then
			Console.WriteLine("Table parametres créée.")
		End If
	End Sub

	Friend Function GetParametre(ByVal nom As String, ByVal id_iminilide As Integer) As String
		Dim valeur As String = ""
		' id_iminilide is compared as a quoted string. The integer column's affinity converts
		' '5' to 5 before comparing. When no row matches, an empty string is returned.
		Dim dr As SQLiteDataReader = ExecuterRequeteResultats("SELECT valeur FROM parametres WHERE nom='" & iMinilog.toSQLTxt(nom) & "' AND id_iminilide='" & iMinilog.toSQLTxt(id_iminilide) & "'")
		Try
			If dr.Read() Then
				valeur = dr.GetString(0)
			End If
		Finally
			iMinilog.FermerDataReader(dr)
		End Try
		Return valeur
	End Function

	Friend Sub SetParametre(ByVal nom As String, ByVal id_iminilide As Integer, ByVal valeur As String)
		' Relies on unique(nom, id_iminilide). REPLACE deletes the conflicting row and inserts
		' a new one with a new id.
		iMinilog.ExecuterRequeteSimple("INSERT OR REPLACE INTO parametres (nom, id_iminilide, valeur) VALUES ('" & iMinilog.toSQLTxt(nom) & "', '" & iMinilog.toSQLTxt(id_iminilide) & "', '" & iMinilog.toSQLTxt(valeur) & "')")
	End Sub

#Region "Méthode de stockage des données"
	''' <summary>
	''' Les données peuvent être stockées de différentes manières, par exemple dans un fichier pour stocker toutes les mesures, ou dans un fichier par iMinilide et par voie
	''' </summary>
	Public Enum eMethodeTableMesure
		''' <summary>
		''' Stocke toutes les mesures dans un même fichier de base de données
		''' </summary>
		UnSeulFichierPourToutesLesDonnees = 0

		''' <summary>
		''' Stocke les mesures dans un fichier par iMinilide et par voie
		''' </summary>
		UnFichierParIminilideParVoie = 1
	End Enum

	''' <summary>
	''' Renvoie la méthode de stockage actuellement utilisée pour stocker les mesures des iMinilides
	''' </summary>
	''' <returns>La méthode de stockage utilisée, dans la plupart des cas il s'agit de la constante eMehodeTableMesure.UnSeulFichierPourToutesLesDonnees.</returns>
	''' <remarks>Si la méthode de stockage n'est pas reconnue, alors une erreur est déclenchée</remarks>
	Public Function GetMethodeTableMesure() As eMethodeTableMesure
		Dim methode As eMethodeTableMesure = eMethodeTableMesure.UnSeulFichierPourToutesLesDonnees

		Dim t As String = "0"

		' A missing row leaves t at "0", which is read as the single-file mode.
		Dim dr As SQLiteDataReader = ExecuterRequeteResultats("SELECT valeur FROM parametres WHERE nom='methode_table_mesures' AND id_iminilide=-1")
		Try
			If dr.Read() Then
				t = dr.GetString(0)
			End If
		Finally
			iMinilog.FermerDataReader(dr)
		End Try

		Select Case t
			Case "0"
				methode = eMethodeTableMesure.UnSeulFichierPourToutesLesDonnees
			Case "1"
				methode = eMethodeTableMesure.UnFichierParIminilideParVoie

			' Any stored value other than "0" or "1" throws instead of falling back to a
			' default.
			Case Else
				Throw New Exception(String.Format(My.Resources.TABLE_MESURES_METHOD_UNMANAGED, t))
		End Select

		Return methode
	End Function

	Private Sub SetMethodeTableMesure(ByVal methode As eMethodeTableMesure)
		Dim t As String = ""

		Select Case methode
			Case eMethodeTableMesure.UnSeulFichierPourToutesLesDonnees
				t = "0"

			Case eMethodeTableMesure.UnFichierParIminilideParVoie
				t = "1"
		End Select

		' COALESCE reuses the existing row id, so the replace keeps the same id. When no row
		' exists, NULL lets autoincrement assign one. Any enum value not handled above writes
		' an empty string, which GetMethodeTableMesure rejects.
		ExecuterRequeteSimple("INSERT OR REPLACE INTO parametres (id, nom, id_iminilide, valeur) VALUES (" _
			& " COALESCE((SELECT id FROM parametres WHERE nom='methode_table_mesures' AND id_iminilide=-1),NULL), " _
			& "'methode_table_mesures', " _
			& "-1, " _
			& "'" & iMinilog.toSQLTxt(t) & "' )")
	End Sub

	''' <summary>
	''' Déplace les mesures d'une table dans un fichier par iMinilide et par voie
	''' </summary>
	''' <remarks>Lance une exception si la base de donnée est déjà paramétrée correctement</remarks>
	Public Sub DeplacerMesuresVersUnFichierParIminilideParVoie(Optional ByRef nb_action As Integer = 0, Optional ByRef pct_action_en_cours As Double = 0, Optional ByRef txt_avancement As String = "", Optional ByRef traitement_termine As Boolean = False)
		RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Début du déplacement des mesures", General.eTypeMessageLog.Information, False))

		' A database already in per-channel mode is refused, so measurements are never moved
		' twice.
		If GetMethodeTableMesure() <> eMethodeTableMesure.UnSeulFichierPourToutesLesDonnees Then
			RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("La base de données est déjà paramétrée pour utiliser un fichier de données par voie", General.eTypeMessageLog.Attention, False))
			Throw New Exception(My.Resources.ON_FILE_PER_CHANNEL_METHOD_ALREADY_SET)
		End If

		traitement_termine = False
		nb_action = 0
		pct_action_en_cours = 0
		txt_avancement = ""

		' Récupère le reccourci vers le fichier de base de données principale, extrait uniquement le répertoire
		RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Récupération du répertoire des fichiers de bases de données", General.eTypeMessageLog.Information, False))
		Dim repertoire As String = System.IO.Path.GetDirectoryName(iMinilog.CheminFichierDB())
		RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Répertoire récupéré : " & repertoire, General.eTypeMessageLog.Information, False))

		' Pour chaque iMinilide
		RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Récupération des iMinilides", General.eTypeMessageLog.Information, False))
		Dim lei As List(Of Global.Ralsaro.iMinilog.iMinilide) = iMinilide.LesiMinilides()
		RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("iMinilides récupérés : " & lei.Count.ToString(), General.eTypeMessageLog.Information, False))

		For Each i As Global.Ralsaro.iMinilog.iMinilide In lei
			' Détermine le chemin des mesures de l'iMinilide
			RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Traitement du iMinilide " & i.NumeroSerie.ToString(), General.eTypeMessageLog.Information, False))
			' Uses the same "serial_id" folder form that CheminFichierDB builds for each
			' channel of this iMinilide.
			Dim repertoire_iminilide = repertoire & "\" & CStr(i.NumeroSerie) & "_" & CType(i, iMinilide).Id.ToString()

			' Crée le répertoire de l'iMinilide si nécessaire
			RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Création du répertoire " & repertoire_iminilide, General.eTypeMessageLog.Information, False))
			System.IO.Directory.CreateDirectory(repertoire_iminilide)

			' Pour chaque voie
			RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Récupération des voies", General.eTypeMessageLog.Information, False))
			Dim lev As List(Of Global.Ralsaro.iMinilog.Voie) = i.GetLesVoies()
			RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Voies récupérées : " & lev.Count.ToString(), General.eTypeMessageLog.Information, False))

			For Each v As Global.Ralsaro.iMinilog.Voie In lev
				RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Traitement de la voie " & v.Numero.ToString(), General.eTypeMessageLog.Information, False))

				' Exporte les mesures vers le fichier spécifique
				nb_action += 1
				pct_action_en_cours = 0
				txt_avancement = "Récupération des mesures du iMinilide " & i.NumeroSerie.ToString() & " Voie " & v.Numero.ToString()
				RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Récupération des mesures", General.eTypeMessageLog.Information, False))
				' The full date range loads every measurement of the channel into one list in
				' memory before writing. They are read in the machine's zone (empty TZ), the zone
				' that EnregistrerLesMesures converts from, so their UTC times are kept.
				Dim lem = Mesure.GetLesMesures(v, Date.MinValue, Date.MaxValue, "", True)
				RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Mesures récupérées : " & lem.Count.ToString(), General.eTypeMessageLog.Information, False))

				pct_action_en_cours = 33
				txt_avancement = "Création de la table des mesures du iMinilide " & i.NumeroSerie.ToString() & " Voie " & v.Numero.ToString()
				' The table is created only for a new file. An existing channel file is
				' written into as it stands.
				If Not System.IO.File.Exists(iMinilog.CheminFichierDB(v)) Then
					RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Le fichier de base de données n'existe pas, création du fichier avec la table mesures : " & iMinilog.CheminFichierDB(v), General.eTypeMessageLog.Information, False))
					Mesure.CreerTableMesures(v)
					RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Fichier et table mesure créés", General.eTypeMessageLog.Information, False))
				Else
					RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Le fichier de base de données existe déjà : " & iMinilog.CheminFichierDB(v), General.eTypeMessageLog.Information, False))
				End If

				pct_action_en_cours = 66
				txt_avancement = "Enregistrement des mesures du iMinilide " & i.NumeroSerie.ToString() & " Voie " & v.Numero.ToString()
				RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Enregistrement des mesures", General.eTypeMessageLog.Information, False))
				Mesure.EnregistrerLesMesures(lem, v)
				RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Mesures enregistrées", General.eTypeMessageLog.Information, False))
				pct_action_en_cours = 100
			Next v
		Next i

		' Supprime les mesures dans la table iMinilog.db principale
		RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Fin de l'enregistrement des mesures, suppression des mesures du fichier de base de données principal", General.eTypeMessageLog.Information, False))
		nb_action += 1
		pct_action_en_cours = 0
		txt_avancement = "Suppression des mesures du fichier de base de données principale"
		' The delete runs only after every channel has been copied. If an earlier step throws,
		' the main table still holds all measurements and the storage method is left
		' unchanged.
		ExecuterRequeteSimple("DELETE FROM mesures")
		pct_action_en_cours = 100

		' Réduction du fichier de base de données
		nb_action += 1
		pct_action_en_cours = 0
		txt_avancement = "Réduction du fichier de base de données principale"
		RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Réduction du fichier de base de données principal", General.eTypeMessageLog.Information, False))
		' DELETE alone does not shrink the SQLite file. VACUUM rewrites it to release the
		' freed pages.
		ExecuterRequeteSimple("VACUUM")
		pct_action_en_cours = 100

		' Indiquer que nous souhaitons utiliser le mode de déplacement des mesuress
		nb_action += 1
		pct_action_en_cours = 0
		txt_avancement = "Définition de la méthode de stockage des mesures"
		RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Définition de la méthode de stockage des mesures", General.eTypeMessageLog.Information, False))
		' The storage method is written last, so GetMethodeTableMesure keeps reporting the
		' single-file mode until the data has been moved and the main table emptied.
		SetMethodeTableMesure(eMethodeTableMesure.UnFichierParIminilideParVoie)
		pct_action_en_cours = 100

		traitement_termine = True
		RaiseEvent OnMessageLog(Nothing, New MessageLogEventArgs("Traitement terminé", General.eTypeMessageLog.Information, False))
	End Sub
#End Region

End Module
