' A user control whose button clicks are each relayed as a matching parameterless event, so the
' hosting form subscribes and performs the move or the Monde action itself.
Imports System.Drawing.Imaging
Imports ImageMagick
Imports System.Math
Imports System.Drawing.Drawing2D

Public Class LidePlanControleMince
    ''' <summary>
    ''' These events carry no step size or direction value, so each subscriber decides how far to
    ''' move.
    ''' </summary>
    Public Event DeplamentHaut()
    Public Event DeplamentBas()
    Public Event DeplamentGauche()
    Public Event DeplamentDroite()
    Public Event Monde()

    ''' <summary>
    ''' Raised on every click without any check, so repeated clicks raise the event repeatedly.
    ''' </summary>
    Private Sub BTNMonde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNMonde.Click
        RaiseEvent Monde()
    End Sub

    Private Sub BTNDeplHaut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplHaut.Click
        RaiseEvent DeplamentHaut()
    End Sub

    Private Sub BTNDeplBas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplBas.Click
        RaiseEvent DeplamentBas()
    End Sub

    Private Sub BTNDeplGauche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplGauche.Click
        RaiseEvent DeplamentGauche()
    End Sub

    Private Sub BTNDeplDroite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDeplDroite.Click
        RaiseEvent DeplamentDroite()
    End Sub
End Class
