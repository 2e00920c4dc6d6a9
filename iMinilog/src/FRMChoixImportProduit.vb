' A modal dialog that asks which separator characters and which text encoding to use when
' importing products. The caller calls ShowDialog, then reads GetSeparation and GetEncoding, which
' read the controls' current state. ShowDialog reports OK only when the OK button is pressed with
' at least one separator ticked.
Imports System.Text

Public Class FRMChoixImportProduit

	Private mDialogResult As DialogResult = DialogResult.Cancel
	Private mSeparator As String

	''' <summary>
	''' The base result is ignored in favour of mDialogResult, which starts as Cancel, so closing
	''' the window any other way reports Cancel.
	''' </summary>
	Overloads Function ShowDialog() As DialogResult
		MyBase.ShowDialog()

		Return mDialogResult
	End Function

	Function GetSeparation() As String
		' Separators are appended in a fixed order: tab, space, semicolon, comma, custom. For
		' example, Space plus Comma gives " ,". With nothing ticked the result is Nothing.
		mSeparator = Nothing
		If CKB_Tab.Checked Then mSeparator += Convert.ToChar(Keys.Tab)
		If CKB_Space.Checked Then mSeparator += " "
		If CKB_Semicolon.Checked Then mSeparator += ";"
		If CKB_Comma.Checked Then mSeparator += ","
		If CKB_Custom.Checked Then mSeparator += TXTB_Custom.Text

		Return mSeparator
	End Function

	Function GetEncoding() As Encoding
		' Index 1 selects the ANSI code page of the culture (Encoding.Default is UTF-8 under Mono).
		' Any other index, including 0 set at load, gives UTF-8.
		If CBOX_Encoding.SelectedIndex = 1 Then
			GetEncoding = Encoding.GetEncoding(Globalization.CultureInfo.CurrentCulture.TextInfo.ANSICodePage)
		Else
			GetEncoding = Encoding.UTF8
		End If
	End Function

	Private Sub BTN_OK_Click(sender As System.Object, e As System.EventArgs) Handles BTN_OK.Click
		Try

			' With no separator ticked, a message is shown and the dialog stays open.
			If CKB_Tab.Checked Or CKB_Space.Checked Or CKB_Semicolon.Checked Or CKB_Comma.Checked Or CKB_Custom.Checked Then
				mDialogResult = DialogResult.OK
				Me.Close()
			Else
				MessageBox.Show(My.Resources.CHOISIR_AU_MOINS_UNE_SEPARATION, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
			Exit Sub


		Catch ex As Exception
			AfficherMessageErreur(My.Resources.ERREUR, ex, True)
		End Try
	End Sub

	Private Sub BTN_Cancel_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Cancel.Click
		Try

			mDialogResult = DialogResult.Cancel
			Me.Close() : Exit Sub

		Catch ex As Exception
			AfficherMessageErreur(My.Resources.ERREUR, ex, True)
		End Try
	End Sub


	Private Sub CKB_Custom_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CKB_Custom.CheckedChanged
		Try

			' The custom text box is editable only while its box is ticked.
			If CKB_Custom.Checked Then
				TXTB_Custom.Enabled = True
			Else
				TXTB_Custom.Enabled = False
			End If

			Exit Sub

		Catch ex As Exception
			AfficherMessageErreur(My.Resources.ERREUR, ex, True)
		End Try
	End Sub

	Private Sub FRMChoixImportProduit_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
		Try

			' Index 0 makes UTF-8 the default encoding.
			CBOX_Encoding.SelectedIndex = 0
			Exit Sub

		Catch ex As Exception
			AfficherMessageErreur(My.Resources.ERREUR, ex, True)
		End Try
	End Sub

End Class
