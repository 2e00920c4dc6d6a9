''' <summary>
''' Écran de démarrage, affiché par FRMMainMDI pendant l'initialisation.
''' </summary>
Public Class FRMSplashScreen
    Inherits Form

    Private WithEvents LBLVersion As New Label

    ''' <summary>
    ''' A borderless, topmost window that is kept out of the taskbar and centred on the screen. The
    ''' version label sits at the bottom left with a transparent background, so the stretched
    ''' background image shows through it.
    ''' </summary>
    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.BackColor = Color.White
        Me.BackgroundImageLayout = ImageLayout.Stretch
        Me.ClientSize = New Size(480, 300)
        Me.LBLVersion.AutoSize = True
        Me.LBLVersion.BackColor = Color.Transparent
        Me.LBLVersion.Location = New Point(12, 270)
        Me.Controls.Add(Me.LBLVersion)
    End Sub

    Private Sub FRMSplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.BackgroundImage = My.Resources.splash_screen
            Me.LBLVersion.Text = "iMinilog " & Constantes.VersionProduit
        Catch ex As Exception
            ' Passing False shows this failure as a warning rather than an error.
            AfficherMessageErreur(My.Resources.ERREUR_AFFICHAGE_ECRAN_DEMARRAGE, ex, False)
        End Try
    End Sub

End Class
