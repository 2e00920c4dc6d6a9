''' <summary>
''' Dialog for choosing an XMLD server: the user types a URL and timeout, tests them, keeps a list
''' of known sites, and confirms the choice. The constructor fills the list view from
''' Parametres.LesServeursXMLD before Load runs. Load copies the server currently chosen in XMLDCom
''' into the text boxes and picks the expanded or collapsed height from the item count. Valider
''' checks the timeout, tests the connection at URL + "xmld/" and connects through XMLDCom. It then
''' writes the list view back to Parametres and sets m_resultat to OK, which Showdialog returns.
''' </summary>
Public Class FRMServeurXMLD

#Region "Constructeurs"
    ''' <summary>
    ''' m_resultat starts as Cancel, so any way of closing other than a successful Valider reports
    ''' Cancel.
    ''' </summary>
    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        m_resultat = Windows.Forms.DialogResult.Cancel

        'Remplir la listview
        Dim lesServeurs As List(Of ServeurXMLD) = Parametres.LesServeursXMLD
        For Each leSXMLD As ServeurXMLD In lesServeurs
            AjouterSXMLD(leSXMLD)
        Next
    End Sub
#End Region

#Region "Propriétés"
    ''' <summary>
    ''' Set to OK only at the end of BTNValider_Click, after the connection and the save succeed;
    ''' every other path leaves or resets it to Cancel.
    ''' </summary>
    Private m_resultat As DialogResult = DialogResult.Cancel
    Public ReadOnly Property Resultat() As DialogResult
        Get
            Return m_resultat
        End Get
    End Property

    ''' <summary>
    ''' BTNPlus_Click treats any height above HAUTEUR_MOINS as the expanded state.
    ''' </summary>
    Private Const HAUTEUR_MOINS = 153
    Private Const HAUTEUR_PLUS = 439

    ''' <summary>
    ''' Given to StringToInteger with the timeout text when a site is added to the list.
    ''' </summary>
    Private Const TIMEOUT_S_DEFAULT As Integer = 7
#End Region

#Region "Méthodes publiques"
    ''' <summary>
    ''' Returns m_resultat instead of the base ShowDialog's result, so the caller sees OK only after
    ''' a successful Valider.
    ''' </summary>
    Public Function Showdialog() As DialogResult
        'Afficher
        MyBase.ShowDialog()

        'Retourner le resultat
        Return m_resultat
    End Function
#End Region

