' Shows a dialog for choosing a period between a start date and an end date, with a shortcut that
' sets both ends to one chosen day. The day button posts a synthetic left click near the right
' edge of the day picker, which should open its calendar. When that calendar closes, the chosen
' day is copied into both date pickers, and a second synthetic click is posted to the form itself.
' The value returned by ShowDialog comes from a private field that only the confirm and cancel
' buttons change.
Imports System.Runtime.InteropServices

Public Class FRMChoixPeriode
    ''' <summary>
    ''' Starts as Cancel, so closing the dialog any other way, such as the title-bar close box,
    ''' reports Cancel.
    ''' </summary>
    Private mDialogResult As System.Windows.Forms.DialogResult = Windows.Forms.DialogResult.Cancel
    Public Property Texte() As String
        Get
            Return Me.LBLTexte.Text
        End Get
        Set(ByVal value As String)
            Me.LBLTexte.Text = value
        End Set
    End Property
    Public Property DateDebut() As Date
        Get
            ' Returns only the date part, so any time of day held by the picker is dropped.
            Return Me.DTPDebut.Value.Date
        End Get
        Set(ByVal value As Date)
            Me.DTPDebut.Value = value
        End Set
    End Property
    Public Property DateFin() As Date
        Get
            Return Me.DTPFin.Value.Date
        End Get
        Set(ByVal value As Date)
            Me.DTPFin.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Hides the base ShowDialog and returns the form's own result field rather than the base
    ''' result.
    ''' </summary>
    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult
        MyBase.ShowDialog()
        Return Me.mDialogResult
    End Function

    Private Sub BTNChoixJournee_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNChoixJournee.Click
        Try
            'clic ds le DTP
            Dim mControl As System.Windows.Forms.Control = Me.DTPChoixJournee
            ' Targets a point 5 pixels in from the right edge and 5 pixels down from the top of
            ' the picker.
            Dim mpoint As New System.Drawing.Point(Me.DTPChoixJournee.Width - 5, 5)
            Dim messageDown As UInt32 = 0
            Dim wParamDown As IntPtr = IntPtr.Zero
            Dim messageUp As UInt32 = 0
            Dim wParamUp As IntPtr = IntPtr.Zero
            Dim mouseLeftDown As UInt32 = &H201 '0x201 WM_LBUTTONDOWN 
            Dim wParamLeftDown As New IntPtr(1) '0x001 MK_LBUTTON 
            Dim mouseLeftUp As Int32 = &H202 '0x202 WM_LBUTTONUP


            messageDown = mouseLeftDown
            wParamDown = wParamLeftDown
            messageUp = CUInt(mouseLeftUp)
            Try
                ' Packs the point into the mouse lParam with X in the low 16 bits and Y in the
                ' high 16 bits. For a 120-pixel-wide picker, X=115 and Y=5, giving 115 Or 327680 =
                ' 327795.
                Dim lParam As New IntPtr(mpoint.X Or (mpoint.Y << 16))
                ' PostMessage only queues the messages, so the down/up pair is handled after this
                ' handler returns, in the order it was posted.
                PostMessage(mControl.Handle, messageDown, wParamDown, lParam)
                PostMessage(mControl.Handle, messageUp, wParamUp, lParam)
            Catch ex As Exception
                ' A posting failure is only written to the console; the outer handler's message
                ' box covers errors raised before this point.
                Console.WriteLine(ex.Message)
            End Try
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(My.Resources.ERREUR_CHOIX_JOURNEE & vbCrLf & vbCrLf & ex.ToString & vbCrLf & ex.Message, Me.Text, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub DTPChoixJournee_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTPChoixJournee.CloseUp
        Try
            ' Setting both ends to the same value makes the period a single day.
            Me.DTPDebut.Value = Me.DTPChoixJournee.Value
            Me.DTPFin.Value = Me.DTPChoixJournee.Value
            Me.BTNChoixJournee.Focus()
            Dim mControl As System.Windows.Forms.Control
            Dim mpoint As System.Drawing.Point
            ' The second click is aimed at the form itself, at client point (5,5), not at a
            ' picker.
            mControl = Me
            mpoint = New System.Drawing.Point(5, 5)
            Dim messageDown As UInt32 = 0
            Dim wParamDown As IntPtr = IntPtr.Zero
            Dim messageUp As UInt32 = 0
            Dim wParamUp As IntPtr = IntPtr.Zero
            Dim mouseLeftDown As UInt32 = &H201 '0x201 WM_LBUTTONDOWN 
            Dim wParamLeftDown As New IntPtr(1) '0x001 MK_LBUTTON 
            Dim mouseLeftUp As Int32 = &H202 '0x202 WM_LBUTTONUP

            messageDown = mouseLeftDown
            wParamDown = wParamLeftDown
            messageUp = CUInt(mouseLeftUp)
            Try
                Dim lParam As New IntPtr(mpoint.X Or (mpoint.Y << 16))
                PostMessage(mControl.Handle, messageDown, wParamDown, lParam)
                PostMessage(mControl.Handle, messageUp, wParamUp, lParam)
            Catch ex As Exception
            End Try

        Catch ex As Exception
            Windows.Forms.MessageBox.Show(My.Resources.ERREUR_CHOIX_JOURNEE & vbCrLf & vbCrLf & ex.ToString & vbCrLf & ex.Message, Me.Text, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Records OK before closing, so the ShowDialog overload returns OK.
    ''' </summary>
    Private Sub BTNValider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNValider.Click
        Me.mDialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BTNAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAnnuler.Click
        Me.mDialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Binds to the Win32 PostMessage function; its Boolean result is ignored at both call sites.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="PostMessage")> _
    Public Shared Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
    End Function
End Class
