Imports Ralsaro.iMinilog
Imports Ralsaro.Com.XMLD

''' <summary>
''' Alarm read from the device's web interface.
''' </summary>
Public Class Alarme
    Inherits Ralsaro.iMinilog.Alarme

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fields that are missing keep their defaults, and unknown names are ignored. Dates are read
    ''' like those of the measures.
    ''' </summary>
    Private Sub FromXMLDLigne(ByVal l As XMLDLigne)

        For Each c In l.LesChamps
            Select Case c.Nom
                Case "I"
                    mNumero = c.ValeurInteger()
                Case "V"
                    mNumeroVoie = c.ValeurInteger()
                Case "D"
                    mDateHeureDebut = c.ValeurDate().ToUniversalTime().ToLocalTime()
                Case "F"
                    mDateHeureFin = c.ValeurDate().ToUniversalTime().ToLocalTime()
                Case "A"
                    mDateHeureAcquitte = c.ValeurDate().ToUniversalTime().ToLocalTime()
            End Select
        Next

    End Sub

    Private Shared Function GetLesAlarmes(ByVal com As XMLDCom) As System.Collections.Generic.List(Of Alarme)

        Dim la As New System.Collections.Generic.List(Of Alarme)
        Dim rep As XMLDReponse = com.EnvoyerDemande()
        For Each l In rep.LesLignes
            Dim a As New Alarme()
            a.FromXMLDLigne(l)
            la.Add(a)
        Next
        Return la

    End Function

    ''' <summary>
    ''' Alarms numbered after numero, oldest first.
    ''' </summary>
    Public Shared Function GetLesAlarmesApres(ByVal im As iMinilide, ByVal numero As Int64) As System.Collections.Generic.List(Of Alarme)

        Dim com As XMLDCom = Constantes.CreerXMLDComiMinilide(im)
        com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "getAlarmesApres")
        com.addParametre("numero", numero.ToString())
        Return GetLesAlarmes(com)

    End Function

    ''' <summary>
    ''' Alarms numbered before numero, newest first. When numero is 0 or negative, the parameter is
    ''' left out and the device gives its latest alarms.
    ''' </summary>
    Public Shared Function GetLesAlarmesAvant(ByVal im As iMinilide, Optional ByVal numero As Int64 = 0) As System.Collections.Generic.List(Of Alarme)

        Dim com As XMLDCom = Constantes.CreerXMLDComiMinilide(im)
        com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "getAlarmesAvant")
        If (numero > 0) Then
            com.addParametre("numero", numero.ToString())
        End If
        Return GetLesAlarmes(com)

    End Function

    ''' <summary>
    ''' Accepts the base device type, like Mesure.GetLesMesuresSurPeriode, so the connection is
    ''' built directly from the address and any default timeout applies.
    ''' </summary>
    Public Shared Function GetLesAlarmesSurPeriode(ByVal im As Ralsaro.iMinilog.iMinilide, ByVal date_debut As DateTime, ByVal date_fin As DateTime) As System.Collections.Generic.List(Of Ralsaro.iMinilog.Alarme)

        Dim com As XMLDCom = New XMLDCom("http://" + im.Adresse + "/serveurxmld")
        com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "getAlarmesPeriode")
        com.addParametre("DateDebut", date_debut)
        com.addParametre("DateFin", date_fin)
        Dim la As New System.Collections.Generic.List(Of Ralsaro.iMinilog.Alarme)
        la.AddRange(GetLesAlarmes(com))
        Return la

    End Function

    ''' <summary>
    ''' The latest alarm of each channel that has one.
    ''' </summary>
    Public Shared Function GetDerniereAlarmeDeChaqueVoie(ByVal im As iMinilide) As System.Collections.Generic.List(Of Alarme)

        Dim com As XMLDCom = Constantes.CreerXMLDComiMinilide(im)
        com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "getDerniereAlarmeDeChaqueVoie")
        Return GetLesAlarmes(com)

    End Function

End Class
