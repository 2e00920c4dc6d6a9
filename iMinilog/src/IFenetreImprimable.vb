' Friend contract for windows that print with given printer settings or preview.
Imports System.Drawing.Printing

Friend Interface IFenetreImprimable

    Sub Imprimer(ByVal parametres_impression As PrinterSettings)

    Sub Apercu()
End Interface
