''' <summary>
''' Plain holder for one screen's settings. Setters store values unchecked, so nothing here keeps
''' Numero or Ordre unique or non-negative.
''' </summary>
Public Class PlanEcran
    ''' <summary>
    ''' Numéro de l'écran
    ''' </summary>
    ''' <remarks></remarks>
    Protected mNumero As Integer = -1
    ''' <summary>
    ''' Ordre de l'écran
    ''' </summary>
    ''' <remarks></remarks>
    Protected mOrdre As Integer = -1
    ''' <summary>
    ''' Titre faisant office de nom
    ''' </summary>
    ''' <remarks></remarks>
    Protected mTitre As String = ""
    ''' <summary>
    ''' Couleur de Fond de l'écran
    ''' </summary>
    ''' <remarks></remarks>
    Protected mCouleurfond As Integer = 0
    ''' <summary>
    ''' Couleur du bord de l'écran
    ''' </summary>
    ''' <remarks></remarks>
    Protected mCouleurBord As Integer = 0
    ''' <summary>
    ''' Image de fond de l'écran
    ''' </summary>
    ''' <remarks></remarks>
    Protected mImage As String = ""
    Public Property Numero() As Integer
        Get
            Return mNumero
        End Get
        Set(ByVal value As Integer)
            mNumero = value
        End Set
    End Property
    ''' <summary>
    ''' A PlanVoie names its screen by number through NumEcran, so changing Ordre alone does not
    ''' detach its channels.
    ''' </summary>
    Public Property Ordre() As Integer
        Get
            Return mOrdre
        End Get
        Set(ByVal value As Integer)
            mOrdre = value
        End Set
    End Property
    Public Property Titre() As String
        Get
            Return mTitre
        End Get
        Set(ByVal value As String)
            mTitre = value
        End Set
    End Property
    Public Property CouleurFond() As Integer
        Get
            Return mCouleurfond
        End Get
        Set(ByVal value As Integer)
            mCouleurfond = value
        End Set
    End Property
    Public Property CouleurBord() As Integer
        Get
            Return mCouleurBord
        End Get
        Set(ByVal value As Integer)
            mCouleurBord = value
        End Set
    End Property
    ''' <summary>
    ''' Image defaults to an empty string, not Nothing, so its Length can be read without a null
    ''' check.
    ''' </summary>
    Public Property Image() As String
        Get
            Return mImage
        End Get
        Set(ByVal value As String)
            mImage = value
        End Set
    End Property
End Class
