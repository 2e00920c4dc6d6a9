''' <summary>
''' A map-plan control panel that turns button clicks into events or zoom calls, and shows alarm,
''' acknowledgement and acquisition-progress state pushed in by its owner. To refresh alarms, the
''' owner calls retirerToutesLesAlarmesEnCours, optionally DefinirAcquittementA/B, then
''' ajouterAlarmeEnCours for each alarm, and finally MettreAJourAffichageLesAlarmesEnCours, which
''' rebuilds the list and summary from that stored state. The acknowledge button opens a dialog and
''' raises Acquitter once per alarm type chosen. A 500 ms timer makes the status label blink while
''' it is visible.
''' </summary>
Public Class LidePlanControleSimple

#Region "Evenements"

    Public Event DeplamentHaut()
    Public Event DeplamentBas()
    Public Event DeplamentGauche()
    Public Event DeplamentDroite()
    Public Event Monde()
    Public Event Acquitter(ByVal duree_acquittement As Integer, ByVal type_alarme As Integer, ByVal texte_acquittement As String)

#End Region

#Region "Enum"

    ''' <summary>
    ''' Values are distinct powers of two so they can be combined as a bit mask, e.g. Haut Or Droite
    ''' = 9 enables only the up and right buttons in setDeplacement.
    ''' </summary>
    Public Enum eDeplacement
        Haut = 1
        Bas = 2
        Gauche = 4
        Droite = 8
    End Enum

    ''' <summary>
    ''' TypeAlarme 0 is handled as alarm A and 1 as alarm B by the display and acknowledge code, and
    ''' the value also serves as the list image index.
    ''' </summary>
    Public Class AlarmeEnCours
        Public NomPoste As String = ""
        Public TypeAlarme As Integer = 0

        Public Sub New(ByVal nom_poste As String, ByVal type_alarme As Integer)
            Me.NomPoste = nom_poste
            Me.TypeAlarme = type_alarme
        End Sub
    End Class

#End Region

#Region "Variables privées"

    ''' <summary>
    ''' Must be assigned before either zoom button is clicked, because those handlers call it
    ''' without a check.
    ''' </summary>
    Private mLidePlan As LidePlan
    Private mLesAlarmesEnCours As New List(Of AlarmeEnCours)
    ''' <summary>
    ''' -1 means no acknowledgement, 0 means acknowledged until the next acquisition, and a positive
    ''' value is a duration in minutes, as read by MettreAJourAffichageLesAlarmesEnCours.
    ''' </summary>
    Private mTempsAcquittementA As Integer = -1
    Private mTempsAcquittementB As Integer = -1
    ''' <summary>
    ''' Minutes, used to compute the remaining time in setPourcentage and passed to the
    ''' acknowledgement dialog.
    ''' </summary>
    Private mPeriodeAcquisition As Integer = 1
    Private mEnZoom As Boolean = False
    Private mTimerBlink As Timers.Timer

#End Region

#Region "Properties"

    Public Property LidePlan() As LidePlan
        Get
            Return mLidePlan
        End Get
        Set(ByVal value As LidePlan)
            mLidePlan = value
        End Set
    End Property

    ''' <summary>
    ''' Only controls visibility; whether the button is enabled is decided by the alarm display from
    ''' the current alarms.
    ''' </summary>
    Public Property peutAcquitterLesAlarmes() As Boolean
        Get
            Return BTNAcquitter.Visible
        End Get
        Set(ByVal value As Boolean)
            BTNAcquitter.Visible = value
        End Set
    End Property

#End Region

#Region "Public"


    ''' <summary>
    ''' Appends only non-zero day, hour, minute and second parts, putting a space before all but the
    ''' first, so 1h 0m 5s gives "1hrs 5sec"; a zero span gives an empty string and milliseconds are
    ''' dropped.
    ''' </summary>
    Public Shared Function TimeSpanToString(ByVal ts As TimeSpan) As String
        Dim str As String = ""
        Dim apres_1erchampby_reference As Boolean = False
        If ts.Days <> 0 Then
            str += ts.Days.ToString & "j"
            apres_1erchampby_reference = True
        End If
        If ts.Hours <> 0 Then
            If (apres_1erchampby_reference) Then str += " "
            str += ts.Hours.ToString & "hrs"
            apres_1erchampby_reference = True
        End If
        If ts.Minutes <> 0 Then
            If (apres_1erchampby_reference) Then str += " "
            str += ts.Minutes.ToString & "min"
            apres_1erchampby_reference = True
        End If
        If ts.Seconds <> 0 Then
            If (apres_1erchampby_reference) Then str += " "
            str += ts.Seconds.ToString & "sec"
            apres_1erchampby_reference = True
        End If

        Return str

    End Function

    ''' <summary>
    ''' Clamps i to 0..100, then treats the rest of the period as remaining time: with a 10-minute
    ''' period and i = 75, (25 / 100) * 600 = 150 s, shown as "75% (2min 30sec)".
    ''' </summary>
    Public Sub setPourcentage(ByVal i As Integer)
        If i < 0 Then
            i = 0
        ElseIf i > 100 Then
            i = 100
        End If

        Me.LBLChronoPourc.Text = i.ToString + "%"
        ' A period of zero or less skips the remaining-time suffix.
        If mPeriodeAcquisition > 0 Then
            Dim ts As New TimeSpan(0, 0, Ralsaro.Conversion.Conversion.DoubleToIntegerProche((100 - i) / 100 * (mPeriodeAcquisition * 60)))
            Dim tpsacquis As String = TimeSpanToString(ts)
            ' At 100% the span is zero and the string empty, so no empty parentheses are added.
            If (tpsacquis.Length > 0) Then
                Me.LBLChronoPourc.Text += " (" & tpsacquis & ")"
            End If
        End If
        PBChrono.Value = i
    End Sub

    ''' <summary>
    ''' The warning label is shown when b is False; while shown, the blink timer alternates its
    ''' color.
    ''' </summary>
    Public Sub setCGLideOk(ByVal b As Boolean)
        Me.LBLEtatCGLide.Visible = Not b
    End Sub
    ''' <summary>
    ''' Each button is enabled only if its own bit is set in the mask.
    ''' </summary>
    Public Sub setDeplacement(ByVal masque_deplacement As eDeplacement)
        Me.BTNDeplHaut.Enabled = ((masque_deplacement And eDeplacement.Haut) = eDeplacement.Haut)
        Me.BTNDeplBas.Enabled = ((masque_deplacement And eDeplacement.Bas) = eDeplacement.Bas)
        Me.BTNDeplGauche.Enabled = ((masque_deplacement And eDeplacement.Gauche) = eDeplacement.Gauche)
        Me.BTNDeplDroite.Enabled = ((masque_deplacement And eDeplacement.Droite) = eDeplacement.Droite)

    End Sub

    Public Sub setPeriodeAcquisition(ByVal periode_acquisition As Integer)
        'PERIODE D'ACQUISITION EN MINUTE
        Me.mPeriodeAcquisition = periode_acquisition

    End Sub


#Region "Gestion des alarmes"

    'Toujours à mettre à jour avant le remplissage de l'affichage des alarmes
    Public Sub retirerToutesLesAlarmesEnCours()
        ' Resetting both times to -1 means the display reports no acknowledgement unless
        ' DefinirAcquittementA/B is called again before the refresh.
        Me.mLesAlarmesEnCours.Clear()
        Me.mTempsAcquittementA = -1
        Me.mTempsAcquittementB = -1
    End Sub

    Public Sub DefinirAcquittementA(ByVal temps As Integer)
        Me.mTempsAcquittementA = temps
    End Sub

    Public Sub DefinirAcquittementB(ByVal temps As Integer)
        Me.mTempsAcquittementB = temps
    End Sub

    Public Sub ajouterAlarmeEnCours(ByVal aec As AlarmeEnCours)
        ' No duplicate check: the same post added twice appears twice in the list.
        Me.mLesAlarmesEnCours.Add(aec)
    End Sub

    ''' <summary>
    ''' Alarm B takes precedence: any type 1 alarm shows "ALARME B" even when type 0 alarms are also
    ''' present. Types other than 0 and 1 are listed but leave the summary at "AUCUNE" and the
    ''' button disabled.
    ''' </summary>
    Public Sub MettreAJourAffichageLesAlarmesEnCours()
        Dim aea As Boolean = False
        Dim aeb As Boolean = False

        Me.LVAlarmesEnCours.BeginUpdate()
        Me.LVAlarmesEnCours.Items.Clear()

        For Each ae As AlarmeEnCours In Me.mLesAlarmesEnCours
            Dim t(0) As String

            t(0) = ae.NomPoste

            Dim lvi As New ListViewItem(t)
            lvi.ImageIndex = ae.TypeAlarme
            If ae.TypeAlarme = 0 Then
                aea = True
            ElseIf ae.TypeAlarme = 1 Then
                aeb = True
            End If
            Me.LVAlarmesEnCours.Items.Add(lvi)
        Next
        ' Sets the single column to the list width less 20 pixels.
        Me.LVAlarmesEnCours.Columns(0).Width = Me.LVAlarmesEnCours.Width - 20
        Me.LVAlarmesEnCours.EndUpdate()

        If aeb Then
            Me.TXTAlarmeEnCours.Text = "ALARME B"
            Me.TXTAlarmeEnCours.BackColor = Color.LightCoral
            Me.TXTAlarmeEnCours.ForeColor = Color.DarkRed
            Me.TXTAlarmeEnCours.Font = New Font(Me.TXTAlarmeEnCours.Font, FontStyle.Bold)
            Me.BTNAcquitter.Enabled = True
        ElseIf aea Then
            Me.TXTAlarmeEnCours.Text = "ALARME A"
            Me.TXTAlarmeEnCours.BackColor = Color.Khaki
            Me.TXTAlarmeEnCours.ForeColor = Color.SaddleBrown
            Me.TXTAlarmeEnCours.Font = New Font(Me.TXTAlarmeEnCours.Font, FontStyle.Bold)
            Me.BTNAcquitter.Enabled = True
        Else
            Me.TXTAlarmeEnCours.Text = "AUCUNE"
            Me.TXTAlarmeEnCours.BackColor = SystemColors.Control
            Me.TXTAlarmeEnCours.ForeColor = SystemColors.WindowText
            Me.TXTAlarmeEnCours.Font = New Font(Me.TXTAlarmeEnCours.Font, FontStyle.Regular)
            Me.BTNAcquitter.Enabled = False
        End If


        Me.TXTAcquittement.Text = ""

        ' With both times at -1, the message is shown and the acknowledgement text below is
        ' skipped.
        If Me.mTempsAcquittementA <= -1 AndAlso Me.mTempsAcquittementB <= -1 Then
            Me.TXTAcquittement.Text = "aucun acquittement en cours"
            Return
        End If

        If (Me.mTempsAcquittementA > -1) Then
            ' Zero is the "until the next acquisition" case rather than a duration.
            If (Me.mTempsAcquittementA > 0) Then

                Me.TXTAcquittement.Text = "Alarme A acquittée (" & Me.mTempsAcquittementA.ToString & " min)"
            Else
                Me.TXTAcquittement.Text = "Alarme A acquittée (jusqu'à la prochaine acquisition)"
            End If
        End If

        If (Me.mTempsAcquittementB > -1) Then
            ' Puts B's line under A's when both are acknowledged.
            If (Me.TXTAcquittement.Text.Length > 0) Then Me.TXTAcquittement.Text &= vbCrLf
            If (Me.mTempsAcquittementB > 0) Then
                Me.TXTAcquittement.Text &= "Alarme B acquittée (" & Me.mTempsAcquittementB & " min)"
            Else
                Me.TXTAcquittement.Text &= "Alarme B acquittée (jusqu'à la prochaine acquisition)"
            End If
        End If

    End Sub
