' Shows the products held by an iMinilide object and lets the user filter, sort, add, rename,
' remove, export them to CSV, import them from CSV and send the whole list back.
' ChargerLesProduits fills the working list mLesProduits, and RemplirLesProduits rebuilds the
' ListView from it through the filter. Each ListViewItem keeps its Produits in Tag, so edits and
' removals act on the list's own objects. mAModifieSansEnvoyer records changes not yet sent, and
' FormClosing asks for confirmation while it is set. The iMinilide must be assigned before Load
' runs, because Load reads from it at once.
Imports Ralsaro.iMinilog

Public Class FRMProduits

#Region "Variables propres à la classe"

    ''' <summary>
    ''' Each column click toggles between the direct and inverse mode of that column.
    ''' </summary>
    Private Enum eSort
        Code
        CodeInverse
        Nom
        NomInverse
    End Enum
    ''' <summary>
    ''' The list is only reordered when a column click calls OrdonnerListe, so after loading the
    ''' rows keep the order returned by GetLesProduits even though the mode starts on Nom.
    ''' </summary>
    Private mSort As eSort = eSort.Nom


#End Region

#Region "Propriétés"

    ''' <summary>
    ''' Left Nothing by the parameterless constructor; it must then be set through the property
    ''' before Load, or Load fails and shows the loading error.
    ''' </summary>
    Private mIminilide As Ralsaro.XMLD.iMinilog.iMinilide

    Public Property iMinilide As Ralsaro.XMLD.iMinilog.iMinilide
        Get
            Return mIminilide
        End Get
        Set(value As Ralsaro.XMLD.iMinilog.iMinilide)
            mIminilide = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Centres the three buttons horizontally in their parent, e.g. parent width 300 and button
    ''' width 100 give Left = 100; the other constructor does not do this.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'Ajout de l'appel requis par le Concepteur Windows Form.
        InitializeComponent()
        BTNExportProduct.Left = CInt(Math.Round((BTNExportProduct.Parent.ClientSize.Width - BTNExportProduct.Width) / 2, 0))
        BTN_IminilogImport.Left = CInt(Math.Round((BTN_IminilogImport.Parent.ClientSize.Width - BTN_IminilogImport.Width) / 2, 0))
        BTNImportList.Left = CInt(Math.Round((BTNImportList.Parent.ClientSize.Width - BTNImportList.Width) / 2, 0))
    End Sub

    Public Sub New(im As Ralsaro.XMLD.iMinilog.iMinilide)
        MyBase.New()

        'Ajout de l'appel requis par le Concepteur Windows Form.
        InitializeComponent()
        mIminilide = im
    End Sub

