' Edits the settings for computing readings: the caller fills the object exposed by
' ParametresCalculConstats before showing the form, and reads the same object afterwards. On load,
' the form lists the channels as read-only text and shows the thresholds and the delay. OK checks
' the three boxes in order. The overloaded ShowDialog returns the form's own stored result instead
' of the base one.
Imports Ralsaro.iMinilog
Imports Ralsaro.Conversion

Public Class FRMParametresCalculConstats
    ''' <summary>
    ''' Starts as Cancel, so closing the window in any way other than a valid OK reports Cancel.
    ''' </summary>
    Private mDialogResult As DialogResult = DialogResult.Cancel
    Private mParametresCalculConstats As New sParametresCalculConstats

    ''' <summary>
    ''' A NaN threshold means it is unset, and Load then leaves that box empty.
    ''' </summary>
    Public Class sParametresCalculConstats
        Public LesVoies As New List(Of Voie)
        Public SeuilBas As Double = Double.NaN
        Public SeuilHaut As Double = Double.NaN
        Public Delai As Integer = 0
    End Class

    ''' <summary>
    ''' Returns the instance the form edits, not a copy, so the caller's defaults and channel list
    ''' flow in and the edited values flow out.
    ''' </summary>
    Public ReadOnly Property ParametresCalculConstats() As sParametresCalculConstats
        Get
            Return mParametresCalculConstats
        End Get
    End Property

    Private Sub FRMParametresCalculConstats_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            TBVoies.Text = ""
            ' Builds text such as "3 - A, 5 - B". The separator is added only once the box already
            ' holds text.
            For Each laVoie As Voie In mParametresCalculConstats.LesVoies

                If TBVoies.Text.Length > 0 Then
                    TBVoies.Text &= ", "
                End If
                TBVoies.Text &= CStr(laVoie.Numero) & " - " & laVoie.Nom
            Next

            If Not Double.IsNaN(mParametresCalculConstats.SeuilBas) Then
                TBSeuilBas.Text = mParametresCalculConstats.SeuilBas.ToString
            End If
            If Not Double.IsNaN(mParametresCalculConstats.SeuilHaut) Then
                TBSeuilHaut.Text = mParametresCalculConstats.SeuilHaut.ToString
            End If
            If Not Double.IsNaN(mParametresCalculConstats.Delai) Then
                TBDelai.Text = mParametresCalculConstats.Delai.ToString
            End If

        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        Try
            ' The first field that fails shows a message, focuses and selects its box, and keeps
            ' the form open. Fields after it are not checked.
            If Not StringEstDouble(TBSeuilBas.Text, mParametresCalculConstats.SeuilBas) Then
                MessageBox.Show("Le seuil bas doit être un nombre.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TBSeuilBas.Focus()
                TBSeuilBas.SelectAll()
                Exit Sub
            End If
            If Not StringEstDouble(TBSeuilHaut.Text, mParametresCalculConstats.SeuilHaut) Then
                MessageBox.Show("Le seuil haut doit être un nombre.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TBSeuilHaut.Focus()
                TBSeuilHaut.SelectAll()
                Exit Sub
            End If
            If Not StringEstInteger(TBDelai.Text, mParametresCalculConstats.Delai) Then
                MessageBox.Show("Le délai doit être un nombre entier.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TBDelai.Focus()
                TBDelai.SelectAll()
                Exit Sub
            End If
            ' Reached only when all three fields pass.
            mDialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    Private Sub BTNAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAnnuler.Click
        Try
            Me.mDialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' If an exception is raised while the form is shown, it is reported and the stored result is
    ''' still returned.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        Try
            MyBase.ShowDialog()
        Catch ex As Exception
            iMinilog.AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try

        Return mDialogResult
    End Function
End Class