#End Region

#End Region

#Region "Gestions des events"

    Private Sub BTNDeplHaut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplHaut.Click
        RaiseEvent DeplamentHaut()
    End Sub

    Private Sub BTNDeplBas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplBas.Click
        RaiseEvent DeplamentBas()
    End Sub

    Private Sub BTNDeplGauche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplGauche.Click
        RaiseEvent DeplamentGauche()
    End Sub
    Private Sub BTNDeplDroite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplDroite.Click
        RaiseEvent DeplamentDroite()
    End Sub
    Private Sub BTNMonde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNMonde.Click
        RaiseEvent Monde()
    End Sub

    ''' <summary>
    ''' The zoom flag is set here and in the normal-zoom handler, while the actual view change is
    ''' done by the plan object.
    ''' </summary>
    Private Sub BTNZoomSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomSelection.Click
        mEnZoom = True
        mLidePlan.DefinirZoom()
    End Sub

    Private Sub BTNZoomNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNZoomNormal.Click
        mEnZoom = False
        mLidePlan.RevenirZoomNormal()

    End Sub

    ''' <summary>
    ''' A type 0 alarm lets the dialog acknowledge A only; a type 1 alarm lets it acknowledge both A
    ''' and B.
    ''' </summary>
    Private Sub BTNAcquitter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAcquitter.Click
        Dim fei As New FRMEntrerInformationsAcquittement(Me.mPeriodeAcquisition)

        For Each ae As AlarmeEnCours In Me.mLesAlarmesEnCours
            If ae.TypeAlarme = 0 Then fei.PeutAcquitterAlarmeA = True
            If ae.TypeAlarme = 1 Then
                fei.PeutAcquitterAlarmeA = True
                fei.PeutAcquitterAlarmeB = True
            End If
        Next

        ' On OK, one Acquitter event is raised per checked type, both sharing the same duration
        ' and description, with 0 for A and 1 for B.
        If fei.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If fei.AcquitterAlarmeA Then RaiseEvent Acquitter(fei.DureeAcquittement, 0, fei.DescriptionAcquittement)
            If fei.AcquitterAlarmeB Then RaiseEvent Acquitter(fei.DureeAcquittement, 1, fei.DescriptionAcquittement)
        End If
    End Sub
#End Region

#Region "New"
    Public Sub New()

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        Dim t As New Timers.Timer With {.Interval = 500, .Enabled = False, .SynchronizingObject = Me}
        ' SynchronizingObject = Me makes Elapsed run on the control's UI thread, so the handler
        ' can change label colors directly.
        mTimerBlink = t
        t.Start()
        AddHandler t.Elapsed, AddressOf TimerBlink_Elapbsed
    End Sub

    Private Sub LidePlanControleSimple_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Stops and releases the blink timer together with the control.
        If mTimerBlink IsNot Nothing Then mTimerBlink.Dispose()
    End Sub

    ''' <summary>
    ''' Toggles between red and gray on each tick while the label is visible; a hidden label keeps
    ''' whichever color it had last.
    ''' </summary>
    Private Sub TimerBlink_Elapbsed()
        If Me.LBLEtatCGLide IsNot Nothing Then
            If Me.LBLEtatCGLide.Visible Then
                If Me.LBLEtatCGLide.ForeColor <> Color.Red Then
                    Me.LBLEtatCGLide.ForeColor = Color.Red
                Else
                    Me.LBLEtatCGLide.ForeColor = Color.Gray
                End If
            End If
        End If
    End Sub

#End Region

End Class
