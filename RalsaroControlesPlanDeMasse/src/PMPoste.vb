' Describes one post placed on a plan, with position and size in plan units, a state code and an
' optional title. Dessiner converts the post to control pixels through the LidePlan host, fills it
' with a colour picked from the state via CleCouleurCGLideToColor, outlines it, then draws the
' title at the largest size that fits beside the post's right edge.
Imports Ralsaro.Conversion


Public Class PMPoste
    Private mNumPoste As Integer = 0
    Private mNumEcran As Integer = 0 ' référence du primaire de l'écran
    Private mTitre As String = ""
    Private mPosition As Point = New Point(0, 0)
    Private mTaille As Size = New Size(10, 10)
    Private mAfficherTitre As Boolean = False
    Private mPositionTitre As Point = New Point(0, 0)
    ''' <summary>
    ''' Starts at 1, which Dessiner does not map to a colour, so a new post shows mCouleurFond.
    ''' </summary>
    Private mEtat As Integer = 1
    Private mCouleurFond As Color = Color.White


    Public Property NumPoste() As Integer
        Get
            Return Me.mNumPoste
        End Get
        Set(ByVal Value As Integer)
            Me.mNumPoste = Value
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

    Public Property Taille() As Size
        Get
            Return Me.mTaille
        End Get
        Set(ByVal Value As Size)
            Me.mTaille = Value
        End Set
    End Property

    Public Property Position() As System.Drawing.Point
        Get
            Return Me.mPosition
        End Get
        Set(ByVal Value As System.Drawing.Point)
            Me.mPosition = Value
        End Set
    End Property

    Public Property AfficherTitre() As Boolean
        Get
            Return mAfficherTitre
        End Get
        Set(ByVal value As Boolean)
            mAfficherTitre = value
        End Set
    End Property

    Public Property PositionTitre() As System.Drawing.Point
        Get
            Return mPositionTitre
        End Get
        Set(ByVal Value As System.Drawing.Point)
            mPositionTitre = Value
        End Set
    End Property

    Public Property Etat() As Integer
        Get
            Return Me.mEtat
        End Get
        Set(ByVal Value As Integer)
            Me.mEtat = Value
        End Set
    End Property

    Public Property CouleurFond() As System.Drawing.Color
        Get
            Return mCouleurFond
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mCouleurFond = Value
        End Set
    End Property

    Friend Sub Dessiner(ByRef pm As LidePlan)
        ' Position and size go through the host's zoom conversions separately, so a small post can
        ' come out zero pixels wide or high, which the test below handles.
        Dim RectanglePoste As Rectangle = New Rectangle(pm.CoordonneesPlanVersControlZoom(mPosition, 0), pm.TaillePlanVersControlZoom(mTaille))
        Dim penPoste As Pen = New Pen(Color.Black, 2)

        ' si le poste a une taille qui ne donne pas 0 pixel au zoom courant
        If RectanglePoste.Width <> 0 AndAlso RectanglePoste.Height <> 0 Then
            Dim CouleurEtat As System.Drawing.Color = mCouleurFond
            ' Codes 0, 2, 4 and 8 pick dark grey, orange, yellow and red through colour keys 19,
            ' 2, 1 and 3; any other code keeps mCouleurFond.
            Select Case mEtat
                Case 0
                    CouleurEtat = CleCouleurCGLideToColor(19)
                Case 2
                    CouleurEtat = CleCouleurCGLideToColor(2)
                Case 4
                    CouleurEtat = CleCouleurCGLideToColor(1)
                Case 8
                    CouleurEtat = CleCouleurCGLideToColor(3)
            End Select

            Using brosseEtat As New SolidBrush(CouleurEtat)
                pm.Graphics.FillRectangle(brosseEtat, RectanglePoste)
            End Using
            pm.Graphics.DrawRectangle(penPoste, RectanglePoste)
        Else
            ' A flat post cannot be filled, so a line from its corner along its size plus a red
            ' outline still marks where it sits.
            pm.Graphics.DrawLine(penPoste, RectanglePoste.Location, RectanglePoste.Location + RectanglePoste.Size)
            pm.Graphics.DrawRectangle(Pens.Red, RectanglePoste)
        End If
        penPoste.Dispose()

        ' enfin son titre 
        Dim pt As Point = New Point(DoubleToIntegerProche(((mPositionTitre.X / pm.Taille.Width * Taille.Width) + mPosition.X) / pm.Taille.Width * pm.Width), DoubleToIntegerProche(((mPositionTitre.Y / pm.Taille.Height * Taille.Height) + mPosition.Y) / pm.Taille.Height * pm.Height))
        ' The title offset is scaled by post size over plan size and added to the post position
        ' before conversion: with a 1000 by 1000 plan, a 10 by 10 post at (100, 200) and
        ' mPositionTitre (500, 0), the title anchors at plan point (105, 200).
        pt = pm.CoordonneesPlanVersControlZoom(New Point(DoubleToIntegerProche(((mPositionTitre.X / pm.Taille.Width * Taille.Width) + mPosition.X)), DoubleToIntegerProche(((mPositionTitre.Y / pm.Taille.Height * Taille.Height) + mPosition.Y))), 0)
        If mAfficherTitre = True Then
            Dim fontT As String = "Arial"
            ' Caption joins title and number, e.g. title A and number 3 give "A (3)".
            Dim Caption As String = mTitre & " (" & mNumPoste.ToString & ")"
            Dim fontSize As Double = 10
            Dim sizeS As SizeF
            Using fontMesure As New Font(fontT, CSng(fontSize), FontStyle.Underline, GraphicsUnit.Pixel)
                sizeS = pm.Graphics.MeasureString(Caption, fontMesure)
            End Using
            ' Shrinks the font by 0.25 pixel until the caption fits between the title anchor and
            ' two pixels past the post's right edge; from 10 pixels that takes at most 40 steps,
            ' ending at exactly 0, which the test below treats as no room and skips drawing.
            While sizeS.Width > (RectanglePoste.X + RectanglePoste.Width) - pt.X + 2
                fontSize = fontSize - 0.25
                If fontSize <= 0 Then
                    Exit While
                End If
                Using fontBoucle As New Font(fontT, CSng(fontSize), FontStyle.Underline, GraphicsUnit.Pixel)
                    sizeS = pm.Graphics.MeasureString(Caption, fontBoucle)
                End Using
            End While
            If fontSize > 0 Then

                Using fontTitre As New Font(fontT, CSng(fontSize), FontStyle.Underline, GraphicsUnit.Pixel)
                    pm.Graphics.DrawString(Caption, fontTitre, Brushes.Black, pt.X, pt.Y)
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a colour key from 0 to 21 to a fixed colour; keys outside that range fall back to
    ''' black.
    ''' </summary>
    Public Function CleCouleurCGLideToColor(ByVal cle_couleur As Integer) As System.Drawing.Color
        Dim couleur As System.Drawing.Color = Color.Black
        Try
            Select Case cle_couleur
                Case 0
                    couleur = Color.White
                Case 1
                    couleur = Color.Yellow
                Case 2
                    couleur = Color.Orange
                Case 3
                    couleur = Color.Red
                Case 4
                    couleur = Color.DarkRed
                Case 5
                    couleur = Color.LightGreen
                Case 6
                    couleur = Color.DarkGreen
                Case 7
                    couleur = Color.Cyan
                Case 8
                    couleur = Color.DarkBlue
                Case 9
                    couleur = Color.RoyalBlue
                Case 10
                    couleur = Color.Navy
                Case 11
                    couleur = Color.FromArgb(16744703)
                Case 12
                    couleur = Color.Purple
                Case 13
                    couleur = Color.Fuchsia
                Case 14
                    couleur = Color.LightCoral
                Case 15
                    couleur = Color.DarkGoldenrod
                Case 16
                    couleur = Color.Yellow
                Case 17
                    couleur = Color.Maroon
                Case 18
                    couleur = Color.LightGray
                Case 19
                    couleur = Color.DarkGray
                Case 20
                    couleur = Color.MidnightBlue
                Case 21
                    couleur = Color.Black
            End Select
            ' Every result, the fallback included, is rebuilt with alpha 255 so it is fully
            ' opaque; an exception leaves whichever colour was reached so far.
            couleur = Color.FromArgb(255, couleur)
        Catch ex As Exception
        End Try
        Return couleur
    End Function


End Class
