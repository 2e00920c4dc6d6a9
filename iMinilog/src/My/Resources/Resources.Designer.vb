Namespace My.Resources
    
    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("iMinilog.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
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
        
        Friend ReadOnly Property A_L_INSTANT() As String
            Get
                Return ResourceManager.GetString("A_L_INSTANT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property A_PROPOS_DE_IMINILOG() As String
            Get
                Return ResourceManager.GetString("A_PROPOS_DE_IMINILOG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property acquitte() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("acquitte", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ACQUITTER_ALARME() As String
            Get
                Return ResourceManager.GetString("ACQUITTER_ALARME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ACTIVER() As String
            Get
                Return ResourceManager.GetString("ACTIVER", resourceCulture)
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
        
        Friend ReadOnly Property ADRESSE_IP() As String
            Get
                Return ResourceManager.GetString("ADRESSE_IP", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ADRESSE_IP_DNS_INVALIDE() As String
            Get
                Return ResourceManager.GetString("ADRESSE_IP_DNS_INVALIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ADRESSE_IP_IMINILIDE_INVALIDE() As String
            Get
                Return ResourceManager.GetString("ADRESSE_IP_IMINILIDE_INVALIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ADRESSE_IP_PASSERELLE_INVALIDE() As String
            Get
                Return ResourceManager.GetString("ADRESSE_IP_PASSERELLE_INVALIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AFFICHER_ALARME_GRAPHIQUE() As String
            Get
                Return ResourceManager.GetString("AFFICHER_ALARME_GRAPHIQUE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AFFICHER_CONFIGURATION_PAGE_WEB() As String
            Get
                Return ResourceManager.GetString("AFFICHER_CONFIGURATION_PAGE_WEB", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AFFICHER_CONFIGURATION_VOIE_PAGE_WEB() As String
            Get
                Return ResourceManager.GetString("AFFICHER_CONFIGURATION_VOIE_PAGE_WEB", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AFFICHER_ETAT_PAGE_WEB() As String
            Get
                Return ResourceManager.GetString("AFFICHER_ETAT_PAGE_WEB", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AFFICHER_GRAPHIQUE() As String
            Get
                Return ResourceManager.GetString("AFFICHER_GRAPHIQUE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AFFICHER_LES_VOIES_MESURES() As String
            Get
                Return ResourceManager.GetString("AFFICHER_LES_VOIES_MESURES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AFFICHER_TABLEAU_VALEURS() As String
            Get
                Return ResourceManager.GetString("AFFICHER_TABLEAU_VALEURS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AJOUTER_IMAGE() As String
            Get
                Return ResourceManager.GetString("AJOUTER_IMAGE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AJOUTER_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("AJOUTER_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property alarme() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("alarme", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ALARME_EN_COURS() As String
            Get
                Return ResourceManager.GetString("ALARME_EN_COURS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ALARMES() As String
            Get
                Return ResourceManager.GetString("ALARMES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ALARMES_DU() As String
            Get
                Return ResourceManager.GetString("ALARMES_DU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ALARMES_DU_AU() As String
            Get
                Return ResourceManager.GetString("ALARMES_DU_AU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ARRET_THREAD_RECUPERATION_INFORMATIONS_IMINILIDES() As String
            Get
                Return ResourceManager.GetString("ARRET_THREAD_RECUPERATION_INFORMATIONS_IMINILIDES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AU() As String
            Get
                Return ResourceManager.GetString("AU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AUCUN() As String
            Get
                Return ResourceManager.GetString("AUCUN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AUCUN_CAPTEUR_SELECTIONNE() As String
            Get
                Return ResourceManager.GetString("AUCUN_CAPTEUR_SELECTIONNE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AUCUN_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("AUCUN_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AUCUN_IMINILIDE_CHARGE() As String
            Get
                Return ResourceManager.GetString("AUCUN_IMINILIDE_CHARGE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AUCUN_IMINILIDE_ENREGISTRE() As String
            Get
                Return ResourceManager.GetString("AUCUN_IMINILIDE_ENREGISTRE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AUCUNE() As String
            Get
                Return ResourceManager.GetString("AUCUNE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AUCUNE_LIGNE_DEFINIE_DOCUMENT() As String
            Get
                Return ResourceManager.GetString("AUCUNE_LIGNE_DEFINIE_DOCUMENT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AUTRE() As String
            Get
                Return ResourceManager.GetString("AUTRE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property boule_rouge() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("boule_rouge", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property building() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("building", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CABLE() As String
            Get
                Return ResourceManager.GetString("CABLE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property calendrier() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("calendrier", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property changer_langue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("changer_langue", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property chargement() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chargement", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CHARGEMENT_FENETRE_ACCUEIL() As String
            Get
                Return ResourceManager.GetString("CHARGEMENT_FENETRE_ACCUEIL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CHEMIN_BASE_DE_DONNEES_SQLITE() As String
            Get
                Return ResourceManager.GetString("CHEMIN_BASE_DE_DONNEES_SQLITE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CHOISIR_AU_MOINS_UNE_SEPARATION() As String
            Get
                Return ResourceManager.GetString("CHOISIR_AU_MOINS_UNE_SEPARATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CHOISIR_FREQUENCE_EXPORT() As String
            Get
                Return ResourceManager.GetString("CHOISIR_FREQUENCE_EXPORT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CHOISIR_IMINILIDE_CYCLES_PARAMETRES() As String
            Get
                Return ResourceManager.GetString("CHOISIR_IMINILIDE_CYCLES_PARAMETRES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CHOISIR_IMINILIDE_PRODUITS() As String
            Get
                Return ResourceManager.GetString("CHOISIR_IMINILIDE_PRODUITS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CHOISIR_PERIODE_A_TELECHARGER() As String
            Get
                Return ResourceManager.GetString("CHOISIR_PERIODE_A_TELECHARGER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CHOISISSEZ_COURBE_CALCULER_63_10() As String
            Get
                Return ResourceManager.GetString("CHOISISSEZ_COURBE_CALCULER_63_10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CHOISISSEZ_COURBE_CALCULER_INTERSECTIONS() As String
            Get
                Return ResourceManager.GetString("CHOISISSEZ_COURBE_CALCULER_INTERSECTIONS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CHOISISSEZ_COURBE_CALCULER_VP() As String
            Get
                Return ResourceManager.GetString("CHOISISSEZ_COURBE_CALCULER_VP", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CHOISISSEZ_GRAPHIQUE_AJOUTER_LIGNE_INTERSECTION() As String
            Get
                Return ResourceManager.GetString("CHOISISSEZ_GRAPHIQUE_AJOUTER_LIGNE_INTERSECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CHOIX_FREQUENCE_EXPORT() As String
            Get
                Return ResourceManager.GetString("CHOIX_FREQUENCE_EXPORT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CLE_SAISIE_FORMAT_INVALIDE() As String
            Get
                Return ResourceManager.GetString("CLE_SAISIE_FORMAT_INVALIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CLE_SAISIE_INVALIDE() As String
            Get
                Return ResourceManager.GetString("CLE_SAISIE_INVALIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CLE_SAISIE_VALIDE() As String
            Get
                Return ResourceManager.GetString("CLE_SAISIE_VALIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CLE_SOFT_INVALIDE() As String
            Get
                Return ResourceManager.GetString("CLE_SOFT_INVALIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COCHER_LE_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("COCHER_LE_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CODE_PRODUIT_EXISTE() As String
            Get
                Return ResourceManager.GetString("CODE_PRODUIT_EXISTE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COLLER() As String
            Get
                Return ResourceManager.GetString("COLLER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONFIGURATION_PRE_CHARGEE() As String
            Get
                Return ResourceManager.GetString("CONFIGURATION_PRE_CHARGEE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONFIRMEZ_VOUS_SUPPRESSION() As String
            Get
                Return ResourceManager.GetString("CONFIRMEZ_VOUS_SUPPRESSION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONFIRMEZ_VOUS_SUPPRESSION_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("CONFIRMEZ_VOUS_SUPPRESSION_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONFIRMEZ_VOUS_VISUALISATION_PERIODE() As String
            Get
                Return ResourceManager.GetString("CONFIRMEZ_VOUS_VISUALISATION_PERIODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONFORME() As String
            Get
                Return ResourceManager.GetString("CONFORME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONSTAT() As String
            Get
                Return ResourceManager.GetString("CONSTAT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONSTAT_DU() As String
            Get
                Return ResourceManager.GetString("CONSTAT_DU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONSTAT_DU_AU() As String
            Get
                Return ResourceManager.GetString("CONSTAT_DU_AU", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property constats() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("constats", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CONSULTER_LES_ALARMES() As String
            Get
                Return ResourceManager.GetString("CONSULTER_LES_ALARMES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONSULTER_LES_CYCLES() As String
            Get
                Return ResourceManager.GetString("CONSULTER_LES_CYCLES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONSULTER_LES_CYCLES_63_10() As String
            Get
                Return ResourceManager.GetString("CONSULTER_LES_CYCLES_63_10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONSULTER_LES_MESURES() As String
            Get
                Return ResourceManager.GetString("CONSULTER_LES_MESURES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COPIE_MESURES_EN_COURS() As String
            Get
                Return ResourceManager.GetString("COPIE_MESURES_EN_COURS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COPIER() As String
            Get
                Return ResourceManager.GetString("COPIER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COPIER_TOUS_LES_OBJETS_SELECTIONNES() As String
            Get
                Return ResourceManager.GetString("COPIER_TOUS_LES_OBJETS_SELECTIONNES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COPY() As String
            Get
                Return ResourceManager.GetString("COPY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COURBES() As String
            Get
                Return ResourceManager.GetString("COURBES", resourceCulture)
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
        Friend ReadOnly Property cycle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cycle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CYCLE_EN_COURS() As String
            Get
                Return ResourceManager.GetString("CYCLE_EN_COURS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CYCLE_TERMINE() As String
            Get
                Return ResourceManager.GetString("CYCLE_TERMINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CYCLE_VOIE() As String
            Get
                Return ResourceManager.GetString("CYCLE_VOIE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property database() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("database", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property DATE_DEBUT_DOIT_ETRE_INFERIEURE_OU_EGALE_DATE_FIN_RECHE() As String
            Get
                Return ResourceManager.GetString("DATE_DEBUT_DOIT_ETRE_INFERIEURE_OU_EGALE_DATE_FIN_RECHE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DATE_ERRONNEES() As String
            Get
                Return ResourceManager.GetString("DATE_ERRONNEES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DATE_HEURE() As String
            Get
                Return ResourceManager.GetString("DATE_HEURE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property de() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("de", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property DEBUT_ALARME() As String
            Get
                Return ResourceManager.GetString("DEBUT_ALARME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DEBUT_CYCLE() As String
            Get
                Return ResourceManager.GetString("DEBUT_CYCLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DECOCHER_LE_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("DECOCHER_LE_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DEFINITION_DERNIER_CYCLE_RECUPERE() As String
            Get
                Return ResourceManager.GetString("DEFINITION_DERNIER_CYCLE_RECUPERE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DEFINITION_DERNIERE_ALARME_RECUPEREE() As String
            Get
                Return ResourceManager.GetString("DEFINITION_DERNIERE_ALARME_RECUPEREE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DEFINITION_DERNIERE_MESURE_RECUPEREE() As String
            Get
                Return ResourceManager.GetString("DEFINITION_DERNIERE_MESURE_RECUPEREE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DEFINITION_PREMIER_CYCLE_RECUPERE() As String
            Get
                Return ResourceManager.GetString("DEFINITION_PREMIER_CYCLE_RECUPERE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DEFINITION_PREMIERE_ALARME_RECUPEREE() As String
            Get
                Return ResourceManager.GetString("DEFINITION_PREMIERE_ALARME_RECUPEREE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DEFINITION_PREMIERE_MESURE_RECUPEREE() As String
            Get
                Return ResourceManager.GetString("DEFINITION_PREMIERE_MESURE_RECUPEREE", resourceCulture)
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
        
        Friend ReadOnly Property DEMARRE_PAR() As String
            Get
                Return ResourceManager.GetString("DEMARRE_PAR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DERNIER_ACCES() As String
            Get
                Return ResourceManager.GetString("DERNIER_ACCES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DES_MODIFICATIONS_N_ONT_PAS_ETE_ENVOYEES_AU_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("DES_MODIFICATIONS_N_ONT_PAS_ETE_ENVOYEES_AU_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DESACTIVE() As String
            Get
                Return ResourceManager.GetString("DESACTIVE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DESACTIVER() As String
            Get
                Return ResourceManager.GetString("DESACTIVER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DESCENDRE() As String
            Get
                Return ResourceManager.GetString("DESCENDRE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DETAILS_SUR_LA_VERSION() As String
            Get
                Return ResourceManager.GetString("DETAILS_SUR_LA_VERSION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DEUX_MESURES_PAR_JOUR() As String
            Get
                Return ResourceManager.GetString("DEUX_MESURES_PAR_JOUR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property disconnect() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("disconnect", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property download() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("download", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property DU() As String
            Get
                Return ResourceManager.GetString("DU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DU_AU() As String
            Get
                Return ResourceManager.GetString("DU_AU", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ecran_demo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ecran_demo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ECRAN_VA_ETRE_SUPPRIMER() As String
            Get
                Return ResourceManager.GetString("ECRAN_VA_ETRE_SUPPRIMER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EDITE_LE() As String
            Get
                Return ResourceManager.GetString("EDITE_LE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property email() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("email", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ENREGISTREMENT_ALARMES_DU_AU() As String
            Get
                Return ResourceManager.GetString("ENREGISTREMENT_ALARMES_DU_AU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ENREGISTREMENT_ALARMES_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ENREGISTREMENT_ALARMES_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ENREGISTREMENT_CYCLES_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ENREGISTREMENT_CYCLES_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ENREGISTREMENT_DE_VOIES_DEPUIS_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ENREGISTREMENT_DE_VOIES_DEPUIS_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ENREGISTREMENT_INFORMATIONS_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ENREGISTREMENT_INFORMATIONS_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ENREGISTREMENT_MESURES_DU_AU() As String
            Get
                Return ResourceManager.GetString("ENREGISTREMENT_MESURES_DU_AU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ENREGISTREMENT_MESURES_RECUPEREES_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ENREGISTREMENT_MESURES_RECUPEREES_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ENREGISTREMENT_PRODUITS_OK() As String
            Get
                Return ResourceManager.GetString("ENREGISTREMENT_PRODUITS_OK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ENREGISTREMENT_VOIE_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ENREGISTREMENT_VOIE_IMINILIDE", resourceCulture)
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
        
        Friend ReadOnly Property ERREUR() As String
            Get
                Return ResourceManager.GetString("ERREUR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_ACQUITTEMENT() As String
            Get
                Return ResourceManager.GetString("ERREUR_ACQUITTEMENT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_AFFICHAGE_ECRAN_DEMARRAGE() As String
            Get
                Return ResourceManager.GetString("ERREUR_AFFICHAGE_ECRAN_DEMARRAGE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_AJOUT_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ERREUR_AJOUT_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_ANNULATION() As String
            Get
                Return ResourceManager.GetString("ERREUR_ANNULATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHARGEMENT_ALARMES() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHARGEMENT_ALARMES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHARGEMENT_CYCLES_PARAMETRES() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHARGEMENT_CYCLES_PARAMETRES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHARGEMENT_FENETRE() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHARGEMENT_FENETRE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHARGEMENT_FENETRE_ALARMES() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHARGEMENT_FENETRE_ALARMES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHARGEMENT_FENETRE_PRINCIPALE() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHARGEMENT_FENETRE_PRINCIPALE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHARGEMENT_FENETRE_RECHERCHES_IMINILIDES() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHARGEMENT_FENETRE_RECHERCHES_IMINILIDES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHARGEMENT_GRAPHIQUE() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHARGEMENT_GRAPHIQUE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHARGEMENT_INFORMATIONS_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHARGEMENT_INFORMATIONS_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHARGEMENT_PAGE_WEB() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHARGEMENT_PAGE_WEB", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHARGEMENT_PLAN_DE_MASSE() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHARGEMENT_PLAN_DE_MASSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHARGEMENT_PRODUITS() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHARGEMENT_PRODUITS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHOIX_CAPTEUR_VISUALISATION_ALARMES() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHOIX_CAPTEUR_VISUALISATION_ALARMES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHOIX_CAPTEUR_VISUALISATION_MESURES() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHOIX_CAPTEUR_VISUALISATION_MESURES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CHOIX_JOURNEE() As String
            Get
                Return ResourceManager.GetString("ERREUR_CHOIX_JOURNEE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CLIC_LISTE() As String
            Get
                Return ResourceManager.GetString("ERREUR_CLIC_LISTE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CONSULTATION_ALARMES() As String
            Get
                Return ResourceManager.GetString("ERREUR_CONSULTATION_ALARMES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_CONSULTATION_MESURES() As String
            Get
                Return ResourceManager.GetString("ERREUR_CONSULTATION_MESURES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_ENVOI_PARAMETRES_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ERREUR_ENVOI_PARAMETRES_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_EXPORT_HTML() As String
            Get
                Return ResourceManager.GetString("ERREUR_EXPORT_HTML", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_EXPORT_IMAGE() As String
            Get
                Return ResourceManager.GetString("ERREUR_EXPORT_IMAGE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_EXPORT_PDF() As String
            Get
                Return ResourceManager.GetString("ERREUR_EXPORT_PDF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_EXPORT_RTF() As String
            Get
                Return ResourceManager.GetString("ERREUR_EXPORT_RTF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_EXPORT_TABLEUR() As String
            Get
                Return ResourceManager.GetString("ERREUR_EXPORT_TABLEUR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_FERMETURE_FENETRE() As String
            Get
                Return ResourceManager.GetString("ERREUR_FERMETURE_FENETRE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_GENERATION_APERCU() As String
            Get
                Return ResourceManager.GetString("ERREUR_GENERATION_APERCU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_IMAGE_NA_PAS_PU_ETRE_CHARGEE() As String
            Get
                Return ResourceManager.GetString("ERREUR_IMAGE_NA_PAS_PU_ETRE_CHARGEE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_IMPORTATION_CSV() As String
            Get
                Return ResourceManager.GetString("ERREUR_IMPORTATION_CSV", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_IMPRESSION() As String
            Get
                Return ResourceManager.GetString("ERREUR_IMPRESSION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_INITIALISATION_BD() As String
            Get
                Return ResourceManager.GetString("ERREUR_INITIALISATION_BD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_LANCEMENT_BOUCLE_CHARGEMENT() As String
            Get
                Return ResourceManager.GetString("ERREUR_LANCEMENT_BOUCLE_CHARGEMENT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_MODIFICATION_ADRESSE_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ERREUR_MODIFICATION_ADRESSE_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_PENDANT_TRAITEMENT() As String
            Get
                Return ResourceManager.GetString("ERREUR_PENDANT_TRAITEMENT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_RECHERCHE_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ERREUR_RECHERCHE_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_RECUPERATION_DONNEES_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ERREUR_RECUPERATION_DONNEES_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_RECUPERATION_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ERREUR_RECUPERATION_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_RECUPERATION_IMINILIDES_ENREGISTRES() As String
            Get
                Return ResourceManager.GetString("ERREUR_RECUPERATION_IMINILIDES_ENREGISTRES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_REMPLISSAGE_TABLEAU() As String
            Get
                Return ResourceManager.GetString("ERREUR_REMPLISSAGE_TABLEAU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_SELECTION_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ERREUR_SELECTION_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_SELECTION_LISTE() As String
            Get
                Return ResourceManager.GetString("ERREUR_SELECTION_LISTE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_SUPPRESSION_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("ERREUR_SUPPRESSION_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_SURVENUE_CHANGEMENT_LANGUE() As String
            Get
                Return ResourceManager.GetString("ERREUR_SURVENUE_CHANGEMENT_LANGUE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_TELECHARGEMENT() As String
            Get
                Return ResourceManager.GetString("ERREUR_TELECHARGEMENT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERREUR_VALIDATION() As String
            Get
                Return ResourceManager.GetString("ERREUR_VALIDATION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property es() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("es", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ET() As String
            Get
                Return ResourceManager.GetString("ET", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ETAT_ACQUITTEE() As String
            Get
                Return ResourceManager.GetString("ETAT_ACQUITTEE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ETAT_ALARME() As String
            Get
                Return ResourceManager.GetString("ETAT_ALARME", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property exporter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("exporter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property EXPORTER_FORMAT_HTML() As String
            Get
                Return ResourceManager.GetString("EXPORTER_FORMAT_HTML", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EXPORTER_FORMAT_IMAGE() As String
            Get
                Return ResourceManager.GetString("EXPORTER_FORMAT_IMAGE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EXPORTER_FORMAT_PDF() As String
            Get
                Return ResourceManager.GetString("EXPORTER_FORMAT_PDF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EXPORTER_FORMAT_RTF() As String
            Get
                Return ResourceManager.GetString("EXPORTER_FORMAT_RTF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EXPORTER_FORMAT_TABLEUR() As String
            Get
                Return ResourceManager.GetString("EXPORTER_FORMAT_TABLEUR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FERMER_LA_CONSULTATION() As String
            Get
                Return ResourceManager.GetString("FERMER_LA_CONSULTATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FIN_ALARME() As String
            Get
                Return ResourceManager.GetString("FIN_ALARME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FIN_CYCLE() As String
            Get
                Return ResourceManager.GetString("FIN_CYCLE", resourceCulture)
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
        Friend ReadOnly Property fleche_haut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fleche_haut", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property folder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property FORCER_TELECHARGEMENT_MESURES_PERIODE() As String
            Get
                Return ResourceManager.GetString("FORCER_TELECHARGEMENT_MESURES_PERIODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORMAT_BMP() As String
            Get
                Return ResourceManager.GetString("FORMAT_BMP", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORMAT_CSV() As String
            Get
                Return ResourceManager.GetString("FORMAT_CSV", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORMAT_DATE() As String
            Get
                Return ResourceManager.GetString("FORMAT_DATE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORMAT_HEURE() As String
            Get
                Return ResourceManager.GetString("FORMAT_HEURE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORMAT_HTML() As String
            Get
                Return ResourceManager.GetString("FORMAT_HTML", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORMAT_JPG() As String
            Get
                Return ResourceManager.GetString("FORMAT_JPG", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORMAT_PDF() As String
            Get
                Return ResourceManager.GetString("FORMAT_PDF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORMAT_PNG() As String
            Get
                Return ResourceManager.GetString("FORMAT_PNG", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORMAT_RTF() As String
            Get
                Return ResourceManager.GetString("FORMAT_RTF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORMAT_XLS() As String
            Get
                Return ResourceManager.GetString("FORMAT_XLS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fr", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property FRAMEWORK_VERSION_NECESSAIRE_IMINILOG() As String
            Get
                Return ResourceManager.GetString("FRAMEWORK_VERSION_NECESSAIRE_IMINILOG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property gb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("gb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property GERER_PRODUITS() As String
            Get
                Return ResourceManager.GetString("GERER_PRODUITS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GRAPHIQUE() As String
            Get
                Return ResourceManager.GetString("GRAPHIQUE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property groupe_selection_copier() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("groupe_selection_copier", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property groupe_selection_suppimer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("groupe_selection_suppimer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property HEURE() As String
            Get
                Return ResourceManager.GetString("HEURE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HEURES() As String
            Get
                Return ResourceManager.GetString("HEURES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IL_Y_A() As String
            Get
                Return ResourceManager.GetString("IL_Y_A", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IMG_ACQUIT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMG_ACQUIT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IMG_ALARM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMG_ALARM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property img_conforme() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_conforme", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property iminilide_136() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iminilide_136", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property iminilide_165_eteint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iminilide_165_eteint", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property iminilide_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iminilide_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property IMINILIDE_NECESSITE_VERSION_PLUS_RECENTE_IMINILOG() As String
            Get
                Return ResourceManager.GetString("IMINILIDE_NECESSITE_VERSION_PLUS_RECENTE_IMINILOG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property iminilides_165() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iminilides_165", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property iminilog_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iminilog_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property iminilog_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iminilog_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property iminilog_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iminilog_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSIBLE_OUVRIR_LIEN() As String
            Get
                Return ResourceManager.GetString("IMPOSIBLE_OUVRIR_LIEN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_ACTUALISER_RECHERCHE() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_ACTUALISER_RECHERCHE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_AFFICHER_MASQUER_VOIES_MESURES() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_AFFICHER_MASQUER_VOIES_MESURES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_AJOUTER_CALCUL_VP() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_AJOUTER_CALCUL_VP", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_AJOUTER_SEUIL_63_10() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_AJOUTER_SEUIL_63_10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_CHARGER_LES_IMINILIDES() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_CHARGER_LES_IMINILIDES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_CHARGER_NUMEROS_VERSION_LOGICIEL() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_CHARGER_NUMEROS_VERSION_LOGICIEL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_CHARGER_REMPLIR_TABLEAU_ALARMES() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_CHARGER_REMPLIR_TABLEAU_ALARMES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_CREER_THREAD_CHARGEMENT_COURBES_MESURES() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_CREER_THREAD_CHARGEMENT_COURBES_MESURES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_DE_FORCER_L_ARRET_DU_LOGICIEL() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_DE_FORCER_L_ARRET_DU_LOGICIEL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_FERMER_CONSULTATION_EN_COURS() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_FERMER_CONSULTATION_EN_COURS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_FERMER_FENETRE_PRINCIPALE() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_FERMER_FENETRE_PRINCIPALE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_FERMER_TOUTES_CONSULTATIONS() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_FERMER_TOUTES_CONSULTATIONS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_MODIFIER_AFFICHAGE_ALARMES() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_MODIFIER_AFFICHAGE_ALARMES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_MODIFIER_AFFICHAGE_COULEUR_ALARMES() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_MODIFIER_AFFICHAGE_COULEUR_ALARMES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_MODIFIER_AFFICHAGE_POINTS_MESURES() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_MODIFIER_AFFICHAGE_POINTS_MESURES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_OUVRIR_EXPLORATEUR() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_OUVRIR_EXPLORATEUR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_OUVRIR_FENETRE_CONTACT() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_OUVRIR_FENETRE_CONTACT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_OUVRIR_FENETRE_LICENCE_PLAN() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_OUVRIR_FENETRE_LICENCE_PLAN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_OUVRIR_FENETRE_VERSION() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_OUVRIR_FENETRE_VERSION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_OUVRIR_PAGE_WEB() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_OUVRIR_PAGE_WEB", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IMPOSSIBLE_OUVRIR_PAGE_WEB_CONFIGURATION() As String
            Get
                Return ResourceManager.GetString("IMPOSSIBLE_OUVRIR_PAGE_WEB_CONFIGURATION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property imprimante() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("imprimante", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property information() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("information", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property INFORMATIONS() As String
            Get
                Return ResourceManager.GetString("INFORMATIONS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property INITIALISATION_FICHIER_SQLITE() As String
            Get
                Return ResourceManager.GetString("INITIALISATION_FICHIER_SQLITE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IP_USURPEE_PAR() As String
            Get
                Return ResourceManager.GetString("IP_USURPEE_PAR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property JAMAIS() As String
            Get
                Return ResourceManager.GetString("JAMAIS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LE_DATE() As String
            Get
                Return ResourceManager.GetString("LE_DATE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LISTE_IMINILIDES() As String
            Get
                Return ResourceManager.GetString("LISTE_IMINILIDES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LOGICIEL_NE_PEUT_PAS_DEMARRER() As String
            Get
                Return ResourceManager.GetString("LOGICIEL_NE_PEUT_PAS_DEMARRER", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property LONGUE_PERIODE_SELECTIONNEE() As String
            Get
                Return ResourceManager.GetString("LONGUE_PERIODE_SELECTIONNEE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property loupe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("loupe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MASQUE_SOUS_RESEAU_IMINILIDE_INVALIDE() As String
            Get
                Return ResourceManager.GetString("MASQUE_SOUS_RESEAU_IMINILIDE_INVALIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MASQUER_LES_VOIES_MESURES() As String
            Get
                Return ResourceManager.GetString("MASQUER_LES_VOIES_MESURES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MEASURES_RECORDED_MAIN_DATABASE_FILE() As String
            Get
                Return ResourceManager.GetString("MEASURES_RECORDED_MAIN_DATABASE_FILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MEASURES_RECORDED_SEPARATED_FILE_PER_CHANNEL() As String
            Get
                Return ResourceManager.GetString("MEASURES_RECORDED_SEPARATED_FILE_PER_CHANNEL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MESSAGE_APPLICATION() As String
            Get
                Return ResourceManager.GetString("MESSAGE_APPLICATION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mesures() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mesures", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ralsaro_200() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ralsaro_200", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MINUTE() As String
            Get
                Return ResourceManager.GetString("MINUTE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MINUTE_DIMINUTIF() As String
            Get
                Return ResourceManager.GetString("MINUTE_DIMINUTIF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MINUTES() As String
            Get
                Return ResourceManager.GetString("MINUTES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MISE_A_JOUR_DERNIER_CYCLE_CHAQUE_VOIE_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("MISE_A_JOUR_DERNIER_CYCLE_CHAQUE_VOIE_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MISE_A_JOUR_DERNIERE_ALARME_CHAQUE_VOIE_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("MISE_A_JOUR_DERNIERE_ALARME_CHAQUE_VOIE_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MISE_A_JOUR_DU_PLAN() As String
            Get
                Return ResourceManager.GetString("MISE_A_JOUR_DU_PLAN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MISE_A_JOUR_TABLEAU() As String
            Get
                Return ResourceManager.GetString("MISE_A_JOUR_TABLEAU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MODIFICATIONS_PERDUES_FERMETURE_LOGICIEL() As String
            Get
                Return ResourceManager.GetString("MODIFICATIONS_PERDUES_FERMETURE_LOGICIEL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MODIFIER() As String
            Get
                Return ResourceManager.GetString("MODIFIER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MODIFIER_ADRESSE() As String
            Get
                Return ResourceManager.GetString("MODIFIER_ADRESSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MONTER() As String
            Get
                Return ResourceManager.GetString("MONTER", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mosaique() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mosaique", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MOSAIQUE_DU_A() As String
            Get
                Return ResourceManager.GetString("MOSAIQUE_DU_A", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property N_IMINILIDE_CHARGES() As String
            Get
                Return ResourceManager.GetString("N_IMINILIDE_CHARGES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property N_JOURS_SELECTIONNES() As String
            Get
                Return ResourceManager.GetString("N_JOURS_SELECTIONNES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NECESSAIRE_POSSEDER_COMPTE_TELECHARGER() As String
            Get
                Return ResourceManager.GetString("NECESSAIRE_POSSEDER_COMPTE_TELECHARGER", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property nl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("nl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property NOM_DEJA_EXISTANT_SOUHAITEZ_VOUS_ECRASER() As String
            Get
                Return ResourceManager.GetString("NOM_DEJA_EXISTANT_SOUHAITEZ_VOUS_ECRASER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NOM_ECRAN_DEMO() As String
            Get
                Return ResourceManager.GetString("NOM_ECRAN_DEMO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NOM_IMINILIDE_NON_RENSEIGNE() As String
            Get
                Return ResourceManager.GetString("NOM_IMINILIDE_NON_RENSEIGNE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NOM_NOUVELLE_CONFIGURATION() As String
            Get
                Return ResourceManager.GetString("NOM_NOUVELLE_CONFIGURATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NON() As String
            Get
                Return ResourceManager.GetString("NON", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NON_CONFORME() As String
            Get
                Return ResourceManager.GetString("NON_CONFORME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NON_TOUS_LES_OBJETS_SERONT_PLACE_AUCUN_ECRAN() As String
            Get
                Return ResourceManager.GetString("NON_TOUS_LES_OBJETS_SERONT_PLACE_AUCUN_ECRAN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NOUVEAU_3_POINTS() As String
            Get
                Return ResourceManager.GetString("NOUVEAU_3_POINTS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NOUVEL_ECRAN() As String
            Get
                Return ResourceManager.GetString("NOUVEL_ECRAN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NUMERO_SERIE_INCONNU() As String
            Get
                Return ResourceManager.GetString("NUMERO_SERIE_INCONNU", resourceCulture)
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
        
        Friend ReadOnly Property OUI() As String
            Get
                Return ResourceManager.GetString("OUI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OUI_TOUS_LES_OBJETS_SERONT_SUPPRIME() As String
            Get
                Return ResourceManager.GetString("OUI_TOUS_LES_OBJETS_SERONT_SUPPRIME", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property page_copy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("page_copy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property page_paste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("page_paste", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PAGE_RESUMANT_IMINILIDES() As String
            Get
                Return ResourceManager.GetString("PAGE_RESUMANT_IMINILIDES", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property page_white_excel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("page_white_excel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property page_white_text() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("page_white_text", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PAGEWEB_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("PAGEWEB_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PARAMETRER_LE_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("PARAMETRER_LE_IMINILIDE", resourceCulture)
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
        Friend ReadOnly Property pdf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pdf", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property plan() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plan", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PLAN_ACTIVE_IMINILIDE_CONNECT() As String
            Get
                Return ResourceManager.GetString("PLAN_ACTIVE_IMINILIDE_CONNECT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PLAN_ACTIVE_LICENCE_PLAN() As String
            Get
                Return ResourceManager.GetString("PLAN_ACTIVE_LICENCE_PLAN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property plan_ajouter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plan_ajouter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PLAN_NON_ACTIVE() As String
            Get
                Return ResourceManager.GetString("PLAN_NON_ACTIVE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property poste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("poste", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property poste_ajouter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("poste_ajouter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property poste_rechercher() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("poste_rechercher", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property poste_retirer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("poste_retirer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PREPARATION_ENREGISTEMENT_ALARMES_DU_AU() As String
            Get
                Return ResourceManager.GetString("PREPARATION_ENREGISTEMENT_ALARMES_DU_AU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PREPARATION_ENREGISTREMENT_MESURES_DU_AU() As String
            Get
                Return ResourceManager.GetString("PREPARATION_ENREGISTREMENT_MESURES_DU_AU", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property produitfini() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("produitfini", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property QUATRE_MESURES_PAR_JOUR() As String
            Get
                Return ResourceManager.GetString("QUATRE_MESURES_PAR_JOUR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property question() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("question", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property quitter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("quitter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property rafraichir_bleu() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rafraichir_bleu", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property RECHERCHER_IMINILIDES() As String
            Get
                Return ResourceManager.GetString("RECHERCHER_IMINILIDES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_ALARME_IMINILIDE_AVANT_ALARME() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_ALARME_IMINILIDE_AVANT_ALARME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_ALARMES_DU_AU() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_ALARMES_DU_AU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_ALARMES_IMINILIDE_APRES_ALARME() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_ALARMES_IMINILIDE_APRES_ALARME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_CYCLE_IMINILIDE_AVANT_CYCLE() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_CYCLE_IMINILIDE_AVANT_CYCLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_CYCLES_IMINILIDE_APRES_CYCLE() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_CYCLES_IMINILIDE_APRES_CYCLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_DERNIER_NUMERO_ALARME_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_DERNIER_NUMERO_ALARME_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_DERNIER_NUMERO_CYCLE_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_DERNIER_NUMERO_CYCLE_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_DERNIER_NUMERO_MESURE() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_DERNIER_NUMERO_MESURE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_DERNIERES_ALARMES_IMINILIDE_PREMIERE_FOIS() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_DERNIERES_ALARMES_IMINILIDE_PREMIERE_FOIS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_DERNIERES_MESURES_IMINILIDE_PREMIERE_FOIS() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_DERNIERES_MESURES_IMINILIDE_PREMIERE_FOIS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_DERNIERS_CYCLES_IMINILIDE_PREMIERE_FOIS() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_DERNIERS_CYCLES_IMINILIDE_PREMIERE_FOIS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_DES_MESURES_IMINILIDE_APRES_MESURES() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_DES_MESURES_IMINILIDE_APRES_MESURES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_INFORMATIONS_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_INFORMATIONS_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_INFORMATIONS_IMINILIDES_STOPPEE() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_INFORMATIONS_IMINILIDES_STOPPEE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_MESURES_DU_AU() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_MESURES_DU_AU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_MESURES_IMINILIDE_AVANT_MESURE() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_MESURES_IMINILIDE_AVANT_MESURE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_MESURES_IMINILIDE_PERIODE() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_MESURES_IMINILIDE_PERIODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECUPERATION_VOIES_IMINILIDES() As String
            Get
                Return ResourceManager.GetString("RECUPERATION_VOIES_IMINILIDES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property REDIMENSIONNEMENT_DES_COLONNES() As String
            Get
                Return ResourceManager.GetString("REDIMENSIONNEMENT_DES_COLONNES", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property remise_a_zero() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("remise_a_zero", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Resources_fr() As String
            Get
                Return ResourceManager.GetString("Resources_fr", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SAISI_ADRESSE_IP_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("SAISI_ADRESSE_IP_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SAISIR_NOM_ECRAN() As String
            Get
                Return ResourceManager.GetString("SAISIR_NOM_ECRAN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SANS_VERSION_RECENTE_PAS_POSSIBLE_RECUPERER_INFORMATIONS() As String
            Get
                Return ResourceManager.GetString("SANS_VERSION_RECENTE_PAS_POSSIBLE_RECUPERER_INFORMATIONS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property selection_image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("selection_image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SELECTIONNE_GRANDE_PERIODE_FAIT_RALENTIR_PC() As String
            Get
                Return ResourceManager.GetString("SELECTIONNE_GRANDE_PERIODE_FAIT_RALENTIR_PC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SELECTIONNER_IMAGE_ECRAN() As String
            Get
                Return ResourceManager.GetString("SELECTIONNER_IMAGE_ECRAN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SELON_EXTENSION() As String
            Get
                Return ResourceManager.GetString("SELON_EXTENSION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SEUIL_63_10() As String
            Get
                Return ResourceManager.GetString("SEUIL_63_10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SEUIL_ALARME_BAS() As String
            Get
                Return ResourceManager.GetString("SEUIL_ALARME_BAS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SEUIL_ALARME_HAUT() As String
            Get
                Return ResourceManager.GetString("SEUIL_ALARME_HAUT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SOUHAITEZ_VOUS_ABANDONNER_LES_MODIFICATIONS() As String
            Get
                Return ResourceManager.GetString("SOUHAITEZ_VOUS_ABANDONNER_LES_MODIFICATIONS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SOUHAITEZ_VOUS_SUPPRIMER_CONFIGURATION() As String
            Get
                Return ResourceManager.GetString("SOUHAITEZ_VOUS_SUPPRIMER_CONFIGURATION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property splash_screen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("splash_screen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SUPPRESSION_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("SUPPRESSION_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SUPPRIMER() As String
            Get
                Return ResourceManager.GetString("SUPPRIMER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SUPPRIMER_IMINILIDE() As String
            Get
                Return ResourceManager.GetString("SUPPRIMER_IMINILIDE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property supprimer_poste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("supprimer_poste", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SUPPRIMER_TOUS_LES_OBJETS_SELECTIONNES() As String
            Get
                Return ResourceManager.GetString("SUPPRIMER_TOUS_LES_OBJETS_SELECTIONNES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SUPPRIMER_TOUS_OBJECT_LIE_A_CET_ECRAN() As String
            Get
                Return ResourceManager.GetString("SUPPRIMER_TOUS_OBJECT_LIE_A_CET_ECRAN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property symbole_iminilide() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("symbole_iminilide", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property symbole_iminilidecuisine() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("symbole_iminilidecuisine", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property symbole_iminilidehf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("symbole_iminilidehf", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property symbole_sguard() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("symbole_sguard", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property table() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("table", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property TELECHARGEMENT_DES_MESURES_ANNULE() As String
            Get
                Return ResourceManager.GetString("TELECHARGEMENT_DES_MESURES_ANNULE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TELECHARGEMENT_DES_MESURES_DU() As String
            Get
                Return ResourceManager.GetString("TELECHARGEMENT_DES_MESURES_DU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TELECHARGEMENT_DES_MESURES_DU_AU() As String
            Get
                Return ResourceManager.GetString("TELECHARGEMENT_DES_MESURES_DU_AU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TELECHARGEMENT_DES_MESURES_TERMINE() As String
            Get
                Return ResourceManager.GetString("TELECHARGEMENT_DES_MESURES_TERMINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TELECHARGEZ_DERNIER_VERSION_IMINILOG() As String
            Get
                Return ResourceManager.GetString("TELECHARGEZ_DERNIER_VERSION_IMINILOG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property telephone() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("telephone", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property telephone_go() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("telephone_go", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property TEMPS_REEL() As String
            Get
                Return ResourceManager.GetString("TEMPS_REEL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEMPS_REEL_ERREUR_THREAD() As String
            Get
                Return ResourceManager.GetString("TEMPS_REEL_ERREUR_THREAD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TERMINE_PAR() As String
            Get
                Return ResourceManager.GetString("TERMINE_PAR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXTE_ENREGISTRER() As String
            Get
                Return ResourceManager.GetString("TEXTE_ENREGISTRER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TOTAL() As String
            Get
                Return ResourceManager.GetString("TOTAL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TOUS_LES_QUARTS_D_HEURE() As String
            Get
                Return ResourceManager.GetString("TOUS_LES_QUARTS_D_HEURE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tout_fermer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tout_fermer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property TOUTES_LES_HEURES() As String
            Get
                Return ResourceManager.GetString("TOUTES_LES_HEURES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TOUTES_LES_MINUTES() As String
            Get
                Return ResourceManager.GetString("TOUTES_LES_MINUTES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TRAITEMENT_ANNULE() As String
            Get
                Return ResourceManager.GetString("TRAITEMENT_ANNULE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property traitement_de_texte() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("traitement_de_texte", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property TRAITEMENT_TERMINE() As String
            Get
                Return ResourceManager.GetString("TRAITEMENT_TERMINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TXT_ACQUITTEE() As String
            Get
                Return ResourceManager.GetString("TXT_ACQUITTEE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TXT_ALARME() As String
            Get
                Return ResourceManager.GetString("TXT_ALARME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UN_IMINILIDE_CHARGE() As String
            Get
                Return ResourceManager.GetString("UN_IMINILIDE_CHARGE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VALEUR_PASTEURISATRICE() As String
            Get
                Return ResourceManager.GetString("VALEUR_PASTEURISATRICE", resourceCulture)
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
        
        Friend ReadOnly Property VERIFIER_LOGICIEL_TABLEUR_OUVERT() As String
            Get
                Return ResourceManager.GetString("VERIFIER_LOGICIEL_TABLEUR_OUVERT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VERSION_IMINILOG_EN_COURS() As String
            Get
                Return ResourceManager.GetString("VERSION_IMINILOG_EN_COURS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VERSION_IMINILOG_NECESSAIRE() As String
            Get
                Return ResourceManager.GetString("VERSION_IMINILOG_NECESSAIRE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VEUILLEZ_METTRE_A_JOUR_FRAMEWORK() As String
            Get
                Return ResourceManager.GetString("VEUILLEZ_METTRE_A_JOUR_FRAMEWORK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VOIE() As String
            Get
                Return ResourceManager.GetString("VOIE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VOIE_EN_ALARME() As String
            Get
                Return ResourceManager.GetString("VOIE_EN_ALARME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VOIES() As String
            Get
                Return ResourceManager.GetString("VOIES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VOUS_AVEZ_PAS_ENREGISTRER_VOS_MODIF_VOULEZ_VOUS_ENREGISTRER() As String
            Get
                Return ResourceManager.GetString("VOUS_AVEZ_PAS_ENREGISTRER_VOS_MODIF_VOULEZ_VOUS_ENREGISTRER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VOUS_DEVEZ_CHOISIR_AU_MOINS_UN_CAPTEUR() As String
            Get
                Return ResourceManager.GetString("VOUS_DEVEZ_CHOISIR_AU_MOINS_UN_CAPTEUR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property web() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("web", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WIFI() As String
            Get
                Return ResourceManager.GetString("WIFI", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property world_go() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("world_go", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
