Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading

' Rules of the base libraries (RalsaroConversion, Ralsaro, RalsaroSys, RalsaroLog, RalsaroIO) that the later jobs rest on.
Public Class BaseTests

    <Fact>
    Public Sub Conversion_NombresEtDates()
        ' The thread's culture is saved here and restored in Finally, so the loop's culture
        ' changes do not leak into the tests that run next on this thread.
        Dim culture = Thread.CurrentThread.CurrentCulture
        Try
            ' Both decimal separators must give 12.5 under a comma-decimal culture and under a
            ' dot-decimal culture alike.
            For Each nom In {"fr-FR", "en-US"}
                Thread.CurrentThread.CurrentCulture = New CultureInfo(nom)
                Assert.Equal(12.5, Ralsaro.Conversion.StringToDouble("12,5"))
                Assert.Equal(12.5, Ralsaro.Conversion.StringToDouble("12.5"))
            Next
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
        Dim d As Double
        ' d receives the parsed value by reference; "abc" gives False.
        Assert.False(Ralsaro.Conversion.StringEstDouble("abc", d))
        ' The second argument is the value returned when the text does not parse.
        Assert.Equal(7.0, Ralsaro.Conversion.StringToDouble("abc", 7))
        ' With True as the third argument an empty string throws InvalidCastException instead of
        ' returning the fallback.
        Assert.Throws(Of InvalidCastException)(Function() Ralsaro.Conversion.StringToDouble("", 0, True))

        ' A value at midnight prints as the date alone; any other time adds hh:mm:ss after a
        ' space.
        Assert.Equal("2024-03-05", Ralsaro.Conversion.DateToString(New Date(2024, 3, 5)))
        Assert.Equal("2024-03-05 14:07:09", Ralsaro.Conversion.DateToString(New Date(2024, 3, 5, 14, 7, 9)))
        ' A day-month-year date with dashes keeps its four-digit year.
        Assert.Equal(New Date(2024, 3, 15), Ralsaro.Conversion.StringToDate("15-03-2024"))

        ' Under one second gives an empty string; each unit that is written carries a trailing
        ' space.
        Assert.Equal("", Ralsaro.Conversion.TimeSpanToString(TimeSpan.FromMilliseconds(500)))
        ' 1 h 5 min 3 s is written with two-digit hours, minutes and seconds: "01h 05min 03s ".
        Assert.Equal("01h 05min 03s ", Ralsaro.Conversion.TimeSpanToString(New TimeSpan(1, 5, 3)))
        ' Two days and one second give "2j 01s ": the zero hours and minutes are left out and the
        ' days are not padded.
        Assert.Equal("2j 01s ", Ralsaro.Conversion.TimeSpanToString(New TimeSpan(2, 0, 0, 1)))

        ' A random string draws from A-Z, a-z and 0-9, the last of each included.
        Assert.Equal(62, Ralsaro.Conversion.RandString(5000).Distinct().Count())
    End Sub

    <Fact>
    Public Sub Conversion_JoursFeries()
        Dim nom As String = ""
        ' nom receives the holiday's name by reference.
        Assert.True(Ralsaro.Conversion.DateEstFeriee(New Date(2023, 7, 14), nom))
        Assert.Equal("Fête nationale", nom)
        ' Easter Monday 2024 is 1 April, Ascension 9 May, Whit Monday 20 May.
        Assert.True(Ralsaro.Conversion.DateEstFeriee(New Date(2024, 4, 1)))
        Assert.True(Ralsaro.Conversion.DateEstFeriee(New Date(2024, 5, 9)))
        Assert.True(Ralsaro.Conversion.DateEstFeriee(New Date(2024, 5, 20)))
        ' At any time of those days too.
        Assert.True(Ralsaro.Conversion.DateEstFeriee(New Date(2026, 4, 6, 10, 30, 0)))
        ' nom is set beforehand to show that a day that is not a holiday leaves it untouched.
        nom = "inchangé"
        Assert.False(Ralsaro.Conversion.DateEstFeriee(New Date(2024, 4, 2), nom))
        Assert.Equal("inchangé", nom)
    End Sub

    <Fact>
    Public Sub DateHeure_HeuresEtUnixTimeStamp()
        ' The Utc kind makes UnixTimeStamp independent of the machine's time zone.
        Dim debut As New Ralsaro.DateHeure(New Date(2024, 1, 1, 0, 0, 0, DateTimeKind.Utc))
        Assert.Equal(1704067200L, debut.UnixTimeStamp)
        Dim fin = debut.AjouterHeures(5)
        ' AjouterHeures(5) must add 5 × 3600 = 18000 seconds.
        Assert.Equal(1704067200L + 5 * 3600, fin.UnixTimeStamp)
        Dim p As New Ralsaro.Periode(debut, fin)
        ' The span between the two ends is read through the property named TimeSpam.
        Assert.Equal(TimeSpan.FromHours(5), p.TimeSpam)
    End Sub

    ' A preference reads back what was written, and still does when two threads read it at once,
    ' as the program's device threads read the language while the window reads its settings.
    <Fact>
    Public Sub Preference_LueApresEcritureEtDefaut()
        ' Init runs before any Get or Set call.
        Ralsaro.Sys.Preference.Init("iMinilogTests")
        ' A new GUID name has never been written, so it reads back as "" and as NaN for a double.
        Dim nom = "essai_" & Guid.NewGuid.ToString("N")
        Assert.Equal("", Ralsaro.Sys.Preference.GetPreference(nom))
        Assert.True(Double.IsNaN(Ralsaro.Sys.Preference.GetPreferenceDouble(nom)))
        Ralsaro.Sys.Preference.SetPreference(nom, 2.5)
        Assert.Equal(2.5, Ralsaro.Sys.Preference.GetPreferenceDouble(nom))
        ' A value written as the string "42" reads back as the integer 42.
        Ralsaro.Sys.Preference.SetPreference(nom, "42")
        Assert.Equal(42, Ralsaro.Sys.Preference.GetPreferenceInteger(nom))
        Dim fausses As Integer = 0
        ' Each reader makes 5000 reads and counts both wrong values and exceptions; Interlocked is
        ' used because both threads increment the same counter.
        Dim lire = Sub()
                       For i = 1 To 5000
                           Try
                               If Ralsaro.Sys.Preference.GetPreferenceInteger(nom) <> 42 Then Interlocked.Increment(fausses)
                           Catch ex As Exception
                               Interlocked.Increment(fausses)
                           End Try
                       Next
                   End Sub
        ' One extra thread and the test thread read at the same time; Join waits for the extra
        ' thread before the count is checked.
        Dim autre As New Thread(lire)
        autre.Start()
        lire()
        autre.Join()
        Assert.Equal(0, fausses)
    End Sub

    <Fact>
    Public Sub Fichier_Utf8AvecBomLuLigneParLigne()
        Dim chemin = Path.GetTempFileName()
        Try
            ' The text mixes a CRLF end, an LF end and a last line with no end; UTF8Encoding(True)
            ' writes a BOM, which must not show in the first line.
            File.WriteAllText(chemin, "première;1" & vbCrLf & "deuxième;2" & vbLf & "troisième", New UTF8Encoding(True))
            Dim f As New Ralsaro.IO.Fichier(chemin, Ralsaro.IO.General.eTypeOuvertureFichier.LectureSeuleNonBlocante)
            Assert.Equal("première;1", f.LireLigne())
            Assert.Equal("deuxième;2", f.LireLigne())
            Assert.Equal("troisième", f.LireLigne())
            ' After the last line LireLigne returns Nothing.
            Assert.Null(f.LireLigne())
            f.FermerFichier()
            ' UTF-16 and UTF-32 files are cut at their own line ends.
            For Each encodage As Encoding In {Encoding.Unicode, Encoding.BigEndianUnicode, New UTF32Encoding(False, True)}
                File.WriteAllText(chemin, "première;1" & vbCrLf & "deuxième", encodage)
                f = New Ralsaro.IO.Fichier(chemin, Ralsaro.IO.General.eTypeOuvertureFichier.LectureSeuleNonBlocante)
                ' The third read is expected to be Nothing, so the file's end is checked in the
                ' same comparison.
                Assert.Equal({"première;1", "deuxième", Nothing}, {f.LireLigne(), f.LireLigne(), f.LireLigne()})
                f.FermerFichier()
            Next
        Finally
            File.Delete(chemin)
        End Try
    End Sub

    <Fact>
    Public Sub Log_VerbositeLue()
        ' Letters and digits map to levels; an unknown text such as "x" falls back to Information.
        Assert.Equal(Ralsaro.Log.General.eTypeMessageLog.Erreur, Ralsaro.Log.General.StringToeTypeMessageLog("E"))
        Assert.Equal(Ralsaro.Log.General.eTypeMessageLog.Attention, Ralsaro.Log.General.StringToeTypeMessageLog("W"))
        Assert.Equal(Ralsaro.Log.General.eTypeMessageLog.Debug, Ralsaro.Log.General.StringToeTypeMessageLog("4"))
        Assert.Equal(Ralsaro.Log.General.eTypeMessageLog.Information, Ralsaro.Log.General.StringToeTypeMessageLog("x"))
    End Sub

End Class
