''' <summary>
''' IHM de saisie d'une valeur.
''' </summary>
Public Class FRMSaisiValeur
    ''' <summary>
    ''' Résultat de la boîte de dialogue.
    ''' </summary>
    Private mDialogResult As DialogResult = Windows.Forms.DialogResult.Cancel
    ''' <summary>
    ''' Valeur saisie par l'utilisateur.
    ''' </summary>
    Public Property Valeur() As String
        Get
            ' This reads the text box directly, so the value can still be read after ShowDialog
            ' returns, as long as the form is not disposed.
            Return Me.TXTValeur.Text
        End Get
        Set(ByVal value As String)
            Me.TXTValeur.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Créé une instance de la boîte de saisie.
    ''' </summary>
    ''' <param name="titre">Titre de la boîte de saisie.</param>
    ''' <param name="nom_valeur">Nom de la valeur à saisir.</param>
    Public Sub New(ByVal titre As String, ByVal nom_valeur As String)
        ' InitializeComponent must run first, because the labels and the text box do not exist
        ' before it.
        Me.InitializeComponent()
        Me.LBLTitre.Text = titre
        Me.LBLValeur.Text = nom_valeur
    End Sub
    ''' <summary>
    ''' Créé une instance de la boîte de saisie avec une valeur par défaut.
    ''' </summary>
    ''' <param name="titre">Titre de la boîte de saisie.</param>
    ''' <param name="nom_valeur">Nom de la valeur à saisir.</param>
    ''' <param name="valeur">Valeur par défaut.</param>
    Public Sub New(ByVal titre As String, ByVal nom_valeur As String, ByVal valeur As String)
        Me.InitializeComponent()
        Me.LBLTitre.Text = titre
        Me.LBLValeur.Text = nom_valeur
        Me.TXTValeur.Text = valeur
    End Sub
    ''' <summary>
    ''' Créé une instance de la boîte de saisie.
    ''' </summary>
    ''' <param name="titre">Titre de la boîte de saisie.</param>
    ''' <param name="nom_valeur">Nom de la valeur à saisir.</param>
    ''' <param name="champ_est_mot_de_passe">Spécifit que la saisie n'apparaîtra pas à l'écran.</param>
    Public Sub New(ByVal titre As String, ByVal nom_valeur As String, ByVal champ_est_mot_de_passe As Boolean)
        Me.InitializeComponent()
        Me.LBLTitre.Text = titre
        Me.LBLValeur.Text = nom_valeur
        If champ_est_mot_de_passe = True Then
            ' Masking only changes what is shown on screen. Valeur still returns the typed text
            ' unmasked.
            Me.TXTValeur.PasswordChar = "*"c
        End If
    End Sub
    ''' <summary>
    ''' Créé une instance de la boîte de saisie avec une valeur par défaut.
    ''' </summary>
    ''' <param name="titre">Titre de la boîte de saisie.</param>
    ''' <param name="nom_valeur">Nom de la valeur à saisir.</param>
    ''' <param name="valeur">Valeur par défaut.</param>
    ''' <param name="champ_est_mot_de_passe">Spécifit que la saisie n'apparaîtra pas à l'écran.</param>
    Public Sub New(ByVal titre As String, ByVal nom_valeur As String, ByVal valeur As String, ByVal champ_est_mot_de_passe As Boolean)
        Me.InitializeComponent()
        Me.LBLTitre.Text = titre
        Me.LBLValeur.Text = nom_valeur
        Me.TXTValeur.Text = valeur
        If champ_est_mot_de_passe = True Then
            Me.TXTValeur.PasswordChar = "*"c
        End If
    End Sub
    ''' <summary>
    ''' Méthode affichant la boîte de dialogue et basculant le contrôle au programme appelant.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        ' The result of the base ShowDialog is ignored. Only the Valider path sets the field to
        ' OK, so closing the form any other way reports Cancel.
        MyBase.ShowDialog()
        Return Me.mDialogResult
    End Function

    Private Sub TXTValeur_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TXTValeur.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the text box goes through the Valider button, so it records OK exactly as a
            ' click does.
            Me.BTNValider.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Clique sur le bouton valider.
    ''' </summary>
    Private Sub BTNValider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNValider.Click
        ' The field must be set before Close, because ShowDialog returns it as soon as the form
        ' closes.
        Me.mDialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Clique sur le bouton fermer.
    ''' </summary>
    Private Sub BTNFermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNFermer.Click
        Me.mDialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
