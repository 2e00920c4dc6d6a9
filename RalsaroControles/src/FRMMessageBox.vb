''' <summary>
''' Modal message box built on a form: the constructors or properties set the title, message,
''' details, icon and button set, and the Load handler turns them into a label, a system icon and
''' one generated button per choice before it sizes and centres the window. A click on a generated
''' button stores that button's DialogResult in mResultat and closes the form. The closing handler
''' cancels any close while mResultat is still None, so button sets with no preset result can only
''' be left through a button. The ShowDialog overload returns mResultat rather than the base result.
''' A toggle shows or hides a details panel, and the toggle is offered only when details text is
''' present.
''' </summary>
Public Class FRMMessageBox

#Region "PROPRIETES"

    ''' <summary>
    ''' Titre de la fenêtre
    ''' </summary>
    ''' <value>Aucune valeur par défaut</value>
    Private mTitre As String = ""
    Public Property Titre() As String
        Get
            Return mTitre
        End Get
        Set(ByVal Value As String)
            mTitre = Value
        End Set
    End Property

    ''' <summary>
    ''' Message de la fenêtre
    ''' </summary>
    ''' <value>Aucune valeur par défaut</value>
    Private mMessage As String = ""
    Public Property Message() As String
        Get
            Return mMessage
        End Get
        Set(ByVal Value As String)
            mMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' Détails du message
    ''' </summary>
    ''' <value>Aucune valeur par défaut</value>
    Private mDetails As String = ""
    Public Property Details() As String
        Get
            Return mDetails
        End Get
        Set(ByVal Value As String)
            mDetails = Value
        End Set
    End Property

    ''' <summary>
    ''' Type d'icone du message
    ''' </summary>
    ''' <value>L'icone d'information par défaut</value>
    Private mIcone As eIcone = eIcone.Information
    Public Property Icone() As eIcone
        Get
            Return mIcone
        End Get
        Set(ByVal Value As eIcone)
            mIcone = Value
        End Set
    End Property

    ''' <summary>
    ''' Bouton proposés par la boîte de dialogue
    ''' </summary>
    ''' <value>OK par défaut</value>
    Private mLesBoutons As MessageBoxButtons = MessageBoxButtons.OK
    Public Property LesBoutons() As MessageBoxButtons
        Get
            Return mLesBoutons
        End Get
        Set(ByVal Value As MessageBoxButtons)
            mLesBoutons = Value
        End Set
    End Property

    ''' <summary>
    ''' Bouton qui a été choisi
    ''' </summary>
    ''' <value>Il s'agit d'une propriété "Lecture seule"</value>
    Private mResultat As DialogResult = DialogResult.None
    ''' <summary>
    ''' Stays None until the Load handler presets a default for some button sets or a generated
    ''' button is clicked.
    ''' </summary>
    Public ReadOnly Property Resultat() As DialogResult
        Get
            Return mResultat
        End Get
    End Property
#End Region

