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
                    resourceMan = New Global.System.Resources.ResourceManager("Ralsaro.SQLite.iMinilog.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ON_FILE_PER_CHANNEL_METHOD_ALREADY_SET() As String
            Get
                Return ResourceManager.GetString("ON_FILE_PER_CHANNEL_METHOD_ALREADY_SET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TABLE_MESURES_METHOD_UNMANAGED() As String
            Get
                Return ResourceManager.GetString("TABLE_MESURES_METHOD_UNMANAGED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TENTATIVE_REQUETE_CPT_ECHOUEE() As String
            Get
                Return ResourceManager.GetString("TENTATIVE_REQUETE_CPT_ECHOUEE", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
