''' <summary>
''' Layout of one channel widget on a screen. IdIminilide, NumeroVoie and NumEcran all start at -1
''' and are stored unchecked, so a new instance belongs to no device, channel or screen until all
''' three are set.
''' </summary>
Public Class PlanVoie

    ''' <summary>
    ''' Members take the implicit values Haut = 0 to Milieu = 4 in declaration order. Inserting or
    ''' reordering members changes the number behind each existing one.
    ''' </summary>
    Enum ePositionTitre
        Haut
        Bas
        Gauche
        Droite
        Milieu
    End Enum
    ''' <summary>
    ''' Identifiant de l'iMinilide associé
    ''' </summary>
    Protected mIdIminilide As Integer = -1
    Public Property IdIminilide() As Integer
        Get
            Return mIdIminilide
        End Get
        Set(ByVal value As Integer)
            mIdIminilide = value
        End Set
    End Property

    ''' <summary>
    ''' Numéro de la voie sur l'iMinilide
    ''' </summary>
    Protected mNumeroVoie As Integer = -1
    Public Property NumeroVoie() As Integer
        Get
            Return mNumeroVoie
        End Get
        Set(ByVal value As Integer)
            mNumeroVoie = value
        End Set
    End Property

    ''' <summary>
    ''' Numéro de l'écran auquel est associé cette voie
    ''' </summary>
    Protected mNumEcran As Integer = -1
    Public Property NumEcran() As Integer
        Get
            Return mNumEcran
        End Get
        Set(ByVal value As Integer)
            mNumEcran = value
        End Set
    End Property
    ''' <summary>
    ''' Bit de checkbox à cocher (1) ou à décocher (0)
    ''' </summary>
    Protected mAfficherTitre As Integer = 1
    ''' <summary>
    ''' Kept as an Integer flag: 1 shows the title, 0 hides it, and any other value is stored
    ''' unchanged. It defaults to 1, so titles show unless cleared.
    ''' </summary>
    Public Property AfficherTitre() As Integer
        Get
            Return mAfficherTitre
        End Get
        Set(ByVal value As Integer)
            mAfficherTitre = value
        End Set
    End Property
    ''' <summary>
    ''' Titre de la voie
    ''' </summary>
    Protected mTitre As String = ""
    Public Property Titre() As String
        Get
            Return mTitre
        End Get
        Set(ByVal value As String)
            mTitre = value
        End Set
    End Property
    ''' <summary>
    ''' Position du titre par rapport au graphique de la voie
    ''' </summary>
    Protected mPositionTitre As ePositionTitre = ePositionTitre.Bas
    Public Property PositionTitre() As ePositionTitre
        Get
            Return mPositionTitre
        End Get
        Set(ByVal value As ePositionTitre)
            mPositionTitre = value
        End Set
    End Property
    ''' <summary>
    ''' Taille du widget de la voie
    ''' </summary>
    Protected mTaille As Single = 100.0F
    ''' <summary>
    ''' Taille defaults to 100 while both positions default to 0, so a new widget sits at the screen
    ''' origin.
    ''' </summary>
    Public Property Taille() As Single
        Get
            Return mTaille
        End Get
        Set(ByVal value As Single)
            mTaille = value
        End Set
    End Property
    ''' <summary>
    ''' Position X du widget par rapport à l'écran
    ''' </summary>
    Protected mPositionX As Single = 0F
    Public Property PositionX() As Single
        Get
            Return mPositionX
        End Get
        Set(ByVal value As Single)
            mPositionX = value
        End Set
    End Property
    ''' <summary>
    ''' Position Y du widget par rapport à l'écran
    ''' </summary>
    Protected mPositionY As Single = 0F
    Public Property PositionY() As Single
        Get
            Return mPositionY
        End Get
        Set(ByVal value As Single)
            mPositionY = value
        End Set
    End Property
    ''' <summary>
    ''' Couleur de fond du widget de la voie
    ''' </summary>
    Protected mCouleurFond As Integer = 0
    Public Property CouleurFond() As Integer
        Get
            Return mCouleurFond
        End Get
        Set(ByVal value As Integer)
            mCouleurFond = value
        End Set
    End Property
    ''' <summary>
    ''' Couleur du bord du widget de la voie
    ''' </summary>
    Protected mCouleurBord As Integer = 0
    Public Property CouleurBord() As Integer
        Get
            Return mCouleurBord
        End Get
        Set(ByVal value As Integer)
            mCouleurBord = value
        End Set
    End Property
    ''' <summary>
    ''' Couleur du texte de la voie
    ''' </summary>
    Protected mCouleurTexte As Integer = 0
    Public Property CouleurTexte() As Integer
        Get
            Return mCouleurTexte
        End Get
        Set(ByVal value As Integer)
            mCouleurTexte = value
        End Set
    End Property
    ''' <summary>
    ''' Couleur du fond du texte de la voie
    ''' </summary>
    Protected mCouleurFondTexte As Integer = 0
    Public Property CouleurFondTexte() As Integer
        Get
            Return mCouleurFondTexte
        End Get
        Set(ByVal value As Integer)
            mCouleurFondTexte = value
        End Set
    End Property
    ''' <summary>
    ''' Couleur du bord du texte de la voie
    ''' </summary>
    Protected mCouleurBordTexte As Integer = 0
    Public Property CouleurBordTexte() As Integer
        Get
            Return mCouleurBordTexte
        End Get
        Set(ByVal value As Integer)
            mCouleurBordTexte = value
        End Set
    End Property
    ''' <summary>
    ''' Type de police du titre
    ''' </summary>
    Protected mPoliceTitre As String = ""
    Public Property PoliceTitre() As String
        Get
            Return mPoliceTitre
        End Get
        Set(ByVal value As String)
            mPoliceTitre = value
        End Set
    End Property
    ''' <summary>
    ''' Integer flag like AfficherTitre, defaulting to 0. It is stored apart from Icone, and nothing
    ''' here keeps the two consistent.
    ''' </summary>
    Protected mEstIconeLogiciel As Integer = 0
    ''' <summary>
    ''' Icone de la voie
    ''' </summary>
    Protected mIcone As String = Nothing
    ''' <summary>
    ''' Unlike every other string here, Icone defaults to Nothing rather than "", so check for
    ''' Nothing before calling string members on it.
    ''' </summary>
    Public Property Icone() As String
        Get
            Return mIcone
        End Get
        Set(ByVal value As String)
            mIcone = value
        End Set
    End Property
    Public Property EstIconeLogiciel() As Integer
        Get
            Return mEstIconeLogiciel
        End Get
        Set(ByVal value As Integer)
            mEstIconeLogiciel = value
        End Set
    End Property
End Class
