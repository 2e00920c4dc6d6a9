''' <summary>
''' Une mesure d'une voie d'un iMinilide.
''' </summary>
Public Class Mesure

    Protected mNumero As Integer = -1
    Protected mNumeroVoie As Integer = -1
    Protected mDateHeureMesure As Date = Date.MinValue
    Protected mValeur As Double = Double.NaN
    Protected mEtatAlarme As iMinilide.eEtat = iMinilide.eEtat.Normal
    Protected mNumeroiMinilide As Long = -1L

    Public Event OnMessageLog As Ralsaro.Log.OnMessageLogEventHandler

    Public ReadOnly Property Numero() As Integer
        Get
            Return mNumero
        End Get
    End Property

    Public ReadOnly Property NumeroVoie() As Integer
        Get
            Return mNumeroVoie
        End Get
    End Property

    Public ReadOnly Property DateHeureMesure() As Date
        Get
            Return mDateHeureMesure
        End Get
    End Property

    Public ReadOnly Property Valeur() As Double
        Get
            Return mValeur
        End Get
    End Property

    Public ReadOnly Property EtatAlarme() As iMinilide.eEtat
        Get
            Return mEtatAlarme
        End Get
    End Property

    Public Sub CopieDepuis(ByVal m As Mesure)
        mNumero = m.mNumero
        mNumeroVoie = m.mNumeroVoie
        mDateHeureMesure = m.mDateHeureMesure
        mValeur = m.mValeur
        mEtatAlarme = m.mEtatAlarme
        mNumeroiMinilide = m.mNumeroiMinilide
    End Sub

    ''' <summary>
    ''' Constat d'une série de mesures : minimum, maximum, moyenne (NaN sans mesure) et les
    ''' dépassements des seuils plus longs que le délai. Conforme quand il n'y en a aucun.
    ''' </summary>
    Public Class LigneConstat
        Public Min As Double = Double.NaN
        Public Max As Double = Double.NaN
        Public Moy As Double = Double.NaN
        Public LesDepassements As New List(Of Ralsaro.Periode)

        Public ReadOnly Property Conformite() As Boolean
            Get
                Return LesDepassements.Count = 0
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Les mesures sont prises dans l'ordre de la liste ; une valeur NaN est ignorée et un seuil NaN
    ''' ne borne rien. Un dépassement va de la première mesure hors seuils à la première revenue
    ''' dans les seuils (ou à la dernière mesure), et ne compte que s'il dure plus de delai_minutes.
    ''' </summary>
    Public Shared Function CalculerLigneConstat(ByVal les_mesures As List(Of Mesure), ByVal seuil_bas As Double, ByVal seuil_haut As Double, ByVal delai_minutes As Integer) As LigneConstat
        Dim r As New LigneConstat
        Dim somme As Double = 0
        Dim nb As Integer = 0
        Dim debut As Mesure = Nothing
        Dim derniere As Mesure = Nothing
        For Each m As Mesure In les_mesures
            If Double.IsNaN(m.mValeur) Then Continue For
            If nb = 0 OrElse m.mValeur < r.Min Then r.Min = m.mValeur
            If nb = 0 OrElse m.mValeur > r.Max Then r.Max = m.mValeur
            somme += m.mValeur
            nb += 1
            Dim hors As Boolean = m.mValeur < seuil_bas OrElse m.mValeur > seuil_haut
            If hors AndAlso debut Is Nothing Then
                debut = m
            ElseIf Not hors AndAlso debut IsNot Nothing Then
                AjouterDepassement(r, debut, m, delai_minutes)
                debut = Nothing
            End If
            derniere = m
        Next
        If debut IsNot Nothing Then AjouterDepassement(r, debut, derniere, delai_minutes)
        If nb > 0 Then r.Moy = somme / nb
        Return r
    End Function

    Private Shared Sub AjouterDepassement(ByVal r As LigneConstat, ByVal debut As Mesure, ByVal fin As Mesure, ByVal delai_minutes As Integer)
        If fin.mDateHeureMesure.Subtract(debut.mDateHeureMesure).TotalMinutes > delai_minutes Then
            r.LesDepassements.Add(New Ralsaro.Periode(New Ralsaro.DateHeure(debut.mDateHeureMesure), New Ralsaro.DateHeure(fin.mDateHeureMesure)))
        End If
    End Sub

End Class
