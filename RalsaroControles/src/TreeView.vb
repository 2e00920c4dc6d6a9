' Removes left-button double-click handling from the standard TreeView and paints selected nodes
' itself with the system highlight colours.
Imports System.Drawing

Public Class TreeView : Inherits System.Windows.Forms.TreeView
    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Filter out WM_LBUTTONDBLCLK
        If m.Msg = &H203 Then
            ' The message is answered with a zero result and never reaches the base control.
            m.Result = IntPtr.Zero
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub DrawNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles MyBase.DrawNode
        ' A selected node is filled with the highlight colour and its text is drawn at its
        ' top-left, using the node's font or, failing that, the control's font.
        If e.State And e.Node.IsSelected Then
            e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Node.Bounds)
            Dim f As Font = e.Node.NodeFont
            If f Is Nothing Then f = CType(sender, TreeView).Font
            e.Graphics.DrawString(e.Node.Text, f, SystemBrushes.HighlightText, e.Node.Bounds.Location)
        Else
            e.DrawDefault = True
        End If
    End Sub
End Class
