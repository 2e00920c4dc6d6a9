''' <summary>
''' Contract for windows that write their content to an image file path.
''' </summary>
Public Interface IFenetreExportableImage

    Sub CreerFichierImage(ByVal chemin_fichier_image As String)
End Interface
