' Handles the plan tab of the home form: context menus and list events for plan screens, adding
' channel sensors to the plan, deleting, copying and pasting plan objects, painting the tab
' headers, and the background threads that poll device information. Moving a screen changes its
' Ordre and its neighbour's, then Reorganiser_ordre_ecrans sorts LidePlan2.LesPMEcrans by Ordre
' and renumbers them, and the list control is refilled from that collection. Menu items carry
' their target object (PMEcran2, PMCapteur2 or a list) in Tag for the click handlers. A
' verification thread restarts the polling thread when mDateHeureDernierTimeriMinilide is more
' than five minutes old.
Imports System.Windows
Imports Ralsaro
Imports Ralsaro.Conversion
Imports MigraDocCore.DocumentObjectModel.Styles
Imports Ralsaro.Controles.Graph
Imports System.Threading

Imports unvell.ReoGrid
Imports unvell.ReoGrid.CellTypes
Imports unvell.ReoGrid.Events
Imports unvell.ReoGrid.Actions
Imports unvell.ReoGrid.DataFormat
Imports unvell.ReoGrid.Utility
Imports Ralsaro.Controles.PlanDeMasse
Imports System.Globalization

Partial Public Class FRMAccueil
    Inherits FRMEnfantMainMDI
    Implements IFenetreExportableImage, IFenetreImprimable, IFenetreExportable, IExportableExcelHtml

#Region "Threads iMinilide"

    ''' <summary>
    ''' Lock around mThreadTimeriMinilide, because ChargerThreadiMinilide is also called from the
    ''' verification thread and not only from the form.
    ''' </summary>
    Private ReadOnly mVerrouThreadiMinilide As New Object

#End Region

#Region "Controles"

#End Region

