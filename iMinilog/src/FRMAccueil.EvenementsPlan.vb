' Handles the events raised by the LidePlan2 site-plan control: change notices, saving, pasting,
' deleting sensors and screens, adding screens, right-click menus and switching in and out of edit
' mode. Deletions are not written to the database at once. The delete handlers take the PMEcran2
' or PMCapteur2 off the plan and queue it in mListeDesSuppressionDuPlan, and EnregistrerPlan
' empties that queue before writing the objects still on the plan. Each plan object carries its
' database record in Tag (PlanEcran for a screen, PlanVoie for a sensor), and every handler relies
' on that pairing. Screen number -2 is the demo screen, which cannot be deleted and is skipped
' when numbering new screens.
Imports Ralsaro.Controles.PlanDeMasse
Imports Ralsaro.SQLite.iMinilog
Imports System.IO

Partial Public Class FRMAccueil
    Inherits FRMEnfantMainMDI
    Implements IFenetreImprimable
    Implements IFenetreExportable
    Implements IFenetreExportableImage
    Implements IExportableExcelHtml

#Region "Accueil - Plan : variables privées"

#End Region

    ''' <summary>
    ''' Runs on every change notice from the plan and only enables the save button. Any exception is
    ''' discarded, so a change notice never fails.
    ''' </summary>
    Private Sub Plan_modifie(ByVal sender As Object) Handles LidePlan2.PlanAEteModifie
        Try
            Me.LidePlanControleSimple2.Btn_Enregistrer_Plan.Enabled = True
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' The save button is disabled first, and turned back on with an error message if a later
    ''' step throws. The queued deletions run before every object is written.
    ''' </summary>
    Private Sub EnregistrerPlan(sender As Object) Handles LidePlan2.EnregistrerPlan
        Try
            ' The sender must be a LidePlan2. Otherwise DirectCast throws, and the catch block
            ' re-enables the button and shows the error.
            Dim lp As LidePlan2 = DirectCast(sender, LidePlan2)

            LidePlanControleSimple2.Btn_Enregistrer_Plan.Enabled = False


            ' Builds a "PM" subfolder next to the database file, with a trailing separator. A
            ' database in folder D gives D\PM\. The folder is created only if it does not exist
            ' yet.
            Dim chemin As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(Nothing, True)), "PM") & System.IO.Path.DirectorySeparatorChar
            If Not IO.Directory.Exists(chemin) Then
                IO.Directory.CreateDirectory(chemin)
            End If


            ' Deletions run before the updates below, since a screen is deleted by its number and
            ' a new screen may have taken it. They are taken from the queue filled by the delete
            ' handlers. Objects that are neither PMEcran2 nor PMCapteur2 are ignored.
            For Each _objet As Object In mListeDesSuppressionDuPlan
                ' Matches on the exact runtime type. A queued object of any other type, or of a
                ' subclass, falls through without being deleted.
                Select Case _objet.GetType()
                    Case GetType(PMEcran2)
                        ' suppression d'un écran du plan
                        Dim pm_e As PMEcran2 = DirectCast(_objet, PMEcran2)
                        ' The demo screen is never deleted from the database here, even when it is
                        ' queued.
                        If pm_e.NumEcran <> -2 Then
                            Dim p_ecran As PlanEcran = DirectCast(pm_e.Tag, PlanEcran)
                            ' The PMEcran2's Tag must be its PlanEcran record. Supprimer deletes
                            ' that record, not the plan object, which was already taken off the
                            ' plan by the delete handler.
                            p_ecran.Supprimer()
                        End If
                    Case GetType(PMCapteur2)
                        Dim pm_c As PMCapteur2 = DirectCast(_objet, PMCapteur2)
                        ' A queued sensor is deleted through the PlanVoie record held in its Tag.
                        Dim p_voie As PlanVoie = DirectCast(pm_c.Tag, PlanVoie)
                        p_voie.Supprimer()
                End Select
            Next

            ' The queue is cleared only after every deletion has succeeded. If one throws, the
            ' queue is kept and the next save replays it from the start.
            mListeDesSuppressionDuPlan.Clear()

            ' Each PMEcran2.Tag must hold its PlanEcran, and each PMCapteur2.Tag its PlanVoie. A
            ' wrong Tag makes DirectCast throw and ends the whole save with an error.
            For Each pm_e As PMEcran2 In lp.LesPMEcrans
                ' Writes the screen's current state on the plan into its PlanEcran record.
                Dim p_ecran As PlanEcran = DirectCast(pm_e.Tag, PlanEcran)
                ' ajout de l'écran à jour dans la base
                MettreAJourPlanEcranDepuisPMEcran(p_ecran, pm_e)
            Next

            For Each pm_c As PMCapteur2 In lp.LesPMCapteurs
                Dim p_voie As PlanVoie = DirectCast(pm_c.Tag, PlanVoie)
                ' Writes the sensor's current state, such as its position and screen, into its
                ' PlanVoie record.
                MettreAJourPlanVoieDepuisPMCapteur(p_voie, pm_c)

            Next


            ' Called only after every deletion and update above has run.
            SupprimerImageNonUtiliseeSurLePlan()


            '' nettoyer la base de donnée des écrans qui ne sont plus sur le plan et des voies qui ne sont plus sur le plan.

            LidePlanControleSimple2.RemplirListeEcran(LidePlan2.LesPMEcrans)

        Catch ex As Exception
            ' On any failure the save button comes back, so the user can try again. Objects
            ' already written stay written.
            LidePlanControleSimple2.Btn_Enregistrer_Plan.Enabled = True
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

