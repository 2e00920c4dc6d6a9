' Searches for iMinilide devices on a background thread and lets the user tick the ones to keep.
' The worker thread, started on Load, repeatedly calls iMinilide.Rechercher. That call reports
' each device through IMinilideTrouve, and every change to the ListView is passed to the UI thread
' with Me.Invoke and the delegate types declared below. After each search pass, rows whose serial
' number is missing from the returned list are removed. Ticking rows fills mLesiMinilidesChoisis
' through the ItemChecked handler, and ShowDialog returns the result set by the OK or Cancel
' button, after which LesIMinilidesChoisis exposes the selection.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.ObjectModel
Imports Ralsaro
Imports Ralsaro.XMLD
Imports Ralsaro.XMLD.iMinilog
Imports Ralsaro.Controles

Public Class FRMRechercheIMinilides

#Region " Déclarations "

    ''' <summary>
    ''' Background search thread, created on Load and aborted when the window closes.
    ''' </summary>
    Private mThread As Threading.Thread

    ''' <summary>
    ''' Devices ticked by the user, keyed by NumeroSerie: AjouterIMinilideChoisi replaces an entry
    ''' with the same serial rather than adding a second one.
    ''' </summary>
    Private mLesiMinilidesChoisis As New List(Of iMinilide)
    ''' <summary>
    ''' Starts as Cancel, so closing the window any way other than the OK button makes ShowDialog
    ''' return Cancel.
    ''' </summary>
    Private mDialogResult As DialogResult = Windows.Forms.DialogResult.Cancel

#End Region

#Region " Déclarations pour la gestion du multi-threading "

#Region " Ajouter un Item à la liste "
    ''' <summary>
    ''' Each delegate in this region lets the search thread run the matching UI method through
    ''' Me.Invoke, because the ListView may only be touched from the thread that created it.
    ''' </summary>
    Private Delegate Sub dAjouterItemListe(ByVal lvi As ListViewItem)
#End Region

#Region " Supprimer un item de la liste "
    Private Delegate Sub dSupprimerItemListe(ByVal lvi As ListViewItem)
#End Region

#Region " Vider la liste "
    Private Delegate Sub dEffacerListe()
#End Region

#Region " Arranger la taille des colonnes "
    Private Delegate Sub dArrangerTailleColonnes()
#End Region

#Region " Récupérer les listeviewitems "
    ''' <summary>
    ''' Returns a snapshot array, so the worker can walk the rows without enumerating the control's
    ''' own collection.
    ''' </summary>
    Private Delegate Function dGetLesListeItems() As ListViewItem()
#End Region
#End Region

#Region " Constrcuteur "
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        '------------------------------------------------------------------------
        LVIMinilides.ActiverPersonnalisation = False

    End Sub
#End Region

#Region " Evènement Charger la fenêtre "

    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Charger la fenêtre
    ''' </summary>
    ''' -----------------------------------------------------------------------------------
    Private Sub FRMRechercheIMinilides_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' The thread is started only once the form is loading, so the window handle exists
            ' before IMinilideTrouve calls Me.Invoke.
            mThread = New Threading.Thread(New Threading.ThreadStart(AddressOf Thread_RechercherIMinilides))
            mThread.Start()

        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_FENETRE_RECHERCHES_IMINILIDES, ex, True)
        End Try

    End Sub

#End Region

#Region " Evènement Fermer la fenêtre "

    ''' -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Evènement utilisé lors de la fermeture de la fenêtre
    ''' </summary>
    ''' -----------------------------------------------------------------------------------
    Private Sub FRMRechercheIMinilides_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Try

            If Not mThread Is Nothing Then
                'Stopper le thread si il est encore en cours d'exécution
                mThread.Abort()
                ' Clearing the field makes a second FormClosing do nothing.
                mThread = Nothing
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region " Un nouveau IMinilide est trouvé "
    ''' <summary>
    ''' Callback handed to iMinilide.Rechercher; it runs on the search thread, builds the row there
    ''' and passes only the finished ListViewItem to the UI. Exceptions, including those from
    ''' Invoke, are swallowed so one device report does not stop the search.
    ''' </summary>
    Private Sub IMinilideTrouve(ByVal im As iMinilide)

        Try

            ' Ten column values whose order must match the ListView's columns; valeurs(9) stays
            ' Nothing when TypeInterface is neither Cable nor WIFI.
            Dim valeurs(9) As String
            valeurs(0) = im.NumeroSerieToString
            valeurs(1) = im.Nom
            valeurs(2) = im.Type.ToString
            valeurs(3) = im.Mac
            valeurs(4) = CStr(IIf(im.DHCP = True, My.Resources.OUI, My.Resources.NON))
            valeurs(5) = im.Adresse
            valeurs(6) = im.Masque
            valeurs(7) = im.Passerelle
            valeurs(8) = im.DNS
            Select Case im.TypeInterface
                Case iMinilide.eTypeInterface.Cable
                    valeurs(9) = My.Resources.CABLE
                Case iMinilide.eTypeInterface.WIFI
                    valeurs(9) = My.Resources.WIFI
            End Select

            Dim lvi As New ListViewItem(valeurs)

            lvi.ImageIndex = 0

            ' Every other method recognises a device row by TypeOf Tag Is iMinilide and compares
            ' its NumeroSerie.
            lvi.Tag = im

            Dim d As New dAjouterItemListe(AddressOf AjouterItemListe)
            ' Invoke is synchronous, so the row is in the list before the columns are resized to
            ' fit it.
            Me.Invoke(d, New Object() {lvi})

            Dim dAlign As New dArrangerTailleColonnes(AddressOf ArrangerTailleColonnes)
            Me.Invoke(dAlign)

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region " Ajouter un iMinilide choisi "

    ''' <summary>
    ''' Fires for user ticks and for code that sets Checked (the context menu, AjouterItemListe
    ''' restoring state, SupprimerItemListe unticking), so the chosen list follows every tick
    ''' change.
    ''' </summary>
    Private Sub LVIMinilides_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles LVIMinilides.ItemChecked

        Try
            'Gestion du check des checkbox
            Dim lvi As ListViewItem = Nothing

            ' A ListViewItem not held by a ListView has Index -1, which this check skips.
            If e.Item.Index >= 0 AndAlso e.Item.Index < LVIMinilides.Items.Count Then
                lvi = LVIMinilides.Items(e.Item.Index)
            Else
                Exit Sub
            End If

            If TypeOf lvi.Tag Is iMinilide Then
                Dim w As iMinilide = CType(lvi.Tag, iMinilide)

                If e.Item.Checked = True Then
                    AjouterIMinilideChoisi(w)
                Else
                    RetirerIMinilideChoisi(w)
                End If
            End If

        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_SELECTION_IMINILIDE, ex, True)
        End Try

    End Sub

