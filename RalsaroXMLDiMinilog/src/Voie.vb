' Builds a list of Voie objects for an iMinilide by sending it a "getVoies" request and turning
' each reply row into one Voie. Each field of a row is matched by its short name and copied into
' the inherited members, and fields with other names are ignored. The cycle fields are gathered
' while the row is read, and a Cycle is built only once the whole row is done.
Imports Ralsaro.Com.XMLD
Imports Ralsaro.iMinilog

Public Class Voie
    Inherits Global.Ralsaro.iMinilog.Voie

    ''' <summary>
    ''' Each call sends one request and returns a new list with one Voie per reply row, in reply
    ''' order, so a reply with no rows gives an empty list.
    ''' </summary>
    Public Shared Function GetLesVoies(ByVal im As iMinilide) As List(Of Voie)
        Dim lesVoies As New List(Of Voie)

        Dim xmlCom As XMLDCom = Constantes.CreerXMLDComiMinilide(im)
        xmlCom.setAction(XMLDCom.eTypeDonnees.DEMANDE, "getVoies")

        Dim xmldrep As XMLDReponse = xmlCom.EnvoyerDemande()

        For Each ligne As XMLDLigne In xmldrep.LesLignes
            Dim aVoie = New Voie
            ' These hold the cycle fields until the row ends, because CL and CVD may come before
            ' or after CD.
            Dim cycleEnCours As Boolean = False
            Dim cyDate As Date = Nothing
            Dim cyNo As String = ""
            Dim cyEnc As Double = Double.NaN
            For Each champ As XMLDChamp In ligne.LesChamps
                Select Case champ.Nom
                    Case "I"
                        aVoie.mNumero = champ.ValeurInteger
                    Case "F"
                        ' Only the exact text "1" sets the flag, and any other value clears it.
                        aVoie.mAffichee = champ.Valeur = "1"
                    Case "N"
                        aVoie.mNom = champ.Valeur
                    Case "T"
                        aVoie.mType = Voie.IntegerToeType(champ.ValeurInteger)
                    Case "EF"
                        aVoie.mEtatFermer = champ.Valeur
                    Case "EO"
                        aVoie.mEtatOuvert = champ.Valeur
                    Case "A"
                        aVoie.mControleAlarme = champ.Valeur = "1"
                    Case "AH"
                        aVoie.mAlarmeSeuilHaut = champ.ValeurDouble
                    Case "AB"
                        aVoie.mAlarmeSeuilBas = champ.ValeurDouble
                    Case "AD"
                        aVoie.mAlarmeDelai = champ.ValeurInteger
                    Case "E"
                        aVoie.mEtatAlarme = iMinilide.IntegerToeEtat(champ.ValeurInteger)
                    Case "V"
                        aVoie.mValeurEnCours = champ.ValeurDouble
                    Case "U"
                        aVoie.mLibelleUnite = champ.Valeur
                    Case "S"
                        aVoie.mSigleUnite = champ.Valeur
                    Case "CD"
                        ' A cycle is kept only if CD is present, so CL or CVD without CD are
                        ' dropped.
                        cycleEnCours = True
                        cyDate = champ.ValeurDate
                    Case "CL"
                        cyNo = champ.Valeur
                    Case "CVD"
                        cyEnc = champ.ValeurDouble
                End Select
            Next

            ' If CL or CVD was missing, the cycle gets an empty number or NaN.
            If (cycleEnCours) Then
                ' The device gives the start in its own zone; the cycle holds it in UTC.
                aVoie.mCycleEnCours = New Cycle(TimeZoneInfo.ConvertTimeToUtc(cyDate, iMinilide.UnixTZToTimeZoneInfo(im.TZ)), cyNo, cyEnc)
            End If

            lesVoies.Add(aVoie)
        Next
        Return lesVoies
    End Function

End Class
