''' <summary>
''' Lets the user pick one image from those returned by LidePlan2.GetImageLogiciel, shown as icons
''' in a list view. Loading fills the image list and adds one item per image, so item positions
''' match the array; ImageChoisie reads the first selected item.
''' </summary>
Public Class FRMChoixImage
    Dim mDialogResult As DialogResult = Windows.Forms.DialogResult.Cancel
    Dim lesImages As Bitmap() = Nothing
    ReadOnly Property ImageChoisie() As Bitmap
        Get
            ' Call only after ShowDialog returned OK, which guarantees a selection.
            Return lesImages(LV_Image.SelectedIndices(0))
        End Get
    End Property

    Overloads Function ShowDialog() As System.Windows.Forms.DialogResult
        MyBase.ShowDialog()
        ' Returns the stored result, so closing without Valider yields Cancel.
        Return mDialogResult
    End Function

    Private Sub FRMChoixImage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FeedImageList()
    End Sub

    Private Sub BTNValider_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Valider.Click
        If LV_Image.SelectedIndices.Count > 0 Then
            mDialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub BTNAnnuler_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Annuler.Click
        mDialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FeedImageList()
        lesImages = LidePlan2.GetImageLogiciel()
        ImageList1.Images.AddRange(lesImages)
        For i As Integer = 0 To lesImages.Length - 1
            ' Item i uses image i, keeping list and array indices aligned.
            Me.LV_Image.Items.Add("", i)
        Next
    End Sub

End Class
