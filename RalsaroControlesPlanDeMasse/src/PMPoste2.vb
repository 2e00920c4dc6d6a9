' Holds one polygonal post of a ground plan: its vertices in plan coordinates, its colours, title
' text and font, and the indexes of its selected vertices. Dessiner draws it on the Graphics of a
' LidePlan2, using GetPolygone to map the vertices through the plan's zoom conversion and GetArea
' to decide whether there is a shape to draw. The title is placed at CentrePolygone plus an offset
' taken from PositionTitre. AjouterPointProche, SupprimerPointProche and AlignerDeuxPoints edit
' the vertex list in place; the first two convert a clicked control position to plan coordinates
' before editing. Clone and CopierDepuis produce a copy with its own point and selection lists.
Imports System.Drawing.Drawing2D
Imports System.Xml.Serialization
Imports System.Runtime.Serialization


<DataContract()> _
Public Class PMPoste2
    Implements ICloneable

#Region "Propriétés standards"

    ''' <summary>
    ''' Starts at -1 until a screen number is assigned.
    ''' </summary>
    Protected mNumEcran As Integer = -1
    Protected mTitre As String = ""
    Protected mNomReel As String = ""
    ''' <summary>
    ''' Vertices in plan coordinates. Stays Nothing until assigned, but CopierDepuis always replaces
    ''' it with a new list, which is empty when the source has none.
    ''' </summary>
    Protected mLesPoints As List(Of PointF)
    Protected mCouleurFond As Color = Color.Transparent
    Protected mCouleurBord As Color = Color.Black
    ''' <summary>
    ''' Dessiner uses only this pen's Brush, to fill the dots of unselected vertices.
    ''' </summary>
    Private mCouleurPoint As New Pen(Color.Red, 2)
    Protected mAfficherTitre As Boolean = True
    ''' <summary>
    ''' Size is given in pixels; Dessiner builds a scaled copy from its SizeInPoints instead of
    ''' drawing with this font directly.
    ''' </summary>
    Protected mPoliceTitre As New Font("Arial", 10.0F, FontStyle.Underline, GraphicsUnit.Pixel)
    ''' <summary>
    ''' Offset of the title from the polygon centre, as percentages of half the path's bounding
    ''' width and height; Empty leaves the title centred.
    ''' </summary>
    Protected mPositionTitre As SizeF = SizeF.Empty
    Protected mCouleurTexte As Color = Color.Black
    ''' <summary>
    ''' Holds indexes into mLesPoints, not coordinates.
    ''' </summary>
    Private mLesPointsSelectionne As New List(Of Integer)
    Private mCapteurFige As Boolean = False

#End Region

#Region "Propriétés dynamiques"

    ''' <summary>
    ''' Scaled title size, in points, at or below which Dessiner skips the title.
    ''' </summary>
    Private mTailleCacherTexte As Integer = 6

#End Region


    Public Sub New()

    End Sub

#Region "Contructeur par copie"

    Public Sub PMPostes2()

    End Sub

    ''' <summary>
    ''' This is an ordinary method, not a constructor: it overwrites the current instance with p's
    ''' values through CopierDepuis.
    ''' </summary>
    Public Sub PMPostes2(ByVal p As PMPoste2)
        CopierDepuis(p)
    End Sub

#End Region


