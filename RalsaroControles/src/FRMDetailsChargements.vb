' Shows a progress window that lists loading steps, one row per step, and is meant to be driven
' from another thread. The constructor creates the window handle, so Invoke can marshal calls
' before the form is shown. Each step is wrapped in a nested DetailChargement object that owns one
' row control. Each new step grows the form and recenters it. Terminer records OK and closes the
' form on its own thread. The ShowDialog overload returns that recorded result.
Imports System.Windows.Forms.Form
Imports System.ComponentModel

Public Class FRMDetailsChargements
    ''' <summary>
    ''' Holds the steps in the order they were added, which matches the order of the rows in the
    ''' panel.
    ''' </summary>
    Private mLesDetailsChargements As New List(Of DetailChargement)
    ''' <summary>
    ''' Remains Cancel unless Terminer runs, so the cancel button or any other close reports Cancel.
    ''' </summary>
    Private mDialogResult As Windows.Forms.DialogResult = Windows.Forms.DialogResult.Cancel

    Public Class DetailChargement
        ''' <summary>
        ''' Each step creates and owns its own row control, which is exposed to the form through the
        ''' Friend property below.
        ''' </summary>
        Private mUCDetailChargement As New UCDetailChargement()

        Public Property Description() As String
            Get
                Return Me.mUCDetailChargement.Description
            End Get
            Set(ByVal value As String)
                Me.mUCDetailChargement.Description = value
            End Set
        End Property

        Public Property Avancement() As Integer
            Get
                Return Me.mUCDetailChargement.Avancement
            End Get
            Set(ByVal value As Integer)
                ' Any exception raised by the row control while setting progress is swallowed, so
                ' the caller never sees it.
                Try
                    Me.mUCDetailChargement.Avancement = value
                Catch ex As Exception
                End Try
            End Set
        End Property

        Public Property EstTermine() As Boolean
            Get
                Return Me.mUCDetailChargement.EstTermine
            End Get
            Set(ByVal value As Boolean)
                Me.mUCDetailChargement.EstTermine = value
            End Set
        End Property


        Friend Property UCDetailChargement() As UCDetailChargement
            Get
                Return mUCDetailChargement
            End Get
            Set(ByVal value As UCDetailChargement)
                Me.mUCDetailChargement = value
            End Set
        End Property


    End Class

    Private Delegate Function ShowDialogCallBack() As System.Windows.Forms.DialogResult
    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult
        MyBase.ShowDialog()
        Return mDialogResult
    End Function

    Public Function ShowDialogParDelegate() As System.Windows.Forms.DialogResult
        Dim act As New ShowDialogCallBack(AddressOf Me.ShowDialog)
        ' Runs the modal dialog on the thread that owns the form's handle and returns its result
        ' to the calling thread.
        Return Me.Invoke(act)
    End Function

    Public Sub New(Optional ByVal details As String = "")
        MyBase.New()
        Me.InitializeComponent()
        If details.Length > 0 Then
            Me.LBLDetails.Text = details
        End If
        ' Creating the handle here is what lets Invoke and the other ByDelegate methods work
        ' before the form has been shown.
        Me.CreateHandle()

    End Sub


    Private Delegate Function AjouterDetailChargementCallBack(ByVal description As String, ByVal dc As DetailChargement) As DetailChargement
    Public Function AjouterDetailChargementParDelegate(ByVal description As String, Optional ByVal dc As DetailChargement = Nothing) As DetailChargement
        Dim act As New AjouterDetailChargementCallBack(AddressOf Me.AjouterDetailChargement)
        ' Invoke returns an Object, which is converted back to DetailChargement on return.
        Return Me.Invoke(act, New Object() {description, dc})
    End Function

    Public Function AjouterDetailChargement(ByVal description As String, Optional ByVal dc As DetailChargement = Nothing) As DetailChargement
        Try
            ' A null dc means a new step is added. Otherwise the description of an existing step
            ' is replaced.
            If dc Is Nothing Then
                If Me.Handle = IntPtr.Zero Then
                    Me.CreateHandle()
                End If
                System.Windows.Forms.Application.DoEvents()
                AjouterNouveauDetail(description)

                ' Grows the form by 29 pixels per row on a base of 141. With 3 rows the height
                ' becomes 141 + 87 = 228.
                Me.Height = 141 + (Me.FLPPrincipal.Controls.Count * 29)
                ' Centers the form on the primary screen's working area. For a working width of
                ' 1920 and a form width of 400, X = 960 − 200 = 760.
                Me.Location = New Point((System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width / 2) - (Me.Width / 2), (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height / 2) - (Me.Height / 2))
                System.Windows.Forms.Application.DoEvents()
                ' Returns the step just added, which is the last one in the list.
                Return Me.mLesDetailsChargements.Item(mLesDetailsChargements.Count - 1)
            Else
                For Each mdc As DetailChargement In Me.mLesDetailsChargements
                    ' Matches by reference, so an equal but different instance is not found, and
                    ' the method returns Nothing.
                    If Object.ReferenceEquals(dc, mdc) Then
                        mdc.Description = description
                        Return mdc
                    End If
                Next
                Return Nothing
            End If
        Catch ex As Exception
            ' Any failure, including an unmatched step, comes back as Nothing rather than an
            ' exception.
            Return Nothing
        End Try
    End Function

    Private Sub AjouterNouveauDetail(ByVal description As String)
        Dim mdc As New DetailChargement
        mdc.Description = description
        ' Leaves a 30-pixel margin inside the panel. The SizeChanged handler reapplies this margin
        ' when the panel is resized.
        mdc.UCDetailChargement.Width = Me.FLPPrincipal.Width - 30
        Me.FLPPrincipal.Controls.Add(mdc.UCDetailChargement)
        Me.FLPPrincipal.ScrollControlIntoView(mdc.UCDetailChargement)
        Me.mLesDetailsChargements.Add(mdc)
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Delegate Sub SimpleCallBack()
    Public Sub Terminer()
        ' The result is set on the calling thread before the close is marshalled to the form's
        ' thread.
        Me.mDialogResult = Windows.Forms.DialogResult.OK
        Dim act As New SimpleCallBack(AddressOf Me.Close)
        Me.Invoke(act)
    End Sub

    Private Sub FRMDetailsChargements_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub FRMDetailsChargements_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Uses a 105-pixel base and 30 pixels per row, which differs from the sizing applied when
        ' a step is added.
        Me.Height = 105 + (Me.FLPPrincipal.Controls.Count * 30)
    End Sub

    Private Sub FLPPrincipal_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FLPPrincipal.SizeChanged
        For Each mdc As DetailChargement In Me.mLesDetailsChargements
            mdc.UCDetailChargement.Width = Me.FLPPrincipal.Width - 30
        Next
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub BTNAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAnnuler.Click
        Me.mDialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