#End Region

#Region " Clic Droit sur la liste "
    ''' <summary>
    ''' Builds a fresh menu for the first selected row; both menu actions act again on
    ''' SelectedItems(0), not on a captured item.
    ''' </summary>
    Private Sub LVIMinilides_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LVIMinilides.MouseClick

        Try
            If e.Button = MouseButtons.Right Then

                If LVIMinilides.SelectedItems.Count <= 0 OrElse Not TypeOf LVIMinilides.SelectedItems(0).Tag Is iMinilide Then
                    Exit Sub
                End If

                Dim lvi As ListViewItem = LVIMinilides.SelectedItems(0)
                Dim leiMinilide As iMinilide = CType(lvi.Tag, iMinilide)

                'Clic droit, menu paramètres
                Dim ctx As New Windows.Forms.ContextMenuStrip

                ctx.Items.Add(String.Format(My.Resources.PARAMETRER_LE_IMINILIDE, leiMinilide.Nom), _
                              My.Resources.parametres, _
                              New EventHandler(AddressOf BTNParametrer_Click))

                ' The entry's text follows the current tick state, but both choices call the same
                ' toggle.
                If lvi.Checked = True Then
                    ctx.Items.Add(String.Format(My.Resources.DECOCHER_LE_IMINILIDE, leiMinilide.Nom), _
                                  Nothing, _
                                  New EventHandler(AddressOf LVIMinilides_CocherDecocher))
                Else
                    ctx.Items.Add(String.Format(My.Resources.COCHER_LE_IMINILIDE, leiMinilide.Nom), _
                                  Nothing, _
                                  New EventHandler(AddressOf LVIMinilides_CocherDecocher))
                End If

                ' MousePosition is in screen coordinates and is converted to the list's client
                ' coordinates for Show.
                ctx.Show(LVIMinilides, LVIMinilides.PointToClient(Windows.Forms.Control.MousePosition))

            End If

        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CLIC_LISTE, ex, True)
        End Try

    End Sub

    Private Sub LVIMinilides_CocherDecocher(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If LVIMinilides.SelectedItems.Count > 0 Then
                'Cocher ou décocher le IMinilide
                LVIMinilides.SelectedItems(0).Checked = Not LVIMinilides.SelectedItems(0).Checked
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " Paramétrer le iMinilide "

    ''' <summary>
    ''' Shared by the button and the context menu. Settings are sent only when the settings window
    ''' returns OK; the row itself is not refreshed here.
    ''' </summary>
    Private Sub BTNParametrer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNParametrer.Click

        Try
            'Paramétrer le IMinilide
            If LVIMinilides.SelectedItems.Count <= 0 OrElse Not TypeOf LVIMinilides.SelectedItems(0).Tag Is iMinilide Then
                Exit Sub
            End If

            'Récupérer le IMinilide
            Dim lvi As ListViewItem = LVIMinilides.SelectedItems(0)
            Dim leiMinilide As iMinilide = CType(lvi.Tag, iMinilide)

            'Ouvrir la fenêtre des paramètres et mettre à jour l'adresse ip du iMinilide
            Dim w As New FRMParametreIMinilide(leiMinilide)
            If w.ShowDialog() = Windows.Forms.DialogResult.OK Then
                'Envoyer les paramètres
                w.IMinilide.EnvoyerParametres()
            End If

        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_ENVOI_PARAMETRES_IMINILIDE, ex, True)
        End Try

    End Sub

