''' <summary>
''' Un cycle d'une voie : début, fin (l'heure présente tant qu'il dure), libellé, type et valeurs.
''' </summary>
Public Class Cycle

    ''' <summary>
    ''' Type (état) d'un cycle, enregistré 0, 1 ou 2. Les appelants le nomment de quatre façons,
    ''' d'où les alias : 0 Immédiat = EN_COURS ; 1 Temporri = TERMINE_CONFORME = Conforme =
    ''' CYCLE_AVEC_BDL ; 2 Tempo = TERMINE_NON_CONFORME = NonConforme = CYCLE_SANS_BDL ;
    ''' -1 Inconnu (toute autre valeur lue).
    ''' </summary>
    Public Enum eTypeCycle
        Inconnu = -1
        Immédiat = 0
        EN_COURS = 0
        Temporri = 1
        TERMINE_CONFORME = 1
        Conforme = 1
        CYCLE_AVEC_BDL = 1
        Tempo = 2
        TERMINE_NON_CONFORME = 2
        NonConforme = 2
        CYCLE_SANS_BDL = 2
    End Enum

    Protected mNumero As Integer = -1
    Protected mNumeroVoie As Integer = -1
    Protected mDateHeureDebut As Date = Date.MinValue
    Protected mDateHeureFin As Date = Date.MinValue
    Protected mLibelle As String = ""
    Protected mTypeCycle As eTypeCycle = eTypeCycle.EN_COURS
    Protected mValeurDebut As Double = Double.NaN
    Protected mValeurFin As Double = Double.NaN

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Cycle en cours d'une voie : seuls le début, le libellé et la valeur de début sont connus.
    ''' </summary>
    Public Sub New(ByVal dateheure_debut As Date, ByVal libelle As String, ByVal valeur_debut As Double)
        mDateHeureDebut = dateheure_debut
        mLibelle = libelle
        mValeurDebut = valeur_debut
    End Sub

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

    ''' <summary>
    ''' Tant que le cycle dure (fin enregistrée NULL), l'heure présente, dans la base de temps de
    ''' son début : UTC quand le début l'est, sinon l'heure de la machine.
    ''' </summary>
    Public ReadOnly Property DateHeureFin() As Date
        Get
            If EstTermine Then Return mDateHeureFin
            Return If(mDateHeureDebut.Kind = DateTimeKind.Utc, Date.UtcNow, Date.Now)
        End Get
    End Property

    Public ReadOnly Property Libelle() As String
        Get
            Return mLibelle
        End Get
    End Property

    Public ReadOnly Property TypeCycle() As eTypeCycle
        Get
            Return mTypeCycle
        End Get
    End Property

    Public ReadOnly Property EstTermine() As Boolean
        Get
            Return mDateHeureFin > Date.MinValue
        End Get
    End Property

    Public ReadOnly Property ValeurDebut() As Double
        Get
            Return mValeurDebut
        End Get
    End Property

    Public ReadOnly Property ValeurFin() As Double
        Get
            Return mValeurFin
        End Get
    End Property

    Public Sub CopieDepuis(ByVal c As Cycle)
        mNumero = c.mNumero
        mNumeroVoie = c.mNumeroVoie
        mDateHeureDebut = c.mDateHeureDebut
        mDateHeureFin = c.mDateHeureFin
        mLibelle = c.mLibelle
        mTypeCycle = c.mTypeCycle
        mValeurDebut = c.mValeurDebut
        mValeurFin = c.mValeurFin
    End Sub

    Public Class TrierParDateDebut
        Implements IComparer(Of Cycle)

        Public Function Compare(ByVal x As Cycle, ByVal y As Cycle) As Integer Implements IComparer(Of Cycle).Compare
            Return x.mDateHeureDebut.CompareTo(y.mDateHeureDebut)
        End Function
    End Class

End Class
