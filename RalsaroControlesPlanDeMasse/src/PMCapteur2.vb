' Models one sensor marker on a ground plan and draws it through a LidePlan2 surface. GetRectangle
' turns the plan position and the percentage size into an on-screen rectangle centred on the
' converted position. TailleSurPlan, CapteurEstAfficheSelonTaille and GetRectangleTexte repeat or
' reuse that size rule, and TailleSurEcran applies a simpler one. Dessiner first asks
' CapteurEstAfficheSelonTaille whether the marker is large enough, then paints body, icon, border,
' title, selection, contour band with caption and information icon in that order, or only a small
' dot. Drawing a marker that is too small clears its selection flag.
Imports Ralsaro.Toolbox
Imports Ralsaro.Conversion
Imports System.Runtime.Serialization
''' <summary>
''' Copies made by the copy constructor, Clone or CopierDepuis share the Font, Image and Tag objects
''' with their source, because those fields are assigned by reference. Disposing one of those
''' objects therefore affects both markers.
''' </summary>
<DataContractAttribute()>
Public Class PMCapteur2
    Implements System.ICloneable

#Region "---------DECLARATIONS-----------"

    ''' <summary>
    ''' Emplacement du titre par rapport à l'icone associé
    ''' </summary>
    Public Enum ePositionTitre
        Haut
        Bas
        Droite
        Gauche
        ''' <summary>
        ''' Milieu centres the title box over the marker rectangle. Unlike the four sides, it gets
        ''' no extra shift for the contour band or the border width.
        ''' </summary>
        Milieu
    End Enum

    ''' <summary>
    ''' Position de l'icone d'information, par rapport au rectangle du capteur
    ''' </summary>
    Public Enum ePositionIconeInfo
        ''' <summary>
        ''' The four corner values place the information icon inside the marker rectangle when the
        ''' body is visible. When it is not, they place it outside the corners of the title box.
        ''' </summary>
        Haut_Gauche
        Haut_Droite
        Bas_Gauche
        Bas_Droite
        ''' <summary>
        ''' Milieu centres the information icon on the marker rectangle, or on the title box when
        ''' the marker body is invisible.
        ''' </summary>
        Milieu
    End Enum

    ''' <summary>
    ''' Defaults to -1 and is only stored and copied in this class.
    ''' </summary>
    Protected mNumEcran As Integer = -1

    ''' <summary>
    ''' Titre affiché
    ''' </summary>
    Protected mTitre As String = ""

    ''' <summary>
    ''' Nom réel (son identificateur)
    ''' </summary>
    Private mNomReel As String = ""

    ''' <summary>
    ''' Current reading as text. The title puts it directly before mUnite with no separator, so any
    ''' spacing must be in the strings themselves.
    ''' </summary>
    Private mValeurCouranteStr As String = ""

    ''' <summary>
    ''' Unité associée à la valeur lue
    ''' </summary>
    Protected mUnite As String = ""

    ''' <summary>
    ''' Affiche ou non le titre avec l'icone sur la vue générale (zoom le plus faible)
    ''' </summary>
    Protected mAfficherTitreVueGenerale As Boolean = True

    ''' <summary>
    ''' Position du titre
    ''' </summary>
    Protected mPositionTitre As ePositionTitre = ePositionTitre.Bas
    ''' <summary>
    ''' Police utilisé pour le titre
    ''' </summary>
    Protected mPoliceTitre As New System.Drawing.Font("Arial", 15, GraphicsUnit.Pixel)

    ''' <summary>
    ''' Couleur utilisée pour remplir le titre
    ''' </summary>
    Protected mCouleurFondTitre As System.Drawing.Color = System.Drawing.Color.White

    ''' <summary>
    ''' Couleur utilisée pour le contour du titre
    ''' </summary>
    Protected mCouleurBordTitre As System.Drawing.Color = System.Drawing.Color.Black

    ''' <summary>
    ''' Brush colour for the title text only; the title box fill and frame use mCouleurFondTitre and
    ''' mCouleurBordTitre.
    ''' </summary>
    Protected mCouleurTexte As Color = System.Drawing.Color.Black
    ''' <summary>
    ''' Threshold in control pixels. When the computed width or height falls below it,
    ''' CapteurEstAfficheSelonTaille reports the marker as hidden and Dessiner draws only a dot.
    ''' With the default of 15, a marker 14 pixels wide is already hidden.
    ''' </summary>
    Protected mTailleCacherCapteur As Integer = 15
    ''' <summary>
    ''' Taille utilisée pour représenter le point d'un capteur non visible sur le plan de masse
    ''' </summary>
    Protected mTaillePointCapteurNonVisible As New System.Drawing.Size(5, 5)

    ''' <summary>
    ''' Scale in percent, applied to the icon or base size and also to the contour thickness in
    ''' Dessiner and GetRectangleTexte. A value of 100 keeps the native size before plan conversion,
    ''' and 50 halves it.
    ''' </summary>
    Protected mTaille As Single = 100
    ''' <summary>
    ''' Position du capteur
    ''' </summary>
    Protected mPosition As System.Drawing.PointF = New System.Drawing.PointF(0, 0)

    ''' <summary>
    ''' Half-transparent blue by default (alpha 128). Any nonzero alpha here or in mCouleurBord
    ''' counts as a visible body in Dessiner, which then anchors the contour and the information
    ''' icon to the marker rectangle rather than to the title.
    ''' </summary>
    Protected mCouleurFond As System.Drawing.Color = System.Drawing.Color.FromArgb(128, System.Drawing.Color.Blue)
    Protected mCouleurBord As System.Drawing.Color = System.Drawing.Color.Black
    ''' <summary>
    ''' Border pen width. Besides drawing the border, it pushes the title box outward and widens the
    ''' contour rectangle by the same amount.
    ''' </summary>
    Protected mTailleBord As Integer = 1
    ''' <summary>
    ''' When Nothing, every size computation falls back to a square of mBaseTailleSansIcone, and
    ''' TailleSurEcran falls back to mTaille / 10.
    ''' </summary>
    Protected mIcone As System.Drawing.Image = Nothing
    ''' <summary>
    ''' Side of the square used for a marker without an icon. It is also the upper clamp on that
    ''' marker's on-screen size.
    ''' </summary>
    Protected mBaseTailleSansIcone As Integer = 64

    Protected mEstIconeDuLogiciel As Boolean = False
    Protected mNomIcone As String = ""

    ''' <summary>
    ''' CapteurEstAfficheSelonTaille can reset this to False, so a marker zoomed below the hide
    ''' threshold loses its selection on the next draw.
    ''' </summary>
    Private mEstSelectionne As Boolean = False
    ''' <summary>
    ''' Free slot for callers. Every copy shares the same object.
    ''' </summary>
    Public Tag As Object = Nothing


    ''' <summary>
    ''' Turns on the coloured band around the marker, its caption and the extra title offset.
    ''' </summary>
    Protected mContourAffiche As Boolean = False
    ''' <summary>
    ''' Nominal band thickness, scaled by mTaille / 100 when drawn. Dessiner raises the result to 5
    ''' only when this nominal value is above 5.
    ''' </summary>
    Protected mContourTaille As Integer = 15
    Protected mContourCouleur As Color = Color.Red

    ''' <summary>
    ''' Caption drawn above the band's top-left corner. Its line count sets the minimum font height
    ''' in Dessiner.
    ''' </summary>
    Private mContourTexte As String = ""
    ''' <summary>
    ''' Only family, style and Size are read. Size is reused as a pixel size, so the default
    ''' 10-point font becomes a 10-pixel starting size.
    ''' </summary>
    Protected mContourPolice As New Font("Arial", 10)
    Protected mContourTexteCouleur As Color = Color.White

    ''' <summary>
    ''' Optional overlay icon. When it is Nothing, step 6 of Dessiner is skipped.
    ''' </summary>
    Private mIconeInformation As Image = Nothing

    Private mIconeInformationPosition As ePositionIconeInfo = ePositionIconeInfo.Haut_Gauche

