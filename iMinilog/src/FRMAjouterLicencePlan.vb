Imports Ralsaro.Sys

''' <summary>
''' Formulaire de réception d'une licence
''' </summary>
''' <remarks></remarks>
Public Class FRMAjouterLicencePlan

#Region " Variables "

    ''' <summary>
    ''' Le message de retour de la fenêtre
    ''' </summary>
    ''' <remarks></remarks>
    Dim mDialogResult As DialogResult = Windows.Forms.DialogResult.Cancel

#End Region

#Region " Constructeurs "

    ''' <summary>
    ''' Crée une fenêtre de saisie de la licence
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' Charge la liste des iMinilide présent dans la boite de dialogue
        Call ChargerListeIminilide()


        ' teste si la licence est déjà valide, auquel cas elle recopie le numéro de la licence dans la fenêtre et les informations sur la licence
        If CheckCleDejaRentree() = True Then

            ' A True result from CheckCleDejaRentree means the preference parsed into two parts,
            ' so index 1 is the stored key.
            TextBox_licence_Plan.Text = GetPreferenceClePlan()(1)
            Label_Info_Activation.ForeColor = Color.Green
            Label_Info_Activation.Text = My.Resources.PLAN_ACTIVE_LICENCE_PLAN
        Else

            ' Teste si un iminilide gère les cycles
            If Iminilide_Gere_Les_Cycles() = True Then
                ' Plans are active without any key because a recently seen logger manages cycles.
                Label_Info_Activation.ForeColor = Color.Green
                Label_Info_Activation.Text = My.Resources.PLAN_ACTIVE_IMINILIDE_CONNECT
            Else
                Label_Info_Activation.ForeColor = Color.Red
                Label_Info_Activation.Text = My.Resources.PLAN_NON_ACTIVE
            End If
        End If
    End Sub
#End Region


