''' <summary>
''' Contrôles des adresses saisies pour la configuration réseau d'un appareil (adresse IP, masque de
''' sous-réseau, passerelle, DNS).
''' </summary>
Public Class Connexion

    ''' <summary>
    ''' Vrai pour une adresse IPv4 écrite en quatre nombres de 0 à 255 séparés par des points.
    ''' </summary>
    Public Shared Function AdresseIPValide(ByVal adresse As String) As Boolean
        Dim parties() As String = adresse.Split("."c)
        If parties.Length <> 4 Then Return False
        For Each partie As String In parties
            Dim n As Integer
            If partie.Length = 0 OrElse partie.Length > 3 OrElse Not Integer.TryParse(partie, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, n) OrElse n > 255 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Vrai pour un masque de sous-réseau : une adresse valide dont les bits sont des 1 puis des 0.
    ''' </summary>
    Public Shared Function AdresseReseauValide(ByVal masque As String) As Boolean
        If Not AdresseIPValide(masque) Then Return False
        Dim valeur As Long = 0
        For Each partie As String In masque.Split("."c)
            valeur = valeur * 256 + CLng(partie)
        Next
        Dim inverse As Long = &HFFFFFFFFL - valeur
        Return (inverse And (inverse + 1)) = 0
    End Function

End Class
