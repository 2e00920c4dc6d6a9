<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMGraph
    Inherits FRMEnfantMainMDI

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMGraph))
        Me.TLPGraph = New System.Windows.Forms.TableLayoutPanel()
        Me.PANChargement = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LBLChargement = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CBAfficherLesAlarmes = New System.Windows.Forms.CheckBox()
        Me.GBParametres = New System.Windows.Forms.GroupBox()
        Me.BTNAfficher6310 = New System.Windows.Forms.Button()
        Me.BTNGraphiqueTableau = New System.Windows.Forms.Button()
        Me.BTNAjouterLigneIntersection = New System.Windows.Forms.Button()
        Me.BTNValeurPasteurisatrice = New System.Windows.Forms.Button()
        Me.CBAfficherPointsMesures = New System.Windows.Forms.CheckBox()
        Me.CBMasquerCouleurAlarme = New System.Windows.Forms.CheckBox()
        Me.LGCSimple = New Ralsaro.Controles.Graph.SelviLinControleSimple()
        Me.PANTableau = New System.Windows.Forms.Panel()
        Me.RGCTableau = New unvell.ReoGrid.ReoGridControl()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PANChargement.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBParametres.SuspendLayout()
        Me.PANTableau.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TLPGraph
        '
        Me.TLPGraph.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.TLPGraph, "TLPGraph")
        Me.TLPGraph.Name = "TLPGraph"
        '
        'PANChargement
        '
        Me.PANChargement.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.PANChargement, "PANChargement")
        Me.PANChargement.Name = "PANChargement"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.LBLChargement)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Name = "Panel1"
        '
        'LBLChargement
        '
        resources.ApplyResources(Me.LBLChargement, "LBLChargement")
        Me.LBLChargement.Name = "LBLChargement"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'CBAfficherLesAlarmes
        '
        resources.ApplyResources(Me.CBAfficherLesAlarmes, "CBAfficherLesAlarmes")
        Me.CBAfficherLesAlarmes.Name = "CBAfficherLesAlarmes"
        Me.CBAfficherLesAlarmes.UseVisualStyleBackColor = True
        '
        'GBParametres
        '
        resources.ApplyResources(Me.GBParametres, "GBParametres")
        Me.GBParametres.Controls.Add(Me.BTNAfficher6310)
        Me.GBParametres.Controls.Add(Me.BTNGraphiqueTableau)
        Me.GBParametres.Controls.Add(Me.BTNAjouterLigneIntersection)
        Me.GBParametres.Controls.Add(Me.BTNValeurPasteurisatrice)
        Me.GBParametres.Controls.Add(Me.CBAfficherPointsMesures)
        Me.GBParametres.Controls.Add(Me.CBMasquerCouleurAlarme)
        Me.GBParametres.Controls.Add(Me.CBAfficherLesAlarmes)
        Me.GBParametres.Name = "GBParametres"
        Me.GBParametres.TabStop = False
        '
        'BTNAfficher6310
        '
        resources.ApplyResources(Me.BTNAfficher6310, "BTNAfficher6310")
        Me.BTNAfficher6310.Name = "BTNAfficher6310"
        Me.BTNAfficher6310.UseVisualStyleBackColor = True
        '
        'BTNGraphiqueTableau
        '
        resources.ApplyResources(Me.BTNGraphiqueTableau, "BTNGraphiqueTableau")
        Me.BTNGraphiqueTableau.Name = "BTNGraphiqueTableau"
        Me.BTNGraphiqueTableau.UseVisualStyleBackColor = True
        '
        'BTNAjouterLigneIntersection
        '
        resources.ApplyResources(Me.BTNAjouterLigneIntersection, "BTNAjouterLigneIntersection")
        Me.BTNAjouterLigneIntersection.Name = "BTNAjouterLigneIntersection"
        Me.BTNAjouterLigneIntersection.UseVisualStyleBackColor = True
        '
        'BTNValeurPasteurisatrice
        '
        resources.ApplyResources(Me.BTNValeurPasteurisatrice, "BTNValeurPasteurisatrice")
        Me.BTNValeurPasteurisatrice.Name = "BTNValeurPasteurisatrice"
        Me.BTNValeurPasteurisatrice.UseVisualStyleBackColor = True
        '
        'CBAfficherPointsMesures
        '
        resources.ApplyResources(Me.CBAfficherPointsMesures, "CBAfficherPointsMesures")
        Me.CBAfficherPointsMesures.Name = "CBAfficherPointsMesures"
        Me.CBAfficherPointsMesures.UseVisualStyleBackColor = True
        '
        'CBMasquerCouleurAlarme
        '
        resources.ApplyResources(Me.CBMasquerCouleurAlarme, "CBMasquerCouleurAlarme")
        Me.CBMasquerCouleurAlarme.Name = "CBMasquerCouleurAlarme"
        Me.CBMasquerCouleurAlarme.UseVisualStyleBackColor = True
        '
        'LGCSimple
        '
        resources.ApplyResources(Me.LGCSimple, "LGCSimple")
        Me.LGCSimple.BackColor = System.Drawing.Color.Transparent
        Me.LGCSimple.Name = "LGCSimple"
        '
        'PANTableau
        '
        Me.PANTableau.Controls.Add(Me.RGCTableau)
        resources.ApplyResources(Me.PANTableau, "PANTableau")
        Me.PANTableau.Name = "PANTableau"
        '
        'RGCTableau
        '
        Me.RGCTableau.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RGCTableau.ColumnHeaderContextMenuStrip = Nothing
        resources.ApplyResources(Me.RGCTableau, "RGCTableau")
        Me.RGCTableau.LeadHeaderContextMenuStrip = Nothing
        Me.RGCTableau.Name = "RGCTableau"
        Me.RGCTableau.RowHeaderContextMenuStrip = Nothing
        Me.RGCTableau.Script = Nothing
        Me.RGCTableau.SheetTabContextMenuStrip = Nothing
        Me.RGCTableau.SheetTabControlWidth = 60
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.DarkGray
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TLPGraph)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PANTableau)
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.GBParametres)
        Me.Panel2.Controls.Add(Me.LGCSimple)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'FRMGraph
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.PANChargement)
        Me.Name = "FRMGraph"
        Me.PANChargement.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBParametres.ResumeLayout(False)
        Me.PANTableau.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LGCSimple As Ralsaro.Controles.Graph.SelviLinControleSimple
    Friend WithEvents SelviLin1 As Ralsaro.Controles.Graph.SelviLin
    Friend WithEvents TLPGraph As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PANChargement As System.Windows.Forms.Panel
    Friend WithEvents LBLChargement As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CBAfficherLesAlarmes As System.Windows.Forms.CheckBox
    Friend WithEvents GBParametres As System.Windows.Forms.GroupBox
    Friend WithEvents CBMasquerCouleurAlarme As System.Windows.Forms.CheckBox
    Friend WithEvents CBAfficherPointsMesures As System.Windows.Forms.CheckBox
    Friend WithEvents BTNValeurPasteurisatrice As System.Windows.Forms.Button
    Friend WithEvents BTNAjouterLigneIntersection As System.Windows.Forms.Button
    Friend WithEvents PANTableau As System.Windows.Forms.Panel
    Friend WithEvents BTNGraphiqueTableau As System.Windows.Forms.Button
    Friend WithEvents RGCTableau As unvell.ReoGrid.ReoGridControl
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNAfficher6310 As System.Windows.Forms.Button
End Class
