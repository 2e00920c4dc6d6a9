' Builds and refreshes the form's plan de masse: screens and sensor icons are read from the SQLite
' PlanEcran and PlanVoie tables, matched with the channels of the iMinilide devices, and placed on
' LidePlan2. GenererPlan loads everything, then calls MettreAJourValeurPlan, which writes current
' values and alarm outlines onto the sensors and rebuilds the current-alarm tree; it runs again
' after the licence dialog closes with OK. Without a plan licence a demo screen numbered -2 is
' added and values are masked. Two methods copy a screen or sensor control back to its row, saving
' images as PNG in the PM folder beside the database. SupprimerImageNonUtiliseeSurLePlan then
' deletes PM files nothing refers to, and reads of mLesiMinilides take a SyncLock on that list.
Imports System.IO
Imports System.Xml.Serialization

Imports Ralsaro
Imports Ralsaro.Com
Imports Ralsaro.Controles
Imports Ralsaro.Controles.Apercu
Imports Ralsaro.Controles.Graph
Imports Ralsaro.Controles.PlanDeMasse
Imports Ralsaro.Conversion
Imports Ralsaro.IO
Imports Ralsaro.iMinilog
Imports Ralsaro.iMinilog.iMinilide
Imports Ralsaro.iMinilog.Voie
Imports Ralsaro.Log
Imports Ralsaro.Sys

Imports MigraDocCore.Rendering
Imports MigraDoc.RtfRendering
Imports Ralsaro.iMinilog.Apercu

Partial Public Class FRMAccueil
    Inherits FRMEnfantMainMDI

#Region " VARIABLE "

#End Region