#Region "Accesseurs et mutateurs"

    Public Property NumEcran() As Integer
        Get
            Return mNumEcran
        End Get
        Set(ByVal Value As Integer)
            mNumEcran = Value
        End Set
    End Property

    ''' <summary>
    ''' Nom de l'écran associé
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Titre() As String
        Get
            Return mTitre
        End Get
        Set(ByVal Value As String)
            mTitre = Value

        End Set
    End Property

    ''' <summary>
    ''' Nom de la mesure associée
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NomReel() As String
        Get
            Return mNomReel
        End Get
        Set(ByVal Value As String)
            mNomReel = Value
        End Set
    End Property

    ''' <summary>
    ''' Liste des coordonnees relatives sur le plan de masse
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LesPoints() As List(Of PointF)
        Get
            Return mLesPoints
        End Get
        Set(ByVal Value As List(Of PointF))

            mLesPoints = Value
        End Set
    End Property


    Public Property AfficherTitre() As Boolean
        Get
            Return mAfficherTitre
        End Get
        Set(ByVal Value As Boolean)
            mAfficherTitre = Value
        End Set
    End Property

    Public Property PositionTitre() As SizeF
        Get
            Return mPositionTitre
        End Get
        Set(ByVal Value As SizeF)
            mPositionTitre = Value
        End Set
    End Property

    Public Property PoliceTitre() As Font
        Get
            Return mPoliceTitre
        End Get
        Set(ByVal Value As Font)
            mPoliceTitre = Value

        End Set
    End Property

    Public Property CouleurTexte() As Color
        Get
            Return mCouleurTexte
        End Get
        Set(ByVal Value As Color)
            mCouleurTexte = Value
        End Set
    End Property

    Public Property CouleurFond() As Color
        Get
            Return mCouleurFond
        End Get
        Set(ByVal Value As Color)
            mCouleurFond = Value

        End Set
    End Property

    Public Property CouleurBord() As Color
        Get
            Return mCouleurBord
        End Get
        Set(ByVal Value As Color)
            mCouleurBord = Value

        End Set
    End Property

    ''' <summary>
    ''' Only the pen's Brush is used when vertex dots are filled.
    ''' </summary>
    Public Property CouleurPoint() As Pen
        Get
            Return mCouleurPoint
        End Get
        Set(ByVal Value As Pen)
            mCouleurPoint = Value

        End Set
    End Property

    Public Property CapteurFige() As Boolean
        Get
            Return mCapteurFige
        End Get
        Set(ByVal Value As Boolean)
            mCapteurFige = Value
        End Set
    End Property

    ''' <summary>
    ''' Liste de points selectionnés
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LesPointsSelectionne() As List(Of Integer)
        Get
            Return mLesPointsSelectionne
        End Get
        Set(ByVal Value As List(Of Integer))
            mLesPointsSelectionne = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Calculer le chemin du polygone
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetPolygone(ByVal pm As LidePlan2) As GraphicsPath
        ' Maps every vertex through pm.CoordonneesPlanVersControlZoom and adds them as one closed
        ' polygon figure. The caller owns the returned path and must dispose it. Because GetArea
        ' and CentrePolygone work on this path, their results are in drawing coordinates and
        ' change with the plan's zoom.
        Dim p As New GraphicsPath
        Dim sz As New List(Of PointF)()
        For i As Integer = 0 To mLesPoints.ToArray().Length - 1
            sz.Add(pm.CoordonneesPlanVersControlZoom(mLesPoints.ToArray()(i), 0.0F))
        Next
        p.AddPolygon(sz.ToArray())
        Return p
    End Function

    ''' <summary>
    ''' Dessiner un ilot sur un plan de masse
    ''' </summary>
    ''' <param name="pm">Plan de masse pour qui dessiner</param>
    ''' <remarks>L'ilot dessiné est pris à la position courante du tracer</remarks>
    Friend Sub Dessiner(ByRef pm As LidePlan2)

        'Obtenir l'aire de l'îlot pour savoir s'il doit être
        'dessiné ou non
        Dim aire As Double = GetArea(pm)
        ' This placeholder path gives the title code and the final Dispose an object to use when
        ' the area is zero. It is swapped for the real polygon below.
        Dim p As New GraphicsPath

        ' A zero area, whether from a degenerate polygon or from a failed calculation in GetArea,
        ' skips the outline and fill, but the title block below is still evaluated.
        If aire > 0 Then
            p.Dispose()
            p = GetPolygone(pm)
            'Dessiner l'îlot
            Using crayon As New Pen(mCouleurBord, 2)
                pm.Graphics.DrawPath(crayon, p)
            End Using

            ' In edit mode the fill and the vertex dots show the selection. Outside edit mode only
            ' the background colour is filled.
            If pm.EstModifiable = True Then
                'En cours de modif on n'affiche pas la couleur du point
                If mLesPointsSelectionne.Count = mLesPoints.Count Then
                    'Le polygone entier est sélectionné
                    pm.Graphics.FillPath(pm.CouleurSelection, p)
                    ' When every vertex is selected, the fill and every dot use the plan's
                    ' selection brush. Each dot is 8 px wide and is centred by offsetting it 4 px.
                    For Each pos As PointF In mLesPoints
                        pos = pm.CoordonneesPlanVersControlZoom(pos, 0.0F)
                        pm.Graphics.FillEllipse(pm.CouleurSelection, CSng(pos.X - 4), CSng(pos.Y - 4), 8, 8)
                    Next
                Else
                    Using pinceau_fond As New SolidBrush(mCouleurFond)
                        pm.Graphics.FillPath(pinceau_fond, p)
                    End Using

                    'Dessiner les points
                    For Each pos As PointF In mLesPoints
                        Dim p2 As PointF = pm.CoordonneesPlanVersControlZoom(pos, 0.0F)
                        ' IndexOf returns the first vertex with equal coordinates, so duplicated
                        ' vertices all take the selection state of the first one.
                        If mLesPointsSelectionne.Contains(mLesPoints.IndexOf(pos)) Then
                            pm.Graphics.FillEllipse(pm.CouleurSelection, CSng(p2.X - 4), CSng(p2.Y - 4), 8, 8)
                        Else
                            pm.Graphics.FillEllipse(mCouleurPoint.Brush, CSng(p2.X - 4), CSng(p2.Y - 4), 8, 8)
                        End If
                    Next

                End If
            Else
                'Juste une couleur de fond joli couleur
                Using pinceau_fond As New SolidBrush(mCouleurFond)
                    pm.Graphics.FillPath(pinceau_fond, p)
                End Using
            End If

        End If

        'remplir le titre
        If mAfficherTitre = True Then

            'détermine le % de la zone à dessiner
            Dim percentzone As Integer = 100
            ' The title grows as this width drops below 100: taille = size in points × ((100 −
            ' percentzone) / 100 + 1). For example, an 8 pt font with a zone width of 50 gives 8 ×
            ' 1.5 = 12 pt, and a width of 100 keeps 8 pt.
            If pm.AUneZoneADessiner Then
                percentzone = pm.ZoneADessiner.Width
            End If

            'Calculer la taille du texte à dessiner en fonction
            'de ce qui est à dessiner
            Dim taille As Single = mPoliceTitre.SizeInPoints * ((CDec(100 - percentzone) / 100) + 1)

            ' The title is drawn only above the hide threshold and only for a polygon with at
            ' least three vertices, because its centre comes from CentrePolygone.
            If taille > mTailleCacherTexte AndAlso mLesPoints IsNot Nothing AndAlso mLesPoints.Count >= 3 Then
                'Calculer le centre du polygone
                Dim centre As PointF = CentrePolygone(pm)

                ' This Font constructor takes its size in points, which matches the SizeInPoints
                ' value used to compute taille.
                Using police_dessin As New Font(mPoliceTitre.FontFamily, taille, mPoliceTitre.Style)

                'Calculer la taille du texte sur l'écran
                Dim taille_texte As SizeF = pm.Graphics.MeasureString(mTitre, police_dessin)

                'Le centre est par rapport au control
                Dim rn As New RectangleF(p.GetBounds().Location, p.GetBounds().Size)
                ' Centres the measured text on the polygon centre, then shifts it by PositionTitre
                ' percent of half the bounding box. For example, a Width of 50 on a path 200 px
                ' wide moves the title 50 px to the right.
                Dim p2 As New PointF(centre.X - taille_texte.Width / 2 + PositionTitre.Width / 100 * (rn.Width / 2), centre.Y - taille_texte.Height / 2 + PositionTitre.Height / 100 * (rn.Height / 2))
                If police_dessin.SizeInPoints > 0 Then
                    Using pinceau As New SolidBrush(mCouleurTexte)
                        pm.Graphics.DrawString(mTitre, police_dessin, pinceau, p2.X, p2.Y)
                    End Using
                End If
                End Using

            End If

        End If

        ' Disposes whichever path p holds at this point, either the placeholder or the polygon.
        p.Dispose()

    End Sub

    ''' <summary>
    ''' Convert cle_couleur_t from Lide to a valid Color
    ''' </summary>
    ''' <param name="cle_couleur">Value of cle_couleur_t to convert</param>
    ''' <returns>A Color object or Black on failure</returns>
    ''' <remarks></remarks>
    Public Function CleCouleurCGLideToColor(ByVal cle_couleur As Integer) As Color
        ' Any key outside 0 to 21 matches no case and keeps Black.
        Dim retour As Color = Color.Black
        Try
            'Contient la correspondance des anciennes couleurs de CGManager
            Select Case cle_couleur
                Case 0 : retour = Color.White
                Case 1 : retour = Color.Yellow
                Case 2 : retour = Color.Orange
                Case 3 : retour = Color.Red
                Case 4 : retour = Color.DarkRed
                Case 5 : retour = Color.LightGreen
                Case 6 : retour = Color.DarkGreen
                Case 7 : retour = Color.Cyan
                Case 8 : retour = Color.DarkBlue
                Case 9 : retour = Color.RoyalBlue
                Case 10 : retour = Color.Navy
                Case 11 : retour = Color.FromArgb(&HFF80FF)
                Case 12 : retour = Color.Purple
                Case 13 : retour = Color.Fuchsia
                Case 14 : retour = Color.LightCoral
                Case 15 : retour = Color.DarkGoldenrod
                Case 16 : retour = Color.Yellow
                Case 17 : retour = Color.Maroon
                Case 18 : retour = Color.LightGray
                Case 19 : retour = Color.DarkGray
                Case 20 : retour = Color.MidnightBlue
                Case 21 : retour = Color.Black
            End Select
            ' Forces full opacity on whichever colour was picked.
            retour = Color.FromArgb(255, retour)
        Catch ex As Exception
        End Try

        Return retour
    End Function

    ''' <summary>
    ''' Calcul de l'aire du polygone
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>En cas de problème en calcul l'aire, retourne 0</remarks>
    Public Function GetArea(ByVal pm As LidePlan2) As Double
        ' Applies the shoelace formula to the drawn path. For example, the square (0,0), (10,0),
        ' (10,10), (0,10) gives terms 0 + 100 + 100 + 0 = 200, and half of that is an area of 100.
        Try
            Dim sz() As PointF
            Using chemin As GraphicsPath = GetPolygone(pm)
                sz = chemin.PathPoints
            End Using
            Dim Area As Double = 0
            For i As Integer = 0 To sz.Length - 1
                ' j wraps to 0 after the last vertex, which pairs the last vertex with the first
                ' and closes the polygon.
                Dim j As Integer = (i + 1) Mod mLesPoints.Count
                Area += sz(i).X * sz(j).Y - sz(i).Y * sz(j).X
            Next
            Area /= 2
            ' Taking the absolute value makes the result independent of whether the vertices run
            ' clockwise or anticlockwise.
            If Area < 0 Then Area = -Area
            Return Area
        Catch
            'Un problème de calcul est survenu à cause d'un polygone trop grand ou d'un manque de memoire
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Calcul du centre d 'un polygone
    ''' </summary>
    ''' <param name="pm"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CentrePolygone(ByVal pm As LidePlan2) As PointF
        ' Computes the polygon centroid with the standard formula Cx = Σ(xi + xi+1)·di / (6A),
        ' where di is the cross term of each edge. If that point falls outside the path, the
        ' centre of the bounding box is used instead.
        Dim c As New PointF(0, 0)
        Dim g As GraphicsPath = GetPolygone(pm)
        Dim sz() As PointF = g.PathPoints

        ' Grows the array by one and repeats the first vertex at the end, so that the loop's last
        ' pair closes the polygon.
        ReDim Preserve sz(sz.Length)
        sz(sz.Length - 1) = New PointF(sz(0).X, sz(0).Y)

        Dim cx As Single = 0.0F
        Dim cy As Single = 0.0F

        ' For the square (0,0), (10,0), (10,10), (0,10), the di values are 0, 100, 100 and 0. That
        ' gives cx = 3000 and cy = 3000, and dividing by 6 × 100 yields the centre (5, 5).
        For i As Integer = 0 To sz.Length - 2
            Dim de_i As Single = (sz(i).X * sz(i + 1).Y - sz(i + 1).X * sz(i).Y)

            cx += (sz(i).X + sz(i + 1).X) * de_i
            cy += (sz(i).Y + sz(i + 1).Y) * de_i
        Next i

        Dim Aire As Single = GetArea(pm)
        cx /= (6 * Aire)
        cy /= (6 * Aire)

        ' GetArea is always positive, while the sums carry the sign of the vertex order. A
        ' negative cx flips both coordinates back.
        If cx < 0 Then
            cx = -cx
            cy = -cy
        End If

        c = New PointF(cx, cy)
        ' Si le centre trouvé n'est pas dans le polygone utiliser autre méthode

        If g.IsVisible(c) = False Then
            'Le polygone n'est pas convexe,
            'calculer le centre à partie de la boite
            ' d'encadrement
            Dim r As RectangleF = g.GetBounds
            ' Fallback for shapes whose centroid lies outside the polygon: the centre of the
            ' bounding rectangle.
            c.X = r.X + r.Width / 2
            c.Y = r.Y + r.Height / 2
        End If
        ' The path comes from GetPolygone and is released here after its last use.
        g.Dispose()
        Return c
    End Function

