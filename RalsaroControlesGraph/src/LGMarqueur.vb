' Models a marker spanning two LGLigne objects, with fill, text and line display options.
' Valeur_Difference and DateHeure_Difference report the gap between the two lines. DoitDessiner is
' true only when both lines exist and are themselves drawable. LesCalculs holds Calcul objects
' that read the two lines' current dates on each ValeurCalculer call, order them, and aggregate
' the LGCourbe points inside that closed interval: minimum, maximum, mean, a sum of values divided
' by 60, or an exponentially weighted sum of minutes.
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Math

Public Class LGMarqueur
#Region "Propriétés"

    Private m_LGLigne_Debut As LGLigne
    Public Property LGLigne_Debut() As LGLigne
        Get
            Return m_LGLigne_Debut
        End Get
        Set(ByVal value As LGLigne)
            m_LGLigne_Debut = value
        End Set
    End Property

    Private m_LGLigne_Fin As LGLigne
    Public Property LGLigne_Fin() As LGLigne
        Get
            Return m_LGLigne_Fin
        End Get
        Set(ByVal value As LGLigne)
            m_LGLigne_Fin = value
        End Set
    End Property

    ''' <summary>
    ''' Stored apart from the two lines' own orientations; the difference properties test the lines,
    ''' not this field.
    ''' </summary>
    Private m_Orientation As LGLigne.e_Orientation = LGLigne.e_Orientation.Horizontale
    Public Property Orientation() As LGLigne.e_Orientation
        Get
            Return m_Orientation
        End Get
        Set(ByVal value As LGLigne.e_Orientation)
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

    Private m_Couleur_Texte As Color = Color.White
    Public Property Couleur_Texte() As Color
        Get
            Return m_Couleur_Texte
        End Get
        Set(ByVal value As Color)
            m_Couleur_Texte = value
        End Set
    End Property

    Private m_Couleur_Fond_Zone As Color = Color.Black
    Public Property Couleur_Fond_Zone() As Color
        Get
            Return m_Couleur_Fond_Zone
        End Get
        Set(ByVal value As Color)
            m_Couleur_Fond_Zone = value
        End Set
    End Property

    Private m_Couleur_Fond As Color = Color.Black
    Public Property Couleur_Fond() As Color
        Get
            Return m_Couleur_Fond
        End Get
        Set(ByVal value As Color)
            m_Couleur_Fond = value
        End Set
    End Property

    Private m_Type_Ligne As LGLigne.e_Type_Ligne = LGLigne.e_Type_Ligne.Pointille
    Public Property Type_Ligne() As LGLigne.e_Type_Ligne
        Get
            Return m_Type_Ligne
        End Get
        Set(ByVal value As LGLigne.e_Type_Ligne)
            m_Type_Ligne = value
        End Set
    End Property

    ''' <summary>
    ''' solide is an alias of Plein and compares equal to it.
    ''' </summary>
    Public Enum e_Type_Fond
        Aucun
        Plein
        Hachure
        solide = Plein
    End Enum

    Private m_Type_Fond As e_Type_Fond = e_Type_Fond.Aucun
    Public Property Type_Fond() As e_Type_Fond
        Get
            Return m_Type_Fond
        End Get
        Set(ByVal value As e_Type_Fond)
            m_Type_Fond = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a Byte, so it stays within 0 to 255.
    ''' </summary>
    Private m_Alpha_Plein As Byte = 20
    Public Property Alpha_Plein() As Byte
        Get
            Return m_Alpha_Plein
        End Get
        Set(ByVal value As Byte)
            m_Alpha_Plein = value
        End Set
    End Property

    Private m_Espacement_Hachure As Integer = 20
    Public Property Espacement_Hachure() As Integer
        Get
            Return m_Espacement_Hachure
        End Get
        Set(ByVal value As Integer)
            m_Espacement_Hachure = value
        End Set
    End Property

    Public Enum e_Type_Remplissage
        Dedans
        Dehors
        ' The program's alarm and cycle markers shade the zone between their lines.
        hachures = Dedans
    End Enum

    Private m_Type_Remplissage As e_Type_Remplissage = e_Type_Remplissage.Dedans
    Public Property Type_Remplissage() As e_Type_Remplissage
        Get
            Return m_Type_Remplissage
        End Get
        Set(ByVal value As e_Type_Remplissage)
            m_Type_Remplissage = value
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

    Private m_Pourcentage_Placement_Ligne As Double = 5
    Public Property Pourcentage_Placement_Ligne() As Double
        Get
            Return m_Pourcentage_Placement_Ligne
        End Get
        Set(ByVal value As Double)
            m_Pourcentage_Placement_Ligne = value
        End Set
    End Property

    Private m_Pourcentage_Placement_Texte As Double = 50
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

    Private m_Afficher_Cadre_Texte As Boolean = True
    Public Property Afficher_Cadre_Texte() As Boolean
        Get
            Return m_Afficher_Cadre_Texte
        End Get
        Set(ByVal value As Boolean)
            m_Afficher_Cadre_Texte = value
        End Set
    End Property

    Private m_Afficher_Ligne As Boolean = True
    Public Property Afficher_Ligne() As Boolean
        Get
            Return m_Afficher_Ligne
        End Get
        Set(ByVal value As Boolean)
            m_Afficher_Ligne = value
        End Set
    End Property

