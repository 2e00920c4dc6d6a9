<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelviLinControleSimple
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelviLinControleSimple))
        Me.GBDeplacements = New System.Windows.Forms.GroupBox()
        Me.BTNDeplHaut = New System.Windows.Forms.Button()
        Me.BTNDeplBas = New System.Windows.Forms.Button()
        Me.BTNDeplGauche = New System.Windows.Forms.Button()
        Me.BTNDeplDroite = New System.Windows.Forms.Button()
        Me.GBZooms = New System.Windows.Forms.GroupBox()
        Me.CBZoomValeurs = New System.Windows.Forms.CheckBox()
        Me.PANZoomValeurs = New System.Windows.Forms.Panel()
        Me.BTNZoomValeursPlus = New System.Windows.Forms.Button()
        Me.BTNZoomValeursMoins = New System.Windows.Forms.Button()
        Me.BTNZoomSelection = New System.Windows.Forms.Button()
        Me.BTNZoomGlobalPlus = New System.Windows.Forms.Button()
        Me.BTNZoomGlobalMoins = New System.Windows.Forms.Button()
        Me.TTPrincipal = New System.Windows.Forms.ToolTip(Me.components)
        Me.CBEchelles = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBGraph = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GBDeplacements.SuspendLayout()
        Me.GBZooms.SuspendLayout()
        Me.PANZoomValeurs.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.TTPrincipal.SetToolTip(Me.BTNDeplHaut, resources.GetString("BTNDeplHaut.ToolTip"))
        Me.BTNDeplHaut.UseVisualStyleBackColor = True
        '
        'BTNDeplBas
        '
        resources.ApplyResources(Me.BTNDeplBas, "BTNDeplBas")
        Me.BTNDeplBas.Name = "BTNDeplBas"
        Me.TTPrincipal.SetToolTip(Me.BTNDeplBas, resources.GetString("BTNDeplBas.ToolTip"))
        Me.BTNDeplBas.UseVisualStyleBackColor = True
        '
        'BTNDeplGauche
        '
        resources.ApplyResources(Me.BTNDeplGauche, "BTNDeplGauche")
        Me.BTNDeplGauche.Name = "BTNDeplGauche"
        Me.TTPrincipal.SetToolTip(Me.BTNDeplGauche, resources.GetString("BTNDeplGauche.ToolTip"))
        Me.BTNDeplGauche.UseVisualStyleBackColor = True
        '
        'BTNDeplDroite
        '
        resources.ApplyResources(Me.BTNDeplDroite, "BTNDeplDroite")
        Me.BTNDeplDroite.Name = "BTNDeplDroite"
        Me.TTPrincipal.SetToolTip(Me.BTNDeplDroite, resources.GetString("BTNDeplDroite.ToolTip"))
        Me.BTNDeplDroite.UseVisualStyleBackColor = True
        '
        'GBZooms
        '
        resources.ApplyResources(Me.GBZooms, "GBZooms")
        Me.GBZooms.BackColor = System.Drawing.Color.Transparent
        Me.GBZooms.Controls.Add(Me.CBZoomValeurs)
        Me.GBZooms.Controls.Add(Me.PANZoomValeurs)
        Me.GBZooms.Controls.Add(Me.BTNZoomSelection)
        Me.GBZooms.Controls.Add(Me.BTNZoomGlobalPlus)
        Me.GBZooms.Controls.Add(Me.BTNZoomGlobalMoins)
        Me.GBZooms.Name = "GBZooms"
        Me.GBZooms.TabStop = False
        '
        'CBZoomValeurs
        '
        resources.ApplyResources(Me.CBZoomValeurs, "CBZoomValeurs")
        Me.CBZoomValeurs.Name = "CBZoomValeurs"
        Me.CBZoomValeurs.UseVisualStyleBackColor = True
        '
        'PANZoomValeurs
        '
        resources.ApplyResources(Me.PANZoomValeurs, "PANZoomValeurs")
        Me.PANZoomValeurs.Controls.Add(Me.BTNZoomValeursPlus)
        Me.PANZoomValeurs.Controls.Add(Me.BTNZoomValeursMoins)
        Me.PANZoomValeurs.Name = "PANZoomValeurs"
        '
        'BTNZoomValeursPlus
        '
        resources.ApplyResources(Me.BTNZoomValeursPlus, "BTNZoomValeursPlus")
        Me.BTNZoomValeursPlus.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomValeursPlus.Image = My.Resources.Resources.magnifier_zoom_in
        Me.BTNZoomValeursPlus.Name = "BTNZoomValeursPlus"
        Me.TTPrincipal.SetToolTip(Me.BTNZoomValeursPlus, resources.GetString("BTNZoomValeursPlus.ToolTip"))
        Me.BTNZoomValeursPlus.UseVisualStyleBackColor = False
        '
        'BTNZoomValeursMoins
        '
        resources.ApplyResources(Me.BTNZoomValeursMoins, "BTNZoomValeursMoins")
        Me.BTNZoomValeursMoins.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomValeursMoins.Image = My.Resources.Resources.magifier_zoom_out
        Me.BTNZoomValeursMoins.Name = "BTNZoomValeursMoins"
        Me.TTPrincipal.SetToolTip(Me.BTNZoomValeursMoins, resources.GetString("BTNZoomValeursMoins.ToolTip"))
        Me.BTNZoomValeursMoins.UseVisualStyleBackColor = False
        '
        'BTNZoomSelection
        '
        resources.ApplyResources(Me.BTNZoomSelection, "BTNZoomSelection")
        Me.BTNZoomSelection.Image = My.Resources.Resources.zoom_selection_date
        Me.BTNZoomSelection.Name = "BTNZoomSelection"
        Me.TTPrincipal.SetToolTip(Me.BTNZoomSelection, resources.GetString("BTNZoomSelection.ToolTip"))
        Me.BTNZoomSelection.UseVisualStyleBackColor = True
        '
        'BTNZoomGlobalPlus
        '
        resources.ApplyResources(Me.BTNZoomGlobalPlus, "BTNZoomGlobalPlus")
        Me.BTNZoomGlobalPlus.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomGlobalPlus.Image = My.Resources.Resources.magnifier_zoom_in
        Me.BTNZoomGlobalPlus.Name = "BTNZoomGlobalPlus"
        Me.TTPrincipal.SetToolTip(Me.BTNZoomGlobalPlus, resources.GetString("BTNZoomGlobalPlus.ToolTip"))
        Me.BTNZoomGlobalPlus.UseVisualStyleBackColor = False
        '
        'BTNZoomGlobalMoins
        '
        resources.ApplyResources(Me.BTNZoomGlobalMoins, "BTNZoomGlobalMoins")
        Me.BTNZoomGlobalMoins.BackColor = System.Drawing.Color.Transparent
        Me.BTNZoomGlobalMoins.Image = My.Resources.Resources.magifier_zoom_out
        Me.BTNZoomGlobalMoins.Name = "BTNZoomGlobalMoins"
        Me.TTPrincipal.SetToolTip(Me.BTNZoomGlobalMoins, resources.GetString("BTNZoomGlobalMoins.ToolTip"))
        Me.BTNZoomGlobalMoins.UseVisualStyleBackColor = False
        '
        'CBEchelles
        '
        resources.ApplyResources(Me.CBEchelles, "CBEchelles")
        Me.CBEchelles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBEchelles.FormattingEnabled = True
        Me.CBEchelles.Name = "CBEchelles"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.CBGraph, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CBEchelles, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'CBGraph
        '
        resources.ApplyResources(Me.CBGraph, "CBGraph")
        Me.CBGraph.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBGraph.FormattingEnabled = True
        Me.CBGraph.Name = "CBGraph"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'SelviLinControleSimple
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GBDeplacements)
        Me.Controls.Add(Me.GBZooms)
        Me.Name = "SelviLinControleSimple"
        Me.GBDeplacements.ResumeLayout(False)
        Me.GBZooms.ResumeLayout(False)
        Me.GBZooms.PerformLayout()
        Me.PANZoomValeurs.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBDeplacements As System.Windows.Forms.GroupBox
    Friend WithEvents BTNDeplHaut As System.Windows.Forms.Button
    Friend WithEvents BTNDeplBas As System.Windows.Forms.Button
    Friend WithEvents BTNDeplGauche As System.Windows.Forms.Button
    Friend WithEvents BTNDeplDroite As System.Windows.Forms.Button
    Friend WithEvents GBZooms As System.Windows.Forms.GroupBox
    Friend WithEvents BTNZoomSelection As System.Windows.Forms.Button
    Friend WithEvents BTNZoomGlobalPlus As System.Windows.Forms.Button
    Friend WithEvents BTNZoomGlobalMoins As System.Windows.Forms.Button
    Friend WithEvents TTPrincipal As System.Windows.Forms.ToolTip
    Friend WithEvents PANZoomValeurs As System.Windows.Forms.Panel
    Friend WithEvents BTNZoomValeursPlus As System.Windows.Forms.Button
    Friend WithEvents BTNZoomValeursMoins As System.Windows.Forms.Button
    Friend WithEvents CBZoomValeurs As System.Windows.Forms.CheckBox
    Friend WithEvents CBEchelles As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CBGraph As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
