Public Class FRMEntrerInformationsAcquittement

    ''' <summary>
    ''' Stays Cancel unless validation succeeds, so closing from the title bar or at load returns
    ''' Cancel.
    ''' </summary>
    Private mDialogResult As DialogResult = System.Windows.Forms.DialogResult.Cancel

    ' Périodique d'acquisition du poste concerné par l'alarme
    Private mPeriodeAcquisition As Integer = 1
    ' Durée de l'acquittement entrée/sélectionnée par l'utilisateur
    Private mDureeAcquittement As Integer = 0
    ' Description de l'acquittement entrée/sélectionnée par l'utilisateur
    Private mDescriptionAcquittement As String = ""

    ' Autorisation d'acquitter l'alarme A
    Private mPeutAcquitterAlarmeA As Boolean = False
    ' Autorisation d'acquitter l'alarme B
    Private mPeutAcquitterAlarmeB As Boolean = False

    ''' <summary>
    '''     Durée de l'acquittement.
    ''' </summary>
    Public Property DureeAcquittement() As Integer
        Get
            Return mDureeAcquittement
        End Get
        Set(ByVal value As Integer)
            ' A value set here is not shown in the text box and is overwritten on validation.
            mDureeAcquittement = value
        End Set
    End Property

    ''' <summary>
    '''     Description de l'acquittement.
    ''' </summary>
    Public Property DescriptionAcquittement() As String
        Get
            Return mDescriptionAcquittement
        End Get
        Set(ByVal value As String)
            mDescriptionAcquittement = value
        End Set
    End Property

    ''' <summary>
    '''     Autorisation d'acquitter l'alarme A.
    ''' </summary>
    Public Property PeutAcquitterAlarmeA() As Boolean
        Get
            Return mPeutAcquitterAlarmeA
        End Get
        Set(ByVal value As Boolean)
            mPeutAcquitterAlarmeA = value
        End Set
    End Property

    ''' <summary>
    '''     Autorisation d'acquitter l'alarme B.
    ''' </summary>
    Public Property PeutAcquitterAlarmeB() As Boolean
        Get
            Return mPeutAcquitterAlarmeB
        End Get
        Set(ByVal value As Boolean)
            mPeutAcquitterAlarmeB = value
        End Set
    End Property

    ''' <summary>
    '''     Indique, à l'acquittement, si l'utilisateur a choisi d'acquitter l'alarme A.
    ''' </summary>
    Public ReadOnly Property AcquitterAlarmeA() As Boolean
        Get
            ' Reflects the checkbox, which the load step sets from the permissions.
            Return CBAlarmeA.Checked
        End Get
    End Property

    ''' <summary>
    '''     Indique, à l'acquittement, si l'utilisateur a choisi d'acquitter l'alarme B.
    ''' </summary>
    Public ReadOnly Property AcquitterAlarmeB() As Boolean
        Get
            Return CBAlarmeB.Checked
        End Get
    End Property

    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     Contructeur.
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Public Sub New(ByVal periode_acquisition As Integer)

        ' Used as an integer divisor at validation, so a period of zero makes the Mod check throw.
        mPeriodeAcquisition = periode_acquisition

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     Redéfinition de la méthode ShowDialog
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Public Shadows Function ShowDialog() As DialogResult
        ' The base dialog result is ignored; only the value set by the buttons is returned. Being
        ' Shadows, this runs only when called through this class type.
        MyBase.ShowDialog()
        Return mDialogResult
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     Traitement au chargement de la fiche
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Private Sub FRMEntrerInformationsAcquittement_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        ' Si aucun acquittement possible
        If Not mPeutAcquitterAlarmeA AndAlso Not mPeutAcquitterAlarmeB Then
            ' With no alarm allowed, the dialog closes at load and ShowDialog returns Cancel.
            Close()
            Exit Sub

            ' S'il y a deux alarmes à acquitter
        ElseIf mPeutAcquitterAlarmeA AndAlso mPeutAcquitterAlarmeB Then
            ' With two alarms, both start checked, and the operator may uncheck either or both.
            PANAlarmeAAcquitter.Enabled = True
            CBAlarmeA.Checked = True
            CBAlarmeB.Checked = True

            ' S'il y a une seule alarme à acquitter
        Else
            ' With a single alarm, the panel is locked so the operator cannot uncheck the only
            ' allowed alarm.
            PANAlarmeAAcquitter.Enabled = False
            CBAlarmeA.Checked = mPeutAcquitterAlarmeA
            CBAlarmeB.Checked = mPeutAcquitterAlarmeB
        End If

    End Sub

    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     Traitement au premier affichage de la fiche
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Private Sub FRMEntrerInformationsAcquittement_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        TXTDureeAcquittement.Focus()
    End Sub

    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     Sur appui de la touche Entrée dans la durée,
    '''     on donne le focus à la description de l'acquittement.
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Private Sub TXTDureeAcquittement_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TXTDureeAcquittement.KeyDown
        If e.KeyCode = Keys.Enter Then
            TXTDescriptionAcquittement.Focus()
        End If
    End Sub

    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     Sur appui de la touche Entrée dans la description de l'acquittement,
    '''     on déclenche le bouton de validation.
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Private Sub TXTDescriptionAcquittement_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TXTDescriptionAcquittement.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Lets Enter validate without leaving the keyboard, running the same checks as the
            ' button.
            BTNValider.PerformClick()
        End If
    End Sub

    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     Traitement de l'annulation de la saisie des informations de l'acquittement
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Private Sub BTNAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAnnuler.Click
        mDialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     Traitement de la fermeture de la fiche au clic sur le bouton de validation.
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Private Sub BTNValider_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNValider.Click

        ' TryParse writes into the field even when it fails, so the property changes before
        ' validation ends; read it only after an OK result.
        If Not Integer.TryParse(TXTDureeAcquittement.Text, mDureeAcquittement) Then
            MessageBox.Show("La durée de l'acquittement doit être de type numérique.",
                            Text,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            TXTDureeAcquittement.Focus()
            TXTDureeAcquittement.SelectAll()
            Exit Sub
        ElseIf mDureeAcquittement <= 0 Then
            MessageBox.Show("La durée de l'acquittement doit être positive ou nulle.",
                            Text,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            TXTDureeAcquittement.Focus()
            TXTDureeAcquittement.SelectAll()
            Exit Sub
        End If

        ' si la valeur entrée n'est pas un multiple de la périodique d'acquisition
        ' modification de l'entrée utilisateur ; il faut que cela soit un multiple de la périodique d'acquisition
        If mDureeAcquittement Mod mPeriodeAcquisition <> 0 Then
            ' An entry below one period is raised to one period, e.g. period 5 and entry 3 give 5.
            If mDureeAcquittement < mPeriodeAcquisition Then
                mDureeAcquittement = mPeriodeAcquisition
            Else
                ' Rounds to the nearest multiple with Math.Round's default half-to-even rule:
                ' period 5, 12 gives 2.4, so 10; period 10, 25 gives 2.5, so 20, while 35 gives
                ' 3.5, so 40. The quotient is at least 1 here, so the result is never below one
                ' period.
                mDureeAcquittement = CInt(Math.Round(mDureeAcquittement / mPeriodeAcquisition, 0) * mPeriodeAcquisition)
            End If
        End If

        ' si la description de l'acquittement n'est pas renseignée
        If TXTDescriptionAcquittement.Text.Length <= 0 Then
            MessageBox.Show("La description de l'acquittement n'est pas renseignée.",
                            Text,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            TXTDescriptionAcquittement.Focus()
            TXTDescriptionAcquittement.SelectAll()
            Exit Sub
        Else
            mDescriptionAcquittement = TXTDescriptionAcquittement.Text
        End If

        ' Reached only after the duration and description checks pass.
        mDialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