#End Region

#Region " BTNAnnuler_Click "

    Private Sub BTNAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAnnuler.Click

        Try
            ' FormClosing then aborts the search thread.
            mDialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region " BTNValider_Click "

    Private Sub BTNValider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNValider.Click

        Try
            ' Setting the field before Close is what makes ShowDialog return OK.
            mDialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region " Thread de recherche du iMinilide "
    ''' <summary>
    ''' Worker body: it waits 100 ms, then loops until the thread is aborted. Each pass lets
    ''' Rechercher add or refresh rows through the callback, then uses the returned list to prune
    ''' rows. Errors inside a pass go to the console and the loop goes on; an exception escaping the
    ''' loop ends the thread.
    ''' </summary>
    Private Sub Thread_RechercherIMinilides()

        Try

            'Gestion de la liste des iMinilide trouvés
            Threading.Thread.Sleep(100)

            Do While True

                Try
                    Dim lesiMinilides As List(Of iMinilide) = iMinilide.Rechercher(5, AddressOf IMinilideTrouve)

                    Dim d As New dGetLesListeItems(AddressOf GetLesListeItems)
                    ' Taken on the UI thread, this snapshot is unaffected by rows removed later in
                    ' the same pass.
                    Dim lviL() As ListViewItem = CType(Me.Invoke(d), ListViewItem())
                    Dim lvi As ListViewItem
                    Dim trouve As Boolean

                    For Each lvi In lviL
                        'Pour chaque listviewitem retranscrit, voir si il existe encore dans la liste des iMinilides trouvés
                        trouve = False

                        If TypeOf lvi.Tag Is iMinilide Then
                            Dim w1 As iMinilide = CType(lvi.Tag, iMinilide)

                            For Each w2 As iMinilide In lesiMinilides
                                ' Matching here uses the serial only, while AjouterItemListe also
                                ' matches TypeInterface. A device found over WIFI alone therefore
                                ' also keeps its cable row.
                                If w1.NumeroSerie = w2.NumeroSerie Then
                                    'Le iminilide existe toujours
                                    trouve = True
                                    Exit For
                                End If
                            Next

                            If trouve = False Then
                                Dim dSuppr As New dSupprimerItemListe(AddressOf SupprimerItemListe)
                                ' Removal goes through the UI thread; SupprimerItemListe unticks
                                ' first, so the chosen list is updated too.
                                Me.Invoke(dSuppr, New Object() {lvi})
                            End If

                        End If
                    Next

                Catch ex As Exception
                    Console.WriteLine("ERREUR Thread_RechercherIMinilides dans boucle " & ex.ToString & " " & ex.Message)
                End Try

                Threading.Thread.Sleep(100)

            Loop

        Catch ex As Exception
            'Erreur de communication
            Console.WriteLine("ERREUR Thread_RechercherIMinilides " & ex.ToString & " " & ex.Message)
        End Try

    End Sub
