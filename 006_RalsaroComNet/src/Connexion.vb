''' <summary>
''' Checks of the IPv4 addresses and subnet masks that a user types, in dotted decimal form.
''' </summary>
Public Module Connexion

    ''' <summary>
    ''' Four numbers from 0 to 255, written with 1 to 3 digits, separated by dots.
    ''' </summary>
    Public Function AdresseIPValide(ByVal adresse As String) As Boolean
        If adresse Is Nothing Then Return False
        Dim parties As String() = adresse.Split("."c)
        If parties.Length <> 4 Then Return False
        For Each partie As String In parties
            If partie.Length < 1 OrElse partie.Length > 3 OrElse Not partie.All(Function(c) c >= "0"c AndAlso c <= "9"c) OrElse CInt(partie) > 255 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' A valid address whose bits are ones from the left then only zeros (255.255.255.0), 0.0.0.0
    ''' excepted.
    ''' </summary>
    Public Function AdresseReseauValide(ByVal masque As String) As Boolean
        If Not AdresseIPValide(masque) Then Return False
        Dim bits As UInteger = 0
        For Each partie As String In masque.Split("."c)
            bits = (bits << 8) Or CUInt(partie)
        Next
        Dim zeros As UInteger = Not bits
        Return bits <> 0 AndAlso (zeros And (zeros + 1UI)) = 0
    End Function

End Module