#Region "Accueil - Plan : Gestion du Plan de masse"

    ''' <summary>
    ''' After a paste, gives a pasted sensor its own PlanVoie. The Tag is replaced by a clone whose
    ''' Id is reset to -1, so the copy stops sharing the source's record instance. Other pasted
    ''' types are left unchanged.
    ''' </summary>
    Private Sub CollerObjetSurPlan(ByVal lp As LidePlan2, ByRef objet_copie As Object, ByRef objet_colle As Object) Handles LidePlan2.CollerObjet
        Try
            If TypeOf objet_colle Is PMCapteur2 Then ' d'un capteur à un autre
                Dim pmc As PMCapteur2 = CType(objet_colle, PMCapteur2)
                ' If the pasted sensor has no Tag, GetType throws. The empty catch block then
                ' leaves the object as it was.
                If pmc.Tag.GetType() Is GetType(PlanVoie) Then
                    Dim p As PlanVoie = CType(CType(pmc.Tag, PlanVoie).Clone(), PlanVoie)
                    p.Id = -1
                    pmc.Tag = p
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Supprimer un capteur/écran depuis le plan de masse
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="Obj"></param>
    ''' <remarks></remarks>
    Private Sub SupprimerObjectSurPlan(ByVal sender As Object, ByRef Obj As Object) Handles LidePlan2.SupprimerObjetSurLePlan
        ' Obj is either a single PMCapteur2 or a List(Of Object) from a multi-selection. Other
        ' types, including screens, are ignored here, because screens go through SupprimerEcran.
        ' Confirmed sensors are removed from the plan and queued for the next save.
        Try
            Dim lp As LidePlan2 = DirectCast(sender, LidePlan2)
            Dim result As DialogResult

            Select Case Obj.GetType()
                Case GetType(PMCapteur2)
                    Dim pmc As PMCapteur2 = DirectCast(Obj, PMCapteur2)
                    ' A new TopMost form is used as the owner so the box shows above the plan. The
                    ' default button is No (Button2), so pressing Enter keeps the sensor.
                    result = MessageBox.Show(New Form() With {.TopMost = True}, My.Resources.CONFIRMEZ_VOUS_SUPPRESSION + pmc.Titre, My.Resources.SUPPRESSION_IMINILIDE, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                    ' Queuing before removal keeps a handle to the sensor's PlanVoie, so
                    ' EnregistrerPlan can still delete the record after the sensor has left
                    ' LesPMCapteurs.
                    If (result = DialogResult.Yes) Then
                        mListeDesSuppressionDuPlan.Add(pmc)
                        lp.LesPMCapteurs.Remove(pmc)
                        lp.Plan_a_ete_modifie()
                        lp.Invalidate()
                    End If
                Case GetType(List(Of Object))
                    ' Multi sélection
                    Dim pm_objs As List(Of Object) = DirectCast(Obj, List(Of Object))
                    ' Builds the list of titles for the confirmation text. Two sensors titled A
                    ' and B give a new line followed by "A, B". Entries that are not sensors add
                    ' nothing.
                    Dim cdt As String = vbNewLine
                    For i As Integer = 0 To pm_objs.Count - 1
                        If pm_objs.Item(i).GetType() Is GetType(PMCapteur2) Then
                            Dim pmc As PMCapteur2 = DirectCast(pm_objs.Item(i), PMCapteur2)
                            If i <> 0 Then
                                cdt &= ", "
                            End If
                            cdt &= pmc.Titre
                        End If
                    Next

                    Dim result_mult As DialogResult = MessageBox.Show(New Form() With {.TopMost = True}, My.Resources.CONFIRMEZ_VOUS_SUPPRESSION + cdt, My.Resources.SUPPRESSION_IMINILIDE, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                    If (result_mult = DialogResult.Yes) Then
                        ' Only PMCapteur2 entries are queued and removed. Any screens in the
                        ' selection stay on the plan. The plan is redrawn once, after the whole
                        ' loop.
                        For Each _object As Object In pm_objs
                            If _object.GetType() Is GetType(PMCapteur2) Then
                                mListeDesSuppressionDuPlan.Add(_object)
                                lp.LesPMCapteurs.Remove(CType(_object, PMCapteur2))
                                lp.Plan_a_ete_modifie()
                            End If
                        Next
                        lp.Invalidate()
                    End If

            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A three-way dialog decides what happens. Yes deletes the screen and its sensors, No deletes
    ''' the screen and moves its sensors to no screen, and Cancel (the default button) does nothing.
    ''' Both delete branches then close the gap in screen order and pick a new current screen.
    ''' </summary>
    Private Sub SupprimerEcran(ByVal sender As Object, ByVal e As PMEcran2) Handles LidePlan2.Supprimer_Ecran
        Try
            If e.NumEcran = -2 Then ' ne peut supprimer ecran de demo
                Exit Sub
            Else
                Dim lp As LidePlan2 = DirectCast(sender, LidePlan2)


                Dim resultat As DialogResult = MessageBox.Show(New Form() With {.TopMost = True}, String.Format(My.Resources.ECRAN_VA_ETRE_SUPPRIMER, "'" + e.Titre + "'") + ControlChars.NewLine +
                          My.Resources.SUPPRIMER_TOUS_OBJECT_LIE_A_CET_ECRAN + ControlChars.NewLine + ControlChars.NewLine +
                          My.Resources.OUI_TOUS_LES_OBJETS_SERONT_SUPPRIME + ControlChars.NewLine +
                          My.Resources.NON_TOUS_LES_OBJETS_SERONT_PLACE_AUCUN_ECRAN, My.Resources.SUPPRESSION_IMINILIDE, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, Windows.Forms.MessageBoxDefaultButton.Button3)

                Select Case resultat
                    Case DialogResult.Yes
                        ' suppression de l'écran
                        mListeDesSuppressionDuPlan.Add(e)


                        ' suppression de tous les objects appartenant à cet écran
                        Dim liste_capteur_supprimer As New List(Of PMCapteur2)
                        ' Matching sensors are gathered in a separate list and removed in a second
                        ' pass, so LesPMCapteurs is not changed while this loop is still going
                        ' through it.
                        For Each capt As PMCapteur2 In lp.LesPMCapteurs
                            If capt.NumEcran = e.NumEcran Then
                                ' Each sensor is queued as well as removed, so its PlanVoie record
                                ' is deleted on save together with the screen.
                                mListeDesSuppressionDuPlan.Add(capt) ' si la base est supprimé il faut supprimer les capteurs
                                liste_capteur_supprimer.Add(capt)
                            End If
                        Next

                        For Each capt As PMCapteur2 In liste_capteur_supprimer
                            lp.LesPMCapteurs.Remove(capt)
                        Next

                        ' The order must be read before removal, and e.Tag must be a PlanEcran.
                        ' Screens ranked after this one move up by one.
                        Dim ordre As Integer = DirectCast(e.Tag, PlanEcran).Ordre
                        '  Remove le premier parce qu'il ne saura pas resituer un autre ecran que lui meme.
                        lp.LesPMEcrans.Remove(e)
                        ' mise a jours des ordres des autres écrans 

                        If (lp.LesPMEcrans.Count > 0 AndAlso Not lp.Possede_Un_Ecran_Demo()) OrElse (lp.Possede_Un_Ecran_Demo() AndAlso lp.LesPMEcrans.Count > 1) Then

                            ' Runs only if at least one real screen is left, meaning one or more
                            ' screens without a demo, or two or more with one. With orders 1, 2,
                            ' 3, deleting 2 turns 3 into 2, which gives 1, 2.
                            For Each o As PMEcran2 In lp.LesPMEcrans
                                Dim p As PlanEcran = DirectCast(o.Tag, PlanEcran)
                                If p.Ordre > ordre Then
                                    p.Ordre -= 1
                                End If
                                ' Without a demo screen, whichever screen ends up with order 1
                                ' becomes the current screen.
                                If p.Ordre = 1 AndAlso Not lp.Possede_Un_Ecran_Demo() Then ' ne permet pas d'afficher toutes les voies
                                    lp.ChangerEcranEnCours(o.NumEcran, False)
                                End If

                            Next
                        Else
                            ' No real screen is left, so the current screen is set to -1.
                            lp.ChangerEcranEnCours(-1, False)
                        End If

                        ' When a demo screen exists, the view always returns to it. This overrides
                        ' any choice made above.
                        If lp.Possede_Un_Ecran_Demo() Then
                            lp.ChangerEcranEnCours(-2, False)
                        End If

                        LidePlanControleSimple2.RemplirListeEcran(lp.LesPMEcrans)
                        lp.Plan_a_ete_modifie()
                    Case DialogResult.No
                        ' suppression de l'écran mais les objets de cet écran sont placer sur aucun écran.
                        mListeDesSuppressionDuPlan.Add(e)

                        ' passer les capteurs(sur le plan) de cet écran à aucun écran
                        For Each capt As PMCapteur2 In lp.LesPMCapteurs
                            If capt.NumEcran = e.NumEcran Then
                                ' The sensors stay on the plan with screen -1, meaning no screen.
                                ' They are not queued, so their records are kept and updated on
                                ' save.
                                capt.NumEcran = -1
                            End If
                        Next

                        ' Same order shift as the Yes branch. It runs before
                        ' Reorganiser_ordre_ecrans, which this branch also calls.
                        Dim ordre As Integer = DirectCast(e.Tag, PlanEcran).Ordre


                        lp.LesPMEcrans.Remove(e) ' Supprimer de la liste
                        ' mise a jours des ordres des autres écrans 


                        If (lp.LesPMEcrans.Count > 0 AndAlso Not lp.Possede_Un_Ecran_Demo()) OrElse (lp.Possede_Un_Ecran_Demo() AndAlso lp.LesPMEcrans.Count > 1) Then


                            For Each o As PMEcran2 In lp.LesPMEcrans
                                Dim p As PlanEcran = DirectCast(o.Tag, PlanEcran)
                                If p.Ordre > ordre Then
                                    p.Ordre -= 1
                                End If
                                If p.Ordre = 1 AndAlso Not lp.Possede_Un_Ecran_Demo() Then ' ne permet pas d'afficher toutes les voies
                                    lp.ChangerEcranEnCours(o.NumEcran, False)
                                End If

                            Next
                        Else
                            lp.ChangerEcranEnCours(-1, False)
                        End If

                        ' Called after the current screen has been chosen and before the demo
                        ' screen check.
                        Reorganiser_ordre_ecrans()
                        If lp.Possede_Un_Ecran_Demo() Then
                            lp.ChangerEcranEnCours(-2, False)
                        End If

                        ' The list control is refreshed and the plan is marked modified. Nothing
                        ' reaches the database until the next save.
                        LidePlanControleSimple2.RemplirListeEcran(lp.LesPMEcrans)
                        lp.Plan_a_ete_modifie()
                    Case DialogResult.Cancel
                        ' ne rien faire 
                End Select

            End If


        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' A new screen gets the highest number and the highest order among the non-demo screens, each
    ''' plus one. With screens 0 and 3 in orders 1 and 2, the new screen is number 4 in order 3. If
    ''' only the demo screen exists, the loop skips it and the starting values 0 and 1 become 1 and
    ''' 2. If the list is empty, the new screen is 0 in order 1.
    ''' </summary>
    Private Sub AjouterEcran(ByVal sender As Object) Handles LidePlan2.Ajouter_Ecran
        Try
            Dim lp As LidePlan2 = DirectCast(sender, LidePlan2)
            Dim fAjoutEc As New FRMAjouterEcran(LidePlan2, My.Resources.NOUVEL_ECRAN, My.Resources.SAISIR_NOM_ECRAN, My.Resources.SELECTIONNER_IMAGE_ECRAN, "") With {.TopMost = True}
            If fAjoutEc.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim p_ecran As New PlanEcran With {.Numero = 0, .Ordre = 1, .Titre = fAjoutEc.Nom, .Image = fAjoutEc.Image}

                ' recuperer le numero max.
                If lp.LesPMEcrans.Count > 0 Then
                    For Each ecran As PMEcran2 In lp.LesPMEcrans
                        Dim p_ec As PlanEcran = DirectCast(ecran.Tag, PlanEcran)

                        If p_ec.Numero <> -2 Then ' pas d'ecran de démo
                            ' The number is taken from the plan object's NumEcran, while the demo
                            ' test reads the record's Numero. Both must agree for the demo screen
                            ' to be skipped.
                            If p_ecran.Numero < ecran.NumEcran Then
                                p_ecran.Numero = ecran.NumEcran
                            End If

                            If p_ecran.Ordre < p_ec.Ordre Then
                                p_ecran.Ordre = p_ec.Ordre
                            End If
                        End If
                    Next
                    p_ecran.Numero += 1
                    p_ecran.Ordre += 1
                Else
                    p_ecran.Numero = 0
                    p_ecran.Ordre = 1
                End If


                ' The background image is loaded from the file chosen in the dialog. The Tag links
                ' the new PlanEcran record so that EnregistrerPlan can write it.
                Dim pm_ecran As New PMEcran2 With {.Titre = p_ecran.Titre, .NumEcran = p_ecran.Numero, .ImageFond = LidePlan2.ImageDepuisFichier(p_ecran.Image), .Tag = p_ecran}
                lp.AjouterEcran(pm_ecran)
                ' The new screen becomes the current one before the orders are reorganised. As
                ' with the other edits, it is only saved by the next EnregistrerPlan.
                lp.ChangerEcranEnCours(pm_ecran.NumEcran, False)
                Reorganiser_ordre_ecrans()


                'mettre à jour le listoverview
                LidePlanControleSimple2.RemplirListeEcran(lp.LesPMEcrans)

                lp.Plan_a_ete_modifie()
            End If


        Catch ex As Exception

        End Try
    End Sub


#End Region

#Region "Accueil - Menu contextuel sur le plan de masse"
    ''' <summary>
    ''' Builds a context menu for the clicked object. For a sensor, read-only mode offers device
    ''' actions and edit mode offers modify, copy, paste and delete. For the plan background, the
    ''' menu exists only in edit mode. Each menu item's Tag carries what its handler works on.
    ''' </summary>
    Private Sub PlanClicDroit(sender As Object, e As System.Windows.Forms.MouseEventArgs, obj As Object) Handles LidePlan2.OnClicDroit
        Try
            If Not obj Is Nothing AndAlso Not sender Is Nothing AndAlso TypeOf sender Is LidePlan2 Then
                Dim lp As LidePlan2 = DirectCast(sender, LidePlan2)

                Select Case obj.GetType()
                    Case GetType(PMCapteur2)
                        Dim pm As PMCapteur2 = CType(obj, PMCapteur2)
                        Dim _pv As PlanVoie = DirectCast(pm.Tag, PlanVoie)

                        ' The device and channel objects are built from the PlanVoie's device id
                        ' and channel number.
                        Dim appareil As New iMinilide(_pv.IdIminilide)
                        Dim laVoie As New Voie(_pv.IdIminilide, _pv.NumeroVoie)

                        Dim menu As ContextMenuStrip = New ContextMenuStrip With {.ShowImageMargin = True}
                        AddHandler menu.Closed, AddressOf MenuContextuel_Closed
                        ' A disabled header shows the device name, serial number, channel number
                        ' and channel name, with line breaks removed.
                        menu.Items.Add(appareil.Nom + " " + appareil.NumeroSerieToString + " : " + CStr(laVoie.Numero) + " - " + laVoie.NomSansSautsDeLigne).Enabled = False
                        menu.Items.Add("-")

                        If lp.EstModifiable = False Then


                            ' Acknowledging is offered only while the device is in the Alarme
                            ' state. The Tag passes the device to the handler.
                            If appareil.Etat = Ralsaro.iMinilog.iMinilide.eEtat.Alarme Then
                                menu.Items.Add(My.Resources.ACQUITTER_ALARME, My.Resources.boule_rouge, AddressOf iMinilide_Acquitter).Tag = appareil
                                menu.Items.Add("-")
                            End If


                            menu.Items.Add(My.Resources.CONSULTER_LES_MESURES, My.Resources.mesures, AddressOf iMinilide_ConsulterLesMesures).Tag = laVoie
                            menu.Items.Add(My.Resources.CONSULTER_LES_ALARMES, My.Resources.alarme, AddressOf iMinilide_ConsulterLesAlarmes).Tag = laVoie
                            ' The two cycle entries are added only when the device type text
                            ' exactly matches this string.
                            If appareil.TypeAppareilToString = "i-MINILide Connect" Then
                                menu.Items.Add(My.Resources.CONSULTER_LES_CYCLES, My.Resources.cycle, AddressOf iMinilide_ConsulterLesCycles).Tag = laVoie
                                menu.Items.Add(My.Resources.CONSULTER_LES_CYCLES_63_10, My.Resources.cycle, AddressOf iMinilide_ConsulterLesCycles63_10).Tag = laVoie
                            End If

                            menu.Items.Add("-")

                            menu.Items.Add(My.Resources.AFFICHER_CONFIGURATION_VOIE_PAGE_WEB, My.Resources.parametres, AddressOf iMinilide_AfficherPageWebConfigurationVoie).Tag = laVoie

                        Else
                            menu.Items.Add(My.Resources.MODIFIER, My.Resources.parametres, AddressOf Afficher_fenetre_plan_config).Tag = pm
                            menu.Items.Add(My.Resources.COPIER, My.Resources.page_copy, AddressOf Copier_Objet_Clic_Droit).Tag = pm
                            ' Paste is enabled only when the clipboard list has items.
                            ' PressePapier must be a List(Of Object), or DirectCast throws and no
                            ' menu is shown.
                            menu.Items.Add(My.Resources.COLLER, My.Resources.page_paste, AddressOf Coller_objet_Clic_Droit).Enabled = DirectCast(lp.PressePapier, List(Of Object)).Count > 0
                            menu.Items.Add(My.Resources.SUPPRIMER, My.Resources.delete, AddressOf SupprimerObjectSurPlanClicDroit).Tag = pm
                            menu.Items.Add("-")
                            ' Uses the same handler as the single copy above, but sets no Tag and
                            ' is enabled only when something is selected.
                            menu.Items.Add(My.Resources.COPIER_TOUS_LES_OBJETS_SELECTIONNES, My.Resources.groupe_selection_copier, AddressOf Copier_Objet_Clic_Droit).Enabled = lp.PossedeAuMoinsUneSelection()
                            Dim supp_object As ToolStripItem = menu.Items.Add(My.Resources.SUPPRIMER_TOUS_LES_OBJETS_SELECTIONNES, My.Resources.groupe_selection_suppimer, AddressOf SupprimerObjectSurPlanClicDroit)
                            supp_object.Enabled = lp.PossedeAuMoinsUneSelection()
                            ' The current selection list is carried in the Tag of the delete-all
                            ' item.
                            supp_object.Tag = DirectCast(lp.RetournerSelectionEnCours(), List(Of Object))

                        End If

                        menu.Show(lp, e.Location)

                    ' A right-click on an empty area of the plan. In read-only mode nothing is
                    ' shown.
                    Case GetType(LidePlan2)

                        If lp.EstModifiable Then
                            Dim menu As ContextMenuStrip = New ContextMenuStrip With {.ShowImageMargin = True}
                            AddHandler menu.Closed, AddressOf MenuContextuel_Closed
                            menu.Items.Add(My.Resources.COPIER_TOUS_LES_OBJETS_SELECTIONNES, My.Resources.groupe_selection_copier, AddressOf Copier_Objet_Clic_Droit).Enabled = lp.PossedeAuMoinsUneSelection()
                            menu.Items.Add(My.Resources.COLLER, My.Resources.page_paste, AddressOf Coller_objet_Clic_Droit).Enabled = DirectCast(lp.PressePapier, List(Of Object)).Count > 0
                            Dim supp_object As ToolStripItem = menu.Items.Add(My.Resources.SUPPRIMER_TOUS_LES_OBJETS_SELECTIONNES, My.Resources.groupe_selection_suppimer, AddressOf SupprimerObjectSurPlanClicDroit)
                            supp_object.Enabled = lp.PossedeAuMoinsUneSelection()
                            supp_object.Tag = DirectCast(lp.RetournerSelectionEnCours(), List(Of Object))
                            menu.Show(lp, e.Location)
                        End If
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Accueil - Setup : Correction bug dans le cas modification sans enregistrement en quittant le mode modif"
    ''' <summary>
    ''' Runs when edit mode is switched on or off. Plan values are refreshed and the object tree is
    ''' emptied in both cases. Entering edit mode refills the tree, and leaving it with unsaved
    ''' changes offers to save them.
    ''' </summary>
    Private Sub ChangementValeurPlanEstModifiable(ByVal sender As Object, ByVal planEstModifiable As Boolean) Handles LidePlan2.ChangementValeurPlanEstModifiable
        Try
            Dim lp As LidePlan2 = DirectCast(sender, LidePlan2)
            ' Mettre à jour liste voie Imini.
            MettreAJourValeurPlan()
            ' Mettre à jour la liste des objet sur le plan.
            Me.LidePlanControleSimple2.TreeView_Liste_Object.Nodes.Clear()

            If planEstModifiable Then
                ' The device list is locked while it is read, so no other code holding the same
                ' lock can change it during the loop.
                SyncLock mLesiMinilides
                    For Each mini As Ralsaro.iMinilog.iMinilide In mLesiMinilides
                        Dim node As New TreeNode With {.Text = mini.Nom, .Tag = mini}
                        For Each v As Voie In mini.GetLesVoies
                            ' Only channels marked as displayed become child nodes. A device with
                            ' none still gets its own node.
                            If v.Affichee Then
                                node.Nodes.Add(New TreeNode With {.Text = v.NomSansSautsDeLigne, .Tag = v})
                            End If
                        Next
                        Me.LidePlanControleSimple2.TreeView_Liste_Object.Nodes.Add(node)
                    Next

                End SyncLock

            Else
                ' Changes are only saved if the user answers Yes, which is the default button.
                ' Answering No leaves the plan unsaved, as the message says, with the changes lost
                ' when the software closes.
                If lp.PlanModifie Then
                    If MessageBox.Show(New Form() With {.TopMost = True}, My.Resources.VOUS_AVEZ_PAS_ENREGISTRER_VOS_MODIF_VOULEZ_VOUS_ENREGISTRER + ControlChars.NewLine +
                                       My.Resources.MODIFICATIONS_PERDUES_FERMETURE_LOGICIEL, My.Resources.TEXTE_ENREGISTRER, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                        lp.Enregistrer_plan()
                    End If
                End If

            End If

        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