#Region "PLAN DE MASSE"

    ''' <summary>
    ''' Rebuilds the whole plan from the database: screens first, then sensors, then values and the
    ''' current-alarm tree, and last the clean-up of unused images. Any exception aborts the rest
    ''' and shows the plan-loading error message.
    ''' </summary>
    Private Sub GenererPlan()
        Try

            ' Copied under the lock so the loops below work on a fixed list even if the shared
            ' list changes meanwhile.
            Dim lesiMinilides As New List(Of iMinilide)
            SyncLock mLesiMinilides
                lesiMinilides.AddRange(Me.mLesiMinilides)
            End SyncLock

            ' PM folder beside the database file, with a trailing separator so stored file names
            ' can simply be appended.
            Dim dirPM As String = Path.Combine(Path.GetDirectoryName(Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(Nothing, True)), "PM") & Path.DirectorySeparatorChar

            ' Cleared first so a repeated call does not stack a second copy of every screen.
            LidePlan2.LesPMEcrans.Clear()
            Dim LesPlanEcrans As List(Of PlanEcran) = Ralsaro.SQLite.iMinilog.PlanEcran.GetLesPlanEcrans

            ' Possede_Lisence_Plan also shows or hides the two licence info labels as a side
            ' effect.
            If Not Possede_Lisence_Plan() Then

                ' Numero -2 is the marker the rest of the file uses to recognise the demo screen.
                ' With Ordre -1 it sorts before any screen whose Ordre is zero or more.
                Dim EcranDemo As Ralsaro.SQLite.iMinilog.PlanEcran = New Ralsaro.SQLite.iMinilog.PlanEcran() With {.Titre = My.Resources.NOM_ECRAN_DEMO, .Id = -2, .CouleurFond = Color.LightGray.ToArgb, .Ordre = -1, .Numero = -2}
                LesPlanEcrans.Add(EcranDemo)

            End If

            ' List.Sort is not stable, so screens with equal Ordre may come out in any order.
            LesPlanEcrans.Sort(Function(x As PlanEcran, y As PlanEcran) As Integer
                                   Return x.Ordre.CompareTo(y.Ordre)
                               End Function)


            Dim page As Ralsaro.SQLite.iMinilog.PlanEcran
            For Each page In LesPlanEcrans
                Dim img As Image = Nothing
                ' si image alors on prend pas l'image par defaut
                If page.Image IsNot Nothing AndAlso page.Image <> "" Then
                    ' A file name stored on the row is loaded from the PM folder; this takes
                    ' priority over the demo picture.
                    img = LidePlan2.ImageDepuisFichier(dirPM & page.Image)
                Else
                    ' Only the demo screen gets a built-in picture; other screens without a file
                    ' keep no background image.
                    If page.Numero = -2 Then
                        img = My.Resources.ecran_demo
                    End If

                End If
                ' Tag keeps the database row so later code (image clean-up, saving back) can reach
                ' it from the control.
                Dim pmecran As New PMEcran2
                pmecran.NumEcran = page.Numero
                pmecran.Titre = page.Titre
                pmecran.CouleurFond = Color.FromArgb(page.CouleurFond)
                pmecran.CouleurBord = Color.FromArgb(page.CouleurBord)
                pmecran.ImageFond = img
                pmecran.Tag = page
                LidePlan2.AjouterEcran(pmecran)

            Next

            ' The first screen after sorting becomes the current one; with no screens the current
            ' screen is left as it was.
            If LidePlan2.LesPMEcrans.Count > 0 Then
                LidePlan2.ChangerEcranEnCours(LidePlan2.LesPMEcrans(0).NumEcran, False)
            End If

            ' Sensors are rebuilt from scratch on each call, like the screens.
            LidePlan2.LesPMCapteurs.Clear()
            Dim LesVoies As List(Of PlanVoie) = Ralsaro.SQLite.iMinilog.PlanVoie.GetLesPlanVoies()

            For Each miniLide As iMinilide In lesiMinilides

                For Each voie As Ralsaro.SQLite.iMinilog.Voie In miniLide.GetLesVoies

                    ' Every PlanVoie matching a voie gets its sensor icon: a pasted sensor is a
                    ' row of its own for the same voie.
                    For Each planVoie As Ralsaro.SQLite.iMinilog.PlanVoie In LesVoies

                        ' A PlanVoie belongs to a channel when both the iMinilide id and the
                        ' channel number match.
                        If planVoie.IdIminilide = voie.IdiMinilide AndAlso
                            planVoie.NumeroVoie = voie.Numero Then

                            Dim afficherTitre As Boolean = True
                            ' Only 0 hides the title; any other stored value shows it.
                            If planVoie.AfficherTitre = 0 Then

                                afficherTitre = False

                            End If

                            Dim img As Image = Nothing

                            ' event avec le nom du logiciel a la place de la x
                            Dim nomicone As String = ""
                            Dim estIconeLogiciel As Boolean = False

                            ' Stored as 1 for a built-in icon; any other value means the icon is a
                            ' file in the PM folder.
                            If planVoie.EstIconeLogiciel = 1 Then
                                estIconeLogiciel = True
                            End If

                            If planVoie.Icone IsNot Nothing AndAlso planVoie.Icone <> "" Then

                                If planVoie.EstIconeLogiciel = 1 Then

                                    ' Built-in icons are found by their Tag name. If none matches,
                                    ' the sensor gets no icon and an empty NomIcone.
                                    For Each im As Bitmap In Controles.PlanDeMasse.LidePlan2.GetImageLogiciel
                                        If CType(im.Tag, String) = planVoie.Icone Then
                                            ' A new Bitmap copy is given to the sensor so it never
                                            ' holds the shared built-in image itself.
                                            img = New Bitmap(im)
                                            nomicone = planVoie.Icone
                                            Exit For
                                        End If
                                    Next

                                Else
                                    ' For file icons NomIcone stays empty; the file name lives
                                    ' only in the row's Icone.
                                    img = Controles.PlanDeMasse.LidePlan2.ImageDepuisFichier(dirPM & planVoie.Icone)
                                End If

                            End If

                            ' DeSerializeFont returns Nothing for an empty or unreadable value;
                            ' the sensor then keeps its default title font.
                            Dim police As Font = DeSerializeFont(planVoie.PoliceTitre)


                            Dim pmCapteur As New PMCapteur2
                            With pmCapteur
                                .CouleurBord = Color.FromArgb(planVoie.CouleurBord)
                                .CouleurFond = Color.FromArgb(planVoie.CouleurFond)
                                .CouleurTexte = Color.FromArgb(planVoie.CouleurTexte)
                                .CouleurFondTitre = Color.FromArgb(planVoie.CouleurFondTexte)
                                .CouleurBordTitre = Color.FromArgb(planVoie.CouleurBordTexte)
                                .NumEcran = planVoie.NumEcran
                                .Position = New PointF(planVoie.PositionX, planVoie.PositionY)
                                .Taille = planVoie.Taille
                                .AfficherTitreVueGenerale = afficherTitre
                                ' Titre is the custom title from the row, while NomReel is built
                                ' from device and channel, e.g. device "Salle", serial "123",
                                ' channel 4 named "Temp" gives "Salle 123 : 4 - Temp".
                                .Titre = planVoie.Titre

                                ' pour le moment ,c soit nom custom ou voie.nom mais jamais les 2
                                .NomReel = miniLide.Nom & " " & miniLide.NumeroSerie & " : " & voie.Numero & " - " & voie.NomSansSautsDeLigne

                                .PositionTitre = planVoie.PositionTitre
                                .Icone = img
                                .EstIconeDuLogiciel = estIconeLogiciel
                                .NomIcone = nomicone
                                ' MettreAJourValeurPlan reads the PlanVoie back from this Tag to
                                ' find the sensor's channel.
                                .Tag = planVoie
                                If police IsNot Nothing Then .PoliceTitre = police
                            End With

                            LidePlan2.LesPMCapteurs.Add(pmCapteur)

                        End If

                    Next

                Next

            Next

            ' Reparented onto the plan so the licence info labels are drawn over it.
            Label_LidePlan_Info.Parent = LidePlan2
            LinkLabel_Info_plan.Parent = LidePlan2
            LidePlanControleSimple2.LidePlan = Me.LidePlan2

            ' INIT des composants du lidePlan


            MettreAJourValeurPlan()

            ' Refilled after MettreAJourValeurPlan so the list reflects a demo screen it may have
            ' just removed.
            LidePlanControleSimple2.RemplirListeEcran(LidePlan2.LesPMEcrans)

            ' Must run after both screens and sensors are filled: any file in the PM folder not
            ' named by a loaded screen or a sensor stored in the database is deleted, so running it earlier would remove
            ' images still in use.
            SupprimerImageNonUtiliseeSurLePlan()

            ' Forces one repaint once all screens, sensors and values are in place.
            Me.LidePlan2.Invalidate()
        Catch ex As Exception
            ' Reports the failure to the user.
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_PLAN_DE_MASSE, ex, True)
        End Try

    End Sub



    ''' <summary>
    ''' Refreshes sensor values and outlines, then rebuilds the current-alarm tree and the alarm
    ''' banner colour. It only reads the current plan, so GenererPlan must have filled LidePlan2
    ''' first; errors are only written to the console.
    ''' </summary>
    Public Sub MettreAJourValeurPlan()

        Try

            ' A licence obtained since the plan was built: the demo screen is dropped and, if
            ' needed, a real screen is made current.
            If Me.LidePlan2.Possede_Un_Ecran_Demo AndAlso Possede_Lisence_Plan() Then
                ' si la MAJ passer en param , retirer les ecran de demo

                For i As Integer = 0 To Me.LidePlan2.LesPMEcrans.Count - 1
                    ' Only the first screen numbered -2 is removed; Exit For is also needed
                    ' because RemoveAt shifts the items while the loop bound stays fixed.
                    If Me.LidePlan2.LesPMEcrans.Item(i).NumEcran = -2 Then
                        Me.LidePlan2.LesPMEcrans.RemoveAt(i)
                        Exit For
                    End If

                Next

                Me.LidePlanControleSimple2.RemplirListeEcran(Me.LidePlan2.LesPMEcrans)

                ' A negative current screen means none is selected, so the first remaining one is
                ' chosen; with no screen left, -1 is set.
                If Me.LidePlan2.LesPMEcrans.Count > 0 And Me.LidePlan2.EcranEnCours < 0 Then


                    Me.LidePlan2.ChangerEcranEnCours(Me.LidePlan2.LesPMEcrans(0).NumEcran, False)

                ElseIf Me.LidePlan2.LesPMEcrans.Count = 0 Then
                    Me.LidePlan2.ChangerEcranEnCours(-1, False)
                End If

                ' Repaints the device tab control so it reflects the licence change.
                Me.TCiMinilides.Invalidate()

            End If



            Dim _Alarmes As New List(Of TreeNode)
            Dim alarmeTreeNode As TreeNode

            ' Highest alarm level among displayed channels: 0 none, 1 acknowledged, 2 active
            ' alarm; it picks the banner text and colours.
            Dim maxetat As Integer = 0

            SyncLock Me.mLesiMinilides

                ' MAJ PLAN DE MASSE
                ' doite etre abonne à For et miniLalime
                For Each pmCapteur As PMCapteur2 In Me.LidePlan2.LesPMCapteurs

                    ' Each sensor's Tag was set to its PlanVoie by GenererPlan.
                    Dim unePlanVoie As Ralsaro.SQLite.iMinilog.PlanVoie = CType(pmCapteur.Tag, Ralsaro.SQLite.iMinilog.PlanVoie)
                    ' miniLide abonné

                    For Each unIminilide As iMinilide In Me.mLesiMinilides

                        For Each voie As Ralsaro.SQLite.iMinilog.Voie In unIminilide.GetLesVoies

                            ' Leaves the channel loop at the first channel whose device id differs
                            ' from the sensor's, so a device that does not own the sensor is
                            ' skipped after one check.
                            If voie.IdiMinilide <> unePlanVoie.IdIminilide Then
                                Exit For
                            End If

                            If voie.IdiMinilide = unePlanVoie.IdIminilide AndAlso
                                voie.Numero = unePlanVoie.NumeroVoie Then

                                ' In edit mode or without a licence the value is masked as "XX"
                                ' plus the unit, e.g. "XX °C", and any outline is removed.
                                If LidePlan2.EstModifiable OrElse Not Possede_Lisence_Plan() Then

                                    pmCapteur.ValeurCouranteStr = "XX " & voie.SigleUnite
                                    pmCapteur.ContourAffiche = False
                                    pmCapteur.IconeInformation = Nothing

                                    Exit For

                                Else
                                    ' ajout test si derniere valeur Recup
                                    ' si ca fait plus de 10min pas aquise  la valeur est pas a jour

                                    Dim delai As TimeSpan = unIminilide.DernierAccesDelai
                                    ' The value is shown only if the device was last reached
                                    ' within the configured number of minutes; e.g. with a setting
                                    ' of 10 and 12 minutes since last access, the sensor shows
                                    ' "XX" and the unit.
                                    If delai.TotalMinutes <= Constantes.Parametres.GetMinutesMesureValide() Then
                                        pmCapteur.ValeurCouranteStr = voie.ValeurEnCoursToString
                                    Else
                                        pmCapteur.ValeurCouranteStr = "XX " & voie.SigleUnite
                                    End If

                                    ' An inactive device gets a grey "disabled" outline whatever
                                    ' its alarm state.
                                    If unIminilide.Actif Then

                                        ' Good state clears the outline; acknowledged draws
                                        ' orange, active alarm draws red, each with its own info
                                        ' icon.
                                        Select Case voie.EtatAlarme

                                            Case iMinilide.eEtat.BONNE

                                                pmCapteur.ContourAffiche = False
                                                pmCapteur.IconeInformation = Nothing
                                                Exit For
                                            Case iMinilide.eEtat.ACQUITTE_ACTIF

                                                pmCapteur.ContourAffiche = True
                                                pmCapteur.ContourCouleur = Color.Orange
                                                pmCapteur.ContourTexte = My.Resources.ETAT_ACQUITTEE
                                                pmCapteur.ContourPolice = New Font("Arial", 10, FontStyle.Bold)
                                                pmCapteur.IconeInformation = New Bitmap(My.Resources.IMG_ACQUIT)

                                                Exit For

                                            Case iMinilide.eEtat.ALARME_ACTIF

                                                pmCapteur.ContourAffiche = True
                                                pmCapteur.ContourCouleur = Color.Red
                                                pmCapteur.ContourTexte = My.Resources.ETAT_ALARME
                                                pmCapteur.ContourPolice = New Font("Arial", 10, FontStyle.Bold)
                                                pmCapteur.IconeInformation = New Bitmap(My.Resources.IMG_ALARM)

                                                Exit For

                                            ' Any other state leaves the outline and icon from the
                                            ' previous refresh untouched.
                                            Case Else

                                                Exit For

                                        End Select

                                    Else

                                        ' Only the outline is set here; the information icon keeps
                                        ' whatever it held before.
                                        pmCapteur.ContourAffiche = True
                                        pmCapteur.ContourCouleur = Color.Gray
                                        pmCapteur.ContourTexte = My.Resources.DESACTIVE
                                        pmCapteur.ContourPolice = New Font("Arial", 10, FontStyle.Bold)

                                        Exit For

                                    End If

                                End If


                            End If

                        Next


                    Next

                Next

            End SyncLock

            SyncLock Me.mLesiMinilides

                ' ALARME EN COURS
                For Each miniLide As iMinilide In Me.mLesiMinilides

                    ' One parent node per device, created only when it has at least one displayed
                    ' channel in alarm or acknowledged.
                    alarmeTreeNode = Nothing

                    For Each voie As Voie In miniLide.GetLesVoies

                        ' Channels not marked Affichee never appear in the tree and do not affect
                        ' the banner.
                        If voie.Affichee AndAlso
                                voie.EtatAlarme = iMinilide.eEtat.ACQUITTE_ACTIF Then

                            ' Acknowledged never lowers the level: alarm then acknowledged stays
                            ' at 2, acknowledged alone gives 1.
                            If maxetat <> 2 Then
                                maxetat = 1
                            End If

                            If alarmeTreeNode Is Nothing Then
                                alarmeTreeNode = New TreeNode() With {.Text = miniLide.Nom, .Tag = miniLide, .ImageIndex = 0, .SelectedImageIndex = 0}
                            End If

                            alarmeTreeNode.Nodes.Add(New TreeNode() With {.Text = voie.NomSansSautsDeLigne,
                                         .Tag = voie, .ImageIndex = 0,
                                         .SelectedImageIndex = 0})

                        ElseIf voie.Affichee AndAlso
                                voie.EtatAlarme = iMinilide.eEtat.ALARME_ACTIF Then

                            ' An active alarm always raises the level to 2.
                            maxetat = 2
                            If alarmeTreeNode Is Nothing Then
                                alarmeTreeNode = New TreeNode() With {.Text = miniLide.Nom, .Tag = miniLide, .ImageIndex = 1, .SelectedImageIndex = 1}

                            Else
                                ' The device node switches to the alarm image as soon as one of
                                ' its channels is in active alarm, even if earlier ones were only
                                ' acknowledged.
                                alarmeTreeNode.ImageIndex = 1

                            End If

                            alarmeTreeNode.Nodes.Add(New TreeNode() With {.Text = voie.NomSansSautsDeLigne,
                          .Tag = voie, .ImageIndex = 1,
                          .SelectedImageIndex = 1})

                        End If

                    Next

                    ' Devices without any alarm or acknowledged channel add no node.
                    If alarmeTreeNode IsNot Nothing Then

                        _Alarmes.Add(alarmeTreeNode)

                    End If

                Next

            End SyncLock

            ' Banner reflects the worst state across all devices: red for alarm, orange for
            ' acknowledged, white otherwise.
            If maxetat = 2 Then
                Me.LidePlanControleSimple2.Set_Texte_Couleur_alarme(My.Resources.TXT_ALARME, Color.White, Color.Red)
            ElseIf maxetat = 1 Then
                Me.LidePlanControleSimple2.Set_Texte_Couleur_alarme(My.Resources.TXT_ACQUITTEE, Color.White, Color.Orange)
            Else
                Me.LidePlanControleSimple2.Set_Texte_Couleur_alarme(My.Resources.AUCUNE, Color.Black, Color.White)
            End If

            ' reaffichage

            For i As Integer = 0 To _Alarmes.Count - 1
                ' Keeps a device node expanded after the rebuild if the node with the same serial
                ' number was expanded before; old node Tags are iMinilide, as set above.
                For p = 0 To Me.LidePlanControleSimple2.TV_AlarmeEnCours.Nodes.Count - 1

                    If CType(_Alarmes.Item(i).Tag, iMinilide).NumeroSerie =
                        CType(Me.LidePlanControleSimple2.TV_AlarmeEnCours.Nodes.Item(p).Tag, iMinilide).NumeroSerie AndAlso
                        Me.LidePlanControleSimple2.TV_AlarmeEnCours.Nodes.Item(p).IsExpanded Then

                        _Alarmes.Item(i).Expand()
                    End If

                Next
            Next

            ' The tree is replaced only after the expansion state has been read from the old
            ' nodes.
            Me.LidePlanControleSimple2.TV_AlarmeEnCours.Nodes.Clear()

            For Each nd As TreeNode In _Alarmes
                Me.LidePlanControleSimple2.TV_AlarmeEnCours.Nodes.Add(nd)
            Next

            ' REDRAW
            Me.LidePlan2.Invalidate()


        Catch ex As Exception
            ' Failures are only logged to the console so a refresh error never interrupts the
            ' user.
            Console.WriteLine("Erreur de mise a jour du plan de masse : " & ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' ICI verifier si LA CLE EST VALIDE
    ''' </summary>
    ''' <remarks></remarks>
    Private Function Possede_Lisence_Plan() As Boolean

        ' Stays empty unless the stored preference splits into exactly two parts on ':', e.g.
        ' "A:B" gives "B"; a value without ':' gives no key.
        Dim cleplan As String = ""

        Dim clestring As String = Ralsaro.Sys.Preference.GetPreference("ClePlan")
        If clestring <> "" Then
            ' cas ou il ya des guillements
            Dim tab As String() = clestring.Split(New Char() {":"c})
            If tab.Count = 2 Then
                cleplan = tab(1)
            End If
        End If

        SyncLock Me.mLesiMinilides

            For Each minilide In mLesiMinilides

                ' True as soon as one device manages the plan by itself or accepts the key; the
                ' key is checked only when not empty.
                If minilide.GerePlan OrElse (cleplan <> "" AndAlso iMinilide.Licence_Plan(minilide, cleplan)) Then

                    ' Hides the licence info labels whenever a licence is found.
                    Label_LidePlan_Info.Visible = False
                    LinkLabel_Info_plan.Visible = False
                    Return True

                End If

            Next

        End SyncLock

        ' Reached only when no device grants the plan, so the labels invite the user to add a
        ' licence.
        Label_LidePlan_Info.Visible = True
        LinkLabel_Info_plan.Visible = True

        Return False

    End Function

    ' fenetre ajout du XML
    Private Sub LinkLabel_Info_plan_Clicked(sender As Object, e As EventArgs) Handles LinkLabel_Info_plan.Click


        ' After the licence dialog closes with OK, MettreAJourValeurPlan is rerun so a newly valid
        ' key removes the demo screen and unmasks values.
        Try

            Dim fenetre As New FRMAjouterLicencePlan

            If fenetre.ShowDialog = DialogResult.OK Then
                MettreAJourValeurPlan()
            End If

        Catch ex As Exception
            ' Any failure opening the dialog shows a fixed message without the exception detail.
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_OUVRIR_FENETRE_LICENCE_PLAN, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Si une image n'est plus affiché sur le plan alors on la supprime physiquement
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SupprimerImageNonUtiliseeSurLePlan()

        ' Same PM folder as GenererPlan; the file paths returned below start with this exact
        ' string, so plain string equality can match them.
        Dim dirPM As String = Path.Combine(Path.GetDirectoryName(Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(Nothing, True)), "PM") & Path.DirectorySeparatorChar

        If Directory.Exists(dirPM) Then

            ' Rows read from the database as well, so an icon of a sensor not loaded on the plan
            ' is still kept.
            Dim lesPlanVoies As List(Of PlanVoie) = Ralsaro.SQLite.iMinilog.PlanVoie.GetLesPlanVoies()

            ' A file is kept if it is a loaded screen's image, a loaded sensor's icon, or any
            ' PlanVoie icon in the database; otherwise it is deleted.
            For Each fichier In Directory.GetFiles(dirPM)

                Dim utilisee As Boolean = False
                ' parer les erreurs de bdd
                ' ==> image inutilse ?

                ' Supprimer les images des ecrans
                For Each pmEcran As PMEcran2 In Me.LidePlan2.LesPMEcrans

                    Dim page As Ralsaro.SQLite.iMinilog.PlanEcran = CType(pmEcran.Tag, Ralsaro.SQLite.iMinilog.PlanEcran)


                    ' The demo screen has no image name, so its path is the bare folder and never
                    ' matches a file.
                    If fichier = dirPM + page.Image Then
                        utilisee = True
                        Exit For
                    End If

                Next

                If Not utilisee Then

                    For Each pmCapteur As PMCapteur2 In Me.LidePlan2.LesPMCapteurs

                        ' Uses the row's stored name, not the in-memory image.
                        Dim capteurIcone As String = CType(pmCapteur.Tag, Ralsaro.SQLite.iMinilog.PlanVoie).Icone

                        If fichier = dirPM + capteurIcone Then
                            utilisee = True
                            Exit For
                        End If

                    Next

                End If

                If Not utilisee Then

                    ' Checked last and only when the plan itself does not use the file.
                    For Each planVoie As Ralsaro.SQLite.iMinilog.PlanVoie In lesPlanVoies

                        If fichier = dirPM + planVoie.Icone Then
                            utilisee = True
                            Exit For
                        End If

                    Next

                End If

                ' A file that cannot be deleted is skipped with a console message and the scan
                ' goes on.
                If Not utilisee Then
                    Try
                        ' si pas utilisé sur le plan alors le supprimer meme du disque
                        File.Delete(fichier)

                    Catch ex As Exception
                        'fichier protégé => laisser sans actu la methode
                        Console.WriteLine("Erreur de suppression du fichier " & fichier)
                    End Try

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Ca ne fait pas une sauvegarde du plan mais met à jour le plan de masse
    ''' idéal apres action sur propriétés
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MettreAJourPlanEcranDepuisPMEcran(ByRef pe As Ralsaro.SQLite.iMinilog.PlanEcran, pme As PMEcran2)

        ' The demo screen (-2) has no row to update, so it is never written back.
        If pme.NumEcran <> -2 Then

            pe.Numero = pme.NumEcran
            pe.Titre = pme.Titre
            pe.CouleurFond = pme.CouleurFond.ToArgb
            pe.CouleurBord = pme.CouleurBord.ToArgb

            Dim dirPM As String = Path.Combine(Path.GetDirectoryName(Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(Nothing, True)), "PM") & Path.DirectorySeparatorChar

            ' One file per screen number, e.g. screen 3 uses "Ecran_3.png", so saving again
            ' overwrites the previous image.
            Dim imageFileName As String = "Ecran_" & pme.NumEcran.ToString & ".png"

            If pme.ImageFond IsNot Nothing Then

                pe.Image = imageFileName

                ' Written before the database save so the stored name points to an existing file.
                pme.ImageFond.Save(dirPM & imageFileName)

                ' The control then holds the image read back from the saved file instead of the
                ' in-memory one.
                pme.ImageFond = Controles.PlanDeMasse.LidePlan2.ImageDepuisFichier(dirPM & imageFileName)

            Else
                ' An empty name tells GenererPlan to load no background for this screen.
                pe.Image = ""

            End If

            ' Only this call writes the row to the database; the assignments above change the
            ' object alone.
            pe.Enregister()

        End If

    End Sub

    ''' <summary>
    ''' Ca ne fait pas une sauvegarde du plan mais met à jour le plan de masse
    ''' idéal apres action sur propriétés
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MettreAJourPlanVoieDepuisPMCapteur(ByRef pv As Ralsaro.SQLite.iMinilog.PlanVoie, pc As PMCapteur2)

        ' sauf ecrans de demo
        If pc.NumEcran <> -2 Then

            ' Copies the sensor's layout, colours and title settings into its row; colours are
            ' stored as ARGB integers, as GenererPlan reads them.
            pv.NumEcran = pc.NumEcran
            If pc.AfficherTitreVueGenerale Then
                pv.AfficherTitre = 1
            Else
                pv.AfficherTitre = 0
            End If

            pv.Titre = pc.Titre
            pv.PositionTitre = pc.PositionTitre
            pv.Taille = pc.Taille
            pv.PositionX = pc.Position.X
            pv.PositionY = pc.Position.Y
            pv.CouleurFond = pc.CouleurFond.ToArgb
            pv.CouleurBord = pc.CouleurBord.ToArgb
            pv.CouleurTexte = pc.CouleurTexte.ToArgb
            pv.CouleurFondTexte = pc.CouleurFondTitre.ToArgb
            pv.CouleurBordTexte = pc.CouleurBordTitre.ToArgb
            ' serialisation

            pv.PoliceTitre = SerializeFont(pc.PoliceTitre)

            ' Stored as 1 or 0, matching the test GenererPlan uses to choose between built-in and
            ' file icons.
            If pc.EstIconeDuLogiciel Then
                pv.EstIconeLogiciel = 1
            Else
                pv.EstIconeLogiciel = 0
            End If

            ' A built-in icon is stored by its name only; nothing is written to disk.
            If pc.EstIconeDuLogiciel Then
                pv.Icone = pc.NomIcone
            Else

                Dim dirPM As String = Path.Combine(Path.GetDirectoryName(Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(Nothing, True)), "PM") & Path.DirectorySeparatorChar

                If pc.Icone IsNot Nothing Then

                    ' The file name includes screen, device id and channel, e.g. screen 2, device
                    ' 7, channel 3 gives "Capteur_E2_7_3.png", so the same channel on different
                    ' screens gets separate files.
                    pv.Icone = "Capteur_E" & pv.NumEcran.ToString & "_" & pv.IdIminilide.ToString & "_" & pv.NumeroVoie.ToString & ".png"
                    pc.Icone.Save(dirPM & pv.Icone)
                    ' Saved first, then the old bitmap is disposed and replaced by the copy read
                    ' from the file.
                    pc.Icone.Dispose()
                    pc.Icone = Nothing
                    pc.Icone = Controles.PlanDeMasse.LidePlan2.ImageDepuisFichier(dirPM & pv.Icone)

                Else
                    ' An empty name means no icon, both for loading and for the image clean-up.
                    pv.Icone = ""
                End If

            End If

            ' MAJ physique BDD
            pv.Enregister()

        End If

    End Sub

#Region "Serialisation des polices"
    ''' <summary>
    ''' Stores a Font as Base64 text of its BinaryFormatter output, the form DeSerializeFont reads
    ''' back.
    ''' </summary>
    Private Function SerializeFont(ByVal police As Font) As String

        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim str As New System.IO.MemoryStream

        Try

            formatter.Serialize(str, police)
            ' Base64 lets the binary data be kept in a text column.
            Return Convert.ToBase64String(str.ToArray())

        Catch
            ' Any serialisation failure yields String.Empty rather than an exception.
            Return String.Empty
        Finally
            ' The stream is closed on both the success and the failure path.
            str.Close()
        End Try

    End Function

    ''' <summary>
    ''' Reverses SerializeFont; invalid Base64, an empty value or a rejected type all end in the
    ''' catch and return Nothing.
    ''' </summary>
    Private Function DeSerializeFont(ByVal police As String) As Font
        Try

            Using data = New System.IO.MemoryStream(Convert.FromBase64String(police))
                Dim istance = New Runtime.Serialization.Formatters.Binary.BinaryFormatter
                ' The binder limits which types the formatter may create while reading the data.
                istance.Binder = New FontSerializationBinder()
                Return CType(istance.Deserialize(data), Font)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' N'autorise que les types d'une police a la deserialisation
    ''' </summary>
    Private NotInheritable Class FontSerializationBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' Only Font and the two enum types a Font needs are resolved, from the assembly that
        ''' defines Font; the assembly name from the data is ignored.
        ''' </summary>
        Public Overrides Function BindToType(assemblyName As String, typeName As String) As System.Type
            Select Case typeName
                Case GetType(Font).FullName, GetType(FontStyle).FullName, GetType(GraphicsUnit).FullName
                    Return GetType(Font).Assembly.GetType(typeName)
            End Select
            ' Any other type name throws, which DeSerializeFont catches and turns into Nothing.
            Throw New System.Runtime.Serialization.SerializationException("Type non autorisé : " & typeName)
        End Function
    End Class
#End Region

#End Region

End Class
