Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

' The program (iMinilog) as its start command runs it: its entry point on a temporary database, under
' Xvfb; then the delay texts of the home window's device list. The program is loaded from its own
' output folder: a compile-time reference would put its root-namespace module Constantes in the way
' of the libraries' Constantes that the other tests name.
Public Class ProgrammeTests

    Private Shared ReadOnly Programme As Assembly = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "iMinilog", "src", "bin", "Debug", "iMinilog.exe"))

    Private Shared Function Appeler(nom_module As String, methode As String, ParamArray args As Object()) As Object
        Return Programme.GetType("iMinilog." & nom_module).GetMethod(methode).Invoke(Nothing, args)
    End Function

    <Fact>
    Public Sub LeProgrammeOuvreLaFenetrePrincipaleAvecLAccueilEtCreeLaBase()
        Dim chemin As String = Path.Combine(Path.GetTempPath(), "iMinilog-" & Guid.NewGuid.ToString("N") & ".db")
        Dim programme As New Thread(Sub() ProgrammeTests.Programme.EntryPoint.Invoke(Nothing, New Object() {New String() {chemin}}))
        programme.IsBackground = True
        programme.SetApartmentState(ApartmentState.STA)
        programme.Start()

        Dim principale As Form = Nothing
        Dim accueil As Form = Nothing
        Dim onglet As ToolStripItem = Nothing
        Dim limite As DateTime = Now.AddSeconds(60)
        While onglet Is Nothing AndAlso Now < limite
            Thread.Sleep(500)
            principale = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.FullName = "iMinilog.FRMMainMDI")
            If principale IsNot Nothing AndAlso principale.IsHandleCreated Then
                principale.Invoke(Sub()
                                      If Not principale.Visible Then Return
                                      accueil = principale.MdiChildren.FirstOrDefault(Function(f) f.GetType.FullName = "iMinilog.FRMAccueil" AndAlso f.Visible)
                                      onglet = principale.Controls.OfType(Of ToolStrip).SelectMany(Function(b) b.Items.Cast(Of ToolStripItem)).FirstOrDefault(Function(i) accueil IsNot Nothing AndAlso i.Tag Is accueil)
                                  End Sub)
            End If
        End While
        Try
            Assert.NotNull(accueil)
            Assert.NotNull(onglet)
            Assert.True(File.Exists(chemin))
        Finally
            ' Closing the home window stops its device threads; the main window is only hidden,
            ' because closing it ends the process.
            If principale IsNot Nothing AndAlso principale.IsHandleCreated Then
                principale.Invoke(Sub()
                                      If accueil IsNot Nothing Then accueil.Close()
                                      principale.Hide()
                                  End Sub)
            End If
        End Try
    End Sub

    <Fact>
    Public Sub LesDelaisSEcriventEnMinutesHeuresOuDate()
        Assert.Equal("1 minute", Appeler("Constantes", "TimeSpanToString", TimeSpan.FromMinutes(1)))
        Assert.Equal("60 minutes", Appeler("Constantes", "TimeSpanToString", TimeSpan.FromMinutes(60)))
        Assert.Equal("1 heure et 1 minute", Appeler("Constantes", "TimeSpanToString", TimeSpan.FromMinutes(61)))
        Assert.Equal("2 heures", Appeler("Constantes", "TimeSpanToString", TimeSpan.FromMinutes(120)))

        Dim d As New DateTime(2024, 3, 5, 14, 30, 0)
        Assert.Equal("jamais", Appeler("Fonctions", "DelaiToString", TimeSpan.FromDays(9000), DateTime.MinValue))
        Assert.Equal("à l'instant", Appeler("Fonctions", "DelaiToString", TimeSpan.FromSeconds(30), d))
        Assert.Equal("il y a 2 heures et 5 minutes", Appeler("Fonctions", "DelaiToString", TimeSpan.FromMinutes(125.4), d))
        Assert.Equal("le " & CStr(Appeler("Fonctions", "DateTimeToString", d)), Appeler("Fonctions", "DelaiToString", TimeSpan.FromDays(3), d))
    End Sub

End Class
