<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgAjoutLigneMarqueurTemps
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgAjoutLigneMarqueurTemps))
        Me.LBLTitre = New System.Windows.Forms.Label()
        Me.TCPrincipal = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CBTypePeriode = New System.Windows.Forms.ComboBox()
        Me.TXTIntervalle = New System.Windows.Forms.MaskedTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXTHeure = New System.Windows.Forms.MaskedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MCDate = New System.Windows.Forms.MonthCalendar()
        Me.BTNValider = New System.Windows.Forms.Button()
        Me.BTNAnnuler = New System.Windows.Forms.Button()
        Me.PANDateHeure = New System.Windows.Forms.Panel()
        Me.PANValeur = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TCPrincipalValeur = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TXTIntervalleValeur = New System.Windows.Forms.MaskedTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TXTValeur = New System.Windows.Forms.MaskedTextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.TCPrincipal.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.PANDateHeure.SuspendLayout()
        Me.PANValeur.SuspendLayout()
        Me.TCPrincipalValeur.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBLTitre
        '
        resources.ApplyResources(Me.LBLTitre, "LBLTitre")
        Me.LBLTitre.Name = "LBLTitre"
        '
        'TCPrincipal
        '
        resources.ApplyResources(Me.TCPrincipal, "TCPrincipal")
        Me.TCPrincipal.Controls.Add(Me.TabPage1)
        Me.TCPrincipal.Controls.Add(Me.TabPage2)
        Me.TCPrincipal.Name = "TCPrincipal"
        Me.TCPrincipal.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CBTypePeriode)
        Me.TabPage1.Controls.Add(Me.TXTIntervalle)
        Me.TabPage1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CBTypePeriode
        '
        Me.CBTypePeriode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTypePeriode.FormattingEnabled = True
        Me.CBTypePeriode.Items.AddRange(New Object() {resources.GetString("CBTypePeriode.Items"), resources.GetString("CBTypePeriode.Items1"), resources.GetString("CBTypePeriode.Items2"), resources.GetString("CBTypePeriode.Items3")})
        resources.ApplyResources(Me.CBTypePeriode, "CBTypePeriode")
        Me.CBTypePeriode.Name = "CBTypePeriode"
        '
        'TXTIntervalle
        '
        resources.ApplyResources(Me.TXTIntervalle, "TXTIntervalle")
        Me.TXTIntervalle.Name = "TXTIntervalle"
        Me.TXTIntervalle.ValidatingType = GetType(Integer)
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.MCDate)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'TXTHeure
        '
        resources.ApplyResources(Me.TXTHeure, "TXTHeure")
        Me.TXTHeure.Name = "TXTHeure"
        Me.TXTHeure.ValidatingType = GetType(Date)
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'MCDate
        '
        resources.ApplyResources(Me.MCDate, "MCDate")
        Me.MCDate.Name = "MCDate"
        '
        'BTNValider
        '
        resources.ApplyResources(Me.BTNValider, "BTNValider")
        Me.BTNValider.Image = My.Resources.Resources.ok
        Me.BTNValider.Name = "BTNValider"
        Me.BTNValider.UseVisualStyleBackColor = True
        '
        'BTNAnnuler
        '
        resources.ApplyResources(Me.BTNAnnuler, "BTNAnnuler")
        Me.BTNAnnuler.Image = My.Resources.Resources.annuler
        Me.BTNAnnuler.Name = "BTNAnnuler"
        Me.BTNAnnuler.UseVisualStyleBackColor = True
        '
        'PANDateHeure
        '
        resources.ApplyResources(Me.PANDateHeure, "PANDateHeure")
        Me.PANDateHeure.Controls.Add(Me.LBLTitre)
        Me.PANDateHeure.Controls.Add(Me.TCPrincipal)
        Me.PANDateHeure.Name = "PANDateHeure"
        '
        'PANValeur
        '
        resources.ApplyResources(Me.PANValeur, "PANValeur")
        Me.PANValeur.Controls.Add(Me.Label4)
        Me.PANValeur.Controls.Add(Me.TCPrincipalValeur)
        Me.PANValeur.Name = "PANValeur"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'TCPrincipalValeur
        '
        resources.ApplyResources(Me.TCPrincipalValeur, "TCPrincipalValeur")
        Me.TCPrincipalValeur.Controls.Add(Me.TabPage3)
        Me.TCPrincipalValeur.Controls.Add(Me.TabPage4)
        Me.TCPrincipalValeur.Name = "TCPrincipalValeur"
        Me.TCPrincipalValeur.SelectedIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TXTIntervalleValeur)
        Me.TabPage3.Controls.Add(Me.Label5)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TXTIntervalleValeur
        '
        resources.ApplyResources(Me.TXTIntervalleValeur, "TXTIntervalleValeur")
        Me.TXTIntervalleValeur.Name = "TXTIntervalleValeur"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.TXTValeur)
        Me.TabPage4.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TXTValeur
        '
        resources.ApplyResources(Me.TXTValeur, "TXTValeur")
        Me.TXTValeur.Name = "TXTValeur"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TXTHeure, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNAnnuler)
        Me.FlowLayoutPanel1.Controls.Add(Me.BTNValider)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'dlgAjoutLigneMarqueurTemps
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.PANValeur)
        Me.Controls.Add(Me.PANDateHeure)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAjoutLigneMarqueurTemps"
        Me.TCPrincipal.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.PANDateHeure.ResumeLayout(False)
        Me.PANValeur.ResumeLayout(False)
        Me.TCPrincipalValeur.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents LBLTitre As System.Windows.Forms.Label
    Friend WithEvents TCPrincipal As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Private WithEvents BTNValider As System.Windows.Forms.Button
    Private WithEvents BTNAnnuler As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXTIntervalle As System.Windows.Forms.MaskedTextBox
    Friend WithEvents CBTypePeriode As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MCDate As System.Windows.Forms.MonthCalendar
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents TXTHeure As System.Windows.Forms.MaskedTextBox
    Friend WithEvents PANDateHeure As System.Windows.Forms.Panel
    Friend WithEvents PANValeur As System.Windows.Forms.Panel
    Private WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TCPrincipalValeur As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TXTIntervalleValeur As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Private WithEvents TXTValeur As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
