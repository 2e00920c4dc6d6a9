' Shows an iMinilide object's name and network settings in a modal form and writes the edits back
' to that object only after they pass validation. Load copies the object's values into the
' controls, and the DHCP combo box decides whether the address fields can be edited. Valider
' checks the manual-mode fields, normalises the addresses, and then assigns every property at once
' before recording OK. Annuler records Cancel. The shadowing ShowDialog returns that recorded
' result instead of the base form's, so a caller sees OK only after a successful Valider.
Imports Ralsaro.XMLD.iMinilog
Imports System.Net

Public Class FRMParametreIMinilide

    'Objet contenant les paramètres de la carte IMinilide
    Private mIminilide As iMinilide

    ''' <summary>
    ''' Objet contenant les paramètres de la carte IMinilide
    ''' </summary>
    Public Property IMinilide() As iMinilide
        Get
            Return mIminilide
        End Get
        Set(ByVal Valeur As iMinilide)
            mIminilide = Valeur
        End Set
    End Property

    'Résultat de la dialogue
    Private mDialogResult As DialogResult = Windows.Forms.DialogResult.Cancel

    ''' <summary>
    ''' Constructeur
    ''' </summary>
    ''' <param name="im">Objet IMinilide</param>
    Public Sub New(ByVal im As iMinilide)

        ' Only the reference is stored here; the controls are filled later, in Load, once
        ' InitializeComponent has created them.
        mIminilide = im

        'Initialisation du designer
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' A failure while filling the controls is reported, and the form keeps whatever values were
    ''' set before the exception.
    ''' </summary>
    Private Sub FRMParametreIMinilide_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            RemplirInformationsIMinilide()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_INFORMATIONS_IMINILIDE, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Index 1 means manual addressing and unlocks the four address boxes. Any other index,
    ''' including -1 when nothing is selected, locks them. Exceptions here are ignored.
    ''' </summary>
    Private Sub CBDHCP_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBDHCP.SelectedIndexChanged
        Try
            Select Case CBDHCP.SelectedIndex
                Case 1
                    TXTIp.ReadOnly = False
                    TXTMasque.ReadOnly = False
                    TXTPasserelle.ReadOnly = False
                    TXTDNS.ReadOnly = False
                Case Else
                    TXTIp.ReadOnly = True
                    TXTMasque.ReadOnly = True
                    TXTPasserelle.ReadOnly = True
                    TXTDNS.ReadOnly = True
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTNValider_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNValider.Click
        Try
            ' All checks, including the name check, run only outside DHCP mode (index 0), so an
            ' empty name is accepted with DHCP. The checks run in order and stop at the first
            ' failure, which selects and focuses the offending box without closing the form.
            If (CBDHCP.SelectedIndex <> 0) Then
                If (TXTNom1.Text.Length <= 0 AndAlso TXTNom2.Text.Length <= 0) Then
                    MessageBox.Show(My.Resources.NOM_IMINILIDE_NON_RENSEIGNE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    TXTNom1.SelectAll()
                    TXTNom1.Focus()
                    Exit Sub
                End If
                If (Not Ralsaro.Com.Net.Connexion.AdresseIPValide(TXTIp.Text)) Then
                    MessageBox.Show(My.Resources.ADRESSE_IP_IMINILIDE_INVALIDE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    TXTIp.SelectAll()
                    TXTIp.Focus()
                    Exit Sub
                End If
                If (Not Ralsaro.Com.Net.Connexion.AdresseReseauValide(TXTMasque.Text)) Then
                    MessageBox.Show(My.Resources.MASQUE_SOUS_RESEAU_IMINILIDE_INVALIDE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    TXTMasque.SelectAll()
                    TXTMasque.Focus()
                    Exit Sub
                End If
                ' Gateway and DNS are optional: an empty box skips the check, and the value is
                ' later stored as an empty string.
                If (TXTPasserelle.Text.Length > 0 AndAlso Not Ralsaro.Com.Net.Connexion.AdresseIPValide(TXTPasserelle.Text)) Then
                    MessageBox.Show(My.Resources.ADRESSE_IP_PASSERELLE_INVALIDE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    TXTPasserelle.SelectAll()
                    TXTPasserelle.Focus()
                    Exit Sub
                End If
                If (TXTDNS.Text.Length > 0 AndAlso Not Ralsaro.Com.Net.Connexion.AdresseIPValide(TXTDNS.Text)) Then
                    MessageBox.Show(My.Resources.ADRESSE_IP_DNS_INVALIDE, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    TXTDNS.SelectAll()
                    TXTDNS.Focus()
                    Exit Sub
                End If
            End If

            ' All values are prepared before any is written to the object.
            Dim Adresse As String = mIminilide.Adresse
            Dim Masque As String = mIminilide.Masque
            Dim Passerelle As String = mIminilide.Passerelle
            Dim ServeurDNS As String = mIminilide.DNS
            ' Addresses are stored as IPAddress renders them, not as typed; in automatic mode they
            ' are kept as they were.
            If (CBDHCP.SelectedIndex <> 0) Then
                ' If Parse throws, the Catch shows the error and the form stays open; no property
                ' has been written yet, because every assignment comes after this block.
                Adresse = IPAddress.Parse(TXTIp.Text).ToString()
                Masque = IPAddress.Parse(TXTMasque.Text).ToString()
                If (TXTPasserelle.Text.Length > 0) Then
                    Passerelle = IPAddress.Parse(TXTPasserelle.Text).ToString()
                Else
                    Passerelle = ""
                End If
                If (TXTDNS.Text.Length > 0) Then
                    ServeurDNS = IPAddress.Parse(TXTDNS.Text).ToString()
                Else
                    ServeurDNS = ""
                End If
            End If

            ' Worked cases, with vbNewLine being CR+LF: "A" and "B" give "A\r\nB"; "A" and "" give
            ' "A"; "" and "B" give "\r\nB"; both empty give "\r\n".
            Dim Nom As String = TXTNom1.Text
            ' When the first line is empty or the second is filled in, a line break is stored
            ' before the second line so it is read back into TXTNom2.
            If (Nom.Length <= 0 OrElse TXTNom2.Text.Length > 0) Then
                Nom += vbNewLine
            End If
            Nom += TXTNom2.Text
            mIminilide.Nom = Nom
            ' DHCP is true only for index 0, which matches the validation condition above.
            mIminilide.DHCP = CBDHCP.SelectedIndex = 0
            mIminilide.Adresse = Adresse
            mIminilide.Masque = Masque
            mIminilide.Passerelle = Passerelle
            mIminilide.DNS = ServeurDNS
            ' The result must be set before Close, because ShowDialog returns this field once the
            ' form closes.
            mDialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(My.Resources.ERREUR_RECUPERATION_DONNEES_IMINILIDE & vbNewLine & ex.Message & vbNewLine & ex.Message, Me.Text, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BTNAnnuler_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNAnnuler.Click
        Try
            ' Closing with the window's own close button also yields Cancel, since the field
            ' starts as Cancel.
            mDialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(My.Resources.ERREUR_FERMETURE_FENETRE & vbNewLine & ex.Message & vbNewLine & ex.Message, Me.Text, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub RemplirInformationsIMinilide()
        TXTNumeroSerie.Text = mIminilide.NumeroSerieToString
        TXTType.Text = mIminilide.Type.ToString()
        If (mIminilide.Type <= 1) Then
            LBLVoies.Text = My.Resources.VOIE
        Else
            LBLVoies.Text = My.Resources.VOIES
        End If
        ' Line feeds are removed and the text is split at the first carriage return only. For
        ' example, "A\r\nB" gives "A" and "B", and "\r\nB" gives "" and "B". Any further carriage
        ' returns stay in the second part. Split always returns at least one element, so TXTNom1
        ' is always set, while TXTNom2 keeps its current text when there is no break.
        Dim Noms As String() = mIminilide.Nom.Replace(vbLf, "").Split(vbCr.ToCharArray, 2)
        If (Noms.Length > 0) Then
            TXTNom1.Text = Noms(0)
        End If
        If (Noms.Length > 1) Then
            TXTNom2.Text = Noms(1)
        End If
        TXTMac.Text = mIminilide.Mac
        ' Setting SelectedIndex raises SelectedIndexChanged, which sets the read-only state of the
        ' address boxes to match the stored mode.
        If (mIminilide.DHCP) Then
            CBDHCP.SelectedIndex = 0
        Else
            CBDHCP.SelectedIndex = 1
        End If
        TXTIp.Text = mIminilide.Adresse
        TXTMasque.Text = mIminilide.Masque
        TXTPasserelle.Text = mIminilide.Passerelle
        TXTDNS.Text = mIminilide.DNS
    End Sub

    ''' <summary>
    ''' Affiche la fenêtre paramétrage IMinilide
    ''' </summary>
    ''' <returns>Une valeur indiquant la valeur de DialogResult</returns>
    Public Shadows Function ShowDialog() As DialogResult

        ' The base result is discarded; the value recorded by Valider or Annuler is returned
        ' instead.
        MyBase.ShowDialog()

        Return mDialogResult
    End Function
End Class
