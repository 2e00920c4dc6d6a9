Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Ralsaro.Controles.PlanDeMasse.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property acquitter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("acquitter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property alarme_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("alarme_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property alarme_b() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("alarme_b", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property annulation_zoom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("annulation_zoom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Aucune autre page.
        '''</summary>
        Friend ReadOnly Property AUCUN_ECRANS() As String
            Get
                Return ResourceManager.GetString("AUCUN_ECRANS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Capteur.
        '''</summary>
        Friend ReadOnly Property CAPTEUR() As String
            Get
                Return ResourceManager.GetString("CAPTEUR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chargement1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chargement1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property coller() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coller", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Copier le style de l&apos;objet sélectionné.
        '''</summary>
        Friend ReadOnly Property COLLER_STYLE() As String
            Get
                Return ResourceManager.GetString("COLLER_STYLE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property copier() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copier", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Copier le style de l&apos;objet sélectionné.
        '''</summary>
        Friend ReadOnly Property COPIER_STYLE() As String
            Get
                Return ResourceManager.GetString("COPIER_STYLE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property couleur() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("couleur", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property croix() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("croix", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property documentation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("documentation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property enregistrer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("enregistrer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Erreur.
        '''</summary>
        Friend ReadOnly Property ERREUR() As String
            Get
                Return ResourceManager.GetString("ERREUR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à échec de l&apos;ouverture de la documentation.
        ''' Veuillez vérifier que la documentation est située dans le répertoire d&apos;applicat [le reste de la chaîne a été tronqué]&quot;; .
        '''</summary>
        Friend ReadOnly Property ERREUR_DOCUMENTATION_NON_TROUVEE() As String
            Get
                Return ResourceManager.GetString("ERREUR_DOCUMENTATION_NON_TROUVEE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à L&apos;image de fond est erronée. Veuillez spécifer un fichier autre qu&apos;un SVG.
        '''</summary>
        Friend ReadOnly Property ERREUR_ESSAYEZ_AUTRE_IMAGE() As String
            Get
                Return ResourceManager.GetString("ERREUR_ESSAYEZ_AUTRE_IMAGE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à L&apos;image n&apos;a pas pu être chargée en tant qu&apos;arrière plan.
        '''</summary>
        Friend ReadOnly Property ERREUR_IMAGE_NA_PAS_PU_ETRE_CHARGEE() As String
            Get
                Return ResourceManager.GetString("ERREUR_IMAGE_NA_PAS_PU_ETRE_CHARGEE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à échec de l&apos;ouverture de la documentation du contrôle. Veuillez vérifier que la documentation est située dans le répertoire d&apos;application..
        '''</summary>
        Friend ReadOnly Property ERREUR_OUVERTURE_DOCUMENTATION() As String
            Get
                Return ResourceManager.GetString("ERREUR_OUVERTURE_DOCUMENTATION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Echec de l&apos;affichage de la fenêtre de configuration..
        '''</summary>
        Friend ReadOnly Property ERREUR_OUVERTURE_FENETRE_CONFIG() As String
            Get
                Return ResourceManager.GetString("ERREUR_OUVERTURE_FENETRE_CONFIG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fleche_bas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fleche_bas", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fleche_droite() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fleche_droite", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fleche_gauche() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fleche_gauche", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fleche_haut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fleche_haut", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property groupe_selection() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("groupe_selection", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property groupe_selection_annuler() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("groupe_selection_annuler", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Horizontale.
        '''</summary>
        Friend ReadOnly Property HORIZONTALE() As String
            Get
                Return ResourceManager.GetString("HORIZONTALE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property image_import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("image_import", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property image_selection() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("image_selection", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Information.
        '''</summary>
        Friend ReadOnly Property INFORMATION() As String
            Get
                Return ResourceManager.GetString("INFORMATION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Ecran paramétré.
        '''</summary>
        Friend ReadOnly Property LIEN_ECRAN() As String
            Get
                Return ResourceManager.GetString("LIEN_ECRAN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Documentation.pdf.
        '''</summary>
        Friend ReadOnly Property NOM_PDF_DOCUMENTATION() As String
            Get
                Return ResourceManager.GetString("NOM_PDF_DOCUMENTATION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Opacité.
        '''</summary>
        Friend ReadOnly Property OPACITE() As String
            Get
                Return ResourceManager.GetString("OPACITE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ordre_bas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ordre_bas", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ordre_haut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ordre_haut", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property parametres() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("parametres", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property police() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("police", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Poste.
        '''</summary>
        Friend ReadOnly Property POSTE() As String
            Get
                Return ResourceManager.GetString("POSTE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Sélectionnez l&apos;image à importer.
        '''</summary>
        Friend ReadOnly Property SELECTION_IMAGE() As String
            Get
                Return ResourceManager.GetString("SELECTION_IMAGE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Sélectionnez un objet dans la liste à droite.
        '''</summary>
        Friend ReadOnly Property SELECTIONNER_OBJET_DANS_LA_LISTE() As String
            Get
                Return ResourceManager.GetString("SELECTIONNER_OBJET_DANS_LA_LISTE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Supprimer.
        '''</summary>
        Friend ReadOnly Property SUPPRIMER() As String
            Get
                Return ResourceManager.GetString("SUPPRIMER", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property valider() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("valider", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Verticale.
        '''</summary>
        Friend ReadOnly Property VERTICALE() As String
            Get
                Return ResourceManager.GetString("VERTICALE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à Veuillez d&apos;abord créer un écran, ainsi vous pourrez ajouter des objets dessus..
        '''</summary>
        Friend ReadOnly Property VOUS_DEVEZ_DABORD_CREER_UN_ECRAN() As String
            Get
                Return ResourceManager.GetString("VOUS_DEVEZ_DABORD_CREER_UN_ECRAN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property world() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("world", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property zoom_moins() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoom_moins", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property zoom_plus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoom_plus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property zoom_selection() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoom_selection", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
