' Gathers a list of named values and shows each one in its own editor so the user can change them
' in a dialog. Callers fill the list with AjouterElement or ModifierValeurElement before showing
' the form. On Load, one UCValeur per element is placed in the flow panel, in list order.
' Validation copies each editor's element back by position and sets the result to OK. ShowDialog
' returns that stored result rather than the base one.
Imports System.Drawing
Imports System.Windows.Forms

Public Class FRMValeurs

    ''' <summary>
    ''' One editable entry. Code is the key that ModifierValeurElement matches on, Nom is the label,
    ''' and Type picks the kind of editor.
    ''' </summary>
    Public Class Element
        Public Code As String = ""
        Public Nom As String = ""
        Public Valeur As Object
        Public Type As eType = eType.Chaine

        Public Enum eType
            Chaine
            Booleen
            EntierPositif
        End Enum
    End Class

    ''' <summary>
    ''' Kept in insertion order; BTNValider_Click relies on this order matching the order of
    ''' controls in FLPGeneral.
    ''' </summary>
    Private mLesElements As New List(Of Element)

    Public ReadOnly Property LesElements() As Generic.List(Of Element)
        Get
            Return mLesElements
        End Get
    End Property

    ''' <summary>
    ''' Starts at Cancel, so closing the window any way other than BTNValider leaves ShowDialog
    ''' returning Cancel.
    ''' </summary>
    Private mDialogResult As DialogResult = Windows.Forms.DialogResult.Cancel

    Public Sub New()
        MyBase.New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    Public Sub New(ByVal titre As String)
        Me.New()
        Me.Text = titre
    End Sub

    Public Sub New(ByVal titre As String, ByVal icone As Icon)
        Me.New()
        Me.Text = titre
        Me.Icon = icone
    End Sub

    Public Overloads Function ShowDialog() As DialogResult
        MyBase.ShowDialog()
        Return mDialogResult
    End Function

    Public Sub AjouterElement(ByVal code As String, ByVal nom As String, ByVal valeur As Object)
        Dim e As New Element
        e.Code = code
        e.Nom = nom
        e.Valeur = valeur
        ' The type comes from the runtime type of the value: True gives Booleen, 5 (Integer) gives
        ' EntierPositif, and 5L (Long) or any other type, including Nothing, gives Chaine.
        If TypeOf valeur Is Boolean Then
            e.Type = Element.eType.Booleen
        ElseIf TypeOf valeur Is Integer Then
            e.Type = Element.eType.EntierPositif
        Else
            e.Type = Element.eType.Chaine
        End If
        mLesElements.Add(e)
    End Sub

    ''' <summary>
    ''' Updates every element whose Code matches and does nothing when none does. Editors are built
    ''' only on Load, so a change made afterwards does not reach the controls already shown.
    ''' </summary>
    Public Sub ModifierValeurElement(ByVal code As String, ByVal valeur As Object)
        For Each e As Element In mLesElements
            If e.Code = code Then
                e.Valeur = valeur
            End If
        Next
    End Sub

    Private Sub RemplirLesElements()
        FLPGeneral.Controls.Clear()
        For Each e As Element In mLesElements
            Dim uc As New UCValeur(e)
            uc.Anchor = AnchorStyles.Left Or AnchorStyles.Right
            FLPGeneral.Controls.Add(uc)
        Next
    End Sub

    Private Sub FRMValeurs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RemplirLesElements()
        FLPGeneral_SizeChanged(sender, e)
    End Sub

    Private Sub FLPGeneral_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FLPGeneral.SizeChanged
        For Each c As Control In FLPGeneral.Controls
            ' Each editor fills the panel width less 26 pixels, for example 300 gives 274. Load
            ' calls this once so the first layout gets the same widths.
            c.Width = FLPGeneral.Width - 26
        Next
    End Sub

    Private Sub BTNValider_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNValider.Click
        Dim i As Integer = 0
        ' The first invalid value stops here and leaves the form open with a non-OK result,
        ' before any element is copied.
        For Each c As Control In FLPGeneral.Controls
            If TypeOf c Is UCValeur AndAlso Not CType(c, UCValeur).ValeurCorrecte Then Exit Sub
        Next
        For Each c As Control In FLPGeneral.Controls
            If TypeOf c Is UCValeur Then
                Dim uc As UCValeur = CType(c, UCValeur)
                ' Copies back by position: the i-th UCValeur replaces the i-th element, which
                ' holds because RemplirLesElements added one control per element in list order.
                mLesElements(i) = uc.Element
                i += 1
            End If
        Next
        mDialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BTNFermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNFermer.Click
        mDialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
