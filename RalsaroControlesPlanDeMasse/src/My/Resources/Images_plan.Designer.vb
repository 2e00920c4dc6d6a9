Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The pictures of the site plan (Images_plan.resx): the icons and textures that
    '''  LidePlan2.GetImageLogiciel offers. Blank placeholders stand in for the pictures.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module Images_plan

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Ralsaro.Controles.PlanDeMasse.Images_plan", GetType(Images_plan).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property boitier_rouge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("boitier_rouge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property boitier_vert() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("boitier_vert", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property boitier_bleu() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("boitier_bleu", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property module_hf() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("module_hf", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property th() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("th", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property th_chaud() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("th_chaud", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property th_froid() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("th_froid", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icone_temperature_a_coeur() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icone_temperature_a_coeur", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icone_temperature_cuisson() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icone_temperature_cuisson", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icone_temperature_negative() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icone_temperature_negative", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icone_temperature_positive() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icone_temperature_positive", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icone_temperature_refroidissement() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icone_temperature_refroidissement", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icone_temperature_refroidissement_a_coeur() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icone_temperature_refroidissement_a_coeur", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icone_temperature() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icone_temperature", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property batterie() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("batterie", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property batterie_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("batterie_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bof() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bof", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bof_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bof_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bof2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bof2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fruits_et_legumes() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fruits_et_legumes", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fruits_et_legumes_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fruits_et_legumes_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fruits_et_legumes_2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fruits_et_legumes_2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fruits_et_legumes_2_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fruits_et_legumes_2_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property viande() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("viande", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property viande_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("viande_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property poisson() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("poisson", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property poisson_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("poisson_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property casserole() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("casserole", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property casserole_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("casserole_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property casserole2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("casserole2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property casserole2_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("casserole2_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property chambre_froide_2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chambre_froide_2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property chambre_froide() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chambre_froide", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property chambre_froide_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chambre_froide_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property congelateur() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("congelateur", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property congelateur_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("congelateur_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property vitrine_refrigeree() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("vitrine_refrigeree", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property couperet() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("couperet", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property couperet_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("couperet_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property coutellerie() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("coutellerie", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property coutellerie_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("coutellerie_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flexichef_mkn() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flexichef_mkn", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property four_convotherm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("four_convotherm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property four_mixte() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("four_mixte", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property four_mkn() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("four_mkn", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property vcc_racionnal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("vcc_racionnal", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property four() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("four", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property four_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("four_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cellule_acfri() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cellule_acfri", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property frigo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("frigo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property porte_ferme() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("porte_ferme", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property porte() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("porte", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property frigo_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("frigo_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fuite_gas2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fuite_gas2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gas() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gas", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gas_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gas_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hotte() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hotte", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hotte_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hotte_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property interrupteur() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("interrupteur", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property interrupteur2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("interrupteur2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lave_vaisselle() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lave_vaisselle", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lave_vaisselle_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lave_vaisselle_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lien() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lien", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property louche() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("louche", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property louche_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("louche_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property loupe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("loupe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property micro_onde() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("micro_onde", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property micro_onde_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("micro_onde_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pot_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pot_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property poubelle() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("poubelle", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property poubelle_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("poubelle_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property prise() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("prise", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property prise_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("prise_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property robinet() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("robinet", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property robinet_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("robinet_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spatule() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("spatule", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spatule_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("spatule_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property camion() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("camion", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property camion_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("camion_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property vaisselle() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("vaisselle", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property vaisselle_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("vaisselle_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property verre_doseur() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("verre_doseur", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property verre_doseur_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("verre_doseur_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoom_out() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoom_out", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoom_in() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoom_in", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoom_texture() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoom_texture", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Raccourci_256_sans_fond() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Raccourci_256_sans_fond", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
