Namespace My.Resources

    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Ralsaro.iMinilog.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ACQUITTEE() As String
            Get
                Return ResourceManager.GetString("ACQUITTEE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ALARME() As String
            Get
                Return ResourceManager.GetString("ALARME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ALARME_BASSE() As String
            Get
                Return ResourceManager.GetString("ALARME_BASSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ALARME_HAUTE() As String
            Get
                Return ResourceManager.GetString("ALARME_HAUTE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTACT() As String
            Get
                Return ResourceManager.GetString("CONTACT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FERME() As String
            Get
                Return ResourceManager.GetString("FERME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INCONNU() As String
            Get
                Return ResourceManager.GetString("INCONNU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NORMAL() As String
            Get
                Return ResourceManager.GetString("NORMAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OUVERT() As String
            Get
                Return ResourceManager.GetString("OUVERT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TEMPERATURE() As String
            Get
                Return ResourceManager.GetString("TEMPERATURE", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
