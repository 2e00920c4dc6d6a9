Imports Ralsaro.Controles
Imports System.ComponentModel
Imports System.Math

Partial Public Class SelviLin
    Inherits UserControl
    Implements ICloneable

#Region "Déclaration des attributs du contrôle"

    Private components As IContainer

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        'SelviLin
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Name = "SelviLin"
        Me.Size = New System.Drawing.Size(405, 294)
        Me.ResumeLayout(False)

    End Sub


    ' distances échelles
    Dim DISTANCE_ECHELLE_GAUCHE As Integer = 70
    Dim DISTANCE_ECHELLE_DROITE As Integer = 70
    Dim DISTANCE_ECHELLE_BAS_SANS_LEGENDE As Integer = 40
    ''' <summary>
    ''' This relies on declaration order. If this line came before
    ''' DISTANCE_ECHELLE_BAS_SANS_LEGENDE, it would copy that field's Integer default of 0.
    ''' </summary>
    Dim DISTANCE_ECHELLE_BAS As Integer = DISTANCE_ECHELLE_BAS_SANS_LEGENDE
    Dim DISTANCE_ECHELLE_HAUT As Integer = 5
    Dim DEPASSEMENT_AXE As Integer = 10

    'Évènements
    Event OnAffichageCommentairesModifie As OnAffichageCommentairesModifieEventHandler

    ' propriétés
    Const DEFAULT_Y_MIN As Integer = 0
    Const DEFAULT_Y_MAX As Integer = 20
    Const DEFAULT_PAS_Y As Integer = 1

    Dim m_Graphics As Graphics

    Private mBloquerInvalidate As Boolean = False
#End Region

    Public Sub New()

        ' With UserPaint and AllPaintingInWmPaint, all drawing goes through the paint pass.
        ' DoubleBuffer avoids flicker, and ResizeRedraw repaints on every size change.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.DoubleBuffer Or ControlStyles.UserPaint, True)

    End Sub

#Region "Données"

#Region "Affichage"

#Region "Couleurs"

    Private m_Couleur_Fond As Color = Color.White
    Private m_Couleur_Echelles As Color = Color.Black
    Private m_Epaisseur_Echelle As Single = 1.0

    Private m_Echelle_Bas As Boolean = True
    Private m_Echelle_Haut As Boolean = False
    Private m_Echelle_Droite As Boolean = True
    Private m_Echelle_Gauche As Boolean = True

    Private m_Police_Echelle As New Font("Arial", 8, FontStyle.Bold)
    Private m_Police_Commentaire As New Font("Arial", 9, FontStyle.Regular)
    Private m_Police_Petit_Texte As New Font("Courier New", 7, FontStyle.Italic)
    Private m_Police_Infos_Point As New Font("Arial", 10, FontStyle.Regular)
    Private m_Police_Delimitation_Journee As New Font("Courier New", 8, FontStyle.Italic)

    Private m_Couleur_Axes As Color = Color.LightGray
    Private m_Couleur_Axes_Subrillance As Color = Color.Red
    Private m_Epaisseur_Axes As Single = 0.2!
    Private m_Subrillance_Axe As Boolean = False

#End Region