#End Region

#Region "---------PROPRIETES-------------"

    Public Property NumEcran() As Integer
        Set(ByVal value As Integer)
            mNumEcran = value
        End Set
        Get
            Return mNumEcran
        End Get
    End Property


    Public Property Titre() As String
        Set(ByVal value As String)
            mTitre = value
        End Set
        Get
            Return mTitre
        End Get
    End Property

    Public Property NomReel() As String
        Set(ByVal value As String)
            mNomReel = value
        End Set
        Get
            Return mNomReel
        End Get
    End Property

    Public Property Unite() As String
        Set(ByVal value As String)
            mUnite = value
        End Set
        Get
            Return mUnite
        End Get
    End Property


    Public Property ValeurCouranteStr() As String
        Set(ByVal value As String)
            mValeurCouranteStr = value
        End Set
        Get
            Return mValeurCouranteStr
        End Get
    End Property


    Public Property PositionTitre() As ePositionTitre
        Set(ByVal value As ePositionTitre)
            mPositionTitre = value
        End Set
        Get
            Return mPositionTitre
        End Get
    End Property

    ''' <summary>
    ''' Dessiner and GetRectangleTexte build a new pixel-unit font from this font's family, style
    ''' and SizeInPoints, so the stored font's unit only matters through SizeInPoints.
    ''' </summary>
    Public Property PoliceTitre() As System.Drawing.Font
        Set(ByVal value As System.Drawing.Font)
            mPoliceTitre = value
        End Set
        Get
            Return mPoliceTitre
        End Get
    End Property

    Public Property CouleurFondTitre() As System.Drawing.Color
        Set(ByVal value As System.Drawing.Color)
            mCouleurFondTitre = value
        End Set
        Get
            Return mCouleurFondTitre
        End Get
    End Property

    Public Property CouleurBordTitre() As System.Drawing.Color
        Set(ByVal value As System.Drawing.Color)
            mCouleurBordTitre = value
        End Set
        Get
            Return mCouleurBordTitre
        End Get
    End Property

    Public Property CouleurTexte() As Color
        Set(ByVal value As Color)
            mCouleurTexte = value
        End Set
        Get
            Return mCouleurTexte
        End Get
    End Property

    Public Property Taille() As Single
        Set(ByVal value As Single)
            mTaille = value
        End Set
        Get
            Return mTaille
        End Get
    End Property

    ''' <summary>
    ''' Default indexed property. It scales the icon by mTaille percent, or uses a square of mTaille
    ''' / 10 when there is no icon, and converts the result with TaillePlanVersControlZoom. It skips
    ''' the division by the plan size and the clamp that GetRectangle applies, so the two results
    ''' can differ. Example without an icon: mTaille 100 gives a 10 by 10 size before conversion.
    ''' </summary>
    Default Public ReadOnly Property TailleSurEcran(ByVal pm As LidePlan2) As System.Drawing.SizeF
        Get
            If mIcone IsNot Nothing Then
                Return pm.TaillePlanVersControlZoom(New System.Drawing.SizeF((mIcone.Width * (mTaille / 100)), (mIcone.Height * (mTaille / 100))))
            Else
                Return pm.TaillePlanVersControlZoom(New System.Drawing.SizeF((mTaille / 10), (mTaille / 10)))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Takes the same clamped on-screen size as GetRectangle and converts it back to plan units
    ''' with TailleControlVersPlan. The clamp to the native icon size or to mBaseTailleSansIcone is
    ''' therefore carried into the result.
    ''' </summary>
    Public ReadOnly Property TailleSurPlan(ByVal pm As LidePlan2) As System.Drawing.SizeF
        Get
            Dim t As New Drawing.SizeF

            If mIcone IsNot Nothing Then
                t = New System.Drawing.SizeF((mIcone.Width * (mTaille / 100)) / pm.Width * 100, (mIcone.Height * (mTaille / 100)) / pm.Height * 100)
                t = pm.TaillePlanVersControlZoom(t)
                If t.Width > mIcone.Width OrElse t.Height > mIcone.Height Then
                    t = CType(mIcone.Size, System.Drawing.SizeF)
                End If
            Else
                t = New System.Drawing.SizeF((mBaseTailleSansIcone * (mTaille / 100)) / pm.Width * 100, (mBaseTailleSansIcone * (mTaille / 100)) / pm.Height * 100)
                t = pm.TaillePlanVersControlZoom(t)
                If t.Width > mBaseTailleSansIcone OrElse t.Height > mBaseTailleSansIcone Then
                    t = CType(New Drawing.Size(mBaseTailleSansIcone, mBaseTailleSansIcone), SizeF)
                End If
            End If

            t = pm.TailleControlVersPlan(t)
            Return t
        End Get
    End Property

    ''' <summary>
    ''' Centre of the marker in plan coordinates. GetRectangle converts this point and places the
    ''' middle of the rectangle on it.
    ''' </summary>
    Public Property Position() As System.Drawing.PointF
        Set(ByVal value As System.Drawing.PointF)
            mPosition = value
        End Set
        Get
            Return mPosition
        End Get
    End Property

    ''' <summary>
    ''' Returns the top-left corner of GetRectangle, not the converted centre held by Position.
    ''' </summary>
    Public ReadOnly Property PositionSurEcran(ByVal pm As LidePlan2) As System.Drawing.PointF
        Get
            Return Me.GetRectangle(pm).Location
        End Get
    End Property

    Public Property CouleurFond() As System.Drawing.Color
        Set(ByVal value As System.Drawing.Color)
            mCouleurFond = value
        End Set
        Get
            Return mCouleurFond
        End Get
    End Property

    Public Property CouleurBord() As System.Drawing.Color
        Set(ByVal value As System.Drawing.Color)
            mCouleurBord = value
        End Set
        Get
            Return mCouleurBord
        End Get
    End Property

    Public Property AfficherTitreVueGenerale() As Boolean
        Set(ByVal value As Boolean)
            mAfficherTitreVueGenerale = value
        End Set
        Get
            Return mAfficherTitreVueGenerale
        End Get
    End Property

    ''' <summary>
    ''' Setting or clearing the icon switches every size computation between the icon's pixel size
    ''' and mBaseTailleSansIcone.
    ''' </summary>
    Public Property Icone() As System.Drawing.Image
        Set(ByVal value As System.Drawing.Image)
            mIcone = value
        End Set
        Get
            Return mIcone
        End Get
    End Property

    Public Property EstIconeDuLogiciel() As Boolean
        Set(ByVal value As Boolean)
            mEstIconeDuLogiciel = value
        End Set
        Get
            Return mEstIconeDuLogiciel
        End Get
    End Property

    Public Property NomIcone() As String
        Set(ByVal value As String)
            mNomIcone = value

        End Set
        Get
            Return mNomIcone
        End Get
    End Property

    Public Property BaseTailleSansIcone() As Integer
        Set(ByVal value As Integer)
            mBaseTailleSansIcone = value
        End Set
        Get
            Return mBaseTailleSansIcone
        End Get
    End Property


    Public Property EstSelectionne() As Boolean
        Set(ByVal value As Boolean)
            mEstSelectionne = value
        End Set
        Get
            Return mEstSelectionne
        End Get
    End Property

    Public Property ContourAffiche() As Boolean
        Set(ByVal value As Boolean)
            mContourAffiche = value
        End Set
        Get
            Return mContourAffiche
        End Get
    End Property
    Public Property ContourTaille() As Integer
        Set(ByVal value As Integer)
            mContourTaille = value
        End Set
        Get
            Return mContourTaille
        End Get
    End Property

    Public Property ContourCouleur() As Color
        Set(ByVal value As Color)
            mContourCouleur = value
        End Set
        Get
            Return mContourCouleur
        End Get
    End Property

    Public Property ContourTexte() As String
        Set(ByVal value As String)
            mContourTexte = value
        End Set
        Get
            Return mContourTexte
        End Get
    End Property
    Public Property ContourPolice() As Font
        Set(ByVal value As Font)
            mContourPolice = value
        End Set
        Get
            Return mContourPolice
        End Get
    End Property

    Public Property ContourTexteCouleur() As Color
        Set(ByVal value As Color)
            mContourTexteCouleur = value
        End Set
        Get
            Return mContourTexteCouleur
        End Get
    End Property

    Public Property IconeInformation() As Image
        Set(ByVal value As Image)
            mIconeInformation = value
        End Set
        Get
            Return mIconeInformation
        End Get
    End Property

    Public Property IconeInformationPosition() As ePositionIconeInfo
        Set(ByVal value As ePositionIconeInfo)
            mIconeInformationPosition = value
        End Set
        Get
            Return mIconeInformationPosition
        End Get
    End Property