#Region "Méthodes"

    ''' <summary>
    ''' Working copy of the product list; the Tag of each ListViewItem points to these same objects,
    ''' which lets removal and renaming work by reference.
    ''' </summary>
    Private mLesProduits As List(Of Produits)

    Private Sub ChargerLesProduits()
        mLesProduits = mIminilide.GetLesProduits()
    End Sub

    ''' <summary>
    ''' Rebuilds every row from mLesProduits, keeping a product when its code or name contains the
    ''' filter text, ignoring case; e.g. filter "ab" keeps code "XAB1". Because Like is used, ?, #
    ''' and [ typed in the filter act as pattern characters.
    ''' </summary>
    Private Sub RemplirLesProduits()
        LVProduits.BeginUpdate()
        LVProduits.Items.Clear()
        Dim items As New List(Of ListViewItem)
        ' Rows follow the order of mLesProduits, so any sorting must be done on the list before
        ' this call.
        For Each p As Produits In mLesProduits
            If (TBFiltre.Text.Length > 0) Then
                If Not ((p.Code.ToUpper Like "*" & TBFiltre.Text.ToUpper & "*") OrElse
                        (p.Nom.ToUpper Like "*" & TBFiltre.Text.ToUpper & "*")) Then
                    Continue For
                End If
            End If
            Dim li As ListViewItem = ProduitToListViewItem(p)
            items.Add(li)
        Next
        ' All rows are added in one call inside BeginUpdate/EndUpdate, so the control redraws only
        ' once.
        LVProduits.Items.AddRange(items.ToArray)
        LVProduits.EndUpdate()
        'ajuster largeurs colonnes au contenu
        RedimensionnerColonnes()
    End Sub

    Private Function ProduitToListViewItem(p As Produits) As ListViewItem
        ' Column 0 holds the code and column 1 the name; GenererFichierCSV and
        ' BTNEnregistrer_Click rely on this order.
        Dim c(1) As String : c(0) = p.Code : c(1) = p.Nom
        Return New ListViewItem(c, 0) With {.Tag = p}
    End Function

    ''' <summary>
    ''' Gives each column the larger of its content width and its header width, e.g. content 80 and
    ''' header 120 leave 120.
    ''' </summary>
    Private Sub RedimensionnerColonnes()
        LVProduits.BeginUpdate()
        For Each c As ColumnHeader In LVProduits.Columns
            c.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            Dim w As Integer = c.Width
            c.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            If (w > c.Width) Then c.Width = w
        Next
        LVProduits.EndUpdate()
    End Sub

    Private Sub ViderDetails()
        CBCodeAuto.Checked = False
        TBCode.Clear()
        TBNom.Clear()
    End Sub

    ''' <summary>
    ''' For an existing product the code is read-only and automatic coding is disabled, so only the
    ''' name can be edited.
    ''' </summary>
    Private Sub RemplirDetails(p As Produits)
        TBCode.ReadOnly = True
        CBCodeAuto.Enabled = False
        CBCodeAuto.Checked = False
        TBCode.Text = p.Code
        TBNom.Text = p.Nom
    End Sub

    ''' <summary>
    ''' Linear scan with an exact, case-sensitive comparison, so "a1" and "A1" count as different
    ''' codes.
    ''' </summary>
    Private Function CodeProduitExiste(code As String) As Boolean
        For Each p As Produits In mLesProduits
            If (p.Code = code) Then Return True
        Next
        Return False
    End Function

#End Region

#Region "Tri et affichage des produits"

    ''' <summary>
    ''' Code modes use the default comparison of Produits, name modes use OrdonnerParNom; inverse
    ''' modes sort ascending and then reverse the list.
    ''' </summary>
    Private Sub OrdonnerListe()
        Select Case mSort
            Case eSort.Code
                mLesProduits.Sort()
            Case eSort.CodeInverse
                mLesProduits.Sort()
                mLesProduits.Reverse()
            Case eSort.Nom
                mLesProduits.Sort(New Produits.OrdonnerParNom)
            Case eSort.NomInverse
                mLesProduits.Sort(New Produits.OrdonnerParNom)
                mLesProduits.Reverse()
        End Select
    End Sub

#End Region

#Region "Evènements"

#Region "Chargement initial"

    ''' <summary>
    ''' The list is loaded and shown, then the selection is cleared and the details group is emptied
    ''' and disabled, so no product is open for editing at start.
    ''' </summary>
    Private Sub FRMProduits_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            LBLIminilide.Text = mIminilide.ToString()
            ChargerLesProduits()
            RemplirLesProduits()
            LVProduits.BeginUpdate()
            LVProduits.SelectedItems.Clear()
            LVProduits.EndUpdate()
            ViderDetails()
            GBDetails.Enabled = False
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_PRODUITS, ex, True)
        End Try
    End Sub

#End Region

#Region "Interface"

    ''' <summary>
    ''' Set by adding, renaming, removing and importing; cleared by a successful send.
    ''' </summary>
    Private mAModifieSansEnvoyer As Boolean = False


    ''' <summary>
    ''' Every keystroke rebuilds the view; errors are ignored here.
    ''' </summary>
    Private Sub TBFiltre_TextChanged(sender As System.Object, e As System.EventArgs) Handles TBFiltre.TextChanged
        Try
            RemplirLesProduits()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Selection drives the details group: a selected product fills and enables it, no selection
    ''' empties and disables it.
    ''' </summary>
    Private Sub LVProduits_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LVProduits.SelectedIndexChanged
        Try
            If (LVProduits.SelectedItems.Count > 0 AndAlso TypeOf (LVProduits.SelectedItems(0).Tag) Is Produits) Then
                RemplirDetails(DirectCast(LVProduits.SelectedItems(0).Tag, Produits))
                GBDetails.Enabled = True
            Else
                GBDetails.Enabled = False
                ViderDetails()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clicking the same column again inverts the order, clicking the other column starts
    ''' ascending; e.g. from Nom, column 0 gives Code, then CodeInverse, then Code again.
    ''' </summary>
    Private Sub LVProduits_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVProduits.ColumnClick
        Try
            Select Case e.Column
                Case 0
                    If (mSort = eSort.Code) Then
                        mSort = eSort.CodeInverse
                    Else
                        mSort = eSort.Code
                    End If
                Case 1
                    If (mSort = eSort.Nom) Then
                        mSort = eSort.NomInverse
                    Else
                        mSort = eSort.Nom
                    End If
            End Select
            OrdonnerListe()
            RemplirLesProduits()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTNRecharger_Click(sender As System.Object, e As System.EventArgs) Handles BTNRecharger.Click
        Try
            ChargerLesProduits()
            RemplirLesProduits()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the complete list, copied into a new List, and not only the filtered rows.
    ''' </summary>
    Private Sub BTNEnvoyerAppareil_Click(sender As System.Object, e As System.EventArgs) Handles BTNEnvoyerAppareil.Click
        Try
            Dim lp As New List(Of Produits)
            ' The whole list is sent, whatever the filter shows, since it replaces the device's
            ' list.
            lp.AddRange(mLesProduits)
            mIminilide.SetLesProduits(lp)

            MessageBox.Show(My.Resources.ENREGISTREMENT_PRODUITS_OK, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            ' Cleared only after SetLesProduits has returned without an exception.
            mAModifieSansEnvoyer = False
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' With a product selected the name is renamed in place; with none selected (after BTNAjouter)
    ''' a new product is created.
    ''' </summary>
    Private Sub BTNEnregistrer_Click(sender As System.Object, e As System.EventArgs) Handles BTNEnregistrer.Click
        Try
            If (LVProduits.SelectedItems.Count > 0 AndAlso TypeOf (LVProduits.SelectedItems(0).Tag) Is Produits) Then
                Dim p As Produits = DirectCast(LVProduits.SelectedItems(0).Tag, Produits)
                p.Nom = TBNom.Text
                Dim li As ListViewItem = ProduitToListViewItem(p)

                ' Copies the text of the rebuilt item into the selected row; the count check skips
                ' any index beyond the rebuilt item's subitems.
                For i As Integer = 0 To LVProduits.SelectedItems(0).SubItems.Count Step 1
                    If (li.SubItems.Count > i) Then
                        LVProduits.SelectedItems(0).SubItems(i).Text = li.SubItems(i).Text
                    End If
                Next
                mAModifieSansEnvoyer = True

            Else
                ' A manually entered code must not already be in the list; otherwise an error is
                ' shown and nothing is added.
                Dim p As Ralsaro.XMLD.iMinilog.Produits = New Ralsaro.XMLD.iMinilog.Produits()
                p.Nom = TBNom.Text
                If (Not CBCodeAuto.Checked) Then
                    p.Code = TBCode.Text
                    If CodeProduitExiste(p.Code) Then
                        AfficherMessageErreur(My.Resources.CODE_PRODUIT_EXISTE, Nothing, False)
                        Exit Sub
                    End If
                Else
                    ' Picks the first unused four-digit code from 0001, e.g. with 0001 and 0002
                    ' present it gives 0003; past 9999 the format yields longer codes such as
                    ' 10000.
                    Dim i As Integer = 1
                    Dim s As String = i.ToString("0000")
                    While (CodeProduitExiste(s) = True)
                        i = i + 1
                        s = i.ToString("0000")
                    End While
                    p.Code = s
                End If
                Dim li As ListViewItem = ProduitToListViewItem(p)
                ' The new product is appended at the end of the list and of the view without
                ' applying the filter or the current sort.
                mLesProduits.Add(p)
                LVProduits.Items.Add(li)
                RedimensionnerColonnes()
                ' Deselects everything so that only the new row ends up selected; the selection
                ' events this raises also refill the details.
                While (LVProduits.SelectedItems.Count > 0)
                    LVProduits.SelectedItems(0).Selected = False
                End While
                li.Selected = True
                RemplirDetails(p)
                mAModifieSansEnvoyer = True
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the selection so that BTNEnregistrer_Click takes the creation branch, and opens the
    ''' code field with automatic coding checked by default.
    ''' </summary>
    Private Sub BTNAjouter_Click(sender As System.Object, e As System.EventArgs) Handles BTNAjouter.Click
        Try
            LVProduits.BeginUpdate()
            LVProduits.SelectedItems.Clear()
            LVProduits.EndUpdate()
            ViderDetails()
            GBDetails.Enabled = True
            CBCodeAuto.Enabled = True
            CBCodeAuto.Checked = True
            TBCode.ReadOnly = False
            TBNom.Focus()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected products from the working list by reference, then rebuilds the view
    ''' from it.
    ''' </summary>
    Private Sub BTNRetirer_Click(sender As System.Object, e As System.EventArgs) Handles BTNRetirer.Click
        Try
            For Each li As ListViewItem In LVProduits.SelectedItems
                If (TypeOf (li.Tag) Is Produits) Then
                    mLesProduits.Remove(DirectCast(li.Tag, Produits))
                End If
            Next
            RemplirLesProduits()
            GBDetails.Enabled = False
            ViderDetails()
            mAModifieSansEnvoyer = True
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    Private Sub BTNFermer_Click(sender As System.Object, e As System.EventArgs) Handles BTNFermer.Click
        Try
            Me.Close()
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' While changes are unsent, any answer but Yes (the default button is No) cancels the closing.
    ''' </summary>
    Private Sub FRMProduits_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If (mAModifieSansEnvoyer = True) Then
                If MessageBox.Show(Me, My.Resources.DES_MODIFICATIONS_N_ONT_PAS_ETE_ENVOYEES_AU_IMINILIDE & vbNewLine & vbNewLine & My.Resources.SOUHAITEZ_VOUS_ABANDONNER_LES_MODIFICATIONS, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' The CSV content is written whatever extension or filter the user picks.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles BTNExportProduct.Click
        Try
            Dim SFDRenomage As New SaveFileDialog
            SFDRenomage.Title = My.Resources.EXPORTER_FORMAT_TABLEUR
            SFDRenomage.FileName = ""
            SFDRenomage.Filter = My.Resources.FORMAT_CSV & " (*.csv)|*.csv|" & My.Resources.FORMAT_XLS & " (*.xls)|*.xls|" & My.Resources.AUTRE & "|*.*"
            If (SFDRenomage.ShowDialog() = DialogResult.OK) Then

                GenererFichierCSV(SFDRenomage.FileName)
            End If
            ' Tries to open the file with its associated program; any failure here is ignored.
            Try
                Process.Start(SFDRenomage.FileName)
            Catch ex As Exception
            End Try
        Catch ex As System.IO.IOException
            AfficherMessageErreur(My.Resources.ERREUR_EXPORT_TABLEUR & vbNewLine & My.Resources.VERIFIER_LOGICIEL_TABLEUR_OUVERT, ex, True)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_EXPORT_TABLEUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Writes only the rows currently in the view, so filter and displayed order apply; each line
    ''' ends with a separator, e.g. "0001;Pomme;". The writer uses UTF-8 with a byte order mark.
    ''' </summary>
    Public Sub GenererFichierCSV(chemin_fichier_csv As String)
        Dim sep As String = ";"
        Dim sw As New IO.StreamWriter(chemin_fichier_csv, False, System.Text.Encoding.UTF8)

        'Output du header
        sw.Write("Code" & sep & "Product" & sep)
        sw.WriteLine()

        'Output des données
        For Each li As ListViewItem In LVProduits.Items
            sw.Write(li.SubItems(0).Text & sep & li.SubItems(1).Text & sep)
            sw.WriteLine()
        Next

        sw.Flush()
        sw.Close()
    End Sub

    ''' <summary>
    ''' Lets the user pick a CSV file and then choose its encoding, header, code column and
    ''' separator before importing.
    ''' </summary>
    Private Sub BTNImportList_Click(sender As System.Object, e As System.EventArgs) Handles BTNImportList.Click
        Try
            Dim SFDRenomage As New OpenFileDialog
            SFDRenomage.Title = My.Resources.EXPORTER_FORMAT_TABLEUR
            SFDRenomage.FileName = ""
            SFDRenomage.Filter = My.Resources.FORMAT_CSV & " (*.csv)|*.csv|" & My.Resources.AUTRE & "|*.*"
            If (SFDRenomage.ShowDialog() = DialogResult.OK) Then
                Dim fichierOuvert As New Ralsaro.IO.Fichier(SFDRenomage.FileName, Ralsaro.IO.General.eTypeOuvertureFichier.LectureSeuleNonBlocante)
                ChoixImport(fichierOuvert)
            End If
        Catch ex As System.IO.IOException
            AfficherMessageErreur(My.Resources.ERREUR_EXPORT_TABLEUR & vbNewLine & My.Resources.VERIFIER_LOGICIEL_TABLEUR_OUVERT, ex, True)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_EXPORT_TABLEUR, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The options dialog supplies the encoding, whether a header line exists, whether codes are
    ''' present, and the separator.
    ''' </summary>
    Private Sub ChoixImport(ByVal fichierOuvert As Ralsaro.IO.Fichier)
        Try
            Dim NS As New FRMChoixImportProduit
            If NS.ShowDialog() = Windows.Forms.DialogResult.OK Then
                fichierOuvert.EncodageParDefaut = NS.GetEncoding()
                AjouterListeDepuisFichierCSV(fichierOuvert, NS.CKB_Header.Checked, NS.CKB_CodeProduit.Checked, NS.GetSeparation())
            End If
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_CHARGEMENT_PRODUITS, ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Importe un fichier CSV dans l'iminilide
    ''' </summary>
    ''' <param name="fichierOuvert"></param>
    ''' <param name="HaveHeaderTitle"></param>
    ''' <param name="HaveCodeInImport"></param>
    ''' <param name="splitChar"></param>
    ''' <remarks></remarks>
    Private Sub AjouterListeDepuisFichierCSV(ByVal fichierOuvert As Ralsaro.IO.Fichier,
                                             ByVal HaveHeaderTitle As Boolean,
                                             ByVal HaveCodeInImport As Boolean,
                                             ByVal splitChar As String)
        ' An import replaces the current products: the list and the view are emptied first.
        mLesProduits.Clear()
        RemplirLesProduits()
        ' Only the first line is skipped as a header, because the flag is cleared after it.
        Do Until (fichierOuvert.FinDeFichier())
            If (HaveHeaderTitle) Then
                fichierOuvert.LireLigne(Nothing)
                HaveHeaderTitle = False
            Else
                ' Every character of splitChar is a separator and empty fields are dropped, so
                ' "0001;;Pomme" and the exported "0001;Pomme;" both give two fields.
                Dim result() As String = fichierOuvert.LireLigne(Nothing).Split(splitChar.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)

                Try
                    Dim p As Ralsaro.XMLD.iMinilog.Produits = New Ralsaro.XMLD.iMinilog.Produits()
                    If (HaveCodeInImport) Then
                        'Import des codes
                        If (result.Length <> 2) Then
                            AfficherMessageErreur(My.Resources.ERREUR_IMPORTATION_CSV, Nothing, False)
                            Exit Sub
                        End If

                        p.Code = result(0)
                        p.Nom = result(1)
                        ' A duplicate code shows a message and Exit Try skips only this line; the
                        ' loop continues with the next one.
                        If (CodeProduitExiste(p.Code) = True) Then
                            AfficherMessageErreur(My.Resources.CODE_PRODUIT_EXISTE & " :" & p.Code & " " & p.Nom, Nothing, False)
                            Exit Try
                        End If
                    Else
                        ' Without a code column the first field is the name, any further fields
                        ' are ignored, and a code is generated as in manual entry.
                        p.Nom = result(0)
                        Dim i As Integer = 1
                        Dim s As String = i.ToString("0000")
                        While (CodeProduitExiste(s))
                            i = i + 1
                            s = i.ToString("0000")
                        End While
                        p.Code = s
                    End If
                    'A destination de l'interface
                    Dim li As ListViewItem = ProduitToListViewItem(p)
                    mLesProduits.Add(p)
                    LVProduits.Items.Add(li)
                    ' Resizing and selection are repeated for each line, so the last imported
                    ' product ends up selected and shown in the details.
                    RedimensionnerColonnes()
                    While (LVProduits.SelectedItems.Count > 0)
                        LVProduits.SelectedItems(0).Selected = False
                    End While
                    li.Selected = True
                    RemplirDetails(p)
                    mAModifieSansEnvoyer = True

                Catch ex As Exception
                    AfficherMessageErreur(My.Resources.ERREUR, ex, True)
                End Try
            End If
        Loop
        ' Reached only when the loop ends normally.
        fichierOuvert.FermerFichier()
    End Sub

    ''' <summary>
    ''' Reimports a file in the layout GenererFichierCSV writes: UTF-8, a header line, code and
    ''' name, separated by ";".
    ''' </summary>
    Private Sub BTN_IminilogImport_Click(sender As Object, e As EventArgs) Handles BTN_IminilogImport.Click
        Try
            Dim SFDRenomage As New OpenFileDialog
            SFDRenomage.Title = My.Resources.EXPORTER_FORMAT_TABLEUR
            SFDRenomage.FileName = ""
            SFDRenomage.Filter = My.Resources.FORMAT_CSV & " (*.csv)|*.csv|" & My.Resources.AUTRE & "|*.*"
            If (SFDRenomage.ShowDialog() = DialogResult.OK) Then
                Dim fichierOuvert As New Ralsaro.IO.Fichier(SFDRenomage.FileName, Ralsaro.IO.General.eTypeOuvertureFichier.LectureSeuleNonBlocante)
                fichierOuvert.EncodageParDefaut = System.Text.Encoding.UTF8
                AjouterListeDepuisFichierCSV(fichierOuvert, True, True, ";")
            End If
        Catch ex As System.IO.IOException
            AfficherMessageErreur(My.Resources.ERREUR_EXPORT_TABLEUR & vbNewLine & My.Resources.VERIFIER_LOGICIEL_TABLEUR_OUVERT, ex, True)
        Catch ex As Exception
            AfficherMessageErreur(My.Resources.ERREUR_EXPORT_TABLEUR, ex, True)
        End Try
    End Sub

#End Region

#End Region


End Class