#Region "Axes"

    ''' <summary>
    ''' Now is read once, when the control is built. The default window is the day before
    ''' construction, in local time.
    ''' </summary>
    Private m_X_Min As DateTime = Now.AddDays(-1)
    Private m_X_Max As DateTime = Now

    Private m_Y_Min As Single = DEFAULT_Y_MIN 'Contiendra la valeur minimum en Y fournie à la création du graphic
    Private m_Y_Max As Single = DEFAULT_Y_MAX 'Contiendra la valeur maximum en Y fournie à la création du graphic

    Public Property Pas_X() As Integer
        Get
            Return m_Pas_X
        End Get
        Set(ByVal Value As Integer)

            ' A zero step gives an infinite ratio here, so it is always replaced. For example,
            ' a one-day span of 86400 s with a step of 600 gives 144 marks, which is above 50.
            ' The step then becomes 86400 / 50 = 1728.
            If (m_X_Max.Subtract(m_X_Min).TotalSeconds / Value) > m_Max_Axe_X Then
                'Si on a dépassé la limite max autorisée
                ' Je reprends le pas
                Dim ts As TimeSpan
                ts = m_X_Max.Subtract(m_X_Min)
                ' The span is divided by the literal 50, not by m_Max_Axe_X. The two only
                ' agree while m_Max_Axe_X keeps its value of 50.
                Value = CInt(Round(ts.TotalSeconds / 50, 0))
            End If

            ' Arrondi du pas 
            Select Case Value
                Case Is >= 86400 ' si la valeur est supérieure à un jour
                    Value = CInt(Round(Value / 86400, 0, MidpointRounding.ToEven) * 86400)
                Case Is >= 3600 ' si la valeur est supérieure à une heure
                    Value = CInt(Round(Value / 3600, 0, MidpointRounding.ToEven) * 3600)
                Case Is >= 1200 ' si la valeur est supérieure à 20 minutes
                    Value = CInt(Round(Value / 1800, 0, MidpointRounding.ToEven) * 1800)
                Case Is >= 120 ' si la valeur est supérieure ou égale à 2 minutes
                    Value = CInt(Round(Value / 300, 0, MidpointRounding.ToEven) * 300)
                Case Is >= 60 ' si la valeur est supérieure ou égale à 1 minute
                    Value = CInt(Round(Value / 60, 0, MidpointRounding.ToEven) * 60)
                Case Else
                    Value = CInt(Round(CDec(Value), 0, MidpointRounding.ToEven))
            End Select

            ' This clamp also catches the zero steps that rounding can produce, so the stored
            ' step is never below m_Min_Pas_X.
            If Value < m_Min_Pas_X Then
                Value = m_Min_Pas_X
            End If

            m_Pas_X = Value

            ' While mBloquerInvalidate is set, callers can change several values with one
            ' repaint. The event below is still raised, even when the value did not change.
            If Not mBloquerInvalidate Then
                Invalidate()
            End If
            RaiseEvent OnPasModifie(Me, New EventArgs)
        End Set
    End Property
    Private m_Pas_X As Integer = 7200

    Public Property Pas_Y() As Single
        Get
            Return m_Pas_Y
        End Get
        Set(ByVal Value As Single)

            ' A zero step gives an infinite ratio here and is always replaced. For example, a
            ' range of 0 to 20 with a step of 0.3 gives about 67 marks. The step becomes 20 /
            ' 50 = 0.4, which the band below turns into 0.5.
            If ((m_Y_Max - m_Y_Min) / Value) > m_Max_Axe_Y Then
                'Si on a dépassé la limite max autorisée
                ' Je reprends le pas
                Value = CSng(Round((m_Y_Max - m_Y_Min) / m_Max_Axe_Y, 2))
            End If

            ' Arrondi du pas 
            Select Case Value
                Case Is <= 1 ' si la valeur est inférieure ou égale à 1
                    ' Steps up to 1 snap to halves. Steps up to 0.25 round to 0 and are then
                    ' raised to m_Min_Pas_Y (0.1), so 0.2 becomes 0.1 and 0.3 becomes 0.5.
                    Value = CSng(Round(Value * 2, 0, MidpointRounding.ToEven) / 2)
                Case Is <= 5 ' si la valeur est inférieure ou égale à 5
                    Value = CSng(Round(Value, 0, MidpointRounding.ToEven))
                Case Is <= 50 ' si la valeur est inférieure ou égale à  50
                    ' For example, 7 gives 1.4, which rounds to 1, so the step becomes 5.
                    Value = CSng(Round(Value / 5, 0, MidpointRounding.ToEven) * 5)
                Case Else
                    Value = CSng(Round(Value / 10, 0, MidpointRounding.ToEven) * 10)
            End Select

            If Value < m_Min_Pas_Y Then
                Value = m_Min_Pas_Y
            End If

            m_Pas_Y = Value
            If Not mBloquerInvalidate Then
                Invalidate()
            End If
            RaiseEvent OnPasModifie(Me, New EventArgs)
        End Set
    End Property
    Private m_Pas_Y As Single = DEFAULT_PAS_Y

    Private mLesEchellesY As New List(Of EchelleY)

#End Region

#Region "Légende"

    Private m_Police_Legende As New Font("Arial", 8)
    ''' <summary>
    ''' This relies on field order, because initializers run in declaration order. If this line
    ''' moved above m_Police_Legende, that field would still be Nothing when read.
    ''' </summary>
    Private m_Police_Legende_Poste As New Font(m_Police_Legende.FontFamily, 10, FontStyle.Bold Or FontStyle.Underline)
    Private m_Espacement_Legende As Integer = 10
    Private mUnite As String = Nothing

#End Region

#Region "Commentaires"

    Private m_Espacement_Commentaire_Texte_Bordure As Integer = 2

#End Region

#Region "Courbes"

    Private m_Lissage_Courbe As Boolean = False
    Private m_Tension_Lissage As Single = 0.3

    Private m_Affichage_Points As Boolean = False

#End Region

#Region "Affichage des éléments du graph"


    Private m_Affichage_Legende As Boolean = True
    Private m_Affichage_Point_Souris_Courbe As Boolean = False
    Private m_Affichage_Axes As Boolean = True
    Private m_Affichage_Lignes As Boolean = True
    Private m_Affichage_Commentaires As Boolean = True
    Private m_Affichage_Delimitation_Jour As Boolean = True
#End Region

#Region "Délimitations de jours"

    Private m_Maximum_Delimatations_Journees As Integer = 10

#End Region

#Region "Alarmes sur capteurs"


    Private mDessinCourbeAlarme As Boolean = True
    Private mTailleCourbeAlarme As Single = 2
    Private mCouleurAlarme As Color = Color.Red

#End Region