#End Region

#Region "---------CONTRUCTEUR------------"

    ''' <summary>
    ''' Constructeur initialisant
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Constructeur par recopiage
    ''' </summary>
    ''' <param name="c"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal c As PMCapteur2)
        ' Copies every field one by one. Font, Image and Tag fields end up shared with c, while
        ' strings, colours, sizes and points are values or immutable.
        mNumEcran = c.mNumEcran
        mTitre = c.mTitre
        mNomReel = c.mNomReel
        mValeurCouranteStr = c.mValeurCouranteStr
        mUnite = c.mUnite
        mAfficherTitreVueGenerale = c.mAfficherTitreVueGenerale
        mPositionTitre = c.mPositionTitre
        mPoliceTitre = c.mPoliceTitre
        mCouleurFondTitre = c.mCouleurFondTitre
        mCouleurBordTitre = c.mCouleurBordTitre
        mCouleurTexte = c.mCouleurTexte
        mTailleCacherCapteur = c.mTailleCacherCapteur
        mTaillePointCapteurNonVisible = c.mTaillePointCapteurNonVisible
        mTaille = c.mTaille
        mPosition = c.mPosition
        mCouleurFond = c.mCouleurFond
        mCouleurBord = c.mCouleurBord
        mTailleBord = c.mTailleBord
        mIcone = c.mIcone
        mBaseTailleSansIcone = c.mBaseTailleSansIcone
        mEstIconeDuLogiciel = c.mEstIconeDuLogiciel
        mNomIcone = c.mNomIcone
        mEstSelectionne = c.mEstSelectionne
        Me.Tag = c.Tag


        mContourAffiche = c.mContourAffiche
        mContourTaille = c.mContourTaille
        mContourCouleur = c.mContourCouleur

        mContourTexte = c.mContourTexte
        mContourPolice = c.mContourPolice
        mContourTexteCouleur = c.mContourTexteCouleur

        mIconeInformation = c.mIconeInformation
        mIconeInformationPosition = c.mIconeInformationPosition

    End Sub

#End Region