#Region "Clic Droit Plan"

    ''' <summary>
    ''' Builds the right-click menu for one screen of the list: a disabled title, a separator, then
    ''' Up and Down items whose Tag is the PMEcran2, which the click handlers unwrap to its
    ''' PlanEcran. Any exception is swallowed, so a failure just means no menu appears.
    ''' </summary>
    Private Sub ClickDroit_Liste_Ecran(sender As Object, e As System.Windows.Forms.MouseEventArgs, ecran As PMEcran2) Handles LidePlanControleSimple2.ClickDroitListeEcran
        Try
            If e IsNot Nothing Then
                'Création du menu contextuel
                Dim menu As New ContextMenuStrip
                AddHandler menu.Closed, AddressOf MenuContextuel_Closed
                menu.ShowImageMargin = True

                Dim MenuItm As ToolStripItem

                ' The PlanEcran in the PMEcran2 Tag supplies the Ordre and Numero used to enable
                ' or disable the items.
                Dim LDPEcran As Ralsaro.SQLite.iMinilog.PlanEcran = ecran.Tag
                MenuItm = menu.Items.Add(ecran.Titre)
                MenuItm.Enabled = False
                menu.Items.Add("-")
                MenuItm = menu.Items.Add(My.Resources.MONTER, My.Resources.ordre_haut, AddressOf Monter_Position_Ecran_Clic_Droit)
                MenuItm.Tag = ecran

                ' Ordre starts at 1, so the first screen cannot go up.
                If LidePlan2.EstModifiable = False OrElse LDPEcran.Ordre = 1 OrElse LDPEcran.Numero = -2 Then
                    MenuItm.Enabled = False
                End If

                MenuItm = menu.Items.Add(My.Resources.DESCENDRE, My.Resources.ordre_bas, AddressOf Descendre_Position_Ecran_Clic_Droit)
                MenuItm.Tag = ecran

                ' The demo screen is not counted as a movable position: with 4 screens including a
                ' demo, count is 3 and Down is disabled for the screen at Ordre 3.
                Dim count As Integer = LidePlan2.LesPMEcrans.Count
                If LidePlan2.Possede_Un_Ecran_Demo Then
                    count -= 1
                End If

                If LidePlan2.EstModifiable = False OrElse LDPEcran.Ordre = count OrElse LDPEcran.Numero = -2 Then
                    MenuItm.Enabled = False
                End If

                ' e.Location is relative to LidePlanControleSimple2, so the menu opens at the
                ' click point in that control.
                menu.Show(LidePlanControleSimple2, e.Location)
            End If
        Catch
        End Try
    End Sub

    'Déplace un écran vers le haut dans la liste
    Private Sub Monter_Position_Ecran(sender As Object, ecran As PMEcran2) Handles LidePlanControleSimple2.MonterOrdreEcran
        ' Handles the list control's MonterOrdreEcran event; sender must be a LidePlan2, otherwise
        ' the cast throws and nothing happens because the exception is swallowed.
        Try
            Dim lidePlan As Controles.PlanDeMasse.LidePlan2 = sender
            Dim ecranVoisin, ecranDeplace As Ralsaro.SQLite.iMinilog.PlanEcran


            ecranDeplace = ecran.Tag

            ' Example: moving the screen at Ordre 3 sets the screen at Ordre 2 to 3, then the
            ' moved one to 2.
            If ecranDeplace.Ordre > 1 Then
                ' Only the first neighbour found is shifted; if none has Ordre - 1, the moved
                ' screen still decrements and the later renumbering closes any gap.
                For Each elm In lidePlan.LesPMEcrans
                    ecranVoisin = elm.Tag
                    If ecranVoisin.Ordre = ecranDeplace.Ordre - 1 Then
                        ecranVoisin.Ordre += 1
                        Exit For
                    End If
                Next
                ecranDeplace.Ordre -= 1
                lidePlan.Plan_a_ete_modifie()
                ' Sorting and renumbering must follow the Ordre changes so that the collection
                ' order matches Ordre before the list is refilled.
                Reorganiser_ordre_ecrans()

                LidePlanControleSimple2.RemplirListeEcran(lidePlan.LesPMEcrans)
            End If


        Catch ex As Exception

        End Try
    End Sub
    'Déplace un écran vers le bas dans la liste
    Private Sub Descendre_Position_Ecran(sender As Object, ecran As PMEcran2) Handles LidePlanControleSimple2.DescendreOrdreEcran
        Try
            Dim lidePlan As Controles.PlanDeMasse.LidePlan2 = sender
            Dim ecranVoisin, ecranDeplace As Ralsaro.SQLite.iMinilog.PlanEcran
            ecranDeplace = ecran.Tag
            ' The upper bound is the full screen count, demo screen included; Ordre > 0 excludes
            ' screens with a zero or negative Ordre. Example: with 5 screens, the screen at Ordre
            ' 5 cannot go down.
            If ecranDeplace.Ordre < lidePlan.LesPMEcrans.Count AndAlso ecranDeplace.Ordre > 0 Then
                For Each elm In lidePlan.LesPMEcrans
                    ecranVoisin = elm.Tag
                    If ecranVoisin.Ordre = ecranDeplace.Ordre + 1 Then
                        ecranVoisin.Ordre -= 1
                        Exit For
                    End If
                Next
                ecranDeplace.Ordre += 1
                lidePlan.Plan_a_ete_modifie()
                Reorganiser_ordre_ecrans()
                LidePlanControleSimple2.RemplirListeEcran(lidePlan.LesPMEcrans)
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Ajout depuis la liste déroulante"

    ''' <summary>
    ''' Ajoute les voies d'un iMinilide ou une voie particulière sur le plan à partir de la liste déroulante.
    ''' </summary>
    Private Sub Ajouter_Voies_Sur_Plan(sender As Object, e As EventArgs, obj As Object) Handles LidePlanControleSimple2.AjouterObjectSelectionne
        ' Adds sensors to the current plan screen from the drop-down: for a device, one sensor per
        ' displayed channel; for a single channel, one sensor. Types are compared exactly, so a
        ' subclass of either type is ignored.
        Try
            Dim lidePlan As Controles.PlanDeMasse.LidePlan2 = sender
            Dim tObj As System.Type = obj.GetType

            If tObj = GetType(Ralsaro.SQLite.iMinilog.iMinilide) Then
                ' The selection is cleared first so that only the newly added sensors, created
                ' with EstSelectionne True, end up selected.
                lidePlan.ClearLaSelection()
                ' Each successive sensor is shifted one unit further right, so the third displayed
                ' channel is placed at +2.
                Dim dec As Integer = 0
                Dim im As Ralsaro.iMinilog.iMinilide = obj
                For Each v As Ralsaro.SQLite.iMinilog.Voie In im.GetLesVoies
                    If v.Affichee Then
                        ' Links the sensor to its channel by channel number and device id.
                        Dim pv As New Ralsaro.SQLite.iMinilog.PlanVoie With {.NumeroVoie = v.Numero, .IdIminilide = v.IdiMinilide, .Id = -1}


                        ' The shown value is "XX" followed by the channel's unit until a real
                        ' reading replaces it.
                        Dim capteur As New PMCapteur2 With {.NumEcran = lidePlan.EcranEnCours, _
                                                             .Titre = v.NomSansSautsDeLigne,
                                                             .NomReel = My.Resources.VOIE & v.Numero & " " & v.NomSansSautsDeLigne & " : " & im.Nom,
                                                             .ValeurCouranteStr = "XX" & v.SigleUnite, _
                                                             .Tag = pv,
                                                             .EstSelectionne = True}

                        Dim ret = lidePlan.GetEcranEnCours.GetRectangleEcranPlan(lidePlan)
                        ' X is the left of the drawing zone plus one sensor width plus the offset;
                        ' Y is the top of the zone minus one sensor height plus half the current
                        ' screen's height.
                        capteur.Position = New PointF(lidePlan.ZoneADessiner.X + capteur.TailleSurPlan(lidePlan).Width + dec, lidePlan.ZoneADessiner.Y - capteur.TailleSurPlan(lidePlan).Height + ret.Height / 2)

                        ' The sensor rectangle is converted from control to plan coordinates, then
                        ' clamped so the sensor stays inside the plan.
                        Dim rectC As RectangleF = lidePlan.RectangleControlVersPlan(capteur.GetRectangle(lidePlan))
                        capteur.Position = lidePlan.Empeche_Rectangle_DepassePlan(rectC)
                        dec += 1
                        lidePlan.LesPMCapteurs.Add(capteur)
                    End If
                Next
                ' The plan is marked modified and repainted once, after all channels are added.
                lidePlan.Plan_a_ete_modifie()
                lidePlan.Invalidate()
            ElseIf tObj = GetType(Ralsaro.SQLite.iMinilog.Voie) Then
                lidePlan.ClearLaSelection()
                Dim v As Ralsaro.SQLite.iMinilog.Voie = obj
                Dim pv As New Ralsaro.SQLite.iMinilog.PlanVoie With {.NumeroVoie = v.Numero, .IdIminilide = v.IdiMinilide, .Id = -1}

                ' The device is built from the channel's device id only to get its Nom for
                ' NomReel.
                Dim im As New Ralsaro.SQLite.iMinilog.iMinilide(v.IdiMinilide)

                Dim capteur As New PMCapteur2 With {.NumEcran = lidePlan.EcranEnCours, _
                                                    .Titre = v.NomSansSautsDeLigne,
                                                    .NomReel = My.Resources.VOIE & v.Numero & " " & v.NomSansSautsDeLigne & " : " & im.Nom,
                                                    .ValeurCouranteStr = "XX" & v.SigleUnite, _
                                                    .Tag = pv,
                                                    .EstSelectionne = True}

                Dim ret = lidePlan.GetEcranEnCours.GetRectangleEcranPlan(lidePlan)
                capteur.Position = New PointF(lidePlan.ZoneADessiner.X + capteur.TailleSurPlan(lidePlan).Width, lidePlan.ZoneADessiner.Y - capteur.TailleSurPlan(lidePlan).Height + ret.Height / 2)

                Dim rectC As RectangleF = lidePlan.RectangleControlVersPlan(capteur.GetRectangle(lidePlan))
                capteur.Position = lidePlan.Empeche_Rectangle_DepassePlan(rectC)
                lidePlan.LesPMCapteurs.Add(capteur)
                lidePlan.Plan_a_ete_modifie()
                lidePlan.Invalidate()
            End If
        Catch
            ' On failure, any sensors already added stay on the plan, and the plan is still marked
            ' modified and repainted.
            Dim lp As Controles.PlanDeMasse.LidePlan2 = TryCast(sender, Controles.PlanDeMasse.LidePlan2)
            If lp IsNot Nothing Then
                lp.Plan_a_ete_modifie()
                lp.Invalidate()
            End If
        End Try
    End Sub

