''' <summary>décrit un point sur la grille du composant graphique</summary>
Public Class LGPoint
    Implements IComparable


    ''' <summary>date à laquelle la mesure a été prise</summary>
    Private m_DateHeure As DateTime = Now
    ''' <summary>valeur du point de mesure sur l'axe Y</summary>
    Private m_Valeur As Single = 0
    'propriétés ajoutées le 04/04/2014
    ''' <summary>indiquer si le point de mesure est valide ou non (imprécis ou dans le futur) sert à ne pas afficher le point de mesure sur le graphique ni a créer de marqueur</summary>
    Private m_Point_Ok As Boolean = True
    ''' <summary>indique si le point de mesure est en alarme suite à la mesure prise par le poste terrain (pour les virtuel ou pour les contacts sec)</summary>
    ''' <remarks>sert à colorier différemment les parties de la courbes lorsque la courbe est en alarme</remarks>
    Private mEnAlarme As Boolean = False
    'propriétés ajoutées le 07/05/2014
    ''' <summary>pointeur vers le courbe correspondante</summary>
    Public Courbe As SelviLin.s_Courbe = Nothing

    ''' <summary>initialisation d'un point avec 0 et date du jour</summary>
    Public Sub New()

    End Sub
    ''' <summary>initialisation avec date et valeur</summary>
    Public Sub New(ByVal dateheure As DateTime, ByVal valeur As Single)
        ' Without these constructor arguments the point takes the local time of its creation and
        ' the value 0.
        Me.m_DateHeure = dateheure
        Me.m_Valeur = valeur
    End Sub
    ''' <summary>initialisation avec date, valeur et état du point ok ou non</summary>
    Public Sub New(ByVal dateheure As DateTime, ByVal valeur As Single, ByVal point_ok As Boolean)
        Me.m_DateHeure = dateheure
        Me.m_Valeur = valeur
        Me.m_Point_Ok = point_ok
    End Sub
    Public Sub New(ByVal dateheure As DateTime, ByVal valeur As Single, ByVal point_ok As Boolean, ByVal en_alarme As Boolean)
        Me.m_DateHeure = dateheure
        Me.m_Valeur = valeur
        Me.m_Point_Ok = point_ok
        Me.mEnAlarme = en_alarme
    End Sub
    Public Enum e_Placement
        Aucun
        Exact
        Calcule
        Proche_Avant
        Proche_Apres
    End Enum

    ''' <summary>date à laquelle la mesure a été prise</summary>
    Public Property DateHeure() As DateTime
        Get
            Return m_DateHeure
        End Get
        Set(ByVal value As DateTime)
            m_DateHeure = value
        End Set
    End Property
    ''' <summary>valeur du point de mesure sur l'axe Y</summary>
    Public Property Valeur() As Single
        Get
            Return m_Valeur
        End Get
        Set(ByVal value As Single)
            m_Valeur = value
        End Set
    End Property
    ''' <summary>indiquer si le point de mesure est valide ou non (imprécis ou dans le futur) sert à ne pas afficher le point de mesure sur le graphique ni a créer de marqueur</summary>
    Public Property Point_Ok() As Boolean
        Get
            Return m_Point_Ok
        End Get
        Set(ByVal value As Boolean)
            m_Point_Ok = value
        End Set
    End Property
    ''' <summary>indique si le point de mesure est en alarme suite à la mesure prise par le poste terrain (pour les virtuel ou pour les contacts sec)</summary>
    ''' <remarks>sert à colorier différemment les parties de la courbes lorsque la courbe est en alarme</remarks>
    Public Property EnAlarme() As Boolean
        Get
            Return mEnAlarme
        End Get
        Set(ByVal value As Boolean)
            mEnAlarme = value
        End Set
    End Property

    ''' <summary>permet de trier les points de mesures par ordre chronologique</summary>
    ''' <param name="obj">point de mesure sur lequel on fait la comparaison</param>
    ''' <returns>compare la date e(1) du point de mesure par rapport à la date du point de mesure dans l'objet passé en paramètre e(2). 0(e1=e2) 1(e1&gt;e2) -1(e1&lt;e2)</returns>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' Points are ordered by date only, so two points with the same date compare as 0 whatever
        ' their values. obj must be a non-null LGPoint.
        Return Me.m_DateHeure.CompareTo(DirectCast(obj, LGPoint).DateHeure)
    End Function

    ''' <summary>permet de dupliquer le point de mesure en copiant les différentes variables</summary>
    ''' <param name="p">point de mesure à copier</param>
    Public Sub Copie(ByVal p As LGPoint)
        ' Only the date, value and Point_Ok are copied; EnAlarme and Courbe keep the target's own
        ' values.
        Me.DateHeure = p.DateHeure
        Me.Valeur = p.Valeur
        Me.Point_Ok = p.Point_Ok
    End Sub

    ''' <summary>
    ''' The Is tests compare references and do not call this operator again. Two Nothing values are
    ''' equal.
    ''' </summary>
    Public Shared Operator =(ByVal p1 As LGPoint, ByVal p2 As LGPoint) As Boolean
        '  gestion des exceptions
        If p1 Is Nothing AndAlso p2 Is Nothing Then
            Return True
        ElseIf p1 Is Nothing AndAlso Not (p2 Is Nothing) Then
            Return False
        ElseIf Not (p1 Is Nothing) AndAlso p2 Is Nothing Then
            Return False
        Else
            ' Points are equal when both date and value match; Point_Ok, EnAlarme and Courbe are
            ' ignored. Two points can therefore compare as 0 with CompareTo and still be unequal
            ' here.
            Return (DateTime.Compare(p1.DateHeure, p2.DateHeure) = 0) AndAlso p1.Valeur = p2.Valeur
        End If
    End Operator
    ''' <summary>
    ''' This must stay the exact negation of =, including the Nothing cases.
    ''' </summary>
    Public Shared Operator <>(ByVal p1 As LGPoint, ByVal p2 As LGPoint) As Boolean
        '  gestion des exceptions
        If p1 Is Nothing AndAlso p2 Is Nothing Then
            Return False
        ElseIf p1 Is Nothing AndAlso Not (p2 Is Nothing) Then
            Return True
        ElseIf Not (p1 Is Nothing) AndAlso p2 Is Nothing Then
            Return True
        Else
            Return Not (DateTime.Compare(p1.DateHeure, p2.DateHeure) = 0) OrElse Not (p1.Valeur = p2.Valeur)
        End If
    End Operator
End Class
