''' <summary>
''' IHM de choix d'un élément dans une liste.
''' </summary>
Public Class FRMChoixListe
    ''' <summary>
    ''' Résultat de la boîte de dialogue : OK seulement par le bouton valider (ou un double clic).
    ''' </summary>
    Private mDialogResult As DialogResult = Windows.Forms.DialogResult.Cancel
    Private mLesElements As New List(Of Object)
    ''' <summary>
    ''' Les éléments proposés, dans l'ordre de leur ajout (celui des lignes de la liste).
    ''' </summary>
    Public ReadOnly Property LesElements() As List(Of Object)
        Get
            Return mLesElements
        End Get
    End Property
    ''' <summary>
    ''' Index dans LesElements de l'élément choisi, -1 si aucun.
    ''' </summary>
    Public ReadOnly Property IndexElementChoisi() As Integer
        Get
            If Me.LVElements.SelectedIndices.Count > 0 Then Return Me.LVElements.SelectedIndices(0)
            Return -1
        End Get
    End Property
    ''' <summary>
    ''' L'élément choisi, Nothing si aucun.
    ''' </summary>
    Public ReadOnly Property Element() As Object
        Get
            If Me.IndexElementChoisi < 0 Then Return Nothing
            Return mLesElements(Me.IndexElementChoisi)
        End Get
    End Property
    ''' <summary>
    ''' Créé une instance de la boîte de choix.
    ''' </summary>
    ''' <param name="titre">Titre de la boîte de choix.</param>
    ''' <param name="message">Message affiché au-dessus de la liste.</param>
    ''' <param name="choix_multiple">Permet de sélectionner plusieurs lignes (Element reste la première).</param>
    Public Sub New(ByVal titre As String, ByVal message As String, ByVal choix_multiple As Boolean)
        Me.InitializeComponent()
        Me.Text = titre
        Me.LBLMessage.Text = message
        Me.LVElements.MultiSelect = choix_multiple
    End Sub
    ''' <summary>
    ''' Ajoute une image utilisable par AjouterElement (index dans l'ordre d'ajout).
    ''' </summary>
    Public Sub AjouterImage(ByVal image As Image)
        Me.ILImages.Images.Add(image)
    End Sub
    ''' <summary>
    ''' Ajoute un élément, affiché par son ToString.
    ''' </summary>
    ''' <param name="selectionne">L'élément est sélectionné à l'ouverture.</param>
    Public Sub AjouterElement(ByVal element As Object, ByVal selectionne As Boolean)
        Me.AjouterElement(element, -1, selectionne)
    End Sub
    ''' <summary>
    ''' Ajoute un élément avec l'image d'index index_image (voir AjouterImage).
    ''' </summary>
    Public Sub AjouterElement(ByVal element As Object, ByVal index_image As Integer, ByVal selectionne As Boolean)
        mLesElements.Add(element)
        Dim lvi As New System.Windows.Forms.ListViewItem(element.ToString, index_image)
        lvi.Selected = selectionne
        Me.LVElements.Items.Add(lvi)
    End Sub
    ''' <summary>
    ''' Méthode affichant la boîte de dialogue et basculant le contrôle au programme appelant.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        MyBase.ShowDialog()
        Return Me.mDialogResult
    End Function

    Private Sub LVElements_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVElements.ItemActivate
        Me.BTNValider.PerformClick()
    End Sub

    Private Sub BTNValider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNValider.Click
        Me.mDialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BTNAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAnnuler.Click
        Me.mDialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
