''' <summary>
''' The event carries no data beyond its sender.
''' </summary>
Public Interface IActionAnnullable

    ''' <summary>
    ''' Déclanchée lorsque l'action est annulée (et donc que la fenêtre doit être refermée)
    ''' </summary>
    Event OnActionAnnullable(ByVal sender As Object, ByVal e As EventArgs)

End Interface
