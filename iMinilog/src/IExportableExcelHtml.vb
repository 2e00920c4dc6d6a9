''' <summary>
''' Implemented by views that export their values to an xlsx or HTML file. With the defaults, values
''' are taken every minute with no offset.
''' </summary>
Public Interface IExportableExcelHtml


    ''' <summary>
    ''' Génère le fichier Excel (xlsx)
    ''' </summary>
    ''' <param name="chemin_fichier_excel">Chemin du fichier</param>
    ''' <param name="frequences_minutes_a_recuperer">>La fréquence en minutes des valeurs à prendre en compte</param>
    ''' <param name="delta_minute">Le delta en minutes par rapport au niveau des secondes par rapport au "frequences_minutes_a_recuperer</param>
    Sub GenererFichierExcel(ByVal chemin_fichier_excel As String, Optional ByVal frequences_minutes_a_recuperer As Integer = 1, Optional ByVal delta_minute As Integer = 0)

    ''' <summary>
    ''' Génère le fichier HTML
    ''' </summary>
    ''' <param name="chemin_fichier_html">Chemin du fichier</param>
    ''' <param name="frequences_minutes_a_recuperer">>La fréquence en minutes des valeurs à prendre en compte</param>
    ''' <param name="delta_minute">Le delta en minutes par rapport au niveau des secondes par rapport au "frequences_minutes_a_recuperer</param>
    Sub GenererFichierHtml(ByVal chemin_fichier_html As String, Optional ByVal frequences_minutes_a_recuperer As Integer = 1, Optional ByVal delta_minute As Integer = 0)
End Interface
