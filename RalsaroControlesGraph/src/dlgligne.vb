' A dialog for creating or editing an LGLigne. The line is either horizontal at a numeric value,
' or vertical at a date and time, with optional text and three colours. The caller sets
' Type_Action, and Ligne if it wants one other than the constructor's, before the form loads. The
' Load handler then copies Ligne into the controls in Modification mode. The colour buttons write
' straight into m_Ligne, so a picked colour stays in Ligne even if the dialog is then cancelled.
' Validate parses and stores the other fields, sets Resultat to OK and closes. Resultat starts as
' Cancel, so any other way of closing leaves Cancel.
Partial Public Class dlgLigne
#Region "Enumérations"
	Public Enum e_Type_Action As Integer
		Creation
		Modification
	End Enum
#End Region
#Region "Variables"
	Private m_Ligne As LGLigne
	Private m_Type_Action As e_Type_Action = e_Type_Action.Creation
	Private m_Resultat As DialogResult = DialogResult.Cancel
#End Region
#Region "Méthodes Constructeur"
	Public Sub New(ByVal lg As SelviLin)
		InitializeComponent()
		' Wraps the given SelviLin in a new LGLigne, passing Nothing as its second argument.
		m_Ligne = New LGLigne(lg, Nothing)
		For Each c As Control In panTexteEtBoutonsCouleurs.Controls
			' Centres each panel child horizontally. For example, a client width of 300 and a
			' control width of 100 give Left = 100.
			c.Left = CInt(Math.Round((c.Parent.ClientSize.Width - c.Width) / 2.0, 0))
		Next
	End Sub
#End Region
#Region "Propriétés"
	Public Property Ligne() As LGLigne
		Get
			Return m_Ligne
		End Get
		Set(ByVal value As LGLigne)
			m_Ligne = value
		End Set
	End Property

	Public Property Type_Action() As dlgLigne.e_Type_Action
		Get
			Return m_Type_Action
		End Get
		Set(ByVal value As dlgLigne.e_Type_Action)
			m_Type_Action = value
		End Set
	End Property

	Public Property Resultat() As DialogResult
		Get
			Return m_Resultat
		End Get
		Set(ByVal value As DialogResult)
			m_Resultat = value
		End Set
	End Property
#End Region
#Region "Méthodes Publiques"
	Public Sub Colorier_TXTTexte()
		' Makes the text box a preview of the label, shown in the line's background and text
		' colours.
		TXTTexte.BackColor = m_Ligne.Couleur_Fond
		TXTTexte.ForeColor = m_Ligne.Couleur_Texte
	End Sub

#End Region
#Region "Méthodes Evènementielles"
	Public Sub DlgLigneLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		Try
			' In Creation mode, only the orientation is set. Index 0 fires SelectedIndexChanged,
			' which shows the value field; every other control keeps its designer default.
			Select Case m_Type_Action

				Case dlgLigne.e_Type_Action.Creation
					CBOrientation.SelectedIndex = 0
				Case dlgLigne.e_Type_Action.Modification
					Select Case m_Ligne.Orientation

						Case LGLigne.e_Orientation.Horizontale
							CBOrientation.SelectedIndex = 0
							' Rounded to two decimals for display, so 12.3456 shows as "12.35".
							TXTValeur.Text = Math.Round(CDbl(m_Ligne.Valeur), 2).ToString()
						Case LGLigne.e_Orientation.Verticale
							CBOrientation.SelectedIndex = 1
							DTPDate.Value = m_Ligne.DateHeure
							' Written as HH:mm, so 9:05 shows as "09:05". This is the layout
							' Validate parses back.
							TXTHeure.Text = Format(m_Ligne.DateHeure.Hour, "00") & ":" & m_Ligne.DateHeure.Minute.ToString("00")
					End Select

					RBOui.Checked = m_Ligne.Afficher_Texte
					RBNon.Checked = Not m_Ligne.Afficher_Texte
					TXTTexte.Text = m_Ligne.Texte
					Colorier_TXTTexte()
			End Select
		Catch exc As Exception

		End Try
	End Sub