#Region "Méthodes privées"
    Private Sub DefinirMoins()
        ' The group shrinks with the form before it is hidden: Mono lays out no hidden control,
        ' and would anchor the group from its full height when it is first shown.
        'Modifier la hauteur
        Me.Height = HAUTEUR_MOINS

        'Montrer ou cacher le GroupBox
        GBSites.Hide()

        'Changer le bouton en "Plus ..."
        BTNPlusMoins.Text = "Plus..."
    End Sub

    ''' <summary>
    ''' The group is shown before the form grows, the reverse of DefinirMoins.
    ''' </summary>
    Private Sub DefinirPlus()
        'Montrer ou cacher le GroupBox
        GBSites.Show()

        'Modifier la hauteur
        Me.Height = HAUTEUR_PLUS

        'Changer le bouton "Plus ..." en "Moins ..."
        BTNPlusMoins.Text = "Moins..."
    End Sub

    ''' <summary>
    ''' The columns are the site name, URL and timeout. Tag keeps the ServeurXMLD itself so that
    ''' Valider and the double-click handler can get it back.
    ''' </summary>
    Private Sub AjouterSXMLD(ByVal sxmld As ServeurXMLD)
        'Créer le tableau avec les donnés
        Dim items(2) As String
        items(0) = sxmld.NomSite
        items(1) = sxmld.URL
        items(2) = sxmld.TimeoutS.ToString

        'Créer le ListViewItem
        Dim LVI As New Windows.Forms.ListViewItem(items)

        'Mettre le tag
        LVI.Tag = sxmld

        'Ajouter à la list
        LVSites.Items.Add(LVI)
    End Sub
#End Region

#Region "Evènements"
    ''' <summary>
    ''' If anything here throws, a message is shown and the form keeps its designer height.
    ''' </summary>
    Private Sub FRMServeurXMLD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Remplir l'URL et le TimeOut depuis les derniers paramètres
            TXTURL.Text = XMLDCom.GetServeurXMLDChoisi.URL
            TXTTimeOut.Text = XMLDCom.GetServeurXMLDChoisi.TimeoutS.ToString


            'Sur Plus ou Moins ?
            If LVSites.Items.Count > 0 Then
                'Il y a deja des sites, montrer le GroupBox
                DefinirPlus()
            Else
                'Il n'y a pas de site, masquer le GroupBox
                DefinirMoins()
            End If
        Catch ex As Exception
            MessageBox.Show("Erreur :" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub BTNTester_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNTester.Click
        Try
            ' The label is cleared first so that a failed test leaves no stale site name.
            LBLNomSite.Text = ""

            'Vérifier URL
            Dim url As String = TXTURL.Text
            If Not url.EndsWith("/") Then
                url &= "/"
            End If
            url &= "xmld/"

            '***** Tester la connexion *****
            Dim versionXMLD As New XMLDVersion
            versionXMLD = XMLDCom.TesterConnexion(url)

            'Afficher le message de validation
            MessageBox.Show("Connexion au serveur OK." & vbCrLf & _
                            "Version du protocole : " & versionXMLD.NomVersion & vbCrLf & _
                            "Désignation : " & versionXMLD.DesignationClient, _
                            Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

            'Afficher le nom du site
            LBLNomSite.Text = versionXMLD.DesignationClient
        Catch ex As XMLDException
            'Erreur du serveur XMLD
            MessageBox.Show("Le serveur XMLD a renvoyé une erreur :" & vbCrLf & ex.Message & vbCrLf & ex.MessageXMLD, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As Exception
            MessageBox.Show("Erreur lors du test de connexion :" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub


    Private Sub BTNValider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNValider.Click
        Try
            'Vérifier le TimeOut
            Dim timeout As Integer
            ' The timeout must parse as an Integer and be positive. "abc" and "0" both stop here,
            ' with focus back on the box, before any network call.
            If Not Integer.TryParse(TXTTimeOut.Text, timeout) Then
                MessageBox.Show("Le TimeOut doit être numérique.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Me.TXTTimeOut.Focus()
                Me.TXTTimeOut.SelectAll()
                Exit Sub
            Else
                If timeout <= 0 Then
                    MessageBox.Show("Le TimeOut doit être suppérieur à 0.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Me.TXTTimeOut.Focus()
                    Me.TXTTimeOut.SelectAll()
                    Exit Sub
                End If
            End If

            'Vérifier URL
            Dim url As String = TXTURL.Text
            If Not url.EndsWith("/") Then
                url &= "/"
            End If
            Dim urlXMLD As String = url & "xmld/"

            '***** Tester la connexion *****
            Dim versionXMLD As New XMLDVersion
            versionXMLD = XMLDCom.TesterConnexion(urlXMLD)

            '***** Connexion *****
            Dim sxmld As New ServeurXMLD
            ' The name and version come from the server's answer, not from the label.
            sxmld.NomSite = versionXMLD.DesignationClient
            sxmld.URL = url
            sxmld.Version = versionXMLD.Version
            sxmld.TimeoutS = timeout

            'Se connecter
            XMLDCom.ConnexionXMLD(sxmld)

            '******* Sauvergarder les parametres *******
            'Sauvegarder la liste des sites
            Dim lesSites As New List(Of ServeurXMLD)
            ' The saved list is rebuilt from the list view in display order, keeping only items
            ' whose Tag is a ServeurXMLD.
            For Each LVI As ListViewItem In LVSites.Items
                If TypeOf LVI.Tag Is ServeurXMLD Then
                    lesSites.Add(LVI.Tag)

                    'Si sélectionner ...
                    If LVI.Selected Then
                        'Se connecter
                        XMLDCom.ConnexionXMLD(LVI.Tag)
                    End If
                End If
            Next
            ' This is reached only if every connection above succeeded; any exception skips the
            ' save and leaves the form open.
            Parametres.LesServeursXMLD = lesSites

            m_resultat = DialogResult.OK
            ' m_resultat is set before Close so that Showdialog returns OK.
            Me.Close()
        Catch ex As XMLDException
            'Erreur du serveur XMLD
            m_resultat = DialogResult.Cancel
            ' The exception message and the server's own XMLD message are shown together.
            MessageBox.Show("Impossible de valider cette URL car le serveur XMLD a renvoyé une erreur :" & vbCrLf & ex.Message & vbCrLf & ex.MessageXMLD, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As Exception
            m_resultat = DialogResult.Cancel
            MessageBox.Show("Impossible de valider cette URL :" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub BTNFermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNFermer.Click
        Try
            ' The result is set explicitly, so Fermer reports Cancel even after an earlier failed
            ' Valider.
            m_resultat = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Erreur :" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub BTNPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNPlusMoins.Click
        Try
            ' A height above HAUTEUR_MOINS collapses the form; anything else expands it.
            If Me.Height > HAUTEUR_MOINS Then
                Me.DefinirMoins()
            Else
                Me.DefinirPlus()
            End If
        Catch ex As Exception
            MessageBox.Show("Erreur :" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub TXTURL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTURL.TextChanged
        Try
            ' Cleared on every edit so that a name from an earlier test is not attached to a
            ' different URL. Errors here are ignored.
            LBLNomSite.Text = ""
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTNAjouterSite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAjouterSite.Click
        Try
            ' The site is added without a connection test or a duplicate check. The URL is stored
            ' exactly as typed, without the trailing slash, and the name can be empty.
            Dim site As New ServeurXMLD
            site.NomSite = LBLNomSite.Text
            site.URL = TXTURL.Text
            site.TimeoutS = Ralsaro.Conversion.Conversion.StringToInteger(TXTTimeOut.Text, TIMEOUT_S_DEFAULT, False)

            AjouterSXMLD(site)
        Catch ex As Exception
            MessageBox.Show("Erreur :" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub BTNRetirerSite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNRetirerSite.Click
        Try
            If LVSites.SelectedItems.Count > 0 Then
                ' Only the first selected item is removed. Parametres changes only when Valider
                ' saves the list.
                LVSites.Items.Remove(LVSites.SelectedItems(0))
            End If
        Catch ex As Exception
            MessageBox.Show("Erreur :" & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    Private Sub LVSites_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVSites.DoubleClick
        Try
            ' Copies the double-clicked site into the text boxes. A changed URL fires
            ' TXTURL_TextChanged, which clears the name label. Errors are ignored.
            If LVSites.SelectedItems.Count > 0 AndAlso TypeOf LVSites.SelectedItems(0).Tag Is ServeurXMLD Then
                Dim sxmld As ServeurXMLD = CType(LVSites.SelectedItems(0).Tag, ServeurXMLD)

                TXTURL.Text = sxmld.URL
                TXTTimeOut.Text = sxmld.TimeoutS.ToString
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
