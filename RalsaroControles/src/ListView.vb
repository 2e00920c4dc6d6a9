' Extends the WinForms ListView with owner drawing. Column headers can be painted with custom
' colours, a font size, borders and a two-tone fill. Item and subitem drawing can be replaced to
' place a checkbox, an icon and trimmed text. Header painting records the measured text width of
' each column, and TailleOptimale later combines that figure with autosize results. OwnerDraw is
' set in the constructor, so every draw goes through these handlers, and each handler falls back
' to default drawing when its flag is off.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public Class ListView : Inherits System.Windows.Forms.ListView
    ''' <summary>
    ''' Classe permettant de stockelebtaille optimale d'une colonne d'un ListView
    ''' </summary>
    Private Class TailleColonne
        ''' <summary>
        ''' Compared by reference with the header being drawn or sized, so each ColumnHeader
        ''' instance has at most one entry.
        ''' </summary>
        Public Colonne As System.Windows.Forms.ColumnHeader
        Public Taille As Integer

        Public Sub New(ByVal c As System.Windows.Forms.ColumnHeader, ByVal t As Integer)
            Colonne = c
            Taille = t
        End Sub
    End Class

    ''' <summary>
    ''' Turns on the custom item and subitem drawing; header drawing is governed separately by
    ''' mEntetePersonnalise.
    ''' </summary>
    Private mActiverPersonnalisation As Boolean
    Public Property ActiverPersonnalisation() As Boolean
        Get
            Return mActiverPersonnalisation
        End Get
        Set(ByVal value As Boolean)
            mActiverPersonnalisation = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True by any header appearance setter, so assigning even the default colour turns on
    ''' custom header painting. The constructor writes the fields directly and leaves it False.
    ''' </summary>
    Private mEntetePersonnalise As Boolean

    Private mCouleurFondEntete As Color
    Public Property CouleurFondEntete() As Color
        Get
            Return mCouleurFondEntete
        End Get
        Set(ByVal value As Color)
            mCouleurFondEntete = value
            mEntetePersonnalise = True
        End Set
    End Property

    Private mCouleurTexte As Color
    Public Property CouleurTexte() As Color
        Get
            Return mCouleurTexte
        End Get
        Set(ByVal value As Color)
            mCouleurTexte = value
            mEntetePersonnalise = True
        End Set
    End Property

    Private mCouleurSeparations As Color
    Public Property CouleurSeparations() As Color
        Get
            Return mCouleurSeparations
        End Get
        Set(ByVal value As Color)
            mCouleurSeparations = value
            mEntetePersonnalise = True
        End Set
    End Property

    Private mEpaisseurSeparations As Integer
    Public Property EpaisseurSeparations() As Integer
        Get
            Return mEpaisseurSeparations
        End Get
        Set(ByVal value As Integer)
            mEpaisseurSeparations = value
            mEntetePersonnalise = True
        End Set
    End Property

    Private mTailleTexte As Single
    Public Property TailleTexte() As Single
        Get
            Return mTailleTexte
        End Get
        Set(ByVal value As Single)
            mTailleTexte = value
            mEntetePersonnalise = True
        End Set
    End Property

    Private mGrasTexte As Boolean
    Public Property GrasTexte() As Boolean
        Get
            Return mGrasTexte
        End Get
        Set(ByVal value As Boolean)
            mGrasTexte = value
            mEntetePersonnalise = True
        End Set
    End Property

    Private mCouleurDegradeeHeader As Boolean
    ''' <summary>
    ''' Unlike the other header settings, this setter does not turn on custom header painting by
    ''' itself.
    ''' </summary>
    Public Property CouleurDegradeeHeader() As Boolean
        Get
            Return mCouleurDegradeeHeader
        End Get
        Set(ByVal value As Boolean)
            mCouleurDegradeeHeader = value
        End Set
    End Property

    ''' <summary>
    ''' Filled only by DrawColumnHeader, so a column has no cached width until its header has been
    ''' custom painted at least once.
    ''' </summary>
    Private mLesTaillesColonnes As New List(Of TailleColonne)

    ''' <summary>
    ''' Rows already repainted because the pointer moved over them; it is emptied on every
    ''' invalidation.
    ''' </summary>
    Private mLesListViewItemsTagged As New List(Of System.Windows.Forms.ListViewItem)

    Public Sub New()
        MyBase.New()
        MyBase.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        mActiverPersonnalisation = False
        mEntetePersonnalise = False

        mCouleurFondEntete = Color.White
        mCouleurTexte = Color.Black
        mCouleurSeparations = Color.Black
        mEpaisseurSeparations = 1
        mCouleurDegradeeHeader = True

        mTailleTexte = 10
        mGrasTexte = True

        MyBase.OwnerDraw = True
    End Sub

    ''' <summary>
    ''' Returns the largest of three widths: the cached header text width, the width from autosizing
    ''' to content, and the width from autosizing to the header (plus 15 pixels except on the last
    ''' column). For example, cached 80, content 120 and header 70+15=85 give 120. The column is
    ''' left at its header-autosized width; the caller applies the result.
    ''' </summary>
    Public Function TailleOptimale(ByVal c As System.Windows.Forms.ColumnHeader) As Integer
        Dim l As Integer = 0
        For Each tc As TailleColonne In mLesTaillesColonnes
            If Object.ReferenceEquals(tc.Colonne, c) Then
                l = tc.Taille
                Exit For
            End If
        Next
        c.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        If c.Width > l Then l = c.Width
        c.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
        ' The 15-pixel margin is added to every column except the last.
        If c.Index < Me.Columns.Count - 1 Then
            c.Width += 15
        End If
        If c.Width > l Then l = c.Width
        Return l
    End Function

    Public Sub DrawColumnHeader(ByVal sender As Object, ByVal e As DrawListViewColumnHeaderEventArgs) Handles MyBase.DrawColumnHeader
        ' Without any header customisation, the system draws the header.
        If Not mEntetePersonnalise Then
            e.DrawDefault = True
            Exit Sub
        End If
        Using sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            Dim style As FontStyle = Me.Font.Style
            If mGrasTexte Then
                style = style Or FontStyle.Bold
            End If
            Using f As New Font(Me.Font.FontFamily, mTailleTexte, style)
                ' The two-tone fill paints the top half in the chosen colour and the bottom half
                ' at 80% of each RGB channel, keeping alpha. For example, R=200, G=100, B=50
                ' becomes 160, 80, 40 on a header 24 pixels high split into rows 0–11 and 12–23.
                If mCouleurDegradeeHeader Then
                    Using b As New SolidBrush(mCouleurFondEntete)
                        e.Graphics.FillRectangle(b, e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height \ 2)
                    End Using
                    Using b As New SolidBrush(Color.FromArgb(mCouleurFondEntete.A, mCouleurFondEntete.R * 0.8, _
                                                             mCouleurFondEntete.G * 0.8, _
                                                             mCouleurFondEntete.B * 0.8))
                        e.Graphics.FillRectangle(b, e.Bounds.X, e.Bounds.Y + e.Bounds.Height \ 2, _
                                                 e.Bounds.Width, e.Bounds.Height \ 2)
                    End Using
                Else
                    Using b As New SolidBrush(mCouleurFondEntete)
                        e.Graphics.FillRectangle(b, e.Bounds.X, e.Bounds.Y, _
                                                 e.Bounds.Width, e.Bounds.Height)
                    End Using
                End If
                ' The border is drawn after the fill so the fill does not cover it, and the text
                ' is drawn last, on top.
                Using p As New Pen(mCouleurSeparations, mEpaisseurSeparations)
                    e.Graphics.DrawRectangle(p, e.Bounds)
                End Using
                Using b As New SolidBrush(mCouleurTexte)
                    e.Graphics.DrawString(e.Header.Text, f, b, e.Bounds, sf)
                End Using

                ' Caches the header text width in the header font. An existing entry gets the
                ' plain text width, while a first entry is measured with a space on each side. The
                ' Single width is stored as an Integer.
                Dim avecTC As Boolean = False
                'On mémorise la taille de la colonne 
                For Each c As TailleColonne In mLesTaillesColonnes
                    If Object.ReferenceEquals(c.Colonne, e.Header) Then
                        c.Taille = e.Graphics.MeasureString(e.Header.Text, f).Width
                        avecTC = True
                        Exit For
                    End If
                Next
                If Not avecTC Then
                    mLesTaillesColonnes.Add(New TailleColonne(e.Header, e.Graphics.MeasureString(" " & e.Header.Text & " ", f).Width))
                End If
            End Using
        End Using
    End Sub


    Private Sub DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles MyBase.DrawItem
        ' Item drawing is left entirely to DrawSubItem when customisation is on, because every
        ' column, including the first, is painted there.
        e.DrawDefault = Not mActiverPersonnalisation
    End Sub

    Private Sub DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles MyBase.DrawSubItem
        If Not mActiverPersonnalisation Then
            e.DrawDefault = True
            ' With default drawing, copying the item's colours and font onto the subitem makes it
            ' look like its row when the item style applies to subitems.
            If e.Item.UseItemStyleForSubItems Then
                e.SubItem.BackColor = e.Item.BackColor
                e.SubItem.Font = e.Item.Font
                e.SubItem.ForeColor = e.Item.ForeColor
            End If
        Else
            e.DrawDefault = False
            'Image associé
            Dim iconeSI As Image = Nothing
            'On calcule les bounds du subite pour lui dessiner le texte
            Dim bnds As System.Drawing.Rectangle = New Rectangle(e.SubItem.Bounds.Location, e.SubItem.Bounds.Size)
            'Les couleurs ( texte / fond)
            Dim backC As Color = e.SubItem.BackColor
            Dim foreC As Color = e.SubItem.ForeColor
            'Combien de pixels occuperait la checkbox dans le on mémorise les boounds pour mettre la checkbox
            Dim cbWidth As Integer = 0
            Dim cbRec As System.Drawing.Rectangle = New Rectangle(e.Bounds.X, e.Bounds.Y, 15, 15)
            'On change les couleurs pour montrer que la collone est selectionnée
            If e.Item.Selected Then
                ' A selected row only replaces colours still equal to the control's own defaults,
                ' so a subitem given its own colour keeps it when selected.
                If e.SubItem.BackColor = MyBase.BackColor Then backC = SystemColors.Highlight
                If e.SubItem.ForeColor = MyBase.ForeColor Then foreC = SystemColors.HighlightText
            End If
            'On affiche une icone si besoin est
            If TypeOf e.SubItem Is ListViewItem.ListViewSubitem Then
                Dim l As ListViewItem.ListViewSubitem = CType(e.SubItem, ListViewItem.ListViewSubitem)
                ' The subitem image is used only when its index falls inside the item's ImageList;
                ' the text then starts after the image.
                If l.ImageIndex > -1 AndAlso e.Item.ImageList.Images.Count - 1 >= l.ImageIndex Then
                    iconeSI = e.Item.ImageList.Images.Item(l.ImageIndex)
                    bnds.X += iconeSI.Width
                End If
            End If


            'Si la colonne est la 1ère on regarde si elle a une icone
            If e.ColumnIndex = 0 AndAlso e.Item.ImageIndex >= 0 Then
                If iconeSI IsNot Nothing Then iconeSI.Dispose()
                iconeSI = e.Item.ImageList.Images.Item(e.Item.ImageIndex)
                bnds.X += iconeSI.Width
            End If
            'On affiche des boutons seulement pour la 1ère colonne et si ils sont demandés
            If e.ColumnIndex = 0 AndAlso e.Item.ListView.CheckBoxes Then
                bnds.X += 16 'checkbox + largeur image de base
                cbWidth = 16
            End If
            Dim aligne As New StringFormat
            aligne.Alignment = StringAlignment.Near
            aligne.LineAlignment = StringAlignment.Center
            aligne.FormatFlags = StringFormatFlags.NoWrap
            aligne.Trimming = StringTrimming.EllipsisCharacter
            Using f As StringFormat = aligne
                Using b As New SolidBrush(backC)
                    e.Graphics.FillRectangle(b, e.SubItem.Bounds)
                End Using
                If cbWidth > 0 Then
                    If e.Item.Checked Then
                        ControlPaint.DrawCheckBox(e.Graphics, cbRec.X, cbRec.Y + 1, _
                                                            cbRec.Width, cbRec.Height, _
                                                            ButtonState.Checked Or ButtonState.Flat)
                    Else
                        ControlPaint.DrawCheckBox(e.Graphics, cbRec.X, cbRec.Y + 1, _
                                                            cbRec.Width, cbRec.Height, _
                                                            ButtonState.Flat)
                    End If
                End If

                ' The text width is reduced by the total left shift so the text stays inside the
                ' subitem. For example, X=0 and width 100 with a checkbox and a 16-pixel icon give
                ' X=32 and width 68, with an ellipsis if the text is too long.
                bnds.Width -= bnds.X - e.SubItem.Bounds.X
                Using b As New SolidBrush(foreC)
                    e.Graphics.DrawString(e.SubItem.Text, e.SubItem.Font, b, bnds, f)
                End Using
                If iconeSI IsNot Nothing Then
                    ' The icon sits just after the checkbox slot, at the subitem's top edge.
                    e.Graphics.DrawImage(iconeSI, e.SubItem.Bounds.Location.X + cbWidth, e.SubItem.Bounds.Location.Y)
                End If
            End Using
            If iconeSI IsNot Nothing Then iconeSI.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Repaints the whole control, since header and subitem drawing both depend on the current
    ''' column bounds.
    ''' </summary>
    Private Sub ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles MyBase.ColumnWidthChanged
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Repaints the row under the pointer once and then skips it on further moves until the next
    ''' invalidation clears the list.
    ''' </summary>
    Private Sub listView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim i As System.Windows.Forms.ListViewItem = Me.GetItemAt(e.X, e.Y)
        If (Not i Is Nothing) AndAlso (Not mLesListViewItemsTagged.Contains(i)) Then
            Me.Invalidate(i.Bounds)
            mLesListViewItemsTagged.Add(i)
        End If
    End Sub

    Private Sub listView1_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles Me.Invalidated
        mLesListViewItemsTagged.Clear()
    End Sub

    ''' <summary>
    ''' Exposes items typed as the library's ListViewItem. Its indexers shadow the base ones and
    ''' convert the base item on read, while access by key is read-only.
    ''' </summary>
    Public Class ListViewItemCollection
        Inherits System.Windows.Forms.ListView.ListViewItemCollection
        Public Sub New(ByVal owner As Ralsaro.Controles.ListView)
            MyBase.New(owner)
        End Sub

        Public Shadows Property Item(ByVal index As Integer) As Ralsaro.Controles.ListViewItem
            Get
                Return MyBase.Item(index)
            End Get
            Set(ByVal value As Ralsaro.Controles.ListViewItem)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Shadows ReadOnly Property Item(ByVal key As String) As Ralsaro.Controles.ListViewItem
            Get
                Return MyBase.Item(key)
            End Get
        End Property
    End Class
End Class
