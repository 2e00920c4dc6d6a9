' Stores the display fields inherited from Ralsaro.iMinilog.PlanVoie in the SQLite table
' plan_voies and reads them back. The mId value decides how the object is persisted: -1 means
' there is no row yet, so Enregister inserts one and keeps the returned value, and any other value
' makes Enregister update that row and Supprimer delete it. CreerTablePlanVoies creates the table
' that every other query uses. GetLesPlanVoies selects the columns in a fixed order that
' DataReaderIntoVoie reads by index, so the SELECT list, the INSERT and UPDATE columns and the
' reader indexes must change together.
Imports System.Data.SQLite
Public Class PlanVoie
    Inherits Ralsaro.iMinilog.PlanVoie
    Implements ICloneable

    ''' <summary>
    ''' Database row id. The default of -1 marks an object with no row yet, which sends Enregister
    ''' down the INSERT branch.
    ''' </summary>
    Protected mId As Integer = (-1)

    Public Property Id() As Integer
        Get
            Return Me.mId
        End Get
        Set(ByVal value As Integer)
            Me.mId = value
        End Set
    End Property

    ''' <summary>
    ''' Chooses UPDATE or INSERT from mId. A new object with mId -1 inserts and takes mId from what
    ''' ExecuterRequeteSimple returns, so a second call with, say, mId 5 updates the row WHERE id =
    ''' '5'. Every value, numbers included, goes through toSQLTxt and is wrapped in single quotes.
    ''' </summary>
    Public Sub Enregister()
        Dim req = ""
        If Me.mId > (-1) Then
            ' Sets all seventeen data columns; the id is used only in the WHERE clause.
            req = "UPDATE plan_voies SET " & _
                    "id_iminilide = '" & toSQLTxt(Me.mIdIminilide) & "', " & _
                    "numero_voie = '" & toSQLTxt(MyBase.NumeroVoie) & "', " & _
                    "numero_ecran = '" & toSQLTxt(MyBase.NumEcran) & "', " & _
                    "afficher_titre = '" & toSQLTxt(Me.mAfficherTitre) & "', " & _
                    "titre = '" & toSQLTxt(Me.mTitre) & "', " & _
                    "position_titre = '" & toSQLTxt(Me.mPositionTitre) & "', " & _
                    "taille = '" & toSQLTxt(Me.mTaille) & "', " & _
                    "position_x = '" & toSQLTxt(Me.mPositionX) & "', " & _
                    "position_y = '" & toSQLTxt(Me.mPositionY) & "', " & _
                    "couleur_fond = '" & toSQLTxt(MyBase.CouleurFond) & "', " & _
                    "couleur_bord = '" & toSQLTxt(MyBase.CouleurBord) & "', " & _
                    "couleur_texte = '" & toSQLTxt(MyBase.CouleurTexte) & "', " & _
                    "couleur_fond_texte = '" & toSQLTxt(MyBase.CouleurFondTexte) & "', " & _
                    "couleur_bord_texte = '" & toSQLTxt(MyBase.CouleurBordTexte) & "', " & _
                    "police_titre = '" & toSQLTxt(MyBase.PoliceTitre) & "', " & _
                    "est_icone_logiciel = '" & toSQLTxt(MyBase.EstIconeLogiciel) & "', " & _
                    "icone = '" & toSQLTxt(MyBase.Icone) & "' " & _
                    " WHERE id = '" & toSQLTxt(Me.mId) & "'"
            ExecuterRequeteSimple(req, Nothing, -1)
        Else
            ' The column list and the VALUES list are matched by position, so a new field must be
            ' added at the same place in both. The id is left out so the autoincrement key assigns
            ' it.
            req = "INSERT INTO plan_voies( " & _
                            "id_iminilide, " & _
                            "numero_voie, " & _
                            "numero_ecran, " & _
                            "afficher_titre, " & _
                            "titre, " & _
                            "position_titre, " & _
                            "taille, " & _
                            "position_x, " & _
                            "position_y," & _
                            "couleur_fond," & _
                            "couleur_bord, " & _
                            "couleur_texte, " & _
                            "couleur_fond_texte, " & _
                            "couleur_bord_texte, " & _
                            "police_titre, " & _
                            "est_icone_logiciel, " & _
                            "icone" & _
                            ")" & _
                        "VALUES( '" & _
                            toSQLTxt(Me.mIdIminilide) & "', '" & _
                            toSQLTxt(MyBase.NumeroVoie) & "', '" & _
                            toSQLTxt(MyBase.NumEcran) & "', '" & _
                            toSQLTxt(Me.mAfficherTitre) & "', '" & _
                            toSQLTxt(Me.mTitre) & "', '" & _
                            toSQLTxt(Me.mPositionTitre) & "', '" & _
                            toSQLTxt(Me.mTaille) & "', '" & _
                            toSQLTxt(Me.mPositionX) & "', '" & _
                            toSQLTxt(Me.mPositionY) & "', '" & _
                            toSQLTxt(MyBase.CouleurFond) & "', '" & _
                            toSQLTxt(MyBase.CouleurBord) & "', '" & _
                            toSQLTxt(MyBase.CouleurTexte) & "', '" & _
                            toSQLTxt(MyBase.CouleurFondTexte) & "', '" & _
                            toSQLTxt(MyBase.CouleurBordTexte) & "', '" & _
                            toSQLTxt(MyBase.PoliceTitre) & "', '" & _
                            toSQLTxt(MyBase.EstIconeLogiciel) & "', '" & _
                            toSQLTxt(MyBase.Icone) & "')"
            ' Keeping the returned value here is what makes later Enregister and Supprimer calls
            ' target this row.
            Me.mId = ExecuterRequeteSimple(req, Nothing, -1)
        End If


    End Sub

    Public Sub Supprimer()
        ' Deletes by mId; mId keeps its value afterwards.
        Dim req As String = "DELETE FROM plan_voies WHERE id = '" & toSQLTxt(Me.mId) & "'"
        ExecuterRequeteSimple(req, Nothing, -1)
    End Sub

    ''' <summary>
    ''' Copies field by field, including mId, so saving a clone of a stored object updates the same
    ''' row. Set Id to -1 on the clone to get a new row from Enregister.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim p = New PlanVoie

        p.mId = Me.mId

        p.mIdIminilide = Me.mIdIminilide
        p.mNumeroVoie = Me.mNumeroVoie
        p.mNumEcran = Me.mNumEcran

        p.mAfficherTitre = Me.mAfficherTitre
        p.mTitre = Me.mTitre

        p.mPositionTitre = Me.mPositionTitre
        p.mTaille = Me.mTaille

        p.mPositionX = Me.mPositionX
        p.mPositionY = Me.mPositionY

        p.mCouleurFond = Me.mCouleurFond
        p.mCouleurBord = Me.mCouleurBord
        p.mCouleurTexte = Me.mCouleurTexte
        p.mCouleurFondTexte = Me.mCouleurFondTexte
        p.mCouleurBordTexte = Me.mCouleurBordTexte
        p.mPoliceTitre = Me.mPoliceTitre

        p.mIcone = Me.mIcone
        p.mEstIconeLogiciel = Me.mEstIconeLogiciel

        Return p
    End Function

    Friend Shared Sub CreerTablePlanVoies()
        Try
            ' Column names must match those in the other queries. position_titre defaults to
            ' 'Bas', and titre, police_titre and icone are the only data columns without NOT NULL.
            ExecuterRequeteSimple("CREATE TABLE plan_voies " & _
                                  "(" & _
                                    "    id integer primary key autoincrement," & _
                                    "    id_iminilide int not null," & _
                                    "    numero_voie int not null," & _
                                    "    numero_ecran int not null," & _
                                    "    afficher_titre int NOT NULL," & _
                                    "     titre Varchar," & _
                                    "    position_titre Varchar not null DEFAULT 'Bas'," & _
                                    "    taille int not null," & _
                                    "    position_x double not null," & _
                                    "    position_y double not null," & _
                                    "    couleur_fond int not null," & _
                                    "    couleur_bord int not null," & _
                                    "    couleur_texte int not null," & _
                                    "    couleur_fond_texte int not null," & _
                                    "    couleur_bord_texte int not null," & _
                                    "    police_titre Varchar," & _
                                    "    est_icone_logiciel int NOT NULL," & _
                                    "    icone Varchar" & _
                                  ")", Nothing, 1)
        Catch ex As SQLiteException
            ' Every SQLiteException is caught, so calling this on an existing database does not
            ' fail. Only the already-exists case writes a console message; other SQLite errors
            ' pass without output.
            If ex.Message.Contains("table plan_voies already exists") Then
                Console.WriteLine("Table voies déjà existante.")
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Returns one object per row, typed as the base class, and an empty list for an empty table.
    ''' </summary>
    Public Shared Function GetLesPlanVoies() As List(Of Ralsaro.iMinilog.PlanVoie)
        Dim res = New List(Of Ralsaro.iMinilog.PlanVoie)

        Dim data As SQLiteDataReader
        ' This column order fixes the indexes 0 to 17 that DataReaderIntoVoie reads.
        data = ExecuterRequeteResultats("SELECT " & _
                                         "Id, " & _
                                         "id_iminilide, " & _
                                         "numero_voie, " & _
                                         "numero_ecran, " & _
                                         "afficher_titre, " & _
                                         "titre, " & _
                                         "position_titre, " & _
                                         "taille, " & _
                                         "position_x, " & _
                                         "position_y, " & _
                                         "couleur_fond, " & _
                                         "couleur_bord, " & _
                                         "couleur_texte, " & _
                                         "couleur_fond_texte, " & _
                                         "couleur_bord_texte, " & _
                                         "police_titre, " & _
                                         "est_icone_logiciel, " & _
                                         "icone " & _
                                         "FROM plan_voies", Nothing)
        Try
            While data.Read
                Dim v As New PlanVoie
                DataReaderIntoVoie(data, v)

                res.Add(v)
            End While
        Finally
            ' The reader is closed even when filling a row throws.
            FermerDataReader(data)
        End Try

        Return res
    End Function

    Private Sub SetId()
        ' Returns at once when mId is 0 or more. Otherwise it looks up a row whose id equals mId
        ' and adopts the id read back if one is found.
        If Me.mId > (-1) Then Return

        Dim req As SQLiteDataReader
        req = ExecuterRequeteResultats("SELECT id FROM plan_voies WHERE id = " & toSQLTxt(Me.mId), Nothing)
        Try
            If req.Read Then
                Me.mId = req.GetInt32(0)
            End If
        Finally
            ' Closes the reader even if Read or GetInt32 throws.
            FermerDataReader(req)
        End Try
    End Sub

    ''' <summary>
    ''' Copies one reader row into pv by column index, so it depends on the exact SELECT order in
    ''' GetLesPlanVoies.
    ''' </summary>
    Private Shared Sub DataReaderIntoVoie(ByVal dr As SQLiteDataReader, ByRef pv As PlanVoie)
        '0 = id de la bdd
        pv.mId = dr.GetInt32(0)
        '1 = id de l'iminilide
        pv.mIdIminilide = dr.GetInt32(1)
        '2 = numero de voie ref    
        pv.mNumeroVoie = dr.GetInt32(2)
        '3 = numero ecran, 1 = ecran du haut, 0 = ecran du bas    
        pv.mNumEcran = dr.GetInt32(3)
        '4 = affichage du titre (bool)
        pv.mAfficherTitre = dr.GetInt32(4)
        '5 = Textein
        pv.mTitre = dr.GetString(5)
        '6 = position titre on haut en bas
        Try
            ' position_titre is stored as the enum member's name, so the text 'Bas' parses to
            ' ePositionTitre.Bas. Any text that is not a member name makes Parse throw, and the
            ' Catch falls back to Bas, the same value as the column default.
            pv.mPositionTitre = [Enum].Parse(GetType(Ralsaro.iMinilog.PlanVoie.ePositionTitre), dr.GetString(6))
        Catch
            pv.mPositionTitre = Ralsaro.iMinilog.PlanVoie.ePositionTitre.Bas
        End Try
        '7 = taille du texte
        pv.mTaille = dr.GetInt32(7)
        '8 = position X
        pv.mPositionX = dr.GetDouble(8)
        '9 = position Y
        pv.mPositionY = dr.GetDouble(9)
        '10 couleur de fond du monoblock LED
        pv.mCouleurFond = dr.GetInt32(10)
        '11 couleur du bord autour du monoblock LCD
        pv.mCouleurBord = dr.GetInt32(11)
        '12 couleur du texte sur le monoblock
        pv.mCouleurTexte = dr.GetInt32(12)
        '13 couleur de fond du texte sur le monoblock
        pv.mCouleurFondTexte = dr.GetInt32(13)
        '14 couleur du bord du texte sur le monoblock
        pv.mCouleurBordTexte = dr.GetInt32(14)
        '15 police utilise pour le texte
        pv.mPoliceTitre = dr.GetString(15)
        '16 est une icone de logiciel ?
        pv.mEstIconeLogiciel = dr.GetInt32(16)
        '17 Icone
        Try
            ' icone may be null in the table. Any failure reading it leaves mIcone as Nothing
            ' instead of stopping the load.
            pv.mIcone = dr.GetString(17)
        Catch ex As Exception
            pv.mIcone = Nothing
        End Try

        ' Runs after mId has been set from column 0, so SetId returns early whenever that id is 0
        ' or more.
        pv.SetId()
    End Sub
End Class
