Imports Ralsaro.Com.XMLD

''' <summary>
''' Connection to the devices: their XMLD server and the address of the UDP search.
''' </summary>
Public Module Constantes

    ''' <summary>
    ''' General preference (Ralsaro.Sys) holding the address that the UDP search and the settings
    ''' are sent to. When it is empty they are broadcast to the whole local network.
    ''' </summary>
    Public Const NOM_PREFERENCE_ADRESSE_BROADCAST As String = "AdresseBroadcastUDP"
    Public Const ADRESSE_BROADCAST_DEFAUT As String = "255.255.255.255"

    Public Function AdresseBroadcast() As String
        Dim adresse As String = Ralsaro.Sys.Preference.GetPreferenceGenerale(NOM_PREFERENCE_ADRESSE_BROADCAST)
        If adresse.Length > 0 Then
            Return adresse
        End If
        Return ADRESSE_BROADCAST_DEFAUT
    End Function

    ''' <summary>
    ''' The device's XMLD server at http://address/serveurxmld. Like the device's own request, the
    ''' timeout given when the device was built applies only when it is positive.
    ''' </summary>
    Public Function CreerXMLDComiMinilide(ByVal im As iMinilide) As XMLDCom
        Dim com As XMLDCom = New XMLDCom("http://" + im.Adresse + "/serveurxmld")
        If im.TimeOut > 0 Then
            com.TimeOut = im.TimeOut
        End If
        Return com
    End Function

End Module
