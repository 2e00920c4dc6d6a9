' Fetches measurements from a device over XMLD and turns each returned CSV line into a Mesure.
' Each shared Get function opens an XMLDCom for the device, sets a CSV-only action, sends the
' request, and gives every line to FromXMLDLigne on a new Mesure tagged with the device's serial
' number. The three functions differ only in action name and parameters: after a number, before a
' number, or between two dates.
Imports Ralsaro.iMinilog
Imports Ralsaro.Com.XMLD

Public Class Mesure
    Inherits Ralsaro.iMinilog.Mesure

    Public Sub New()
    End Sub

    Private Sub FromXMLDLigne(ByVal l As XMLDLigne)

        For Each c In l.LesChamps
            Select Case c.Nom
                Case "I"
                    mNumero = c.ValeurInteger()
                Case "V"
                    mNumeroVoie = c.ValeurInteger()
                Case "D"
                    ' The round trip returns a value of Kind Local. A date already marked Utc is
                    ' shifted to local time; an Unspecified or Local date keeps its clock time
                    ' except around daylight-saving changes.
                    mDateHeureMesure = c.ValeurDate().ToUniversalTime().ToLocalTime()
                Case "M"
                    mValeur = c.ValeurDouble()
                Case "E"
                    mEtatAlarme = iMinilide.IntegerToeEtat(c.ValeurInteger())
            End Select
        Next

    End Sub

    Public Shared Function GetLesMesuresApres(ByVal im As iMinilide, ByVal numero As Int64) As System.Collections.Generic.List(Of Mesure)

        Dim lm As New System.Collections.Generic.List(Of Mesure)

        Dim com As XMLDCom = constantes.CreerXMLDComiMinilide(im)
        com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "getMesuresApres")
        com.addParametre("numero", numero.ToString())
        Dim rep As XMLDReponse = com.EnvoyerDemande()
        For Each l In rep.LesLignes
            Dim m As New Mesure()
            m.mNumeroiMinilide = im.NumeroSerie
            m.FromXMLDLigne(l)
            lm.Add(m)
        Next
        Return lm

    End Function

    ''' <summary>
    ''' The number is optional and is sent only when it is above 0. With 0 or a negative value, the
    ''' request carries no numero parameter at all.
    ''' </summary>
    Public Shared Function GetLesMesuresAvant(ByVal im As iMinilide, Optional ByVal numero As Int64 = 0) As System.Collections.Generic.List(Of Mesure)

        Dim lm As New System.Collections.Generic.List(Of Mesure)

        Dim com As XMLDCom = constantes.CreerXMLDComiMinilide(im)
        com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "getMesuresAvant")
        If (numero > 0) Then
            com.addParametre("numero", numero.ToString())
        End If
        Dim rep As XMLDReponse = com.EnvoyerDemande()
        For Each l In rep.LesLignes
            Dim m As New Mesure()
            m.mNumeroiMinilide = im.NumeroSerie
            m.FromXMLDLigne(l)
            lm.Add(m)
        Next
        Return lm

    End Function

    Public Shared Function GetLesMesuresSurPeriode(ByVal im As Ralsaro.iMinilog.iMinilide, ByVal date_debut As DateTime, ByVal date_fin As DateTime) As System.Collections.Generic.List(Of Ralsaro.iMinilog.Mesure)

        Dim lm As New System.Collections.Generic.List(Of Ralsaro.iMinilog.Mesure)

        ' Builds the connection directly from the device address and the /serveurxmld path, rather
        ' than through constantes.CreerXMLDComiMinilide as the two functions above do.
        Dim com As XMLDCom = New XMLDCom("http://" + im.Adresse + "/serveurxmld")
        com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "getMesuresPeriode")
        com.addParametre("DateDebut", date_debut)
        com.addParametre("DateFin", date_fin)
        Dim rep As XMLDReponse = com.EnvoyerDemande()
        For Each l In rep.LesLignes
            Dim m As New Mesure()
            m.mNumeroiMinilide = im.NumeroSerie
            m.FromXMLDLigne(l)
            lm.Add(m)
        Next
        Return lm

    End Function

End Class
