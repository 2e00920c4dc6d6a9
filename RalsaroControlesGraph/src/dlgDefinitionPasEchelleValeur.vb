' Dialog for choosing the step of a value scale, either one of four fixed steps (0.25, 0.5, 1, 2)
' or a typed positive number. The caller sets Pas before showing it, and Load copies that value
' into the text box. Each button stores its step in m_Pas and its outcome in m_Resultat, then
' closes the form. The caller reads Pas and Resultat afterwards rather than the form's own
' DialogResult.
#Region "Imports"

Imports Ralsaro.Controles.Graph.My.Resources

#End Region 'Imports

Partial Public Class dlgDefinitionPasEchelleValeur

#Region "Members"

    ''' <summary>
    ''' Stays Cancel unless a button that accepts a step runs, so closing through the title bar
    ''' reports Cancel.
    ''' </summary>
    Private m_Resultat As DialogResult = DialogResult.Cancel
    Private m_Pas As Single = 1.0F

#End Region 'Members

#Region "Constructor"

    Public Sub New()

        Me.InitializeComponent

        Dim Ctrl As Control

        For Each Ctrl In Me.groupBox1.Controls
            ' Centres each control horizontally in the group box's client area; e.g. client width
            ' 200 and control width 80 give Left = 60.
            Ctrl.Left = Math.Round((Ctrl.Parent.ClientSize.Width - Ctrl.Width) / 2, 0)
        Next

    End Sub

#End Region 'Constructor

#Region "Properties"

    Public Property Pas() As Single

        Get
            Return Me.m_Pas
        End Get

        Set(ByVal Value As Single)
            Me.m_Pas = Value
        End Set

    End Property

    Public Property Resultat() As DialogResult

        Get
            Return Me.m_Resultat
        End Get

        Set(ByVal Value As DialogResult)
            Me.m_Resultat = Value
        End Set

    End Property

#End Region 'Properties

#Region "Methods"

    Public Sub DlgDefinitionPasEchelleValeurLoad(ByVal sender As Object, ByVal e As EventArgs) Handles _
        Me.Load
        Try
            ' Rounded for display only; m_Pas keeps its full value unless Valider writes back the
            ' parsed text.
            Me.TXTValeur.Text = Math.Round(Me.m_Pas, 2).ToString
        Catch ex As Exception

        End Try
    End Sub

    Public Sub BTNUnQuartClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNUnQuart.Click
        Try
            Me.m_Pas = 0.25
            Me.m_Resultat = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception

        End Try
    End Sub

    Public Sub BTNUnDemiClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNUnDemi.Click
        Try
            Me.m_Pas = 0.5
            Me.m_Resultat = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception

        End Try
    End Sub

    Public Sub BTNUnClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNUn.Click
        Try
            Me.m_Pas = 1.0
            Me.m_Resultat = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception

        End Try
    End Sub

    Public Sub BTNDeuxClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNDeux.Click
        Try
            Me.m_Pas = 2.0
            Me.m_Resultat = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception

        End Try
    End Sub

    Public Sub BTNValiderClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNValider.Click
        Try

            Dim unePas As Double
            ' TryParse follows the current culture, so the decimal separator the user types must
            ' match their regional settings.
            If Not Double.TryParse(TXTValeur.Text, unePas) Then
                MessageBox.Show(LE_PAS_DOIT_ETRE_NUMERIQUE, Me.Text, MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
                TXTValeur.Focus()
                TXTValeur.SelectAll()
                Return
            End If

            ' Zero and negative steps are rejected. On either failure the dialog stays open with
            ' the text selected for correction, and m_Pas and m_Resultat are unchanged.
            If unePas <= 0 Then
                MessageBox.Show(LE_PAS_DOIT_ETRE_POSITIF, Me.Text, MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
                TXTValeur.Focus()
                TXTValeur.SelectAll()
                Return
            End If

            ' The Double is narrowed to Single here, so very large or very precise input loses
            ' precision.
            Me.m_Pas = unePas
            Me.m_Resultat = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub BTNAnnulerClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNAnnuler.Click
        Try

            ' Set explicitly, so Cancel is reported even if a step button set OK earlier without
            ' the form closing.
            Me.m_Resultat = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

#End Region 'Methods

End Class
