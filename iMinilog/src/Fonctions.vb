''' <summary>
''' Fonctions communes du logiciel, appelées sans qualification ou par iMinilog.xxx depuis les
''' fenêtres et leurs threads.
''' </summary>
Public Module Fonctions

    Private Const NOM_PREFERENCE_LANGUE As String = "Langue"
    Private Const LANGUE_PAR_DEFAUT As String = "fr"

    ''' <summary>
    ''' Confie une adresse (page web, mailto:) au système. Le démarrage par le shell de Mono ne la
    ''' transmet pas : elle passe alors à l'ouvreur du bureau (xdg-open).
    ''' </summary>
    Public Sub OuvrirAdresse(ByVal url As String)
        Try
            Process.Start(url)
        Catch ex As System.ComponentModel.Win32Exception
            Process.Start("xdg-open", url)
        End Try
    End Sub

    ''' <summary>
    ''' Affiche un message d'erreur (ou d'avertissement si erreur vaut False), avec le détail de
    ''' l'exception quand il y en a une. Appelée depuis un thread de travail, l'affichage passe
    ''' par le thread de la fenêtre principale.
    ''' </summary>
    Public Sub AfficherMessageErreur(ByVal message As String, ByVal ex As Exception, ByVal erreur As Boolean)
        Dim principale As Form = Nothing
        If Application.OpenForms.Count > 0 Then principale = Application.OpenForms(0)
        If principale IsNot Nothing AndAlso principale.InvokeRequired Then
            principale.Invoke(New Action(Of String, Exception, Boolean)(AddressOf AfficherMessageErreur), message, ex, erreur)
            Return
        End If
        Dim details As String = ""
        If ex IsNot Nothing Then details = ex.ToString
        Dim icone As Ralsaro.Controles.FRMMessageBox.eIcone = Ralsaro.Controles.FRMMessageBox.eIcone.Attention
        If erreur Then icone = Ralsaro.Controles.FRMMessageBox.eIcone.Erreur
        Dim f As New Ralsaro.Controles.FRMMessageBox(My.Resources.MESSAGE_APPLICATION, message, icone, details)
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Libère un menu contextuel une fois fermé, après les clics sur ses éléments en attente.
    ''' </summary>
    Public Sub MenuContextuel_Closed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs)
        Dim m As ContextMenuStrip = CType(sender, ContextMenuStrip)
        RemoveHandler m.Closed, AddressOf MenuContextuel_Closed
        m.BeginInvoke(New MethodInvoker(AddressOf m.Dispose))
    End Sub

    ''' <summary>
    ''' Langue de l'interface enregistrée (fr, en, de, es ou nl), le français par défaut.
    ''' </summary>
    Public Function GetCultureInfo() As System.Globalization.CultureInfo
        Dim code As String = ""
        Try
            code = GetPreferenceGenerale(NOM_PREFERENCE_LANGUE)
        Catch ex As Exception
        End Try
        If code = "" Then code = LANGUE_PAR_DEFAUT
        Return New System.Globalization.CultureInfo(code)
    End Function

    Public Sub SetCultureInfo(ByVal code As String)
        SetPreferenceGenerale(NOM_PREFERENCE_LANGUE, code)
    End Sub

    ''' <summary>
    ''' Texte du temps écoulé depuis dh : jamais, à l'instant, il y a ... (moins d'un jour), ou
    ''' la date elle-même au-delà.
    ''' </summary>
    Public Function DelaiToString(ByVal delai As TimeSpan, ByVal dh As DateTime) As String
        If dh = DateTime.MinValue Then Return My.Resources.JAMAIS
        If delai.TotalMinutes < 1 Then Return My.Resources.A_L_INSTANT
        If delai.TotalDays < 1 Then Return My.Resources.IL_Y_A & " " & Constantes.TimeSpanToString(delai)
        Return My.Resources.LE_DATE & " " & DateTimeToString(dh)
    End Function

    ''' <summary>
    ''' Date et heure au format de la langue de l'interface.
    ''' </summary>
    Public Function DateTimeToString(ByVal dh As DateTime) As String
        Return dh.ToString(GetCultureInfo())
    End Function

End Module
