Imports Ralsaro.iMinilog

Public Class FRMPageWeb

#Region "Enum"
    Public Enum ePage
        Principal = 0
        Configuration = 1  ' passage sur la page de configuration de l'iMinilide
        ConfigurationVoie = 2
    End Enum
#End Region

#Region "Variables"
    Private mIminilide As Ralsaro.iMinilog.iMinilide
    Private mPage As ePage = ePage.Principal
    Private mVoie As Voie

    Private mWebBrowser As WebBrowser

#End Region


#Region "New"

    Public Sub New(im As Ralsaro.iMinilog.iMinilide, Optional page As ePage = ePage.Principal, Optional v As Voie = Nothing)
        MyBase.New("web " & im.Nom, String.Format(My.Resources.PAGEWEB_IMINILIDE, im.Nom, im.NumeroSerieToString))

        mIminilide = im
        mVoie = v
        mPage = page

        ' Cet appel est requis par le concepteur de formulaire Windows.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent() .
        mWebBrowser = New WebBrowser()
        mWebBrowser.Dock = DockStyle.Fill

        ' Added after InitializeComponent, so the browser sits behind the button in z-order and
        ' the button stays visible over the filled area.
        Me.Controls.Add(mWebBrowser)

        mWebBrowser.Url = New Uri("http://" & mIminilide.Adresse & "/" & ePageToString(mPage, v))

    End Sub

    Private Shared Function ePageToString(p As ePage, Optional v As Voie = Nothing) As String
        Select Case p
            Case ePage.Configuration
                Return "?configuration_iminilide"

            Case ePage.ConfigurationVoie
                ' The caller must pass a channel for ConfigurationVoie, since v is dereferenced
                ' here. Channel 3 gives "?configuration_voie3".
                Return "?configuration_voie" & v.Numero.ToString

            Case Else
                Return ""

        End Select
    End Function


    Private Sub BTNOuvrirNavigateurExterne_Click(sender As Object, e As EventArgs) Handles BTNOuvrirNavigateurExterne.Click
        Try
            ' Opens the page currently shown in the control, not necessarily the initial one, or the
            ' page asked for when the control shows none (Mono here has no browser engine). Any
            ' launch error is ignored.
            Dim url As String = If(mWebBrowser.Url, New Uri("http://" & mIminilide.Adresse & "/" & ePageToString(mPage, mVoie))).ToString()
            OuvrirAdresse(url)
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
