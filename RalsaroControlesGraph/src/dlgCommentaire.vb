''' <summary>
''' Modal dialog for creating or editing a comment. The caller assigns Commentaire and Type_Action,
''' then Load shows the matching title and copies the comment's text and colors into the text box.
''' The color buttons open a color picker and store the chosen color in the held comment at once,
''' also previewing it in the text box. The text is written back only when validation succeeds with
''' non-empty text. Afterwards the caller reads Resultat to learn whether validation happened.
''' </summary>
Friend Class dlgCommentaire

    Public Enum e_Type_Action
        Creation
        Modification
    End Enum

    ''' <summary>
    ''' Fallback comment used when the caller never assigns Commentaire.
    ''' </summary>
    Dim m_Commentaire As New LGCommentaire
    ''' <summary>
    ''' Becomes vbOK only after a successful validation.
    ''' </summary>
    Dim m_Resultat As MsgBoxResult = vbCancel

    Dim m_Type_Action As e_Type_Action = e_Type_Action.Creation

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Dim ctl As Control
        ' Centers each direct child control horizontally in the form's client area. For example, a
        ' client width of 400 and a control width of 100 give Left = 150. Controls nested inside
        ' containers are not visited.
        For Each ctl In Me.Controls
            ctl.Left = Math.Round((ctl.Parent.ClientSize.Width - ctl.Width) / 2, 0)
        Next
    End Sub

    Public Property Commentaire() As LGCommentaire
        Get
            Return m_Commentaire
        End Get
        Set(ByVal value As LGCommentaire)
            m_Commentaire = value
        End Set
    End Property

    Public ReadOnly Property Resultat() As MsgBoxResult
        Get
            Return m_Resultat
        End Get
    End Property

    Public Property Type_Action() As e_Type_Action
        Get
            Return m_Type_Action
        End Get
        Set(ByVal value As e_Type_Action)
            m_Type_Action = value
        End Set
    End Property

    Public Sub DlgCommentaireLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Afficher le titre de l'action
            Select Case m_Type_Action
                Case e_Type_Action.Creation
                    LBLTitre.Text = My.Resources.AJOUT_COMMENTAIRE
                Case e_Type_Action.Modification
                    LBLTitre.Text = My.Resources.MODIFICATION_COMMENTAIRE
            End Select

            ' Afficher les valeurs du commentaire
            TXTTexte.Text = m_Commentaire.Texte
            ' The preview colors come from the comment, so the user sees them before editing.
            TXTTexte.ForeColor = m_Commentaire.Couleur_Texte
            TXTTexte.BackColor = m_Commentaire.Couleur_Fond

        Catch ex As Exception

        End Try
    End Sub

    Public Sub BTNValiderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNValider.Click
        Try
            ' Vérification du texte saisi
            If TXTTexte.Text.Length <= 0 Then
                MessageBox.Show(My.Resources.AUCUN_TEXTE_COMMENTAIRE_RENSEIGNE, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Only the text is stored here because the colors were already stored by the color
            ' buttons.
            m_Commentaire.Texte = TXTTexte.Text

            m_Resultat = vbOK
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub BTNAnnulerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAnnuler.Click
        Try
            m_Resultat = vbCancel
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub BTNCouleurTexteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCouleurTexte.Click
        Try
            ' Preloads the picker with the current color. The comment changes only if the user
            ' confirms the picker.
            CDCommentaire.Color = m_Commentaire.Couleur_Texte
            If CDCommentaire.ShowDialog = Windows.Forms.DialogResult.OK Then
                m_Commentaire.Couleur_Texte = CDCommentaire.Color
                TXTTexte.ForeColor = m_Commentaire.Couleur_Texte
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Sub BTNCouleurFondClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCouleurFond.Click
        Try
            ' Same flow as the text color, applied to the background.
            CDCommentaire.Color = m_Commentaire.Couleur_Fond
            If CDCommentaire.ShowDialog = Windows.Forms.DialogResult.OK Then
                m_Commentaire.Couleur_Fond = CDCommentaire.Color
                TXTTexte.BackColor = m_Commentaire.Couleur_Fond
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
