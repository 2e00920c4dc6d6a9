' Models one screen of a site plan: its number, title, colours, border and an optional background
' image with a zoom window over it. Dessiner paints the screen onto a LidePlan2 host in order:
' background fill, then the cropped image stretched over the whole control, then a border around
' the screen's zoomed rectangle. GetRectangleEcranZoom and GetRectangleEcranPlan size that
' rectangle from a 100 by 100 plan square trimmed to the image's proportions. Clone yields a copy
' that owns its own bitmap.
Imports Ralsaro.Conversion
Imports System.Runtime.Serialization

Public Class PMEcran
    Private mNumEcran As Integer = 0
    Private mTitre As String = ""
    Private mCouleurFond As Color = Color.White

End Class

<DataContract()> _
Public Class PMEcran2
    Implements ICloneable

    Protected mNumEcran As Integer = 0 '  réf primaire 
    Protected mTitre As String = ""
    Private mCouleurFond As Color = Color.White
    Private mCouleurBord As Color = Color.Transparent
    Private mTailleBord As Integer = 2

    ''' <summary>
    ''' When set, this image also decides the screen's shape: both GetRectangleEcran functions
    ''' shorten one side of the 100-unit square to match its width to height ratio.
    ''' </summary>
    Private mImageFond As Image = Nothing
    Private mAUneZoneAdessiner As Boolean = False
    ''' <summary>
    ''' Units are percent of the image's longer side, so the default 0, 0, 100, 100 starts at the
    ''' top-left corner and spans that whole side.
    ''' </summary>
    Private mZoneADessiner As RectangleF = New RectangleF(0, 0, 100, 100)
    Private mTag As Object = Nothing

    Public Property NumEcran() As Integer
        Get
            Return mNumEcran
        End Get
        Set(ByVal value As Integer)
            mNumEcran = value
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

    Public Property CouleurFond() As Color
        Get
            Return mCouleurFond
        End Get
        Set(ByVal value As Color)
            mCouleurFond = value
        End Set
    End Property

    Public Property CouleurBord() As Color
        Get
            Return mCouleurBord
        End Get
        Set(ByVal value As Color)
            mCouleurBord = value
        End Set
    End Property

    Public Property TailleBord() As Integer
        Get
            Return mTailleBord
        End Get
        Set(ByVal value As Integer)
            mTailleBord = value
        End Set
    End Property

    Public Property ImageFond() As Image
        Get
            Return mImageFond
        End Get
        Set(ByVal value As Image)
            mImageFond = value
        End Set
    End Property

    Public Property ZoneADessiner() As RectangleF
        Get
            ' A zero or negative width or height is replaced by 100 by 100, keeping the location,
            ' and stored back so Dessiner never builds an empty source rectangle; e.g. (10, 20, 0,
            ' 50) becomes (10, 20, 100, 100).
            If mZoneADessiner.Width <= 0 OrElse mZoneADessiner.Height <= 0 Then
                mZoneADessiner = New RectangleF(mZoneADessiner.Location, New SizeF(100, 100))
            End If
            Return mZoneADessiner
        End Get
        Set(ByVal value As RectangleF)
            mZoneADessiner = value
        End Set
    End Property

    Public Property AUneZoneAdessiner() As Boolean
        Get
            Return mAUneZoneAdessiner
        End Get
        Set(ByVal value As Boolean)
            mAUneZoneAdessiner = value
        End Set
    End Property

    Public Property Tag() As Object
        Get
            Return mTag
        End Get
        Set(ByVal value As Object)
            mTag = value
        End Set
    End Property

    Friend Sub Dessiner(ByVal pm As LidePlan2, ByVal taille As Size)
        ' réalise le dessin de l'écran 
        Using brFond As New SolidBrush(mCouleurFond)
            pm.Graphics.FillRectangle(brFond, 0, 0, pm.ClientRectangle.Width, pm.ClientRectangle.Height)
        End Using

        ' le bord
        Dim rectEcran As Rectangle = New Rectangle
        Using penBord As New Pen(mCouleurBord, mTailleBord)
            ' rectEcran is still the empty default here, so this outline lies at (-mTailleBord,
            ' -mTailleBord) with side mTailleBord, and the image drawn next paints over it.
            pm.Graphics.DrawRectangle(penBord, rectEcran.X - mTailleBord, rectEcran.Y - mTailleBord, rectEcran.Width + mTailleBord, rectEcran.Height + mTailleBord)
        End Using

        ' l'image éventuelle
        If ImageFond IsNot Nothing Then
            ' The destination is the whole control, so r2 must have the control's proportions to
            ' avoid stretching the image.
            Dim r1 As New Rectangle(New Point(0, 0), New Size(pm.Width, pm.Height))
            Dim r2 As Rectangle
            ' Zone percentages scale by the image's longer side and the remaining dimension
            ' follows the control's ratio; e.g. a 2000 by 1000 image, zone (10, 20, 50, …) and an
            ' 800 by 400 control give r2 = (200, 400, 1000, 500).
            If ImageFond.Width > mImageFond.Height Then
                r2 = New Rectangle(DoubleToIntegerProche((ZoneADessiner.X / 100) * mImageFond.Width), DoubleToIntegerProche((ZoneADessiner.Y / 100) * mImageFond.Width), DoubleToIntegerProche((ZoneADessiner.Width / 100) * mImageFond.Width), DoubleToIntegerProche((ZoneADessiner.Width / 100) * mImageFond.Width / pm.Width * pm.Height))
            Else
                r2 = New Rectangle(DoubleToIntegerProche((ZoneADessiner.X / 100) * mImageFond.Height), DoubleToIntegerProche((ZoneADessiner.Y / 100) * mImageFond.Height), DoubleToIntegerProche((ZoneADessiner.Height / 100) * mImageFond.Height / pm.Height * pm.Width), DoubleToIntegerProche((ZoneADessiner.Height / 100) * mImageFond.Height))
            End If

            ' Cheaper interpolation is chosen as the source width grows: 4000 pixels or more use
            ' nearest neighbour, 2000 to 3999 bilinear, narrower sources bicubic.
            If r2.Width >= 4000 Then
                pm.Graphics.InterpolationMode = Drawing.Drawing2D.InterpolationMode.NearestNeighbor
            ElseIf r2.Width >= 2000 Then
                pm.Graphics.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBilinear
            Else
                pm.Graphics.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            End If

            pm.Graphics.DrawImage(mImageFond, r1, r2, GraphicsUnit.Pixel)
        End If

        ' le bord
        rectEcran = GetRectangleEcranZoom(pm)
        ' This outline starts mTailleBord pixels above and left of the rectangle from
        ' GetRectangleEcranZoom, so the pen frames the screen area outside it.
        Using penBord As New Pen(mCouleurBord, mTailleBord)
            pm.Graphics.DrawRectangle(penBord, rectEcran.X - mTailleBord, rectEcran.Y - mTailleBord, rectEcran.Width + mTailleBord, rectEcran.Height + mTailleBord)
        End Using

        ' With the host's DEBUG flag set, the chosen interpolation mode, the zone and the control
        ' size are written at the top-left.
        If pm.DEBUG Then
            pm.Graphics.DrawString("InterpolationMode : " & pm.Graphics.InterpolationMode.ToString, New System.Drawing.Font(FontFamily.GenericSansSerif, 10), Brushes.Blue, New Point(10, 10))
            pm.Graphics.DrawString("ZoneADessiner : " & ZoneADessiner.ToString, New System.Drawing.Font(FontFamily.GenericSansSerif, 10), Brushes.DarkBlue, New Point(10, 30))
            pm.Graphics.DrawString("Size : " & pm.Size.ToString, New System.Drawing.Font(FontFamily.GenericSansSerif, 10), Brushes.DarkBlue, New Point(10, 50))

        End If

    End Sub

    ''' <summary>
    ''' Maps the plan origin and a 100 by 100 plan square through the host's zoom conversions, then
    ''' shortens the image's shorter side: a 1000 by 500 image with a 400 by 400 zoomed square gives
    ''' 400 by 200, a 500 by 1000 image gives 200 by 400; with no image the square is kept.
    ''' </summary>
    Friend Function GetRectangleEcranZoom(ByVal pm As LidePlan2) As Rectangle
        Dim pt As Point = pm.CoordonneesPlanVersControlZoom(New Point(0, 0), 0)
        Dim tailleZoom As Size = pm.TaillePlanVersControlZoom(New Size(100, 100))
        If mImageFond IsNot Nothing Then
            If mImageFond.Width < mImageFond.Height Then
                tailleZoom.Width = DoubleToIntegerProche(tailleZoom.Height * (mImageFond.Width / mImageFond.Height))
            Else
                tailleZoom.Height = DoubleToIntegerProche(tailleZoom.Width * (mImageFond.Height / mImageFond.Width))
            End If
        End If
        Return New Rectangle(pt, tailleZoom)
    End Function

    ''' <summary>
    ''' Same shaping as GetRectangleEcranZoom but in plan units with no conversion: a 1000 by 500
    ''' image gives (0, 0, 100, 50).
    ''' </summary>
    Public Function GetRectangleEcranPlan(ByVal pm As LidePlan2) As Rectangle
        ' retourne le Rectangle en taille plan
        Dim pt As Point = New Point(0, 0)
        Dim tailleZoom As Size = New Size(100, 100)
        If mImageFond IsNot Nothing Then
            If mImageFond.Width < mImageFond.Height Then
                tailleZoom.Width = DoubleToIntegerProche(tailleZoom.Height * (mImageFond.Width / mImageFond.Height))
            Else
                tailleZoom.Height = DoubleToIntegerProche(tailleZoom.Width * (mImageFond.Height / mImageFond.Width))
            End If
        End If
        Return New Rectangle(pt, tailleZoom)
    End Function

    ''' <summary>
    ''' The image is copied into a new Bitmap so the clone can be disposed apart from the original;
    ''' Tag is an Object, so only its reference is copied and both instances share it.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim i As Image = Nothing
        If mImageFond IsNot Nothing Then
            i = New Bitmap(mImageFond)
        End If
        Dim e2 As New PMEcran2
        With e2
            .mNumEcran = mNumEcran
            .mTitre = mTitre

            .mCouleurFond = mCouleurFond
            .mCouleurBord = mCouleurBord
            .mTailleBord = mTailleBord

            .mImageFond = i
            .mAUneZoneAdessiner = mAUneZoneAdessiner
            .mZoneADessiner = mZoneADessiner

            .Tag = Tag
        End With
        Return e2
    End Function

    Public Overrides Function ToString() As String
        Return Titre
    End Function
End Class
