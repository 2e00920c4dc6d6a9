''' <summary>
''' Une alarme d'une voie : début, fin (jusqu'à la dernière mesure tant qu'elle dure) et
''' acquittement (Date.MinValue tant qu'elle n'est pas acquittée).
''' </summary>
Public Class Alarme

    Protected mNumero As Integer = -1
    Protected mNumeroVoie As Integer = -1
    Protected mDateHeureDebut As Date = Date.MinValue
    Protected mDateHeureFin As Date = Date.MinValue
    Protected mDateHeureAcquitte As Date = Date.MinValue
    Protected mDerniereMesure As Mesure = Nothing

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

    Public ReadOnly Property DateHeureDebut() As Date
        Get
            Return mDateHeureDebut
        End Get
    End Property

    Public ReadOnly Property DateHeureFin() As Date
        Get
            Return mDateHeureFin
        End Get
    End Property

    Public ReadOnly Property DateHeureAcquitte() As Date
        Get
            Return mDateHeureAcquitte
        End Get
    End Property

    Public ReadOnly Property AEteAcquittee() As Boolean
        Get
            Return mDateHeureAcquitte > Date.MinValue
        End Get
    End Property

    ''' <summary>
    ''' Dernière mesure de la voie, donnée quand la voie est encore en alarme.
    ''' </summary>
    Public Property DerniereMesure() As Mesure
        Get
            Return mDerniereMesure
        End Get
        Set(ByVal value As Mesure)
            mDerniereMesure = value
        End Set
    End Property

    ''' <summary>
    ''' L'alarme en cours est celle dont la fin atteint la dernière mesure de la voie en alarme.
    ''' </summary>
    Public ReadOnly Property EstEnCours() As Boolean
        Get
            Return mDerniereMesure IsNot Nothing AndAlso mDateHeureFin >= mDerniereMesure.DateHeureMesure
        End Get
    End Property

    Public Sub CopieDepuis(ByVal a As Alarme)
        mNumero = a.mNumero
        mNumeroVoie = a.mNumeroVoie
        mDateHeureDebut = a.mDateHeureDebut
        mDateHeureFin = a.mDateHeureFin
        mDateHeureAcquitte = a.mDateHeureAcquitte
    End Sub

    Public Class TrierParDateDebut
        Implements IComparer(Of Alarme)

        Public Function Compare(ByVal x As Alarme, ByVal y As Alarme) As Integer Implements IComparer(Of Alarme).Compare
            Return x.mDateHeureDebut.CompareTo(y.mDateHeureDebut)
        End Function
    End Class

End Class
