''' <summary>
''' Dialog for entering a minimum and maximum numeric value. The caller sets Valeur_Min and
''' Valeur_Max, and Load shows them rounded to two decimals. The validate handler parses both boxes
''' and checks their order, and only then stores them and sets Resultat to OK. Cancel or any failed
''' check leaves the stored values untouched.
''' </summary>
Public Class dlgDefinitionEchelleValeur

#Region "Constructeurs"

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

#End Region

#Region "Déclarations des variables"

    ''' <summary>
    ''' Defaulting to Cancel means closing the window without validating reports Cancel to the
    ''' caller.
    ''' </summary>
    Private m_Resultat As DialogResult = DialogResult.Cancel
    Private m_Valeur_Min As Single = 0.0
    Private m_Valeur_Max As Single = 10.0

#End Region

#Region "Déclaration des propriètés"

    Property Resultat() As DialogResult
#Region "Resultat : DialogResult (RW)"
        Get
            Resultat = m_Resultat
        End Get
        Set(ByVal value As DialogResult)
            m_Resultat = value
        End Set
#End Region
    End Property

    Property Valeur_Min() As Single
#Region "Valeur_Min : Single (RW)"
        Get
            Valeur_Min = m_Valeur_Min
        End Get
        Set(ByVal value As Single)
            m_Valeur_Min = value
        End Set
#End Region
    End Property

    Property Valeur_Max() As Single
#Region "Valeur_Max : Single (RW)"
        Get
            Valeur_Max = m_Valeur_Max
        End Get
        Set(ByVal value As Single)
            m_Valeur_Max = value
        End Set
#End Region
    End Property

#End Region

    Sub BTNAnnulerClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNAnnuler.Click
        Try
            m_Resultat = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Sub BTNValiderClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNValider.Click
        Try

            Dim dMinimum, dMaximum As Single

            ' Parsing uses the current culture, the same one ToString uses in Load, so displayed
            ' values read back correctly; on failure the offending box is focused and selected,
            ' and the dialog stays open.
            If Not Single.TryParse(TXTValeurMin.Text, dMinimum) Then
                MessageBox.Show(My.Resources.LA_VALEUR_MINIMUM_DOIT_ETRE_TYPE_NUMERIQUE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                TXTValeurMin.Focus()
                TXTValeurMin.SelectAll()
                Exit Sub
            End If

            If Not Single.TryParse(TXTValeurMax.Text, dMaximum) Then
                MessageBox.Show(My.Resources.LA_VALEUR_MAXIMUM_DOIT_ETRE_TYPE_NUMERIQUE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                TXTValeurMax.Focus()
                TXTValeurMax.SelectAll()
                Exit Sub
            End If

            ' The order check is strict, so equal values such as 5 and 5 are rejected, and focus
            ' returns to the minimum box.
            If dMinimum >= dMaximum Then
                MessageBox.Show(My.Resources.LA_VALEUR_MINIMUM_DOIT_ETRE_INFERIEUR_VALEUR_MAXIMUM, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                TXTValeurMin.Focus()
                TXTValeurMin.SelectAll()
                Exit Sub
            End If

            m_Valeur_Min = dMinimum
            m_Valeur_Max = dMaximum

            m_Resultat = DialogResult.OK
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

#Region "Déclarations des evènements"

    Sub DlgDefinitionEchelleValeurLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' Rounding happens before display, so validating without editing stores the rounded
            ' value, e.g. 1.2345 comes back as 1.23.
            TXTValeurMin.Text = Math.Round(m_Valeur_Min, 2).ToString()
            TXTValeurMax.Text = Math.Round(m_Valeur_Max, 2).ToString()
        Catch ex As Exception

        End Try
    End Sub


#End Region
End Class
