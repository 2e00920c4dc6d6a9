''' <summary>
''' Describes a reference line on a graph: horizontal at a value or vertical at a date and time,
''' with its colors, dash style, label and drawing flags. Setting Valeur or DateHeure also switches
''' the orientation, so the one set last decides it unless Orientation is assigned afterwards. Clone
''' copies the line. GetLesLGLignesIntersection turns a horizontal line plus an attached curve into
''' vertical lines at the times the curve crosses it.
''' </summary>
Public Class LGLigne
    Implements ICloneable

    Private mSelviLin As SelviLin

#Region "Propriétés"

    Public Enum e_Orientation
        Horizontale
        Verticale
    End Enum

    Public Enum e_Type_Ligne
        Solide
        Pointille
        Trait_Long
        ''' <summary>
        ''' These aliases share the numeric values of Pointille and Trait_Long, so they compare
        ''' equal to them.
        ''' </summary>
        pointillet = Pointille
        tireté = Trait_Long
    End Enum

    Public Enum e_Type_Texte
        Commentaire
        Petit
        ' Petit keeps the text on the value's line.
        horizontal = Petit
    End Enum

    Private m_Valeur As Single = 0
    Public Property Valeur() As Single
        Get
            Return m_Valeur
        End Get
        Set(ByVal value As Single)
            m_Orientation = e_Orientation.Horizontale
            m_Valeur = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to the moment the instance is created.
    ''' </summary>
    Private m_DateHeure As Date = Now
    Public Property DateHeure() As Date
        Get
            Return m_DateHeure
        End Get
        Set(ByVal value As Date)
            m_Orientation = e_Orientation.Verticale
            m_DateHeure = value
        End Set
    End Property

    Private m_Orientation As e_Orientation = e_Orientation.Horizontale
    Public Property Orientation() As e_Orientation
        Get
            Return m_Orientation
        End Get
        Set(ByVal value As e_Orientation)
            m_Orientation = value
        End Set
    End Property

    Private m_Couleur As Color = Color.Black
    Public Property Couleur() As Color
        Get
            Return m_Couleur
        End Get
        Set(ByVal value As Color)
            m_Couleur = value
        End Set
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

    Private m_Type_Ligne As e_Type_Ligne = e_Type_Ligne.Pointille
    Public Property Type_Ligne() As e_Type_Ligne
        Get
            Return m_Type_Ligne
        End Get
        Set(ByVal value As e_Type_Ligne)
            m_Type_Ligne = value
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

    Private m_Type_Texte As e_Type_Texte = e_Type_Texte.Commentaire
    Public Property Type_Texte() As e_Type_Texte
        Get
            Return m_Type_Texte
        End Get
        Set(ByVal value As e_Type_Texte)
            m_Type_Texte = value
        End Set
    End Property

    Private m_Pourcentage_Placement_Texte As Double = 10
    Public Property Pourcentage_Placement_Texte() As Double
        Get
            Return m_Pourcentage_Placement_Texte
        End Get
        Set(ByVal value As Double)
            m_Pourcentage_Placement_Texte = value
        End Set
    End Property

    Private m_Afficher_Texte As Boolean = True
    Public Property Afficher_Texte() As Boolean
        Get
            Return m_Afficher_Texte
        End Get
        Set(ByVal value As Boolean)
            m_Afficher_Texte = value
        End Set
    End Property

    Private m_Bloquee As Boolean = False
    Public Property Bloquee() As Boolean
        Get
            Return m_Bloquee
        End Get
        Set(ByVal value As Boolean)
            m_Bloquee = value
        End Set
    End Property

    Private mDoitDessiner As Boolean = True
    Public Property DoitDessiner() As Boolean
        Get
            Return mDoitDessiner
        End Get
        Set(value As Boolean)
            mDoitDessiner = value
        End Set
    End Property

    Private mLGCourbeIntersection As LGCourbe = Nothing
    Public Property LGCourbeIntersection() As LGCourbe
        Get
            Return mLGCourbeIntersection
        End Get
        Set(value As LGCourbe)
            mLGCourbeIntersection = value
        End Set
    End Property

    ''' <summary>
    ''' Minimum gap in minutes between two vertical lines produced by GetLesLGLignesIntersection; 0
    ''' lets every crossing through.
    ''' </summary>
    Private mMinutesIntersection As Integer = 60
    Public Property MinutesIntersection() As Integer
        Get
            Return mMinutesIntersection
        End Get
        Set(value As Integer)
            mMinutesIntersection = value
        End Set
    End Property

    Private mEchelleY As SelviLin.EchelleY = Nothing
    Public Property EchelleY() As SelviLin.EchelleY
        Get
            Return mEchelleY
        End Get
        Set(value As SelviLin.EchelleY)
            mEchelleY = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The SelviLin reference is handed on to every line this one creates; EchelleY stays Nothing
    ''' when omitted.
    ''' </summary>
    Public Sub New(ByVal lg As SelviLin, Optional ByVal e As SelviLin.EchelleY = Nothing)
        mSelviLin = lg
        mEchelleY = e
    End Sub

    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' Fields are assigned directly, bypassing the Valeur and DateHeure setters, so the copy
        ' keeps the source's Orientation instead of the one the last setter would force. The copy
        ' shares this line's SelviLin.
        Dim lgl As New LGLigne(mSelviLin)
        lgl.m_Afficher_Texte = Afficher_Texte
        lgl.m_Couleur = m_Couleur
        lgl.m_Couleur_Fond = m_Couleur_Fond
        lgl.m_Couleur_Texte = m_Couleur_Texte
        lgl.m_DateHeure = m_DateHeure
        lgl.m_Orientation = m_Orientation
        lgl.m_Pourcentage_Placement_Texte = m_Pourcentage_Placement_Texte
        lgl.m_Texte = m_Texte
        lgl.m_Type_Ligne = m_Type_Ligne
        lgl.m_Valeur = m_Valeur
        lgl.mEchelleY = mEchelleY

        Return lgl
    End Function

    ''' <summary>
    ''' Returns an empty list when no curve is attached or this line is vertical. Points are walked
    ''' in the snapshot's list order, so the curve must be in time order for the spacing test to
    ''' compare neighbours correctly.
    ''' </summary>
    Public Function GetLesLGLignesIntersection() As List(Of LGLigne)
        Dim lglignes As New List(Of LGLigne)

        If mLGCourbeIntersection IsNot Nothing Then
            Dim lgpointss As List(Of LGPoint) = mLGCourbeIntersection.Les_Points_Clone

            ' The flags record which side the previous point lay on: must_be_higher after a point
            ' below the line, must_be_lower after one above, and both false at the start or after
            ' a point exactly on it.
            Dim ap_must_be_higher As Boolean = False
            Dim ap_must_be_lower As Boolean = False
            ' Starting at Date.MinValue gives a huge span, so the first crossing always passes the
            ' spacing test.
            Dim ap_last_date As Date = Date.MinValue
            For Each p As LGPoint In lgpointss
                If m_Orientation = LGLigne.e_Orientation.Horizontale Then
                    ' A crossing is a point on the opposite side from the previous one, or exactly
                    ' on the line after one off it. With Valeur 50, points 40 then 60 cross at the
                    ' 60. Points 40, 50, 60 cross only at the 50, because the 50 clears both
                    ' flags.
                    If ((p.Valeur > m_Valeur AndAlso ap_must_be_higher) OrElse (p.Valeur < m_Valeur AndAlso ap_must_be_lower) OrElse (p.Valeur = m_Valeur AndAlso (ap_must_be_higher OrElse ap_must_be_lower))) Then

                        ' Crossings closer than MinutesIntersection to the last emitted line are
                        ' skipped without moving ap_last_date. With the default 60, crossings at
                        ' 10:00 and 10:20 give one line at 10:00, and the next can come from 11:00
                        ' on.
                        If p.DateHeure.Subtract(ap_last_date).TotalMinutes >= mMinutesIntersection Then
                            Dim lgl As New LGLigne(mSelviLin)
                            ' The new line takes this line's colors and dash style but not its
                            ' text.
                            lgl.Orientation = LGLigne.e_Orientation.Verticale
                            lgl.DateHeure = p.DateHeure
                            lgl.Couleur = m_Couleur
                            lgl.Type_Ligne = m_Type_Ligne
                            lgl.Couleur_Fond = m_Couleur_Fond
                            lgl.Couleur_Texte = m_Couleur_Texte
                            lglignes.Add(lgl)
                            ap_last_date = p.DateHeure
                        End If
                    End If
                    ' Updated after every point, crossing or not, so each test compares against
                    ' the immediately preceding point.
                    ap_must_be_lower = p.Valeur > m_Valeur
                    ap_must_be_higher = p.Valeur < m_Valeur
                End If
            Next
        End If

        Return lglignes
    End Function

End Class
