''' <summary>
''' Un iMinilide : appareil d'acquisition en réseau, avec ses voies. Les classes dérivées le lisent
''' depuis l'appareil (XMLD) ou depuis la base (SQLite).
''' </summary>
Public Class iMinilide

    ''' <summary>
    ''' État d'un appareil, d'une voie ou d'une mesure, tel que l'appareil le code (E).
    ''' Les noms de même valeur sont les mêmes états sous les noms de leurs appelants :
    ''' 0 Normal = BONNE, 1 Alarme = ALARME_ACTIF = Alarme_Defaut, 2 Acquittee = ACQUITTE_ACTIF,
    ''' 3 AlarmeBas, 4 AlarmeHaut.
    ''' </summary>
    Public Enum eEtat
        Normal = 0
        BONNE = 0
        Alarme = 1
        ALARME_ACTIF = 1
        Alarme_Defaut = 1
        Acquittee = 2
        ACQUITTE_ACTIF = 2
        AlarmeBas = 3
        AlarmeHaut = 4
    End Enum

    ''' <summary>
    ''' Famille d'appareil. Le code T de l'appareil (Type) suit l'ordre de cette énumération.
    ''' </summary>
    Public Enum eTypeAppareil
        iMinilide = 0
        iMinilog = 1
        imSmart = 2
        iThermis = 3
        i_MINILIDE_CONNECT = 4
        iMinilideConnectCuisine = 5
    End Enum

    Protected mNumeroSerie As Long = -1L
    Protected mNumeroSerieIPUsurpee As Long = -1L
    Protected mNom As String = ""
    Protected mType As Integer = 0
    Protected mEtat As eEtat = eEtat.Normal
    Protected mValeursResumees As String = ""
    Protected mVersion As String = ""
    ''' <summary>
    ''' Fuseau horaire POSIX de l'appareil, par exemple "MET-1METDST". Vide s'il est inconnu.
    ''' </summary>
    Protected mTZ As String = ""
    Protected mAdresse As String = ""
    Protected mDernierAcces As Date = Date.MinValue
    Protected mActif As Boolean = True
    Protected mCleSoftEstValide As Boolean = True

    Public Sub New()
    End Sub

    Public Property Nom() As String
        Get
            Return mNom
        End Get
        Set(ByVal value As String)
            mNom = value
        End Set
    End Property

    Public Property Adresse() As String
        Get
            Return mAdresse
        End Get
        Set(ByVal value As String)
            mAdresse = value
        End Set
    End Property

    Public Property NumeroSerie() As Long
        Get
            Return mNumeroSerie
        End Get
        Set(ByVal value As Long)
            mNumeroSerie = value
        End Set
    End Property

    Public ReadOnly Property NumeroSerieToString() As String
        Get
            Return If(AUnNumeroSerie, mNumeroSerie.ToString, "")
        End Get
    End Property

    Public ReadOnly Property AUnNumeroSerie() As Boolean
        Get
            Return mNumeroSerie > -1
        End Get
    End Property

    ''' <summary>
    ''' Numéro de série de l'appareil trouvé à l'adresse de celui-ci, quand un autre y répond.
    ''' </summary>
    Public Property NumeroSerieIPUsurpee() As Long
        Get
            Return mNumeroSerieIPUsurpee
        End Get
        Set(ByVal value As Long)
            mNumeroSerieIPUsurpee = value
        End Set
    End Property

    Public ReadOnly Property IPUsurpee() As Boolean
        Get
            Return mNumeroSerieIPUsurpee > -1
        End Get
    End Property

    Public Sub ReinitialiserNumeroSerieIPUsurpee()
        mNumeroSerieIPUsurpee = -1L
    End Sub

    Public Property CleSoftEstValide() As Boolean
        Get
            Return mCleSoftEstValide
        End Get
        Set(ByVal value As Boolean)
            mCleSoftEstValide = value
        End Set
    End Property

    Public Property Actif() As Boolean
        Get
            Return mActif
        End Get
        Set(ByVal value As Boolean)
            mActif = value
        End Set
    End Property

    Public ReadOnly Property Type() As Integer
        Get
            Return mType
        End Get
    End Property

    Public ReadOnly Property TypeToString() As String
        Get
            Return mType.ToString
        End Get
    End Property

    ''' <summary>
    ''' Un code T hors de l'énumération compte comme un iMinilide.
    ''' </summary>
    Public ReadOnly Property TypeAppareil() As eTypeAppareil
        Get
            If [Enum].IsDefined(GetType(eTypeAppareil), mType) Then
                Return CType(mType, eTypeAppareil)
            End If
            Return eTypeAppareil.iMinilide
        End Get
    End Property

    Public ReadOnly Property TypeAppareilToString() As String
        Get
            Select Case TypeAppareil
                Case eTypeAppareil.iMinilog
                    Return "i-MINILog"
                Case eTypeAppareil.imSmart
                    Return "imSmart"
                Case eTypeAppareil.iThermis
                    Return "iThermis"
                Case eTypeAppareil.i_MINILIDE_CONNECT
                    Return "i-MINILide Connect"
                Case eTypeAppareil.iMinilideConnectCuisine
                    Return "i-MINILide Connect Cuisine"
                Case Else
                    Return "i-MINILide"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Une réponse de recherche (UDP) ne donne pas le code T : le premier chiffre du numéro de
    ''' série le donne, plus un (tous les numéros connus commencent par 1, des iMinilides).
    ''' </summary>
    Public Sub DefinirTypeSelonNumeroSerie()
        If mNumeroSerie > 0 Then
            mType = CInt(mNumeroSerie.ToString.Substring(0, 1)) - 1
        End If
    End Sub

    Public ReadOnly Property DernierAcces() As Date
        Get
            Return mDernierAcces
        End Get
    End Property

    Public ReadOnly Property DernierAccesDelai() As TimeSpan
        Get
            Return Now.Subtract(mDernierAcces)
        End Get
    End Property

    Public ReadOnly Property Etat() As eEtat
        Get
            Return mEtat
        End Get
    End Property

    Public ReadOnly Property EtatToString() As String
        Get
            Return eEtatToString(mEtat)
        End Get
    End Property

    Public Function EtatToInteger() As Integer
        Return CInt(mEtat)
    End Function

    Public ReadOnly Property TZ() As String
        Get
            Return mTZ
        End Get
    End Property

    Public ReadOnly Property GereLesCycles() As Boolean
        Get
            Return TypeAppareil = eTypeAppareil.i_MINILIDE_CONNECT OrElse TypeAppareil = eTypeAppareil.iMinilideConnectCuisine
        End Get
    End Property

    ''' <summary>
    ''' Aucun fichier ne dit quel appareil apporte le plan : aucun ne l'apporte.
    ''' </summary>
    Public ReadOnly Property GerePlan() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Aucun fichier ne dit comment une clé de plan se vérifie : toute clé est refusée.
    ''' </summary>
    Public Shared Function Licence_Plan(ByVal im As iMinilide, ByVal cle As String) As Boolean
        Return False
    End Function

    Public Overridable Function GetLesVoies() As List(Of Voie)
        Return New List(Of Voie)
    End Function

    ''' <summary>
    ''' Copie ce que l'appareil donne de lui-même. L'adresse, l'état actif et la clé soft, une fois
    ''' enregistrés, restent ceux de cet objet.
    ''' </summary>
    Public Sub CopieDepuis(ByVal im As iMinilide)
        mNumeroSerie = im.mNumeroSerie
        mNom = im.mNom
        mType = im.mType
        mEtat = im.mEtat
        mValeursResumees = im.mValeursResumees
        mVersion = im.mVersion
        mTZ = im.mTZ
        mDernierAcces = im.mDernierAcces
    End Sub

    ''' <summary>
    ''' Légende d'une courbe : nom, numéro de série et fuseau horaire.
    ''' </summary>
    Public Function NomNumeroDeSerieFuseauHoraire() As String
        Return mNom & " (" & NumeroSerieToString & ") " & mTZ
    End Function

    Public Overrides Function ToString() As String
        Return mNom & " (" & NumeroSerieToString & ")"
    End Function

    Public Shared Function IntegerToeEtat(ByVal etat As Integer) As eEtat
        If etat >= 0 AndAlso etat <= 4 Then
            Return CType(etat, eEtat)
        End If
        Return eEtat.Normal
    End Function

    Public Shared Function eEtatToString(ByVal etat As eEtat) As String
        Select Case etat
            Case eEtat.Alarme
                Return My.Resources.ALARME
            Case eEtat.Acquittee
                Return My.Resources.ACQUITTEE
            Case eEtat.AlarmeBas
                Return My.Resources.ALARME_BASSE
            Case eEtat.AlarmeHaut
                Return My.Resources.ALARME_HAUTE
            Case Else
                Return My.Resources.NORMAL
        End Select
    End Function

    ''' <summary>
    ''' Fuseau horaire d'une chaîne TZ POSIX : nom, décalage (à l'ouest positif), puis éventuellement
    ''' nom d'été, décalage d'été (une heure de plus par défaut) et règles ",Mm.s.j[/h],Mm.s.j[/h]"
    ''' ou ",Jn[/h],Jn[/h]". Sans règle, les dates d'été européennes (M3.5.0/2,M10.5.0/3), celles
    ''' des appareils. Une chaîne vide ou illisible donne le fuseau de la machine.
    ''' Exemple : "MET-1METDST" est UTC+1, UTC+2 en été.
    ''' </summary>
    Public Shared Function UnixTZToTimeZoneInfo(ByVal tz As String) As TimeZoneInfo
        Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(If(tz, ""),
            "^([A-Za-z]{3,}|<[^>]+>)([+-]?[\d:]+)(?:([A-Za-z]{3,}|<[^>]+>)([+-]?[\d:]+)?(?:,([^,]+),([^,]+))?)?$")
        If Not m.Success Then
            Return TimeZoneInfo.Local
        End If
        Dim decalage As TimeSpan = -PosixHeure(m.Groups(2).Value)
        If Not m.Groups(3).Success Then
            Return TimeZoneInfo.CreateCustomTimeZone(tz, decalage, tz, m.Groups(1).Value)
        End If
        Dim ecart As TimeSpan = TimeSpan.FromHours(1)
        If m.Groups(4).Success Then
            ecart = -PosixHeure(m.Groups(4).Value) - decalage
        End If
        Dim debut As String = "M3.5.0/2", fin As String = "M10.5.0/3"
        If m.Groups(5).Success Then
            debut = m.Groups(5).Value
            fin = m.Groups(6).Value
        End If
        Dim regle As TimeZoneInfo.AdjustmentRule = TimeZoneInfo.AdjustmentRule.CreateAdjustmentRule(
            Date.MinValue.Date, Date.MaxValue.Date, ecart, PosixTransition(debut), PosixTransition(fin))
        Return TimeZoneInfo.CreateCustomTimeZone(tz, decalage, tz, m.Groups(1).Value, m.Groups(3).Value, New TimeZoneInfo.AdjustmentRule() {regle})
    End Function

    ''' <summary>
    ''' "[+-]hh[:mm[:ss]]" en durée.
    ''' </summary>
    Private Shared Function PosixHeure(ByVal t As String) As TimeSpan
        Dim signe As Integer = If(t.StartsWith("-"), -1, 1)
        Dim p() As String = t.TrimStart("+"c, "-"c).Split(":"c)
        Dim r As TimeSpan = TimeSpan.FromHours(CInt(p(0)))
        If p.Length > 1 Then r = r.Add(TimeSpan.FromMinutes(CInt(p(1))))
        If p.Length > 2 Then r = r.Add(TimeSpan.FromSeconds(CInt(p(2))))
        Return If(signe < 0, -r, r)
    End Function

    ''' <summary>
    ''' "Mm.s.j[/h]" (semaine 5 = dernière) ou "Jn[/h]" (jour 1 à 365, sans 29 février), heure 2 par défaut.
    ''' </summary>
    Private Shared Function PosixTransition(ByVal regle As String) As TimeZoneInfo.TransitionTime
        Dim p() As String = regle.Split("/"c)
        Dim heure As New Date(1, 1, 1)
        heure = heure.Add(If(p.Length > 1, PosixHeure(p(1)), TimeSpan.FromHours(2)))
        If p(0).StartsWith("M") Then
            Dim msj() As String = p(0).Substring(1).Split("."c)
            Return TimeZoneInfo.TransitionTime.CreateFloatingDateRule(heure, CInt(msj(0)), CInt(msj(1)), CType(CInt(msj(2)), DayOfWeek))
        End If
        Dim jour As Date = New Date(2001, 1, 1).AddDays(CInt(p(0).TrimStart("J"c)) - 1)
        Return TimeZoneInfo.TransitionTime.CreateFixedDateRule(heure, jour.Month, jour.Day)
    End Function

End Class