#Region "---------METHODES---------------"

    ''' <summary>
    ''' Computes the clamped on-screen size the same way as GetRectangle, then compares each side
    ''' with mTailleCacherCapteur. Example: if the converted size is 12 by 12, then 12 &lt; 15, so
    ''' it returns False and clears mEstSelectionne. Both comparisons are joined with Or, so both
    ''' are always evaluated.
    ''' </summary>
    Friend Function CapteurEstAfficheSelonTaille(ByVal pm As LidePlan2) As Boolean
        Dim tailleEcran As System.Drawing.SizeF

        If mIcone IsNot Nothing Then
            tailleEcran = New System.Drawing.SizeF((mIcone.Width * (mTaille / 100)) / pm.Width * 100, (mIcone.Height * (mTaille / 100)) / pm.Height * 100)
            tailleEcran = pm.TaillePlanVersControlZoom(tailleEcran)
            ' Same clamp to the native icon size as in GetRectangle.
            If tailleEcran.Width > mIcone.Width OrElse tailleEcran.Height > mIcone.Height Then
                tailleEcran = CType(mIcone.Size, System.Drawing.SizeF)
            End If
        Else
            tailleEcran = New System.Drawing.SizeF((mBaseTailleSansIcone * (mTaille / 100)) / pm.Width * 100, (mBaseTailleSansIcone * (mTaille / 100)) / pm.Height * 100)
            tailleEcran = pm.TaillePlanVersControlZoom(tailleEcran)
            If tailleEcran.Width > mBaseTailleSansIcone OrElse tailleEcran.Height > mBaseTailleSansIcone Then
                tailleEcran = CType(New Drawing.Size(mBaseTailleSansIcone, mBaseTailleSansIcone), SizeF)
            End If
        End If


        ' One side below the threshold is enough to hide the marker. Clearing the selection here
        ' means a hidden marker leaves this call unselected.
        If tailleEcran.Width < mTailleCacherCapteur Or tailleEcran.Height < mTailleCacherCapteur Then
            mEstSelectionne = False
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Effectue le dessin du capteur sur le plan de masse
    ''' </summary>
    ''' <param name="pm"></param>
    ''' <remarks></remarks>
    Friend Sub Dessiner(ByVal pm As LidePlan2)
        ' The rectangle is computed before the visibility test because both branches use it. The
        ' full drawing paints into it, and the hidden branch centres its dot on it.
        Dim rect As Drawing.RectangleF = GetRectangle(pm)
        Dim rectTitre As Drawing.Rectangle
        If CapteurEstAfficheSelonTaille(pm) = True Then
            'Affichage du capteur comme attendu

            Dim cotourTailleEcran As Single
            ' Band thickness follows the marker scale. Example: mContourTaille 15 at mTaille 20
            ' gives 3, which is raised to 5. mContourTaille 4 at mTaille 50 gives 2 and stays 2,
            ' because the floor only applies when the nominal value exceeds 5.
            cotourTailleEcran = mContourTaille * mTaille / 100
            If cotourTailleEcran < 5 AndAlso mContourTaille > 5 Then
                cotourTailleEcran = 5 'Taille min du contour visible à l'écran
            End If


            '1. Remplissage du capteur
            pm.Graphics.FillRectangle(New Drawing.Pen(mCouleurFond).Brush, rect)

            '2. Affichage de l'icone si elle existe
            If mIcone IsNot Nothing Then
                ' The icon is drawn over the fill, so its transparent parts show mCouleurFond
                ' behind it.
                pm.Graphics.DrawImage(mIcone, rect)
            End If

            '3. Dessin des bords du capteur
            pm.Graphics.DrawRectangle(New Drawing.Pen(mCouleurBord, mTailleBord), rect.X, rect.Y, rect.Width, rect.Height)

            '4. Titre
            'le titre est affiché pour tous les zoom, et prend la taille du texte
            'avec une police ajustée en taille selon le zoom
            Dim texte As String = ""
            ' With mAfficherTitreVueGenerale set, the title has two lines: the title, then the
            ' value and unit. Otherwise only the value and unit line is measured and drawn.
            If mAfficherTitreVueGenerale = True Then
                texte = mTitre & Environment.NewLine & mValeurCouranteStr & mUnite
            Else
                texte = mValeurCouranteStr & mUnite
            End If

            'Taille de la police pour le titre
            Dim ratioZoom As Integer = 100
            If pm.AUneZoneADessiner Then
                ratioZoom = DoubleToIntegerProche(pm.ZoneADessiner.Width)
            End If
            ' The title font scales with the rounded width of pm.ZoneADessiner. A width of 100
            ' gives a factor of 1, 50 gives 1.5 and 150 gives 0.5. A width of 200 gives a
            ' factor of 0, and anything above 200 gives a negative size: the title is then left
            ' out. Without a drawing zone the width counts as 100.
            Dim fontSizeInPoints As Single = mPoliceTitre.SizeInPoints * ((100 - ratioZoom) / 100D + 1)
            ' A size that is not positive skips the whole title and leaves rectTitre empty (all
            ' zeros). The selection and information icon steps below then work with that empty
            ' box.
            If fontSizeInPoints > 0 Then
                Dim fontTexte As New Drawing.Font(mPoliceTitre.FontFamily, fontSizeInPoints, mPoliceTitre.Style, GraphicsUnit.Pixel)
                ' Measured with Graphics.MeasureString. GetRectangleTexte uses
                ' TextRenderer.MeasureText instead, so its box can differ slightly from the drawn
                ' one.
                Dim tailleTexte As SizeF = pm.Graphics.MeasureString(texte, fontTexte)
                ' Half the difference between the marker size and the text size, used to centre
                ' the title along the side it sits on. It is negative when the text is wider than
                ' the marker, so the title overhangs both ends equally.
                Dim decalageX As Single = (rect.Width - tailleTexte.Width) / 2
                Dim decalageY As Single = (rect.Height - tailleTexte.Height) / 2
                Select Case mPositionTitre
                    Case ePositionTitre.Haut
                        ' The title's bottom edge starts on the marker's top edge. It then moves
                        ' up by the rounded band thickness and by the border width, so it clears
                        ' both.
                        rectTitre = New System.Drawing.Rectangle(DoubleToIntegerProche(rect.X + decalageX), _
                                                                 DoubleToIntegerProche(rect.Y - tailleTexte.Height), _
                                                                 DoubleToIntegerProche(tailleTexte.Width), _
                                                                 DoubleToIntegerProche(tailleTexte.Height))
                        'Décalage du contour
                        If Me.ContourAffiche = True Then rectTitre.Y = rectTitre.Y - DoubleToIntegerProche(cotourTailleEcran)
                        'Décalage du bord
                        rectTitre.Y = rectTitre.Y - mTailleBord
                    Case ePositionTitre.Bas
                        ' Mirror of Haut: the top edge starts at the marker's bottom and moves
                        ' down by the band and the border. Example: rect.Y 100, height 40, band 5
                        ' and border 1 give Y = 146.
                        rectTitre = New System.Drawing.Rectangle(DoubleToIntegerProche(rect.X + decalageX), _
                                                                DoubleToIntegerProche(rect.Y + rect.Height), _
                                                                DoubleToIntegerProche(tailleTexte.Width), _
                                                                DoubleToIntegerProche(tailleTexte.Height))
                        'Décalage du contour
                        If Me.ContourAffiche = True Then rectTitre.Y = rectTitre.Y + DoubleToIntegerProche(cotourTailleEcran)
                        'Décalage du bord
                        rectTitre.Y = rectTitre.Y + mTailleBord
                    Case ePositionTitre.Gauche
                        ' The right edge starts on the marker's left edge, centred vertically,
                        ' then moves left by the band and the border. Droite mirrors this on the
                        ' right side.
                        rectTitre = New System.Drawing.Rectangle(DoubleToIntegerProche((rect.X - tailleTexte.Width)), _
                                                                 DoubleToIntegerProche((rect.Y + decalageY)), _
                                                                 DoubleToIntegerProche(tailleTexte.Width), _
                                                                 DoubleToIntegerProche(tailleTexte.Height))
                        'Décalage du contour
                        If Me.ContourAffiche = True Then rectTitre.X = rectTitre.X - DoubleToIntegerProche(cotourTailleEcran)
                        'Décalage du bord
                        rectTitre.X = rectTitre.X - mTailleBord
                    Case ePositionTitre.Droite
                        rectTitre = New System.Drawing.Rectangle(DoubleToIntegerProche((rect.X + rect.Width)), _
                                                                 DoubleToIntegerProche((rect.Y + decalageY)), _
                                                                 DoubleToIntegerProche(tailleTexte.Width), _
                                                                 DoubleToIntegerProche(tailleTexte.Height))
                        'Décalage du contour
                        If Me.ContourAffiche = True Then rectTitre.X = rectTitre.X + DoubleToIntegerProche(cotourTailleEcran)
                        'Décalage du bord
                        rectTitre.X = rectTitre.X + mTailleBord
                    Case ePositionTitre.Milieu
                        ' Centred on the marker, so the title sits over the icon with no band or
                        ' border offset.
                        rectTitre = New System.Drawing.Rectangle(DoubleToIntegerProche(rect.X + (rect.Width / 2) - (tailleTexte.Width / 2)), _
                                                                 DoubleToIntegerProche(rect.Y + (rect.Height / 2) - (tailleTexte.Height / 2)), _
                                                                 DoubleToIntegerProche(tailleTexte.Width), _
                                                                 DoubleToIntegerProche(tailleTexte.Height))
                End Select

                ' Background, frame and text are drawn in that order so the text stays on top. The
                ' text starts at the box's top-left corner, matching the measured size.
                pm.Graphics.FillRectangle(New Drawing.Pen(mCouleurFondTitre).Brush, rectTitre)
                pm.Graphics.DrawRectangle(New Drawing.Pen(mCouleurBordTitre), rectTitre)
                pm.Graphics.DrawString(texte, fontTexte, New Drawing.Pen(mCouleurTexte).Brush, CType(rectTitre.Location, PointF))
            End If
            'Affichage de la sélection
            If mEstSelectionne = True Then
                ' Choosing the highlight: with an icon and both boxes non-empty, both are covered.
                ' Without an icon, only a non-empty title box is covered. In every other case the
                ' marker rectangle is covered, so an empty title always falls back to the
                ' rectangle.
                If mIcone IsNot Nothing AndAlso rect.Width * rect.Height > 0 AndAlso rectTitre.Width * rectTitre.Height > 0 Then
                    pm.Graphics.FillRectangle(pm.CouleurSelection, rect)    'Sélection de l'icone
                    pm.Graphics.FillRectangle(pm.CouleurSelection, rectTitre)   'Sélection de son titre
                ElseIf mIcone Is Nothing AndAlso rectTitre.Width * rectTitre.Height > 0 Then
                    pm.Graphics.FillRectangle(pm.CouleurSelection, rectTitre)
                Else
                    pm.Graphics.FillRectangle(pm.CouleurSelection, rect)
                End If
            End If

            '5. Contour
            If mContourAffiche = True Then
                Dim rectApresRemplissageBord As RectangleF = New RectangleF
                ' The band wraps the marker rectangle when the marker shows something: an icon, or
                ' a border or fill colour with nonzero alpha. A fully transparent marker without
                ' an icon gets the band around its title box instead.
                If mIcone IsNot Nothing OrElse mCouleurBord.A <> 0 OrElse mCouleurFond.A <> 0 Then
                    rectApresRemplissageBord = New RectangleF(rect.X, rect.Y, rect.Width, rect.Height)
                Else
                    rectApresRemplissageBord = New RectangleF(rectTitre.Location, rectTitre.Size)
                End If
                ' The pen is centred on its path, so moving the path out by half the band plus
                ' half the border puts the band's inner edge on the border's outer edge. Example:
                ' X 100, band 10 and border 2 give X 94. The band then covers 89 to 99 and the
                ' border covers 99 to 101.
                rectApresRemplissageBord.X -= cotourTailleEcran / 2 + mTailleBord / 2D
                rectApresRemplissageBord.Y -= cotourTailleEcran / 2 + mTailleBord / 2D
                ' Width and height grow by the band plus the border, so the right and bottom sides
                ' mirror the shifted left and top sides.
                pm.Graphics.DrawRectangle(New Drawing.Pen(mContourCouleur, cotourTailleEcran), rectApresRemplissageBord.X, rectApresRemplissageBord.Y, rectApresRemplissageBord.Width + cotourTailleEcran + mTailleBord, rectApresRemplissageBord.Height + cotourTailleEcran + mTailleBord)


                Dim taillePoliceContour As Single = ContourPolice.Size

                Dim fontTexteContour As New Font(ContourPolice.FontFamily, taillePoliceContour, ContourPolice.Style, GraphicsUnit.Pixel)
                Dim tailleTexteContour As SizeF = pm.Graphics.MeasureString(mContourTexte, fontTexteContour)
                ' Line count of the caption. It multiplies the band thickness in the growth loop
                ' below.
                Dim nbLine As Integer = Conversion.GetNbLineFromString(mContourTexte)
                ' The caption font grows one pixel at a time until its measured height is
                ' greater than the contour thickness times the line count. Each line is
                ' therefore at least as tall as the contour band. The size never shrinks below
                ' ContourPolice.Size, which is reused as a pixel size. An empty text measures
                ' nothing at any size, so it keeps that size.
                While mContourTexte <> "" AndAlso tailleTexteContour.Height <= (cotourTailleEcran * nbLine)
                    taillePoliceContour += 1
                    fontTexteContour = New Font(ContourPolice.FontFamily, taillePoliceContour, ContourPolice.Style, GraphicsUnit.Pixel)
                    tailleTexteContour = pm.Graphics.MeasureString(mContourTexte, fontTexteContour)
                End While

                ' The caption is drawn only when the final pixel size is above 5. After the loop,
                ' that size is either the starting ContourPolice.Size or the grown size.
                If taillePoliceContour > 5 Then
                    ' The caption box sits above the band, with its bottom on the band's path
                    ' line. Its left side lies one band plus one border width further left. With X
                    ' 94, band 10 and border 2, it starts at X 82.
                    Dim posPoint As PointF = New PointF(rectApresRemplissageBord.X - cotourTailleEcran - mTailleBord, rectApresRemplissageBord.Y - tailleTexteContour.Height)
                    ' The caption background is filled in the band colour over exactly the
                    ' measured text size.
                    pm.Graphics.FillRectangle(New Drawing.Pen(mContourCouleur, cotourTailleEcran).Brush, New RectangleF(posPoint, tailleTexteContour))
                    pm.Graphics.DrawString(mContourTexte, fontTexteContour, New Drawing.Pen(mContourTexteCouleur).Brush, posPoint)
                End If
            End If

            '6. Icone information si elle existe
            If mIconeInformation IsNot Nothing Then
                ' Same visibility test as for the contour. A visible body puts the information
                ' icon inside the marker rectangle; otherwise the icon is laid out around the
                ' title box.
                If mIcone IsNot Nothing OrElse mCouleurBord.A <> 0 OrElse mCouleurFond.A <> 0 Then
                    Dim rectIconeInfo As RectangleF = New RectangleF
                    ' The icon takes at most a third of each side and is then made square on the
                    ' smaller side. Example: a 90 by 60 rectangle gives 30 by 20, then 20 by 20,
                    ' so a Bas_Droite icon covers the last 20 pixels of each side.
                    Dim taille As SizeF = New SizeF((rect.Width / 3), (rect.Height / 3))   'Taille max 1/3 du rectangle

                    If taille.Width > taille.Height Then
                        taille.Width = taille.Height
                    ElseIf taille.Width < taille.Height Then
                        taille.Height = taille.Width
                    End If

                    Select Case mIconeInformationPosition
                        Case ePositionIconeInfo.Haut_Gauche
                            rectIconeInfo = New RectangleF((rect.X), (rect.Y), taille.Width, taille.Height)
                        Case ePositionIconeInfo.Haut_Droite
                            rectIconeInfo = New RectangleF(rect.X + rect.Width - taille.Width, rect.Y, taille.Width, taille.Height)
                        Case ePositionIconeInfo.Bas_Gauche
                            rectIconeInfo = New RectangleF((rect.X), (rect.Y + rect.Height - taille.Height), taille.Width, taille.Height)
                        Case ePositionIconeInfo.Bas_Droite
                            rectIconeInfo = New RectangleF(rect.X + rect.Width - taille.Width, rect.Y + rect.Height - taille.Height, taille.Width, taille.Height)
                        Case ePositionIconeInfo.Milieu
                            rectIconeInfo = New RectangleF((rect.X + rect.Width / 2) - taille.Width / 2, (rect.Y + rect.Height / 2) - taille.Height / 2, taille.Width, taille.Height)
                    End Select

                    pm.Graphics.DrawImage(mIconeInformation, rectIconeInfo)

                Else
                    Dim rectIconeInfo As RectangleF = New RectangleF
                    ' Native size of the information icon, made square on its smaller side. It is
                    ' not scaled by zoom in this branch. Example: 24 by 16 becomes 16 by 16.
                    Dim tailleIconeInfo As SizeF = mIconeInformation.Size
                    If tailleIconeInfo.Width > tailleIconeInfo.Height Then
                        tailleIconeInfo.Width = tailleIconeInfo.Height
                    ElseIf tailleIconeInfo.Width < tailleIconeInfo.Height Then
                        tailleIconeInfo.Height = tailleIconeInfo.Width
                    End If


                    ' Adds the band thickness when the contour is shown, so the icon is pushed out
                    ' past the band that wraps the title.
                    Dim tailleCalculAvecContour As New SizeF(tailleIconeInfo.Width, tailleIconeInfo.Height)
                    If mContourAffiche = True Then
                        tailleCalculAvecContour = New SizeF(tailleIconeInfo.Width + cotourTailleEcran, tailleIconeInfo.Height + cotourTailleEcran)
                    End If


                    Select Case mIconeInformationPosition
                        Case ePositionIconeInfo.Haut_Gauche
                            ' Net effect: X is the title X minus the band, and Y is the title Y
                            ' minus the icon height minus the band. The icon therefore sits just
                            ' above the title's top-left corner. Example: a 16-pixel icon, band 5
                            ' and a title at (200, 100) give (195, 79).
                            rectIconeInfo = New RectangleF(rectTitre.X - tailleCalculAvecContour.Width + tailleIconeInfo.Width, rectTitre.Y - (tailleCalculAvecContour.Height), tailleIconeInfo.Width, tailleIconeInfo.Height)
                        Case ePositionIconeInfo.Haut_Droite
                            ' Starts at the title's right edge, raised by the icon height plus the
                            ' band. Bas_Droite below mirrors this under the title.
                            rectIconeInfo = New RectangleF(rectTitre.X + rectTitre.Width, rectTitre.Y - tailleCalculAvecContour.Height, tailleIconeInfo.Width, tailleIconeInfo.Height)
                        Case ePositionIconeInfo.Bas_Gauche
                            ' Because the icon is square, adding the computed height and
                            ' subtracting the icon width leaves Y at the title bottom plus the
                            ' band. The icon lands just below the title's bottom-left corner, with
                            ' X shifted left by the band.
                            rectIconeInfo = New RectangleF(rectTitre.X - tailleCalculAvecContour.Width + tailleIconeInfo.Width, rectTitre.Y + rectTitre.Height + tailleCalculAvecContour.Height - tailleIconeInfo.Width, tailleIconeInfo.Width, tailleIconeInfo.Height)
                        Case ePositionIconeInfo.Bas_Droite
                            rectIconeInfo = New RectangleF(rectTitre.X + rectTitre.Width, rectTitre.Y + rectTitre.Height + tailleCalculAvecContour.Height - tailleIconeInfo.Width, tailleIconeInfo.Width, tailleIconeInfo.Height)
                        Case ePositionIconeInfo.Milieu
                            ' Centred on the title box, ignoring the band.
                            rectIconeInfo = New RectangleF((rectTitre.X + rectTitre.Width / 2D) - tailleIconeInfo.Width / 2, (rectTitre.Y + rectTitre.Height / 2D) - tailleIconeInfo.Height / 2, tailleIconeInfo.Width, tailleIconeInfo.Height)
                    End Select

                    pm.Graphics.DrawImage(mIconeInformation, rectIconeInfo)

                End If

            End If
        Else
            'Affichage spécifique pour le capteur pas existant lors du changement de zoom brutal (passage d'un zoom 25% à 300%)
            Dim c As Color = Color.Black
            If mContourAffiche = True Then
                c = mContourCouleur
            End If
            ' Hidden marker: a dot of mTaillePointCapteurNonVisible (5 by 5 by default) centred
            ' where the rectangle would be. It is black, or in the band colour when a contour is
            ' shown.
            Dim rectPoint As New RectangleF(rect.X + rect.Width / 2 - mTaillePointCapteurNonVisible.Width / 2D, rect.Y + rect.Height / 2 - mTaillePointCapteurNonVisible.Height / 2D, mTaillePointCapteurNonVisible.Width, mTaillePointCapteurNonVisible.Height)
            pm.Graphics.FillEllipse(New Drawing.Pen(c).Brush, rectPoint)

        End If


    End Sub

    ''' <summary>
    ''' Calcule la taille du rectangle du capteur en fonction de sa taille
    ''' dans le zoom courant
    ''' </summary>
    ''' <param name="pm"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRectangle(ByVal pm As LidePlan2) As System.Drawing.RectangleF
        ' Size rule shared with TailleSurPlan and CapteurEstAfficheSelonTaille. The icon size is
        ' scaled by mTaille percent, divided by the plan Width and Height, multiplied by 100 and
        ' converted with TaillePlanVersControlZoom. Example: a 32-pixel icon at mTaille 100 on a
        ' plan 800 wide gives 32 / 800 * 100 = 4 before conversion.
        Dim taille As System.Drawing.SizeF
        If mIcone IsNot Nothing Then
            taille = New System.Drawing.SizeF((mIcone.Width * (mTaille / 100)) / pm.Width * 100, (mIcone.Height * (mTaille / 100)) / pm.Height * 100)
            taille = pm.TaillePlanVersControlZoom(taille)
            ' If either converted side exceeds the icon's pixel size, the whole size becomes the
            ' icon's own size, so zooming in never draws the icon larger than its native size.
            If taille.Width > mIcone.Width OrElse taille.Height > mIcone.Height Then
                taille = CType(mIcone.Size, System.Drawing.SizeF)
            End If
        Else
            ' Without an icon, the same formula uses a square of mBaseTailleSansIcone, clamped to
            ' that side. Example: 64 at mTaille 50 on a plan 800 wide gives 64 * 0.5 / 800 * 100 =
            ' 4.
            taille = New System.Drawing.SizeF((mBaseTailleSansIcone * (mTaille / 100)) / pm.Width * 100, (mBaseTailleSansIcone * (mTaille / 100)) / pm.Height * 100)
            taille = pm.TaillePlanVersControlZoom(taille)
            If taille.Width > mBaseTailleSansIcone OrElse taille.Height > mBaseTailleSansIcone Then
                taille = CType(New Drawing.Size(mBaseTailleSansIcone, mBaseTailleSansIcone), SizeF)
            End If
        End If

        ' Position is converted with a second argument of 0, and the size is split around the
        ' result, so the converted point becomes the rectangle's centre.
        Dim p As System.Drawing.PointF = pm.CoordonneesPlanVersControlZoom(mPosition, 0)
        Dim ptBase As New Drawing.PointF(p.X - taille.Width / 2, p.Y - taille.Height / 2)

        Return New Drawing.RectangleF(ptBase, taille)
    End Function

    ''' <summary>
    ''' Recomputes the title box that Dessiner draws, without drawing it. It differs in three ways:
    ''' text is measured with TextRenderer.MeasureText in whole pixels, the band thickness is not
    ''' raised to the minimum of 5, and the border shift is skipped when mCouleurBord equals
    ''' Color.Transparent.
    ''' </summary>
    Public Function GetRectangleTexte(ByVal pm As LidePlan2) As RectangleF
        Dim rectTitre As System.Drawing.Rectangle
        Dim texte As String = ""
        If mAfficherTitreVueGenerale = True Then
            texte = mTitre & Environment.NewLine & mValeurCouranteStr & mUnite
        Else
            texte = mValeurCouranteStr & mUnite
        End If

        Dim cotourTailleEcran As Single
        cotourTailleEcran = mContourTaille * mTaille / 100

        Dim rect As Drawing.RectangleF = GetRectangle(pm)

        'Taille de la police pour le titre
        Dim ratioZoom As Integer = 100
        If pm.AUneZoneADessiner Then
            ratioZoom = DoubleToIntegerProche(pm.ZoneADessiner.Width)
        End If
        ' Same zoom scaling as in Dessiner. In VB the / operator always divides in floating point,
        ' so these integer operands give the same factor as the 100D used there.
        Dim fontSizeInPoints As Single = mPoliceTitre.SizeInPoints * ((100 - ratioZoom) / 100 + 1)
        If fontSizeInPoints > 0 Then
            Dim fontTexte As New Drawing.Font(mPoliceTitre.FontFamily, fontSizeInPoints, mPoliceTitre.Style, GraphicsUnit.Pixel)
            Dim tailleTexte As Size = System.Windows.Forms.TextRenderer.MeasureText(texte, fontTexte)
            Dim decalageX As Single = (rect.Width - tailleTexte.Width) / 2
            Dim decalageY As Single = (rect.Height - tailleTexte.Height) / 2
            ' Color equality also compares the named-colour identity. Only Color.Transparent
            ' itself skips the border shift; an ARGB colour with zero alpha still gets it.
            Select Case mPositionTitre
                Case ePositionTitre.Haut
                    rectTitre = New Rectangle(DoubleToIntegerProche(rect.X + decalageX), _
                                                DoubleToIntegerProche(rect.Y - tailleTexte.Height), _
                                                tailleTexte.Width, _
                                                tailleTexte.Height)

                    'Décalage du contour
                    If Me.ContourAffiche = True Then rectTitre.Y -= DoubleToIntegerProche(cotourTailleEcran)
                    'Décalage du bord
                    If mCouleurBord <> Color.Transparent Then rectTitre.Y -= mTailleBord
                Case ePositionTitre.Bas
                    rectTitre = New Rectangle(DoubleToIntegerProche(rect.X + decalageX), _
                                                DoubleToIntegerProche(rect.Y + rect.Height), _
                                                tailleTexte.Width, _
                                                tailleTexte.Height)

                    'Décalage du contour
                    If Me.ContourAffiche = True Then rectTitre.Y += DoubleToIntegerProche(cotourTailleEcran)
                    'Décalage du bord
                    If mCouleurBord <> Color.Transparent Then rectTitre.Y += mTailleBord
                Case ePositionTitre.Gauche
                    rectTitre = New Rectangle(DoubleToIntegerProche(rect.X - tailleTexte.Width), _
                                                DoubleToIntegerProche(rect.Y + decalageY), _
                                                tailleTexte.Width, _
                                                tailleTexte.Height)

                    'Décalage du contour
                    If Me.ContourAffiche = True Then rectTitre.X -= DoubleToIntegerProche(cotourTailleEcran)
                    'Décalage du bord
                    If mCouleurBord <> Color.Transparent Then rectTitre.X -= mTailleBord
                Case ePositionTitre.Droite
                    rectTitre = New Rectangle(DoubleToIntegerProche(rect.X + rect.Width), _
                                                DoubleToIntegerProche(rect.Y + decalageY), _
                                                tailleTexte.Width, _
                                                tailleTexte.Height)

                    'Décalage du contour
                    If Me.ContourAffiche = True Then rectTitre.X += DoubleToIntegerProche(cotourTailleEcran)
                    'Décalage du bord
                    If mCouleurBord <> Color.Transparent Then rectTitre.X += mTailleBord
                Case ePositionTitre.Milieu
                    rectTitre = New Rectangle(DoubleToIntegerProche((rect.X + (rect.Width / 2) - (tailleTexte.Width / 2))), _
                                                DoubleToIntegerProche(rect.Y + (rect.Height / 2) - (tailleTexte.Height / 2)), _
                                                tailleTexte.Width, _
                                                tailleTexte.Height)


            End Select

            ' Converted to RectangleF so callers get float coordinates like GetRectangle.
            Return CType(rectTitre, RectangleF)
        Else
            ' A font size that is not positive returns Nothing, which for RectangleF is the empty
            ' rectangle at 0,0 with zero size, so IsEmpty is true.
            Return Nothing
        End If
    End Function