#Region "Copie"
    ''' <summary>
    ''' Builds a new post and fills it through CopierDepuis, so the clone gets separate point and
    ''' selection lists.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim poste As New PMPoste2
        poste.CopierDepuis(Me)
        Return poste
    End Function

    ''' <summary>
    ''' The point and selection lists are rebuilt as new lists, so editing the copy's vertices
    ''' leaves p unchanged; their entries are value types and are copied. The pen, font and Tag are
    ''' assigned by reference, so both objects share them. A Nothing pen in p leaves this object's
    ''' pen in place.
    ''' </summary>
    Public Sub CopierDepuis(ByVal p As PMPoste2)

        Dim lp As List(Of PointF)
        lp = New List(Of PointF)
        If p.mLesPoints IsNot Nothing Then
            lp.AddRange(p.mLesPoints)
        End If
        Dim ls As New List(Of Integer)
        ls.AddRange(mLesPointsSelectionne)

        mNumEcran = p.mNumEcran
        mTitre = p.mTitre
        mLesPoints = lp
        mAfficherTitre = p.mAfficherTitre
        mPositionTitre = p.mPositionTitre
        mCouleurTexte = p.mCouleurTexte
        mCouleurFond = p.mCouleurFond
        mCouleurBord = p.mCouleurBord

        If p.mCouleurPoint IsNot Nothing Then
            mCouleurPoint = p.mCouleurPoint
        End If
        mCapteurFige = p.mCapteurFige
        mNomReel = p.mNomReel

        mPoliceTitre = p.mPoliceTitre
        Tag = p.Tag

        If p.mLesPoints IsNot Nothing Then
            mLesPoints = New List(Of PointF)(p.mLesPoints)
        Else
            mLesPoints = New List(Of PointF)()
        End If

        If p.mLesPointsSelectionne IsNot Nothing Then
            mLesPointsSelectionne = New List(Of Integer)(p.mLesPointsSelectionne)
        Else
            mLesPointsSelectionne = New List(Of Integer)()
        End If

    End Sub
#End Region


    ''' <summary>
    ''' With fewer than two vertices the point is simply appended. Otherwise it is snapped onto the
    ''' nearest edge and inserted into that edge.
    ''' </summary>
    Public Sub AjouterPointProche(ByVal lp As LidePlan2, ByVal point_proche As PointF)

        Dim pos As PointF = lp.CoordonnesControlVersPlan(point_proche)
        If LesPoints.Count <= 0 Then
            LesPoints.Add(pos)
            Exit Sub

        ElseIf LesPoints.Count = 1 Then
            LesPoints.Add(pos)
            Exit Sub
        End If

        ' Dans le cas d'un triangle ou plus
        Dim _distance As Single = Single.MaxValue
        Dim _pt As New PointF(Single.MinValue, Single.MinValue)
        Dim index As Integer = -1
        ' Edge i runs from vertex i−1 to vertex i, and edge 0 joins the last vertex to the first,
        ' so inserting at index i puts the new vertex between them. For example, with (0,0),
        ' (10,0), (10,10) and a click at (5,-1), edge 1 gives (5,0) at distance 1, which beats
        ' 4.24 and 5.10 on the other edges.
        For i As Integer = 0 To LesPoints.Count - 1
            Dim nextPoint As PointF
            Dim _currentPoint = LesPoints(i)
            If i = 0 Then
                ' Connecter au dernier
                nextPoint = LesPoints(LesPoints.Count - 1)
            Else
                nextPoint = LesPoints(i - 1)
            End If

            Dim _l As PointF = GetClosestPointOnLineSegment(nextPoint, _currentPoint, pos)
            Dim _newDist As Single = PointfDistance(pos, _l)
            ' The strict comparison keeps the earliest edge when two edges are equally close.
            If _newDist < _distance Then
                _distance = _newDist
                _pt = _l
                index = i
            End If
        Next


        ' Insérer le nouveau point
        LesPoints.Insert(index, _pt)

    End Sub

    ''' <summary>
    ''' Fonctionne avec ControlZoomVersPlanAbsolue
    ''' </summary>
    ''' <param name="lp"></param>
    ''' <param name="point_proche"></param>
    ''' <remarks></remarks>
    Public Sub SupprimerPointProche(ByVal lp As LidePlan2, ByVal point_proche As Point)

        ' The polygon always keeps at least three vertices; a request to delete when it has three
        ' or fewer is ignored.
        If Me.LesPoints.Count <= 3 Then
            ' Pas moins de 3 points
            Exit Sub
        End If

        Dim pos As PointF = lp.CoordonnesControlVersPlan(point_proche)
        Dim _posRelatif As PointF = pos
        Dim distanceMin As Single = Single.MaxValue
        Dim index As Integer = -1

        ' Picks the vertex closest to the click in plan coordinates; on a tie the first such
        ' vertex wins.
        For i = 0 To LesPoints.Count - 1
            Dim _pt As PointF = LesPoints(i)
            Dim _dist = PointfDistance(_posRelatif, _pt)
            If _dist < distanceMin Then
                distanceMin = _dist
                index = i
            End If
        Next

        LesPoints.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' Snaps the X and the Y of one vertex, separately, to any other vertex lying within 2 units on
    ''' that axis. Later matches override earlier ones and are compared against the already snapped
    ''' value. For example, (10,50) next to (11,80) becomes (11,50).
    ''' </summary>
    Public Sub AlignerDeuxPoints(ByVal index_point As Integer)

        Dim _treshold As Integer = 2
        For i As Integer = 0 To LesPoints.Count - 1
            If i = index_point Then Continue For
            If Math.Abs(LesPoints(i).X - LesPoints(index_point).X) <= _treshold Then
                LesPoints(index_point) = New PointF(LesPoints(i).X, LesPoints(index_point).Y)
            End If

            If Math.Abs(LesPoints(i).Y - LesPoints(index_point).Y) <= _treshold Then
                LesPoints(index_point) = New PointF(LesPoints(index_point).X, LesPoints(i).Y)
            End If
        Next

    End Sub

