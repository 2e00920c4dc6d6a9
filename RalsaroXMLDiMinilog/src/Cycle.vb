Imports Ralsaro.iMinilog
Imports Ralsaro.Com.XMLD

''' <summary>
''' Cycle read from the device's web interface.
''' </summary>
Public Class Cycle
    Inherits Ralsaro.iMinilog.Cycle

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The cycle in progress on a channel, as getVoies gives it.
    ''' </summary>
    Friend Sub New(ByVal dateheure_debut As DateTime, ByVal libelle As String, ByVal valeur_debut As Double)
        MyBase.New(dateheure_debut, libelle, valeur_debut)
    End Sub

    ''' <summary>
    ''' Fields that are missing keep their defaults, and unknown names are ignored. A type other
    ''' than 0, 1 or 2 reads as Inconnu.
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
                Case "L"
                    mLibelle = c.Valeur
                Case "T"
                    Select Case c.ValeurInteger()
                        Case 0, 1, 2
                            mTypeCycle = CType(c.ValeurInteger(), eTypeCycle)
                        Case Else
                            mTypeCycle = eTypeCycle.Inconnu
                    End Select
                Case "VD"
                    mValeurDebut = c.ValeurDouble()
                Case "VF"
                    mValeurFin = c.ValeurDouble()
            End Select
        Next

    End Sub

    Private Shared Function GetLesCycles(ByVal com As XMLDCom) As System.Collections.Generic.List(Of Cycle)

        Dim lc As New System.Collections.Generic.List(Of Cycle)
        Dim rep As XMLDReponse = com.EnvoyerDemande()
        For Each l In rep.LesLignes
            Dim c As New Cycle()
            c.FromXMLDLigne(l)
            lc.Add(c)
        Next
        Return lc

    End Function

    ''' <summary>
    ''' Cycles numbered after numero, oldest first.
    ''' </summary>
    Public Shared Function GetLesCyclesApres(ByVal im As iMinilide, ByVal numero As Int64) As System.Collections.Generic.List(Of Cycle)

        Dim com As XMLDCom = Constantes.CreerXMLDComiMinilide(im)
        com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "getCyclesApres")
        com.addParametre("numero", numero.ToString())
        Return GetLesCycles(com)

    End Function

    ''' <summary>
    ''' Cycles numbered before numero, newest first. When numero is 0 or negative, the parameter is
    ''' left out and the device gives its latest cycles.
    ''' </summary>
    Public Shared Function GetLesCyclesAvant(ByVal im As iMinilide, Optional ByVal numero As Int64 = 0) As System.Collections.Generic.List(Of Cycle)

        Dim com As XMLDCom = Constantes.CreerXMLDComiMinilide(im)
        com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "getCyclesAvant")
        If (numero > 0) Then
            com.addParametre("numero", numero.ToString())
        End If
        Return GetLesCycles(com)

    End Function

    ''' <summary>
    ''' The latest cycle of each channel that has one, finished or not.
    ''' </summary>
    Public Shared Function GetDernierCycleDeChaqueVoie(ByVal im As iMinilide) As System.Collections.Generic.List(Of Cycle)

        Dim com As XMLDCom = Constantes.CreerXMLDComiMinilide(im)
        com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "getDernierCycleDeChaqueVoie")
        Return GetLesCycles(com)

    End Function

End Class
