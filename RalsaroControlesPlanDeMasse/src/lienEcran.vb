' Describes a screen link drawn on a LidePlan2: an icon or a plain box placed at a plan position,
' sized as a percentage, with an optional title on one of five sides.
' LienEcranEstAfficheSelonTaille decides whether the link is big enough to show at the current
' zoom. GetRectangle gives its box in control coordinates, and GetRectangleTexte and Dessiner
' place the title around that box. Dessiner runs the visibility check first, and a failed check
' also clears the selection flag. Clone and CopierDepuis duplicate all fields, giving the copy its
' own Bitmap of the icon.
Imports System.Runtime.Serialization

<DataContract()> Public Class lienEcran
    Implements ICloneable


    ''' <summary>
    ''' Parameterless constructor used by Clone; every field keeps its declared default until Clone
    ''' overwrites it.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Side of the icon box where the title rectangle is placed; Milieu centres the title over the
    ''' box itself.
    ''' </summary>
    Public Enum ePositionTitre
        Haut
        Bas
        Droite
        Gauche
        Milieu
    End Enum

    Protected mNumEcran As Integer
    Public Property NumEcran() As Integer
        Get
            Return mNumEcran
        End Get
        Set(value As Integer)
            mNumEcran = value
        End Set
    End Property
    ''' <summary>
    ''' When Nothing, the box is sized from mBaseTailleSansIcone instead of the image's pixel size,
    ''' and no image is drawn inside it.
    ''' </summary>
    Protected mIcone As Image = Nothing
    Public Property Icone() As Image
        Get
            Return mIcone
        End Get
        Set(value As Image)
            mIcone = value
        End Set
    End Property
    ''' <summary>
    ''' Side length of a link without an icon, before the mTaille percentage is applied; 64 at
    ''' Taille 50 gives a 32 by 32 box.
    ''' </summary>
    Protected mBaseTailleSansIcone As Integer = 64
    Public Property BaseTailleSansIcone() As Integer
        Get
            Return mBaseTailleSansIcone
        End Get
        Set(value As Integer)
            mBaseTailleSansIcone = value
        End Set
    End Property

    Protected mEstIconeDuLogiciel As Boolean = False
    Public Property EstIconeDuLogiciel() As Boolean
        Get
            Return mEstIconeDuLogiciel
        End Get
        Set(value As Boolean)
            mEstIconeDuLogiciel = value
        End Set
    End Property

    Protected mNomIcone As String = ""
    Public Property NomIcone() As String
        Get
            Return mNomIcone
        End Get
        Set(value As String)
            mNomIcone = value
        End Set
    End Property

    Protected mTitre As String = ""
    Public Property Titre() As String
        Get
            Return mTitre
        End Get
        Set(value As String)
            mTitre = value
        End Set
    End Property

    Protected mPositionTitre As ePositionTitre = ePositionTitre.Bas
    Protected mCouleurTexte As Color = Color.Black
    Public Property CouleurTexte() As Color
        Get
            Return mCouleurTexte
        End Get
        Set(value As Color)
            mCouleurTexte = value
        End Set
    End Property
    ''' <summary>
    ''' A single Font instance: Clone and CopierDepuis copy the reference, so the copy and the
    ''' source hold the same font object.
    ''' </summary>
    Protected mPoliceTitre As Font = New Font("Arial", 10)
    Public Property PoliceTitre() As Font
        Get
            Return mPoliceTitre
        End Get
        Set(value As Font)
            mPoliceTitre = value
        End Set
    End Property
    Protected mCouleurFondTitre As Color = Color.White
    Public Property CouleurFondTitre() As Color
        Get
            Return mCouleurFondTitre
        End Get
        Set(value As Color)
            mCouleurFondTitre = value
        End Set
    End Property
    Protected mCouleurBordTitre As Color = Color.Black
    Public Property CouleurBordTitre() As Color
        Get
            Return mCouleurBordTitre
        End Get
        Set(value As Color)
            mCouleurBordTitre = value
        End Set
    End Property

    ''' <summary>
    ''' Transparent by default, so the fill that Dessiner draws over the icon leaves the image
    ''' visible; an opaque colour would cover it.
    ''' </summary>
    Protected mCouleurFond As Color = Color.Transparent
    Public Property CouleurFond() As Color
        Get
            Return mCouleurFond
        End Get
        Set(value As Color)
            mCouleurFond = value
        End Set
    End Property
    Protected mCouleurBord As Color = Color.Black
    Public Property CouleurBord() As Color
        Get
            Return mCouleurBord
        End Get
        Set(value As Color)
            mCouleurBord = value
        End Set
    End Property
    Protected mTailleBord As Integer = 1
    Public Property TailleBord() As Integer
        Get
            Return mTailleBord
        End Get
        Set(value As Integer)
            mTailleBord = value
        End Set
    End Property
    Protected mAfficherTitre As Boolean = True
    Public Property AfficherTitre() As Boolean
        Get
            Return mAfficherTitre
        End Get
        Set(value As Boolean)
            mAfficherTitre = value
        End Set
    End Property
    Protected mPosition As PointF = New PointF(0, 0)
    Public Property Position() As PointF
        Get
            Return mPosition
        End Get
        Set(value As PointF)
            mPosition = value
        End Set
    End Property
    ''' <summary>
    ''' Percentage of the icon or base size; 100 means native size.
    ''' </summary>
    Protected mTaille As Integer = 100
    ''' <summary>
    ''' Threshold, in the units returned by TaillePlanVersControlZoom, below which
    ''' LienEcranEstAfficheSelonTaille hides the link.
    ''' </summary>
    Protected mTailleCacherLienEcran As Integer = 10
    Public Property Taille() As Integer
        Get
            Return mTaille
        End Get
        Set(value As Integer)
            mTaille = value
        End Set
    End Property
    Public Property PositionTitre() As ePositionTitre
        Get
            Return mPositionTitre
        End Get
        Set(value As ePositionTitre)
            mPositionTitre = value
        End Set
    End Property
    Protected mModeFenetre As Boolean = False
    Public Property ModeFenetre() As Boolean
        Get
            Return mModeFenetre
        End Get
        Set(value As Boolean)
            mModeFenetre = value
        End Set
    End Property
    Protected mEstSelectionne As Boolean = False
    Public Property EstSelectionne() As Boolean
        Get
            Return mEstSelectionne
        End Get
        Set(value As Boolean)
            mEstSelectionne = value
        End Set
    End Property
    ''' <summary>
    ''' -1 by default; this class only stores and copies the value.
    ''' </summary>
    Protected mNumEcranDestination As Integer = -1
    Public Property NumEcranDestination() As Integer
        Get
            Return mNumEcranDestination
        End Get
        Set(value As Integer)
            mNumEcranDestination = value
        End Set
    End Property
    ''' <summary>
    ''' Définit si le lien Ecran est un lien avec le zoom
    ''' </summary>
    Protected mEstLienZoom As Boolean = False
    Public Property EstLienZoom() As Boolean
        Get
            Return mEstLienZoom
        End Get
        Set(value As Boolean)
            mEstLienZoom = value
        End Set
    End Property
    ''' <summary>
    ''' Only stored and copied here; none of the drawing or geometry in this class reads it.
    ''' </summary>
    Protected mRectZoom As RectangleF = New RectangleF(0, 0, 100, 100)
    Public Property RectZoom As RectangleF
        Get
            Return mRectZoom
        End Get
        Set(value As RectangleF)
            mRectZoom = value
        End Set
    End Property

    ''' <summary>
    ''' Copied by reference in Clone and CopierDepuis, never duplicated.
    ''' </summary>
    Public Tag As Object

    ''' <summary>
    ''' Expresses the scaled size as a percentage of the control's width and height, then converts
    ''' it with TaillePlanVersControlZoom. For example, base 64 at Taille 100 on an 800-pixel-wide
    ''' control gives 64/800*100 = 8 before conversion. If either converted side is below
    ''' mTailleCacherLienEcran, the link is reported as hidden.
    ''' </summary>
    Friend Function LienEcranEstAfficheSelonTaille(ByVal pm As LidePlan2) As Boolean

        Dim result As Boolean
        Dim TailleVisuSurControl As SizeF
        If mIcone IsNot Nothing Then
            TailleVisuSurControl = New SizeF(mIcone.Width * (mTaille / 100) / pm.Width * 100, _
                mIcone.Height * (mTaille / 100) / pm.Height * 100)
            TailleVisuSurControl = pm.TaillePlanVersControlZoom(TailleVisuSurControl)

        Else
            TailleVisuSurControl = New SizeF(mBaseTailleSansIcone * (mTaille / 100) / pm.Width * 100, _
               mBaseTailleSansIcone * (mTaille / 100) / pm.Height * 100)
            TailleVisuSurControl = pm.TaillePlanVersControlZoom(TailleVisuSurControl)
        End If
        If TailleVisuSurControl.Width < mTailleCacherLienEcran Or _
            TailleVisuSurControl.Height < mTailleCacherLienEcran Then
            ' A hidden link cannot stay selected, so the flag is reset here and the selection
            ' overlay will not be drawn for it.
            mEstSelectionne = False
            result = False
        Else
            result = True
        End If

        Return result


    End Function

    ''' <summary>
    ''' Returns a size equal to the icon or base size times mTaille/100; a 48 by 32 icon at Taille
    ''' 150 gives 72 by 48. The rectangle is centred on mPosition after
    ''' CoordonneesPlanVersControlZoom, so mPosition is the centre of the box, not its corner.
    ''' </summary>
    Friend Function GetRectangle(ByVal pm As LidePlan2) As RectangleF

        Dim TailleVisuSurControl As SizeF

        If mIcone IsNot Nothing Then
            TailleVisuSurControl = New SizeF(mIcone.Width * (mTaille / 100) / pm.Width * 100, _
               mIcone.Height * (mTaille / 100) / pm.Height * 100)
            TailleVisuSurControl = pm.TaillePlanVersControlZoom(TailleVisuSurControl)
            TailleVisuSurControl = New SizeF(mIcone.Width * (mTaille / 100), _
               mIcone.Height * (mTaille / 100))
        Else
            TailleVisuSurControl = New SizeF(mBaseTailleSansIcone * (mTaille / 100) / pm.Width * 100, _
               mBaseTailleSansIcone * (mTaille / 100) / pm.Height * 100)
            TailleVisuSurControl = pm.TaillePlanVersControlZoom(TailleVisuSurControl)
            TailleVisuSurControl = New SizeF(mBaseTailleSansIcone * (mTaille / 100), _
            mBaseTailleSansIcone * (mTaille / 100))

        End If

        Dim pos = pm.CoordonneesPlanVersControlZoom(mPosition, 0)
        ' Subtracting half the width and half the height turns the centre point into the top-left
        ' corner.
        Dim ptHg = New PointF(pos.X - TailleVisuSurControl.Width / 2, pos.Y - TailleVisuSurControl.Height / 2)

        Return New RectangleF(ptHg, TailleVisuSurControl)

    End Function


    ''' <summary>
    ''' Computes where the title would be drawn, using the same five layouts as Dessiner, so callers
    ''' can test the title area. Returns an empty RectangleF when the title is off or the font size
    ''' is not positive.
    ''' </summary>
    Friend Function GetRectangleTexte(ByVal pm As LidePlan2) As RectangleF

        Dim result As RectangleF = Nothing
        If mAfficherTitre = True Then
            Dim s As String = mTitre
            ' With Pourcent at 100 the scale factor is (0/100)+1 = 1, so the measuring font has
            ' the same point size as mPoliceTitre.
            Dim Pourcent As Integer = 100
            Dim restantSur100 As Integer = 100 - Pourcent
            Dim Taille As Single = mPoliceTitre.SizeInPoints * ((restantSur100 / 100) + 1)
            Dim p As New Font(mPoliceTitre.FontFamily, Taille, mPoliceTitre.Style, GraphicsUnit.Point)
            ' Measured with TextRenderer.MeasureText, whereas Dessiner uses
            ' Graphics.MeasureString, so the two widths can differ slightly for the same title.
            Dim TailleTexte As Size = TextRenderer.MeasureText(s, p)
            p.Dispose()
            If mPoliceTitre.SizeInPoints > 0 Then
                Dim rect As RectangleF = Me.GetRectangle(pm)
                ' Offsets that centre the text along the box's width or height. They are negative
                ' when the text is larger than the box, which makes it overhang equally on both
                ' sides.
                Dim ecartx As Single = (rect.Width - TailleTexte.Width) / 2
                Dim ecarty As Single = (rect.Height - TailleTexte.Height) / 2
                Select Case mPositionTitre
                    Case ePositionTitre.Haut
                        ' Haut: horizontally centred, with its bottom edge on the box's top edge.
                        result = New System.Drawing.Rectangle( _
                            Conversion.DoubleToIntegerProche(rect.X + ecartx), _
                            Conversion.DoubleToIntegerProche(rect.Y - TailleTexte.Height), _
                            Conversion.DoubleToIntegerProche(TailleTexte.Width), _
                            Conversion.DoubleToIntegerProche(TailleTexte.Height))

                    Case ePositionTitre.Bas
                        ' Bas: horizontally centred, starting at the box's bottom edge.
                        result = New System.Drawing.Rectangle( _
                            Conversion.DoubleToIntegerProche(rect.X + ecartx), _
                            Conversion.DoubleToIntegerProche(rect.Y + rect.Height), _
                            Conversion.DoubleToIntegerProche(TailleTexte.Width), _
                            Conversion.DoubleToIntegerProche(TailleTexte.Height))

                    Case ePositionTitre.Gauche

                        ' Gauche: vertically centred, ending at the box's left edge.
                        result = New System.Drawing.Rectangle( _
                            Conversion.DoubleToIntegerProche(rect.X - TailleTexte.Width), _
                            Conversion.DoubleToIntegerProche(rect.Y + ecarty), _
                            Conversion.DoubleToIntegerProche(TailleTexte.Width), _
                            Conversion.DoubleToIntegerProche(TailleTexte.Height))

                    Case ePositionTitre.Droite
                        ' Droite: vertically centred, starting at the box's right edge.
                        result = New System.Drawing.Rectangle( _
                            Conversion.DoubleToIntegerProche(rect.X + rect.Width), _
                            Conversion.DoubleToIntegerProche(rect.Y + ecarty), _
                            Conversion.DoubleToIntegerProche(TailleTexte.Width), _
                            Conversion.DoubleToIntegerProche(TailleTexte.Height))
                    Case ePositionTitre.Milieu

                        ' Milieu: centred on the box's centre point.
                        result = New System.Drawing.Rectangle( _
                            Conversion.DoubleToIntegerProche(rect.X + rect.Width / 2 - TailleTexte.Width / 2), _
                            Conversion.DoubleToIntegerProche(rect.Y + rect.Height / 2 - TailleTexte.Height / 2), _
                            Conversion.DoubleToIntegerProche(TailleTexte.Width), _
                            Conversion.DoubleToIntegerProche(TailleTexte.Height))
                End Select

            End If
        End If

        Return result

    End Function

    ''' <summary>
    ''' Draw order matters: icon, background fill, border, then the title strip with its background,
    ''' border and text, and the selection overlay last. Exits without drawing anything when
    ''' LienEcranEstAfficheSelonTaille returns False.
    ''' </summary>
    Friend Sub Dessiner(ByVal pm As LidePlan2, ByVal le As lienEcran)

        If Not LienEcranEstAfficheSelonTaille(pm) Then Exit Sub

        Dim rect = Me.GetRectangle(pm)
        If mIcone IsNot Nothing Then
            Dim rectImage = New Rectangle( _
                Conversion.DoubleToIntegerProche(rect.X + rect.Width / 3), _
                Conversion.DoubleToIntegerProche(rect.Y + rect.Y / 3), _
                Conversion.DoubleToIntegerProche(rect.Width), _
                Conversion.DoubleToIntegerProche(rect.Height))
            ' The icon is stretched to fill the whole box returned by GetRectangle.
            pm.Graphics.DrawImage(mIcone, rect)
        End If
        Using brFond As New SolidBrush(mCouleurFond)
            pm.Graphics.FillRectangle(brFond, rect)
        End Using
        ' The box border width comes from mTailleBord, while the title border below uses a
        ' one-pixel pen.
        Using penBord As New Pen(Me.CouleurBord, mTailleBord)
            pm.Graphics.DrawRectangle(penBord, rect.X, rect.Y, rect.Width, rect.Height)
        End Using

        'Titre
        If mAfficherTitre = True Then
            ' The title size comes from Graphics.MeasureString on the actual title font, and the
            ' five cases below place it exactly as GetRectangleTexte does.
            Dim Taille As SizeF = pm.Graphics.MeasureString(mTitre, mPoliceTitre)
            If mPoliceTitre.SizeInPoints > 0 Then

                Dim ecartx As Single = (rect.Width - Taille.Width) / 2
                Dim ecarty As Single = (rect.Height - Taille.Height) / 2
                Dim rectTitre As System.Drawing.Rectangle
                Select Case mPositionTitre
                    Case ePositionTitre.Haut
                        rectTitre = New System.Drawing.Rectangle( _
                            Conversion.DoubleToIntegerProche(rect.X + ecartx), _
                            Conversion.DoubleToIntegerProche(rect.Y - Taille.Height), _
                            Conversion.DoubleToIntegerProche(Taille.Width), _
                            Conversion.DoubleToIntegerProche(Taille.Height))

                    Case ePositionTitre.Bas
                        rectTitre = New System.Drawing.Rectangle( _
                            Conversion.DoubleToIntegerProche(rect.X + ecartx), _
                            Conversion.DoubleToIntegerProche(rect.Y + rect.Height), _
                            Conversion.DoubleToIntegerProche(Taille.Width), _
                            Conversion.DoubleToIntegerProche(Taille.Height))

                    Case ePositionTitre.Gauche
                        rectTitre = New System.Drawing.Rectangle( _
                            Conversion.DoubleToIntegerProche(rect.X - Taille.Width), _
                            Conversion.DoubleToIntegerProche(rect.Y + ecarty), _
                            Conversion.DoubleToIntegerProche(Taille.Width), _
                            Conversion.DoubleToIntegerProche(Taille.Height))

                    Case ePositionTitre.Droite
                        rectTitre = New System.Drawing.Rectangle( _
                            Conversion.DoubleToIntegerProche(rect.X + rect.Width), _
                            Conversion.DoubleToIntegerProche(rect.Y + ecarty), _
                            Conversion.DoubleToIntegerProche(Taille.Width), _
                            Conversion.DoubleToIntegerProche(Taille.Height))


                    Case ePositionTitre.Milieu
                        rectTitre = New System.Drawing.Rectangle( _
                            Conversion.DoubleToIntegerProche(rect.X + rect.Width / 2 - Taille.Width / 2), _
                            Conversion.DoubleToIntegerProche(rect.Y + rect.Height / 2 - Taille.Height / 2), _
                            Conversion.DoubleToIntegerProche(Taille.Width), _
                            Conversion.DoubleToIntegerProche(Taille.Height))
                End Select
                Using brFondTitre As New SolidBrush(mCouleurFondTitre)
                    pm.Graphics.FillRectangle(brFondTitre, rectTitre)
                End Using
                Using penBordTitre As New Pen(mCouleurBordTitre)
                    pm.Graphics.DrawRectangle(penBordTitre, rectTitre)
                End Using
                Using brTexte As New SolidBrush(mCouleurTexte)
                    ' Drawn from the rectangle's top-left corner with the same font that was
                    ' measured.
                    pm.Graphics.DrawString(mTitre, mPoliceTitre, brTexte, rectTitre.Location)
                End Using
            End If
        End If
        If Me.mEstSelectionne Then
            ' pm.CouleurSelection is painted over the box rectangle only, so the title strip is
            ' not tinted.
            pm.Graphics.FillRectangle(pm.CouleurSelection, rect)
        End If

    End Sub

    ''' <summary>
    ''' New Bitmap(mIcone) gives the clone its own image, so disposing one icon does not affect the
    ''' other. The title font and Tag remain shared references.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone

        Dim newImage As Image = Nothing
        If mIcone IsNot Nothing Then
            newImage = New Bitmap(mIcone)
        End If

        Dim newLien As New lienEcran
        With newLien
            .mNumEcran = mNumEcran
            .mIcone = newImage
            .mBaseTailleSansIcone = mBaseTailleSansIcone
            .mTitre = mTitre
            .mCouleurTexte = mCouleurTexte
            .mCouleurFondTitre = mCouleurFondTitre
            .mCouleurBordTitre = mCouleurBordTitre
            .mPositionTitre = mPositionTitre
            .mPoliceTitre = mPoliceTitre
            .mCouleurFond = mCouleurFond
            .mCouleurBord = mCouleurBord
            .mTailleBord = mTailleBord
            .mAfficherTitre = mAfficherTitre
            .mPosition = mPosition
            .mTaille = mTaille
            .mTailleCacherLienEcran = mTailleCacherLienEcran
            .mModeFenetre = mModeFenetre
            .mNumEcranDestination = mNumEcranDestination
            .mEstSelectionne = mEstSelectionne
            .mEstLienZoom = mEstLienZoom
            .mRectZoom = mRectZoom
            .mEstIconeDuLogiciel = mEstIconeDuLogiciel
            .mNomIcone = mNomIcone
            .Tag = Tag
        End With
        Return newLien

    End Function
    ''' <summary>
    ''' Overwrites every field of this instance with the values of le, following the same copying
    ''' rules as Clone: a new Bitmap for the icon, with the font and Tag shared. Passing Nothing
    ''' throws on the first access to le.
    ''' </summary>
    Public Sub CopierDepuis(ByVal le As lienEcran)
        Dim newImage As Bitmap = Nothing
        If le.mIcone IsNot Nothing Then
            newImage = New Bitmap(le.mIcone)
        End If


        mAfficherTitre = le.mAfficherTitre
        mAfficherTitre = le.mAfficherTitre
        mBaseTailleSansIcone = le.mBaseTailleSansIcone
        mCouleurBord = le.mCouleurBord
        mCouleurBordTitre = le.mCouleurBordTitre
        mCouleurFond = le.mCouleurFond
        mCouleurFondTitre = le.mCouleurFondTitre
        mCouleurTexte = le.mCouleurTexte
        mEstIconeDuLogiciel = le.mEstIconeDuLogiciel
        mEstLienZoom = le.mEstLienZoom
        mEstSelectionne = le.mEstSelectionne
        mIcone = newImage
        mModeFenetre = le.mModeFenetre
        mNomIcone = le.mNomIcone
        mNumEcran = le.mNumEcran
        mNumEcranDestination = le.mNumEcranDestination
        mPoliceTitre = le.mPoliceTitre
        mPosition = le.mPosition
        mPositionTitre = le.mPositionTitre
        mRectZoom = le.mRectZoom
        mTaille = le.mTaille
        mTailleBord = le.mTailleBord
        mTailleCacherLienEcran = le.mTailleCacherLienEcran
        mTitre = le.mTitre
        Tag = le.Tag

    End Sub

End Class
