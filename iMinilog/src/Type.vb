''' <summary>
''' Type (sous-modèle) d'un iMinilide, tel qu'enregistré avec l'appareil. Aucun : l'appareil n'en
''' précise pas, et seul le type d'appareil est affiché.
''' </summary>
Public Enum Type
    Aucun = 0
End Enum
