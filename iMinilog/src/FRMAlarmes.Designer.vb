<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMAlarmes
    Inherits FRMEnfantMainMDI

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMAlarmes))
        Me.LVAlarmes = New Ralsaro.Controles.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ILAlarmes = New System.Windows.Forms.ImageList(Me.components)
        Me.LBLTitre = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LVAlarmes
        '
        resources.ApplyResources(Me.LVAlarmes, "LVAlarmes")
        Me.LVAlarmes.ActiverPersonnalisation = False
        Me.LVAlarmes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader6, Me.ColumnHeader4})
        Me.LVAlarmes.CouleurDegradeeHeader = True
        Me.LVAlarmes.CouleurFondEntete = System.Drawing.Color.White
        Me.LVAlarmes.CouleurSeparations = System.Drawing.Color.Black
        Me.LVAlarmes.CouleurTexte = System.Drawing.Color.Black
        Me.LVAlarmes.EpaisseurSeparations = 1
        Me.LVAlarmes.FullRowSelect = True
        Me.LVAlarmes.GrasTexte = True
        Me.LVAlarmes.GridLines = True
        Me.LVAlarmes.HideSelection = False
        Me.LVAlarmes.MultiSelect = False
        Me.LVAlarmes.Name = "LVAlarmes"
        Me.LVAlarmes.OwnerDraw = True
        Me.LVAlarmes.SmallImageList = Me.ILAlarmes
        Me.LVAlarmes.TailleTexte = 10.0!
        Me.LVAlarmes.UseCompatibleStateImageBehavior = False
        Me.LVAlarmes.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        resources.ApplyResources(Me.ColumnHeader5, "ColumnHeader5")
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        '
        'ColumnHeader6
        '
        resources.ApplyResources(Me.ColumnHeader6, "ColumnHeader6")
        '
        'ColumnHeader4
        '
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        '
        'ILAlarmes
        '
        Me.ILAlarmes.ImageStream = CType(resources.GetObject("ILAlarmes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILAlarmes.TransparentColor = System.Drawing.Color.Transparent
        Me.ILAlarmes.Images.SetKeyName(0, "alarme.png")
        Me.ILAlarmes.Images.SetKeyName(1, "acquitte.png")
        '
        'LBLTitre
        '
        resources.ApplyResources(Me.LBLTitre, "LBLTitre")
        Me.LBLTitre.Name = "LBLTitre"
        '
        'FRMAlarmes
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LBLTitre)
        Me.Controls.Add(Me.LVAlarmes)
        Me.Name = "FRMAlarmes"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LVAlarmes As Ralsaro.Controles.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LBLTitre As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ILAlarmes As System.Windows.Forms.ImageList
End Class
