''' <summary>
''' Élément des listes de Ralsaro.Controles.ListView (type que renvoie sa collection d'éléments).
''' </summary>
Public Class ListViewItem : Inherits System.Windows.Forms.ListViewItem
    ''' <summary>
    ''' Sous-élément portant sa propre icône, que ListView dessine devant son texte.
    ''' </summary>
    Public Shadows Class ListViewSubitem : Inherits System.Windows.Forms.ListViewItem.ListViewSubItem
        ''' <summary>
        ''' Index de l'icône dans la liste d'images de l'élément, -1 pour aucune.
        ''' </summary>
        Public Property ImageIndex As Integer = -1
    End Class

    Public Sub New(ByVal items As String())
        MyBase.New(items)
    End Sub

    Public Sub New(ByVal text As String)
        MyBase.New(text)
    End Sub
End Class
