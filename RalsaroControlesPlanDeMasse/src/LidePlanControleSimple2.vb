' A WinForms user control that acts as the side panel for a LidePlan2 plan view, and every handler
' does nothing until the LidePlan property has been assigned. Button, slider and checkbox handlers
' forward their action to that plan and then call Select so keyboard focus goes back to the plan.
' ListView_Ecran holds one item per PMEcran2, with the screen object kept in the item's Tag, and
' the selection handlers read those tags back. Moving a screen up or down, right-clicking a screen
' and adding an object only raise events, so the host that handles them does the actual work.
Imports System.IO

Public Class LidePlanControleSimple2


#Region "ATTRIBUTES"

    Private mLidePlan As LidePlan2 = Nothing
    Private mTempsAcquittementA As Integer = -1
    Private mTempsAcquittementB As Integer = -1
    Private mPeriodeAcquisition As Integer = 1

#End Region


#Region "PROPERTIES"

    Public Property LidePlan As LidePlan2
        Get
            Return mLidePlan
        End Get
        Set(ByVal value As LidePlan2)
            mLidePlan = value
        End Set
    End Property

    ''' <summary>
    ''' Backed only by the acknowledge button's visibility, with no field of its own; under WinForms
    ''' rules the getter also reads False while the panel's parent is hidden.
    ''' </summary>
    Public Property PeutAcquitterLesAlarmes As Boolean
        Get
            Return BTNAcquitter.Visible
        End Get
        Set(ByVal value As Boolean)
            BTNAcquitter.Visible = value
        End Set
    End Property

#End Region


