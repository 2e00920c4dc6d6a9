''' <summary>
''' A modal dialog for choosing a measurement period and display options for one channel, whose name
''' is shown in a label. The caller builds it with flags that hide option groups, may set DateDebut
''' and DateFin first, then calls the shadowing ShowDialog and reads the properties once it returns
''' OK. Only BTNOk, after checking the dates, turns the stored result to OK, so any other way of
''' closing returns Cancel. While the "superpose all curves" option forces the same-window box
''' checked, the user's own choice for that box is kept in a field and restored when another overlay
''' mode is picked.
''' </summary>
Public Class FRMChoixPeriodeMesure

    ''' <summary>
    ''' Stays Cancel unless BTNOk accepts the period, so closing from the title bar also returns
    ''' Cancel.
    ''' </summary>
    Private mDialogResult As DialogResult = DialogResult.Cancel
    ''' <summary>
    ''' Holds the user's last same-window choice, recorded only while the box is enabled, so it can
    ''' be restored after the forced check is lifted.
    ''' </summary>
    Private mAfficherGraphMemeFenetre As Boolean = False
    ''' <summary>
    ''' Set by the date setters so that Load keeps these dates instead of writing its own.
    ''' </summary>
    Private mDateDebutDefinie As Boolean = False
    Private mDateFinDefinie As Boolean = False

    Public Property DateDebut() As Date
        Get
            ' Drops the time part, so the start is always midnight of the chosen day.
            Return DTPDebut.Value.Date
        End Get
        Set(ByVal val As Date)
            DTPDebut.Value = val.Date
            mDateDebutDefinie = True
        End Set
    End Property

    Public Property DateFin() As Date
        Get
            ' Rebuilds the day at 23:59:59 so the range takes in the whole last day: a day picked
            ' at 10:15 returns that day at 23:59:59.
            Return New Date(DTPFin.Value.Year, DTPFin.Value.Month, DTPFin.Value.Day, 23, 59, 59)
        End Get
        Set(ByVal val As Date)
            ' The time is stored as given, but the getter discards it anyway.
            DTPFin.Value = val
            mDateFinDefinie = True
        End Set
    End Property

    Public Property VisualisationTempsReel() As Boolean
        Get
            Return CBVisualisationTempsReel.Checked
        End Get
        Set(ByVal val As Boolean)
            CBVisualisationTempsReel.Checked = val
        End Set
    End Property

    Public Property MouvementGraphique() As Boolean
        Get
            Return CBMouvementGraphique.Checked
        End Get
        Set(ByVal val As Boolean)
            CBMouvementGraphique.Checked = val
        End Set
    End Property

    Public ReadOnly Property SuperpositionCourbes() As FrmChoixCapteur.e_Mode_Superposition_Courbes
        Get
            ' The buttons are tested in order; if neither of these two is checked, the result is
            ' Aucune, which covers RBSuperposerUneCourbe.
            If RBSuperposerCourbes.Checked Then
                Return FrmChoixCapteur.e_Mode_Superposition_Courbes.Toute
            ElseIf RBSuperposerCourbesSalles.Checked Then
                Return FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle
            Else
                Return FrmChoixCapteur.e_Mode_Superposition_Courbes.Aucune
            End If
        End Get
    End Property

    Public ReadOnly Property AfficherGraphiquesMemeFenetre() As Boolean
        Get
            Return CHKGraphiqueMemeFenetre.Checked
        End Get
    End Property

    Public ReadOnly Property AfficherSeuilsAlarmes() As Boolean
        Get
            Return CHKAfficherSeuilsAlarme.Checked
        End Get
    End Property

    Public ReadOnly Property AfficherAlarmes() As Boolean
        Get
            Return CHKAfficherAlarmes.Checked
        End Get
    End Property

    Public Sub New(ByVal nom_voie As String, Optional ByVal periode_seulement As Boolean = False, _
                   Optional ByVal possibilite_superposition_par_salle As Boolean = False, Optional ByVal avec_options_affichage As Boolean = True)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.LBLNomCapteur.Text = nom_voie
        ' Alarms are shown by default; the caller reads the box through AfficherAlarmes after the
        ' dialog closes.
        Me.CHKAfficherAlarmes.Checked = True
        If Not avec_options_affichage Then
            Me.GBOptionsAffichage.Hide()
            ' Shrinks the form to the height that fits without the hidden options group.
            Me.Height = 235
        End If
        ' This mode hides the real-time panel and the options group whatever
        ' avec_options_affichage says, and moves the period panel to fill the space.
        If periode_seulement Then
            Me.PANTempsReel.Hide()
            Me.GBOptionsAffichage.Hide()
            Me.PANPeriode.Left = 124
            Me.Height = 235
        End If
        ' When grouping by room is not offered, its button is hidden and the single-curve button
        ' is selected, so the hidden option cannot stay current.
        Me.RBSuperposerCourbesSalles.Visible = possibilite_superposition_par_salle
        Me.RBSuperposerUneCourbe.Checked = Not possibilite_superposition_par_salle
        ' Seeds the remembered choice from the box's starting state before any handler can
        ' overwrite it.
        Me.mAfficherGraphMemeFenetre = Me.CHKGraphiqueMemeFenetre.Checked
    End Sub

    ''' <summary>
    ''' The base ShowDialog result is ignored and mDialogResult is returned instead; being Shadows,
    ''' this runs only when called through a variable typed as this class.
    ''' </summary>
    Public Shadows Function ShowDialog() As DialogResult
        MyBase.ShowDialog()
        Return Me.mDialogResult
    End Function

    ''' <summary>
    ''' In real-time mode the end date is locked; leaving it unchecks and disables graph movement,
    ''' so MouvementGraphique cannot read True without real-time.
    ''' </summary>
    Private Sub ActualiserAffichagePeriode()
        If Me.CBVisualisationTempsReel.Checked Then
            Me.DTPFin.Enabled = False
            Me.CBMouvementGraphique.Enabled = True
        Else
            Me.CBMouvementGraphique.Enabled = False
            Me.CBMouvementGraphique.Checked = False
            Me.DTPFin.Enabled = True
        End If
    End Sub

    Private Sub FRMChoixPeriodeMesure_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ' Load runs on first show. These defaults (last 7 days) apply only to dates not set
            ' through DateDebut or DateFin before ShowDialog.
            If Not Me.mDateDebutDefinie Then Me.DTPDebut.Value = (Now.AddDays(-7)).Date
            If Not Me.mDateFinDefinie Then Me.DTPFin.Value = Now.Date
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_FENETRE, ex, True)
        End Try
    End Sub

    Private Sub BTNChoixJournee_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNChoixJournee.Click
        Try
            'NOTE contrôle sélectionné
            Dim controlToPress As Control = Me.DTPChoixJournee

            'NOTE coordonnées du clic de souris
            Dim p As New Point(Me.DTPChoixJournee.Width - 5, 5)

            ' Posts a left-button down and up to the day picker, 5 px inside its right edge and 5
            ' px from the top. Because PostMessage only queues the messages, the click is handled
            ' after this method returns.
            Dim msgDown As UInt32 = 0
            Dim wParamDown As IntPtr = IntPtr.Zero
            Dim msgUp As UInt32 = 0
            Dim wParamUp As IntPtr = IntPtr.Zero

            Const WM_LBUTTONDOWN As UInt32 = &H201
            Const WM_LBUTTONUP As UInt32 = &H202

            msgDown = WM_LBUTTONDOWN
            ' A wParam of 1 marks the left button as held during the down message; the up message
            ' carries 0.
            wParamDown = New System.IntPtr(1)
            msgUp = WM_LBUTTONUP
            wParamUp = IntPtr.Zero

            ' Then use the specific message to click the control
            Try
                ' Packs X into the low 16 bits and Y into the high 16: with a width of 120, X =
                ' 115 and Y = 5 give 115 Or (5 << 16) = 327795.
                Dim lParam As IntPtr = New IntPtr((p.X Or (p.Y << 16)))
                PostMessage(controlToPress.Handle, msgDown, wParamDown, lParam)
                PostMessage(controlToPress.Handle, msgUp, wParamUp, lParam)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHOIX_JOURNEE, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Win32 PostMessage returns False if the message could not be queued; both callers ignore the
    ''' result.
    ''' </summary>
    Public Declare Function PostMessage Lib "user32.dll" _
        (ByVal hWnd As IntPtr, ByVal Msg As UInt32, _
        ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean

    Private Sub DTPChoixJournee_CloseUp(ByVal sender As Object, ByVal e As EventArgs) Handles DTPChoixJournee.CloseUp
        Try
            ' The picked day becomes the start, and also the end unless real-time mode has locked
            ' the end picker.
            Me.DTPDebut.Value = Me.DTPChoixJournee.Value
            If Not Me.CBVisualisationTempsReel.Checked Then Me.DTPFin.Value = Me.DTPChoixJournee.Value
            Me.BTNChoixJournee.Focus()
            'NOTE contrôle sélectionné
            Dim controlToPress As Control = Me

            'NOTE coordonnées du clic de souris
            Dim p As New Point(Me.Width - 5, 5)

            Dim msgDown As UInt32 = 0
            Dim wParamDown As IntPtr = IntPtr.Zero
            Dim msgUp As UInt32 = 0
            Dim wParamUp As IntPtr = IntPtr.Zero

            Const WM_LBUTTONDOWN As UInt32 = &H201
            Const WM_LBUTTONUP As UInt32 = &H202

            msgDown = WM_LBUTTONDOWN
            wParamDown = New System.IntPtr(1)
            msgUp = WM_LBUTTONUP
            wParamUp = IntPtr.Zero

            ' Then use the specific message to click the control
            Try
                Dim lParam As IntPtr = New IntPtr((p.X Or (p.Y << 16)))
                PostMessage(controlToPress.Handle, msgDown, wParamDown, lParam)
                PostMessage(controlToPress.Handle, msgUp, wParamUp, lParam)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHOIX_JOURNEE, ex, True)
        End Try
    End Sub

    Private Sub CBVisualisationTempsReel_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBVisualisationTempsReel.CheckedChanged
        ' Turning real-time on also checks graph movement; ActualiserAffichagePeriode then sets
        ' the end picker's state.
        Me.CBMouvementGraphique.Enabled = Me.CBVisualisationTempsReel.Checked
        Me.CBMouvementGraphique.Checked = Me.CBVisualisationTempsReel.Checked
        Me.ActualiserAffichagePeriode()
    End Sub

    ''' <summary>
    ''' Runs for each radio button that changes, so one switch fires it twice, and both runs give
    ''' the same result.
    ''' </summary>
    Private Sub RBSuperposerCourbes_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RBSuperposerUneCourbe.CheckedChanged, RBSuperposerCourbesSalles.CheckedChanged, RBSuperposerCourbes.CheckedChanged
        Try
            If Me.RBSuperposerCourbes.Checked Then
                ' Disabling the box before checking it stops
                ' CHKGraphiqueMemeFenetre_CheckedChanged from recording the forced value as the
                ' user's choice.
                Me.CHKGraphiqueMemeFenetre.Enabled = False
                Me.CHKGraphiqueMemeFenetre.Checked = True
            Else
                ' Enabling the box first lets the restored value pass back through the recorder
                ' unchanged.
                Me.CHKGraphiqueMemeFenetre.Enabled = True
                Me.CHKGraphiqueMemeFenetre.Checked = Me.mAfficherGraphMemeFenetre
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CHKGraphiqueMemeFenetre_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKGraphiqueMemeFenetre.CheckedChanged
        If Me.CHKGraphiqueMemeFenetre.Enabled Then
            Me.mAfficherGraphMemeFenetre = Me.CHKGraphiqueMemeFenetre.Checked
        End If
    End Sub

    Private Sub BTNOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNOk.Click
        Try
            ' Only the date parts are compared, so a start and end on the same day is accepted as
            ' a one-day period.
            If Me.DTPDebut.Value.Date > Me.DTPFin.Value.Date Then
                MessageBox.Show(My.Resources.DATE_DEBUT_DOIT_ETRE_INFERIEURE_OU_EGALE_DATE_FIN_RECHE, My.Resources.DATE_ERRONNEES, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The dialog stays open so the dates can be corrected.
                Me.mDialogResult = DialogResult.Cancel
            Else
                Dim ecart As TimeSpan = Me.DTPFin.Value.Date.Subtract(Me.DTPDebut.Value.Date)
                ' A period of 181 or more days asks for confirmation, with No as the default
                ' button; declining leaves the form open and the result unchanged.
                If ecart.Days > 180 Then
                    If MessageBox.Show(String.Format(My.Resources.N_JOURS_SELECTIONNES, ecart.Days.ToString) + vbCrLf + My.Resources.SELECTIONNE_GRANDE_PERIODE_FAIT_RALENTIR_PC + vbCrLf + vbCrLf + My.Resources.CONFIRMEZ_VOUS_VISUALISATION_PERIODE, _
                                       My.Resources.LONGUE_PERIODE_SELECTIONNEE, _
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                        Exit Sub 'NOTE on refuse de continuer et donc de sortir
                    End If
                End If
                Me.mDialogResult = DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_VALIDATION, ex, True)
        End Try
    End Sub

    Private Sub BTNAnnuler_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNAnnuler.Click
        Try
            Me.mDialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_ANNULATION, ex, True)
            ' If closing failed once, a second attempt is made and any further error is ignored.
            Try
                Me.Close()
            Catch
            End Try
        End Try
    End Sub

End Class
