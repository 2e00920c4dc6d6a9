Public Class UCValeur

#Region "Fonction"
    ''' <summary>
    ''' Holds the edited value; Element fills it from the screen each time it is read.
    ''' </summary>
    Private mElement As FRMValeurs.Element
    Public ReadOnly Property Element() As FRMValeurs.Element
        Get
            Select Case mElement.Type
                Case FRMValeurs.Element.eType.Booleen
                    mElement.Valeur = CBBooleen.Checked

                Case FRMValeurs.Element.eType.EntierPositif
                    Dim nombre As Integer
                    ' If the text is not an integer, TryParse leaves 0, so call ValeurCorrecte
                    ' before reading Element.
                    Integer.TryParse(TXTChaineEntier.Text, nombre)
                    mElement.Valeur = nombre

                Case Else
                    mElement.Valeur = TXTChaineEntier.Text

            End Select
            Return mElement
        End Get
    End Property

    Public Sub setFocus()
        Select Case mElement.Type
            Case FRMValeurs.Element.eType.Booleen
                CBBooleen.Focus()

            Case Else
                TXTChaineEntier.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Only EntierPositif values are checked; on failure the user is warned and the text is
    ''' selected for retyping.
    ''' </summary>
    Public Function ValeurCorrecte() As Boolean
        Select Case mElement.Type
            Case FRMValeurs.Element.eType.EntierPositif
                Dim nombre As Integer
                If Not Integer.TryParse(TXTChaineEntier.Text, nombre) OrElse nombre < 0 Then
                    MessageBox.Show("La valeur entrée pour la donnée '" & _
                                    mElement.Nom & "' doit être numérique et positive.", _
                                    "Valeur incorrecte", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

                    TXTChaineEntier.SelectAll()
                    TXTChaineEntier.Focus()
                    Return False
                Else
                    Return True
                End If

            Case Else
                Return True
        End Select

    End Function
#End Region

    Public Sub New(ByVal e As FRMValeurs.Element)

        ' Cet appel de méthode est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        mElement = e
    End Sub

    Private Sub UCValeur_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LBLNom.Text = mElement.Nom

        ' Both editors are hidden first so only the one matching the type ends up visible.
        CBBooleen.Visible = False
        TXTChaineEntier.Visible = False

        Select Case mElement.Type
            Case FRMValeurs.Element.eType.Booleen
                CBBooleen.Visible = True
                ' Valeur must convert to Boolean for yes/no elements.
                CBBooleen.Checked = CBool(mElement.Valeur)

            Case Else
                TXTChaineEntier.Visible = True
                TXTChaineEntier.Text = If(mElement.Valeur Is Nothing, "", mElement.Valeur.ToString)

        End Select
    End Sub

End Class