#Region "CONSTRUCTORS"

    ''' <summary>
    ''' After InitializeComponent, each child of the three group boxes is centred horizontally. For
    ''' example, a client width of 200 and a control width of 150 give Left = 25; Math.Round uses
    ''' banker's rounding, so a half such as 26.5 becomes 26.
    ''' </summary>
    Public Sub New()

        Dim LeCtldIrig As Control
        Dim ParentSize As System.Drawing.Size

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        For Each LeCtldIrig In Me.GBModificationPlan.Controls
            ParentSize = LeCtldIrig.Parent.ClientSize
            LeCtldIrig.Left = CInt(Math.Round((ParentSize.Width - LeCtldIrig.Width) / 2, 0))
        Next

        For Each LeCtldIrig In Me.GroupBox_Alarme_En_Cours.Controls
            ParentSize = LeCtldIrig.Parent.ClientSize
            LeCtldIrig.Left = CInt(Math.Round((ParentSize.Width - LeCtldIrig.Width) / 2, 0))
        Next

        For Each LeCtldIrig In Me.GroupBox_Liste_View_Object.Controls
            ParentSize = LeCtldIrig.Parent.ClientSize
            LeCtldIrig.Left = CInt(Math.Round((ParentSize.Width - LeCtldIrig.Width) / 2, 0))
        Next


    End Sub

#End Region


#Region "EVENTS"

    Public Event ClickDroitListeEcran(ByVal lp As LidePlan2, ByVal e As MouseEventArgs, ByVal ecran As PMEcran2)
    Public Event MonterOrdreEcran(ByVal lp As LidePlan2, ByVal ecran As PMEcran2)
    Public Event DescendreOrdreEcran(ByVal lp As LidePlan2, ByVal ecran As PMEcran2)
    Public Event AjouterObjectSelectionne(ByVal lp As LidePlan2, ByVal e As EventArgs, ByVal obj As Object)
    Public Event Acquitter(ByVal sender As Object, ByVal e As EventArgs)

#End Region


#Region "PUBLIC SUBS & FUNCTIONS"

    Private Sub LidePlanControleSimple2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.ListView_Ecran.ActiverPersonnalisation = True

    End Sub

    Private Sub TB_TailleGrid_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_TailleGrid.Scroll

        If Not Me.LidePlan Is Nothing Then
            ' The grid step is the slider value times ten, so a slider value of 3 gives a grid
            ' size of 30.
            Me.LidePlan.TailleGrille = Me.TB_TailleGrid.Value * 10
            ' Invalidate makes the plan repaint with the new grid size.
            Me.LidePlan.Invalidate()
            Me.LidePlan.Select()
        End If

    End Sub

    Private Sub Btn_Zoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Zoom.Click

        If Not Me.LidePlan Is Nothing Then
            Me.LidePlan.DefinirZoom()
            Me.LidePlan.Select()
        End If

    End Sub

    Private Sub Btn_zoom_plus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_zoom_plus.Click

        If Not Me.LidePlan Is Nothing Then
            Me.LidePlan.ZoomIn()
            Me.LidePlan.Select()
        End If

    End Sub

    Private Sub Btn_zoom_moins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_zoom_moins.Click

        If Not Me.LidePlan Is Nothing Then
            Me.LidePlan.ZoomOut()
            Me.LidePlan.Select()
        End If

    End Sub

    Private Sub Btn_zoom_default_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_zoom_default.Click

        If Not Me.LidePlan Is Nothing Then
            Me.LidePlan.RevenirZoomNormal(Nothing)
            Me.LidePlan.Select()
        End If

    End Sub

    ''' <summary>
    ''' Any open configuration window is closed before the edit mode changes. The buttons then
    ''' follow EstModifiable as the plan reports it, not the checkbox state directly.
    ''' </summary>
    Private Sub CheckBox_Modifiable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_Modifiable.CheckedChanged

        If Not Me.LidePlan Is Nothing Then
            If Not Me.LidePlan.FenetreConfig Is Nothing Then
                Me.LidePlan.FenetreConfig.Close()
            End If
            Me.LidePlan.SetPlanModifiable(Me.CheckBox_Modifiable.Checked)

            Me.Btn_AfficherConfig.Enabled = Me.LidePlan.EstModifiable
            Me.TB_TailleGrid.Enabled = Me.LidePlan.EstModifiable
            Me.Btn_SelectionZone.Enabled = Me.LidePlan.EstModifiable
            Me.Btn_EffacerSelection.Enabled = Me.LidePlan.EstModifiable
            Me.Btn_Supprimer_Plan.Enabled = Me.LidePlan.EstModifiable
            Me.Btn_Ajouter_Plan.Enabled = Me.LidePlan.EstModifiable

            Me.Mode_Modification(Me.CheckBox_Modifiable.Checked)

            ' When nothing is selected, the first list item (index 0) is used. A screen whose
            ' NumEcran is -2 can be neither moved nor deleted. A screen cannot move up from index
            ' 0, nor from index 1 when Possede_Un_Ecran_Demo is true. The last screen cannot move
            ' down.
            If Me.LidePlan.EstModifiable AndAlso Me.ListView_Ecran.Items.Count > 0 Then
                Dim ind As Integer = 0
                If Me.ListView_Ecran.SelectedIndices.Count > 0 Then ind = Me.ListView_Ecran.SelectedIndices(0)
                Dim le_ecran As PMEcran2 = CType(Me.ListView_Ecran.Items(ind).Tag, PMEcran2)
                If le_ecran.NumEcran <> -2 Then
                    Btn_Supprimer_Plan.Enabled = True
                    If Me.LidePlan.LesPMEcrans.IndexOf(le_ecran) = 0 OrElse (Me.LidePlan.LesPMEcrans.IndexOf(le_ecran) = 1 AndAlso Me.LidePlan.Possede_Un_Ecran_Demo()) Then
                        Btn_Monter_Ordre_Ecran.Enabled = False
                    Else
                        Btn_Monter_Ordre_Ecran.Enabled = True
                    End If
                    If Me.LidePlan.LesPMEcrans.IndexOf(le_ecran) = Me.LidePlan.LesPMEcrans.Count - 1 Then
                        Btn_Descendre_Ordre_Ecran.Enabled = False
                    Else
                        Btn_Descendre_Ordre_Ecran.Enabled = True
                    End If
                Else
                    Me.Btn_Monter_Ordre_Ecran.Enabled = False
                    Btn_Descendre_Ordre_Ecran.Enabled = False
                    Btn_Supprimer_Plan.Enabled = False
                End If
            Else
                ' Either the plan is not editable or the list is empty, so both order buttons are
                ' disabled.
                Me.Btn_Descendre_Ordre_Ecran.Enabled = False
                Me.Btn_Monter_Ordre_Ecran.Enabled = False
            End If


            ' Leaving edit mode sets the grid size to 0. Entering it restores the slider's value
            ' times ten.
            If Me.CheckBox_Modifiable.Checked Then
                Me.LidePlan.TailleGrille = Me.TB_TailleGrid.Value * 10
            Else
                Me.LidePlan.TailleGrille = 0
            End If

            Me.LidePlan.Invalidate()
            Me.LidePlan.Select()
        End If

    End Sub

    Private Sub Btn_SelectionZone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_SelectionZone.Click

        If Not Me.LidePlan Is Nothing Then
            Me.LidePlan.ModeSelectionZone()
            Me.LidePlan.Select()
        End If

    End Sub

    Private Sub Btn_EffacerSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_EffacerSelection.Click

        If Not Me.LidePlan Is Nothing Then
            Me.LidePlan.ClearLaSelection()
            Me.LidePlan.Invalidate()
            Me.LidePlan.Select()
        End If

    End Sub

    Private Sub ListView_Ecran_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView_Ecran.SelectedIndexChanged

        If Not Me.LidePlan Is Nothing Then
            If Me.ListView_Ecran.SelectedItems.Count > 0 Then
                Dim ind As Integer = Me.ListView_Ecran.SelectedIndices(0)
                Dim le_ecran As PMEcran2 = CType(Me.ListView_Ecran.Items(ind).Tag, PMEcran2)
                ' The plan switches to the selected screen before the buttons are updated. The
                ' buttons only change in edit mode; otherwise they keep their current state.
                Me.LidePlan.ChangerEcranEnCours(le_ecran.NumEcran, False)
                If mLidePlan.EstModifiable Then
                    ' AndAlso binds tighter than OrElse, so this reads as index 0, or (index 1 and
                    ' a demo screen exists), or NumEcran -2.
                    If Me.LidePlan.LesPMEcrans.IndexOf(le_ecran) = 0 OrElse (Me.LidePlan.LesPMEcrans.IndexOf(le_ecran) = 1 AndAlso Me.LidePlan.Possede_Un_Ecran_Demo() OrElse le_ecran.NumEcran = -2) Then
                        Btn_Monter_Ordre_Ecran.Enabled = False
                    Else
                        Btn_Monter_Ordre_Ecran.Enabled = True
                    End If
                    If Me.LidePlan.LesPMEcrans.IndexOf(le_ecran) = Me.LidePlan.LesPMEcrans.Count - 1 OrElse le_ecran.NumEcran = -2 Then
                        Btn_Descendre_Ordre_Ecran.Enabled = False
                    Else
                        Btn_Descendre_Ordre_Ecran.Enabled = True
                    End If
                    If le_ecran.NumEcran = -2 Then
                        Btn_Supprimer_Plan.Enabled = False
                    Else
                        Btn_Supprimer_Plan.Enabled = True
                    End If
                End If
            End If
            Me.LidePlan.Select()
        End If

    End Sub

    ''' <summary>
    ''' Runs on MouseDown, despite its name. An event is raised only for a right button press inside
    ''' the focused item's bounds. The screen sent with it is taken from the first selected index.
    ''' </summary>
    Private Sub ListView_Ecran_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView_Ecran.MouseDown


        If Not mLidePlan Is Nothing Then
            Select Case e.Button
                Case System.Windows.Forms.MouseButtons.Right
                    If Me.ListView_Ecran.SelectedItems.Count > 0 Then
                        If Me.ListView_Ecran.FocusedItem.Bounds.Contains(e.Location) Then
                            Dim ind As Integer = 0
                            If Me.ListView_Ecran.SelectedIndices.Count > 0 Then ind = Me.ListView_Ecran.SelectedIndices(0)
                            Dim le_ecran As PMEcran2 = CType(Me.ListView_Ecran.Items(ind).Tag, PMEcran2)
                            RaiseEvent ClickDroitListeEcran(Me.mLidePlan, e, le_ecran)
                        End If
                    End If
            End Select
            Me.LidePlan.Select()
        End If

    End Sub

    ''' <summary>
    ''' The button states are set in advance for the screen's position after the move, and then the
    ''' host is asked to move it.
    ''' </summary>
    Private Sub Btn_Descendre_Ordre_Ecran_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Descendre_Ordre_Ecran.Click

        If Not mLidePlan Is Nothing Then
            If mLidePlan.EstModifiable Then
                Dim ind As Integer = 0
                If Me.ListView_Ecran.SelectedIndices.Count > 0 Then ind = Me.ListView_Ecran.SelectedIndices(0)
                Dim le_ecran As PMEcran2 = CType(Me.ListView_Ecran.Items(ind).Tag, PMEcran2)

                If Me.LidePlan.LesPMEcrans.IndexOf(le_ecran) + 1 = 0 Then
                    Btn_Monter_Ordre_Ecran.Enabled = False
                Else
                    Btn_Monter_Ordre_Ecran.Enabled = True
                End If

                ' For example, with 4 screens and the selection at index 2, the screen will end at
                ' index 3, which is Count - 1, so Descendre is disabled.
                If Me.LidePlan.LesPMEcrans.IndexOf(le_ecran) + 1 = Me.LidePlan.LesPMEcrans.Count - 1 Then
                    Btn_Descendre_Ordre_Ecran.Enabled = False
                Else
                    Btn_Descendre_Ordre_Ecran.Enabled = True
                End If

                RaiseEvent DescendreOrdreEcran(Me.mLidePlan, le_ecran)
                Me.LidePlan.Select()
            End If
        End If

    End Sub

    Private Sub Btn_Monter_Ordre_Ecran_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Monter_Ordre_Ecran.Click

        If Not mLidePlan Is Nothing Then
            If mLidePlan.EstModifiable Then
                Dim ind As Integer = 0
                If Me.ListView_Ecran.SelectedIndices.Count > 0 Then ind = Me.ListView_Ecran.SelectedIndices(0)
                Dim le_ecran As PMEcran2 = CType(Me.ListView_Ecran.Items(ind).Tag, PMEcran2)

                ' For example, a screen at index 1 will end at index 0, so Monter is disabled.
                If Me.LidePlan.LesPMEcrans.IndexOf(le_ecran) - 1 = 0 Then
                    Btn_Monter_Ordre_Ecran.Enabled = False
                Else
                    Btn_Monter_Ordre_Ecran.Enabled = True
                End If

                If Me.LidePlan.LesPMEcrans.IndexOf(le_ecran) - 1 = Me.LidePlan.LesPMEcrans.Count - 1 Then
                    Btn_Descendre_Ordre_Ecran.Enabled = False
                Else
                    Btn_Descendre_Ordre_Ecran.Enabled = True
                End If

                ' The reordering itself is left to the MonterOrdreEcran handler.
                RaiseEvent MonterOrdreEcran(Me.mLidePlan, le_ecran)
                Me.LidePlan.Select()
            End If
        End If
    End Sub

    Private Sub Btn_AfficherConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AfficherConfig.Click

        If Not Me.LidePlan Is Nothing Then Me.LidePlan.Afficher_Fenetre_Config(Nothing)

    End Sub

    ''' <summary>
    ''' Deletes the first screen whose NumEcran matches the plan's current screen. Exit For ends the
    ''' loop right after the removal, so it never goes on over a collection that Supprimer_Un_Ecran
    ''' may have changed.
    ''' </summary>
    Private Sub Btn_Supprimer_Plan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Supprimer_Plan.Click

        If Not mLidePlan Is Nothing Then
            For Each ecr As PMEcran2 In Me.mLidePlan.LesPMEcrans
                If ecr.NumEcran = mLidePlan.EcranEnCours Then
                    mLidePlan.Supprimer_Un_Ecran(ecr)
                    Exit For
                End If
            Next
            Me.LidePlan.Select()
        End If

    End Sub

    Private Sub Btn_Ajouter_Plan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Ajouter_Plan.Click

        If Not mLidePlan Is Nothing Then
            mLidePlan.Ajouter_Un_Ecran()
            Me.LidePlan.Select()
        End If

    End Sub

    Private Sub Btn_Enregistrer_Plan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Enregistrer_Plan.Click

        If Not mLidePlan Is Nothing Then
            mLidePlan.Enregistrer_plan()
            Me.LidePlan.Select()
        End If

    End Sub

    Private Sub Btn_Ajouter_Object_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Ajouter_Object.Click

        If Not mLidePlan Is Nothing Then

            ' An object can be added only when there is a current screen or at least one screen
            ' exists. When the plan is not editable, nothing happens and no message is shown.
            If mLidePlan.EcranEnCours <> -1 OrElse mLidePlan.LesPMEcrans.Count > 0 Then
                If mLidePlan.EstModifiable Then
                    If Not TreeView_Liste_Object.SelectedNode Is Nothing Then
                        ' The selected tree node's Tag is passed untyped; the handler decides what
                        ' to add.
                        RaiseEvent AjouterObjectSelectionne(Me.mLidePlan, e, TreeView_Liste_Object.SelectedNode.Tag)
                    Else
                        ' A new TopMost form is used as the owner so the message box shows above
                        ' other windows.
                        Dim tmpFen As New Form
                        tmpFen.TopMost = True
                        MessageBox.Show(tmpFen, My.Resources.SELECTIONNER_OBJET_DANS_LA_LISTE, My.Resources.INFORMATION, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            Else
                Dim tmpFen As New Form
                tmpFen.TopMost = True
                MessageBox.Show(tmpFen, My.Resources.VOUS_DEVEZ_DABORD_CREER_UN_ECRAN, My.Resources.INFORMATION, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Me.LidePlan.Select()
        End If

    End Sub

    Private Sub BTNAcquitter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAcquitter.Click


    End Sub

    ''' <summary>
    ''' Nothing is filled while LidePlan is Nothing, so LidePlan must be assigned first. Clear
    ''' removes the columns as well as the items, so a single column is added back; a width of -2
    ''' sizes it automatically.
    ''' </summary>
    Public Sub RemplirListeEcran(ByVal lesEcrans As List(Of PMEcran2))

        Me.ListView_Ecran.BeginUpdate()

        If Not Me.LidePlan Is Nothing Then
            Me.ListView_Ecran.Clear()
            Me.ListView_Ecran.Columns.Add("", -2)

            For k As Integer = 0 To lesEcrans.Count - 1
                Me.ListView_Ecran.Items.Add(lesEcrans(k).Titre)
                ' The Tag keeps the PMEcran2 itself, which the selection, right-click and order
                ' handlers read back.
                Me.ListView_Ecran.Items(Me.ListView_Ecran.Items.Count - 1).Tag = lesEcrans(k)
                ' Because the list was just cleared, item k matches screen k. The current screen
                ' ends up selected and focused, which is what the order buttons and the
                ' right-click check rely on.
                If lesEcrans(k).NumEcran = Me.LidePlan.EcranEnCours Then
                    Me.ListView_Ecran.Items(k).Selected = True
                    Me.ListView_Ecran.Items(k).Focused = True
                End If
            Next

        End If

        Me.ListView_Ecran.EndUpdate()

    End Sub

    ''' <summary>
    ''' Edit mode shows the object tree; otherwise the current-alarm box is shown. Moving the tree
    ''' box to the alarm box's top makes both use the same place in the panel.
    ''' </summary>
    Public Sub Mode_Modification(ByVal estEnModeModification As Boolean)

        Me.GroupBox_Liste_View_Object.Visible = estEnModeModification
        Me.GroupBox_Alarme_En_Cours.Visible = Not estEnModeModification
        Me.GroupBox_Liste_View_Object.Top = Me.GroupBox_Alarme_En_Cours.Top

    End Sub

    Public Sub Set_Texte_Couleur_alarme(ByVal txt As String, ByVal texte_couleur As Color, ByVal couleur_fond As Color)

        Me.TXTAlarmeEnCours.ForeColor = texte_couleur
        Me.TXTAlarmeEnCours.BackColor = couleur_fond
        Me.TXTAlarmeEnCours.Text = txt

    End Sub

#End Region

    Private Sub Btn_Documentation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Documentation.Click
        Try
            ' The PDF is looked for in a "doc" folder under the application's startup directory.
            Dim pathDoc = Path.Combine(Application.StartupPath, "doc", My.Resources.NOM_PDF_DOCUMENTATION)
            If System.IO.File.Exists(pathDoc) Then
                Try
                    System.Diagnostics.Process.Start(pathDoc)
                Catch ex As System.ComponentModel.Win32Exception
                    ' Mono's shell start does not open a document: it goes to the desktop's opener.
                    System.Diagnostics.Process.Start("xdg-open", ControlChars.Quote & pathDoc & ControlChars.Quote)
                End Try
            Else
                ' The message names the missing file, shown in double quotes.
                MessageBox.Show(New Form() With {.TopMost = True}, String.Format(My.Resources.ERREUR_DOCUMENTATION_NON_TROUVEE, ControlChars.Quote & My.Resources.NOM_PDF_DOCUMENTATION & ControlChars.Quote), My.Resources.ERREUR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            ' Any other failure shows the resource message, followed by the exception's message
            ' and full text.
            Dim message = My.Resources.ERREUR_OUVERTURE_DOCUMENTATION
            If ex IsNot Nothing Then
                message += vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.ToString()
            End If
            MessageBox.Show(New Form() With {.TopMost = True}, message, My.Resources.ERREUR, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves the screen list, the object tree and the alarm tree, so releasing the
    ''' mouse over any of them gives focus back to the plan.
    ''' </summary>
    Private Sub ListView_Ecran_MouseUp(sender As Object, e As MouseEventArgs) Handles ListView_Ecran.MouseUp, TreeView_Liste_Object.MouseUp, TV_AlarmeEnCours.MouseUp
        If Not Me.LidePlan Is Nothing Then
            Me.LidePlan.Select()
        End If
    End Sub


End Class
