''' <summary>
''' Custom-painted tile showing one measurement. The Paint handler draws a name band 40 px high at
''' the top and, below it, a frame coloured by Etat that holds the measure value in the middle,
''' Details1 at the top edge and Details2 and Details3 at the bottom edge. The measure and the name
''' are drawn at the largest Arial size that fits, found by shrinking the font one step at a time.
''' The setters of the displayed values call Invalidate so that the tile repaints.
''' </summary>
Public Class UCCaseMesure

    ''' <summary>
    ''' The aliases share their numeric values, so painting gives Ok the Normal colours and gives
    ''' AlarmeBas and AlarmeHaut the EnAlarme colours.
    ''' </summary>
    Public Enum eEtat
        Normal
        Acquitte
        EnAlarme
        CycleEnCours
        ' Names that 003 uses for the same states.
        Ok = Normal
        AlarmeBas = EnAlarme
        AlarmeHaut = EnAlarme
    End Enum


    ''' <summary>
    ''' Height in pixels of the name band, which sits above the frame.
    ''' </summary>
    Const HAUTEUR_TITRE As Integer = 40


    Private mNom As String = ""
    ''' <summary>
    ''' Unlike the other displayed properties, setting Nom does not call Invalidate, so a new name
    ''' appears only on the next repaint.
    ''' </summary>
    Public Property Nom As String
        Get
            Return mNom
        End Get
        Set(ByVal value As String)
            mNom = value
        End Set
    End Property


    Private mMesure As String = ""
    Public Property Mesure As String
        Get
            Return mMesure
        End Get
        Set(ByVal value As String)
            mMesure = value
            ' Requests a repaint so the new value is drawn.
            Invalidate()
        End Set
    End Property


    Private mSigleUnite As String = ""
    Public Property SigleUnite As String
        Get
            Return mSigleUnite
        End Get
        Set(ByVal value As String)
            mSigleUnite = value
            Invalidate()
        End Set
    End Property


    Private mEtat As eEtat = eEtat.Normal
    Public Property Etat As eEtat
        Get
            Return mEtat
        End Get
        Set(ByVal value As eEtat)
            mEtat = value
            Invalidate()
        End Set
    End Property


    Private mDetails1 As String = ""
    Public Property Details1 As String
        Get
            Return mDetails1
        End Get
        Set(ByVal value As String)
            mDetails1 = value
            Invalidate()
        End Set
    End Property

    Private mDetails2 As String = ""
    Public Property Details2 As String
        Get
            Return mDetails2
        End Get
        Set(ByVal value As String)
            mDetails2 = value
            Invalidate()
        End Set
    End Property

    Private mDetails3 As String = ""
    Public Property Details3 As String
        Get
            Return mDetails3
        End Get
        Set(ByVal value As String)
            mDetails3 = value
            Invalidate()
        End Set
    End Property


    Public Sub New()

        ' Cette méthode est requise par le Concepteur Windows Forms.
        InitializeComponent()

        ' Ajoutez toute initialisation après l'appel de InitializeComponent().
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or _
                 ControlStyles.DoubleBuffer, True)

    End Sub


    Private Sub UCCaseMesure_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim g As Graphics = e.Graphics
        Dim couleur_fond As Color = System.Drawing.Color.White
        ' Clears to the parent's background colour so the 10 px margin blends with it; a tile
        ' without a parent clears to white.
        If Me.Parent IsNot Nothing Then
            couleur_fond = Me.Parent.BackColor
        End If
        g.Clear(couleur_fond)


        'Couleur du cadre
        Dim r As Rectangle = New Rectangle(10, 10 + HAUTEUR_TITRE, Width - 20, Height - 20 - HAUTEUR_TITRE)
        Dim couleur_cadre As Color
        Dim couleur_fond_cadre As Color
        Select Case mEtat
            Case eEtat.Normal
                couleur_cadre = Color.DarkGreen
                couleur_fond_cadre = Color.LightGreen

            Case eEtat.Acquitte
                couleur_cadre = Color.Orange
                couleur_fond_cadre = Color.Gold
            Case eEtat.EnAlarme
                couleur_cadre = Color.DarkRed
                couleur_fond_cadre = Color.Red

            Case eEtat.CycleEnCours
                couleur_cadre = Color.DarkBlue
                couleur_fond_cadre = Color.LightSkyBlue
        End Select

        'Fond du cadre
        Using pinceau_fond_cadre As New SolidBrush(couleur_fond_cadre), stylo_cadre As New Pen(couleur_cadre)
            g.FillRectangle(pinceau_fond_cadre, r)
            g.DrawRectangle(stylo_cadre, r)
        End Using

        'La mesure
        Dim texte As String = mMesure
        ' Starting at MaxValue forces at least one pass through the shrinking loop.
        Dim taille_texte As New SizeF(Single.MaxValue, Single.MaxValue)
        Dim taille_police_texte As Integer = 20
        Dim police_texte As New Font("Arial", taille_police_texte)

        ' Each pass creates a font at the current size, then decrements the counter and measures.
        ' For example, if sizes 20 and 19 overflow but 18 fits, the loop ends holding the size-18
        ' font with the counter at 17.
        While (taille_texte.Width >= r.Width OrElse taille_texte.Height >= r.Height) AndAlso taille_police_texte > 0
            police_texte.Dispose()
            police_texte = New Font("Arial", taille_police_texte)
            taille_police_texte = taille_police_texte - 1
            taille_texte = g.MeasureString(texte, police_texte)
        End While

        ' The counter is one below the font size, so the text is drawn only when the fitting font
        ' is at least size 2.
        If taille_police_texte > 0 Then
            g.DrawString(texte, police_texte, Brushes.Black, r.X + (r.Width - taille_texte.Width) / 2, r.Y + (r.Height - taille_texte.Height) / 2)
        End If


        'Détails1
        police_texte.Dispose()
        ' Details1 is drawn bold and centred, 2 px below the top of the frame.
        police_texte = New Font("Arial", 12, FontStyle.Bold)
        texte = mDetails1
        taille_texte = g.MeasureString(texte, police_texte)
        g.DrawString(texte, police_texte, Brushes.Black, r.X + (r.Width - taille_texte.Width) / 2, r.Y + 2)

        'Détails2
        police_texte.Dispose()
        police_texte = New Font("Arial", 10)
        texte = mDetails2
        taille_texte = g.MeasureString(texte, police_texte)
        ' Details2 sits one line above Details3. For example, a 16 px line puts Details3 18 px and
        ' Details2 36 px above the frame bottom.
        g.DrawString(texte, police_texte, Brushes.Black, r.X + (r.Width - taille_texte.Width) / 2, r.Y + (r.Height - (taille_texte.Height + 2) * 2))

        'Détails3
        police_texte.Dispose()
        police_texte = New Font("Arial", 10, FontStyle.Bold)
        texte = mDetails3
        taille_texte = g.MeasureString(texte, police_texte)
        ' Details3 sits one measured line plus 2 px above the bottom of the frame.
        g.DrawString(texte, police_texte, Brushes.Black, r.X + (r.Width - taille_texte.Width) / 2, r.Y + (r.Height - (taille_texte.Height + 2) * 1))

        'Le nom
        r = New Rectangle(10, 10, Width - 20, HAUTEUR_TITRE)
        taille_texte = New SizeF(Single.MaxValue, Single.MaxValue)
        ' The name starts larger than the measure, at 30, and shrinks until it fits inside the 40
        ' px band.
        taille_police_texte = 30
        police_texte.Dispose()
        police_texte = New Font("Arial", taille_police_texte)

        While (taille_texte.Width >= r.Width OrElse taille_texte.Height >= r.Height) AndAlso taille_police_texte > 0
            police_texte.Dispose()
            police_texte = New Font("Arial", taille_police_texte)
            taille_police_texte = taille_police_texte - 1
            taille_texte = g.MeasureString(mNom, police_texte)
        End While

        If taille_police_texte > 0 Then
            g.DrawString(mNom, police_texte, Brushes.Black, r.X + (r.Width - taille_texte.Width) / 2, r.Y + (r.Height - taille_texte.Height) / 2)
        End If
        police_texte.Dispose()

    End Sub

End Class
