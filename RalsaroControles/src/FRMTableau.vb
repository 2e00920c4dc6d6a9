''' <summary>
''' IHM d'affichage de valeurs sous la forme d'un tableau.
''' </summary>
Public Class FRMTableau
    ''' <summary>
    ''' Classe représentant un élément unitaire d'un tableau.
    ''' </summary>
    Public Class Element
        Public Code As String = ""
        Public Nom As String = ""
        Public Valeur As Object = Nothing
        Public LesValeurs As List(Of Object) = Nothing
    End Class
    Private mLesElements As New List(Of Element)
    ''' <summary>
    ''' Liste contenant les éléments composants le tableau.
    ''' </summary>
    Public ReadOnly Property LesElements() As List(Of Element)
        Get
            ' This returns the live list, so elements added through it before the dialog is shown
            ' become rows.
            Return Me.mLesElements
        End Get
    End Property
    ''' <summary>
    ''' Liste contenant les colonnes du tableau.
    ''' </summary>
    Public ReadOnly Property LesColonnes() As List(Of String)
        Get
            ' This builds a new list of header texts each time. Editing the list does not change
            ' the columns.
            Dim lst As New List(Of String)
            For Each col As ColumnHeader In Me.LVTableau.Columns
                lst.Add(col.Text)
            Next
            Return lst
        End Get
    End Property
    ''' <summary>
    ''' Créé une instance.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
    End Sub
    ''' <summary>
    ''' Créé une instance.
    ''' </summary>
    ''' <param name="titre">Titre de la boîte de dialogue.</param>
    Public Sub New(ByVal titre As String)
        Me.New()
        Me.Text = titre
    End Sub
    ''' <summary>
    ''' Créé une instance.
    ''' </summary>
    ''' <param name="titre">Titre de la boîte de dialogue.</param>
    ''' <param name="icone">Icone à afficher à gauche du titre de la boîte de dialogue.</param>
    Public Sub New(ByVal titre As String, ByVal icone As Icon)
        Me.New()
        Me.Text = titre
        Me.Icon = icone
    End Sub
    Private mDialogResult As DialogResult = Windows.Forms.DialogResult.Cancel
    ''' <summary>
    ''' Affiche la boîte de dialogue et bascule le contrôle vers le programme appelant.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        MyBase.ShowDialog()
        Return Me.mDialogResult
    End Function
    ''' <summary>
    ''' Définit les colonnes du tableau.
    ''' </summary>
    ''' <param name="les_noms_colonnes">Liste des colonnes.</param>
    Public Sub DefinirColonnes(ByVal les_noms_colonnes As List(Of String))
        Me.LVTableau.BeginUpdate()
        Me.LVTableau.Columns.Clear()
        For Each col As String In les_noms_colonnes
            Me.LVTableau.Columns.Add(col)
            ' Widths are recalculated as each column is added, so headers fit before any rows
            ' exist.
            Me.RedimensionnerColonnes()
        Next
        Me.LVTableau.EndUpdate()
    End Sub
    ''' <summary>
    ''' Ajouter un élément au tableau.
    ''' </summary>
    ''' <param name="code">Code annoté sur l'élément.</param>
    ''' <param name="nom">Nom de l'élément.</param>
    ''' <param name="valeur">Valeur de l'élement.</param>
    Public Sub AjouterElement(ByVal code As String, ByVal nom As String, ByVal valeur As Object)
        Dim e As New Element
        e.Code = code
        e.Nom = nom
        e.Valeur = valeur
        Me.mLesElements.Add(e)
    End Sub
    ''' <summary>
    ''' Ajouter un élément au tableau.
    ''' </summary>
    ''' <param name="code">Code annoté sur l'élément.</param>
    ''' <param name="les_valeurs">Valeurs de l'élément. A définir dans l'ordre des colonnes.</param>
    Public Sub AjouterElement(ByVal code As String, ByVal les_valeurs() As Object)
        Dim e As New Element
        e.Code = code
        e.LesValeurs = New List(Of Object)
        ' The array's items are copied into a new list, so later changes to the caller's array do
        ' not affect the element.
        e.LesValeurs.AddRange(les_valeurs)
        Me.mLesElements.Add(e)
    End Sub
    ''' <summary>
    ''' Modifier la valeur d'un élément.
    ''' </summary>
    ''' <param name="code">Code de l'élément à modifier.</param>
    ''' <param name="valeur">Nouvelle valeur de l'élément.</param>
    Public Sub ModifierValeurElement(ByVal code As String, ByVal valeur As Object)
        For Each elt As Element In Me.mLesElements
            ' Every element with this code is updated, not just the first one. An unknown code
            ' changes nothing.
            If elt.Code = code Then
                elt.Valeur = valeur
                elt.LesValeurs = Nothing
            End If
        Next
    End Sub
    ''' <summary>
    ''' Modifier la valeur d'un élément.
    ''' </summary>
    ''' <param name="code">Code de l'élément à modifier.</param>
    ''' <param name="les_valeurs">Nouvelles valeurs de l'élément. A définir dans l'ordre des colonnes.</param>
    Public Sub ModifierValeurElement(ByVal code As String, ByVal les_valeurs As List(Of Object))
        For Each elt As Element In Me.mLesElements
            If elt.Code = code Then
                ' The caller's list is stored, not copied. Valeur is cleared so the row is built
                ' from LesValeurs.
                elt.LesValeurs = les_valeurs
                elt.Valeur = Nothing
            End If
        Next
    End Sub
    ''' <summary>
    ''' Remplir le tableau des éléments.
    ''' </summary>
    Private Sub RemplirLesElements()
        Me.LVTableau.BeginUpdate()
        Me.LVTableau.Items.Clear()
        ' With no columns defined, the table stays empty even if elements exist.
        If Me.LVTableau.Columns.Count > 0 Then
            Dim lstItems As New List(Of ListViewItem)
            For Each elt As Element In Me.mLesElements
                'Créé une chaîne repésentant chaque cellule de l'élément.
                Dim cel(Me.LVTableau.Columns.Count - 1) As String
                If elt.LesValeurs Is Nothing Then
                    ' An element added with a name and a single value fills the first two columns.
                    ' Any further columns stay empty.
                    cel(0) = elt.Nom
                    If cel.Length > 1 AndAlso elt.Valeur IsNot Nothing Then cel(1) = elt.Valeur.ToString
                Else
                    ' Columns beyond the supplied values stay empty, and values past the last
                    ' column are dropped.
                    For i As Integer = 0 To Math.Min(elt.LesValeurs.Count, cel.Length) - 1
                        If elt.LesValeurs(i) IsNot Nothing Then cel(i) = elt.LesValeurs(i).ToString
                    Next
                End If
                'Créé un élément à partir des valeurs de l'élément et l'ajoute à la liste.
                Dim v As New ListViewItem(cel)
                ' The row keeps its source Element so that a row can be traced back to its
                ' element.
                v.Tag = elt
                lstItems.Add(v)
            Next
            Me.LVTableau.Items.AddRange(lstItems.ToArray)
        End If
        Me.RedimensionnerColonnes()
        Me.LVTableau.EndUpdate()
    End Sub
    ''' <summary>
    ''' Redimenssionner les colonnes du tableau.
    ''' </summary>
    Private Sub RedimensionnerColonnes()
        For Each col As ColumnHeader In Me.LVTableau.Columns
            Dim cur_width As Integer = 0
            ' The column takes the wider of its content and header widths. For example, content
            ' 150 and header 100 gives 150; content 80 and header 120 gives 120.
            col.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            cur_width = col.Width
            col.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            If col.Width < cur_width Then
                col.Width = cur_width
            End If
        Next
    End Sub

    Private Sub FRMValeurs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Rows are built only here. Elements added or modified after Load do not appear in the
        ' table.
        Me.RemplirLesElements()
    End Sub
    ''' <summary>
    ''' Clique sur le bouton fermer.
    ''' </summary>
    Private Sub BTNFermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNFermer.Click
        Me.mDialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
