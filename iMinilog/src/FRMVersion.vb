''' <summary>
''' Fenêtre "À propos" : version du logiciel et de chacune de ses bibliothèques.
''' </summary>
Public Class FRMVersion
    Inherits Form

    Private WithEvents PBLogo As New PictureBox
    Private WithEvents LBLVersion As New Label
    Private WithEvents LVVersions As New ListView
    Private WithEvents BTNOK As New Button

    ''' <summary>
    ''' Lays out a logo, a version label, a two-column list of libraries with versions, and an OK
    ''' button that closes the dialog with OK or on Enter.
    ''' </summary>
    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(460, 330)
        Me.PBLogo.Location = New Point(12, 12)
        Me.PBLogo.Size = New Size(128, 128)
        Me.PBLogo.SizeMode = PictureBoxSizeMode.Zoom
        Me.LBLVersion.Location = New Point(152, 12)
        Me.LBLVersion.Size = New Size(296, 128)
        Me.LVVersions.Location = New Point(12, 150)
        Me.LVVersions.Size = New Size(436, 136)
        Me.LVVersions.View = View.Details
        ' The first column holds library names and the second holds their versions, at widths of
        ' 300 and 120 pixels.
        Me.LVVersions.Columns.Add("iMinilog", 300)
        Me.LVVersions.Columns.Add("Version", 120)
        Me.BTNOK.Location = New Point(373, 295)
        Me.BTNOK.Text = "OK"
        Me.BTNOK.DialogResult = DialogResult.OK
        Me.AcceptButton = Me.BTNOK
        Me.Controls.AddRange(New Control() {Me.PBLogo, Me.LBLVersion, Me.LVVersions, Me.BTNOK})
    End Sub

    ''' <summary>
    ''' The title, logo and version text are set before the Try block. Only the listing of libraries
    ''' is guarded.
    ''' </summary>
    Private Sub FRMVersion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = My.Resources.A_PROPOS_DE_IMINILOG
        Me.PBLogo.Image = My.Resources.iminilog_128
        Me.LBLVersion.Text = "SN Ralsaro - iMinilog" & vbCrLf & My.Resources.DETAILS_SUR_LA_VERSION & " : " & Constantes.VersionProduit
        Try
            ' The program's own libraries, each with its version.
            For Each a As Reflection.AssemblyName In Reflection.Assembly.GetExecutingAssembly().GetReferencedAssemblies()
                ' Lists only the assemblies this one references directly whose names start with
                ' the prefix. The comparison is case-sensitive. Assemblies loaded only indirectly
                ' do not appear.
                If a.Name.StartsWith("Ralsaro") Then Me.LVVersions.Items.Add(New ListViewItem(New String() {a.Name, a.Version.ToString}))
            Next
        Catch ex As Exception
            ' The dialog still opens after this message, with any rows added before the exception
            ' left in the list.
            AfficherMessageErreur(My.Resources.IMPOSSIBLE_CHARGER_NUMEROS_VERSION_LOGICIEL, ex, True)
        End Try
    End Sub

End Class