#Region "------------ICloneable-----------------"

    ''' <summary>
    ''' Overridable, so a derived class can return its own type. Here a new PMCapteur2 is filled by
    ''' CopierDepuis and shares the same reference fields as the source.
    ''' </summary>
    Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
        Dim c As New PMCapteur2
        c.CopierDepuis(Me)
        Return c
    End Function

    ''' <summary>
    ''' Overwrites every field of this instance from c. It uses a different order from the copy
    ''' constructor but covers the same set. Font, Image and Tag objects are shared, not duplicated,
    ''' and passing Me leaves the object unchanged.
    ''' </summary>
    Public Sub CopierDepuis(ByVal c As PMCapteur2)
        mNumEcran = c.mNumEcran
        mAfficherTitreVueGenerale = c.mAfficherTitreVueGenerale
        mTitre = c.mTitre
        mValeurCouranteStr = c.mValeurCouranteStr
        mUnite = c.mUnite
        mTailleCacherCapteur = c.mTailleCacherCapteur
        mTaille = c.mTaille
        mPosition = c.mPosition
        mCouleurFond = c.mCouleurFond
        mCouleurBord = c.mCouleurBord
        mCouleurTexte = c.mCouleurTexte
        mCouleurFondTitre = c.mCouleurFondTitre
        mCouleurBordTitre = c.mCouleurBordTitre
        mPoliceTitre = c.mPoliceTitre
        mPositionTitre = c.mPositionTitre
        mAfficherTitreVueGenerale = c.mAfficherTitreVueGenerale
        mIcone = c.Icone()

        mBaseTailleSansIcone = c.mBaseTailleSansIcone
        mEstSelectionne = c.mEstSelectionne
        mEstIconeDuLogiciel = c.mEstIconeDuLogiciel
        NomIcone = c.NomIcone


        mContourAffiche = c.mContourAffiche
        mContourCouleur = c.mContourCouleur
        mContourPolice = c.mContourPolice
        mContourTaille = c.mContourTaille
        mContourTexteCouleur = c.mContourTexteCouleur
        mContourTexte = c.mContourTexte

        mIconeInformation = c.mIconeInformation
        mIconeInformationPosition = c.mIconeInformationPosition


        mNomIcone = c.mNomIcone
        mNomReel = c.mNomReel
        mTailleBord = c.mTailleBord
        mTaillePointCapteurNonVisible = c.mTaillePointCapteurNonVisible
        Me.Tag = c.Tag
    End Sub

#End Region

#End Region


End Class