#Region "Propriétés diverses"

    ''' <summary>
    ''' Gives 0 when either line is missing or not horizontal, so a 0 result does not tell a missing
    ''' gap from equal values. The subtraction runs in Single before widening and rounding to two
    ''' places: Debut 12.3 and Fin 20.456 give 8.16, and swapping them gives -8.16.
    ''' </summary>
    Public ReadOnly Property Valeur_Difference() As Double
        Get
            Dim valeur As Double = 0

            If m_LGLigne_Debut IsNot Nothing And m_LGLigne_Fin IsNot Nothing Then
                If m_LGLigne_Debut.Orientation = LGLigne.e_Orientation.Horizontale And _
                m_LGLigne_Fin.Orientation = LGLigne.e_Orientation.Horizontale Then

                    valeur = Round(CDbl(m_LGLigne_Fin.Valeur - m_LGLigne_Debut.Valeur), 2)
                End If
            End If

            Return valeur
        End Get
    End Property

    ''' <summary>
    ''' TimeSpan.MinValue is returned unless both lines exist and are vertical. Otherwise the result
    ''' is Fin minus Debut, which is negative when Fin is earlier.
    ''' </summary>
    Public ReadOnly Property DateHeure_Difference() As TimeSpan
        Get
            Dim time_span As TimeSpan = TimeSpan.MinValue

            If m_LGLigne_Debut IsNot Nothing And m_LGLigne_Fin IsNot Nothing Then
                If m_LGLigne_Debut.Orientation = LGLigne.e_Orientation.Verticale And _
                m_LGLigne_Fin.Orientation = LGLigne.e_Orientation.Verticale Then

                    time_span = m_LGLigne_Fin.DateHeure.Subtract(m_LGLigne_Debut.DateHeure)
                End If
            End If

            Return time_span
        End Get
    End Property

#End Region

    Private mDoitDessiner As Boolean = True
    Public Property DoitDessiner() As Boolean
        Get
            ' Setting true does not guarantee reading true: the getter also needs both lines
            ' present and both lines' own DoitDessiner true.
            Return mDoitDessiner AndAlso _
                    m_LGLigne_Debut IsNot Nothing AndAlso _
                    m_LGLigne_Fin IsNot Nothing AndAlso _
                    m_LGLigne_Debut.DoitDessiner AndAlso _
                    m_LGLigne_Fin.DoitDessiner

        End Get
        Set(value As Boolean)
            mDoitDessiner = value
        End Set
    End Property

#End Region

#Region "Variables membres"


    Private m_SelviLin As SelviLin
    Public Property SelviLin() As SelviLin
        Get
            Return m_SelviLin
        End Get
        Set(ByVal value As SelviLin)
            m_SelviLin = value
        End Set
    End Property

#End Region

#Region "Calculs"

    ''' <summary>
    ''' Returns the live list; callers add Calcul objects to it, and this class never evaluates them
    ''' itself.
    ''' </summary>
    Private m_LesCalculs As New List(Of Calcul)
    Public ReadOnly Property LesCalculs() As List(Of Calcul)
        Get
            Return m_LesCalculs
        End Get
    End Property

#Region "Calculs2"

    ''' <summary>
    ''' Base of the marker calculations. It holds the owning marker, a title and a unit text, which
    ''' subclasses set through setTitre and setUniteSigle in their constructors. Subclasses read the
    ''' marker's lines inside ValeurCalculer, so moving a line changes the next result with no
    ''' notification.
    ''' </summary>
    Public MustInherit Class Calcul
        Private mMarqueur As LGMarqueur

        Private mTitre As String
        Public ReadOnly Property Titre() As String
            Get
                Return mTitre
            End Get
        End Property

        Protected ReadOnly Property Marqueur() As LGMarqueur
            Get
                Return mMarqueur
            End Get
        End Property

        ''' <summary>
        ''' Every subclass here dereferences Marqueur.LGLigne_Debut and LGLigne_Fin, so both lines
        ''' must be set before this is called.
        ''' </summary>
        Public MustOverride Function ValeurCalculer() As Double

        Protected mUniteSigle As String = ""
        ''' <summary>
        ''' True when the unit text is non-empty; it starts as an empty string, so a calculation
        ''' that never sets a unit reports none.
        ''' </summary>
        Public ReadOnly Property PossedeUnite() As Boolean
            Get
                Return mUniteSigle.Length > 0
            End Get
        End Property
        Public ReadOnly Property UniteSigle() As String
            Get
                Return mUniteSigle
            End Get
        End Property

        Public Sub New(ByVal m As LGMarqueur)
            mMarqueur = m
        End Sub

        Protected Sub setTitre(ByVal titre As String)
            mTitre = titre
        End Sub

        Protected Sub setUniteSigle(ByVal unite_sigle As String)
            mUniteSigle = unite_sigle
        End Sub
    End Class

    ''' <summary>
    ''' Keeps one contribution per curve point in mLesVPi and sums those whose date falls inside the
    ''' marker's span.
    ''' </summary>
    Public Class CalculVP
        Inherits Calcul

        Private mLesVPi As New List(Of VPi)

        Dim mLGCourbe As LGCourbe
        Public Property LGCourbe() As LGCourbe
            Get
                Return mLGCourbe
            End Get
            Set(value As LGCourbe)
                mLGCourbe = value
            End Set
        End Property

        Dim mTemperatureReference As Double = 70
        Public Property TemperatureReference() As Double
            Get
                Return mTemperatureReference
            End Get
            Set(value As Double)
                mTemperatureReference = value
            End Set
        End Property

        Dim mValeurZ As Double = 10
        Public Property ValeurZ() As Double
            Get
                Return mValeurZ
            End Get
            Set(value As Double)
                mValeurZ = value
            End Set
        End Property

        ''' <summary>
        ''' Point count when mLesVPi was last built. ValeurCalculer rebuilds only when the curve's
        ''' count differs, so an edit that leaves the count unchanged reuses the old contributions.
        ''' </summary>
        Private mNbPointsCourbe As Integer = 0

        Public Sub New(ByVal m As LGMarqueur, ByVal c As LGCourbe, ByVal temperature_reference As Double, ByVal z As Double)
            MyBase.New(m)

            Dim titre As String = My.Resources.VALEUR_PASTEURISATRICE
            setTitre(titre)

            mLGCourbe = c
            mTemperatureReference = temperature_reference
            mValeurZ = z

            ' Builds the contributions at once, so the curve must not be Nothing at construction.
            CalculerVPi()
        End Sub

        Public Overrides Function ValeurCalculer() As Double
            Dim valeur_calcul As Double = 0

            If mNbPointsCourbe <> mLGCourbe.Les_Points_Clone.Count Then
                CalculerVPi()
            End If


            ' The dates are swapped if needed, so the inclusive range runs in time order whichever
            ' line comes first.
            Dim d1 As DateTime = Marqueur.LGLigne_Debut.DateHeure
            Dim d2 As DateTime = Marqueur.LGLigne_Fin.DateHeure
            If d2 < d1 Then
                d1 = Marqueur.LGLigne_Fin.DateHeure
                d2 = Marqueur.LGLigne_Debut.DateHeure
            End If

            For Each vip As VPi In mLesVPi
                ' Each contribution is dated at the end of its interval, so the interval ending at
                ' d1 counts even though it began before d1.
                If vip.DateHeure >= d1 AndAlso vip.DateHeure <= d2 Then
                    valeur_calcul += vip.ValeurVP
                End If
            Next


            Return valeur_calcul
        End Function

        ''' <summary>
        ''' Walks a snapshot of the curve in list order. The first point contributes 0, because the
        ''' previous date starts at Date.MinValue. Each later point adds the minutes since the
        ''' previous point times 10 raised to (Valeur - TemperatureReference) / ValeurZ. Example
        ''' with reference 70 and ValeurZ 10: points at 10:00 (72), 10:01 (80) and 10:02 (70) give
        ''' 0, 1 × 10^1 = 10 and 1 × 10^0 = 1, so a span covering all three yields 11. Points out of
        ''' time order give negative minutes.
        ''' </summary>
        Public Sub CalculerVPi()
            Dim date_heure_pointprecedent As New Date
            mLesVPi.Clear()

            Dim lepoints As List(Of LGPoint) = mLGCourbe.Les_Points_Clone()
            mNbPointsCourbe = lepoints.Count

            For Each p As LGPoint In lepoints
                Dim vpi As New VPi
                vpi.DateHeure = p.DateHeure

                If date_heure_pointprecedent <= Date.MinValue Then
                    vpi.ValeurVP = 0
                Else
                    vpi.ValeurVP = p.DateHeure.Subtract(date_heure_pointprecedent).TotalMinutes * Math.Pow(10, (p.Valeur - mTemperatureReference) / mValeurZ)
                End If

                mLesVPi.Add(vpi)
                date_heure_pointprecedent = p.DateHeure
            Next
        End Sub

        ''' <summary>
        ''' One point's contribution: the end date of its interval and its weighted minutes.
        ''' ValeurVP stays NaN only until CalculerVPi assigns it.
        ''' </summary>
        Public Class VPi
            Public DateHeure As DateTime = DateTime.MinValue
            Public ValeurVP As Double = Double.NaN
        End Class
    End Class

    Public Class CalculMinimum
        Inherits Calcul

        Private mLGCourbe As LGCourbe
        Public Property LGCourbe() As LGCourbe
            Get
                Return mLGCourbe
            End Get
            Set(value As LGCourbe)
                mLGCourbe = value
            End Set
        End Property

        Public Sub New(ByVal m As LGMarqueur, ByVal c As LGCourbe, ByVal unite_sigle As String)
            MyBase.New(m)

            Dim titre As String = My.Resources.MINIMUM
            setTitre(titre)
            mLGCourbe = c

            ' kWh and Wh get the PAR_HEURE resource text appended after a space, so "kWh" becomes
            ' "kWh " followed by that text. Any other unit is kept as given.
            Select Case unite_sigle
                Case "kWh", "Wh"
                    setUniteSigle(unite_sigle & " " & My.Resources.PAR_HEURE)
                Case Else
                    setUniteSigle(unite_sigle)
            End Select
        End Sub

        Public Overrides Function ValeurCalculer() As Double
            ' NaN means no point seen yet, and it is what comes back when no point lies in the
            ' range.
            Dim valeur_calcul As Double = Double.NaN

            Dim d1 As DateTime
            Dim d2 As DateTime

            If Marqueur.LGLigne_Debut.DateHeure <= Marqueur.LGLigne_Fin.DateHeure Then
                d1 = Marqueur.LGLigne_Debut.DateHeure
                d2 = Marqueur.LGLigne_Fin.DateHeure
            Else
                d1 = Marqueur.LGLigne_Fin.DateHeure
                d2 = Marqueur.LGLigne_Debut.DateHeure
            End If

            ' Scans the live read-only view rather than a snapshot, keeping points whose date lies
            ' in the inclusive range.
            For Each p As LGPoint In mLGCourbe.Les_Points
                If p.DateHeure >= d1 AndAlso p.DateHeure <= d2 Then
                    If Double.IsNaN(valeur_calcul) OrElse p.Valeur < valeur_calcul Then
                        valeur_calcul = p.Valeur
                    End If
                End If
            Next

            Return valeur_calcul
        End Function
    End Class

    Public Class CalculMaximum
        Inherits Calcul

        Private mLGCourbe As LGCourbe
        Public Property LGCourbe() As LGCourbe
            Get
                Return mLGCourbe
            End Get
            Set(value As LGCourbe)
                mLGCourbe = value
            End Set
        End Property

        Public Sub New(ByVal m As LGMarqueur, ByVal c As LGCourbe, ByVal unite_sigle As String)
            MyBase.New(m)

            Dim titre As String = My.Resources.MAXIMUM
            setTitre(titre)
            mLGCourbe = c

            Select Case unite_sigle
                Case "kWh", "Wh"
                    setUniteSigle(unite_sigle & " " & My.Resources.PAR_HEURE)
                Case Else
                    setUniteSigle(unite_sigle)
            End Select
        End Sub

        Public Overrides Function ValeurCalculer() As Double
            Dim valeur_calcul As Double = Double.NaN

            Dim d1 As DateTime
            Dim d2 As DateTime

            If Marqueur.LGLigne_Debut.DateHeure <= Marqueur.LGLigne_Fin.DateHeure Then
                d1 = Marqueur.LGLigne_Debut.DateHeure
                d2 = Marqueur.LGLigne_Fin.DateHeure
            Else
                d1 = Marqueur.LGLigne_Fin.DateHeure
                d2 = Marqueur.LGLigne_Debut.DateHeure
            End If

            For Each p As LGPoint In mLGCourbe.Les_Points
                If p.DateHeure >= d1 AndAlso p.DateHeure <= d2 Then
                    ' Same scan as CalculMinimum with the comparison reversed, so NaN again means
                    ' no point in range.
                    If Double.IsNaN(valeur_calcul) OrElse p.Valeur > valeur_calcul Then
                        valeur_calcul = p.Valeur
                    End If
                End If
            Next

            Return valeur_calcul
        End Function
    End Class

    Public Class CalculMoyenne
        Inherits Calcul

        Private mLGCourbe As LGCourbe
        Public Property LGCourbe() As LGCourbe
            Get
                Return mLGCourbe
            End Get
            Set(value As LGCourbe)
                mLGCourbe = value
            End Set
        End Property

        Public Sub New(ByVal m As LGMarqueur, ByVal c As LGCourbe, ByVal unite_sigle As String)
            MyBase.New(m)

            Dim titre As String = My.Resources.MOYENNE
            setTitre(titre)
            mLGCourbe = c

            Select Case unite_sigle
                Case "kWh", "Wh"
                    setUniteSigle(unite_sigle & " " & My.Resources.PAR_HEURE)
                Case Else
                    setUniteSigle(unite_sigle)
            End Select
        End Sub

        Public Overrides Function ValeurCalculer() As Double
            Dim valeur_calcul As Double = 0

            Dim d1 As DateTime
            Dim d2 As DateTime

            If Marqueur.LGLigne_Debut.DateHeure <= Marqueur.LGLigne_Fin.DateHeure Then
                d1 = Marqueur.LGLigne_Debut.DateHeure
                d2 = Marqueur.LGLigne_Fin.DateHeure
            Else
                d1 = Marqueur.LGLigne_Fin.DateHeure
                d2 = Marqueur.LGLigne_Debut.DateHeure
            End If

            Dim nb_points As Integer = 0
            For Each p As LGPoint In mLGCourbe.Les_Points
                ' Unweighted mean of the values in the inclusive range, whatever the time gaps:
                ' values 10, 20 and 60 give 30.
                If p.DateHeure >= d1 And p.DateHeure <= d2 Then
                    valeur_calcul += p.Valeur
                    nb_points += 1
                End If
            Next

            ' Division here is floating point, so with no point in range 0 / 0 returns NaN rather
            ' than throwing.
            Return valeur_calcul / nb_points
        End Function
    End Class

    Public Class CalculSommeHoraire
        Inherits Calcul

        Private mLGCourbe As LGCourbe
        Public Property LGCourbe() As LGCourbe
            Get
                Return mLGCourbe
            End Get
            Set(value As LGCourbe)
                mLGCourbe = value
            End Set
        End Property

        Public Sub New(ByVal m As LGMarqueur, ByVal c As LGCourbe, ByVal unite_sigle As String)
            MyBase.New(m)

            Dim titre As String = My.Resources.SOMME_HORAIRE
            setTitre(titre)
            mLGCourbe = c
            ' Unlike minimum, maximum and mean, the unit is kept exactly as given, with no
            ' per-hour suffix.
            setUniteSigle(unite_sigle)
        End Sub

        Public Overrides Function ValeurCalculer() As Double
            Dim valeur_calcul As Double = 0

            Dim d1 As DateTime
            Dim d2 As DateTime

            If Marqueur.LGLigne_Debut.DateHeure <= Marqueur.LGLigne_Fin.DateHeure Then
                d1 = Marqueur.LGLigne_Debut.DateHeure
                d2 = Marqueur.LGLigne_Fin.DateHeure
            Else
                d1 = Marqueur.LGLigne_Fin.DateHeure
                d2 = Marqueur.LGLigne_Debut.DateHeure
            End If

            Dim nb_points As Integer = 0
            Dim premier_point As New Date
            Dim dernier_point As New Date

            For Each p As LGPoint In mLGCourbe.Les_Points
                If p.DateHeure >= d1 And p.DateHeure <= d2 Then
                    If nb_points = 0 Then
                        premier_point = p.DateHeure
                    Else
                        dernier_point = p.DateHeure
                    End If

                    ' Each point in range adds a sixtieth of its value, so three points of 120
                    ' give 6.
                    valeur_calcul += p.Valeur / 60
                    nb_points += 1
                ElseIf premier_point > Date.MinValue And dernier_point <= Date.MinValue Then
                    dernier_point = p.DateHeure
                End If
            Next

            Return valeur_calcul
        End Function
    End Class

#End Region

#End Region

End Class
