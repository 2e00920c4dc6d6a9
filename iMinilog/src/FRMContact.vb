''' <summary>
''' Fenêtre "Comment contacter SN Ralsaro" : le fabricant et son portail.
''' </summary>
Public Class FRMContact
    Inherits Form

    ''' <summary>
    ''' Used both as the link's text and as the address it opens, so the two always match. It is
    ''' also appended to the error message when opening fails.
    ''' </summary>
    Private Const ADRESSE_PORTAIL As String = "http://portail-capteurs.example/"

    Private WithEvents PBLogo As New PictureBox
    Private WithEvents LBLSociete As New Label
    Private WithEvents LLPortail As New LinkLabel
    Private WithEvents BTNOK As New Button

    ''' <summary>
    ''' The dialog is built in code: fixed border, no maximize or minimize, centred on its owner.
    ''' Each control is positioned before all four are added in one AddRange call.
    ''' </summary>
    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(400, 200)
        Me.Text = "SN Ralsaro"
        Me.PBLogo.Location = New Point(12, 12)
        Me.PBLogo.Size = New Size(200, 80)
        Me.PBLogo.SizeMode = PictureBoxSizeMode.Zoom
        Me.LBLSociete.Location = New Point(12, 100)
        Me.LBLSociete.AutoSize = True
        Me.LBLSociete.Text = "SN Ralsaro"
        Me.LLPortail.Location = New Point(12, 125)
        Me.LLPortail.AutoSize = True
        Me.LLPortail.Text = ADRESSE_PORTAIL
        Me.BTNOK.Location = New Point(313, 165)
        Me.BTNOK.Text = "OK"
        ' Clicking this button closes the modal dialog with OK, and setting it as AcceptButton
        ' makes Enter do the same.
        Me.BTNOK.DialogResult = DialogResult.OK
        Me.AcceptButton = Me.BTNOK
        Me.Controls.AddRange(New Control() {Me.PBLogo, Me.LBLSociete, Me.LLPortail, Me.BTNOK})
    End Sub

    Private Sub FRMContact_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.PBLogo.Image = My.Resources.ralsaro_200
    End Sub

    ''' <summary>
    ''' OuvrirAdresse tries Process.Start first and then xdg-open. If that still throws, the message
    ''' shows the address and uses the error icon (True).
    ''' </summary>
    Private Sub LLPortail_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LLPortail.LinkClicked
        Try
            OuvrirAdresse(ADRESSE_PORTAIL)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.IMPOSIBLE_OUVRIR_LIEN & " " & ADRESSE_PORTAIL, ex, True)
        End Try
    End Sub

End Class
