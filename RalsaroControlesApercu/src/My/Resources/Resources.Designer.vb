Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Ralsaro.Controles.Apercu.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property APERCU_AVANT_IMPRESSION() As String
            Get
                Return ResourceManager.GetString("APERCU_AVANT_IMPRESSION")
            End Get
        End Property

        Friend ReadOnly Property AUTRE() As String
            Get
                Return ResourceManager.GetString("AUTRE")
            End Get
        End Property

        Friend ReadOnly Property FORMAT_PDF() As String
            Get
                Return ResourceManager.GetString("FORMAT_PDF")
            End Get
        End Property

        Friend ReadOnly Property FORMAT_RTF() As String
            Get
                Return ResourceManager.GetString("FORMAT_RTF")
            End Get
        End Property

        Friend ReadOnly Property loupe_page() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("loupe_page"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoom_moins() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoom_moins"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoom_plus() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoom_plus"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property page_blanche() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("page_blanche"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property page_blanche_horizontal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("page_blanche_horizontal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property precedent() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("precedent"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property suivant() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("suivant"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property traitement_de_texte() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("traitement_de_texte"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pdf() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pdf"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property email() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("email"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property imprimante() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imprimante"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property croix() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("croix"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
