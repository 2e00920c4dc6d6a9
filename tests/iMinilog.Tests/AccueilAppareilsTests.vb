Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Stockage = Ralsaro.SQLite.iMinilog
Imports Appareil = Ralsaro.XMLD.iMinilog.iMinilide

' The home window's device jobs (003 FRMAccueil) against the stand-in devices (stubs/iMinilideStandIn)
' started here on free ports of 127.0.0.1. The window runs on its own thread on a temporary database,
' as the program opens it, and each job starts through the handler that its button or menu item
' calls; the dialogs it opens are filled and validated as a user would.
Public Class AccueilAppareilsTests
    Implements IClassFixture(Of AccueilAppareilsTests.Appareils)

    ''' <summary>
    ''' Device 0 (in alarm, with cycles) answers on Port, device 1 (soft key refused) on Port + 1,
    ''' device 2 (asks for a newer iMinilog) on Port + 2; a new measure per channel every 2 s.
    ''' </summary>
    Public Class Appareils
        Implements IDisposable

        Public ReadOnly Simules As iMinilideStandIn.AppareilsSimules
        Public ReadOnly Port As Integer

        Private Shared ReadOnly DONNEES As XElement =
            <iminilides>
                <iminilide S="1080290115" N="Cuisine" T="4" E="1" R="3.2" TZ="MET-1METDST" VI="1.0" ip="127.0.0.1" masque="255.0.0.0" mac="02:00:00:00:91:15" interface="E">
                    <voie I="1" F="1" N="Chambre froide" T="0" A="1" AH="4" AB="0" AD="15" E="1" U="Degré Celsius" S="°C"/>
                    <voie I="2" F="1" N="Porte" T="1" EF="Fermée" EO="Ouverte" E="0" U="Contact"/>
                    <mesure I="1" V="1" D="2026-12-14 08:00:00" M="2.8" E="0"/>
                    <mesure I="2" V="2" D="2026-12-14 08:00:00" M="0" E="0"/>
                    <mesure I="3" V="1" D="2026-12-14 09:00:00" M="4.6" E="4"/>
                    <mesure I="4" V="2" D="2026-12-14 09:00:00" M="1" E="0"/>
                    <alarme I="1" V="1" D="2026-12-14 07:00:00" F="2026-12-14 07:30:00" A="2026-12-14 07:40:00"/>
                    <alarme I="2" V="1" D="2026-12-14 08:50:00"/>
                    <cycle I="1" V="1" D="2026-12-14 06:00:00" F="2026-12-14 06:45:00" L="Lot 41" T="1" VD="63" VF="3"/>
                </iminilide>
                <iminilide S="1080290215" N="Réserve" T="0" cle="0" ip="127.0.0.1"/>
                <iminilide S="1080290315" N="Cave" T="4" R="3.2" VI="99.0" ip="127.0.0.1"/>
            </iminilides>

        Public Sub New()
            ' The preferences that the main window sets up at the program's start.
            Ralsaro.Controles.Graph.Graph.Init("iMinilog")
            Ralsaro.Sys.Preference.Init("iMinilog")
            Ralsaro.Sys.Preference.SetPreferenceGenerale(Ralsaro.XMLD.iMinilog.Constantes.NOM_PREFERENCE_ADRESSE_BROADCAST, "127.0.0.1")
            Dim fichier As String = Path.GetTempFileName()
            DONNEES.Save(fichier)
            ' The system gives a free port; the next ones may be taken, then another is tried.
            For essai = 1 To 10
                Port = PortLibre()
                Try
                    Simules = New iMinilideStandIn.AppareilsSimules(fichier, Port, 2)
                    Exit For
                Catch ex As Exception
                End Try
            Next
            File.Delete(fichier)
        End Sub

        Public Function Adresse(Optional ByVal i As Integer = 0) As String
            Return "127.0.0.1:" & (Port + i)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Simules.Arreter()
        End Sub
    End Class

    Private Shared ReadOnly Programme As Assembly = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "003_iMinilog", "src", "bin", "Debug", "iMinilog.exe"))
    Private Const TOUS As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private ReadOnly mAppareils As Appareils

    Public Sub New(ByVal appareils As Appareils)
        mAppareils = appareils
    End Sub

    Private Shared Function PortLibre() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        PortLibre = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>
    ''' Opens the home window on a new temporary database that holds the devices at these addresses,
    ''' each stored as BTNAjouter_Click stores it; the window's Load starts the polling.
    ''' </summary>
    Private Shared Function Ouvrir(ByVal ParamArray adresses() As String) As Form
        Dim rep As String = Path.Combine(Path.GetTempPath(), "iminilog_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(rep)
        Stockage.iMinilog.Init(Path.Combine(rep, "iMinilog.db"))
        For Each a In adresses
            Dim im As New Stockage.iMinilide()
            im.Adresse = a
            im.Enregistrer()
        Next
        Dim f As Form = Nothing
        Dim ouverte As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                f = CType(Activator.CreateInstance(Programme.GetType("iMinilog.FRMAccueil")), Form)
                                AddHandler f.Shown, Sub() ouverte.Set()
                                Application.Run(f)
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(ouverte.WaitOne(60000))
        Return f
    End Function

    ''' <summary>
    ''' Closing the window stops its polling threads, and any dialog still open is closed first.
    ''' </summary>
    Private Shared Sub Fermer(ByVal f As Form)
        For Each d In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot f AndAlso x.GetType.Assembly Is Programme OrElse x.GetType.Name = "FRMMessageBox").ToList()
            d.BeginInvoke(New Action(AddressOf d.Dispose))
        Next
        f.Invoke(New Action(AddressOf f.Close))
    End Sub

    Private Shared Function Attendre(ByVal condition As Func(Of Boolean), Optional ByVal secondes As Integer = 60) As Boolean
        Dim limite As DateTime = Now.AddSeconds(secondes)
        While Now < limite
            Try
                If condition() Then Return True
            Catch ex As Exception
            End Try
            Thread.Sleep(250)
        End While
        Return False
    End Function

    ''' <summary>
    ''' Runs a handler of the window on its thread: Invoke waits for it, BeginInvoke does not (for a
    ''' handler that shows a dialog).
    ''' </summary>
    Private Shared Sub Lancer(ByVal f As Form, ByVal methode As String, ByVal attendre_fin As Boolean, ByVal ParamArray args() As Object)
        Dim m As MethodInfo = f.GetType().GetMethod(methode, TOUS)
        Dim a As Action = Sub() m.Invoke(f, args)
        If attendre_fin Then f.Invoke(a) Else f.BeginInvoke(a)
    End Sub

    ''' <summary>
    ''' A right-click menu item of the list, as LViMinilides_MouseDown builds it for a device.
    ''' </summary>
    Private Shared Function Menu(ByVal im As Object) As Object()
        Return New Object() {New ToolStripMenuItem() With {.Tag = im}, EventArgs.Empty}
    End Function

    Private Shared Function Dialogue(ByVal nom As String) As Form
        Dim d As Form = Nothing
        Assert.True(Attendre(Function()
                                 d = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType.Name = nom AndAlso x.Visible)
                                 Return d IsNot Nothing
                             End Function), nom)
        Return d
    End Function

    Private Shared Function Controle(Of T As Control)(ByVal parent As Control, ByVal nom As String) As T
        Return CType(parent.Controls.Find(nom, True).First(), T)
    End Function

    Private Shared Sub Cliquer(ByVal f As Form, ByVal bouton As String)
        f.Invoke(New Action(AddressOf Controle(Of Button)(f, bouton).PerformClick))
    End Sub

    Private Shared Function Lignes(ByVal f As Form) As List(Of String)
        Dim lv As ListView = Controle(Of ListView)(f, "LViMinilides")
        Return CType(f.Invoke(New Func(Of List(Of String))(Function() lv.Items.Cast(Of ListViewItem).Select(Function(l) String.Join(" | ", l.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToList())), List(Of String))
    End Function

    Private Shared Function Enregistre(ByVal adresse As String) As Stockage.iMinilide
        Return Stockage.iMinilide.LesiMinilides().Cast(Of Stockage.iMinilide).First(Function(x) x.Adresse = adresse)
    End Function

    Private Shared Function Interroge(ByVal adresse As String) As Boolean
        Return Attendre(Function() Enregistre(adresse).AUnNumeroSerie AndAlso Enregistre(adresse).GetLesVoies().Count > 0)
    End Function

    <Fact>
    Public Sub AjouterParAdresse_EnregistreLAppareilEtSesVoies()
        Dim f As Form = Ouvrir()
        Try
            Lancer(f, "BTNAjouter_Click", False, Nothing, EventArgs.Empty)
            Dim d As Form = Dialogue("FRMSaisiValeur")
            d.Invoke(Sub() Controle(Of TextBox)(d, "TXTValeur").Text = mAppareils.Adresse)
            Cliquer(d, "BTNValider")

            Assert.True(Interroge(mAppareils.Adresse))
            Dim im As Stockage.iMinilide = Enregistre(mAppareils.Adresse)
            Assert.Equal(1080290115L, im.NumeroSerie)
            Assert.Equal({"Chambre froide", "Porte"}, im.GetLesVoies().Select(Function(v) v.Nom))
            ' The list shows the device with its serial, name, type, last access, address and state.
            Assert.True(Attendre(Function() Lignes(f).Any(Function(l) l.StartsWith("1080290115 | Cuisine | i-MINILide Connect 4 | ") AndAlso l.Contains(" | " & mAppareils.Adresse & " | Alarme | Chambre froide = "))), String.Join(vbLf, Lignes(f)))
        Finally
            Fermer(f)
        End Try
    End Sub

End Class
