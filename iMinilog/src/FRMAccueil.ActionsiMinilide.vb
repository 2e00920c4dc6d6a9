' Menu actions on devices and channels, plus a background download of their measures and alarms
' into local storage. Each ToolStripItem handler reads the device (iMinilide) or channel (Voie)
' from the item's Tag. It then raises a page request, edits and saves the record, or shows a
' dialog. Most handlers finish by reloading the list and restarting the polling thread with
' ChargerThreadiMinilide. ThreadTelechargerMesures stops the polling and loop-check threads,
' copies data hour by hour from the XMLD types into the SQLite types and reports progress to an
' optional FRMDetailsChargements. It restarts both threads when it finishes or fails.
Imports System.Globalization
Imports System.Threading

Partial Public Class FRMAccueil
	Inherits FRMEnfantMainMDI

#Region "Evènements"
#End Region

#Region "Delegates"
	Public Delegate Sub AfficherMessageAvertissementCallBack(ByVal txt As String)
	''' <summary>
	''' These EventHandler delegates give the signatures of the form's loading-request events. The
	''' handlers below raise DemandeChargementPageWeb with a DemandeChargementPageWebEventArgs built
	''' from the menu item's Tag.
	''' </summary>
	Public Delegate Sub DemandeChargementAlarmesEventHandler(ByVal sender As Object, ByVal e As Constantes.DemandeChargementGraphEventArgs)
	Public Delegate Sub DemandeChargementCycles63_10EventHandler(ByVal sender As Object, ByVal e As Constantes.DemandeChargementGraphEventArgs)
	Public Delegate Sub DemandeChargementCyclesEventHandler(ByVal sender As Object, ByVal e As Constantes.DemandeChargementGraphEventArgs)
	Public Delegate Sub DemandeChargementGraphEventHandler(ByVal sender As Object, ByVal e As Constantes.DemandeChargementGraphEventArgs)
	Public Delegate Sub DemandeChargementPageWebEventHandler(ByVal sender As Object, ByVal e As Constantes.DemandeChargementPageWebEventArgs)
	Private Delegate Sub GenererMosaiqueCallBack()
	Private Delegate Sub MettreAJourLesiMinilidesListeCallBack()
	Private Delegate Sub MettreAJourMenusFRMainMdiCallBack()
	Private Delegate Sub MettreAJourValeurPlanCallBack()
	Private Delegate Sub MettreAJouriMinilideListeCallBack(ByVal im As Ralsaro.SQLite.iMinilog.iMinilide)
	Private Delegate Sub RedimensionnerColonnesCallBack(ByVal seulement_agrandir As Boolean)
	Private Delegate Sub SetTSSLPrincipaleCallBack(ByVal texte As String)
#End Region

#Region "Private"
	''' <summary>
	''' Worker-thread entry point, so its argument arrives as a single Object. It expects an
	''' Object() holding a SQLite iMinilide, a start DateTime and an end DateTime, with an optional
	''' FRMDetailsChargements as a fourth element for progress display.
	''' </summary>
	Private Sub ThreadTelechargerMesures(ByVal arg As Object)
		Dim FRMAD As Ralsaro.Controles.FRMDetailsChargements = Nothing
		Dim DC As Ralsaro.Controles.FRMDetailsChargements.DetailChargement = Nothing
		Try
			Try
				' Resource strings formatted on this thread follow the application's UI culture.
				' If the culture cannot be obtained, the error is ignored and the thread keeps its
				' default culture.
				Dim CI As CultureInfo = GetCultureInfo()
				Thread.CurrentThread.CurrentUICulture = CI
			Catch ex As Exception

			End Try
			' Both background threads are stopped before downloading. They are restarted in
			' reverse order after the loop and in the general error handler.
			StopperThreadVerificationBoucleiMinilide()
			StopperThreadiMinilide()
			Dim t As Object() = Nothing
			If TypeOf arg Is Object() Then t = CType(arg, Object())
			If Not t Is Nothing Then
				' Fewer than three elements, or elements of the wrong types, end the method here
				' without downloading anything.
				If Not (t.Length > 2 AndAlso TypeOf t(0) Is Ralsaro.SQLite.iMinilog.iMinilide AndAlso TypeOf t(1) Is DateTime AndAlso TypeOf t(2) Is DateTime) Then
					Exit Sub
				End If
			End If
			' The progress window is optional; every DC update below is guarded by a FRMAD check.
			If t.Length > 3 AndAlso TypeOf t(3) Is Ralsaro.Controles.FRMDetailsChargements Then FRMAD = CType(t(3), Ralsaro.Controles.FRMDetailsChargements)
			Dim im As Ralsaro.SQLite.iMinilog.iMinilide = CType(t(0), Ralsaro.SQLite.iMinilog.iMinilide)
			Dim dr As DateTime = CType(t(1), DateTime)
			Dim df As DateTime = CType(t(2), DateTime)

			Dim TexteDetailChargement As String = String.Format(My.Resources.Resources.RECUPERATION_MESURES_IMINILIDE_PERIODE, im.NumeroSerie, dr.ToShortDateString, df.ToShortDateString)
			If Not FRMAD Is Nothing Then
				DC = FRMAD.AjouterDetailChargementParDelegate(TexteDetailChargement, Nothing)
			End If

			' Slice length in hours; each slice is one read-and-store round trip for measures and
			' then alarms.
			Dim DureeChargementParHeures As Integer = 1

			' The period runs to midnight after the end date, so the whole last day is included.
			' For dr = 1 Jan 00:00 and df = 2 Jan 15:00, finPeriode is 3 Jan 00:00, giving 48
			' hours and 48 slices. Slices start at dr itself, not at its midnight. So dr = 1 Jan
			' 06:00 would give 42 slices, ending at 3 Jan 00:00.
			Dim finPeriode = df.Date.AddDays(1).Date
			Dim nbTranches = CInt(Math.Round(finPeriode.Subtract(dr.Date).TotalHours / DureeChargementParHeures))
			For i As Integer = 0 To nbTranches - 1
				' Slice i covers d to f, exactly DureeChargementParHeures hours, and each slice's
				' start is the previous slice's end.
				Dim d As DateTime = dr.AddHours(i * DureeChargementParHeures)
				Dim f As DateTime = dr.AddHours((i + 1) * DureeChargementParHeures)
				If Not FRMAD Is Nothing Then DC.Description = String.Format(My.Resources.Resources.RECUPERATION_MESURES_DU_AU, DateTimeToString(d), DateTimeToString(f))
				' Measures read through the XMLD type are converted one by one into SQLite Mesure
				' objects. Each is tied to im and saved with a single EnregistrerLesMesures call
				' per slice. An empty slice skips conversion and saving.
				Dim mesuresLues As List(Of Ralsaro.iMinilog.Mesure) = Ralsaro.XMLD.iMinilog.Mesure.GetLesMesuresSurPeriode(im, d, f)
				If (mesuresLues.Count > 0) Then
					If Not FRMAD Is Nothing Then DC.Description = String.Format(My.Resources.Resources.PREPARATION_ENREGISTREMENT_MESURES_DU_AU, DateTimeToString(d), DateTimeToString(f))
					Dim l As List(Of Ralsaro.SQLite.iMinilog.Mesure) = New List(Of Ralsaro.SQLite.iMinilog.Mesure)
					For Each mesureLue As Ralsaro.XMLD.iMinilog.Mesure In mesuresLues
						Dim mesureStockee As Ralsaro.SQLite.iMinilog.Mesure = New Ralsaro.SQLite.iMinilog.Mesure
						mesureStockee.CopieDepuis(mesureLue)
						mesureStockee.SetiMinilide(im)
						l.Add(mesureStockee)
					Next
					If Not FRMAD Is Nothing Then DC.Description = String.Format(My.Resources.Resources.ENREGISTREMENT_MESURES_DU_AU, DateTimeToString(d), DateTimeToString(f))
					Ralsaro.SQLite.iMinilog.Mesure.EnregistrerLesMesures(l, Nothing)
					mesuresLues.Clear()
				End If
				If Not FRMAD Is Nothing Then DC.Description = String.Format(My.Resources.Resources.RECUPERATION_ALARMES_DU_AU, DateTimeToString(d), DateTimeToString(f))
				' Alarms follow the same read, convert, link and save pattern as measures, within
				' the same hour slice.
				Dim alarmesLues As List(Of Ralsaro.iMinilog.Alarme) = Ralsaro.XMLD.iMinilog.Alarme.GetLesAlarmesSurPeriode(im, d, f)
				If (alarmesLues.Count > 0) Then
					If Not FRMAD Is Nothing Then DC.Description = String.Format(My.Resources.Resources.PREPARATION_ENREGISTEMENT_ALARMES_DU_AU, DateTimeToString(d), DateTimeToString(f))
					Dim l As List(Of Ralsaro.SQLite.iMinilog.Alarme) = New List(Of Ralsaro.SQLite.iMinilog.Alarme)
					For Each alarmeLue As Ralsaro.XMLD.iMinilog.Alarme In alarmesLues
						Dim alarmeStockee As Ralsaro.SQLite.iMinilog.Alarme = New Ralsaro.SQLite.iMinilog.Alarme
						alarmeStockee.CopieDepuis(alarmeLue)
						alarmeStockee.SetiMinilide(im)
						l.Add(alarmeStockee)
					Next
					If Not FRMAD Is Nothing Then DC.Description = String.Format(My.Resources.Resources.ENREGISTREMENT_ALARMES_DU_AU, DateTimeToString(d), DateTimeToString(f))
					Ralsaro.SQLite.iMinilog.Alarme.EnregistrerLesAlarmes(l)
					alarmesLues.Clear()
				End If
				' Progress is the share of slices done. For example, slice 12 of 48 gives 25. When
				' nbTranches is 0 the loop never runs, so this division is never reached.
				If Not FRMAD Is Nothing Then DC.Avancement = CInt(Math.Round(CSng(i + 1) / CSng(nbTranches) * 100.0, 0))
			Next

			' Marks the detail line finished and closes out the progress window before the threads
			' are restarted.
			If Not FRMAD Is Nothing Then
				DC.EstTermine = True
				FRMAD.Terminer()
			End If
			ChargerThreadiMinilide()
			ChargerThreadVerificationBoucleiMinilide()
		Catch ex As Threading.ThreadAbortException
		Catch ex As Exception
			' The full exception text goes to the status strip and an error message is shown.
			' Progress is then closed and both threads restarted as on success. A
			' ThreadAbortException is caught just above and ends the method silently, skipping all
			' of this.
			SetTSSLPrincipale(My.Resources.Resources.ERREUR_TELECHARGEMENT & " : " & ex.ToString & " : " & ex.Message)
			AfficherMessageErreur(My.Resources.Resources.ERREUR_TELECHARGEMENT, ex, True)
			If Not FRMAD Is Nothing Then
				DC.EstTermine = True
				FRMAD.Terminer()
			End If
			ChargerThreadiMinilide()
			ChargerThreadVerificationBoucleiMinilide()
		End Try
	End Sub

	''' <summary>
	''' Opens the device's main web page by raising a request event; the form itself does not open
	''' the page.
	''' </summary>
	Private Sub iMinilide_AfficherPageWeb(ByVal sender As Object, ByVal e As EventArgs)
		Try
			If TypeOf sender Is ToolStripItem AndAlso TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.iMinilide Then
				Dim im As Ralsaro.iMinilog.iMinilide = CType(CType(sender, ToolStripItem).Tag, Ralsaro.iMinilog.iMinilide)
				RaiseEvent DemandeChargementPageWeb(Me, New Constantes.DemandeChargementPageWebEventArgs(im, FRMPageWeb.ePage.Principal, Nothing))
			End If
		Catch ex As Exception
			AfficherMessageErreur(My.Resources.Resources.IMPOSSIBLE_OUVRIR_PAGE_WEB, ex, True)
		End Try
	End Sub

	''' <summary>
	''' The Tag is tested as the base Voie type but cast to the SQLite Voie. A device object is
	''' created from the channel's IdiMinilide so the configuration page knows both device and
	''' channel.
	''' </summary>
	Private Sub iMinilide_AfficherPageWebConfigurationVoie(ByVal sender As Object, ByVal e As EventArgs)
		Try
			If TypeOf sender Is ToolStripItem AndAlso TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.Voie Then
				Dim v As Ralsaro.SQLite.iMinilog.Voie = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.Voie)
				RaiseEvent DemandeChargementPageWeb(Me, New Constantes.DemandeChargementPageWebEventArgs(New Ralsaro.SQLite.iMinilog.iMinilide(v.IdiMinilide), FRMPageWeb.ePage.ConfigurationVoie, v))
			End If
		Catch ex As Exception
			AfficherMessageErreur(My.Resources.Resources.IMPOSSIBLE_OUVRIR_PAGE_WEB_CONFIGURATION, ex, True)
		End Try
	End Sub

	Private Sub iMinilide_AfficherPageWebConfiguration(ByVal sender As Object, ByVal e As EventArgs)
		Try
			If TypeOf sender Is ToolStripItem AndAlso TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.iMinilide Then
				Dim im As Ralsaro.iMinilog.iMinilide = CType(CType(sender, ToolStripItem).Tag, Ralsaro.iMinilog.iMinilide)
				RaiseEvent DemandeChargementPageWeb(Me, New Constantes.DemandeChargementPageWebEventArgs(im, FRMPageWeb.ePage.Configuration, Nothing))
			End If
		Catch ex As Exception
			AfficherMessageErreur(My.Resources.Resources.IMPOSSIBLE_OUVRIR_PAGE_WEB_CONFIGURATION, ex, True)
		End Try
	End Sub

	''' <summary>
	''' Deletion needs confirmation, with No as the default button, and applies only to SQLite
	''' devices. Polling is stopped first. The record is deleted, then the plan is regenerated and
	''' the list reloaded before polling restarts.
	''' </summary>
	Private Sub iMinilide_Supprimer(ByVal sender As Object, ByVal e As EventArgs)
		Try
			If TypeOf sender Is ToolStripItem AndAlso TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.iMinilide Then
				Dim im As Ralsaro.iMinilog.iMinilide = CType(CType(sender, ToolStripItem).Tag, Ralsaro.iMinilog.iMinilide)
				' A new TopMost form is the message box owner, so the confirmation appears above
				' other windows.
				If MessageBox.Show(New Form With {.TopMost = True}, String.Format(My.Resources.Resources.CONFIRMEZ_VOUS_SUPPRESSION_IMINILIDE, im.Nom, im.NumeroSerieToString, im.Adresse),
				 My.Resources.Resources.SUPPRESSION_IMINILIDE, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes AndAlso TypeOf im Is Ralsaro.SQLite.iMinilog.iMinilide Then
					StopperThreadiMinilide()
					CType(im, Ralsaro.SQLite.iMinilog.iMinilide).Supprimer()
					GenererPlan()
					ChargerEtRemplirLesiMinilides()
					ChargerThreadiMinilide()
				End If
			End If
		Catch ex As Exception
			AfficherMessageErreur(My.Resources.Resources.ERREUR_SUPPRESSION_IMINILIDE, ex, True)
		End Try
	End Sub

	''' <summary>
	''' The address is changed only when the input dialog returns OK. The device is then saved and
	''' the list and polling thread reloaded so the new address is used.
	''' </summary>
	Private Sub iMinilide_ModifierAdresse(ByVal sender As Object, ByVal e As EventArgs)
		Try
			If TypeOf sender Is ToolStripItem AndAlso TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.iMinilide Then
				Dim im As Ralsaro.SQLite.iMinilog.iMinilide = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.iMinilide)
				Dim frm As Ralsaro.Controles.FRMSaisiValeur = CreerFRMSaisiAdresse()
				frm.Valeur = im.Adresse
				If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
					im.Adresse = frm.Valeur
					If TypeOf im Is Ralsaro.SQLite.iMinilog.iMinilide Then
						im.Enregistrer()
						ChargerEtRemplirLesiMinilides()
						ChargerThreadiMinilide()
					End If
				End If
			End If
		Catch ex As Exception
			AfficherMessageErreur(My.Resources.Resources.ERREUR_MODIFICATION_ADRESSE_IMINILIDE, ex, True)
		End Try
	End Sub

	''' <summary>
	''' Flips the active flag and saves it. An activated device becomes the one to load first.
	''' Deactivating any device clears the priority device, even if another device held it.
	''' </summary>
	Private Sub iMinilide_ActiverDesactiver(ByVal sender As Object, ByVal e As EventArgs)
		Try
			If TypeOf sender Is ToolStripItem AndAlso TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.iMinilide Then
				Dim im As Ralsaro.SQLite.iMinilog.iMinilide = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.iMinilide)
				im.Actif = Not im.Actif
				If TypeOf im Is Ralsaro.SQLite.iMinilog.iMinilide Then
					im.Enregistrer()
					If im.Actif Then
						miMinilideAChargerEnPriorite = im
					Else
						miMinilideAChargerEnPriorite = Nothing
					End If
					ChargerEtRemplirLesiMinilides()
					ChargerThreadiMinilide()
				End If
			End If
		Catch ex As Exception
			AfficherMessageErreur(My.Resources.Resources.ERREUR_MODIFICATION_ADRESSE_IMINILIDE, ex, True)
		End Try
	End Sub

	''' <summary>
	''' Builds a table for each displayed channel with its oldest stored measure and its newest one.
	''' The oldest is the first measure at or after the device's first measure number; the newest is
	''' looked up by the last measure number. Each row shows number, date, time, value and unit.
	''' </summary>
	Private Sub iMinilide_Informations(ByVal sender As Object, ByVal e As EventArgs)
		Try
			If TypeOf sender Is ToolStripItem AndAlso TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.iMinilide Then
				Dim im As Ralsaro.SQLite.iMinilog.iMinilide = CType(CType(sender, ToolStripItem).Tag, Ralsaro.SQLite.iMinilog.iMinilide)
				Dim FRMTAI As New Ralsaro.Controles.FRMTableau(My.Resources.Resources.INFORMATIONS & " : " & im.ToString, System.Drawing.Icon.FromHandle(My.Resources.Resources.information.GetHicon))
				Dim Vs As List(Of Ralsaro.iMinilog.Voie) = im.GetLesVoies
				For Each v As Ralsaro.SQLite.iMinilog.Voie In Vs
					If v.Affichee Then
						Dim p As Ralsaro.SQLite.iMinilog.Mesure = Ralsaro.SQLite.iMinilog.Mesure.GetMesureEgalOuApresNumero(im, v, im.GetNumeroPremiereMesure())
						Dim d As Ralsaro.SQLite.iMinilog.Mesure = New Ralsaro.SQLite.iMinilog.Mesure(im, v, im.GetNumeroDerniereMesure)
						If Not p Is Nothing Then FRMTAI.AjouterElement(v.ToString, v.ToString & " : Mesure la plus ancienne", p.Numero.ToString & " : " & p.DateHeureMesure.ToShortDateString & " " & p.DateHeureMesure.ToShortTimeString & " : " & p.Valeur.ToString & " " & v.SigleUnite)
						If Not d Is Nothing Then FRMTAI.AjouterElement(v.ToString, v.ToString & " : Mesure la plus récente", d.Numero.ToString & " : " & d.DateHeureMesure.ToShortDateString & " " & d.DateHeureMesure.ToShortTimeString & " : " & d.Valeur.ToString & " " & v.SigleUnite)
					End If
				Next
				FRMTAI.ShowDialog()
			End If
		Catch ex As Exception
			AfficherMessageErreur(My.Resources.Resources.ERREUR, ex, True)
		End Try
	End Sub

	''' <summary>
	''' Sends the acknowledgement through the XMLD device type. It then waits one second on the
	''' calling thread before restarting polling, so the next poll comes after the acknowledgement.
	''' </summary>
	Private Sub iMinilide_Acquitter(ByVal sender As Object, ByVal e As EventArgs)
		Try
			If TypeOf sender Is ToolStripItem AndAlso TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.iMinilide Then
				Dim im As Ralsaro.iMinilog.iMinilide = CType(CType(sender, ToolStripItem).Tag, Ralsaro.iMinilog.iMinilide)
				Ralsaro.XMLD.iMinilog.iMinilide.Acquitter(im)
				Thread.Sleep(1000)
				ChargerThreadiMinilide()
			End If
		Catch ex As Exception
			AfficherMessageErreur(My.Resources.Resources.ERREUR_ACQUITTEMENT, ex, True)
		End Try
	End Sub

	''' <summary>
	''' The product dialog works on a new XMLD device built from the address and filled by
	''' CopieDepuis, not on the object held in the Tag.
	''' </summary>
	Private Sub iMinilide_GererProduits(ByVal sender As Object, ByVal e As EventArgs)
		Try
			If TypeOf sender Is ToolStripItem AndAlso TypeOf CType(sender, ToolStripItem).Tag Is Ralsaro.iMinilog.iMinilide Then
				Dim im As Ralsaro.iMinilog.iMinilide = CType(CType(sender, ToolStripItem).Tag, Ralsaro.iMinilog.iMinilide)
				Dim nim As Ralsaro.XMLD.iMinilog.iMinilide = New Ralsaro.XMLD.iMinilog.iMinilide(im.Adresse, -1)
				nim.CopieDepuis(im)
				Dim FRMP As FRMProduits = New FRMProduits(nim)
				FRMP.ShowDialog()
			End If
		Catch ex As Exception
			AfficherMessageErreur(My.Resources.Resources.ERREUR_RECHERCHE_IMINILIDE, ex, True)
		End Try
	End Sub
#End Region
End Class
