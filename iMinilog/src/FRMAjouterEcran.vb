''' <summary>
''' Dialog that asks for a name and optionally an image file, and reports OK only when the validate
''' button closes it. The constructor fills the labels and the starting name, and the caller reads
''' Nom and Image after ShowDialog returns. Picking a file starts a worker thread that shows the
''' loading panel through Invoke, loads the file with LidePlan2.ImageDepuisFichier, then puts the
''' result in the picture box and records its path. The thread is kept in a field so that closing
''' the form can abort a load that is still running.
''' </summary>
Public Class FRMAjouterEcran

    Public Property Nom As String
        Get
            Return TXT_Valeur_Nom.Text
        End Get
        Set(value As String)
            TXT_Valeur_Nom.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as Cancel, so closing the window any other way than the validate button still yields
    ''' Cancel.
    ''' </summary>
    Private mDialogResult As System.Windows.Forms.DialogResult = DialogResult.Cancel
    Private mImageLocation As String = ""

    Public Property Image As String
        Get
            Return mImageLocation
        End Get
        Set(value As String)
            mImageLocation = value
        End Set
    End Property

    Private mLidePlan As Ralsaro.Controles.PlanDeMasse.LidePlan2

    ''' <summary>
    ''' The three texts become the title and field labels; valeur prefills the name box, empty by
    ''' default.
    ''' </summary>
    Public Sub New(lp As Ralsaro.Controles.PlanDeMasse.LidePlan2, titre As String, label_valeur As String, label_image As String, Optional valeur As String = "")
        'requis pour initialiser le concepteur de composants
        InitializeComponent()
        'ajouter tous les composants d'initialisation après l'appel de InitializeComponent()
        mLidePlan = lp
        Me.Label_Titre.Text = titre
        Me.Label_Titre_Valeur_Nom.Text = label_valeur
        Me.Label_Valeur_Image.Text = label_image
        TXT_Valeur_Nom.Text = valeur
    End Sub

    ''' <summary>
    ''' Returns the result set by the buttons, not the base form's DialogResult.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult

        MyBase.ShowDialog()
        Return mDialogResult
    End Function

    Private Sub FRMAjouterEcran_Close(sender As Object, e As EventArgs) Handles MyBase.Closed
        Try
            ' If no file was ever chosen the field is Nothing; the empty Catch swallows that error
            ' and any error from aborting.
            threadResultatFenetre.Abort()
        Catch
        End Try
    End Sub

    Private Sub BTNValider_Click(sender As Object, e As EventArgs) Handles BTNValider.Click
        mDialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BTNAnnuler_Click(sender As Object, e As EventArgs) Handles BTNAnnuler.Click
        mDialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Btn_Ajouter_Image_Click(sender As Object, e As EventArgs) Handles Btn_Ajouter_Image.Click
        Dim fd As OpenFileDialog = New OpenFileDialog
        Dim strFileName As String

        fd.Title = My.Resources.AJOUTER_IMAGE
        fd.InitialDirectory = "C:\"
        fd.Filter = "Files|*.jpg;*.jpeg;*.png;*.gif;*.tif;*.pdf;...|All files (*.*)|*.*"
        ' Index 1 selects the image group, the first one in the filter.
        fd.FilterIndex = 1
        fd.RestoreDirectory = True

        If (fd.ShowDialog() = DialogResult.OK) Then

            ' The file is loaded off the UI thread, so the window keeps painting the loading panel
            ' meanwhile.
            threadResultatFenetre = New System.Threading.Thread(New Threading.ThreadStart(
                Sub()
                    strFileName = fd.FileName
                    Try
                        ' Invoke runs on the UI thread and waits, so the panel is visible before
                        ' loading begins.
                        Me.Invoke(New SimpleCallBack(AddressOf AfficherChargementEnCours))
                        Dim x As System.Drawing.Image = Ralsaro.Controles.PlanDeMasse.LidePlan2.ImageDepuisFichier(strFileName)
                        Me.Invoke(New SimpleCallBack(AddressOf MasquerChargementEnCours))
                        If (Not IsNothing(x)) Then
                            Me.Invoke(New SimpleCallBack(
                                Sub()
                                    Dim ancienne As System.Drawing.Image = PictureBox1.Image
                                    PictureBox1.InitialImage = Nothing
                                    PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
                                    PictureBox1.Image = x
                                    ' The previous image is disposed only once the picture box no
                                    ' longer shows it.
                                    If ancienne IsNot Nothing Then ancienne.Dispose()
                                End Sub))
                            ' Set only after the image is displayed, so a failed load keeps the
                            ' earlier path.
                            mImageLocation = strFileName
                        ElseIf (x Is Nothing) Then
                            ' A throwaway TopMost form is the owner, so the message appears above
                            ' the dialog, and Using disposes it afterwards.
                            Using proprietaire As New System.Windows.Forms.Form With {
                                                .TopMost = True
                                            }
                                MessageBox.Show(proprietaire,
                                            My.Resources.ERREUR_IMAGE_NA_PAS_PU_ETRE_CHARGEE,
                                            My.Resources.ERREUR,
                                            MessageBoxButtons.OK,
                                            MessageBoxIcon.Error)
                            End Using
                        End If
                    Catch ex2 As Threading.ThreadAbortException
                    Catch ex As System.Exception
                        ' After a failure the panel is hidden first, and the message adds the
                        ' exception text and its full details.
                        Me.Invoke(New SimpleCallBack(AddressOf MasquerChargementEnCours))
                        Dim m As String = My.Resources.ERREUR_IMAGE_NA_PAS_PU_ETRE_CHARGEE
                        If Not ex Is Nothing Then
                            m += vbCrLf + ex.Message + vbCrLf + vbCrLf + ex.ToString
                        End If
                        Using proprietaire As New System.Windows.Forms.Form With {
                                            .TopMost = True
                                        }
                            MessageBox.Show(proprietaire, m,
                                        My.Resources.ERREUR,
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Error)
                        End Using
                    End Try
                End Sub))

            ' The worker creates a form and shows a message box, which Windows Forms expects on an
            ' STA thread.
            threadResultatFenetre.SetApartmentState(Threading.ApartmentState.STA)
            threadResultatFenetre.Start()
        End If

    End Sub

    Private Delegate Sub SimpleCallBack()

    Private threadResultatFenetre As Threading.Thread

    Private Sub AfficherChargementEnCours()
        PANChargement.Dock = DockStyle.Fill
        PANChargement.Show()
        PANChargement.BringToFront()
        ' Handles pending paint messages so the panel appears at once.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub MasquerChargementEnCours()
        ' Hidden again whether the load succeeded, returned Nothing or threw.
        PANChargement.Hide()
        System.Windows.Forms.Application.DoEvents()
    End Sub

End Class