#Region "Helper Methods"

    Public Overrides Function ToString() As String
        Return Titre
    End Function

    ''' <summary>
    ''' Projects P onto the line AB as A + t·AB and clamps t to the range 0 to 1. For example,
    ''' A(0,0), B(10,0) and P(5,-1) give t = 0.5, which is the point (5,0).
    ''' </summary>
    Private Function GetClosestPointOnLineSegment(ByVal A As PointF, ByVal B As PointF, ByVal P As PointF) As PointF
        Dim AP As PointF = PointFSub(P, A)
        Dim AB As PointF = PointFSub(B, A)
        Dim ab2 As Single = LengthSquared(AB)
        Dim apab As Single = PointFDot(AP, AB)
        Dim t As Single = apab / ab2

        If t < 0.0F Then
            Return A
        ElseIf t > 1.0F Then
            Return B
        End If
        Return New PointF(A.X + AB.X * t, A.Y + AB.Y * t)
    End Function

    Private Function PointFDot(ByVal left As PointF, ByVal right As PointF) As Single
        Return left.X * right.X + left.Y * right.Y
    End Function

    Private Function PointFSub(ByVal P As PointF, ByVal A As PointF) As PointF
        Return New PointF(P.X - A.X, P.Y - A.Y)
    End Function

    ''' <summary>
    ''' Euclidean distance between the two points.
    ''' </summary>
    Private Function PointfDistance(ByVal p1 As PointF, ByVal p2 As PointF) As Single
        Return CSng(Math.Sqrt(Math.Pow((p2.X - p1.X), 2) + Math.Pow((p2.Y - p1.Y), 2)))
    End Function

    Private Function LengthSquared(ByVal p As PointF) As Single
        Return p.X * p.X + p.Y * p.Y
    End Function

#End Region


    ''' <summary>
    ''' Arbitrary caller data. CopierDepuis copies the reference, not the object.
    ''' </summary>
    Public Tag As Object = Nothing
End Class