#End Region
#Region "Méthodes Evènementielles sur controles"
	Public Sub DlgLignePaint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
		Try
			' Draws a dashed sample of the line colour: 4 px dashes with 3 px gaps. It runs from
			' 10 px right of BTNCouleurLigne to 10 px before the panel's right edge, at the
			' button's vertical centre. Panel coordinates become form coordinates by adding the
			' panel's Left and Top.
			Using p As New Pen(m_Ligne.Couleur, 1.0F)
			Dim dash As Single() = New Single() {4.0F, 3.0F}
			p.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
			p.DashPattern = dash

			Dim p1 As New Point()
			Dim p2 As New Point()
			p1.X = panTexteEtBoutonsCouleurs.Left + BTNCouleurLigne.Left + BTNCouleurLigne.Width + 10
			p1.Y = panTexteEtBoutonsCouleurs.Top + BTNCouleurLigne.Top + CInt(BTNCouleurLigne.Height / 2)

			p2.X = panTexteEtBoutonsCouleurs.Left + panTexteEtBoutonsCouleurs.Width - 10
			p2.Y = panTexteEtBoutonsCouleurs.Top + BTNCouleurLigne.Top + CInt(BTNCouleurLigne.Height / 2)
			e.Graphics.DrawLine(p, p1, p2)
			End Using
		Catch exc As Exception

		End Try
	End Sub

	Public Sub CBOrientationSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBOrientation.SelectedIndexChanged
		Try
			' The index-to-orientation mapping (0 horizontal, 1 vertical) must match the one in
			' the Load and Validate handlers.
			Select Case CBOrientation.SelectedIndex
				Case 0
					LBLValeur.Text = My.Resources.VALEUR
					DTPDate.Hide()
					LBLHeure.Hide()
					TXTHeure.Hide()
					TXTValeur.Show()
				Case 1
					LBLValeur.Text = My.Resources.NOM_DATE
					TXTValeur.Hide()
					DTPDate.Show()
					LBLHeure.Show()
					TXTHeure.Show()
			End Select
		Catch exc As Exception

		End Try
	End Sub

	Public Sub BTNCouleurLigneClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNCouleurLigne.Click
		Try
			' The picker opens on the current colour. The line changes only when the picker
			' returns OK, and Invalidate makes the Paint handler redraw the sample.
			CDCouleur.Color = m_Ligne.Couleur
			If CDCouleur.ShowDialog() = DialogResult.OK Then
				m_Ligne.Couleur = CDCouleur.Color
				Me.Invalidate()
			End If
		Catch exc As Exception

		End Try
	End Sub

	Public Sub BTNCouleurTexteClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNCouleurTexte.Click
		Try
			CDCouleur.Color = m_Ligne.Couleur_Texte
			If CDCouleur.ShowDialog() = DialogResult.OK Then
				m_Ligne.Couleur_Texte = CDCouleur.Color
				TXTTexte.ForeColor = m_Ligne.Couleur_Texte
			End If
		Catch exc As Exception

		End Try
	End Sub

	Public Sub BTNCouleurFondClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNCouleurFond.Click
		Try
			CDCouleur.Color = m_Ligne.Couleur_Fond
			If CDCouleur.ShowDialog() = DialogResult.OK Then
				m_Ligne.Couleur_Fond = CDCouleur.Color
				TXTTexte.BackColor = m_Ligne.Couleur_Fond
			End If
		Catch exc As Exception

		End Try
	End Sub
	Private Sub TXTHeure_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TXTHeure.Click
		Try
			' Selects the whole time on click, so typing replaces it.
			TXTHeure.SelectAll()
		Catch exc As Exception

		End Try
	End Sub
	Public Sub BTNAnnulerClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNAnnuler.Click
		Try
			m_Resultat = DialogResult.Cancel
			Me.Close()
		Catch exc As Exception

		End Try
	End Sub

	''' <summary>
	''' Each failed check shows a message, focuses and selects the bad field, and returns without
	''' closing, leaving Resultat unchanged.
	''' </summary>
	Public Sub BTNValiderClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNValider.Click
		Try
			Dim D As Double = 0
			Dim H As Integer = 0
			Dim Mins As Integer = 0
			Select Case CBOrientation.SelectedIndex
				Case 0
					m_Ligne.Orientation = LGLigne.e_Orientation.Horizontale
					' Parsed with the current culture and then narrowed to Single when stored.
					If Double.TryParse(TXTValeur.Text, D) = False Then
						MessageBox.Show(My.Resources.LA_VALEUR_DOIT_ETRE_NUMERIQUE, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
						TXTValeur.Focus()
						TXTValeur.SelectAll()
						Return
					End If
					m_Ligne.Valeur = CSng(D)
				Case 1
					m_Ligne.Orientation = LGLigne.e_Orientation.Verticale
					' The hour comes from the first two characters. OrElse makes sure Substring is
					' reached only when at least two characters exist. "9:05" fails here because
					' "9:" is not an integer, so hours need two digits.
					If TXTHeure.Text.Length < 2 OrElse Integer.TryParse(TXTHeure.Text.Substring(0, 2), H) = False Then
						MessageBox.Show(My.Resources.L_HEURE_DONNEE_DOIT_ETRE_NUMERIQUE, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
						TXTHeure.Focus()
						TXTHeure.SelectAll()
						Return
					End If
					If H < 0 Or H > 23 Then
						MessageBox.Show(My.Resources.L_HEURE_DONNEE_DOIT_ETRE_0_23, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
						TXTHeure.Focus()
						TXTHeure.SelectAll()
						Return
					End If
					If TXTHeure.Text.Length < 5 Then
						MessageBox.Show(My.Resources.L_HEURE_SPECIFIEE_EST_INCORRECTE, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
						TXTHeure.Focus()
						TXTHeure.SelectAll()
						Return
					End If
					' Minutes are read from indexes 3 and 4. The character at index 2 is not
					' examined, so any separator passes.
					If Integer.TryParse(TXTHeure.Text.Substring(3, 2), Mins) = False Then
						MessageBox.Show(My.Resources.LES_MINUTES_DONNEES_DOIVENT_ETRE_NUMERIQUES, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
						TXTHeure.Focus()
						TXTHeure.SelectAll()
						Return
					End If
					If Mins < 0 Or Mins > 59 Then
						MessageBox.Show(My.Resources.LES_MINUTES_DONNEES_DOIVENT_ETRE_0_59, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
						TXTHeure.Focus()
						TXTHeure.SelectAll()
						Return
					End If
					' The date comes from the picker and the time from the parsed hour and
					' minutes, with seconds set to zero.
					m_Ligne.DateHeure = New DateTime(DTPDate.Value.Year, DTPDate.Value.Month, DTPDate.Value.Day, H, Mins, 0)
			End Select

			' The display flag and text are saved for both orientations. The Resultat of OK is
			' reached only after every check for the chosen orientation has passed.
			m_Ligne.Afficher_Texte = RBOui.Checked
			m_Ligne.Texte = TXTTexte.Text
			m_Resultat = DialogResult.OK
			Close()
		Catch exc As Exception

		End Try
	End Sub


#End Region
End Class
