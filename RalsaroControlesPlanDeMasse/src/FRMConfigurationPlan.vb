' Declares the designer-managed Windows Forms controls of a plan configuration window, together
' with private fields for the current selection on the plan, a copied style and a worker thread.
' Each control is a WithEvents field, so event handlers elsewhere in the partial class can attach
' to it with Handles clauses.
Imports Ralsaro.Conversion

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRMConfigurationPlan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Standard designer container for non-visual components that the form owns.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend scope lets other code in the same assembly reach these controls directly, not only
    ''' this form.
    ''' </summary>
    Friend WithEvents ComboBox_Lien_Vers_Autre_Ecran As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_Possede_Zoom As System.Windows.Forms.CheckBox
    Friend WithEvents Label_Lien_Vers_Autre_Ecran As System.Windows.Forms.Label
    Friend WithEvents Btn_Apercu_zoom As System.Windows.Forms.Button
    Friend WithEvents Btn_save_Zoom_En_cours As System.Windows.Forms.Button
    Friend WithEvents TrackBar_Titre_Couleur_LienEcran As System.Windows.Forms.TrackBar
    Friend WithEvents Panel_Capteur As System.Windows.Forms.Panel
    Friend WithEvents Panel_Ecran As System.Windows.Forms.Panel
    Friend WithEvents Panel_LienEcran As System.Windows.Forms.Panel
    Friend WithEvents Panel_Poste As System.Windows.Forms.Panel
    Friend WithEvents CB_Titre_AfficherTitre_Poste As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Titre_AfficherTitre_LienEcran As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Titre_AfficherTitre_Capteur As System.Windows.Forms.CheckBox
    Friend WithEvents Label_Titre_Position_Poste As System.Windows.Forms.Label
    Friend WithEvents Btn_Style_Copy As System.Windows.Forms.Button
    Friend WithEvents Btn_Style_Paste As System.Windows.Forms.Button
    ''' <summary>
    ''' ImageList is a non-visual component and so has no place in the layout.
    ''' </summary>
    Friend WithEvents ImageList_plan As System.Windows.Forms.ImageList
    Friend WithEvents Btn_Config_Image_logiciel_Capteur As System.Windows.Forms.Button
    Friend WithEvents Btn_Config_Image_Software_LienEcran As System.Windows.Forms.Button
    Friend WithEvents PANChargement As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LBLChargement As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label_Titre_Vertical_Pourcent_Poste As System.Windows.Forms.Label
    Friend WithEvents TrackBar_Titre_Vertical_Poste As System.Windows.Forms.TrackBar
    Friend WithEvents Label_Titre_Horizontal_Pourcent_Poste As System.Windows.Forms.Label
    Friend WithEvents TrackBar_Titre_Horizontal_Poste As System.Windows.Forms.TrackBar
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel

#Region "Variables"

    '--- Liens avec d'autres formes
    Private mLidePlan As LidePlan2

    '--- Sur plan
    Private mEcranSelected As PMEcran2
    ''' <summary>
    ''' Each selection is kept in its own field typed to its kind of plan item; any of them may be
    ''' Nothing when nothing of that kind is selected.
    ''' </summary>
    Private mPosteSelected As PMPoste2
    Private mCapteurSelected As PMCapteur2
    Private mLienEcranSelected As lienEcran

    ''' <summary>
    ''' Typed as Object, so it can hold a copied style of any kind, and readers must cast it back
    ''' before use.
    ''' </summary>
    Private mStyleCopie As Object

    ''' <summary>
    ''' Keeping the thread in a field lets other members of the form reach it after it has been
    ''' started.
    ''' </summary>
    Private threadResultatFenetre As System.Threading.Thread
#End Region
End Class
