''' <summary>
''' Dialog for picking a start and an end date-time. The caller sets Date_Debut and Date_Fin, and
''' Load copies them into the two calendars and the HH:mm boxes. Validation rebuilds each value from
''' the calendar's day plus the parsed text. It stores both and sets Resultat to OK only when start
''' is strictly before end. Every other close leaves Resultat at Cancel, so the caller should check
''' it before reading the dates.
''' </summary>
Public Class dlgDefinitionEchelleDate

#Region "Constructeurs"

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

#End Region

#Region "Déclarations des variables"

    ''' <summary>
    ''' Stays Cancel unless validation succeeds, so closing the window any other way reports Cancel.
    ''' </summary>
    Private m_Resultat As DialogResult = Windows.Forms.DialogResult.Cancel
    ''' <summary>
    ''' The defaults span from one day before to one day after the moment the dialog is created.
    ''' </summary>
    Private m_Date_Debut As DateTime = Microsoft.VisualBasic.Now.AddDays(-1)
    Private m_Date_Fin As DateTime = Microsoft.VisualBasic.Now.AddDays(1)
    Private m_Pas_Seconde As Long = 18000

#End Region

#Region "Déclaration des propriètés"

    ReadOnly Property Resultat() As DialogResult
#Region "Resultat : DialogResult (R)"
        Get
            Resultat = m_Resultat
        End Get
#End Region
    End Property

    Property Date_Debut() As DateTime
#Region "Date_Debut : DateTime (RW)"
        Get
            Date_Debut = m_Date_Debut
        End Get
        Set(ByVal value As DateTime)
            m_Date_Debut = value
        End Set
#End Region
    End Property

    Property Date_Fin() As DateTime
#Region "Date_Fin : DateTime (RW)"
        Get
            Date_Fin = m_Date_Fin
        End Get
        Set(ByVal value As DateTime)
            m_Date_Fin = value
        End Set
#End Region
    End Property

    Property Pas_Seconde() As Long
#Region "Pas_Seconde : Long (RW)"
        Get
            Pas_Seconde = m_Pas_Seconde
        End Get
        Set(ByVal value As Long)
            m_Pas_Seconde = value
        End Set
#End Region
    End Property

#End Region

#Region "Déclarations des evènements"

    Sub DlgDefinitionEchelleDateLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' Only the day part of SelectionStart is read back at validation; the time comes from
            ' the text boxes.
            MCDateDebut.SelectionStart = m_Date_Debut
            MCDateFin.SelectionStart = m_Date_Fin

            ' The "00" format pads to two digits, e.g. 7:05 gives "07:05", matching the fixed
            ' layout validation reads: hours at positions 0-1 and minutes at 3-4.
            TXTHeureDebut.Text = Microsoft.VisualBasic.Format(m_Date_Debut.Hour, "00") & ":" & Microsoft.VisualBasic.Format(m_Date_Debut.Minute, "00")
            TXTHeureFin.Text = Microsoft.VisualBasic.Format(m_Date_Fin.Hour, "00") & ":" & Microsoft.VisualBasic.Format(m_Date_Fin.Minute, "00")
        Catch ex As Exception

        End Try
    End Sub

    Sub BTNAnnulerClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNAnnuler.Click
        Try
            m_Resultat = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Sub BTNValiderClick(ByVal sender As Object, ByVal e As EventArgs) Handles BTNValider.Click
        Try
            Dim dt1, dt2 As DateTime
            Dim h, mn As Integer
            h = 0
            mn = 0

            Try
                ' A non-numeric field makes TryParse leave 0; text shorter than the substring
                ' throws, the exception is swallowed, and h keeps 0.
                Int32.TryParse(TXTHeureDebut.Text.Substring(0, 2), h)
            Catch
            End Try
            Try
                Int32.TryParse(TXTHeureDebut.Text.Substring(3, 2), mn)
            Catch
            End Try

            ' Only the upper bounds are clamped, so "25:70" becomes 23:59; a negative value such
            ' as "-1" passes, makes the Date constructor throw, and the outer Catch leaves the
            ' dialog open with no message.
            If h > 23 Then h = 23
            If mn > 59 Then mn = 59

            dt1 = New Date(MCDateDebut.SelectionStart.Year, MCDateDebut.SelectionStart.Month, MCDateDebut.SelectionStart.Day, h, mn, 0)

            ' Same rule as the start time: text too short is caught and leaves 0.
            h = 0
            mn = 0
            Try
                Int32.TryParse(TXTHeureFin.Text.Substring(0, 2), h)
            Catch
            End Try
            Try
                Int32.TryParse(TXTHeureFin.Text.Substring(3, 2), mn)
            Catch
            End Try

            If h > 23 Then h = 23
            If mn > 59 Then mn = 59
            dt2 = New Date(MCDateFin.SelectionStart.Year, MCDateFin.SelectionStart.Month, MCDateFin.SelectionStart.Day, h, mn, 0)

            ' Equal start and end are rejected: a warning is shown and the dialog stays open for
            ' correction.
            If dt1 < dt2 Then
                m_Resultat = DialogResult.OK
                m_Date_Debut = dt1
                m_Date_Fin = dt2

                Me.Close()
            Else
                MessageBox.Show(My.Resources.DATE_DEBUT_DOIT_ETRE_INFERIEURE_DATE_FIN, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SubmitOnEnterTextBox(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTHeureDebut.KeyPress, TXTHeureFin.KeyPress
        Try
            ' Enter in either time box submits through PerformClick, so it runs the same
            ' validation as the button.
            If e.KeyChar = Microsoft.VisualBasic.vbCr Or e.KeyChar = Microsoft.VisualBasic.vbLf Then
                BTNValider.PerformClick()
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
