Imports System.Windows.Forms

''' <summary>
''' Objet permettant d'intercepter  certains messages 
''' Objet nom
''' </summary>
Public Class TableLayoutPanel : Inherits System.Windows.Forms.TableLayoutPanel
    ' Pas encore fertile :-(

    Private mPeutDessiner As Boolean = True

    Public Sub New()
        MyBase.New()

        'This changes your control from drawing using GDI (White)to using MyBase.OnPaint (Blue) so you can override the Paint events.
        MyBase.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        If mPeutDessiner Then
            MyBase.OnPaintBackground(e)
        End If
    End Sub

    ''' <summary>
    ''' Background painting is held off between the removal and the addition so the empty cell
    ''' is not painted in between. One Invalidate then repaints everything.
    ''' </summary>
    Public Sub ReplaceControl(ByVal control As System.Windows.Forms.Control, ByVal column As Int32, ByVal row As Int32)
        mPeutDessiner = False
        Dim c As Control = GetControlFromPosition(column, row)
        'Remove the control in the target cell if it exists, note that the table layout panel must be set to Dock = Fill
        Me.Controls.Remove(c)
        Me.Controls.Add(control, column, row)
        mPeutDessiner = True
        Me.Invalidate()
    End Sub
End Class
