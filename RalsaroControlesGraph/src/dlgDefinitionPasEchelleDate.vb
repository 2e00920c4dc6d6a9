Public Partial Class dlgDefinitionPasEchelleDate
	''' <summary>
	''' Stays Cancel unless a button sets OK, so closing by the window frame reports Cancel.
	''' </summary>
	Private m_Resultat		As DialogResult	= DialogResult.Cancel
	''' <summary>
	''' Step in seconds; 7200 shows on load as 2 hours.
	''' </summary>
	Private m_Pas			As Integer		= 7200
	
	Public Sub New()
		MyBase.New()
		
		Me.InitializeComponent()
		
		 'Centrage dynamique
	    For Each ctrl As Control In Me.groupBox1.Controls 
    		' Runs after InitializeComponent so that the sizes applied from resources are in place
    		' before each quick button is centred.
    		ctrl.Left = Math.Round((ctrl.Parent.ClientSize.Width - ctrl.Width) / 2.0, 0)
	    Next
		
	End Sub 
	
	Public ReadOnly Property Resultat() As DialogResult
		Get
			Return m_Resultat
		End Get
	End Property
	
'	************************************************************************* 		
	''' <summary>
	''' Get / Set du Pas
	''' </summary>
'	************************************************************************* 		
	Public Property Pas()	As Integer
		Get
			Return m_Pas
		End Get
		Set
			m_Pas = Value
		End Set
	End Property
	
'	************************************************************************* 		
	''' <summary>
	''' Initialisation de la valeur du pas
	''' </summary>
'	************************************************************************* 		
	Public Sub DlgDefinitionPasEchelleDateLoad( sender As Object, e As EventArgs ) Handles Me.Load
		Try		
			'Conversion de pas
			Me.TXTValeur.ValidatingType = Int32.MinValue.GetType()				
			' Picks the largest unit that divides the step exactly: 5400 is not a whole number of
			' hours, so it shows as 90 minutes. A step of 0 shows as 0 days. Indexes follow the
			' order BTNValiderClick assumes: 0 days, 1 hours, 2 minutes, 3 seconds.
			If (Me.m_Pas Mod 86400 = 0) Then
				Me.TXTValeur.Text = CInt(Me.m_Pas/86400).ToString()
				Me.CBUnite.SelectedIndex = 0
			ElseIf (Me.m_Pas Mod 3600 = 0) Then
				Me.TXTValeur.Text = CInt(Me.m_Pas/3600).ToString()
				Me.CBUnite.SelectedIndex = 1
			ElseIf (Me.m_Pas Mod 60 = 0) Then
				Me.TXTValeur.Text = CInt(Me.m_Pas/60).ToString()
				Me.CBUnite.SelectedIndex = 2
			Else
				Me.TXTValeur.Text = (Me.m_Pas).ToString()
				Me.CBUnite.SelectedIndex = 3
			End If
		Catch ex As Exception
		End Try	
	End Sub	
	 
	''' <summary>
	''' click sur le bouton Annuler
	''' </summary>
	Public Sub BTNAnnulerClick( sender As Object, e As EventArgs ) Handles BTNAnnuler.Click
		Try
			m_Resultat = DialogResult.Cancel
			Me.Close()
		Catch ex As Exception
		End Try	
    End Sub				
	
	''' <summary>
	''' click sur le bouton valider
	''' </summary>
	Public Sub BTNValiderClick( sender As Object, e As EventArgs ) Handles BTNValider.Click
		Try
			Dim valeur As Integer = 0			
			m_Resultat = DialogResult.OK
			
			' Vérification de la validité de la valeur du pas
			If Not Integer.TryParse(Me.TXTValeur.Text, valeur) Then
				MessageBox.Show(My.Resources.LA_VALEUR_DOIT_ETRE_NUMERIQUE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				m_Resultat = DialogResult.Cancel
				Return
			End If
			
			' Index 3, or no selection, falls through and the value is taken as seconds.
			Select Case Me.CBUnite.SelectedIndex
				Case 0
					valeur = valeur * 86400
				Case 1
					valeur = valeur * 3600
				Case 2
					valeur = valeur * 60
			End Select
			
			m_Pas = valeur
			Me.Close()
		Catch ex As Exception
		End Try	
    End Sub	
    
    ''' <summary>
	''' click sur le bouton tous les jours
	''' </summary>
	Public Sub BTNTousLesJoursClick( sender As Object, e As EventArgs ) Handles BTNTousLesJours.Click
		Try
			m_Pas = 86400
			m_Resultat = DialogResult.OK
			Me.Close()
		Catch ex As Exception
		End Try	
    End Sub	    
    
    ''' <summary>
	''' click sur le bouton toutes les heures
	''' </summary>
	Public Sub BTNToutesLesHeuresClick( sender As Object, e As EventArgs ) Handles BTNToutesLesHeures.Click
		Try
			m_Pas = 3600
			m_Resultat = DialogResult.OK
			Me.Close()
		Catch ex As Exception
		End Try	
    End Sub	    
    
    ''' <summary>
	''' click sur le bouton toutes les minutes
	''' </summary>
	Public Sub BTNToutesLesMinutesClick( sender As Object, e As EventArgs ) Handles BTNToutesLesMinutes.Click
		Try
			m_Pas = 60
			m_Resultat = DialogResult.OK
			Me.Close()
		Catch ex As Exception
		End Try	
    End Sub	  
    
    ''' <summary>
	''' LostFocus : Remise en temps lock
	''' </summary>
	Private Sub TXTValeur_LostFocus( sender As Object, e As EventArgs ) Handles TXTValeur.LostFocus
		Try
			' The prompt is blank when focus leaves and becomes an underscore after a rejected
			' keystroke.
			TXTValeur.PromptChar = " "C
		Catch ex As Exception
		End Try	
    End Sub	
    
    
 	''' <summary>
	''' MaskInputRejected : Blocage en frappe
	''' </summary>
	Private Sub TXTValeur_MaskInputRejected( sender As Object, e As System.Windows.Forms.MaskInputRejectedEventArgs ) Handles TXTValeur.MaskInputRejected
		Try
			TXTValeur.PromptChar = "_"C
		Catch ex As Exception
		End Try	
    End Sub		     	    
    
End Class
