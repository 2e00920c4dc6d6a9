' Stores screen-plan records in the plan_ecrans table. Enregister inserts or updates depending on
' mId, Supprimer deletes by numero, and two helpers compute the next free numero and ordre as MAX
' + 1. GetLesPlanEcrans loads every row through DataReaderIntoVoie, and each reader is closed in a
' Finally block.
Imports Ralsaro.iMinilog
Imports System.Data.SQLite

Public Class PlanEcran
    Inherits Ralsaro.iMinilog.PlanEcran

    ''' <summary>
    ''' -1 means not stored yet, which makes Enregister insert.
    ''' </summary>
    Protected mId As Integer = -1
    Public Property Id() As Integer
        Get
            Return mId
        End Get
        Set(value As Integer)
            mId = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base save. The first save inserts and keeps the executor's return value as mId,
    ''' so later saves update the row with that id.
    ''' </summary>
    Public Shadows Sub Enregister()
        Dim req As String = ""

        If mId <= -1 Then
            ' On créé le champ
            req = "INSERT INTO plan_ecrans(numero, ordre, titre, couleur_fond, couleur_bord, image)" &
                                " VALUES ('" & iMinilog.toSQLTxt(mNumero) & "', '" & iMinilog.toSQLTxt(mOrdre) & "', '" & iMinilog.toSQLTxt(mTitre) &
                                    "', '" & iMinilog.toSQLTxt(mCouleurfond) & "', '" & iMinilog.toSQLTxt(mCouleurBord) & "', '" &
                                        iMinilog.toSQLTxt(mImage) & "')"
            mId = iMinilog.ExecuterRequeteSimple(req, Nothing, -1)
        Else
            ' On modifie le champ
            req = "UPDATE plan_ecrans SET numero = '" & iMinilog.toSQLTxt(mNumero) & "', ordre = '" & iMinilog.toSQLTxt(mOrdre) & "'," &
                " titre = '" & iMinilog.toSQLTxt(mTitre) & "', couleur_fond = '" & iMinilog.toSQLTxt(mCouleurfond) & "'," &
                " couleur_bord ='" & iMinilog.toSQLTxt(mCouleurBord) & "', image = '" & iMinilog.toSQLTxt(mImage) & "'" &
                " WHERE id = '" & iMinilog.toSQLTxt(mId) & "'"
            iMinilog.ExecuterRequeteSimple(req, Nothing, -1)
        End If

    End Sub
    ''' <summary>
    ''' Deletes by numero, not id, so every row sharing this numero is removed.
    ''' </summary>
    Public Sub Supprimer()
        Dim req As String = "DELETE FROM plan_ecrans WHERE numero = '" & iMinilog.toSQLTxt(mNumero) & "'"
        iMinilog.ExecuterRequeteSimple(req, Nothing, -1)

    End Sub

    ''' <summary>
    ''' Sets mNumero to MAX(numero) + 1. MAX returns NULL on an empty table, giving 0. Example:
    ''' stored numeros 0 and 3 give 4.
    ''' </summary>
    Public Overloads Sub GetNumeroEcranDisponible()
        Dim dr As SQLiteDataReader = iMinilog.ExecuterRequeteResultats("SELECT MAX(numero) FROM plan_ecrans", Nothing)
        Try
            If dr.Read() Then
                If (Not dr.IsDBNull(0)) Then
                    mNumero = dr.GetInt32(0) + 1
                Else
                    mNumero = 0
                End If
            End If
        Finally
            iMinilog.FermerDataReader(dr)
        End Try
    End Sub
    ''' <summary>
    ''' Same as above for ordre, except that an empty table gives 1 instead of 0.
    ''' </summary>
    Public Overloads Sub GetDernierOrdreDisponible()
        Dim dr As SQLiteDataReader = iMinilog.ExecuterRequeteResultats("SELECT MAX(ordre) FROM plan_ecrans", Nothing)
        Try
            If dr.Read() Then
                If (Not dr.IsDBNull(0)) Then
                    mOrdre = dr.GetInt32(0) + 1
                Else
                    mOrdre = 1
                End If
            End If
        Finally
            iMinilog.FermerDataReader(dr)
        End Try
    End Sub

    ''' <summary>
    ''' Creates plan_ecrans. An "already exists" error is reported to the console. Any other
    ''' SQLiteException is also caught without being rethrown, while other exceptions propagate.
    ''' </summary>
    Friend Shared Sub CreerTablePlanEcrans()
        Try
            Dim req As String = "CREATE TABLE plan_ecrans (" & _
                    "    id integer primary key autoincrement," & _
                    "    numero int not null," & _
                    "    ordre int not null, " & _
                    "    titre Varchar," & _
                    "    couleur_fond int not null," & _
                    "    couleur_bord int not null," & _
                    "    image Varchar)"
            iMinilog.ExecuterRequeteSimple(req, Nothing, 1)
        Catch ex As SQLiteException
            If ex.Message.Contains("table plan_ecrans already exists") Then
                Console.WriteLine("Table voies déjà existante.")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' There is no ORDER BY, so rows come back in whatever order SQLite returns them.
    ''' </summary>
    Public Shared Function GetLesPlanEcrans() As List(Of Ralsaro.iMinilog.PlanEcran)
        Dim lpe As List(Of Ralsaro.iMinilog.PlanEcran) = New List(Of Ralsaro.iMinilog.PlanEcran)()
        Dim req As String = "SELECT Id, numero, ordre, titre, couleur_fond, couleur_bord, image" & _
                            " FROM plan_ecrans"

        Dim dr As SQLiteDataReader = iMinilog.ExecuterRequeteResultats(req, Nothing)
        Try
            While dr.Read()
                Dim pe As PlanEcran = New PlanEcran()
                DataReaderIntoVoie(dr, pe)
                lpe.Add(pe)
            End While
        Finally
            iMinilog.FermerDataReader(dr)
        End Try

        Return lpe
    End Function
    ''' <summary>
    ''' Queries only while mId is -1 or lower, and filters on that same mId.
    ''' </summary>
    Private Sub SetId()
        If mId <= -1 Then
            Dim dr As SQLiteDataReader = iMinilog.ExecuterRequeteResultats("SELECT id FROM plan_ecrans WHERE id = " & iMinilog.toSQLTxt(mId), Nothing)
            Try
                If dr.Read Then
                    mId = dr.GetInt32(0)
                End If
            Finally
                iMinilog.FermerDataReader(dr)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Column positions must match the SELECT in GetLesPlanEcrans. A NULL title becomes an empty
    ''' string and a NULL image becomes Nothing, through the exception GetString throws.
    ''' </summary>
    Private Shared Sub DataReaderIntoVoie(ByVal dr As SQLiteDataReader, ByRef pe As PlanEcran)
        pe.mId = dr.GetInt32(0)
        pe.mNumero = dr.GetInt32(1)
        pe.mOrdre = dr.GetInt32(2)
        Try
            pe.mTitre = dr.GetString(3)
        Catch ex As Exception
            pe.mTitre = ""
        End Try
        pe.mCouleurfond = dr.GetInt32(4)
        pe.mCouleurBord = dr.GetInt32(5)
        Try
            pe.mImage = dr.GetString(6)
        Catch ex As Exception
            pe.mImage = Nothing
        End Try
        pe.SetId()
    End Sub

End Class
