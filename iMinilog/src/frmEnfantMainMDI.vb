''' <summary>
''' Fenêtre héritant de Fenetre ajoutant des éléments ressemblants à une fenetre MainMDI
''' </summary>
Public Class FRMEnfantMainMDI


    Protected mAbreviation As String = ""
    Protected mDetails As String = ""
    ''' <summary>
    ''' Protected so that a derived form can set it to False to refuse closing by the user.
    ''' </summary>
    Protected mEstFermable As Boolean = True

    Public ReadOnly Property Abreviation() As String
        Get
            Return mAbreviation
        End Get
    End Property

    Public ReadOnly Property Details() As String
        Get
            Return mDetails
        End Get
    End Property

    Public ReadOnly Property EstFermable() As Boolean
        Get
            Return mEstFermable
        End Get
    End Property

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    Public Sub New(ByVal abreviation As String, ByVal details As String)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        mAbreviation = abreviation
        mDetails = details
        Text = mAbreviation
    End Sub

    Private Sub FRMEnfantMainMDI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Set again because InitializeComponent sets Text to the form name, and the
            ' parameterless constructor does not replace it.
            Text = mAbreviation
            ' The designer opens the form minimized, so it is maximized only once loaded.
            WindowState = FormWindowState.Maximized
        Catch ex As System.Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_FENETRE, ex, True)
        End Try

    End Sub


    Private Sub FRMEnfantMainMDI_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not (mEstFermable) Then
                ' A form with mEstFermable False still closes on Windows shutdown, MDI parent
                ' closing or Application.Exit; a close for any other reason, such as by the user,
                ' is cancelled.
                If Not ((e.CloseReason = CloseReason.WindowsShutDown) _
                    OrElse (e.CloseReason = CloseReason.MdiFormClosing) _
                    OrElse (e.CloseReason = CloseReason.ApplicationExitCall)) Then
                    e.Cancel = True
                End If
            End If
        Catch ex As System.Exception
            AfficherMessageErreur(My.Resources.ERREUR_FERMETURE_FENETRE, ex, True)
        End Try
    End Sub


End Class
