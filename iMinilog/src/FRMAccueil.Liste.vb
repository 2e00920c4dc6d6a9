' Shows the devices on the home form as one list view and keeps that list current. Each device has
' a bold row tagged with the device object, and may be followed by rows for its displayed
' channels, each tagged with its channel. ChargerEtRemplirLesiMinilides rebuilds the whole list
' from the database under a lock on mLesiMinilides and keeps the scroll position and the
' selection. MettreAJouriMinilideListe patches a single device and its channels in place. Loading
' the form fills the list and then starts the loading thread and its check thread; adding or
' searching devices saves them, stops the loading thread, rebuilds the list and restarts the
' thread.
Imports Ralsaro
Imports Ralsaro.iMinilog
Imports Ralsaro.Controles

Partial Public Class FRMAccueil
    Inherits FRMEnfantMainMDI
    Implements IFenetreExportableImage, IFenetreImprimable, IFenetreExportable, IExportableExcelHtml

    ''' <summary>
    ''' Runs the full rebuild and discards any exception it raises, unlike the load handler, which
    ''' reports the same failure.
    ''' </summary>
    Private Sub MettreAJourLesiMinilideListe()
        Try
            ChargerEtRemplirLesiMinilides()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Refreshes one device row and its channel rows in place. The device row is found by reference
    ''' (Tag Is im). When no row holds the device, cpt is -1 and the row is appended.
    ''' </summary>
    Private Sub MettreAJouriMinilideListe(ByVal im As SQLite.iMinilog.iMinilide)
        ' This call pairs with the EndUpdate at the end of the method. ListView counts nested
        ' BeginUpdate calls, so the inner pairs below do not resume painting until this outer one
        ' ends.
        LViMinilides.BeginUpdate()

        ' The device's current texts and colours are copied onto the existing row rather than
        ' replacing it, so that row keeps its Tag and its selection. Its font is not copied.
        Dim item As ListViewItem = iMinilideToListViewItem(im)
        Dim cpt As Integer = -1

        For Each l As ListViewItem In LViMinilides.Items
            cpt += 1

            If l.Tag Is im Then
                Exit For
            End If
        Next
        ' If the loop ends without a match, cpt is left on the last row, so it is reset here. For
        ' example, with 3 rows and no match, cpt is 2, row 2 is not the device, and cpt becomes
        ' -1. An empty list leaves cpt at -1 without entering the loop.
        If cpt >= 0 AndAlso LViMinilides.Items(cpt).Tag IsNot im Then cpt = -1

        If cpt >= 0 AndAlso cpt < LViMinilides.Items.Count Then
            LViMinilides.BeginUpdate()
            For i As Integer = 0 To item.SubItems.Count - 1
                LViMinilides.Items(cpt).SubItems(i).Text = item.SubItems(i).Text
            Next
            LViMinilides.Items(cpt).BackColor = item.BackColor
            LViMinilides.Items(cpt).ForeColor = item.ForeColor
            LViMinilides.Items(cpt).ImageIndex = item.ImageIndex
            LViMinilides.EndUpdate()
            Application.DoEvents()
        Else
            ' The index of the appended row becomes cpt, so new channel rows are placed right
            ' after it.
            cpt = LViMinilides.Items.Add(item).Index
        End If

        ' Channel rows are only added, refreshed or removed while the channel checkbox is ticked.
        If Me.CBAfficherVoie.Checked AndAlso cpt >= 0 AndAlso cpt < LViMinilides.Items.Count Then
            Dim lv As List(Of Voie) = im.GetLesVoies()
            For Each v As Voie In lv
                Dim ligne_trouvee As Boolean = False

                LViMinilides.BeginUpdate()
                ' The scan runs from the row after the device up to the next device row. Blank
                ' separator rows have no Tag, so the scan passes over them rather than stopping.
                For i As Integer = cpt + 1 To LViMinilides.Items.Count - 1
                    If LViMinilides.Items(i).Tag IsNot Nothing AndAlso TypeOf (LViMinilides.Items(i).Tag) Is SQLite.iMinilog.Voie AndAlso v Is DirectCast(LViMinilides.Items(i).Tag, Voie) Then
                        ' A channel that is no longer displayed loses its row. The Exit For is
                        ' needed because RemoveAt shifts every later index.
                        If Not v.Affichee Then
                            LViMinilides.BeginUpdate()
                            LViMinilides.Items.RemoveAt(i)
                            LViMinilides.EndUpdate()

                            ligne_trouvee = True

                            Exit For
                        Else
                            ' A displayed channel with a row gets new texts and a new fore colour
                            ' only; its back colour stays as it was.
                            item = VoieToListViewItem(v, im)
                            For j As Integer = 0 To item.SubItems.Count - 1
                                LViMinilides.Items(i).SubItems(j).Text = item.SubItems(j).Text
                            Next
                            LViMinilides.Items(i).ForeColor = item.ForeColor

                            ligne_trouvee = True

                            Exit For
                        End If
                    ElseIf LViMinilides.Items(i).Tag IsNot Nothing AndAlso TypeOf (LViMinilides.Items(i).Tag) Is SQLite.iMinilog.iMinilide Then
                        Exit For
                    End If
                Next
                LViMinilides.EndUpdate()
                Application.DoEvents()

                ' A displayed channel with no existing row is inserted after the rows of the
                ' displayed channels before it. For example, with the device at row 4 and
                ' channels 1 and 2 displayed, channel 2 goes to row 6.
                If Not ligne_trouvee AndAlso v.Affichee Then
                    item = VoieToListViewItem(v, im)
                    LViMinilides.BeginUpdate()
                    ' Channels are handled in list order, so every earlier displayed channel
                    ' already has its row when this count is taken. TakeWhile stops at v by
                    ' reference.
                    LViMinilides.Items.Insert(cpt + 1 + lv.TakeWhile(Function(x) x IsNot v).Count(Function(x) x.Affichee), item)
                    LViMinilides.EndUpdate()
                    Application.DoEvents()
                End If
            Next
        End If
        LViMinilides.EndUpdate()
    End Sub

    ''' <summary>
    ''' Builds seven columns: the serial with its flags, the name, the type, the last access, the
    ''' address, the state and a summary of the displayed channels. It then sets the icon, colour
    ''' and font.
    ''' </summary>
    Private Function iMinilideToListViewItem(ByVal im As SQLite.iMinilog.iMinilide) As ListViewItem
        Dim ss() As String = New String(6) {}
        ss(0) = im.NumeroSerieToString
        If im.IPUsurpee Then
            ' The resource format string is filled with NumeroSerieIPUsurpee.
            ss(0) &= " - " & String.Format(My.Resources.IP_USURPEE_PAR, im.NumeroSerieIPUsurpee)
        End If
        If Not im.CleSoftEstValide Then
            ss(0) &= " - " & My.Resources.CLE_SOFT_INVALIDE
        End If
        If Not im.Actif Then
            ss(0) &= " (" & My.Resources.DESACTIVE & ")"
        End If
        ss(1) = im.Nom
        ss(2) = im.TypeAppareilToString
        ' A Type above zero appends TypeToString after the device type; otherwise the column holds
        ' only the device type text.
        If im.Type > 0 Then
            ss(2) &= " " & im.TypeToString
        Else
            ss(2) = im.TypeAppareilToString
        End If
        ss(3) = DelaiToString(im.DernierAccesDelai, im.DernierAcces)
        ss(4) = im.Adresse
        ss(5) = im.EtatToString

        ss(6) = ""

        ' Only channels with Affichee set add to the summary. For two such channels the result is
        ' "A = 1 | B = 2", and with none the column is empty.
        Dim voies As List(Of Voie) = SQLite.iMinilog.Voie.GetLesVoies(im)
        Dim s As String = ""
        For Each v As Voie In voies
            If v.Affichee Then
                If s.Length > 0 Then s &= " | "
                s &= v.NomSansSautsDeLigne & " = " & v.ValeurEnCoursToString
            End If
        Next
        ss(6) = s

        ' The function name acts as the result variable, and the lines below set its icon, colour,
        ' tag and font.
        iMinilideToListViewItem = New ListViewItem(ss)

        Select Case im.TypeAppareil
            Case iMinilide.eTypeAppareil.iMinilide
                iMinilideToListViewItem.ImageIndex = 6
            Case iMinilide.eTypeAppareil.iMinilog
                iMinilideToListViewItem.ImageIndex = 7
            Case iMinilide.eTypeAppareil.imSmart
                iMinilideToListViewItem.ImageIndex = 8
            Case iMinilide.eTypeAppareil.iThermis
                iMinilideToListViewItem.ImageIndex = 9
            Case Else
                ' Icon 5 is used for any device type not listed above.
                iMinilideToListViewItem.ImageIndex = 5
        End Select

        Select Case im.Etat
            Case iMinilide.eEtat.Alarme
                iMinilideToListViewItem.ForeColor = COULEUR_ALARME
            Case iMinilide.eEtat.Acquittee
                iMinilideToListViewItem.ForeColor = COULEUR_ACQUITTE
        End Select

        iMinilideToListViewItem.Tag = im
        ' Keeps the item's font family and size and only makes it bold, which sets device rows
        ' apart from the size-8 channel rows.
        iMinilideToListViewItem.Font = New Font(iMinilideToListViewItem.Font, FontStyle.Bold)
        If Not im.Actif Then
            iMinilideToListViewItem.BackColor = Color.LightGray
        End If
    End Function

    ''' <summary>
    ''' Columns 0, 3 and 4 are left empty so that channel rows sit under their device's columns. The
    ''' optional device is used only to grey the row when that device is inactive.
    ''' </summary>
    Private Function VoieToListViewItem(ByVal v As Voie, Optional ByVal im As SQLite.iMinilog.iMinilide = Nothing) As ListViewItem
        Dim ss() As String = New String(6) {}
        ss(0) = ""
        ss(1) = v.Numero.ToString & " - " & v.NomSansSautsDeLigne
        ss(2) = v.TypeToString
        ss(3) = ""
        ss(4) = ""
        ss(5) = v.EtatToString
        ss(6) = v.ValeurEnCoursToString
        If v.CycleEnCours IsNot Nothing Then
            ' The label may hold up to three ';'-separated parts: label, started-by and ended-by.
            ' With two parts there is no ended-by, and any other count shows the whole Libelle.
            ' For example, "Cuisson;OP1;" gives "Cuisson Démarré par OP1", with no "Terminé par"
            ' because the third part is empty.
            Dim cycle_splite() As String = v.CycleEnCours.Libelle.Split(";"c)
            Dim str_libelle As String = v.CycleEnCours.Libelle
            Dim str_demarrage_par As String = ""
            Dim str_fin_par As String = ""

            If cycle_splite.Length = 3 Then
                str_libelle = cycle_splite(0)
                If cycle_splite(1).Length > 0 Then
                    str_demarrage_par = " Démarré par " & cycle_splite(1)
                End If
                If cycle_splite(2).Length > 0 Then
                    str_fin_par = " Terminé par " & cycle_splite(2)
                End If
            ElseIf cycle_splite.Length = 2 Then
                str_libelle = cycle_splite(0)
                If cycle_splite(1).Length > 0 Then
                    str_demarrage_par = " Démarré par " & cycle_splite(1)
                End If
            End If

            ' Elapsed time is measured from UTC now, as DateHeureDebut is in UTC; a start over a
            ' day old is shown in local time.
            ss(6) &= " " & My.Resources.CYCLE_EN_COURS & " " & str_libelle & str_demarrage_par & str_fin_par & " " & DelaiToString(Now.ToUniversalTime.Subtract(v.CycleEnCours.DateHeureDebut), v.CycleEnCours.DateHeureDebut.ToLocalTime)
        End If
        Dim t As New ListViewItem(ss)
        ' Every channel row uses icon 1, whatever its type.
        t.ImageIndex = 1
        ' The alarm and acknowledged colours take precedence, so the running-cycle colour only
        ' shows when the channel is in neither state.
        Select Case v.EtatAlarme
            Case iMinilide.eEtat.Alarme
                t.ForeColor = COULEUR_ALARME
            Case iMinilide.eEtat.Acquittee
                t.ForeColor = COULEUR_ACQUITTE
            Case Else
                If v.CycleEnCours IsNot Nothing Then
                    t.ForeColor = COULEUR_CYCLE_EN_COURS
                End If
        End Select
        ' Keeps the font family but sets size 8 with the regular style.
        t.Font = New Font(t.Font.FontFamily, 8)

        If im IsNot Nothing AndAlso Not im.Actif Then
            t.BackColor = Color.LightGray
        End If
        t.Tag = v
        Return t
    End Function

    ''' <summary>
    ''' Sets each column to the width returned by TailleOptimale. With seulement_agrandir, a column
    ''' never shrinks: a column 120 wide with an optimum of 90 stays at 120, while the default of
    ''' False sets it to 90.
    ''' </summary>
    Private Sub RedimensionnerColonnes(Optional ByVal seulement_agrandir As Boolean = False)
        For Each ch As ColumnHeader In LViMinilides.Columns
            Dim max_largeur As Integer = 0
            If seulement_agrandir Then max_largeur = ch.Width
            Dim l As Integer = LViMinilides.TailleOptimale(ch)
            If l > max_largeur Then max_largeur = l
            ch.Width = max_largeur
        Next
    End Sub

    ''' <summary>
    ''' All new rows are built before the visible list is touched, so a failure while reading the
    ''' devices leaves the current rows in place.
    ''' </summary>
    Private Sub ChargerEtRemplirLesiMinilides()

        Dim nouveaux_items As New List(Of ListViewItem)

        SyncLock mLesiMinilides
            mLesiMinilides = SQLite.iMinilog.iMinilide.LesiMinilides()
            For Each im As SQLite.iMinilog.iMinilide In mLesiMinilides
                ' When channels are shown, a blank untagged row separates each device from the
                ' previous one, but none is placed before the first device.
                If Me.CBAfficherVoie.Checked AndAlso nouveaux_items.Count > 0 Then
                    nouveaux_items.Add(New ListViewItem(""))
                End If
                Dim l As ListViewItem = iMinilideToListViewItem(im)
                nouveaux_items.Add(l)
                If Me.CBAfficherVoie.Checked Then
                    Dim lv As List(Of Voie) = im.GetLesVoies()
                    For Each v As Voie In lv
                        Dim vl As ListViewItem = VoieToListViewItem(v, im)
                        ' A channel row is built for every channel, but only displayed channels
                        ' are added.
                        If v.Affichee Then nouveaux_items.Add(vl)
                    Next
                End If
            Next
        End SyncLock

        ' The selection is remembered by its tag, and the scroll position by the index of the top
        ' row, before Clear discards both.
        Dim tag_selectionne As Object = Nothing
        Dim index_premier_visible As Integer = -1
        If LViMinilides.Items.Count > 0 Then
            If LViMinilides.SelectedItems.Count > 0 Then
                tag_selectionne = LViMinilides.SelectedItems(0).Tag
            End If
            index_premier_visible = LViMinilides.TopItem.Index
        End If

        LViMinilides.BeginUpdate()
        LViMinilides.Items.Clear()
        LViMinilides.Items.AddRange(nouveaux_items.ToArray)

        RedimensionnerColonnes()

        MettreAJourMenusFRMainMdi()

        SyncLock mLesiMinilides
            ' The label has three wordings: no devices (which also shows the empty panel in
            ' front), one device, or a formatted count.
            If mLesiMinilides.Count <= 0 Then
                PANAucuniMinilide.Show()
                PANAucuniMinilide.BringToFront()
                LBLNbiMinilides.Text = My.Resources.AUCUN_IMINILIDE_CHARGE
            ElseIf mLesiMinilides.Count = 1 Then
                PANAucuniMinilide.Hide()
                LBLNbiMinilides.Text = My.Resources.UN_IMINILIDE_CHARGE
            Else
                PANAucuniMinilide.Hide()
                LBLNbiMinilides.Text = String.Format(My.Resources.N_IMINILIDE_CHARGES, mLesiMinilides.Count.ToString)
            End If
        End SyncLock

        ' A saved top index of 0 is not restored because a refilled list already starts there. The
        ' index is also ignored if the new list is shorter.
        If index_premier_visible > 0 AndAlso index_premier_visible < LViMinilides.Items.Count Then
            LViMinilides.TopItem = LViMinilides.Items(index_premier_visible)
        End If

        LViMinilides.EndUpdate()

        If tag_selectionne IsNot Nothing Then
            For Each lvi As ListViewItem In LViMinilides.Items
                ' Rows are matched by value rather than by reference: a device by NumeroSerie, and
                ' a channel by its device's serial plus its Numero. Only the first match is
                ' selected.
                If lvi.Tag IsNot Nothing AndAlso lvi.Tag.GetType = tag_selectionne.GetType Then
                    Select Case tag_selectionne.GetType
                        Case GetType(iMinilide)
                            If DirectCast(lvi.Tag, iMinilide).NumeroSerie = DirectCast(tag_selectionne, iMinilide).NumeroSerie Then
                                lvi.Selected = True
                                lvi.Focused = True
                                LViMinilides.FocusedItem = lvi
                                Exit For
                            End If
                        Case GetType(SQLite.iMinilog.Voie)
                            If DirectCast(lvi.Tag, SQLite.iMinilog.Voie).NumeroSerieiMinilide = DirectCast(tag_selectionne, SQLite.iMinilog.Voie).NumeroSerieiMinilide AndAlso DirectCast(lvi.Tag, SQLite.iMinilog.Voie).Numero = DirectCast(tag_selectionne, SQLite.iMinilog.Voie).Numero Then
                                lvi.Selected = True
                                lvi.Focused = True
                                LViMinilides.FocusedItem = lvi
                                Exit For
                            End If
                    End Select
                End If
            Next
        End If

        ' The top row is set again after reselecting, so the view ends on the saved row whatever
        ' the selection steps did.
        If index_premier_visible > 0 AndAlso index_premier_visible < LViMinilides.Items.Count Then
            LViMinilides.TopItem = LViMinilides.Items(index_premier_visible)
        End If
    End Sub

    Private Function CreerFRMSaisiAdresse() As FRMSaisiValeur
        Return New FRMSaisiValeur(My.Resources.SAISI_ADRESSE_IP_IMINILIDE, My.Resources.ADRESSE_IP)
    End Function

    ''' <summary>
    ''' The list is copied under the lock and scanned outside it, so the scan does not hold the
    ''' lock. An empty list gives an empty array and the result False.
    ''' </summary>
    Private Function PossedeAuMoinsUnIMinilideQuiGereLesCycles() As Boolean
        Dim t() As SQLite.iMinilog.iMinilide
        SyncLock mLesiMinilides
            ReDim t(mLesiMinilides.Count - 1)
            mLesiMinilides.CopyTo(t)
        End SyncLock
        PossedeAuMoinsUnIMinilideQuiGereLesCycles = False
        For Each im As SQLite.iMinilog.iMinilide In t
            If im.GereLesCycles Then
                PossedeAuMoinsUnIMinilideQuiGereLesCycles = True
                Exit For
            End If
        Next
    End Function

    Private Sub MettreAJourMenusFRMainMdi()
        ' Nothing changes unless the MDI parent is a FRMMainMDI.
        If TypeOf (Me.MdiParent) Is FRMMainMDI Then
            Dim f As FRMMainMDI = DirectCast(Me.MdiParent, FRMMainMDI)

            ' GestionDesCyclesToolStripMenuItem stays hidden in both branches. TSBCycles is shown
            ' only when at least one device manages cycles.
            f.GestionDesCyclesToolStripMenuItem.Visible = False
            f.Cycles6310ToolStripMenuItem.Visible = False
            f.TSBCycles.Visible = False

            If PossedeAuMoinsUnIMinilideQuiGereLesCycles() Then
                f.TSSeparateurProduits.Visible = True
                f.ProductsToolStripMenuItem.Visible = True
                f.CyclesToolStripMenuItem.Visible = True
                f.Cycles6310ToolStripMenuItem.Visible = True
                f.TSBCycles.Visible = True
            Else
                f.TSSeparateurProduits.Visible = False
                f.ProductsToolStripMenuItem.Visible = False
                f.CyclesToolStripMenuItem.Visible = False
                f.Cycles6310ToolStripMenuItem.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The check thread is aborted and cleared, each step inside its own Try, and then
    ''' StopperThreadiMinilide runs. All errors are discarded so that closing always goes ahead.
    ''' </summary>
    Private Sub FRMAccueil_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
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
            StopperThreadiMinilide()


        Catch ex As Exception

        End Try
    End Sub

    Private Sub FRMAccueil_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs the stop at closing with no event arguments. When the closed event runs it again,
        ' the thread field is already Nothing, so only StopperThreadiMinilide is repeated.
        FRMAccueil_FormClosed(sender, Nothing)
    End Sub

    Private Sub FRMAccueil_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Removes the second tab page; if it is absent, the error is ignored.
            Me.TCiMinilides.TabPages.RemoveAt(1)
        Catch ex As Exception

        End Try

        Try
            ' The list is filled before the loading thread starts, and only these two failures are
            ' shown to the user; later steps fail silently.
            ChargerEtRemplirLesiMinilides()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_RECUPERATION_IMINILIDES_ENREGISTRES, ex, True)
        End Try
        Try
            ChargerThreadiMinilide()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_LANCEMENT_BOUCLE_CHARGEMENT, ex, True)
        End Try

        Try
            ChargerThreadVerificationBoucleiMinilide()
        Catch ex As Exception

        End Try

        Try
            CBAfficherVoie.Checked = True
        Catch ex As Exception

        End Try


        Try
            ' The splitter is set to 190 before GenererPlan runs, then widened to 250 with a
            ' 10-pixel bar in a separate Try, so the second step still runs if plan generation
            ' fails.
            SplitContainer_plan.SplitterDistance = 190
            GenererPlan()
        Catch ex As Exception

        End Try

        Try
            SplitContainer_plan.SplitterWidth = 10
            SplitContainer_plan.SplitterDistance = 250
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Saves a new device that has only an address, then stops the loading thread before rebuilding
    ''' the list. It asks for that device to load first and restarts the thread last.
    ''' </summary>
    Private Sub BTNAjouter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAjouteriMinilideGrand.Click, BTNAjouter.Click
        Try
            Dim frm As FRMSaisiValeur = CreerFRMSaisiAdresse()
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim im As New SQLite.iMinilog.iMinilide
                im.Adresse = frm.Valeur
                im.Enregistrer()

                StopperThreadiMinilide()

                ChargerEtRemplirLesiMinilides()
                ChargerEnPrioriteiMinilide(im)

                ChargerThreadiMinilide()
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_AJOUT_IMINILIDE, ex, True)
        End Try
    End Sub

    Private Sub BTNRechercheriMinilides_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNRechercherIMinilidesGrand.Click, BTNRechercheriMinilides.Click
        Try
            Dim frm As New FRMRechercheIMinilides

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then

                SyncLock mLesiMinilides
                    ' Devices are matched by NumeroSerie, all under the lock on mLesiMinilides. A
                    ' known device gets the new address, is saved and is queued to load first; an
                    ' unknown serial is saved as a new device record.
                    For Each i As XMLD.iMinilog.iMinilide In frm.LesIMinilidesChoisis
                        Dim trouve As Boolean = False
                        For Each imn As iMinilide In mLesiMinilides
                            If imn.NumeroSerie = i.NumeroSerie Then
                                trouve = True
                                ' Only database-backed entries are updated. A match of any other
                                ' type still counts as found and is left unchanged.
                                If TypeOf (imn) Is SQLite.iMinilog.iMinilide Then
                                    DirectCast(imn, SQLite.iMinilog.iMinilide).Adresse = i.Adresse
                                    DirectCast(imn, SQLite.iMinilog.iMinilide).Enregistrer()
                                    ChargerEnPrioriteiMinilide(DirectCast(imn, SQLite.iMinilog.iMinilide))
                                End If
                                Exit For
                            End If
                        Next

                        If Not trouve Then
                            Dim imn As New SQLite.iMinilog.iMinilide
                            imn.NumeroSerie = i.NumeroSerie
                            imn.Nom = i.Nom
                            imn.Adresse = i.Adresse
                            imn.Enregistrer()
                            ChargerEnPrioriteiMinilide(imn)
                        End If
                    Next
                End SyncLock

                ' The thread is stopped and restarted around the rebuild, as in the add handler,
                ' but the priority loads above are requested before the stop.
                StopperThreadiMinilide()
                ChargerEtRemplirLesiMinilides()
                ChargerThreadiMinilide()
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_RECHERCHE_IMINILIDE, ex, True)
        End Try
    End Sub

End Class