#End Region

    Private Sub Acquittement_LidePlanControleSimple(sender As Object, e As EventArgs)
    End Sub
#Region "Plan"

#Region "Monter Descendre position ecran clic droit"

    Private Sub Monter_Position_Ecran_Clic_Droit(sender As Object, e As System.EventArgs)
        Try
            ' The menu item Tag holds the PMEcran2, whose own Tag is the PlanEcran to move.
            Dim ecranDeplace As Ralsaro.SQLite.iMinilog.PlanEcran = CType(CType(sender, ToolStripMenuItem).Tag, PMEcran2).Tag
            'Si c'est le premier écran, on ne fait rien
            If ecranDeplace.Ordre > 1 Then
                ' Same swap as Monter_Position_Ecran, but on the form's LidePlan2 rather than on
                ' sender.
                For Each elm In LidePlan2.LesPMEcrans
                    Dim ecranVoisin As Ralsaro.SQLite.iMinilog.PlanEcran = elm.Tag
                    If ecranVoisin.Ordre = ecranDeplace.Ordre - 1 Then
                        ecranVoisin.Ordre += 1
                        Exit For
                    End If
                Next
                ecranDeplace.Ordre -= 1


                LidePlan2.Plan_a_ete_modifie()
                Reorganiser_ordre_ecrans()

                LidePlanControleSimple2.RemplirListeEcran(LidePlan2.LesPMEcrans)

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Descendre_Position_Ecran_Clic_Droit(sender As Object, e As System.EventArgs)
        Try
            Dim ecranDeplace As Ralsaro.SQLite.iMinilog.PlanEcran = CType(CType(sender, ToolStripMenuItem).Tag, PMEcran2).Tag
            ' The bound uses the full count; the menu has already disabled Down at the count
            ' without the demo screen.
            If ecranDeplace.Ordre < LidePlan2.LesPMEcrans.Count AndAlso ecranDeplace.Ordre > 0 Then
                For Each elm In LidePlan2.LesPMEcrans
                    Dim ecranVoisin As Ralsaro.SQLite.iMinilog.PlanEcran = elm.Tag
                    If ecranVoisin.Ordre = ecranDeplace.Ordre + 1 Then
                        ecranVoisin.Ordre -= 1
                        Exit For
                    End If
                Next
                ecranDeplace.Ordre += 1

                LidePlan2.Plan_a_ete_modifie()
                Reorganiser_ordre_ecrans()

                LidePlanControleSimple2.RemplirListeEcran(LidePlan2.LesPMEcrans)
            End If
        Catch ex As Exception
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Sorts the screens by Ordre, then assigns 1, 2, 3… by position. Screens with a negative
    ''' Numero keep their Ordre but still use up a number. Example: sorted A(Ordre 1), B(Numero -2,
    ''' Ordre 2), C(Ordre 5) gives A=1, B=2 unchanged, C=3. List.Sort is not stable, so screens with
    ''' equal Ordre may come out in either order.
    ''' </summary>
    Private Sub Reorganiser_ordre_ecrans()
        If LidePlan2.LesPMEcrans.Count > 0 Then
            LidePlan2.LesPMEcrans.Sort(Function(x, y) CType(x.Tag, Ralsaro.SQLite.iMinilog.PlanEcran).Ordre.CompareTo(CType(y.Tag, Ralsaro.SQLite.iMinilog.PlanEcran).Ordre))
            Dim no = 1
            For Each elm In LidePlan2.LesPMEcrans
                Dim ec As Ralsaro.SQLite.iMinilog.PlanEcran = elm.Tag
                If ec.Numero >= 0 Then
                    ec.Ordre = no
                End If
                no += 1
            Next
        End If
    End Sub

