' Holds the data of one comment annotation: its kind, text, placement point, size, text and
' background colors, visibility, target points and a free Tag. It does no drawing or layout
' itself. Its properties only store values for other code to read and set. A new instance is a
' visible user comment with empty text, black on lemon-chiffon.
Imports System.Drawing

Public Class LGCommentaire

#Region "Propriétés"

    Public Enum e_Type_Commentaire
        Utilisateur
        Acquittement
        Modification_Seuil
        Alarme
    End Enum

    Private m_Type_Commentaire As e_Type_Commentaire = e_Type_Commentaire.Utilisateur
    Public Property Type_Commentaire() As e_Type_Commentaire
        Get
            Return m_Type_Commentaire
        End Get
        Set(ByVal value As e_Type_Commentaire)
            m_Type_Commentaire = value
        End Set
    End Property

    Private m_Texte As String = ""
    Public Property Texte() As String
        Get
            Return m_Texte
        End Get
        Set(ByVal value As String)
            m_Texte = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as a fresh LGPoint for each instance, so Point_Placement is not Nothing unless a
    ''' caller assigns Nothing.
    ''' </summary>
    Private m_point_placement As New LGPoint
    Public Property Point_Placement() As LGPoint
        Get
            Return m_point_placement
        End Get
        Set(ByVal value As LGPoint)
            m_point_placement = value
        End Set
    End Property

    ''' <summary>
    ''' Size is a structure, so a Taille never assigned is 0 by 0.
    ''' </summary>
    Private m_Taille As Size
    Public Property Taille() As Size
        Get
            Return m_Taille
        End Get
        Set(ByVal value As Size)
            m_Taille = value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the live list, and the class has no add method, so callers add and
    ''' remove targets through this reference directly.
    ''' </summary>
    Private m_Les_Points_Cibles As New ArrayList
    Public ReadOnly Property Les_Points_Cibles() As ArrayList
        Get
            Return m_Les_Points_Cibles
        End Get
    End Property

    Private m_Couleur_Texte As Color = Color.Black
    Public Property Couleur_Texte() As Color
        Get
            Return m_Couleur_Texte
        End Get
        Set(ByVal value As Color)
            m_Couleur_Texte = value
        End Set
    End Property

    Private m_Couleur_Fond As Color = Color.LemonChiffon
    Public Property Couleur_Fond() As Color
        Get
            Return m_Couleur_Fond
        End Get
        Set(ByVal value As Color)
            m_Couleur_Fond = value
        End Set
    End Property

    Private mVisible As Boolean = True
    Public Property Visible() As Boolean
        Get
            Return mVisible
        End Get
        Set(ByVal value As Boolean)
            mVisible = value
        End Set
    End Property

    ''' <summary>
    ''' Untyped slot for caller data; nothing in the class reads it.
    ''' </summary>
    Private mTag As Object = Nothing
    Public Property Tag() As Object
        Get
            Return mTag
        End Get
        Set(ByVal value As Object)
            mTag = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Swaps in a new empty list instead of clearing the old one, so a reference taken earlier from
    ''' Les_Points_Cibles keeps its former contents and no longer follows this comment.
    ''' </summary>
    Public Sub Vider_Les_Points_Cibles()
        m_Les_Points_Cibles = New ArrayList
    End Sub

End Class
