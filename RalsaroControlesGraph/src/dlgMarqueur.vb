''' <summary>
''' Marker editor: text, whether it is shown, and the colours of the line, the text and its
''' frame. The marker is changed only on Valider; Resultat stays Cancel otherwise.
''' </summary>
Partial Public Class dlgMarqueur
#Region "Variables"
	''' <summary>
	''' Valider writes into this field, and the caller reads the edited marker back through
	''' Marqueur.
	''' </summary>
	Private m_Marqueur As LGMarqueur
	''' <summary>
	''' These three colours are working copies. The colour buttons change only them until Valider
	''' writes them to the marker.
	''' </summary>
	Private m_Couleur As Color
	Private m_Couleur_Texte As Color
	Private m_Couleur_Fond As Color
	Private m_Resultat As DialogResult = DialogResult.Cancel
#End Region
#Region "Méthodes Constructeur"
	Public Sub New(ByVal m As LGMarqueur)
		InitializeComponent()
		m_Marqueur = m
		m_Couleur = m.Couleur
		m_Couleur_Texte = m.Couleur_Texte
		m_Couleur_Fond = m.Couleur_Fond
		TXTTexte.Text = m.Texte
		RBOui.Checked = m.Afficher_Texte
		RBNon.Checked = Not m.Afficher_Texte
		' Shows the starting colours in the preview before the form opens.
		Colorier_TXTTexte()
	End Sub
#End Region
#Region "Propriétés"
	Public ReadOnly Property Marqueur() As LGMarqueur
		Get
			Return m_Marqueur
		End Get
	End Property

	Public ReadOnly Property Resultat() As DialogResult
		Get
			Return m_Resultat
		End Get
	End Property
#End Region
#Region "Méthodes Evènementielles sur controles"
	''' <summary>
	''' The text box previews the text and frame colours, and the label previews the line colour.
	''' Each colour button calls this after changing its copy.
	''' </summary>
	Private Sub Colorier_TXTTexte()
		TXTTexte.BackColor = m_Couleur_Fond
		TXTTexte.ForeColor = m_Couleur_Texte
		LBLCouleurLigne.BackColor = m_Couleur
	End Sub

	''' <summary>
	''' When the picker is not closed with OK, the colour passed in is returned, so the current
	''' colour is kept.
	''' </summary>
	Private Function Choisir_Couleur(ByVal couleur As Color) As Color
		CDCouleur.Color = couleur
		If CDCouleur.ShowDialog() = DialogResult.OK Then couleur = CDCouleur.Color
		Return couleur
	End Function

	Private Sub BTNCouleurLigneClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNCouleurLigne.Click
		m_Couleur = Choisir_Couleur(m_Couleur)
		Colorier_TXTTexte()
	End Sub

	Private Sub BTNCouleurTexteClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNCouleurTexte.Click
		m_Couleur_Texte = Choisir_Couleur(m_Couleur_Texte)
		Colorier_TXTTexte()
	End Sub

	Private Sub BTNCouleurFondClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNCouleurFond.Click
		m_Couleur_Fond = Choisir_Couleur(m_Couleur_Fond)
		Colorier_TXTTexte()
	End Sub

	Private Sub BTNAnnulerClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNAnnuler.Click
		m_Resultat = DialogResult.Cancel
		Close()
	End Sub

	Private Sub BTNValiderClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNValider.Click
		m_Marqueur.Texte = TXTTexte.Text
		' Only RBOui is read here; RBNon does not take part in the result.
		m_Marqueur.Afficher_Texte = RBOui.Checked
		m_Marqueur.Couleur = m_Couleur
		m_Marqueur.Couleur_Texte = m_Couleur_Texte
		m_Marqueur.Couleur_Fond = m_Couleur_Fond
		m_Resultat = DialogResult.OK
		Close()
	End Sub
#End Region
End Class
