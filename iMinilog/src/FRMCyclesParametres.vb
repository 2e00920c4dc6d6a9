' Form that stores the iMinilide passed to its constructor in a private field; its two event
' procedures have empty bodies.
Imports Ralsaro.XMLD.iMinilog
Public Class FRMCyclesParametres

    Sub New(ByVal im As iMinilide)
        InitializeComponent()
        mIminilide = im
    End Sub

    Private mIminilide As iMinilide

    Private Sub FRMCyclesParametres_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub LVProduits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