#Region "Légende des salles"
    Private mAfficherNumeroSalleLegende As Boolean = True
    Private mAfficherSalleLegende As Boolean = True
    Private mAfficherSallesACoteDesCapteurs As Boolean = False
    Private mMaximumLibelleAxe As Integer = 100
#End Region

#End Region

#Region "Données brutes"

    Private m_Type_Lissage As Drawing2D.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

    Private m_Les_Commentaires As New ArrayList
    Private m_Les_Courbes As New List(Of s_Courbe)
    Private m_Les_Lignes As New List(Of LGLigne)
    Private m_Les_Marqueurs As New List(Of s_Marqueur)

    Public ReadOnly Property Les_Courbes() As List(Of s_Courbe)
        Get
            Return m_Les_Courbes
        End Get
    End Property

#End Region

#Region "Réflexion"

#Region "Glissements objets (souris)"

    Private m_Mode_Souris As e_Mode_Souris = e_Mode_Souris.Normal
    Private m_EchelleY_Zoom_Selection As EchelleY = Nothing 'Contiendra la référence vers l'échelle Y qui doit-être affectée par l'action Zoom avant / Zoom arrière
    Private m_Pixel_Droite_Deplacement_Valeur As Integer = 70
    Private m_Mouvement_Souris As e_Mouvement_Souris = e_Mouvement_Souris.Aucun

    ' traduction en pixel : distance en X en dessous de laquelle alors
    ' deux points consécutifs ne sont plus des pts exact à l'affichage 
    Private m_Secondes_Mini_Point_Exact As Integer = 180

    ' Tolérance en pixel pour la sélection des objets (distance d'écart entre le point clique et le mini d'un objet)
    Private m_Pixel_Mini_Selection_Objet As Integer = DEFAULT_Y_MAX

#Region "MouseDown"

    Private m_MouseDown_Gauche As Boolean = False ' contient true si le clique gauche a été effectué 

    Private m_Index_Commentaire_MouseDown As Integer = -1 ' contient l'index du dernier commentaire sélectionné 
    Private m_Index_Courbe_MouseDown As Integer = -1 ' contient l'index de la dernière courbe sélectionné
    Private m_Index_Ligne_MouseDown As Integer = -1 ' contient l'index de la dernière ligne sélectionné
    Private m_Index_Marqueur_MouseDown As Integer = -1 ' contient l'index du dernier marqueur sélectionné 

    Private m_A_Clique_Sur_Libelle As Boolean = False

#End Region

#End Region

#Region "Variables"

    Private m_Position_Souris As Point
    Private m_Position_Souris_MouseDown As Point

    ''' <summary>
    ''' Width and Height are read when the field initializers run, before the constructor body.
    ''' These fields do not follow later resizing on their own.
    ''' </summary>
    Private m_Largeur_Controle As Integer = Me.Width
    Private m_Hauteur_Controle As Integer = Me.Height
    Private m_Longueur_Axe_X As Integer = 0
    Private m_Longueur_Axe_X_Secondes As Long = 0
    Private m_Longueur_Pas_X As Integer = 0
    Private m_Longueur_Axe_Y As Integer = 0
    Private m_Longueur_Pas_Y As Integer = 0

    Private m_LGPoint_Selection As LGPoint = Nothing ' Contient la référence de vers le point sélectionné pour modification

#End Region

#Region "Limites"

    Private m_Min_Pas_X As Integer = 60
    Private m_Max_Axe_X As Integer = 50

    Private m_Min_Pas_Y As Single = 0.1
    Private m_Max_Axe_Y As Integer = 50

    Private m_Min_Diff_Echelle_X As Integer = 60
    Private m_Min_Diff_Echelle_Y As Double = 0.5

#End Region

#Region "Dessin"

    Private m_Doit_Dessiner As Boolean = True

#End Region

#Region "Format des chaînes"

    Private m_NbNumPoste As Integer = 0
    Private m_format_dateheure_ligne As String = My.Resources.FORMAT_DATE_HEURE
    Private m_format_date_echelle As String = My.Resources.FORMAT_DATE
    Private m_format_heure_echelle As String = My.Resources.FORMAT_HEURE
    Private m_precision_pas_automatique_lignes As Integer = 15
    Private m_action_glisserdeplacer_echelles As e_Action_GlisserDeplacer_Echelles = e_Action_GlisserDeplacer_Echelles.Creer_Ligne

#End Region

#Region "Tolérance acquisition"

    Private mTolerenceAcquisition As Integer = 30

#End Region

#Region "Menu contextuel"
    Private m_Menu As ContextMenu
#End Region

#Region "Divers"

    Private m_Nombre_Points_Courbes_Affiches As Integer = 0

    Private m_Titre As String = "graph 1"

#End Region



#End Region

#End Region

#Region "Action Annullable"
    Dim m_Les_Actions_Annullables As New List(Of s_Action_Annullable)
    Dim m_Les_Actions_Retablissable As New List(Of s_Action_Annullable)
#End Region

End Class
