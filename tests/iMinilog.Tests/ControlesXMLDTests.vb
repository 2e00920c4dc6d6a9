Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports Ralsaro.Com.XMLD

' Jobs of RalsaroControles (list choice dialog) and RalsaroComXMLD (XMLD requests over HTTP, against a server on 127.0.0.1).
Public Class ControlesXMLDTests

    <Fact>
    Public Sub FRMChoixListe_RenvoieLElementChoisi()
        ' The middle element is a plain Object, so Assert.Same proves the very instance is
        ' returned, not a copy or its text.
        Dim elements As Object() = {"Toutes les minutes", New Object(), "Toutes les heures"}
        Using choix As New Ralsaro.Controles.FRMChoixListe("Export", "Choisir la fréquence", False)
            For Each e In elements
                choix.AjouterElement(e, False)
            Next
            ' The user selects the second line and clicks Valider; the form is closed in any case so
            ' that ShowDialog never blocks.
            AddHandler choix.Shown, Sub()
                                        Try
                                            ' Find with True searches nested controls, and (0)
                                            ' takes the first match.
                                            DirectCast(choix.Controls.Find("LVElements", True)(0), ListView).Items(1).Selected = True
                                            DirectCast(choix.Controls.Find("BTNValider", True)(0), Button).PerformClick()
                                        Finally
                                            ' If Valider has already closed the form, Visible is
                                            ' False and Close is skipped.
                                            If choix.Visible Then choix.Close()
                                        End Try
                                    End Sub
            ' ShowDialog returns only once the form has closed; OK shows that Valider set the
            ' result.
            Assert.Equal(DialogResult.OK, choix.ShowDialog())
            Assert.Equal(1, choix.IndexElementChoisi)
            Assert.Same(elements(1), choix.Element)
        End Using
    End Sub

    <Fact>
    Public Sub XMLDCom_LignesEtNombres()
        ' The reply holds one line of three fields, one with a comma decimal and one with a dot
        ' decimal, followed by an empty line <L />.
        Using s As New ServeurTest("text/xml", "<?xml version='1.0' encoding='UTF-8' ?><XMLD version=""1"" contenu=""iminilide""><L><C v=""N"">four</C><C v=""V"">12,5</C><C v=""W"">-3.25</C></L><L /></XMLD>")
            Dim com As New XMLDCom(s.Url & "serveurxmld")
            com.setAction(XMLDCom.eTypeDonnees.CSVONLY, "getConfiguration")
            com.addParametre("numero", 7)
            Dim rep As XMLDReponse = com.EnvoyerDemande()

            ' The test server records the path and the body of each request in arrival order.
            Assert.Equal("/serveurxmld", s.LesChemins(0))
            ' The action and its parameter travel in the request body as <D v=action><C
            ' v=name>value</C></D>.
            Assert.Contains("<D v=""getConfiguration""><C v=""numero"">7</C></D>", s.LesCorps(0))
            Assert.Equal(2, rep.LesLignes.Count)
            Dim champs = rep.LesLignes(0).LesChamps
            Assert.Equal({"N", "V", "W"}, champs.Select(Function(c) c.Nom))
            Assert.Equal("four", champs(0).Valeur)
            Assert.Equal(12.5, champs(1).ValeurDouble())
            Assert.Equal(-3.25, champs(2).ValeurDouble())
            ' <L /> gives a line with no fields, and it still counts among the two lines.
            Assert.Empty(rep.LesLignes(1).LesChamps)
        End Using
    End Sub

    <Fact>
    Public Sub XMLDCom_ErreurServeurEtTypeDeContenu()
        ' The server holds two replies, and each EnvoyerDemande call uses the next one: first an
        ' "erreur" reply, then an HTML page.
        Using s As New ServeurTest("text/xml", "<XMLD version=""1"" contenu=""erreur""><L><C v=""C"">50001</C><C v=""M"">refusé</C></L></XMLD>",
                                   "text/html", "<html>page</html>")
            Dim com As New XMLDCom(s.Url & "serveurxmld")
            com.setAction(XMLDCom.eTypeDonnees.DEMANDE, "getVoies")
            ' The "erreur" reply becomes XMLDActionRefusee, with field C as Code and field M as
            ' MessageXMLD.
            Dim ex = Assert.Throws(Of XMLDActionRefusee)(Function() com.EnvoyerDemande())
            Assert.Equal("50001", ex.Code)
            Assert.Equal("refusé", ex.MessageXMLD)
            ' A reply whose type is not XML raises a plain Exception whose message names the type
            ' that was received.
            Dim ex2 = Assert.Throws(Of Exception)(Function() com.EnvoyerDemande())
            Assert.Contains("n'est pas de type XML (text/html)", ex2.Message)
        End Using
    End Sub

    ' FRMServeurXMLD opens collapsed with no saved server and expanded with one (its list, as the
    ' constructor fills it): "Plus..." then shows the sites with Ajouter and Retirer in the group and
    ' Valider and Fermer below it, as the window opened expanded does.
    <Fact>
    Public Sub FRMServeurXMLD_PlusLaisseLesBoutonsVisibles()
        For Each enregistre In {False, True}
            Using f As New FRMServeurXMLD
                Dim sites = DirectCast(f.Controls.Find("LVSites", True)(0), ListView)
                ' The list is emptied first, so only enregistre decides whether a saved server is
                ' present.
                sites.Items.Clear()
                If enregistre Then sites.Items.Add(New ListViewItem({"Site", "http://127.0.0.1/", "7"}))
                f.Show()
                ' The collapsed window is expanded with the same button that the user clicks.
                If Not enregistre Then DirectCast(f.Controls.Find("BTNPlusMoins", True)(0), Button).PerformClick()
                Dim groupe = f.Controls.Find("GBSites", True)(0)
                Assert.True(groupe.Visible)
                For Each nom In {"BTNAjouterSite", "BTNRetirerSite"}
                    ' A child's Bottom is measured in its group's coordinates, so the button must
                    ' end inside the group's client area.
                    Assert.True(f.Controls.Find(nom, True)(0).Bottom <= groupe.ClientSize.Height, nom)
                Next
                For Each nom In {"BTNValider", "BTNFermer"}
                    Dim b = f.Controls.Find(nom, True)(0)
                    ' Valider and Fermer must start below the group and end inside the form's
                    ' client area.
                    Assert.True(groupe.Bottom <= b.Top AndAlso b.Bottom <= f.ClientSize.Height, nom)
                Next
                f.Close()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' HTTP server on 127.0.0.1 (free port): answers each request with the next (Content-Type, body) pair.
    ''' </summary>
    Private Class ServeurTest : Implements IDisposable
        Private ReadOnly mListener As New HttpListener
        Public ReadOnly Url As String
        Public ReadOnly LesChemins As New List(Of String)
        Public ReadOnly LesCorps As New List(Of String)

        Public Sub New(ParamArray reponses As String())
            ' Port 0 lets the system choose a free port; the TcpListener is stopped at once so
            ' that HttpListener can take that port.
            Dim l As New TcpListener(IPAddress.Loopback, 0)
            l.Start()
            Url = "http://127.0.0.1:" & DirectCast(l.LocalEndpoint, IPEndPoint).Port & "/"
            l.Stop()
            mListener.Prefixes.Add(Url)
            mListener.Start()
            Dim t As New Thread(Sub()
                                    ' The loop reads the responses two by two, its type first and
                                    ' then its body, so the server answers exactly reponses.Length
                                    ' / 2 requests; once Dispose closes the listener, GetContext
                                    ' throws and the catch ends the thread quietly.
                                    Try
                                        For i = 0 To reponses.Length - 1 Step 2
                                            Dim ctx = mListener.GetContext()
                                            LesChemins.Add(ctx.Request.Url.AbsolutePath)
                                            ' The request body is read whole and recorded before
                                            ' the reply is sent, so the asserts can check it.
                                            LesCorps.Add(New StreamReader(ctx.Request.InputStream).ReadToEnd())
                                            Dim b = Encoding.UTF8.GetBytes(reponses(i + 1))
                                            ctx.Response.ContentType = reponses(i)
                                            ' The length is set before the body is written.
                                            ctx.Response.ContentLength64 = b.Length
                                            ctx.Response.OutputStream.Write(b, 0, b.Length)
                                            ctx.Response.Close()
                                        Next
                                    Catch ex As Exception
                                    End Try
                                End Sub)
            ' A background thread that is still waiting for a request does not keep the test
            ' process alive.
            t.IsBackground = True
            t.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Closing the listener releases a GetContext call that is still waiting.
            mListener.Close()
        End Sub
    End Class
End Class
