Imports System.Text
Imports System.Drawing

Public Module Conversion

    ''' <summary>
    ''' Keeps the low 16 bits of the tick count taken when the module loads, so the seed is between
    ''' 0 and 65535.
    ''' </summary>
    Private SEED As Int32 = DateTime.Now.Ticks And &HFFFFL

    ''' <summary>
    ''' sTRING VERS iNTEGER
    ''' </summary>
    ''' <remarks></remarks>
    Public Function StringEstInteger(ByVal s As String, _
                                     Optional ByRef resultat As Integer = 0 _
                                     ) As Boolean
        'remplacement par le séparateur décimal correct
        s = s.Replace(",", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        ' Both comma and dot become the current culture's decimal separator, so either key works
        ' for decimals. A fractional entry like "1,5" is rejected by the integer parse. A Nothing
        ' s throws here.
        s = s.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)

        ' Blank or whitespace input is refused before parsing and leaves resultat untouched.
        If s.Trim.Length <= 0 Then
            Return False
        Else
            Return Integer.TryParse(s, resultat)
        End If

    End Function
    Public Function StringToInteger(ByVal s As String, Optional valeur_defaut As Int32 = 0, Optional exception_si_erreur As Boolean = False) As Int32
        StringToInteger = valeur_defaut
        ' The function's own return variable is passed ByRef, and TryParse sets it to 0 on
        ' failure. That is why the default is returned explicitly below.
        If Not StringEstInteger(s, StringToInteger) Then
            If exception_si_erreur Then
                Throw New InvalidCastException("Impossible de convertir la chaîne """ & s & """ en un nombre entier.")
            Else
                Return valeur_defaut
            End If
        End If
    End Function

    ''' <summary>
    ''' sTRING VERS Short
    ''' </summary>
    ''' <remarks></remarks>
    Public Function StringEstShort(ByVal s As String, _
                                     Optional ByRef resultat As Short = 0 _
                                     ) As Boolean
        'remplacement par le séparateur décimal correct
        s = s.Replace(",", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        s = s.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)

        If s.Trim.Length <= 0 Then
            Return False
        Else
            Return Short.TryParse(s, resultat)
        End If

    End Function
    ''' <summary>
    ''' sTRING VERS UShort
    ''' </summary>
    ''' <remarks></remarks>
    Public Function StringEstUShort(ByVal s As String, _
                                     Optional ByRef resultat As UShort = 0 _
                                     ) As Boolean
        'remplacement par le séparateur décimal correct
        s = s.Replace(",", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        s = s.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)

        If s.Trim.Length <= 0 Then
            Return False
        Else
            Return UShort.TryParse(s, resultat)
        End If

    End Function
    Public Function StringToShort(ByVal s As String, Optional valeur_defaut As Short = 0, Optional exception_si_erreur As Boolean = False) As Short
        StringToShort = valeur_defaut
        ' Same ByRef pattern as StringToInteger: a failed TryParse leaves 0 in the return
        ' variable.
        If Not StringEstShort(s, StringToShort) Then
            If exception_si_erreur Then
                Throw New InvalidCastException("Impossible de convertir la chaîne """ & s & """ en un nombre entier.")
            Else
                Return valeur_defaut
            End If
        End If
    End Function
    Public Function StringToUShort(ByVal s As String, Optional valeur_defaut As UShort = 0, Optional exception_si_erreur As Boolean = False) As UShort
        StringToUShort = valeur_defaut
        ' Same ByRef pattern: a negative or oversized value fails UShort.TryParse and the default
        ' is returned.
        If Not StringEstUShort(s, StringToUShort) Then
            If exception_si_erreur Then
                Throw New InvalidCastException("Impossible de convertir la chaîne """ & s & """ en un nombre entier.")
            Else
                Return valeur_defaut
            End If
        End If
    End Function

    ''' <summary>
    ''' sTRING VERS lONG
    ''' </summary>
    ''' <remarks></remarks>
    Public Function StringEstLong(ByVal s As String, _
                                         Optional ByRef resultat As Long = 0 _
                                         ) As Boolean
        'remplacement par le séparateur décimal correct
        s = s.Replace(",", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        s = s.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)

        If s.Trim.Length <= 0 Then
            Return False
        Else
            Return Int64.TryParse(s, resultat)
        End If

    End Function
    Public Function StringToLong(ByVal s As String, Optional valeur_defaut As Int64 = 0, Optional exception_si_erreur As Boolean = False) As Int64
        StringToLong = valeur_defaut
        If Not StringEstLong(s, StringToLong) Then
            If exception_si_erreur Then
                Throw New InvalidCastException("Impossible de convertir la chaîne """ & s & """ en un nombre entier long.")
            Else
                Return valeur_defaut
            End If
        End If
    End Function

    ''' <summary>
    ''' sTRING VERS dOUBLE
    ''' </summary>
    ''' <remarks></remarks>
    Public Function StringEstDouble(ByVal s As String, _
                                    Optional ByRef resultat As Double = 0 _
                                    ) As Boolean
        'remplacement par le séparateur décimal correct
        s = s.Replace(",", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        s = s.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)

        ' No blank check here: Double.TryParse already refuses an empty string.
        Return Double.TryParse(s, resultat)
    End Function
    Public Function StringToDouble(ByVal s As String, Optional valeur_defaut As Double = 0, Optional exception_si_erreur As Boolean = False) As Double
        StringToDouble = valeur_defaut
        If Not StringEstDouble(s, StringToDouble) Then
            If exception_si_erreur Then
                Throw New InvalidCastException("Impossible de convertir la chaîne """ & s & """ en un nombre réel.")
            End If
            ' Restores the default that TryParse overwrote with 0 through the ByRef return
            ' variable.
            StringToDouble = valeur_defaut
        End If
    End Function
    Public Function DoubleToStringTarif(ByVal d As Double) As String
        If Double.IsNaN(d) Then
            Return ""
        Else
            ' Currency format of the current culture with the symbol stripped, keeping grouping
            ' and two decimals; in fr-FR 1234.5 gives "1 234,50". NaN gives an empty string.
            Return d.ToString("C").Replace(Globalization.NumberFormatInfo.CurrentInfo.CurrencySymbol, "").Trim
        End If
    End Function

    Public Function DoubleToIntegerProche(ByVal d As Double) As Integer
        ' Math.Round uses banker's rounding, so 2.5 gives 2 and 3.5 gives 4. Values beyond the
        ' Int32 range make CInt throw OverflowException.
        Return CInt(Math.Round(d, 0))
    End Function

    ''' <summary>
    ''' sTRING VERS sINGLE
    ''' </summary>
    ''' <remarks></remarks>
    Public Function StringEstSingle(ByVal s As String, _
                                    Optional ByRef resultat As Single = 0 _
                                    ) As Boolean
        'remplacement par le séparateur décimal correct
        s = s.Replace(",", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        s = s.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)

        Return Single.TryParse(s, resultat)
    End Function
    Public Function StringToSingle(ByVal s As String, Optional valeur_defaut As Single = 0, Optional exception_si_erreur As Boolean = False) As Single
        StringToSingle = valeur_defaut
        If Not StringEstSingle(s, StringToSingle) Then
            If exception_si_erreur Then
                Throw New InvalidCastException("Impossible de convertir la chaîne """ & s & """ en un nombre réel.")
            End If
            ' Restores the default that TryParse overwrote with 0 through the ByRef return
            ' variable.
            StringToSingle = valeur_defaut
        End If
    End Function

    ''' <summary>
    ''' DATE VERS STRING
    ''' </summary>
    ''' <remarks></remarks>
    Public Function DateToString(ByVal d As DateTime) As String
        Dim o As String = ""
        o = d.ToString("yyyy-MM-dd")
        ' A value exactly at midnight is written as the date alone. Any other time appends
        ' HH:mm:ss in 24-hour form.
        If Not d.TimeOfDay = TimeSpan.Zero Then
            o = o & " " & d.ToString("HH:mm:ss")
        End If
        Return o
    End Function

    ''' <summary>
    ''' STRING EN DATE
    ''' </summary>
    ''' <param name="culture_info">culture_info = New System.Globalization.CultureInfo("fr-FR")</param>
    ''' <param name="format_date">"dd/MM/yyyy HH:mm:ss"</param>
    ''' <remarks></remarks>
    Public Function StringEstDate(ByVal s As String,
                                    Optional ByRef resultat As Date = #12:00:00 AM#,
                                    Optional culture_info As System.Globalization.CultureInfo = Nothing,
                                    Optional format_date As String = ""
                                    ) As Boolean
        Dim r As Boolean = False
        Dim d As DateTime
        Dim time As String = ""
        Dim tmp As String()

        'essai avec le format demandé
        If Not culture_info Is Nothing OrElse format_date.Length > 0 Then
            ' The explicit culture or format attempt runs only when one of them is given. Any
            ' failure here is swallowed, and the heuristics below are tried instead.
            Try
                If culture_info Is Nothing Then
                    culture_info = System.Globalization.CultureInfo.CurrentCulture
                End If

                If format_date.Length > 0 Then
                    d = DateTime.ParseExact(s, format_date, culture_info)
                    r = True
                Else
                    d = DateTime.Parse(s, culture_info)
                    r = True
                End If
            Catch ex As Exception
                r = False
            End Try
        End If

        '       middle_endian:               MM/dd/yy[yy]
        '       europe:                      [d]d/MM/yy[yy]
        '       asia:                          [yy]yy/MM/dd

        If Not r Then

            'limite la recherche a la date de la chaine
            tmp = s.Split(New Char() {" "})
            ' Only a single space splits date from time. The time part is checked at the end and
            ' only on this path, so a time inside an explicit format is handled by that format
            ' alone.
            If tmp.Length = 2 Then
                s = tmp(0)
                time = tmp(1)
            End If

            'essai europe:                                 [d]d/MM/yy[yy]
            Try
                tmp = s.Split(New Char() {"/"})
                ' Slash forms: a four-character first field is read as yyyy/MM/dd and a
                ' four-character last field as dd/MM/yyyy. Two-digit years fall through to the
                ' next attempt.
                If tmp.Length = 3 Then
                    If tmp(0).Length = 4 Then
                        d = New DateTime(CInt(tmp(0)), CInt(tmp(1)), CInt(tmp(2)))
                        r = True
                    ElseIf tmp(2).Length = 4 Then
                        d = New DateTime(CInt(tmp(2)), CInt(tmp(1)), CInt(tmp(0)))
                        r = True
                    End If
                End If
            Catch ex As Exception

            End Try

        End If

        'essai europe:                                 [d]d/MM/yy[yy]
        If Not r Then
            Try
                ' Fixed positions dd?MM?yy or, ten characters long, dd?MM?yyyy, with any one
                ' separator character. A two-digit year is placed in the 2000s, so 99 gives 2099.
                d = New DateTime(If(s.Length = 10, CInt(s.Substring(6, 4)), 2000 + CInt(s.Substring(6, 2))), CInt(s.Substring(3, 2)), CInt(s.Substring(0, 2)))
                r = True
            Catch ex As Exception

            End Try
        End If

        'essai asia:                                       [yy]yy/MM/dd
        If Not r Then
            Try
                ' Fixed positions with no separators: characters 0-1 are the day, 2-3 the month
                ' and 4-7 the year, as in ddMMyyyy.
                d = New DateTime(CInt(s.Substring(4, 4)), CInt(s.Substring(2, 2)), CInt(s.Substring(0, 2)))
                r = True
            Catch ex As Exception

            End Try
        End If

        If r Then
            If time.Length > 0 Then
                ' A time part that cannot be read makes the whole result False, even though the
                ' date itself was valid.
                r = False
                tmp = time.Split(New Char() {":"})
                Dim h As Integer = 0
                Dim m As Integer = 0
                Dim s2 As Integer = 0
                If tmp.Length > 0 Then
                    If StringEstInteger(tmp(0), h) AndAlso h >= 0 AndAlso h <= 23 Then
                        If tmp.Length > 1 Then
                            If StringEstInteger(tmp(1), m) AndAlso m >= 0 AndAlso m <= 59 Then
                                If tmp.Length > 2 Then
                                    If StringEstInteger(tmp(2), s2) AndAlso s2 >= 0 AndAlso s2 <= 59 Then
                                        d = New DateTime(d.Year, d.Month, d.Day, h, m, s2)
                                        r = True
                                    End If
                                Else
                                    d = New DateTime(d.Year, d.Month, d.Day, h, m, s2)
                                    r = True
                                End If
                            End If
                        Else
                            ' A lone hour such as "14" is accepted as 14:00:00. Missing minutes
                            ' and seconds stay 0.
                            d = New DateTime(d.Year, d.Month, d.Day, h, m, s2)
                            r = True
                        End If
                    End If
                Else
                    r = True
                End If
            End If
        End If

        ' resultat is written only on success, so the caller's previous value survives a failed
        ' parse.
        If r Then
            resultat = d
        End If

        Return r
    End Function
    ''' <summary>
    ''' Unlike the other StringTo functions there is no default value: unparseable input always
    ''' throws.
    ''' </summary>
    Public Function StringToDate(ByVal s As String, Optional culture_info As System.Globalization.CultureInfo = Nothing, Optional format_date As String = "") As Date
        Dim rslt As Date
        If Not StringEstDate(s, rslt, culture_info, format_date) Then
            Throw New InvalidCastException("Impossible de convertir la chaîne """ & s & """ en une date.")
        End If
        Return rslt
    End Function

    ''' <summary>
    ''' DATE VERS STRING LISIBLE PAR L'UTILISATEUR
    ''' </summary>
    ''' <remarks></remarks>
    Public Function DateToStringLisible(ByVal d As DateTime) As String
        Dim o As String = d.ToLongDateString
        ' Same midnight rule as DateToString, but with the current culture's long date and time
        ' patterns.
        If Not d.TimeOfDay = TimeSpan.Zero Then
            o = o & " " & d.ToLongTimeString
        End If
        Return o
    End Function

    ''' <summary>
    ''' DATE VERS UNIX TIME
    ''' </summary>
    Public Function DateToUnixTimeStamp(ByVal d As Date) As Long
        ' d is taken as local time and converted to UTC before measuring from the epoch, so one
        ' day after the epoch in UTC gives 86400. CLng rounds fractional seconds.
        Return CLng(TimeZone.CurrentTimeZone.ToUniversalTime(d).Subtract(New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds)
    End Function

    ''' <summary>
    ''' indique si la date est une fête sauf week end
    ''' </summary>
    ''' <remarks></remarks>
    Public Function DateEstFeriee(ByVal d As DateTime, _
                                  Optional ByRef nom_jour_ferie As String = "" _
                                  ) As Boolean
        Dim nombre_or As Integer
        Dim jours_pleine_lune As Integer
        Dim annee As Integer
        Dim siecle As Integer
        Dim epacte As Integer
        'test des fêtes nationales
        If d.Day = 1 AndAlso d.Month = 1 Then
            nom_jour_ferie = "Jour de l'an"
            Return True
        End If

        'test des fêtes nationales
        If d.Day = 1 AndAlso d.Month = 5 Then
            nom_jour_ferie = "Fête de travail"
            Return True
        End If

        'test des fêtes nationales
        If d.Day = 8 AndAlso d.Month = 5 Then
            nom_jour_ferie = "Victoire 1945"
            Return True
        End If

        'test des fêtes nationales
        If d.Day = 14 AndAlso d.Month = 7 Then
            nom_jour_ferie = "Fête nationale"
            Return True
        End If

        'test des fêtes nationales
        If d.Day = 15 AndAlso d.Month = 8 Then
            nom_jour_ferie = "Assomption"
            Return True
        End If

        'test des fêtes nationales
        If d.Day = 1 AndAlso d.Month = 11 Then
            nom_jour_ferie = "Toussaint"
            Return True
        End If

        'test des fêtes nationales
        If d.Day = 11 AndAlso d.Month = 11 Then
            nom_jour_ferie = "Armistice 1918"
            Return True
        End If

        'test des fêtes nationales
        If d.Day = 25 AndAlso d.Month = 12 Then
            nom_jour_ferie = "Noël"
            Return True
        End If

        Dim jour_paques As Integer = 0
        Dim mois_paques As Integer = 0

        ' Reached only when no fixed holiday matched. nom_jour_ferie is left unchanged whenever
        ' the result is False.
        annee = d.Year

        nombre_or = annee Mod 19
        siecle = annee \ 100
        epacte = (siecle - siecle \ 4 - (8 * siecle + 13) \ 25 + 19 * nombre_or + 15) Mod 30
        jours_pleine_lune = epacte - (epacte \ 28) * (1 - (epacte \ 28) * (29 \ (epacte + 1)) * ((21 - nombre_or) \ 11))
        jour_paques = jours_pleine_lune - ((annee + annee \ 4 + jours_pleine_lune + 2 - siecle + siecle \ 4) Mod 7) + 28
        mois_paques = 3
        ' jour_paques is a day of March. Past 31 it rolls into April, for example 35 becomes day 4 of
        ' month 4.
        If jour_paques > 31 Then
            mois_paques += 1
            jour_paques -= 31
        End If

        'Valeur de la fin moi jour de la semaine on compte précedemment le 1er jour de la semaine est dimanche 
        'et ici le 1er jour de la semaine est lundi, donc on incrémente de 1 la date de retour
        Dim dimanche_paques As New DateTime(annee, mois_paques, jour_paques)

        'LUNDI DE PAQUE
        If d.Date = dimanche_paques.AddDays(1) Then
            nom_jour_ferie = "Lundi de Pâques"
            Return True
        End If
        'Ascension
        If d.Date = dimanche_paques.AddDays(39) Then
            nom_jour_ferie = "Ascension"
            Return True
        End If
        'Pentecôte
        If d.Date = dimanche_paques.AddDays(50) Then
            nom_jour_ferie = "Lundi de Pentecôte"
            Return True
        End If

        Return False
    End Function


    ''' <summary>
    ''' BOOLEAN VERS STRING il s'agit pour "O" ou "N"
    ''' </summary>
    ''' <remarks></remarks>
    Public Function BoolToString(ByVal b As Boolean) As String
        Return IIf(b, "O", "N")
    End Function
    Public Function BoolToLongString(ByVal b As Boolean) As String
        Return IIf(b, "Oui", "Non")
    End Function
    ''' <summary>
    ''' STRING VERS BOOLEAN
    ''' </summary>
    ''' <remarks></remarks>
    Public Function StringEstBool(ByVal s As String, _
                                  Optional ByRef resultat As Boolean = False _
                                  ) As Boolean
        ' Letters and words are compared case-insensitively, but there is no trimming, so " oui"
        ' is refused. "o" and "y" mean True and "n" means False. A Nothing s throws.
        If s.ToLower = "o" OrElse s.ToLower = "y" OrElse s.ToLower = "n" Then
            resultat = Not s.ToLower = "n"
            Return True
        ElseIf s = "1" OrElse s = "0" Then
            resultat = Not s = "0"
            Return True
        ElseIf s.ToLower = "oui" OrElse s.ToLower = "non" Then
            resultat = Not s.ToLower = "non"
            Return True
        ElseIf s.ToLower = "yes" OrElse s.ToLower = "no" Then
            resultat = Not s.ToLower = "no"
            Return True
        ElseIf s.ToLower = "true" OrElse s.ToLower = "false" Then
            resultat = Not s.ToLower = "false"
            Return True
        Else
            Return False
        End If

    End Function
    Public Function StringToBool(ByVal s As String, Optional valeur_defaut As Boolean = False, Optional exception_si_erreur As Boolean = False) As Boolean
        StringToBool = valeur_defaut
        If Not StringEstBool(s, StringToBool) Then
            If exception_si_erreur Then
                Throw New InvalidCastException("Impossible de convertir la chaîne """ & s & """ en booléen.")
            Else
                Return valeur_defaut
            End If
        End If
    End Function

    ''' <summary>
    ''' TIME SPAN VERS STRING
    ''' </summary>
    ''' <remarks></remarks>
    Public Function TimeSpanToString(ByVal ts As TimeSpan) As String
        Dim o As String = ""
        ' Zero or anything under one second gives an empty string. A value of 1h 5min 3s gives
        ' "01h 05min 03s " with a trailing space. Days of 1 or more are shown even when the hours
        ' are 0.
        If ts.Days >= 1 Then
            o = o & ts.Days.ToString & "j "
        End If
        If ts.Hours >= 1 Then
            o = o & ts.Hours.ToString("00") & "h "
        End If
        If ts.Hours >= 1 OrElse ts.Minutes >= 1 Then
            o = o & ts.Minutes.ToString("00") & "min "
        End If
        If ts.Hours >= 1 OrElse ts.Minutes >= 1 OrElse ts.Seconds >= 1 Then
            o = o & ts.Seconds.ToString("00") & "s "
        End If
        Return o
    End Function

    ''' <summary>
    ''' STRING VERS MD5
    ''' </summary>
    ''' <remarks></remarks>
    Public Function StringToMD5(ByVal s As String, Optional encoding As System.Text.Encoding = Nothing) As String
        If encoding Is Nothing Then
            ' Encoding.Default is the machine's ANSI code page, so accented text can hash
            ' differently from one machine to another. Pass an explicit encoding when hashes must
            ' match across machines.
            encoding = System.Text.Encoding.Default '.Default est encodé sur les machines possédant des caractères accentués
        End If

        Dim Fichier_Byte As Byte() = encoding.GetBytes(s)

        Try
            Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
            Dim md5_retour() As Byte = md5.ComputeHash(Fichier_Byte)

            Dim s_retour As String = ""
            For Each val As Byte In md5_retour
                ' Pads single-digit bytes so each byte gives two characters, making the result 32
                ' uppercase hex characters.
                If val < 16 Then
                    s_retour = s_retour & "0" & val.ToString("X")
                Else
                    s_retour = s_retour & val.ToString("X") ' récpéré par byte.ToString("X")
                End If
            Next

            Return s_retour
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' CONVERTI DES OCTETS EN CHAINE DE CARACTERE KO MO GO etc..
    ''' </summary>
    ''' <remarks></remarks>
    Public Function OctetsToString(ByVal o As Int64) As String
        ' Thresholds are powers of 1024 and values are rounded to two decimals in the current
        ' culture, so 1536 gives "1.5 KB" or "1,5 KB". Negative values always land in the " B"
        ' branch.
        If o < 1024 Then
            Return o.ToString & " B"
        ElseIf o < (1024 ^ 2) Then
            Return Math.Round(o / 1024, 2).ToString & " KB"
        ElseIf o < (1024 ^ 3) Then
            Return Math.Round(o / (1024 ^ 2), 2).ToString & " MB"
        ElseIf o < (1024 ^ 4) Then
            Return Math.Round(o / (1024 ^ 3), 2).ToString & " GB"
        Else
            Return Math.Round(o / (1024 ^ 4), 2).ToString & " TB"
        End If
    End Function

    ''' <summary>
    ''' GENERE UNE CHAINE ALEATOIRE
    ''' </summary>
    ''' <remarks></remarks>
    Public Function RandString(Optional ByVal nb_caractere As Integer = 8, Optional ByVal avec_minuscule As Boolean = True, Optional ByVal avec_chiffre As Boolean = True) As String
        Dim o As String = ""
        ' The seed is incremented on every call, so two calls within the same clock tick still get
        ' different sequences.
        Dim rnd As Random = New Random(SEED)
        SEED += 1

        '1     majuscule
        '2     minuscule
        '3     chiffre
        Dim option_minuscule = 2
        Dim option_chiffre = 3
        Dim nb_options = 3

        ' With digits but no lowercase, branch 2 becomes the digit branch and the lowercase branch
        ' is never drawn. Without either, only branch 1 (uppercase) remains. nb_caractere of 0 or
        ' less gives an empty string.
        If avec_chiffre = False OrElse avec_minuscule = False Then
            If avec_chiffre = False And avec_minuscule = True Then
                nb_options = 2
            End If
            If avec_chiffre = False AndAlso avec_minuscule = False Then
                nb_options = 1
            End If
            If avec_chiffre = True AndAlso avec_minuscule = False Then
                nb_options = 2
                option_chiffre = 2
                option_minuscule = 3
            End If
        End If
        For i As Integer = 1 To nb_caractere
            Dim rand = rnd.Next(1, nb_options + 1)
            If rand = 1 Then
                o &= ChrW(rnd.Next(65, 91))
            ElseIf rand = option_minuscule Then
                o &= ChrW(rnd.Next(97, 123))
            ElseIf rand = option_chiffre Then
                o &= rnd.Next(0, 10).ToString
            End If
        Next

        Return o
    End Function

    ''' <summary>
    ''' GET LA CHAINE SITUEE ENTRE DEUX CHAINES
    ''' </summary>
    ''' <remarks></remarks>
    Public Function getBetween(ByVal strSource As String,
                               ByVal strStart As String,
                               ByVal strEnd As String,
                               Optional ByRef iStart As Integer = -1,
                               Optional ByRef iEnd As Integer = -1
                               ) As String
        If strSource.Contains(strStart) AndAlso strSource.Contains(strEnd) Then
            ' The end marker is searched only after the start marker, so identical markers work:
            ' getBetween("[a]", "[", "]") gives "a". iStart and iEnd are set only when both
            ' markers are present.
            iStart = strSource.IndexOf(strStart, 0) + strStart.Length
            iEnd = strSource.IndexOf(strEnd, iStart)
            Return strSource.Substring(iStart, iEnd - iStart)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' remplace ' ', '\', '/', ':', '*', '?', '"', '<', '>', '|' par "_"
    ''' </summary>
    ''' <remarks></remarks>
    Public Function StringToFilename(ByVal s As String) As String
        ' The replaced set is whatever the platform reports as invalid in a file name.
        For Each c As Char In System.IO.Path.GetInvalidFileNameChars
            s = s.Replace(c, "_")
        Next
        Return s
    End Function

    ''' <summary>
    ''' indique le nombre de ligne MINIMAL utilisé
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetNbLineFromString(ByVal s As String) As Integer
        'la premier ligne ne necessite pas d'un enretour toujours rajouter sont retour
        Dim nb_line As Integer = 1
        For Each c As Char In s
            ' Only LF is counted, so CRLF counts once and a lone CR not at all. An empty string
            ' gives 1, and a trailing newline adds a line: "a" & vbLf & "b" & vbLf gives 3.
            If c = vbLf Then
                nb_line += 1
            End If
        Next
        Return nb_line
    End Function

    ''' <summary>
    ''' converti une couleur en couleur lisible sur fond blanc
    ''' </summary>
    ''' <param name="c">couleur à convertir</param>
    ''' <param name="seuil">si l'intérieur est plus claire que le seuil, alors la couleur est modifié 255 little 128 medium 80 milieu</param>
    ''' <remarks></remarks>
    Public Function CouleurVisibleSurFondBlanc(ByVal c As System.Drawing.Color, Optional ByVal seuil As Integer = 128) As System.Drawing.Color
        'teste si cette couleur est visible sur fond blanc
        Do While 0.2126 * c.R + 0.7152 * c.G + 0.0722 * c.B >= seuil
            ' The weights sum to 1, so a grey level g has brightness g. White with seuil 128 loses
            ' 1 per channel per pass and stops at grey 127. Alpha is kept.
            Dim r As Integer = c.R
            Dim g As Integer = c.G
            Dim b As Integer = c.B
            'on decremente
            Dim decrement_ok = False
            If r > 0 Then
                r -= 1
                decrement_ok = True
            End If

            If g > 0 Then
                g -= 1
                decrement_ok = True
            End If

            If b > 0 Then
                b -= 1
                decrement_ok = True
            End If

            'on doit pouvoir arrêter la boucle si la valeur se retrouve identique
            If decrement_ok = False Then
                ' Reached only at pure black. With seuil 0 or less the loop would otherwise never
                ' be left.
                Exit Do
            End If

            'on affect
            c = System.Drawing.Color.FromArgb(c.A, r, g, b)
        Loop
        Return c
    End Function
    ''' <summary>
    ''' converti une couleur en couleur lisible sur fond noir
    ''' </summary>
    ''' <param name="c">couleur à convertir</param>
    ''' <param name="seuil">si l'intérieur est plus claire que le seuil, alors la couleur est modifié 255 little 128 medium 80 milieu</param>
    ''' <remarks></remarks>
    Public Function CouleurVisibleSurFondNoir(ByVal c As System.Drawing.Color, Optional ByVal seuil As Integer = 128) As System.Drawing.Color
        'teste si cette couleur est visible sur fond noir
        Do While 0.2126 * c.R + 0.7152 * c.G + 0.0722 * c.B <= seuil
            ' Mirror of the white case: black with seuil 128 stops at grey 129, the first value
            ' above the threshold.
            Dim r As Integer = c.R
            Dim g As Integer = c.G
            Dim b As Integer = c.B
            'on incrémente
            Dim decrement_ok = False
            If r < 255 Then
                r += 1
                decrement_ok = True
            End If

            If g < 255 Then
                g += 1
                decrement_ok = True
            End If

            If b < 255 Then
                b += 1
                decrement_ok = True
            End If

            'on doit pouvoir arrêter la boucle si la valeur se retrouve identique
            If decrement_ok = False Then
                ' Reached only at pure white, which ends the loop when seuil is 255 or more.
                Exit Do
            End If

            'on affect
            c = System.Drawing.Color.FromArgb(c.A, r, g, b)
        Loop
        Return c
    End Function

    ''' <summary>
    ''' TESTE SI LA COULEUR DU TEXTE EST AFFICHABLE SUR LE FOND
    ''' </summary>
    ''' <remarks>
    ''' http://www.w3.org/TR/AERT#color-contrast    Light: (Red value X 299 + Green value X 587 + Blue value X 114) / 1,000 Text: (Red value X 299 + Green value X 587 + Blue value X 114) / 1,000 
    ''' intLuminance_text = Math.Abs(((.299 * c_text.R) + (.587 * c_text.G) + (.114 * c_text.B)))
    ''' intLuminance_bgcolor = Math.Abs(((.299 * c_fond.R) + (.587 * c_fond.G) + (.114 * c_fond.B)))
    ''' Res = Math.Abs(intLuminance_bgcolor - intLuminance_text)
    ''' 
    ''' http://www.w3.org/TR/2008/REC-WCAG20-20081211/#relativeluminancedef
    ''' If L1 is the relative luminance of the lighter of the colors, and L2 is the relative luminance of the darker of the colors, then the ratio is always calculated as follows: (L1 + 0.05) / (L2 + 0.05)
    ''' Light: (R * 0.2126 + G * 0.7152 + B * 0.0722)
    ''' L = 0.2126 * rs + 0.7152 * gs + 0.0722 * bs if sRGB <= 0.03928 then R = sR/12.92 else R = ((sR+0.055)/1.055) ^ 2.4 if sRGB <= 0.03928 then G = sG/12.92 else G = ((sG+0.055)/1.055) ^ 2.4 if sRGB <= 0.03928 then B = sB/12.92 else B = ((sB+0.055)/1.055) ^ 2.4 sRGB = R8bit/255
    ''' </remarks>
    Public Function Ratio_Relative_luminance(ByVal c_texte As Drawing.Color,
                                             ByVal c_fond As Drawing.Color) As Double

        ' WCAG contrast ratio between 1 and 21; black against white gives 1.05 / 0.05 = 21. Alpha
        ' is ignored.
        Dim r_text = c_texte.R / 255
        Dim g_text = c_texte.G / 255
        Dim b_text = c_texte.B / 255
        Dim r_fond = c_fond.R / 255
        Dim g_fond = c_fond.G / 255
        Dim b_fond = c_fond.B / 255

        If r_text <= 0.03928 Then r_text /= 12.92 Else r_text = ((r_text + 0.055) / 1.055) ^ 2.4
        If g_text <= 0.03928 Then g_text /= 12.92 Else g_text = ((g_text + 0.055) / 1.055) ^ 2.4
        If b_text <= 0.03928 Then b_text /= 12.92 Else b_text = ((b_text + 0.055) / 1.055) ^ 2.4

        If r_fond <= 0.03928 Then r_fond /= 12.92 Else r_fond = ((r_fond + 0.055) / 1.055) ^ 2.4
        If g_fond <= 0.03928 Then g_fond /= 12.92 Else g_fond = ((g_fond + 0.055) / 1.055) ^ 2.4
        If b_fond <= 0.03928 Then b_fond /= 12.92 Else b_fond = ((b_fond + 0.055) / 1.055) ^ 2.4

        Dim L_text = 0.2126 * r_text + 0.7152 * g_text + 0.0722 * b_text
        Dim L_fond = 0.2126 * r_fond + 0.7152 * g_fond + 0.0722 * b_fond

        ' The lighter colour always goes in the numerator, so swapping the two arguments gives the
        ' same ratio.
        If L_fond > L_text Then
            Return (L_fond + 0.05) / (L_text + 0.05)
        Else
            Return (L_text + 0.05) / (L_fond + 0.05)
        End If

    End Function

    ''' <summary>
    ''' assombrie ou couleur le text ou le fond pour obtenir un contraste avec le ratio demandé
    ''' </summary>
    ''' <param name="ratio">20 pour une différence forte ou 4 pour moyen</param>
    ''' <remarks></remarks>
    Public Function CouleurLisibleSurFond(ByVal c_texte As Drawing.Color,
                                          ByVal c_fond As Drawing.Color,
                                          Optional ByVal ratio As Integer = 4) As List(Of Drawing.Color)
        'http://www.w3.org/TR/AERT#color-contrast
        'http://www.w3.org/TR/2008/REC-WCAG20-20081211/#relativeluminancedef

        'on doit pouvoir arrêter la boucle sur le ratio

        Dim r_texte As Double = c_texte.R
        Dim g_texte As Double = c_texte.G
        Dim b_texte As Double = c_texte.B
        Dim r_fond As Double = c_fond.R
        Dim g_fond As Double = c_fond.G
        Dim b_fond As Double = c_fond.B

        Dim ct As Drawing.Color = Drawing.Color.FromArgb(c_texte.A, r_texte, g_texte, b_texte)
        Dim cf As Drawing.Color = Drawing.Color.FromArgb(c_fond.A, r_fond, g_fond, b_fond)
        Dim ratiot = Ratio_Relative_luminance(ct, cf)
        ' Text always moves toward white and background toward black, whichever was lighter at the
        ' start. After at most 255 passes they reach white on black, ratio 21, so any ratio of 21
        ' or less ends the loop.
        Do While ratiot < ratio
            If r_texte < 255 Then r_texte += 1
            If g_texte < 255 Then g_texte += 1
            If b_texte < 255 Then b_texte += 1
            If r_fond > 0 Then r_fond -= 1
            If g_fond > 0 Then g_fond -= 1
            If b_fond > 0 Then b_fond -= 1
            ct = Drawing.Color.FromArgb(c_texte.A, r_texte, g_texte, b_texte)
            cf = Drawing.Color.FromArgb(c_fond.A, r_fond, g_fond, b_fond)
            ratiot = Ratio_Relative_luminance(ct, cf)
        Loop
        ' Index 0 is the adjusted text colour and index 1 the adjusted background. Both keep their
        ' original alpha.
        Return New List(Of Drawing.Color)({ct, cf})
    End Function


    Public Function TeindreImage(ByVal b As Bitmap, ByVal color As Color, ByVal intensity As Single) As Bitmap
        ' A new bitmap of the same size is returned. The source bitmap is not modified.
        Dim image As New Bitmap(b.Width, b.Height)
        Dim ia As New Imaging.ImageAttributes

        ' The last row adds an offset of colour / 255 * intensity to each channel, clamped at
        ' full. Red 255 with intensity 0.5 raises every pixel's red by half the range. Alpha is
        ' left as is.
        Dim cm As New Imaging.ColorMatrix(New Single()() { _
                                                         New Single() {1, 0, 0, 0, 0}, _
                                                         New Single() {0, 1, 0, 0, 0}, _
                                                         New Single() {0, 0, 1, 0, 0}, _
                                                         New Single() {0, 0, 0, 1, 0}, _
                                                         New Single() {color.R / 255 * intensity, color.G / 255 * intensity, color.B / 255 * intensity, 0, 1}})

        ' Create the ImageAttributes object and the apply the ColorMatrix.
        ia.SetColorMatrix(cm)

        ' Draw the image with the specified ImageAttributes.
        Dim rc = New Rectangle(0, 0, b.Width, b.Height)
        Dim g = Graphics.FromImage(image)
        g.DrawImage(b, rc, 0, 0, b.Width, b.Height, _
        GraphicsUnit.Pixel, ia)

        Return image
    End Function


End Module