#Region "Options plan clic droit"

    Private Sub Afficher_fenetre_plan_config(sender As System.Object, e As System.EventArgs)
        Try
            Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            ' The menu item's Tag is passed to the plan's configuration window as the object to
            ' configure.
            LidePlan2.Afficher_Fenetre_Config(item.Tag)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' The menu Tag is either a single PMCapteur2 or a List(Of Object) of selected items; any other
    ''' Tag does nothing. Each deleted sensor is recorded in mListeDesSuppressionDuPlan before it is
    ''' removed from the plan.
    ''' </summary>
    Private Sub SupprimerObjectSurPlanClicDroit(sender As Object, e As EventArgs)
        Try

            Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            Dim tpe = item.Tag.GetType

            If tpe = GetType(PMCapteur2) Then

                Dim resp As DialogResult

                ' A temporary topmost owner keeps the confirmation box above other windows; it is
                ' disposed once the answer is known.
                Dim fen As New Form
                fen.TopMost = True

                Dim pmc As PMCapteur2 = CType(item.Tag, PMCapteur2)

                ' Button2 makes No the default, so pressing Enter does not delete.
                resp = MessageBox.Show(fen, My.Resources.CONFIRMEZ_VOUS_SUPPRESSION & pmc.Titre, My.Resources.SUPPRIMER, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                fen.Dispose()
                If resp = Windows.Forms.DialogResult.Yes Then
                    mListeDesSuppressionDuPlan.Add(pmc)
                    LidePlan2.LesPMCapteurs.Remove(pmc)
                    LidePlan2.Plan_a_ete_modifie()
                    LidePlan2.Invalidate()
                End If
            ElseIf tpe = GetType(List(Of Object)) Then
                Dim lo As List(Of Object) = CType(item.Tag, List(Of Object))

                ' tx starts with a newline so the titles appear on their own line after the
                ' prompt; it still equals vbNewLine until the first title is added, which decides
                ' whether a comma is needed. Example: two sensors A and B give newline + "A, B".
                Dim tx As String = vbNewLine
                For i = 0 To lo.Count - 1
                    ' Items that are not sensors are left out of the prompt and are not deleted.
                    If lo(i).GetType = GetType(PMCapteur2) Then
                        Dim pmc As PMCapteur2 = CType(lo(i), PMCapteur2)
                        If tx <> vbNewLine Then
                            tx &= ", "
                        End If
                        tx &= pmc.Titre
                    End If
                Next

                Dim resp As DialogResult

                Dim fen As New Form
                fen.TopMost = True

                resp = MessageBox.Show(fen, My.Resources.CONFIRMEZ_VOUS_SUPPRESSION & tx, My.Resources.SUPPRIMER, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                fen.Dispose()
                If resp = Windows.Forms.DialogResult.Yes Then
                    For Each elm In lo
                        If elm.GetType = GetType(PMCapteur2) Then
                            Dim pmc As PMCapteur2 = CType(elm, PMCapteur2)
                            mListeDesSuppressionDuPlan.Add(pmc)
                            LidePlan2.LesPMCapteurs.Remove(pmc)
                            ' The plan is marked modified for each removed sensor, but repainted
                            ' only once after the loop.
                            LidePlan2.Plan_a_ete_modifie()
                        End If
                    Next
                    LidePlan2.Invalidate()
                End If

            End If

        Catch
        End Try
    End Sub

#End Region

#Region "Copier Coller Plan"

    ''' <summary>
    ''' A Nothing Tag means "copy all": the current selection goes to the clipboard. A sensor Tag
    ''' replaces the clipboard with that one sensor; other Tags change nothing.
    ''' </summary>
    Private Sub Copier_Objet_Clic_Droit(sender As Object, e As EventArgs)
        Try
            Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            'Si copier tout
            If item.Tag Is Nothing Then
                LidePlan2.Mettre_Selection_Dans_Presse_Papier()
            ElseIf TypeOf (item.Tag) Is Controles.PlanDeMasse.PMCapteur2 Then
                LidePlan2.PressePapier = New List(Of Object) From {item.Tag}
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Coller_objet_Clic_Droit(sender As Object, e As EventArgs)
        Try
            ' Pastes whatever is in LidePlan2.PressePapier; errors are swallowed.
            LidePlan2.Coller()
        Catch ex As Exception

        End Try

    End Sub

#End Region

#End Region

#Region "Head"

#Region "TCiMinilides"

#End Region

    ''' <summary>
    ''' Met les tab pages en couleurs
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Coloration_tab(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TCiMinilides.DrawItem
        ' Owner-draws each tab header: fills it white and centres its text in black. When there is
        ' no plan licence, the tab whose index equals TPLidePlan.TabIndex is filled orange with
        ' highlight text instead.
        Dim g As System.Drawing.Graphics = e.Graphics
        Dim myText As String = Me.TCiMinilides.TabPages.Item(e.Index).Text
        Dim sf As New System.Drawing.StringFormat
        Dim r As System.Drawing.RectangleF

        Dim couleur As System.Drawing.Brush
        Dim couleur2 As System.Drawing.Brush

        sf.Alignment = System.Drawing.StringAlignment.Center
        ' The text rectangle starts 4 pixels lower and is 4 pixels shorter than the tab bounds.
        r = New Drawing.RectangleF(e.Bounds.X, e.Bounds.Y + 4, e.Bounds.Width, e.Bounds.Height - 4)

        couleur = SystemBrushes.ControlText
        couleur2 = New SolidBrush(System.Drawing.Color.White)


        If e.Index = TPLidePlan.TabIndex AndAlso Possede_Lisence_Plan() = False Then
            couleur = SystemBrushes.HighlightText
            couleur2 = New SolidBrush(System.Drawing.Color.Orange)
        End If

        g.FillRectangle(couleur2, e.Bounds)
        ' Dessine le texte de l'onglet
        g.DrawString(myText, Me.TCiMinilides.Font, couleur, r, sf)
    End Sub
#End Region
#Region "Plan"

    ''' <summary>
    ''' Moving the splitter would leave focus on the splitter, so it is given back to the plan.
    ''' </summary>
    Private Sub SplitContainer_plan_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer_plan.SplitterMoved
        LidePlan2.Select()
    End Sub

    Private Sub Tab_Changed(sender As Object, e As System.EventArgs) Handles TCiMinilides.SelectedIndexChanged
        'Si c'est le tab plan qui est sélectionnée, on donne le focus au plan
        If TCiMinilides.SelectedTab Is TPLidePlan Then
            LidePlan2.Focus()
        End If
    End Sub