#Region "METHODES"

    ' Désactive le bouton de fermeture de la fenêtre (CS_NOCLOSE)
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams
            ' These two sets are the ones for which the Load handler presets no result, so
            ' mResultat stays None until a button is clicked.
            If (mLesBoutons = MessageBoxButtons.AbortRetryIgnore OrElse mLesBoutons = MessageBoxButtons.YesNo) Then
                cp = MyBase.CreateParams
                cp.ClassStyle = cp.ClassStyle Or &H200
            Else
                cp = MyBase.CreateParams
            End If
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Starts without details, so the details panel is hidden when the form first loads.
    ''' </summary>
    Private mEtat As eEtat = eEtat.SansDetails
    ''' <summary>
    ''' Permet d'afficher ou masquer la partie détaillée de la fenêtre
    ''' </summary>
    Public Sub ChangerEtat()
        ' Flips between the two states and redraws; the details button calls this on each click.
        If (mEtat = eEtat.AvecDetails) Then
            mEtat = eEtat.SansDetails
        Else
            mEtat = eEtat.AvecDetails
        End If
        MettreAJourAffichage()
    End Sub

    ''' <summary>
    ''' Met à jour l'affichage de la fenêtre en cours
    ''' </summary>
    Private Sub MettreAJourAffichage()

        ' The panel's visibility and the toggle's caption are set together, so the caption always
        ' names the action the next click will perform.
        Select Case mEtat
            Case eEtat.AvecDetails
                PANDetails.Visible = True
                BTNAfficherMasquerDetails.Text = "Masquer les détails"
            Case Else
                PANDetails.Visible = False
                BTNAfficherMasquerDetails.Text = "Afficher les détails"
        End Select

        ' With details present, the details box repeats the message followed by the details on a
        ' new line.
        If mDetails.Length > 0 Then
            TXTDetails.Text = mMessage & vbCrLf & mDetails
        Else
            ' Details were requested but there are none, so the state is forced back and the
            ' method runs again to hide the panel. The nested call reaches this branch with
            ' SansDetails already set and does not recurse further.
            If mEtat <> eEtat.SansDetails Then
                mEtat = eEtat.SansDetails
                MettreAJourAffichage()
            End If
            BTNAfficherMasquerDetails.Hide()
        End If
        ' The table grows and shrinks with its content, so copying its size makes the window
        ' follow the details panel being shown or hidden. The client area then takes the table and
        ' the padding around it, as AutoSize does (Mono's form does not grow by itself, and its
        ' table may end above its last row, which hid the buttons: the table reaches that row).
        TableLayoutPanel.MinimumSize = New Size(TableLayoutPanel.MinimumSize.Width, FLPButtons.Bottom + FLPButtons.Margin.Bottom)
        Me.ClientSize = TableLayoutPanel.Size
        ' For example, a table whose right edge is at 320 and whose bottom is at 180, with a
        ' padding of 12, gives a client area of 332 by 192.
        Me.ClientSize = New Size(TableLayoutPanel.Right + Padding.Right, TableLayoutPanel.Bottom + Padding.Bottom)
    End Sub

    ''' <summary>
    ''' Créer un bouton présent sur la fenêtre de la boîte de dialogue
    ''' </summary>
    Private Sub CreerBoutonMessageBox(ByVal texte As String, ByVal resultat As System.Windows.Forms.DialogResult)
        ' Buttons grow to fit their text but never shrink below 75 by 26. Buttons appear in the
        ' flow panel in the order this method is called.
        Dim btn As New Button() With _
            {.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .AutoSize = True, .Size = New Size(75, 26), .AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowOnly, .Font = New Font("Arial", 9.75F), .Text = texte, .DialogResult = resultat}
        ' The click handler records the choice in mResultat before closing, which the closing
        ' handler needs in order to allow the close.
        AddHandler btn.Click, AddressOf Btn_Click_handler

        FLPButtons.Controls.Add(btn)
    End Sub

    ''' <summary>
    ''' Affiche la fenêtre en mode modal
    ''' </summary>
    Overloads Function ShowDialog() As DialogResult
        ' The base result is discarded. The caller gets mResultat, which is either the clicked
        ' button's result or the default preset in the Load handler.
        MyBase.ShowDialog()
        Return mResultat
    End Function

#End Region

#Region "EVENEMENTS"
    Private Sub FRMMessageBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LBLMessage.Text = mMessage
        ' An empty title falls back to the owner's caption. With neither, the caption keeps
        ' whatever the designer set.
        If mTitre <> "" Then
            Me.Text = mTitre
        Else
            If Me.Owner IsNot Nothing Then
                Me.Text = Me.Owner.Text
            End If
        End If
        Select Case mIcone
            Case eIcone.Attention
                PBIcone.Image = System.Drawing.SystemIcons.Warning.ToBitmap
            Case eIcone.Erreur
                PBIcone.Image = System.Drawing.SystemIcons.Error.ToBitmap
            Case eIcone.Information
                PBIcone.Image = System.Drawing.SystemIcons.Information.ToBitmap
            Case eIcone.Interdit
                PBIcone.Image = System.Drawing.SystemIcons.Warning.ToBitmap
            Case eIcone.Question
                PBIcone.Image = System.Drawing.SystemIcons.Question.ToBitmap
        End Select

        ' A result is preset only for sets that have an OK or Cancel choice, so closing the window
        ' another way yields that default. For example, OKCancel closed from the title bar returns
        ' Cancel. YesNo and AbortRetryIgnore get no preset and cannot be closed without a button.
        Select Case mLesBoutons
            Case MessageBoxButtons.AbortRetryIgnore
                CreerBoutonMessageBox(My.Resources.ABORT, DialogResult.Abort)
                CreerBoutonMessageBox(My.Resources.RETRY, DialogResult.Retry)
                CreerBoutonMessageBox(My.Resources.IGNORE, DialogResult.Ignore)
            Case MessageBoxButtons.OK
                CreerBoutonMessageBox(My.Resources.OK, DialogResult.OK)
                mResultat = DialogResult.OK
            Case MessageBoxButtons.OKCancel
                CreerBoutonMessageBox(My.Resources.OK, DialogResult.OK)
                CreerBoutonMessageBox(My.Resources.CANCEL, DialogResult.Cancel)
                mResultat = DialogResult.Cancel
            Case MessageBoxButtons.RetryCancel
                CreerBoutonMessageBox(My.Resources.RETRY, DialogResult.Retry)
                CreerBoutonMessageBox(My.Resources.CANCEL, DialogResult.Cancel)
                mResultat = DialogResult.Cancel
            Case MessageBoxButtons.YesNo
                CreerBoutonMessageBox(My.Resources.YES, DialogResult.Yes)
                CreerBoutonMessageBox(My.Resources.NO, DialogResult.No)
            Case MessageBoxButtons.YesNoCancel
                CreerBoutonMessageBox(My.Resources.YES, DialogResult.Yes)
                CreerBoutonMessageBox(My.Resources.NO, DialogResult.No)
                CreerBoutonMessageBox(My.Resources.CANCEL, DialogResult.Cancel)
                mResultat = DialogResult.Cancel
        End Select

        ' Runs after the buttons are added, so the sizing accounts for the filled button panel.
        MettreAJourAffichage()
        ' Centring comes after resizing, so it uses the final window size.
        Me.CenterToParent()
    End Sub

    Private Sub BTNAfficherMasquerDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAfficherMasquerDetails.Click
        ChangerEtat()
    End Sub

    Private Sub Btn_Click_handler(ByVal sender As Object, ByVal e As EventArgs)
        ' The handler is attached only to generated buttons; the type check keeps the cast from
        ' failing for any other sender.
        If TypeOf (sender) Is Button Then
            Dim btn As Button = CType(sender, Button)
            mResultat = btn.DialogResult

            Close()
        End If

    End Sub
    Private Sub Form_closing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' For example, with YesNo no result is preset, so Alt+F4 before any click leaves mResultat
        ' at None and the close is cancelled.
        If mResultat = Windows.Forms.DialogResult.None Then
            e.Cancel = True
        End If
    End Sub
#End Region

#Region "CONSTRUCTEURS"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Public Sub New(ByRef owner As Form)
        MyBase.New()
        InitializeComponent()
        ' Setting the owner lets the Load handler borrow the owner's caption when no title is
        ' given and centre the window on the owner.
        Me.Owner = owner
    End Sub

    Public Sub New(ByRef owner As Form, ByVal message As String, ByVal icone As eIcone)
        MyBase.New()
        InitializeComponent()
        Me.Owner = owner
        mMessage = message
        mIcone = icone
    End Sub
    Public Sub New(ByRef owner As Form, ByVal message As String, ByVal icone As eIcone, ByVal details As String)
        MyBase.New()
        InitializeComponent()
        Me.Owner = owner
        mMessage = message
        mIcone = icone
        mDetails = details
    End Sub

    Public Sub New(ByRef owner As Form, ByVal message As String, ByVal icone As eIcone, ByVal lesBtn As MessageBoxButtons)
        MyBase.New()
        InitializeComponent()
        Me.Owner = owner
        mMessage = message
        mIcone = icone
        mLesBoutons = lesBtn
    End Sub
    Public Sub New(ByVal owner As Form, ByVal message As String, ByVal icone As eIcone, ByVal lesBtn As MessageBoxButtons, ByVal details As String)
        MyBase.New()
        InitializeComponent()
        Me.Owner = owner
        mMessage = message
        mIcone = icone
        mLesBoutons = lesBtn
        mDetails = details
    End Sub

    Public Sub New(ByVal titre As String, ByVal message As String, ByVal icone As eIcone)
        MyBase.New()
        InitializeComponent()
        mTitre = titre
        mMessage = message
        mIcone = icone
    End Sub
    Public Sub New(ByVal titre As String, ByVal message As String, ByVal icone As eIcone, ByVal details As String)
        MyBase.New()
        InitializeComponent()
        mTitre = titre
        mMessage = message
        mIcone = icone
        mDetails = details
    End Sub

    Public Sub New(ByVal titre As String, ByVal message As String, ByVal icone As eIcone, ByVal lesBtn As MessageBoxButtons)
        MyBase.New()
        InitializeComponent()
        mTitre = titre
        mMessage = message
        mIcone = icone
        mLesBoutons = lesBtn
    End Sub

    Public Sub New(ByVal titre As String, ByVal message As String, ByVal icone As eIcone, ByVal lesBtn As MessageBoxButtons, ByVal details As String)
        MyBase.New()
        InitializeComponent()
        mTitre = titre
        mMessage = message
        mIcone = icone
        mLesBoutons = lesBtn
        mDetails = details
    End Sub
#End Region

#Region "ENUMS"
    ''' <summary>
    ''' The Load handler maps each value to a system icon bitmap; a value not listed there leaves
    ''' the picture box unchanged.
    ''' </summary>
    Public Enum eIcone
        Information
        Attention
        Interdit
        Erreur
        Question
    End Enum

    ''' <summary>
    ''' Tracks whether the details panel is shown; only ChangerEtat and MettreAJourAffichage change
    ''' it.
    ''' </summary>
    Private Enum eEtat
        AvecDetails
        SansDetails
    End Enum
#End Region
End Class
