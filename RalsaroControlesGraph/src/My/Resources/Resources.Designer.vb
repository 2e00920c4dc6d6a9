Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  Strongly typed access to the part's resources (My/Resources/Resources.resx).
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Ralsaro.Controles.Graph.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property ACQUITTEMENT() As String
            Get
                Return ResourceManager.GetString("ACQUITTEMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ACQUITTEMENT_ALARME() As String
            Get
                Return ResourceManager.GetString("ACQUITTEMENT_ALARME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AJOUER_LIGNE_HORIZONTALE_VALEUR() As String
            Get
                Return ResourceManager.GetString("AJOUER_LIGNE_HORIZONTALE_VALEUR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AJOUT_COMMENTAIRE() As String
            Get
                Return ResourceManager.GetString("AJOUT_COMMENTAIRE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AJOUT_LIGNE() As String
            Get
                Return ResourceManager.GetString("AJOUT_LIGNE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AJOUTER_COMMENTAIRE_AVEC_VALEURS_POINT() As String
            Get
                Return ResourceManager.GetString("AJOUTER_COMMENTAIRE_AVEC_VALEURS_POINT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AJOUTER_LIGNE_VERTICALE_DATEHEURE() As String
            Get
                Return ResourceManager.GetString("AJOUTER_LIGNE_VERTICALE_DATEHEURE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AJOUTER_MARQUEUR() As String
            Get
                Return ResourceManager.GetString("AJOUTER_MARQUEUR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AJOUTER_MARQUEUR_TEMPS() As String
            Get
                Return ResourceManager.GetString("AJOUTER_MARQUEUR_TEMPS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AJOUTER_MARQUEUR_VALEUR() As String
            Get
                Return ResourceManager.GetString("AJOUTER_MARQUEUR_VALEUR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AJOUTER_UN_COMMENTAIRE() As String
            Get
                Return ResourceManager.GetString("AJOUTER_UN_COMMENTAIRE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property annuler() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("annuler", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AUCUN_TEXTE_COMMENTAIRE_RENSEIGNE() As String
            Get
                Return ResourceManager.GetString("AUCUN_TEXTE_COMMENTAIRE_RENSEIGNE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AUCUNE() As String
            Get
                Return ResourceManager.GetString("AUCUNE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AUCUNE_VALEUR() As String
            Get
                Return ResourceManager.GetString("AUCUNE_VALEUR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CES_INFORMATIONS_SERVIRONT_FINALISATION_PROGRAMME() As String
            Get
                Return ResourceManager.GetString("CES_INFORMATIONS_SERVIRONT_FINALISATION_PROGRAMME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHOIX_DATE_DEBUT() As String
            Get
                Return ResourceManager.GetString("CHOIX_DATE_DEBUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHOIX_DATE_FIN() As String
            Get
                Return ResourceManager.GetString("CHOIX_DATE_FIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property color_swatch() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("color_swatch", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CONFIRMATION() As String
            Get
                Return ResourceManager.GetString("CONFIRMATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONFIRMEZ_VOUS_LA_SUPPRESSION_DE_CE_COMMENTAIRE() As String
            Get
                Return ResourceManager.GetString("CONFIRMEZ_VOUS_LA_SUPPRESSION_DE_CE_COMMENTAIRE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONFIRMEZ_VOUS_LA_SUPPRESSION_DE_LA_LIGNE() As String
            Get
                Return ResourceManager.GetString("CONFIRMEZ_VOUS_LA_SUPPRESSION_DE_LA_LIGNE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONFIRMEZ_VOUS_LA_SUPPRESSION_DU_MARQUEUR() As String
            Get
                Return ResourceManager.GetString("CONFIRMEZ_VOUS_LA_SUPPRESSION_DU_MARQUEUR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DATE_DEBUT_DOIT_ETRE_INFERIEURE_DATE_FIN() As String
            Get
                Return ResourceManager.GetString("DATE_DEBUT_DOIT_ETRE_INFERIEURE_DATE_FIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEFINIR_DATE_DEBUT_ECHELLE() As String
            Get
                Return ResourceManager.GetString("DEFINIR_DATE_DEBUT_ECHELLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEFINIR_DATE_FIN_ECHELLE() As String
            Get
                Return ResourceManager.GetString("DEFINIR_DATE_FIN_ECHELLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEFINIR_ECHELLE_VALEURS() As String
            Get
                Return ResourceManager.GetString("DEFINIR_ECHELLE_VALEURS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEFINIR_ECHELLES_DATES() As String
            Get
                Return ResourceManager.GetString("DEFINIR_ECHELLES_DATES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEFINIR_PAS_ECHELLE_DATES() As String
            Get
                Return ResourceManager.GetString("DEFINIR_PAS_ECHELLE_DATES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEFINIR_PAS_ECHELLE_VALEURS() As String
            Get
                Return ResourceManager.GetString("DEFINIR_PAS_ECHELLE_VALEURS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEPLACEMENT() As String
            Get
                Return ResourceManager.GetString("DEPLACEMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEZOOM_DATES_HEURES() As String
            Get
                Return ResourceManager.GetString("DEZOOM_DATES_HEURES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEZOOM_GLOBAL() As String
            Get
                Return ResourceManager.GetString("DEZOOM_GLOBAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEZOOM_VALEURS() As String
            Get
                Return ResourceManager.GetString("DEZOOM_VALEURS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DIM_DIMANCHE() As String
            Get
                Return ResourceManager.GetString("DIM_DIMANCHE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ECHELLE() As String
            Get
                Return ResourceManager.GetString("ECHELLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERREUR() As String
            Get
                Return ResourceManager.GetString("ERREUR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERREUR_DE_CONVERSION() As String
            Get
                Return ResourceManager.GetString("ERREUR_DE_CONVERSION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERREUR_DRAWLINE_FONCTION_DESSINER_COURBE() As String
            Get
                Return ResourceManager.GetString("ERREUR_DRAWLINE_FONCTION_DESSINER_COURBE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERREUR_SURVENUE_ACTION_CLIC() As String
            Get
                Return ResourceManager.GetString("ERREUR_SURVENUE_ACTION_CLIC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERREUR_SURVENUE_DESSIN_GRAPHIQUE() As String
            Get
                Return ResourceManager.GetString("ERREUR_SURVENUE_DESSIN_GRAPHIQUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERREUR_SURVENUE_GESTION_MOUVEMENT_SOURIS() As String
            Get
                Return ResourceManager.GetString("ERREUR_SURVENUE_GESTION_MOUVEMENT_SOURIS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FERME() As String
            Get
                Return ResourceManager.GetString("FERME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FORMAT_DATE() As String
            Get
                Return ResourceManager.GetString("FORMAT_DATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FORMAT_DATE_HEURE() As String
            Get
                Return ResourceManager.GetString("FORMAT_DATE_HEURE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FORMAT_HEURE() As String
            Get
                Return ResourceManager.GetString("FORMAT_HEURE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FORMAT_HEURE_SANS_SECONDES() As String
            Get
                Return ResourceManager.GetString("FORMAT_HEURE_SANS_SECONDES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRAPH() As String
            Get
                Return ResourceManager.GetString("GRAPH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEURES() As String
            Get
                Return ResourceManager.GetString("HEURES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HRS() As String
            Get
                Return ResourceManager.GetString("HRS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INCONNU() As String
            Get
                Return ResourceManager.GetString("INCONNU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property J() As String
            Get
                Return ResourceManager.GetString("J", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property JEU() As String
            Get
                Return ResourceManager.GetString("JEU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_HEURE_DONNEE_DOIT_ETRE_0_23() As String
            Get
                Return ResourceManager.GetString("L_HEURE_DONNEE_DOIT_ETRE_0_23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_HEURE_DONNEE_DOIT_ETRE_NUMERIQUE() As String
            Get
                Return ResourceManager.GetString("L_HEURE_DONNEE_DOIT_ETRE_NUMERIQUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L_HEURE_SPECIFIEE_EST_INCORRECTE() As String
            Get
                Return ResourceManager.GetString("L_HEURE_SPECIFIEE_EST_INCORRECTE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LA_VALEUR_DOIT_ETRE_NUMERIQUE() As String
            Get
                Return ResourceManager.GetString("LA_VALEUR_DOIT_ETRE_NUMERIQUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LA_VALEUR_MAXIMUM_DOIT_ETRE_TYPE_NUMERIQUE() As String
            Get
                Return ResourceManager.GetString("LA_VALEUR_MAXIMUM_DOIT_ETRE_TYPE_NUMERIQUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LA_VALEUR_MINIMUM_DOIT_ETRE_INFERIEUR_VALEUR_MAXIMUM() As String
            Get
                Return ResourceManager.GetString("LA_VALEUR_MINIMUM_DOIT_ETRE_INFERIEUR_VALEUR_MAXIMUM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LA_VALEUR_MINIMUM_DOIT_ETRE_TYPE_NUMERIQUE() As String
            Get
                Return ResourceManager.GetString("LA_VALEUR_MINIMUM_DOIT_ETRE_TYPE_NUMERIQUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LE_PAS_DOIT_ETRE_NUMERIQUE() As String
            Get
                Return ResourceManager.GetString("LE_PAS_DOIT_ETRE_NUMERIQUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LE_PAS_DOIT_ETRE_POSITIF() As String
            Get
                Return ResourceManager.GetString("LE_PAS_DOIT_ETRE_POSITIF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LES_MINUTES_DONNEES_DOIVENT_ETRE_0_59() As String
            Get
                Return ResourceManager.GetString("LES_MINUTES_DONNEES_DOIVENT_ETRE_0_59", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LES_MINUTES_DONNEES_DOIVENT_ETRE_NUMERIQUES() As String
            Get
                Return ResourceManager.GetString("LES_MINUTES_DONNEES_DOIVENT_ETRE_NUMERIQUES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LIBELLE() As String
            Get
                Return ResourceManager.GetString("LIBELLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LUN() As String
            Get
                Return ResourceManager.GetString("LUN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property magifier_zoom_out() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("magifier_zoom_out", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property magnifier_zoom_in() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("magnifier_zoom_in", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAR() As String
            Get
                Return ResourceManager.GetString("MAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MAX() As String
            Get
                Return ResourceManager.GetString("MAX", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MAXIMUM() As String
            Get
                Return ResourceManager.GetString("MAXIMUM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MER() As String
            Get
                Return ResourceManager.GetString("MER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MIN() As String
            Get
                Return ResourceManager.GetString("MIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MIN_MINUTES() As String
            Get
                Return ResourceManager.GetString("MIN_MINUTES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MINIMUM() As String
            Get
                Return ResourceManager.GetString("MINIMUM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODIFICATION_COMMENTAIRE() As String
            Get
                Return ResourceManager.GetString("MODIFICATION_COMMENTAIRE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODIFICATION_LIGNE() As String
            Get
                Return ResourceManager.GetString("MODIFICATION_LIGNE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODIFICATION_MARQUEUR() As String
            Get
                Return ResourceManager.GetString("MODIFICATION_MARQUEUR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODIFICATION_PAS() As String
            Get
                Return ResourceManager.GetString("MODIFICATION_PAS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODIFIER_LA_LIGNE() As String
            Get
                Return ResourceManager.GetString("MODIFIER_LA_LIGNE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODIFIER_LE_COMMENTAIRE() As String
            Get
                Return ResourceManager.GetString("MODIFIER_LE_COMMENTAIRE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODIFIER_LE_MARQUEUR() As String
            Get
                Return ResourceManager.GetString("MODIFIER_LE_MARQUEUR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MOYENNE() As String
            Get
                Return ResourceManager.GetString("MOYENNE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NOM_DATE() As String
            Get
                Return ResourceManager.GetString("NOM_DATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ok() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ok", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OUVERT() As String
            Get
                Return ResourceManager.GetString("OUVERT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PAR_HEURE() As String
            Get
                Return ResourceManager.GetString("PAR_HEURE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PAS() As String
            Get
                Return ResourceManager.GetString("PAS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SAM() As String
            Get
                Return ResourceManager.GetString("SAM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SOMME_HORAIRE() As String
            Get
                Return ResourceManager.GetString("SOMME_HORAIRE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SOUHAITEZ_VOUS_CONTINUER_AFFICHAGE_GRAPHIQUE() As String
            Get
                Return ResourceManager.GetString("SOUHAITEZ_VOUS_CONTINUER_AFFICHAGE_GRAPHIQUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUPPRESSION_COMMENTAIRE() As String
            Get
                Return ResourceManager.GetString("SUPPRESSION_COMMENTAIRE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUPPRESSION_LIGNE() As String
            Get
                Return ResourceManager.GetString("SUPPRESSION_LIGNE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUPPRESSION_MARQUEUR() As String
            Get
                Return ResourceManager.GetString("SUPPRESSION_MARQUEUR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUPPRIMER_LA_LIGNE() As String
            Get
                Return ResourceManager.GetString("SUPPRIMER_LA_LIGNE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUPPRIMER_LE_COMMENTAIRE() As String
            Get
                Return ResourceManager.GetString("SUPPRIMER_LE_COMMENTAIRE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUPPRIMER_LE_MARQUEUR() As String
            Get
                Return ResourceManager.GetString("SUPPRIMER_LE_MARQUEUR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TEXTE_DU_COMMENTAIRE() As String
            Get
                Return ResourceManager.GetString("TEXTE_DU_COMMENTAIRE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TOUS() As String
            Get
                Return ResourceManager.GetString("TOUS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TOUTES() As String
            Get
                Return ResourceManager.GetString("TOUTES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UTILISATEUR() As String
            Get
                Return ResourceManager.GetString("UTILISATEUR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VALEUR() As String
            Get
                Return ResourceManager.GetString("VALEUR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VALEUR_PASTEURISATRICE() As String
            Get
                Return ResourceManager.GetString("VALEUR_PASTEURISATRICE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VEN() As String
            Get
                Return ResourceManager.GetString("VEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VERS_LA_DROITE() As String
            Get
                Return ResourceManager.GetString("VERS_LA_DROITE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VERS_LA_GAUCHE() As String
            Get
                Return ResourceManager.GetString("VERS_LA_GAUCHE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VERS_LE_BAS() As String
            Get
                Return ResourceManager.GetString("VERS_LE_BAS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VERS_LE_HAUT() As String
            Get
                Return ResourceManager.GetString("VERS_LE_HAUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ZOOM() As String
            Get
                Return ResourceManager.GetString("ZOOM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ZOOM_CADRE() As String
            Get
                Return ResourceManager.GetString("ZOOM_CADRE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ZOOM_DATES_HEURES() As String
            Get
                Return ResourceManager.GetString("ZOOM_DATES_HEURES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ZOOM_GLOBAL() As String
            Get
                Return ResourceManager.GetString("ZOOM_GLOBAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property zoom_selection_date() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoom_selection_date", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZOOM_VALEURS() As String
            Get
                Return ResourceManager.GetString("ZOOM_VALEURS", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
