' Declares a window contract that builds a MigraDoc export document with a preferred page
' orientation.
Imports MigraDocCore.DocumentObjectModel

Public Interface IFenetreExportable

    ReadOnly Property OrientationPourTraitementDeTexte() As Orientation

    Function GenererDocumentExport(Optional ByVal orientation As Orientation = Orientation.Landscape) As Document
End Interface
