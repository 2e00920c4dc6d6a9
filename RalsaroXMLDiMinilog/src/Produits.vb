' Reads and writes a device's product list through XMLD CSV-only actions. GetLesProduits sends
' getProduits and builds one Produits per returned line from fields C and N. SetLesProduits sends
' setProduits in a single request carrying every product.
Imports Ralsaro.iMinilog
Imports Ralsaro.Com.XMLD

Public Class Produits
    Inherits Ralsaro.iMinilog.Produits

    Public Sub New()
    End Sub

    Public Shared Function GetLesProduits(ByVal im As iMinilide) As List(Of Produits)

        Dim lp As New List(Of Produits)

        Dim com As XMLDCom = constantes.CreerXMLDComiMinilide(im)
        com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "getProduits")
        Dim rep As XMLDReponse = com.EnvoyerDemande()
        For Each l In rep.LesLignes
            Dim p As New Produits
            For Each c In l.LesChamps
                Select Case c.Nom
                    Case "C"
                        p.mCode = c.Valeur
                    Case "N"
                        ' The name is HTML-decoded, so entities such as &amp; become their
                        ' characters; the code is kept exactly as received.
                        p.mNom = System.Web.HttpUtility.HtmlDecode(c.Valeur)
                End Select
            Next
            lp.Add(p)
        Next
        Return lp

    End Function

    Public Shared Sub SetLesProduits(ByVal im As iMinilide, ByVal les_produits As List(Of Ralsaro.iMinilog.Produits))

        Dim com As XMLDCom = constantes.CreerXMLDComiMinilide(im)
        com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "setProduits")
        ' For each product, addParametreAdditionnelDernierParametre is called right after its
        ' addParametre, so each code follows its name in list order. An empty list sends the
        ' action with no parameters.
        For Each p As Ralsaro.iMinilog.Produits In les_produits
            com.addParametre("N", p.Nom)
            com.addParametreAdditionnelDernierParametre("code", p.Code)
        Next
        ' The reply is not read; only an exception from EnvoyerDemande signals a failure.
        com.EnvoyerDemande()

    End Sub

End Class
