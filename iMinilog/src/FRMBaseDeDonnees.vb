' Shows where the iMinilog database file and the plan-image folder are, how much space the
' measurement files take, and lets the user split measurements into one file per iMinilide per
' channel. InitialiserFenetre fills the window according to the current storage method, and it
' runs again after a split so the figures match the new files. The split runs on a worker thread
' beside a progress-relay thread while a modal progress form blocks the window. The three share
' progress variables by reference. Log messages raised during the split are appended to a
' timestamped text file, whose path is held in mCheminFichierLog only for that time.
Imports System.IO
Imports Ralsaro.SQLite.iMinilog
Imports Ralsaro.iMinilog
Imports System.Threading
Imports Ralsaro.Log
Imports Ralsaro.Conversion
Imports Ralsaro.Controles

Public Class FRMBaseDeDonnees
    ''' <summary>
    ''' Path of the copy log file. It is non-empty only while a split is running, and
    ''' IMessageLog_OnMessageLog writes nothing while it is empty.
    ''' </summary>
    Dim mCheminFichierLog As String = ""
    Private Sub FRMBaseDeDonnees_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            InitialiserFenetre()
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    Private Sub InitialiserFenetre()

        ' Running total of the main database file plus every per-channel file found; it is shown
        ' in TXTTotalTailleFichiers.
        Dim TailleTotaleFichiersMesures As Long = 0

        TXTCheminFichierBD.Text = Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(Nothing, False)
        ' The plan images live in a "PM" subfolder beside the database file; the path is shown
        ' with a trailing separator.
        TXTCheminFicherImagePlan.Text = Path.Combine(Path.GetDirectoryName(Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(Nothing, True)), "PM") & Path.DirectorySeparatorChar

        ' The main database file is counted first, so the displayed total includes it as well as
        ' the channel files.
        Dim inf As New FileInfo(Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(Nothing, False))
        TailleTotaleFichiersMesures += inf.Length

        TXTTailleFichierBD.Text = Ralsaro.Conversion.Conversion.OctetsToString(inf.Length)

        Dim eMethode As Ralsaro.SQLite.iMinilog.iMinilog.eMethodeTableMesure = Ralsaro.SQLite.iMinilog.iMinilog.GetMethodeTableMesure()

        Select Case eMethode
            Case Ralsaro.SQLite.iMinilog.iMinilog.eMethodeTableMesure.UnFichierParIminilideParVoie
                ' Storage is already split, so the window is made taller to fit the file list and
                ' the split button is hidden.
                Me.Height = 610
                BTNMethodeMesure.Visible = False
                LBLInfoMethodeMesures.Text = My.Resources.MEASURES_RECORDED_SEPARATED_FILE_PER_CHANNEL
                LVFichiersMesures.BeginUpdate()
                LVFichiersMesures.Items.Clear()
                Dim imini_list As List(Of Ralsaro.iMinilog.iMinilide) = Ralsaro.SQLite.iMinilog.iMinilide.LesiMinilides()
                Dim tailleSousTotalFichiersMesures As Long = 0
                Dim lvi_item As ListViewItem
                Dim lst As String() = New String(1) {}
                Dim lv As List(Of Ralsaro.iMinilog.Voie)
                Dim nm_voie As String
                ' Rows are grouped per iMinilide: a bold heading, one row per channel, then a bold
                ' total. A group's total and a blank separator are added when the next group
                ' starts (Items.Count > 0 means an earlier group exists), and the last group's
                ' total is added after the loop. For example, two iMinilides with 2 and 1 channels
                ' give 8 rows: heading A, 2 channels, total A, blank, heading B, 1 channel, total
                ' B.
                For Each imini As Ralsaro.SQLite.iMinilog.iMinilide In imini_list
                    If LVFichiersMesures.Items.Count > 0 Then
                        lst = New String(1) {}
                        lst(0) = My.Resources.TOTAL
                        lst(1) = Ralsaro.Conversion.Conversion.OctetsToString(tailleSousTotalFichiersMesures)

                        lvi_item = New ListViewItem(lst)
                        lvi_item.Font = New System.Drawing.Font(LVFichiersMesures.Font, Drawing.FontStyle.Bold)
                        LVFichiersMesures.Items.Add(lvi_item)

                        lst = New String(1) {}
                        lst(0) = ""
                        lst(1) = ""

                        lvi_item = New ListViewItem(lst)
                        LVFichiersMesures.Items.Add(lvi_item)
                    End If

                    lst = New String(1) {}
                    lst(0) = "iMinilide " & imini.NumeroSerie.ToString
                    lst(1) = ""

                    lvi_item = New ListViewItem(lst)
                    lvi_item.Font = New System.Drawing.Font(LVFichiersMesures.Font, Drawing.FontStyle.Bold)
                    LVFichiersMesures.Items.Add(lvi_item)

                    ' The subtotal is reset only after the previous group's total row has been
                    ' written above.
                    tailleSousTotalFichiersMesures = 0

                    lv = imini.GetLesVoies()
                    For Each v As Ralsaro.SQLite.iMinilog.Voie In lv

                        lst = New String(1) {}
                        ' This name is only a label; the size is read from the path
                        ' CheminFichierDB returns for the channel.
                        nm_voie = imini.NumeroSerie.ToString & "_" & imini.Id.ToString & "\" & v.Numero.ToString & ".db"
                        lst(0) = nm_voie

                        If File.Exists(Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(v, True)) Then
                            Dim fi As New FileInfo(Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(v, True))
                            TailleTotaleFichiersMesures += fi.Length
                            tailleSousTotalFichiersMesures += fi.Length
                            lst(1) = Ralsaro.Conversion.Conversion.OctetsToString(fi.Length)
                        Else
                            ' A channel whose file does not exist yet is shown as zero bytes and
                            ' adds nothing to either total.
                            lst(1) = Ralsaro.Conversion.Conversion.OctetsToString(0)
                        End If

                        lvi_item = New ListViewItem(lst)
                        LVFichiersMesures.Items.Add(lvi_item)

                    Next
                Next

                If LVFichiersMesures.Items.Count > 0 Then
                    lst = New String(1) {}
                    lst(0) = My.Resources.TOTAL
                    lst(1) = Ralsaro.Conversion.Conversion.OctetsToString(tailleSousTotalFichiersMesures)

                    lvi_item = New ListViewItem(lst)
                    lvi_item.Font = New System.Drawing.Font(LVFichiersMesures.Font, Drawing.FontStyle.Bold)
                    LVFichiersMesures.Items.Add(lvi_item)
                End If

                ' Each column gets the larger of its content width and its header width, once the
                ' update is ended (Mono gives -1 as a column's width inside BeginUpdate).
                LVFichiersMesures.EndUpdate()
                For Each c As ColumnHeader In LVFichiersMesures.Columns
                    Dim w As Integer = 0
                    c.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    w = c.Width
                    c.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                    If c.Width > w Then
                        w = c.Width
                    End If
                    c.Width = w
                Next

                TXTTotalTailleFichiers.Text = Ralsaro.Conversion.Conversion.OctetsToString(TailleTotaleFichiersMesures)

                PANFichiersMesures.Show()
            Case Ralsaro.SQLite.iMinilog.iMinilog.eMethodeTableMesure.UnSeulFichierPourToutesLesDonnees
                ' All data is in one file, so the window is shorter, the file list is hidden and
                ' the button to split is offered.
                Me.Height = 470
                BTNMethodeMesure.Visible = True
                LBLInfoMethodeMesures.Text = My.Resources.MEASURES_RECORDED_MAIN_DATABASE_FILE
                PANFichiersMesures.Hide()
        End Select


    End Sub

    Private Sub BTNOuvrirRepertoire_Click(sender As System.Object, e As System.EventArgs) Handles BTNOuvrirRepertoire.Click
        Try
            Dim nomdossier As String
            nomdossier = Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(Nothing, False)

            If nomdossier.StartsWith("\\\\") Then
                nomdossier = nomdossier.Substring(2)
            End If

            ' Explorer opens the database folder and selects the file by its full path.
            Process.Start("explorer.exe", "/select,""" & nomdossier & """")
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.IMPOSSIBLE_OUVRIR_EXPLORATEUR, ex, True)
        End Try
    End Sub

    Private Sub BtnOuvrirRepertoirePlan_Click(sender As System.Object, e As System.EventArgs) Handles BtnOuvrirRepertoirePlan.Click
        Try
            Dim nomdossier As String
            nomdossier = Path.GetDirectoryName(Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(Nothing, True))

            If nomdossier.StartsWith("\\\\") Then
                nomdossier = nomdossier.Substring(2)
            End If

            ' Opens the PM folder when it exists, otherwise the database folder itself.
            Dim nomdossier_pm As String = Path.Combine(nomdossier, "PM") & Path.DirectorySeparatorChar

            If Directory.Exists(nomdossier_pm) Then
                Process.Start("explorer.exe", nomdossier_pm)
            Else
                Process.Start("explorer.exe", nomdossier)
            End If

        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.IMPOSSIBLE_OUVRIR_EXPLORATEUR, ex, True)
        End Try
    End Sub
    Private Sub BTNMethodeMesure_Click(sender As System.Object, e As System.EventArgs) Handles BTNMethodeMesure.Click

        Dim nm_fichier_log As String = Path.GetDirectoryName(Ralsaro.SQLite.iMinilog.iMinilog.CheminFichierDB(Nothing, True))
        ' The log goes next to the database, named with a timestamp from GetHorodatageFichier, so
        ' each split writes its own file.
        mCheminFichierLog = nm_fichier_log & "\copie_mesures-" & Ralsaro.Log.General.GetHorodatageFichier(Now) & ".txt"

        ' Subscribed only after the path is set, so the first message already has a file to go to;
        ' it is removed once the split is over.
        AddHandler Ralsaro.SQLite.iMinilog.iMinilog.OnMessageLog, AddressOf IMessageLog_OnMessageLog


        Dim tpblabel As System.Threading.Thread = Nothing
        Dim tpbtaches As System.Threading.Thread = Nothing

        ' The home form's iMinilide threads are paused during the move. Any error here, such as an
        ' Owner that is not FRMMainMDI, is ignored and the move still runs.
        Try
            CType(Owner, FRMMainMDI).GetFRMAccueil().StopperThreadVerificationBoucleiMinilide()
            CType(Owner, FRMMainMDI).GetFRMAccueil().StopperThreadiMinilide()
        Catch ex As Exception
        End Try

        Try
            ' Both lambdas capture these locals, so they live in one shared closure. Passing them
            ' ByRef lets the mover write the step count, the current percent, the progress text
            ' and the done flag, and lets the relay thread read them.
            Dim nb_action As Integer = 0
            Dim pct_action_en_cours As Double = 0
            Dim txt_avancement As String = ""
            Dim traitement_termine As Boolean = False
            Dim frmdetailchargement = New FRMDetailsChargements(My.Resources.COPIE_MESURES_EN_COURS)
            tpblabel = New System.Threading.Thread(Sub() Thread_DetailsChargement_DeplacerMesures(frmdetailchargement, nb_action, pct_action_en_cours, txt_avancement, traitement_termine))
            tpblabel.Start()
            tpbtaches = New System.Threading.Thread(Sub() Ralsaro.SQLite.iMinilog.iMinilog.DeplacerMesuresVersUnFichierParIminilideParVoie(nb_action, pct_action_en_cours, txt_avancement, traitement_termine))
            tpbtaches.Start()
            ' ShowDialog blocks until the progress form closes. OK shows the finished message; any
            ' other result shows the cancelled message.
            Dim rslt = frmdetailchargement.ShowDialog()
            If rslt <> Windows.Forms.DialogResult.OK Then
                MessageBox.Show(Me, My.Resources.TRAITEMENT_ANNULE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show(Me, My.Resources.TRAITEMENT_TERMINE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Try
                ' Both threads are aborted whatever the outcome, because the relay loop never ends
                ' on its own.
                tpbtaches.Abort()
                tpbtaches = Nothing
            Catch ex As Exception
            End Try
            Try
                tpblabel.Abort()
                tpblabel = Nothing
            Catch ex As Exception
            End Try
        Catch ex As Exception
            ' On error, the same teardown runs before the error is shown, so neither thread is
            ' left running.
            Try
                tpbtaches.Abort()
                tpbtaches = Nothing
            Catch
            End Try
            Try
                tpblabel.Abort()
                tpblabel = Nothing
            Catch
            End Try
            iMinilog.AfficherMessageErreur(My.Resources.ERREUR_PENDANT_TRAITEMENT, ex, True)
        End Try

        Try
            ' The threads are restarted in the reverse order of stopping, again ignoring errors.
            CType(Owner, FRMMainMDI).GetFRMAccueil().ChargerThreadiMinilide()
            CType(Owner, FRMMainMDI).GetFRMAccueil().ChargerThreadVerificationBoucleiMinilide()
        Catch ex As Exception
        End Try

        Try
            RemoveHandler Ralsaro.SQLite.iMinilog.iMinilog.OnMessageLog, AddressOf IMessageLog_OnMessageLog
        Catch ex As Exception
        End Try
        Try
            ' Reloads the window so it shows the new storage method and the file sizes.
            InitialiserFenetre()
        Catch
        End Try

        ' Clearing the path stops any late log messages from being written.
        mCheminFichierLog = ""
    End Sub

    ''' <summary>
    ''' Polls the shared progress every 100 ms until the thread is aborted. Each new nb_action value
    ''' closes the current detail line and opens a new one; otherwise only a changed text updates
    ''' the description. Once the done flag is set, it marks the last line finished and calls
    ''' Terminer on every pass.
    ''' </summary>
    Private Sub Thread_DetailsChargement_DeplacerMesures(ByRef f As FRMDetailsChargements, ByRef nb_action As Integer, ByRef pct_action_en_cours As Double, ByRef txt_avancement As String, ByRef traitement_termine As Boolean)
        Dim det As FRMDetailsChargements.DetailChargement = Nothing
        Dim txt_previous As String = ""
        Dim nb_action_previous As Integer = 0

        While True

            ' A new line is needed on the first pass or when the mover has started another step.
            If det Is Nothing OrElse nb_action <> nb_action_previous Then
                If det IsNot Nothing Then
                    det.EstTermine = True
                End If
                det = f.AjouterDetailChargementParDelegate(txt_avancement, Nothing)
                nb_action_previous = nb_action
            Else
                If txt_previous <> txt_avancement Then
                    det.Description = txt_avancement
                    txt_previous = txt_avancement
                End If
            End If

            If det IsNot Nothing AndAlso det.Avancement <> pct_action_en_cours Then
                det.Description = txt_avancement
                txt_previous = txt_avancement
                ' The percent is rounded for display; for example, 42.6 becomes 43.
                det.Avancement = CInt(Math.Round(pct_action_en_cours))
            End If
            If traitement_termine Then
                If det IsNot Nothing Then
                    det.EstTermine = True
                End If
                ' Terminer is called again on each pass after completion, so its errors are
                ' ignored.
                Try
                    f.Terminer()
                Catch ex As Exception

                End Try
            End If
            Thread.Sleep(100)
        End While
    End Sub

    Private Sub BTNFermer_Click(sender As System.Object, e As System.EventArgs) Handles BTNFermer.Click
        Try
            Close()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub IMessageLog_OnMessageLog(sender As Object, e As MessageLogEventArgs)
        If mCheminFichierLog.Length > 0 Then

            ' Opened in append mode and closed after each message, so everything written so far is
            ' on disk between messages.
            Dim flux = New StreamWriter(mCheminFichierLog, True)
            flux.WriteLine(New LigneLog(e).ToString)
            flux.Flush()
            flux.Close()
        End If
    End Sub
End Class
