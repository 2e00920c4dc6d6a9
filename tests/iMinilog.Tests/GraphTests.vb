Imports System.Drawing
Imports System.Windows.Forms
Imports Ralsaro.Controles.Graph

' The chart control (RalsaroControlesGraph) as the program's measure views (FRMGraph) use it.
Public Class GraphTests

    Private Shared ReadOnly Debut As New Date(2024, 3, 5, 8, 0, 0)

    ''' <summary>A chart set up as FRMGraph does, 600 x 400, without legend.</summary>
    Private Shared Function Graphique() As SelviLin
        Dim lg As New SelviLin()
        lg.Size = New Size(600, 400)
        lg.LissageCourbe = False
        lg.Masquer_Legende()
        Return lg
    End Function

    ''' <summary>Adds a curve of the given values, one point every 10 min, and fits the scales to it.</summary>
    Private Shared Function AjouterCourbe(ByVal lg As SelviLin, ByVal type_courbe As SelviLin.e_Type_Courbe, ByVal couleur As Color, ParamArray valeurs As Single()) As SelviLin.s_Courbe
        Dim courbe As New LGCourbe
        For i As Integer = 0 To valeurs.Length - 1
            courbe.AjouterLGPoint(New LGPoint(Debut.AddMinutes(10 * i), valeurs(i), True, False))
        Next
        Dim fin As Date = Debut.AddMinutes(10 * (valeurs.Length - 1))
        Dim sc = lg.Ajouter_Courbe(courbe, "1 - Voie", couleur, 1, 1, "Salle", type_courbe, Debut, fin, "Fermé", "Ouvert", "°C")
        lg.NormaliserXYMinXYMax(10, 10)
        lg.Definir_Echelle_X(Debut, fin, False)
        lg.NormaliserEchelle()
        Return sc
    End Function

    ''' <summary>Rows of column x whose pixel is clearly red (or blue), antialiased edges included.</summary>
    Private Shared Function Lignes(ByVal bmp As Bitmap, ByVal x As Integer, ByVal rouge As Boolean) As List(Of Integer)
        Dim r As New List(Of Integer)
        For y As Integer = 0 To bmp.Height - 1
            Dim c As Color = bmp.GetPixel(x, y)
            Dim fort As Integer = If(rouge, c.R, c.B), faible As Integer = If(rouge, c.B, c.R)
            If fort - Math.Max(c.G, faible) > 100 Then r.Add(y)
        Next
        Return r
    End Function

    <Fact>
    Public Sub Courbes_DessineesDontUneEnEscalier()
        Using lg = Graphique()
            ' Both go from 0 to 10 between their first two points (08:00 and 08:10).
            AjouterCourbe(lg, SelviLin.e_Type_Courbe.aucune, Color.Blue, 0, 10, 10)
            AjouterCourbe(lg, SelviLin.e_Type_Courbe.en_escalier, Color.Red, 0, 10, 10)
            Assert.Equal(2, lg.Les_Courbes.Count)
            Using bmp As New Bitmap(lg.Width, lg.Height)
                lg.DrawToBitmap(bmp, New Rectangle(0, 0, lg.Width, lg.Height))
                ' 08:00 - 08:20 spans the plot between its 70 px margins: a quarter in is half-way
                ' between the first two points; column 90 is just past the axis ticks.
                Dim gauche As Integer = 90, milieu As Integer = 70 + (lg.Width - 140) \ 4
                Dim depart = Lignes(bmp, gauche, True)
                Assert.NotEmpty(depart)
                ' The stepped curve keeps its first value until the next point ...
                Assert.Contains(depart(0), Lignes(bmp, milieu, True))
                ' ... while the other one is drawn straight between its points.
                Dim bleu = Lignes(bmp, milieu, False)
                Assert.NotEmpty(bleu)
                Assert.True(bleu.Max() < depart(0) - 20)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Zoom_PuisAnnulation_RestaureLesEchelles()
        Using lg = Graphique()
            Dim sc = AjouterCourbe(lg, SelviLin.e_Type_Courbe.aucune, Color.Blue, 0, 10, 20, 30, 40)
            Dim xmin = lg.X_Min, xmax = lg.X_Max, ymin = lg.Y_Min, ymax = lg.Y_Max
            lg.Zoom_DateHeure(False, 4)
            lg.Zoom_Valeurs(False, 4)
            Assert.Equal(xmin.AddMinutes(10), lg.X_Min)
            Assert.Equal(xmax.AddMinutes(-10), lg.X_Max)
            Assert.Equal((ymax - ymin) / 2, lg.Y_Max - lg.Y_Min, 3)
            ' Undoes both zooms, newest first.
            lg.Annuller_Action(1)
            Assert.Equal(xmin, lg.X_Min)
            Assert.Equal(xmax, lg.X_Max)
            Assert.Equal(ymin, lg.Y_Min)
            Assert.Equal(ymax, lg.Y_Max)
            ' Asking for more steps than are stored redoes, then undoes, all of them.
            lg.Retablir_Action(5)
            Assert.Equal(xmin.AddMinutes(10), lg.X_Min)
            lg.Annuller_Action(5)
            Assert.Equal(xmin, lg.X_Min)
            ' The live refit takes the visible points with a 10 % margin, and keeps the value scale
            ' when no point is in the date window.
            lg.VoirTousLesPointsEnVisu(10, False, 10)
            Dim refit = {lg.Y_Min, lg.Y_Max}
            Assert.Equal({-4.0F, 44.0F}, refit)
            lg.Definir_Echelle_X(xmax.AddHours(1), xmax.AddHours(2), False)
            lg.VoirTousLesPointsEnVisu(10, False, 10)
            Assert.Equal(refit, {lg.Y_Min, lg.Y_Max})
        End Using
    End Sub

    <Fact>
    Public Sub ZoomGlobal_ChaqueEchelleUneFois()
        Using lg = Graphique()
            lg.AjouterEchelleY("°C")
            Dim kwh = lg.AjouterEchelleY("kWh")
            lg.Definir_Echelle_Y(0, 100)
            lg.Definir_Echelle_Y(0, 1000, kwh, False)
            Using bmp As New Bitmap(600, 400)
                lg.DrawToBitmap(bmp, New Rectangle(0, 0, 600, 400))
            End Using
            lg.Zoom(False, 4)
            Assert.Equal({25.0F, 75.0F, 250.0F, 750.0F}, {lg.Y_Min, lg.Y_Max, kwh.YMin, kwh.YMax})
            lg.DeZoom(False, 2)
            Assert.Equal({0.0F, 100.0F, 0.0F, 1000.0F}, {lg.Y_Min, lg.Y_Max, kwh.YMin, kwh.YMax})
            ' Zooming one scale alone leaves the main one.
            lg.Zoom(False, 4, kwh, False)
            Assert.Equal({0.0F, 100.0F, 250.0F, 750.0F}, {lg.Y_Min, lg.Y_Max, kwh.YMin, kwh.YMax})
        End Using
    End Sub

    <Fact>
    Public Sub LigneHorizontale_IntersectionsAvecLaCourbe()
        Using lg = Graphique()
            ' One point every 10 min: 5, 12, 10, 8, 8, 8, 8, 8, 8, 12, 12.
            Dim sc = AjouterCourbe(lg, SelviLin.e_Type_Courbe.aucune, Color.Blue, 5, 12, 10, 8, 8, 8, 8, 8, 8, 12, 12)
            Dim ligne As New LGLigne(lg, Nothing)
            ligne.Orientation = LGLigne.e_Orientation.Horizontale
            ligne.Valeur = 10
            ligne.LGCourbeIntersection = sc.Courbe
            ligne.Type_Ligne = LGLigne.e_Type_Ligne.tireté
            Dim id = lg.Ajouter_Ligne(ligne)
            Assert.Same(ligne, lg.Les_Lignes(id))
            ' Crossings at 08:10 (upwards) and 09:30 (upwards again); 08:20, on the line and less
            ' than MinutesIntersection (60) after the first, is dropped, and 08:30 follows a
            ' point on the line.
            Dim croisements = ligne.GetLesLGLignesIntersection()
            Assert.Equal({Debut.AddMinutes(10), Debut.AddMinutes(90)}, croisements.Select(Function(l) l.DateHeure).ToArray())
            Assert.All(croisements, Sub(l) Assert.Equal(LGLigne.e_Orientation.Verticale, l.Orientation))
            ligne.MinutesIntersection = 5
            Assert.Equal(3, ligne.GetLesLGLignesIntersection().Count)
            ' A vertical line has no crossings.
            ligne.Orientation = LGLigne.e_Orientation.Verticale
            Assert.Empty(ligne.GetLesLGLignesIntersection())
        End Using
    End Sub

    <Fact>
    Public Sub Marqueur_Calculs()
        Ralsaro.Sys.Preference.Init("iMinilogTests")
        Try
            Ralsaro.Sys.Preference.SetPreference("vp_tref", 60)
            Ralsaro.Sys.Preference.SetPreference("vp_z", 20)
            Using lg = Graphique()
                ' 08:00 to 08:40; the marker's lines sit 5 % in, at 08:02 and 08:38.
                Dim sc = AjouterCourbe(lg, SelviLin.e_Type_Courbe.aucune, Color.Blue, 60, 70, 80, 70, 60)
                lg.Ajouter_ValeurPasteurisatrice(sc, 5)
                Dim m As LGMarqueur = lg.Les_Marqueurs(0).Marqueur
                Assert.Equal(Debut.AddMinutes(2), m.LGLigne_Debut.DateHeure)
                Assert.Equal(Debut.AddMinutes(38), m.LGLigne_Fin.DateHeure)
                ' 10 min per point at 70, 80, 70 with Tref 60 and z 20.
                Dim vp = m.LesCalculs(0)
                Assert.Equal(10 * (10 ^ 0.5 + 10 + 10 ^ 0.5), vp.ValeurCalculer(), 6)

                Dim mini As New LGMarqueur.CalculMinimum(m, sc.Courbe, "kWh")
                Dim maxi As New LGMarqueur.CalculMaximum(m, sc.Courbe, "°C")
                Dim moyenne As New LGMarqueur.CalculMoyenne(m, sc.Courbe, "°C")
                Dim somme As New LGMarqueur.CalculSommeHoraire(m, sc.Courbe, "kWh")
                Assert.Equal(70, mini.ValeurCalculer())
                Assert.Equal("kWh par heure", mini.UniteSigle)
                Assert.Equal(80, maxi.ValeurCalculer())
                Assert.Equal("°C", maxi.UniteSigle)
                Assert.Equal(220 / 3, moyenne.ValeurCalculer(), 6)
                Assert.Equal(220 / 60, somme.ValeurCalculer(), 6)
                Assert.Equal("kWh", somme.UniteSigle)

                ' A span holding no point.
                m.LGLigne_Fin.DateHeure = Debut.AddMinutes(5)
                Assert.True(Double.IsNaN(mini.ValeurCalculer()))
                Assert.True(Double.IsNaN(moyenne.ValeurCalculer()))
                Assert.Equal(0, somme.ValeurCalculer())
                Assert.Equal(0, vp.ValeurCalculer())
            End Using
        Finally
            Ralsaro.Sys.Preference.SetPreference("vp_tref", "")
            Ralsaro.Sys.Preference.SetPreference("vp_z", "")
        End Try
    End Sub

    <Fact>
    Public Sub Marqueur_ModifieParSonDialogue()
        Dim m As New LGMarqueur With {.Texte = "avant"}
        Using dlg As New dlgMarqueur(m)
            dlg.Show()
            DirectCast(dlg.Controls.Find("TXTTexte", True)(0), TextBox).Text = "après"
            DirectCast(dlg.Controls.Find("RBNon", True)(0), RadioButton).Checked = True
            DirectCast(dlg.Controls.Find("BTNValider", True)(0), Button).PerformClick()
            Assert.Equal(DialogResult.OK, dlg.Resultat)
            Assert.Same(m, dlg.Marqueur)
            Assert.Equal("après", m.Texte)
            Assert.False(m.Afficher_Texte)
        End Using
        ' Annuler leaves the marker as it was.
        Using dlg As New dlgMarqueur(m)
            dlg.Show()
            DirectCast(dlg.Controls.Find("TXTTexte", True)(0), TextBox).Text = "autre"
            DirectCast(dlg.Controls.Find("BTNAnnuler", True)(0), Button).PerformClick()
            Assert.Equal(DialogResult.Cancel, dlg.Resultat)
            Assert.Equal("après", m.Texte)
        End Using
    End Sub

End Class
