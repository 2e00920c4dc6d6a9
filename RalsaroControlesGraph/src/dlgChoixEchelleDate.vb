''' <summary>
''' Modal dialog that lets the user pick a date from a month calendar and an "HH:mm" time typed in a
''' text box, titled as either a start or an end date according to the constructor argument. The
''' caller sets Date_Choisi before showing it, and Load uses that value to prefill the calendar and
''' time. Afterwards the caller reads Resultat and Date_Choisi. Validating, by button or by Enter in
''' the time box, joins the calendar day with the typed hour and minute, while cancelling leaves
''' Date_Choisi as it was.
''' </summary>
Public Class dlgChoixEchelleDate

    Public Enum e_Date_Debut_Fin
        Debut
        Fin
    End Enum

    ''' <summary>
    ''' Only read in Load to choose the title text.
    ''' </summary>
    Dim m_type As e_Date_Debut_Fin = e_Date_Debut_Fin.Debut
    ''' <summary>
    ''' Defaults to the current moment if the caller never assigns Date_Choisi before showing the
    ''' dialog.
    ''' </summary>
    Dim m_Date_Choisi As Date = Now()
    ''' <summary>
    ''' Stays Cancel unless the validate handler runs, so closing the window any other way also
    ''' reports Cancel.
    ''' </summary>
    Dim m_Resultat As DialogResult = Windows.Forms.DialogResult.Cancel

    Public Sub New(ByVal type As e_Date_Debut_Fin)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        m_type = type
    End Sub


    Public Property Date_Choisi() As Date
        Get
            Return m_Date_Choisi
        End Get
        Set(ByVal value As Date)
            m_Date_Choisi = value
        End Set
    End Property

    Public ReadOnly Property Resultat() As DialogResult
        Get
            Return m_Resultat
        End Get
    End Property

    Public Sub DlgChoixEchelleDateLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Select Case m_type
                Case e_Date_Debut_Fin.Debut
                    LBLTitre.Text = My.Resources.CHOIX_DATE_DEBUT
                Case e_Date_Debut_Fin.Fin
                    LBLTitre.Text = My.Resources.CHOIX_DATE_FIN
                Case Else
                    LBLTitre.Text = ""
            End Select
            MCDate.SelectionStart = m_Date_Choisi
            ' Example: 9:05 shows as "09:05", which matches the fixed positions the validate
            ' handler parses.
            TXTHeure.Text = Format(m_Date_Choisi.Hour, "00") & ":" & Format(m_Date_Choisi.Minute, "00")
        Catch ex As Exception

        End Try
    End Sub

    Public Sub BTNAnnulerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAnnuler.Click
        Try
            m_Resultat = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception

        End Try

    End Sub

    Public Sub BTNValiderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNValider.Click
        Try
            Dim heure As Integer = 0
            Dim minute As Integer = 0
            ' Characters 0-1 are the hour and 3-4 the minute. A non-numeric or missing part stays 0.
            Integer.TryParse(TXTHeure.Text.PadRight(5).Substring(0, 2), heure)
            Integer.TryParse(TXTHeure.Text.PadRight(5).Substring(3, 2), minute)
            ' Large values are clamped, e.g. "99:75" yields 23:59.
            If heure > 23 Then heure = 23
            If minute > 59 Then minute = 59
            m_Resultat = Windows.Forms.DialogResult.OK
            ' Seconds are always zero, and any time part of the calendar selection is replaced by
            ' the typed hour and minute.
            m_Date_Choisi = New Date(MCDate.SelectionStart.Year, MCDate.SelectionStart.Month, MCDate.SelectionStart.Day, heure, minute, 0)

            Me.Close()
        Catch ex As Exception

        End Try

    End Sub

    Public Sub TXTHeureKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTHeure.KeyPress
        Try

            ' Enter in the time box validates exactly as the button does.
            If e.KeyChar = vbCr Or e.KeyChar = vbLf Then
                Call BTNValiderClick(sender, Nothing)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
