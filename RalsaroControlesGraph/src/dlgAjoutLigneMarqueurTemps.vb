''' <summary>
''' A dialog that builds a new marker line from the starting line passed to its constructor, either
''' by offsetting that line or by giving it an absolute target. The Load handler picks the panel
''' from the starting line's orientation: a numeric value panel for horizontal lines, or a
''' date-and-time panel for vertical lines, prefilled two hours later. On validation the starting
''' line is cloned, the clone is changed according to the selected tab, and it is stored as the
''' arrival line with an OK result. The caller reads Resultat and Ligne_Arrivee after the dialog
''' closes.
''' </summary>
Public Class dlgAjoutLigneMarqueurTemps
    ''' <summary>
    ''' Starts as Cancel, so any way of closing other than a successful validation reports Cancel.
    ''' </summary>
    Private m_Resultat As DialogResult = Windows.Forms.DialogResult.Cancel

    ''' <summary>
    ''' The starting line is never edited here; every change is made on a clone.
    ''' </summary>
    Dim m_Ligne_Depart As LGLigne
    ''' <summary>
    ''' Stays Nothing unless a validation has succeeded.
    ''' </summary>
    Dim m_Ligne_Arrivee As LGLigne

    Public Sub New(ByVal ldepart As LGLigne)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Centres each direct child within its parent's client width: left = (client width -
        ' control width) / 2, rounded. For example, a client width of 300 and a control width of
        ' 120 give 90.
        For Each Controle As Control In TCPrincipalValeur.Controls
            Controle.Left = CInt(Math.Round((Controle.Parent.ClientSize.Width - Controle.Width) / 2, 0))
        Next
        For Each Controle As Control In TCPrincipal.Controls
            Controle.Left = CInt(Math.Round((Controle.Parent.ClientSize.Width - Controle.Width) / 2, 0))
        Next

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        m_Ligne_Depart = ldepart
    End Sub

    ''' <summary>
    ''' Meaningful after the dialog closes; it is OK only when validation produced Ligne_Arrivee.
    ''' </summary>
    Public ReadOnly Property Resultat As System.Windows.Forms.DialogResult
        Get

            Return m_Resultat
        End Get
    End Property

    Public ReadOnly Property Ligne_Arrivee As LGLigne
        Get

            Return m_Ligne_Arrivee
        End Get
    End Property

    Private Sub dlgAjoutLigneMarqueurTemps_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Only the two orientations are handled. Any other value leaves the panels as the
            ' designer set them.
            Select Case m_Ligne_Depart.Orientation
                Case LGLigne.e_Orientation.Horizontale

                    ' The defaults offer an increment of 5 or an absolute value of 15.
                    Me.TXTIntervalleValeur.Text = "5"
                    Me.TXTValeur.Text = "15"
                    Me.PANDateHeure.Visible = False
                    Me.PANValeur.Visible = True

                Case LGLigne.e_Orientation.Verticale

                    ' The default interval is 2 hours. The calendar and the time box are preset to
                    ' the start time plus two hours, so a start at 23:30 on the 4th shows the 5th
                    ' and "23:30" becomes "01:30".
                    Me.TXTIntervalle.Text = "2"
                    Me.CBTypePeriode.Text = My.Resources.Resources.HEURES
                    Me.MCDate.SelectionStart = m_Ligne_Depart.DateHeure.AddHours(2).Date
                    Me.MCDate.SelectionEnd = Me.MCDate.SelectionStart
                    Me.MCDate.Update()
                    ' Built as a two-digit "HH:mm", which is the layout the validation reads by
                    ' character position.
                    Me.TXTHeure.Text = m_Ligne_Depart.DateHeure.AddHours(2).Hour.ToString("00") & ":" & m_Ligne_Depart.DateHeure.AddHours(2).Minute.ToString("00")
                    Me.PANValeur.Visible = False
                    Me.PANDateHeure.Visible = True

            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets Cancel explicitly before closing, although Cancel is already the default.
    ''' </summary>
    Private Sub BTNAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAnnuler.Click
        Try
            Me.m_Resultat = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub BTNValider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNValider.Click
        Try
            Dim lNouvelleLigne As LGLigne
            Select Case m_Ligne_Depart.Orientation
                Case LGLigne.e_Orientation.Horizontale

                    ' Tab 0 adds the entered amount to the starting value; tab 1 replaces the
                    ' value outright.
                    Select Case TCPrincipalValeur.SelectedIndex
                        Case 0
                            Dim valeur As Single
                            If Single.TryParse(Me.TXTIntervalleValeur.Text, valeur) Then
                                lNouvelleLigne = m_Ligne_Depart.Clone
                                ' For example, a starting value of 10 with the default "5" gives
                                ' 15. Text that does not parse as a Single yields Cancel instead.
                                lNouvelleLigne.Valeur += valeur
                                m_Ligne_Arrivee = lNouvelleLigne
                                Me.m_Resultat = Windows.Forms.DialogResult.OK
                            Else
                                Me.m_Resultat = Windows.Forms.DialogResult.Cancel

                            End If
                        Case 1
                            Dim valeur As Single
                            If Single.TryParse(Me.TXTValeur.Text, valeur) Then
                                lNouvelleLigne = m_Ligne_Depart.Clone
                                lNouvelleLigne.Valeur = valeur

                                m_Ligne_Arrivee = lNouvelleLigne
                                Me.m_Resultat = Windows.Forms.DialogResult.OK
                            Else
                                Me.m_Resultat = Windows.Forms.DialogResult.Cancel
                            End If
                        Case Else
                            Me.m_Resultat = Windows.Forms.DialogResult.Cancel
                    End Select
                Case LGLigne.e_Orientation.Verticale

                    ' Tab 0 shifts the starting time by an interval; tab 1 sets an absolute date
                    ' and time.
                    Select Case TCPrincipal.SelectedIndex
                        Case 0
                            Dim valeur As Integer
                            If Integer.TryParse(Me.TXTIntervalle.Text, valeur) Then
                                lNouvelleLigne = m_Ligne_Depart.Clone
                                ' The combo index selects the unit: 0 seconds, 1 minutes, 2 hours,
                                ' 3 days. For example, index 2 with "2" moves 10:00 to 12:00. Any
                                ' other index leaves the clone's time unchanged but still returns
                                ' OK.
                                Select Case CBTypePeriode.SelectedIndex
                                    Case 0
                                        lNouvelleLigne.DateHeure = lNouvelleLigne.DateHeure.AddSeconds(valeur)
                                    Case 1
                                        lNouvelleLigne.DateHeure = lNouvelleLigne.DateHeure.AddMinutes(valeur)
                                    Case 2
                                        lNouvelleLigne.DateHeure = lNouvelleLigne.DateHeure.AddHours(valeur)
                                    Case 3
                                        lNouvelleLigne.DateHeure = lNouvelleLigne.DateHeure.AddDays(valeur)
                                End Select
                                m_Ligne_Arrivee = lNouvelleLigne
                                Me.m_Resultat = Windows.Forms.DialogResult.OK

                            Else
                                Me.m_Resultat = Windows.Forms.DialogResult.Cancel
                            End If
                        Case 1
                            Dim heure, minute As Integer

                            ' Hours come from the first two characters and minutes from characters
                            ' four and five; the separator is never checked. "09:45" gives 9 and
                            ' 45, while "9:45" fails because "9:" is not an integer.
                            If TXTHeure.Text.Length < 2 OrElse Not Integer.TryParse(TXTHeure.Text.Substring(0, 2), heure) Then
                                MessageBox.Show(My.Resources.Resources.L_HEURE_DONNEE_DOIT_ETRE_NUMERIQUE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                TXTHeure.Focus()
                                TXTHeure.SelectAll()
                                ' Each failed check shows a message, refocuses and selects the
                                ' time box, then exits without closing, so the user can correct
                                ' the entry.
                                Exit Sub

                            End If
                            If heure < 0 Or heure > 23 Then
                                MessageBox.Show(My.Resources.Resources.L_HEURE_DONNEE_DOIT_ETRE_0_23, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                TXTHeure.Focus()
                                TXTHeure.SelectAll()
                                Exit Sub

                            End If

                            ' At least five characters are needed before Substring(3, 2) can be
                            ' read.
                            If TXTHeure.Text.Length < 5 Then

                                MessageBox.Show(My.Resources.Resources.L_HEURE_SPECIFIEE_EST_INCORRECTE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                TXTHeure.Focus()
                                TXTHeure.SelectAll()
                                Exit Sub

                            End If

                            If Not Integer.TryParse(TXTHeure.Text.Substring(3, 2), minute) Then
                                MessageBox.Show(My.Resources.Resources.LES_MINUTES_DONNEES_DOIVENT_ETRE_NUMERIQUES, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                TXTHeure.Focus()
                                TXTHeure.SelectAll()
                                Exit Sub

                            End If

                            If minute < 0 Or minute > 59 Then
                                MessageBox.Show(My.Resources.Resources.LES_MINUTES_DONNEES_DOIVENT_ETRE_0_59, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                TXTHeure.Focus()
                                TXTHeure.SelectAll()
                                Exit Sub

                            End If

                            lNouvelleLigne = m_Ligne_Depart.Clone
                            ' Date parts come from the calendar's selection start and seconds are
                            ' set to zero; the starting line's own time is ignored.
                            lNouvelleLigne.DateHeure = New Date(Me.MCDate.SelectionRange.Start.Year, Me.MCDate.SelectionRange.Start.Month, Me.MCDate.SelectionRange.Start.Day, heure, minute, 0)
                            m_Ligne_Arrivee = lNouvelleLigne
                            Me.m_Resultat = Windows.Forms.DialogResult.OK

                        Case Else
                            Me.m_Resultat = Windows.Forms.DialogResult.Cancel

                    End Select
            End Select
            ' Reached on every path except the time-tab validation failures, so a Cancel caused by
            ' unparsable input still closes the dialog.
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clicking a text box selects its whole content, so typing replaces the default instead of
    ''' appending to it.
    ''' </summary>
    Private Sub TXTValeur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTValeur.Click
        Try
            Me.TXTValeur.SelectAll()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXTIntervalleValeur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTIntervalleValeur.Click
        Try
            Me.TXTIntervalleValeur.SelectAll()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXTIntervalle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTIntervalle.Click
        Try
            Me.TXTIntervalle.SelectAll()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Selecting everything lets a new "HH:mm" be typed straight over the prefilled time.
    ''' </summary>
    Private Sub TXTHeure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTHeure.Click
        Try
            Me.TXTHeure.SelectAll()
        Catch ex As Exception

        End Try
    End Sub

End Class
