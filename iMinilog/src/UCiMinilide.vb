' Shows one iMinilide device as a panel with its name, serial number and address, the time since
' last access, and one tile per channel showing its value and its alarm or cycle state. The
' constructor and the iMinilide setter both rebuild the whole display through
' ChargerEtRemplirLesTemperatures, which a background loop can also call every 20 seconds. Presses
' on tiles or header labels are raised again as this control's own MouseDown, with Tag set to the
' clicked channel or the device.
Imports Ralsaro
Imports Ralsaro.iMinilog
Imports Ralsaro.Controles.PlanDeMasse

Public Class UCiMinilide

    ''' <summary>
    ''' Assigning a device rebuilds the whole display, so the value must not be Nothing.
    ''' </summary>
    Public Property iMinilide() As iMinilide
        Get
            Return miMinilide
        End Get
        Set(ByVal value As iMinilide)
            miMinilide = value
            Call ChargerEtRemplirLesTemperatures()
        End Set
    End Property
    Private miMinilide As iMinilide

    Private mLesVoies As List(Of Voie)

    Private mThread As System.Threading.Thread

    ''' <summary>
    ''' Font owned by this control, replaced on each refresh and disposed once the label no longer
    ''' uses it.
    ''' </summary>
    Private mPoliceDernierAcces As Font

    Private Delegate Sub ChargerEtRemplirLesTemperaturesCallBack()
    Private Shared ReadOnly COULEUR_FOND_DERNIER_ACCES_LOINTAIN As Color = Color.Wheat
    Private Shared ReadOnly COULEUR_TEXTE_DERNIER_ACCES_LOINTAIN As Color = Color.DarkOrange

    ''' <summary>
    ''' The device is loaded during construction, so im must not be Nothing, and double buffering
    ''' limits flicker on resize.
    ''' </summary>
    Public Sub New(ByVal im As iMinilide)
        MyBase.New()
        Call InitializeComponent()

        Call SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.OptimizedDoubleBuffer, True)

        miMinilide = im

        Call ChargerEtRemplirLesTemperatures()
    End Sub

#Region "Méthodes privées"

    ''' <summary>
    ''' Refreshes, then sleeps 20000 ms, without end. The delegate's Invoke runs synchronously on
    ''' the calling thread, and any exception ends the loop silently.
    ''' </summary>
    Private Sub ThreadChargerEtRemplirLesTemperatures()
        Try
            Do While True
                Dim d As New ChargerEtRemplirLesTemperaturesCallBack(AddressOf ChargerEtRemplirLesTemperatures)
                Call d.Invoke()
                System.Threading.Thread.Sleep(20000)
            Loop
        Catch
        End Try
    End Sub

    Private Sub ChargerEtRemplirLesTemperatures()

        mLesVoies = miMinilide.GetLesVoies()

        LBLNom.Text = miMinilide.Nom
        LBLNumeroSerie.Text = miMinilide.NumeroSerieToString & " (" & miMinilide.Adresse & ")"

        LBLDernierAcces.Text = My.Resources.DERNIER_ACCES & " : " & iMinilog.DelaiToString(miMinilide.DernierAccesDelai, miMinilide.DernierAcces)

        Dim anciennePolice As Font = mPoliceDernierAcces
        ' Under 10 minutes since last access, the label stays small and neutral on white. From 10
        ' minutes on, it grows to 14 pt in orange on a wheat background.
        If miMinilide.DernierAccesDelai.TotalMinutes < 10 Then
            mPoliceDernierAcces = New Font(LBLDernierAcces.Font.FontFamily, 8, FontStyle.Regular)
            LBLDernierAcces.Font = mPoliceDernierAcces
            LBLDernierAcces.ForeColor = SystemColors.ControlText
            Me.BackColor = Color.White
        Else
            mPoliceDernierAcces = New Font(LBLDernierAcces.Font.FontFamily, 14, FontStyle.Regular)
            LBLDernierAcces.Font = mPoliceDernierAcces
            LBLDernierAcces.ForeColor = COULEUR_TEXTE_DERNIER_ACCES_LOINTAIN
            Me.BackColor = COULEUR_FOND_DERNIER_ACCES_LOINTAIN
        End If
        If anciennePolice IsNot Nothing Then anciennePolice.Dispose()

        ' Rows are the channel count divided by 4, rounded half away from zero, with at least 1.
        ' Columns are the count divided by the rows, rounded up. With 10 channels, 2.5 gives 3
        ' rows and 4 columns, and 6 channels give 2 rows of 3.
        Dim nb_lignes As Integer = (Math.Round(mLesVoies.Count / 4, 0, MidpointRounding.AwayFromZero))
        If nb_lignes <= 0 Then nb_lignes = 1
        Dim nb_colonnes As Integer = 1
        If nb_lignes > 0 Then
            nb_colonnes = Math.Ceiling(mLesVoies.Count / nb_lignes)
        End If

        ' Disposing a child removes it from the table's collection, so this loop ends once every
        ' old tile is freed.
        Do While TLPMesures.Controls.Count > 0
            TLPMesures.Controls(0).Dispose()
        Loop
        TLPMesures.Controls.Clear()
        TLPMesures.RowCount = nb_lignes
        TLPMesures.ColumnCount = nb_colonnes

        TLPMesures.RowStyles.Clear()
        TLPMesures.ColumnStyles.Clear()

        For Each cs As ColumnStyle In TLPMesures.ColumnStyles
            cs.SizeType = SizeType.Percent
            cs.Width = 100 / TLPMesures.ColumnCount
        Next
        ' Adds one percent style per column so the columns share the width equally, for example 4
        ' columns at 25% each. Rows are split the same way below.
        Do While TLPMesures.ColumnStyles.Count < TLPMesures.ColumnCount
            TLPMesures.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100 / TLPMesures.ColumnCount))
        Loop

        For Each rs As RowStyle In TLPMesures.RowStyles
            rs.SizeType = SizeType.Percent
            rs.Height = 100 / TLPMesures.RowCount
        Next

        Do While TLPMesures.RowStyles.Count < TLPMesures.RowCount
            TLPMesures.RowStyles.Add(New RowStyle(SizeType.Percent, 100 / TLPMesures.RowCount))
        Loop

        Dim i As Integer = 0
        Dim col As Integer = 0
        Dim lig As Integer = 0

        ' Tiles fill left to right and then wrap, so with 10 channels and 4 columns the last two
        ' sit in the third row.
        For Each uneVoie As Voie In mLesVoies

            Dim cm As New UCCaseMesure
            cm.Tag = uneVoie
            cm.Nom = uneVoie.Nom
            cm.Mesure = uneVoie.ValeurEnCoursToString
            If uneVoie.Type = Voie.eType.Temperature Then cm.SigleUnite = "°C"
            ' Alarm states take precedence over a running cycle. Only without an alarm does the
            ' tile show the cycle state or Ok.
            Select Case uneVoie.EtatAlarme
                Case iMinilide.eEtat.AlarmeBas
                    cm.Etat = UCCaseMesure.eEtat.AlarmeBas
                Case iMinilide.eEtat.AlarmeHaut
                    cm.Etat = UCCaseMesure.eEtat.AlarmeHaut
                Case Else
                    If uneVoie.CycleEnCours IsNot Nothing Then
                        cm.Etat = UCCaseMesure.eEtat.CycleEnCours
                    Else
                        cm.Etat = UCCaseMesure.eEtat.Ok
                    End If
            End Select
            If uneVoie.CycleEnCours IsNot Nothing Then
                cm.Details1 = My.Resources.CYCLE_EN_COURS
                ' Elapsed time is measured from UTC now, as the cycle start is in UTC; a start over
                ' a day old is shown in local time.
                cm.Details2 = DelaiToString(Now.ToUniversalTime.Subtract(uneVoie.CycleEnCours.DateHeureDebut), uneVoie.CycleEnCours.DateHeureDebut.ToLocalTime)
                cm.Details3 = uneVoie.CycleEnCours.Libelle
            End If
            cm.Dock = DockStyle.Fill

            AddHandler cm.MouseDown, AddressOf Controls_MouseDown

            Call TLPMesures.Controls.Add(cm, col, lig)
            Call Application.DoEvents()

            If col < TLPMesures.ColumnCount - 1 Then
                col = col + 1
            Else
                col = 0
                lig = lig + 1
            End If

            i = i + 1
        Next

        ' The minimum size widens for 2 to 4 channels in one row, then grows taller for 5 to 8
        ' channels and again beyond 8.
        Select Case mLesVoies.Count
            Case Is < 2
                Me.MinimumSize = New System.Drawing.Size(185, 16 * 12)
            Case 2
                Me.MinimumSize = New System.Drawing.Size(348, 16 * 12)
            Case 3
                Me.MinimumSize = New System.Drawing.Size(502, 16 * 12)
            Case 4
                Me.MinimumSize = New System.Drawing.Size(656, 16 * 12)
            Case 5 To 8
                Me.MinimumSize = New System.Drawing.Size(656, 274)
            Case Else
                Me.MinimumSize = New System.Drawing.Size(656, 438)
        End Select

        Call Me.Invalidate()
    End Sub

#End Region


    Private Sub Controls_MouseDown(sender As Object, e As MouseEventArgs) Handles TLPMesures.MouseDown, LBLNumeroSerie.MouseDown, LBLNom.MouseDown, LBLDernierAcces.MouseDown
        Try
            ' Tag tells listeners of this control's MouseDown what was pressed: the tile's
            ' channel, or the device for anything else.
            If TypeOf sender Is UCCaseMesure Then
                Me.Tag = CType(sender, UCCaseMesure).Tag
            Else
                Me.Tag = Me.miMinilide
            End If

            ' The event's coordinates are relative to the sender, so the cursor position is
            ' converted to this control's client coordinates before the event is raised again.
            Dim pt As Point = Me.PointToClient(MousePosition)
            Dim ee As New MouseEventArgs(e.Button, e.Clicks, pt.X, pt.Y, e.Delta)
            Me.OnMouseDown(ee)
        Catch ex As Exception

        End Try
    End Sub
End Class