#End Region

#Region " Effacer la liste "
    Private Sub EffacerListe()
        LVIMinilides.BeginUpdate()
        LVIMinilides.Items.Clear()
        LVIMinilides.EndUpdate()
    End Sub
#End Region

#Region " Supprimer un item de la liste "
    ''' <summary>
    ''' Runs on the UI thread through dSupprimerItemListe.
    ''' </summary>
    Private Sub SupprimerItemListe(ByVal lvi As ListViewItem)
        LVIMinilides.BeginUpdate()
        ' Unticking first takes the device out of the chosen list as well.
        lvi.Checked = False
        LVIMinilides.Items.Remove(lvi)
        LVIMinilides.EndUpdate()
    End Sub
#End Region

#Region " Ajouter un item à la liste "
    ''' <summary>
    ''' Runs on the UI thread. Rows are keyed by serial plus TypeInterface, so a device seen on
    ''' cable and WIFI gets two rows. A match is replaced in place, copying Checked and Selected, so
    ''' a refresh keeps the user's tick. Example: serial 12 over cable, ticked at index 3, arrives
    ''' again; the new item gets Checked True and is put at index 3.
    ''' </summary>
    Private Sub AjouterItemListe(ByVal lvi As ListViewItem)

        LVIMinilides.BeginUpdate()

        Dim bTrouve As Boolean = False

        If TypeOf lvi.Tag Is iMinilide Then
            Dim w2 As iMinilide = CType(lvi.Tag, iMinilide)

            For i As Integer = 0 To LVIMinilides.Items.Count - 1
                Dim lvi1 As ListViewItem = LVIMinilides.Items(i)
                If TypeOf lvi1.Tag Is iMinilide Then
                    Dim w1 As iMinilide = CType(lvi1.Tag, iMinilide)
                    If w1.NumeroSerie = w2.NumeroSerie AndAlso w1.TypeInterface = w2.TypeInterface Then
                        'Même iMinilide, {s'il est checked} le laisser checked {s'il est selectionné} le laisser sélectionné
                        bTrouve = True
                        lvi.Checked = lvi1.Checked
                        lvi.Selected = lvi1.Selected

                        'Remplacer l'ancien ListViewItem par le nouveau
                        LVIMinilides.Items(i) = lvi

                    End If
                End If
            Next
        End If

        'Ajouter l'item à la liste
        If bTrouve = False Then
            ' Rows for newly found devices start unticked.
            LVIMinilides.Items.Add(lvi)
        End If

        LVIMinilides.EndUpdate()

    End Sub
#End Region

#Region " Arranger la taille des colonnes "
    ''' <summary>
    ''' Called after each device report so the columns fit the latest values; each width comes from
    ''' the control's TailleOptimale.
    ''' </summary>
    Private Sub ArrangerTailleColonnes()
        ' No BeginUpdate here: Mono gives -1 as a column's width inside it.
        Dim ch As Windows.Forms.ColumnHeader
        For Each ch In LVIMinilides.Columns
            ch.Width = LVIMinilides.TailleOptimale(ch)
        Next
    End Sub
#End Region

#Region " Retourner la liste des ListViewItems "
    Private Function GetLesListeItems() As ListViewItem()
        ' With an empty list the bound is -1, giving an empty array, so the worker's loop does
        ' nothing.
        Dim lviL(LVIMinilides.Items.Count - 1) As ListViewItem
        LVIMinilides.Items.CopyTo(lviL, 0)
        Return lviL
    End Function

#End Region

#Region " Ajouter un IMinilide à la liste des iMinilide choisis "
    ''' <summary>
    ''' Keyed by NumeroSerie: a later object with the same serial replaces the earlier one at its
    ''' position. Example: serial 12 at index 0 and a new report for 12 leave one entry, now the new
    ''' object.
    ''' </summary>
    Public Sub AjouterIMinilideChoisi(ByVal im As iMinilide)

        Dim trouve As Boolean = False
        If mLesiMinilidesChoisis.Count > 0 Then
            For i As Integer = 0 To mLesiMinilidesChoisis.Count - 1
                If mLesiMinilidesChoisis(i).NumeroSerie = im.NumeroSerie Then
                    mLesiMinilidesChoisis(i) = im
                    trouve = True
                    Exit For
                End If
            Next
        End If

        If trouve = False Then
            mLesiMinilidesChoisis.Add(im)
        End If

    End Sub
