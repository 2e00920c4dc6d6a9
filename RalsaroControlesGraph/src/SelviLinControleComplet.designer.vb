<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelviLinControleComplet
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelviLinControleComplet))
        Me.GBAffichage = New System.Windows.Forms.GroupBox()
        Me.CHKAffichagePointsDeMesures = New System.Windows.Forms.CheckBox()
        Me.CHKAffichageDelimitationsJours = New System.Windows.Forms.CheckBox()
        Me.CHKAffichageCommentaires = New System.Windows.Forms.CheckBox()
        Me.CHKAffichageLignes = New System.Windows.Forms.CheckBox()
        Me.CHKGrille = New System.Windows.Forms.CheckBox()
        Me.CHKLegende = New System.Windows.Forms.CheckBox()
        Me.GBDeplacements = New System.Windows.Forms.GroupBox()
        Me.BTNDeplHaut = New System.Windows.Forms.Button()
        Me.BTNDeplBas = New System.Windows.Forms.Button()
        Me.BTNDeplGauche = New System.Windows.Forms.Button()
        Me.BTNDeplDroite = New System.Windows.Forms.Button()
        Me.GBZooms = New System.Windows.Forms.GroupBox()
        Me.BtnZoomSelectionDate = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BTNZoomSelection = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BTNZoomValeursPlus = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BTNZoomGlobalPlus = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BTNZoomGlobalMoins = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BTNZoomDateHeurePlus = New System.Windows.Forms.Button()
        Me.BTNZoomValeursMoins = New System.Windows.Forms.Button()
        Me.BTNZoomDateHeureMoins = New System.Windows.Forms.Button()
        Me.GBGrille = New System.Windows.Forms.GroupBox()
        Me.CHKNormalisationAuto = New System.Windows.Forms.CheckBox()
        Me.BTNGrilleNormaliser = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BTNGrilleValeursPlus = New System.Windows.Forms.Button()
        Me.BTNGrilleGlobalPlus = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.BTNGrilleGlobalMoins = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BTNGrilleDateHeuresPlus = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.BTNGrilleDatesHeuresMoins = New System.Windows.Forms.Button()
        Me.BTNGrilleValeursMoins = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PANGraph = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBGraph = New System.Windows.Forms.ComboBox()
        Me.PANEchelle = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CBEchelles = New System.Windows.Forms.ComboBox()
        Me.GBAffichage.SuspendLayout()
        Me.GBDeplacements.SuspendLayout()
        Me.GBZooms.SuspendLayout()
        Me.GBGrille.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PANGraph.SuspendLayout()
        Me.PANEchelle.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBAffichage
        '
        resources.ApplyResources(Me.GBAffichage, "GBAffichage")
        Me.GBAffichage.BackColor = System.Drawing.Color.Transparent
        Me.GBAffichage.Controls.Add(Me.CHKAffichagePointsDeMesures)
        Me.GBAffichage.Controls.Add(Me.CHKAffichageDelimitationsJours)
        Me.GBAffichage.Controls.Add(Me.CHKAffichageCommentaires)
        Me.GBAffichage.Controls.Add(Me.CHKAffichageLignes)
        Me.GBAffichage.Controls.Add(Me.CHKGrille)
        Me.GBAffichage.Controls.Add(Me.CHKLegende)
        Me.GBAffichage.Name = "GBAffichage"
        Me.GBAffichage.TabStop = False
        '
        'CHKAffichagePointsDeMesures
        '
        resources.ApplyResources(Me.CHKAffichagePointsDeMesures, "CHKAffichagePointsDeMesures")
        Me.CHKAffichagePointsDeMesures.Name = "CHKAffichagePointsDeMesures"
        Me.CHKAffichagePointsDeMesures.UseVisualStyleBackColor = True
        '
        'CHKAffichageDelimitationsJours
        '
        resources.ApplyResources(Me.CHKAffichageDelimitationsJours, "CHKAffichageDelimitationsJours")
        Me.CHKAffichageDelimitationsJours.Checked = True
        Me.CHKAffichageDelimitationsJours.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKAffichageDelimitationsJours.Name = "CHKAffichageDelimitationsJours"
        Me.CHKAffichageDelimitationsJours.UseVisualStyleBackColor = True
        '
        'CHKAffichageCommentaires
        '
        resources.ApplyResources(Me.CHKAffichageCommentaires, "CHKAffichageCommentaires")
        Me.CHKAffichageCommentaires.Checked = True
        Me.CHKAffichageCommentaires.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKAffichageCommentaires.Name = "CHKAffichageCommentaires"
        Me.CHKAffichageCommentaires.UseVisualStyleBackColor = True
        '
        'CHKAffichageLignes
        '
        resources.ApplyResources(Me.CHKAffichageLignes, "CHKAffichageLignes")
        Me.CHKAffichageLignes.Checked = True
        Me.CHKAffichageLignes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKAffichageLignes.Name = "CHKAffichageLignes"
        Me.CHKAffichageLignes.UseVisualStyleBackColor = True
        '
        'CHKGrille
        '
        resources.ApplyResources(Me.CHKGrille, "CHKGrille")
        Me.CHKGrille.Name = "CHKGrille"
        Me.CHKGrille.UseVisualStyleBackColor = True
        '
        'CHKLegende
        '
        resources.ApplyResources(Me.CHKLegende, "CHKLegende")
        Me.CHKLegende.Checked = True
        Me.CHKLegende.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKLegende.Name = "CHKLegende"
        Me.CHKLegende.UseVisualStyleBackColor = True
        '
        'GBDeplacements
        '
        resources.ApplyResources(Me.GBDeplacements, "GBDeplacements")
        Me.GBDeplacements.BackColor = System.Drawing.Color.Transparent
        Me.GBDeplacements.Controls.Add(Me.BTNDeplHaut)
        Me.GBDeplacements.Controls.Add(Me.BTNDeplBas)
        Me.GBDeplacements.Controls.Add(Me.BTNDeplGauche)
        Me.GBDeplacements.Controls.Add(Me.BTNDeplDroite)
        Me.GBDeplacements.Name = "GBDeplacements"
        Me.GBDeplacements.TabStop = False
        '
        'BTNDeplHaut
        '
        resources.ApplyResources(Me.BTNDeplHaut, "BTNDeplHaut")
        Me.BTNDeplHaut.Name = "BTNDeplHaut"
        Me.BTNDeplHaut.UseVisualStyleBackColor = True
        '
        'BTNDeplBas
        '
        resources.ApplyResources(Me.BTNDeplBas, "BTNDeplBas")
        Me.BTNDeplBas.Name = "BTNDeplBas"
        Me.BTNDeplBas.UseVisualStyleBackColor = True
        '
        'BTNDeplGauche
        '
        resources.ApplyResources(Me.BTNDeplGauche, "BTNDeplGauche")
        Me.BTNDeplGauche.Name = "BTNDeplGauche"
        Me.BTNDeplGauche.UseVisualStyleBackColor = True
        '
        'BTNDeplDroite
        '
        resources.ApplyResources(Me.BTNDeplDroite, "BTNDeplDroite")
        Me.BTNDeplDroite.Name = "BTNDeplDroite"
        Me.BTNDeplDroite.UseVisualStyleBackColor = True
        '
        'GBZooms
        '
        resources.ApplyResources(Me.GBZooms, "GBZooms")
        Me.GBZooms.BackColor = System.Drawing.Color.Transparent
        Me.GBZooms.Controls.Add(Me.BtnZoomSelectionDate)
        Me.GBZooms.Controls.Add(Me.Label6)
        Me.GBZooms.Controls.Add(Me.BTNZoomSelection)
        Me.GBZooms.Controls.Add(Me.Label1)
        Me.GBZooms.Controls.Add(Me.BTNZoomValeursPlus)
        Me.GBZooms.Controls.Add(Me.Label3)
        Me.GBZooms.Controls.Add(Me.BTNZoomGlobalPlus)
        Me.GBZooms.Controls.Add(Me.Label4)
        Me.GBZooms.Controls.Add(Me.BTNZoomGlobalMoins)
        Me.GBZooms.Controls.Add(Me.Label5)
        Me.GBZooms.Controls.Add(Me.BTNZoomDateHeurePlus)
        Me.GBZooms.Controls.Add(Me.BTNZoomValeursMoins)
        Me.GBZooms.Controls.Add(Me.BTNZoomDateHeureMoins)
        Me.GBZooms.Name = "GBZooms"
        Me.GBZooms.TabStop = False
        '
        'BtnZoomSelectionDate
        '
        resources.ApplyResources(Me.BtnZoomSelectionDate, "BtnZoomSelectionDate")
        Me.BtnZoomSelectionDate.Image = My.Resources.Resources.zoom_selection_date
        Me.BtnZoomSelectionDate.Name = "BtnZoomSelectionDate"
        Me.BtnZoomSelectionDate.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Name = "Label6"
        '
        'BTNZoomSelection
        '
        resources.ApplyResources(Me.BTNZoomSelection, "BTNZoomSelection")
        Me.BTNZoomSelection.Name = "BTNZoomSelection"
        Me.BTNZoomSelection.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Name = "Label1"
        '
        'BTNZoomValeursPlus
        '
        resources.ApplyResources(Me.BTNZoomValeursPlus, "BTNZoomValeursPlus")
        Me.BTNZoomValeursPlus.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomValeursPlus.Name = "BTNZoomValeursPlus"
        Me.BTNZoomValeursPlus.UseVisualStyleBackColor = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Name = "Label3"
        '
        'BTNZoomGlobalPlus
        '
        resources.ApplyResources(Me.BTNZoomGlobalPlus, "BTNZoomGlobalPlus")
        Me.BTNZoomGlobalPlus.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomGlobalPlus.Image = My.Resources.Resources.magnifier_zoom_in
        Me.BTNZoomGlobalPlus.Name = "BTNZoomGlobalPlus"
        Me.BTNZoomGlobalPlus.UseVisualStyleBackColor = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Name = "Label4"
        '
        'BTNZoomGlobalMoins
        '
        resources.ApplyResources(Me.BTNZoomGlobalMoins, "BTNZoomGlobalMoins")
        Me.BTNZoomGlobalMoins.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomGlobalMoins.Image = My.Resources.Resources.magifier_zoom_out
        Me.BTNZoomGlobalMoins.Name = "BTNZoomGlobalMoins"
        Me.BTNZoomGlobalMoins.UseVisualStyleBackColor = False
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Name = "Label5"
        '
        'BTNZoomDateHeurePlus
        '
        resources.ApplyResources(Me.BTNZoomDateHeurePlus, "BTNZoomDateHeurePlus")
        Me.BTNZoomDateHeurePlus.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomDateHeurePlus.Name = "BTNZoomDateHeurePlus"
        Me.BTNZoomDateHeurePlus.UseVisualStyleBackColor = False
        '
        'BTNZoomValeursMoins
        '
        resources.ApplyResources(Me.BTNZoomValeursMoins, "BTNZoomValeursMoins")
        Me.BTNZoomValeursMoins.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomValeursMoins.Name = "BTNZoomValeursMoins"
        Me.BTNZoomValeursMoins.UseVisualStyleBackColor = False
        '
        'BTNZoomDateHeureMoins
        '
        resources.ApplyResources(Me.BTNZoomDateHeureMoins, "BTNZoomDateHeureMoins")
        Me.BTNZoomDateHeureMoins.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomDateHeureMoins.Name = "BTNZoomDateHeureMoins"
        Me.BTNZoomDateHeureMoins.UseVisualStyleBackColor = False
        '
        'GBGrille
        '
        resources.ApplyResources(Me.GBGrille, "GBGrille")
        Me.GBGrille.BackColor = System.Drawing.Color.Transparent
        Me.GBGrille.Controls.Add(Me.CHKNormalisationAuto)
        Me.GBGrille.Controls.Add(Me.BTNGrilleNormaliser)
        Me.GBGrille.Controls.Add(Me.Label2)
        Me.GBGrille.Controls.Add(Me.BTNGrilleValeursPlus)
        Me.GBGrille.Controls.Add(Me.BTNGrilleGlobalPlus)
        Me.GBGrille.Controls.Add(Me.Label9)
        Me.GBGrille.Controls.Add(Me.BTNGrilleGlobalMoins)
        Me.GBGrille.Controls.Add(Me.Label8)
        Me.GBGrille.Controls.Add(Me.BTNGrilleDateHeuresPlus)
        Me.GBGrille.Controls.Add(Me.Label7)
        Me.GBGrille.Controls.Add(Me.BTNGrilleDatesHeuresMoins)
        Me.GBGrille.Controls.Add(Me.BTNGrilleValeursMoins)
        Me.GBGrille.Name = "GBGrille"
        Me.GBGrille.TabStop = False
        '
        'CHKNormalisationAuto
        '
        resources.ApplyResources(Me.CHKNormalisationAuto, "CHKNormalisationAuto")
        Me.CHKNormalisationAuto.Checked = True
        Me.CHKNormalisationAuto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKNormalisationAuto.Name = "CHKNormalisationAuto"
        Me.CHKNormalisationAuto.UseVisualStyleBackColor = True
        '
        'BTNGrilleNormaliser
        '
        resources.ApplyResources(Me.BTNGrilleNormaliser, "BTNGrilleNormaliser")
        Me.BTNGrilleNormaliser.Name = "BTNGrilleNormaliser"
        Me.BTNGrilleNormaliser.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Name = "Label2"
        '
        'BTNGrilleValeursPlus
        '
        resources.ApplyResources(Me.BTNGrilleValeursPlus, "BTNGrilleValeursPlus")
        Me.BTNGrilleValeursPlus.Name = "BTNGrilleValeursPlus"
        Me.BTNGrilleValeursPlus.UseVisualStyleBackColor = True
        '
        'BTNGrilleGlobalPlus
        '
        resources.ApplyResources(Me.BTNGrilleGlobalPlus, "BTNGrilleGlobalPlus")
        Me.BTNGrilleGlobalPlus.Name = "BTNGrilleGlobalPlus"
        Me.BTNGrilleGlobalPlus.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Name = "Label9"
        '
        'BTNGrilleGlobalMoins
        '
        resources.ApplyResources(Me.BTNGrilleGlobalMoins, "BTNGrilleGlobalMoins")
        Me.BTNGrilleGlobalMoins.Name = "BTNGrilleGlobalMoins"
        Me.BTNGrilleGlobalMoins.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Name = "Label8"
        '
        'BTNGrilleDateHeuresPlus
        '
        resources.ApplyResources(Me.BTNGrilleDateHeuresPlus, "BTNGrilleDateHeuresPlus")
        Me.BTNGrilleDateHeuresPlus.Name = "BTNGrilleDateHeuresPlus"
        Me.BTNGrilleDateHeuresPlus.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Name = "Label7"
        '
        'BTNGrilleDatesHeuresMoins
        '
        resources.ApplyResources(Me.BTNGrilleDatesHeuresMoins, "BTNGrilleDatesHeuresMoins")
        Me.BTNGrilleDatesHeuresMoins.Name = "BTNGrilleDatesHeuresMoins"
        Me.BTNGrilleDatesHeuresMoins.UseVisualStyleBackColor = True
        '
        'BTNGrilleValeursMoins
        '
        resources.ApplyResources(Me.BTNGrilleValeursMoins, "BTNGrilleValeursMoins")
        Me.BTNGrilleValeursMoins.Name = "BTNGrilleValeursMoins"
        Me.BTNGrilleValeursMoins.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.PANGraph)
        Me.GroupBox1.Controls.Add(Me.PANEchelle)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'PANGraph
        '
        resources.ApplyResources(Me.PANGraph, "PANGraph")
        Me.PANGraph.Controls.Add(Me.Label10)
        Me.PANGraph.Controls.Add(Me.CBGraph)
        Me.PANGraph.Name = "PANGraph"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'CBGraph
        '
        resources.ApplyResources(Me.CBGraph, "CBGraph")
        Me.CBGraph.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBGraph.FormattingEnabled = True
        Me.CBGraph.Name = "CBGraph"
        '
        'PANEchelle
        '
        resources.ApplyResources(Me.PANEchelle, "PANEchelle")
        Me.PANEchelle.Controls.Add(Me.Label11)
        Me.PANEchelle.Controls.Add(Me.CBEchelles)
        Me.PANEchelle.Name = "PANEchelle"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'CBEchelles
        '
        resources.ApplyResources(Me.CBEchelles, "CBEchelles")
        Me.CBEchelles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBEchelles.FormattingEnabled = True
        Me.CBEchelles.Name = "CBEchelles"
        '
        'SelviLinControleComplet
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GBAffichage)
        Me.Controls.Add(Me.GBDeplacements)
        Me.Controls.Add(Me.GBZooms)
        Me.Controls.Add(Me.GBGrille)
        Me.Name = "SelviLinControleComplet"
        Me.GBAffichage.ResumeLayout(False)
        Me.GBAffichage.PerformLayout()
        Me.GBDeplacements.ResumeLayout(False)
        Me.GBZooms.ResumeLayout(False)
        Me.GBGrille.ResumeLayout(False)
        Me.GBGrille.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.PANGraph.ResumeLayout(False)
        Me.PANGraph.PerformLayout()
        Me.PANEchelle.ResumeLayout(False)
        Me.PANEchelle.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBAffichage As System.Windows.Forms.GroupBox
    Friend WithEvents CHKAffichageCommentaires As System.Windows.Forms.CheckBox
    Friend WithEvents CHKAffichageLignes As System.Windows.Forms.CheckBox
    Friend WithEvents CHKGrille As System.Windows.Forms.CheckBox
    Friend WithEvents CHKLegende As System.Windows.Forms.CheckBox
    Friend WithEvents GBDeplacements As System.Windows.Forms.GroupBox
    Friend WithEvents BTNDeplHaut As System.Windows.Forms.Button
    Friend WithEvents BTNDeplBas As System.Windows.Forms.Button
    Friend WithEvents BTNDeplGauche As System.Windows.Forms.Button
    Friend WithEvents BTNDeplDroite As System.Windows.Forms.Button
    Friend WithEvents GBZooms As System.Windows.Forms.GroupBox
    Friend WithEvents BTNZoomSelection As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BTNZoomValeursPlus As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BTNZoomGlobalPlus As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BTNZoomGlobalMoins As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BTNZoomDateHeurePlus As System.Windows.Forms.Button
    Friend WithEvents BTNZoomValeursMoins As System.Windows.Forms.Button
    Friend WithEvents BTNZoomDateHeureMoins As System.Windows.Forms.Button
    Friend WithEvents GBGrille As System.Windows.Forms.GroupBox
    Friend WithEvents CHKNormalisationAuto As System.Windows.Forms.CheckBox
    Friend WithEvents BTNGrilleNormaliser As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BTNGrilleValeursPlus As System.Windows.Forms.Button
    Friend WithEvents BTNGrilleGlobalPlus As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BTNGrilleGlobalMoins As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BTNGrilleDateHeuresPlus As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents BTNGrilleDatesHeuresMoins As System.Windows.Forms.Button
    Friend WithEvents BTNGrilleValeursMoins As System.Windows.Forms.Button
    Friend WithEvents CHKAffichageDelimitationsJours As System.Windows.Forms.CheckBox
    Friend WithEvents CHKAffichagePointsDeMesures As System.Windows.Forms.CheckBox
    Friend WithEvents BtnZoomSelectionDate As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PANGraph As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CBGraph As System.Windows.Forms.ComboBox
    Friend WithEvents PANEchelle As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CBEchelles As System.Windows.Forms.ComboBox

End Class
