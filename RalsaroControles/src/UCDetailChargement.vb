' Displays the progress of one loading step as a description, a percentage bar and a finished
' state. Each property setter stores its field and then calls MAJAffichage through Invoke, so the
' display is always redrawn on the thread that owns the control's handle. The constructor creates
' that handle early, so setters can be used before the control is shown.
Imports System.Windows.Forms

Public Class UCDetailChargement

#Region "Delegation, pour avoir le droit de modifier le texte"
    Private Delegate Sub SimpleCallBack()

    Private Sub MAJAffichageParDelegate()
        Dim appelDelegation As New SimpleCallBack(AddressOf MAJAffichage)
        Try
            ' Invoke blocks until MAJAffichage has run on the owning thread, so a setter returns
            ' only after the screen is updated.
            Me.Invoke(appelDelegation)
        Catch

        End Try
    End Sub
#End Region

#Region "Fonction"
    Private mDescription As String = ""
    Public Property Description() As String
        Get
            Return mDescription
        End Get
        Set(ByVal value As String)
            mDescription = value
            MAJAffichageParDelegate()
        End Set
    End Property

    Private mAvancement As Integer = 0
    Public Property Avancement() As Integer
        Get
            Return mAvancement
        End Get
        Set(ByVal value As Integer)
            mAvancement = value
            MAJAffichageParDelegate()
        End Set
    End Property

    Private mEstTermine As Boolean = False
    Public Property EstTermine() As Boolean
        Get
            Return mEstTermine
        End Get
        Set(ByVal value As Boolean)
            mEstTermine = value
            MAJAffichageParDelegate()
        End Set
    End Property

    Private Sub MAJAffichage()
        LBLDescription.Text = mDescription
        Windows.Forms.Application.DoEvents()
        ' The bar's range is 0 to 100 (set in Load), so Avancement must stay within it; 42 shows
        ' 42 %.
        PBAvancement.Value = mAvancement
        LBLPourcentage.Text = mAvancement.ToString + " %"

        Windows.Forms.Application.DoEvents()

        ' Finished: column 1 gets width 0 and columns 0 and 2 split 50/50, so column 1's content
        ' disappears and the percentage label reads terminé.
        If mEstTermine = True Then
            TLPPrincipal.ColumnStyles(0).SizeType = Windows.Forms.SizeType.Percent
            TLPPrincipal.ColumnStyles(0).Width = 50
            TLPPrincipal.ColumnStyles(1).SizeType = Windows.Forms.SizeType.Absolute
            TLPPrincipal.ColumnStyles(1).Width = 0
            TLPPrincipal.ColumnStyles(2).SizeType = Windows.Forms.SizeType.Percent
            TLPPrincipal.ColumnStyles(2).Width = 50

            LBLPourcentage.Text = "terminé"
        Else
            ' In progress, columns 0 and 1 share the width and column 2 is fixed at 60 pixels.
            TLPPrincipal.ColumnStyles(0).SizeType = Windows.Forms.SizeType.Percent
            TLPPrincipal.ColumnStyles(0).Width = 50
            TLPPrincipal.ColumnStyles(1).SizeType = Windows.Forms.SizeType.Percent
            TLPPrincipal.ColumnStyles(1).Width = 50
            TLPPrincipal.ColumnStyles(2).SizeType = Windows.Forms.SizeType.Absolute
            TLPPrincipal.ColumnStyles(2).Width = 60
        End If
    End Sub
#End Region

    Public Sub New()

        ' Cet appel de méthode est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        If Handle = IntPtr.Zero Then
            ' Creating the handle here lets Invoke succeed before the control is first displayed.
            CreateHandle()
        End If
    End Sub
    Private Sub UCDetailChargement_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PBAvancement.Minimum = 0
        PBAvancement.Maximum = 100
        LBLDescription.Text = mDescription
    End Sub

End Class