#End Region

#Region " Retirer un IMinilide des iMinilides choisis "
    ''' <summary>
    ''' Called when a row is unticked. A device can have a cable row and a WIFI row, so another
    ''' ticked row with the same serial keeps the entry, now pointing at that row's object. Example:
    ''' serial 12 ticked on both rows; unticking WIFI leaves the cable object in the list. Only when
    ''' no ticked row remains is the entry removed.
    ''' </summary>
    Private Sub RetirerIMinilideChoisi(ByVal im As iMinilide)

        For Each autre As ListViewItem In LVIMinilides.CheckedItems
            If TypeOf autre.Tag Is iMinilide AndAlso CType(autre.Tag, iMinilide).NumeroSerie = im.NumeroSerie Then
                AjouterIMinilideChoisi(CType(autre.Tag, iMinilide))
                Exit Sub
            End If
        Next

        If mLesiMinilidesChoisis.Count > 0 Then
            ' AjouterIMinilideChoisi keeps one entry per serial, so removing the first match from
            ' the end removes the device.
            For i As Integer = mLesiMinilidesChoisis.Count - 1 To 0 Step -1
                If mLesiMinilidesChoisis(i).NumeroSerie = im.NumeroSerie Then
                    mLesiMinilidesChoisis.RemoveAt(i)
                    Exit For
                End If
            Next
        End If


    End Sub
#End Region

#Region " DialogResult "
    ''' <summary>
    ''' Hides Form.ShowDialog and returns mDialogResult rather than the form's DialogResult, so the
    ''' value depends only on which button closed the window. Calls made through a Form reference
    ''' reach the base version instead.
    ''' </summary>
    Public Function ShowDialog() As DialogResult
        MyBase.ShowDialog()
        Return mDialogResult
    End Function
#End Region

#Region " iMinilides choisis "
    Public ReadOnly Property LesIMinilidesChoisis() As ReadOnlyCollection(Of iMinilide)
        Get
            ' AsReadOnly wraps the live list: callers cannot change it but do see later changes.
            Return mLesiMinilidesChoisis.AsReadOnly
        End Get
    End Property
#End Region

End Class