#Region " Méthodes "

    ''' <summary>
    ''' Affiche la fenêtre d'activation de la clé des plans de masses
    ''' </summary>
    ''' <returns>DialogResult.OK : la clé de licence est valide - DialogResult.Cancel : la clé de licence n'est pas valide</returns>
    ''' <remarks></remarks>
    Public Overloads Function ShowDialog() As DialogResult

        ' The base result is ignored. Only a valid key entered through Valider sets OK, so closing
        ' by any other means returns Cancel.
        Call MyBase.ShowDialog()

        Return mDialogResult
    End Function

    ''' <summary>
    ''' Ajoute les Iminilide connectés dans la liste au lancement ou sélectionne le dernier dans la dernière position utilisée
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChargerListeIminilide()
        Dim IminilideList As New List(Of Object)
        Dim lPositionSelectionIminilide As Integer = 0
        Dim lIndexPosition As Integer = 0
        Dim lClePreference As List(Of String) = GetPreferenceClePlan()
        Dim lNumeroSerie As String = ""

        If Not lClePreference Is Nothing Then
            lNumeroSerie = lClePreference(0)
        End If

        For Each lMinilide As Ralsaro.iMinilog.iMinilide In Ralsaro.SQLite.iMinilog.iMinilide.LesiMinilides()
            ' Only active loggers seen within the last 24 hours are listed, for example 23.5 hours
            ' but not 24.1. Loggers that manage cycles are left out because they enable plans
            ' without a key.
            If lMinilide.DernierAccesDelai.TotalHours <= 24 AndAlso lMinilide.Actif AndAlso Not lMinilide.GereLesCycles Then  ' si derniers acces < 1 jours alors ajout à la liste
                IminilideList.Add(New With {.Text = lMinilide.Nom.ToString, .Tag = lMinilide})
                If lNumeroSerie <> lMinilide.NumeroSerie.ToString Then
                    lIndexPosition += 1

                Else
                    lPositionSelectionIminilide = lIndexPosition
                End If
            End If
        Next

        ComboBox_Iminilide.DisplayMember = "Text"
        ComboBox_Iminilide.ValueMember = "Tag"

        If IminilideList.Count > 0 Then
            ComboBox_Iminilide.Enabled = True
            ComboBox_Iminilide.DataSource = IminilideList

        Else
            ComboBox_Iminilide.Enabled = False
            ' The placeholder has no Tag, so Valider does nothing while no logger is available.
            ComboBox_Iminilide.Items.Add(New With {.Text = My.Resources.AUCUN_IMINILIDE, .Tag = Nothing})

        End If

        ' Index 0 always exists here, either the first listed logger or the disabled placeholder
        ' item.
        ComboBox_Iminilide.SelectedIndex = lPositionSelectionIminilide

    End Sub


    ''' <summary>
    ''' Teste si la clé est déjà valide
    ''' </summary>
    ''' <returns>True la clé est valide</returns>
    ''' <remarks></remarks>
    Private Function CheckCleDejaRentree() As Boolean
        Dim lClePreference As List(Of String) = GetPreferenceClePlan() ' récupère l'éventuelle clé des préférences de l'utilisateur 
        Dim lMinilide As Ralsaro.iMinilog.iMinilide = Nothing
        Dim lCLe As String

        If Not lClePreference Is Nothing Then
            For Each lMinilideCourant As Ralsaro.iMinilog.iMinilide In Ralsaro.SQLite.iMinilog.iMinilide.LesiMinilides()
                ' The stored serial is matched against every logger in the database, not only the
                ' recently connected ones.
                If lMinilideCourant.NumeroSerie.ToString = lClePreference(0) Then
                    lMinilide = lMinilideCourant
                    Exit For
                End If
            Next

            lCLe = lClePreference(1)

            ' If the stored serial no longer matches any logger, the key is treated as invalid.
            If Not lMinilide Is Nothing AndAlso Ralsaro.iMinilog.iMinilide.Licence_Plan(lMinilide, lCLe) = True Then
                Return True
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Teste si un iminilide connecté gère les cycles
    ''' </summary>
    ''' <returns>True -> ok, False -> Aucun iminilide connecté ne gère les cycles</returns>
    ''' <remarks></remarks>
    Private Function Iminilide_Gere_Les_Cycles() As Boolean

        For Each lMinilide As Ralsaro.iMinilog.iMinilide In Ralsaro.SQLite.iMinilog.iMinilide.LesiMinilides()
            If lMinilide.GereLesCycles Then

                ' The limit is inclusive, so a logger seen exactly 24.0 hours ago still counts.
                If lMinilide.DernierAccesDelai.TotalHours <= 24 Then 'alors premier iMinilide valide trouvé

                    Return True

                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Renvoie le numéro de série de licence valide par un iMinilide (dans le menu préférence sauvegardé grâce à cette fonction)
    ''' </summary>
    ''' <returns>Liste du numéro de série et la clé</returns>
    ''' <remarks></remarks>
    Private Function GetPreferenceClePlan() As List(Of String)
        Dim lClePreference As String = Preference.GetPreference("ClePlan") ' récupère l'éventuelle clé des préférences de l'utilisateur 
        Dim lCLeArray() As String

        ' A missing or empty preference returns Nothing, which callers treat as no key entered.
        If lClePreference <> "" Then
            lCLeArray = lClePreference.Split(CChar(":"))


            ' The preference must have exactly two parts, serial then key. A value such as "1:A:B"
            ' gives three parts and counts as no key.
            If lCLeArray.Length = 2 Then 'vérification format 654321:PALAIS000001
                Return New List(Of String) From {lCLeArray(0), lCLeArray(1)}
            End If
        End If

        Return Nothing
    End Function


    ''' <summary>
    ''' Lancement de l'application de lecteur de mail
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LinkLBL_Email_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLBL_Email.LinkClicked
        Try
            Dim fileversion As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)

            ' Any failure to start a mail client is ignored and the dialog stays open.
            Dim url As String = "mailto://sales@vendor.example?subject=iMinilog" & fileversion.ProductVersion
            OuvrirAdresse(url)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Annule la saisie et ferme la fenêtre
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Btn_Annuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Annuler.Click
        Me.mDialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click
        Dim lMinilide As Ralsaro.iMinilog.iMinilide
        Dim lLicence As String


        ' Nothing is selected, or the placeholder is shown, so there is no logger to check the key
        ' against.
        If ComboBox_Iminilide.SelectedValue Is Nothing Then
            Exit Sub
        End If

        ' The text box forces upper case, so the key is checked and stored in capitals.
        If TextBox_licence_Plan.Text.Length > 0 Then

            lLicence = TextBox_licence_Plan.Text

            'valider
            lMinilide = CType(ComboBox_Iminilide.SelectedValue, Ralsaro.iMinilog.iMinilide)

            ' On success the saved "serial:key" pair replaces any key stored for another logger.
            If Ralsaro.iMinilog.iMinilide.Licence_Plan(lMinilide, TextBox_licence_Plan.Text) Then

                'sauvegarde de la clé dans les préférences
                Preference.SetPreference("ClePlan", lMinilide.NumeroSerie.ToString & ":" & TextBox_licence_Plan.Text)
                LBL_info_erreur_valide.ForeColor = Color.Green
                LBL_info_erreur_valide.Text = My.Resources.CLE_SAISIE_VALIDE
                ' This must be set before Close so that ShowDialog returns OK.
                Me.mDialogResult = Windows.Forms.DialogResult.OK
                'ferme la fenêtre
                Me.Close()
            Else
                LBL_info_erreur_valide.ForeColor = Color.Red
                LBL_info_erreur_valide.Text = My.Resources.CLE_SAISIE_INVALIDE

            End If

        Else
            LBL_info_erreur_valide.ForeColor = Color.Red
            LBL_info_erreur_valide.Text = My.Resources.CLE_SAISIE_FORMAT_INVALIDE

        End If
    End Sub

    Private Sub TextBox_licence_Plan_TextChanged(sender As Object, e As KeyEventArgs) Handles TextBox_licence_Plan.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            ' Pressing Enter in the key field runs the same validation as the button.
            Btn_Valider.PerformClick()
        End If
    End Sub
#End Region

End Class
