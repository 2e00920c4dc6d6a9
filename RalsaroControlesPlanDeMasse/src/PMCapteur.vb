' Draws one sensor box on a plan. The box's position and size are stored in the plan's coordinate
' space, rescaled into the space of the PMPoste that holds it, then passed through the LidePlan
' zoom conversions. Dessiner calls GetRectangle for the on-screen box, fills it, optionally writes
' the title under it, writes the current value and unit centred inside, and draws the border last.
' Both texts are fitted by shrinking the font until Mesurer reports that the text fits.
Imports System.Drawing.Drawing2D

Public Class PMCapteur


    Private mNumCapteur As Integer = 0
    Public Property NumCapteur() As Integer
        Get
            Return mNumCapteur
        End Get
        Set(ByVal value As Integer)
            mNumCapteur = value
        End Set
    End Property
    ''' <summary>Codes of the sensor types held by TypeCapteur.</summary>
    Public Enum eTypeCapteur
        Autre
        BlocCapteur
        Compresseur
        Compteur
        Debitmetre
        Horloge
        Pesage
        CapteurImpulsionnel
        InfoTexte
    End Enum
    ''' <summary>
    ''' Stored as a plain Integer rather than eTypeCapteur, so the default 0 corresponds to Autre
    ''' and any other integer is accepted unchanged.
    ''' </summary>
    Private mTypeCapteur As Integer = 0
    Public Property TypeCapteur() As Integer
        Get
            Return mTypeCapteur
        End Get
        Set(ByVal value As Integer)
            mTypeCapteur = value
        End Set
    End Property

    Private mNumPoste As Integer = 0
    Public Property NumPoste() As Integer
        Get
            Return mNumPoste
        End Get
        Set(ByVal value As Integer)
            mNumPoste = value
        End Set
    End Property


    Private mTitre As String = ""
    Public Property Titre() As String
        Get
            Return mTitre
        End Get
        Set(ByVal value As String)
            mTitre = value
        End Set
    End Property

    Private mValeurCouranteStr As String = ""
    Public Property ValeurCouranteStr() As String
        Get
            Return mValeurCouranteStr
        End Get
        Set(ByVal value As String)
            mValeurCouranteStr = value
        End Set
    End Property
    Private Enum eEtatCapteur
        Normal
        EnArlame

    End Enum
    Private mEtatCourant As eEtatCapteur = eEtatCapteur.Normal

    Private mUnite As String = ""
    Public Property Unite() As String
        Get
            Return mUnite
        End Get
        Set(ByVal value As String)
            mUnite = value
        End Set
    End Property


    ''' <summary>
    ''' Expressed in the plan's units, not pixels; TailleSurEcran and GetRectangle rescale it
    ''' against pm.Taille and pmp.Taille.
    ''' </summary>
    Private mTaille As System.Drawing.Size = New Size(5, 5)
    Public Property Taille() As System.Drawing.Size
        Get
            Return mTaille
        End Get
        Set(ByVal value As System.Drawing.Size)
            mTaille = value
        End Set
    End Property

    ''' <summary>
    ''' Default indexed property, so capteur(pm, pmp) reads it. Each side is mTaille divided by the
    ''' plan size and multiplied by the poste size: width 50 on a 1000-wide plan in a 200-wide poste
    ''' gives 10. No zoom is applied here, unlike GetRectangle.
    ''' </summary>
    Default Public ReadOnly Property TailleSurEcran(ByVal pm As LidePlan, ByVal pmp As PMPoste) As System.Drawing.Size
        Get
            Dim width As Integer = Conversion.DoubleToIntegerProche(mTaille.Width / pm.Taille.Width * pmp.Taille.Width)
            Dim height As Integer = Conversion.DoubleToIntegerProche(mTaille.Height / pm.Taille.Height * pmp.Taille.Height)
            Return New Size(width, height)

        End Get
    End Property

    Private mPosition As System.Drawing.Point = New Point(0, 0)
    Public Property Position() As System.Drawing.Point
        Get
            Return mPosition
        End Get
        Set(ByVal value As System.Drawing.Point)
            mPosition = value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same scaling as TailleSurEcran plus the poste's offset. X 50 with plan width 1000
    ''' and poste width 200 at X 300 gives 50/1000*200+300 = 310. Zoom is not applied.
    ''' </summary>
    Public ReadOnly Property PositionSurEcran(ByVal pm As LidePlan, ByVal pmp As PMPoste) As Point
        Get
            Dim X As Integer = Conversion.DoubleToIntegerProche(mPosition.X / pm.Taille.Width * pmp.Taille.Width + pmp.Position.X)
            Dim Y As Integer = Conversion.DoubleToIntegerProche(mPosition.Y / pm.Taille.Height * pmp.Taille.Height + pmp.Position.Y)
            Return New Point(X, Y)
        End Get
    End Property

    Private mCouleurFond As System.Drawing.Color = Color.White
    Public Property CouleurFond() As System.Drawing.Color
        Get
            Return mCouleurFond
        End Get
        Set(ByVal value As System.Drawing.Color)
            mCouleurFond = value
        End Set
    End Property
    Private mCouleurTexte As System.Drawing.Color = Color.Black
    Public Property CouleurTexte() As System.Drawing.Color
        Get
            Return mCouleurTexte
        End Get
        Set(ByVal value As System.Drawing.Color)
            mCouleurTexte = value
        End Set
    End Property
    Private mAfficherTitreVueGenerale As Boolean = True
    Public Property AfficherTitreVueGenerale() As Boolean
        Get
            Return mAfficherTitreVueGenerale
        End Get
        Set(ByVal value As Boolean)
            mAfficherTitreVueGenerale = value
        End Set
    End Property

    ''' <summary>
    ''' Recomputes the PositionSurEcran and TailleSurEcran values, then maps both through the
    ''' LidePlan zoom conversions, so the rectangle is in control pixels; all drawing in Dessiner is
    ''' placed relative to it.
    ''' </summary>
    Friend Function GetRectangle(ByVal pm As LidePlan, ByVal pmp As PMPoste) As System.Drawing.Rectangle

        Dim ptSurEcran As New Point(Conversion.DoubleToIntegerProche(mPosition.X / pm.Taille.Width * pmp.Taille.Width + pmp.Position.X), _
            Conversion.DoubleToIntegerProche(mPosition.Y / pm.Taille.Height * pmp.Taille.Height + pmp.Position.Y))
        Dim tailleEcran As New Size(Conversion.DoubleToIntegerProche(mTaille.Width / pm.Taille.Width * pmp.Taille.Width), _
            Conversion.DoubleToIntegerProche(mTaille.Height / pm.Taille.Height * pmp.Taille.Height))

        Return New Rectangle(pm.CoordonneesPlanVersControlZoom(ptSurEcran, 0), pm.TaillePlanVersControlZoom(tailleEcran))


    End Function

    ''' <summary>
    ''' Méthode de dessin
    ''' </summary>
    Friend Sub Dessiner(ByVal pm As LidePlan, ByVal pmp As PMPoste)

        Dim NomPolice As String = "Arial"

        Dim Rect As Rectangle = GetRectangle(pm, pmp)

        Using fond As New SolidBrush(mCouleurFond)
            pm.Graphics.FillRectangle(fond, Rect)
        End Using
        'Titre
        If mAfficherTitreVueGenerale = True Then
            ' The title sits just below the box. It starts at 10 points and drops one point per
            ' step until its measured width fits the box width; if it reaches 0, no title is
            ' drawn.
            Dim TailleGlobale As Single = 10.0F
            Dim texteTitre = mTitre & " (" & mNumCapteur.ToString & ")"
            Dim Taille = Mesurer(pm.Graphics, texteTitre, New Font("Arial", TailleGlobale, FontStyle.Regular))
            While Taille.Width > Rect.Width
                TailleGlobale = TailleGlobale - 1
                If TailleGlobale <= 0 Then Exit While
                Taille = Mesurer(pm.Graphics, texteTitre, New Font("Arial", TailleGlobale, FontStyle.Regular))
            End While
            If TailleGlobale > 0 Then
                Dim x As Integer = Conversion.DoubleToIntegerProche((Rect.Width - Taille.Width) / 2)
                ' The white strip with its black outline spans the full box width and exactly the
                ' measured text height, with the text centred horizontally in it.
                pm.Graphics.FillRectangle(Brushes.White, Rect.X, Rect.Y + Rect.Height, Rect.Width, Taille.Height)
                pm.Graphics.DrawRectangle(Pens.Black, Rect.X, Rect.Y + Rect.Height, Rect.Width, Taille.Height)
                Using police As New Font("Arial", TailleGlobale, FontStyle.Regular)
                    pm.Graphics.DrawString(texteTitre, police, Brushes.Black, Rect.X + x, Rect.Y + Rect.Height)
                End Using
                Dim hauteurTitre As Integer = Conversion.DoubleToIntegerProche(Taille.Height)
            End If
        End If

        Dim Texte As String
        Texte = mValeurCouranteStr

        If Me.mUnite.Length > 0 Then
            Texte = Texte & " " & mUnite
        End If

        ' The value text uses a bold, pixel-sized font shrunk by 0.25 each step (10, 9.75, 9.5 and
        ' so on) until it fits both the box height and the box width plus 2 pixels of margin.
        ' Nothing is written if the size reaches 0.
        Dim TailleGlobaleTexte As Single = 10.0F
        Dim Taille2 = Mesurer(pm.Graphics, Texte, New Font(NomPolice, TailleGlobaleTexte, FontStyle.Bold, GraphicsUnit.Pixel))
        While Taille2.Width > Rect.Width + 2 OrElse Taille2.Height > Rect.Height 'Marge
            TailleGlobaleTexte = TailleGlobaleTexte - 0.25F
            If TailleGlobaleTexte <= 0 Then Exit While
            Taille2 = Mesurer(pm.Graphics, Texte, New Font(NomPolice, TailleGlobaleTexte, FontStyle.Bold, GraphicsUnit.Pixel))
        End While
        If TailleGlobaleTexte > 0 Then
            Dim x As Integer = Conversion.DoubleToIntegerProche((Rect.Width + 2 - Taille2.Width) / 2)
            Dim y As Integer = Conversion.DoubleToIntegerProche((Rect.Height / 2) - (Taille2.Height / 2))
            Using police As New Font(NomPolice, TailleGlobaleTexte, FontStyle.Bold, GraphicsUnit.Pixel), pinceau As New SolidBrush(mCouleurTexte)
                pm.Graphics.DrawString(Texte, police, pinceau, Rect.X + x, Rect.Y + y)
            End Using
        End If
        ' Drawn last so the border stays on top of the background fill and the value text.
        Dim stylo As New Pen(Color.Black, 1)
        pm.Graphics.DrawRectangle(stylo, Rect)
        stylo.Dispose()
    End Sub

    ''' <summary>
    ''' Takes ownership of the font: the Using block disposes it after measuring, so callers pass a
    ''' freshly created Font and must not use it afterwards.
    ''' </summary>
    Private Shared Function Mesurer(ByVal g As Graphics, ByVal texte As String, ByVal police As Font) As SizeF
        Using police
            Return g.MeasureString(texte, police)
        End Using
    End Function

End Class