#End Region

#Region "iMinilide"

    ''' <summary>
    ''' Oblige la prochaine mise à jour du iMinilide à concerner l'ensemble des données (aussi celles des modules ) pour le tableau de variables.
    ''' </summary>
    ''' <param name="im"></param>
    ''' <remarks></remarks>
    Private Sub ChargerEnPrioriteiMinilide(ByVal im As Ralsaro.SQLite.iMinilog.iMinilide)
        Me.miMinilideAChargerEnPriorite = im
    End Sub

    ''' <summary>
    ''' Ecrie le texte passé en paramètre dans la toolstriplabel principale.
    ''' Cela permet l'appel depuis un thread.
    ''' </summary>
    Private Sub SetTSSLPrincipale(ByVal texte As String)
        ' Me.Invoke runs the parent's SetTSSLPrincipale on this form's UI thread and blocks the
        ' caller until it is done. Nothing happens if the MDI parent is not an FRMMainMDI;
        ' exceptions, such as Invoke before the window handle exists, are swallowed.
        Try
            If TypeOf Me.MdiParent Is FRMMainMDI Then

                Dim d As New SetTSSLPrincipaleCallBack(AddressOf DirectCast(Me.MdiParent, FRMMainMDI).SetTSSLPrincipale)
                Me.Invoke(d, New Object() {texte})

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stoppe le thread du recuperer des informations de minilides
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub StopperThreadiMinilide()
        'On arrete le thread de récupération
        Dim arrete As Boolean = False
        ' Checking, aborting and clearing the thread reference happen under one lock, so two
        ' callers cannot both stop the same thread. The status message is sent after the lock is
        ' released, so the lock is not held while Invoke waits for the UI thread.
        SyncLock mVerrouThreadiMinilide
            If mThreadTimeriMinilide IsNot Nothing Then
                Try
                    ' Abort raises ThreadAbortException in the polling thread; errors from Abort
                    ' itself are ignored.
                    mThreadTimeriMinilide.Abort()
                Catch ex As Exception
                End Try

                Try
                    mThreadTimeriMinilide = Nothing
                Catch ex As Exception
                End Try
                arrete = True
            End If
        End SyncLock

        If arrete Then
            SetTSSLPrincipale(My.Resources.RECUPERATION_INFORMATIONS_IMINILIDES_STOPPEE)
        End If

    End Sub

    ''' <summary>
    ''' Charge le thread qui récupère en boucle les informations des iMinilides
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ChargerThreadiMinilide()
        ' Any running polling thread is stopped first. The Is Nothing check inside the lock
        ' prevents a second start if another caller has started a thread in between.
        StopperThreadiMinilide()
        'On lance le thread de récupération

        SyncLock mVerrouThreadiMinilide
            If mThreadTimeriMinilide Is Nothing Then
                mThreadTimeriMinilide = New Thread(AddressOf RecupererInformationsiMinilides)
                mThreadTimeriMinilide.Start()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Unlike the polling thread, this reference is changed without a lock.
    ''' </summary>
    Friend Sub StopperThreadVerificationBoucleiMinilide()
        'On arrete le thread de vérification 
        If mThreadVerificationTimeriMinilide IsNot Nothing Then


            Try
                mThreadVerificationTimeriMinilide.Abort()
            Catch ex As Exception
            End Try

            Try
                mThreadVerificationTimeriMinilide = Nothing
            Catch ex As Exception
            End Try
        End If

    End Sub

    Friend Sub ChargerThreadVerificationBoucleiMinilide()
        ' Restarting replaces any existing verification thread, so at most one is tracked in
        ' mThreadVerificationTimeriMinilide.
        StopperThreadVerificationBoucleiMinilide()
        'On lance le thread de vérification 
        mThreadVerificationTimeriMinilide = New Thread(AddressOf VerificationTimeriMinilide)
        mThreadVerificationTimeriMinilide.Start()
    End Sub

    Private Sub AfficherMessageAvertissement(ByVal txt As String)
        iMinilog.AfficherMessageErreur(txt, Nothing, False)
    End Sub

    Private Sub VerificationTimeriMinilide()
        Try
            ' The culture is set on this thread so that resource strings it triggers, such as the
            ' "stopped" status text sent through ChargerThreadiMinilide, are in the application's
            ' language.
            Dim cultureInfo As CultureInfo = GetCultureInfo()
            Thread.CurrentThread.CurrentUICulture = cultureInfo
        Catch ex As Exception
        End Try

        Try
            ' The loop ends only through an exception, including the ThreadAbortException raised
            ' by StopperThreadVerificationBoucleiMinilide.
            While (1 = 1)
                'On teste toutes les 5 secondes si le iMinilide ne checke pas toujours
                Thread.Sleep(5000)

                ' Example: if the last poll time is 6 minutes old, the polling thread is stopped
                ' and started again; at 4 minutes nothing happens and the check repeats 5 seconds
                ' later.
                If Now.Subtract(mDateHeureDernierTimeriMinilide).TotalMinutes > 5 Then
                    ChargerThreadiMinilide()
                End If
            End While
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
