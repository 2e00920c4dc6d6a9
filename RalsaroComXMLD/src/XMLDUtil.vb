Imports Ralsaro.Conversion


'**
'* But de la class :
'* Propriétés d'une version de la dll client XMLD
'*/
Public Class XMLDVersion
    '**
    '* Version du fichier
    '*/
    Public Version As Integer = 0

    '**
    '* Détail de la version du fichier
    '*/
    Public NomVersion As String = ""

    '**
    '* Designation du client
    '*/
    Public DesignationClient As String = ""


End Class
'**
'* But de la class :
'* Fonctions de conversion
'*/

Public Class XMLDConversion
    '**
    '* Convertir un string en decimal
    '*/
    Public Shared Function StringToDecimal(ByVal s As String, Optional ByRef resultat As Decimal = 0.0, Optional ByVal exception_si_echec As Boolean = False) As Boolean
        ' Both ',' and '.' become the current culture's decimal separator, so "1,5" and "1.5" both
        ' give 1.5; "1.234,5" ends up with two separators and fails.
        s = s.Replace(",", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        s = s.Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        If Not exception_si_echec Then
            ' On failure TryParse sets resultat to 0, whatever value it held before.
            Return Decimal.TryParse(s, resultat)
        Else
            If Decimal.TryParse(s, resultat) Then
                Return True
            Else
                Throw New Exception("Impossible de convertir '" & s & "' en nombre décimal.")
            End If
        End If
    End Function

    '**
    '* Convertir un string en single
    '*/
    Public Shared Function StringToSingle(ByVal s As String, Optional ByRef resultat As Double = 0.0, Optional ByVal exception_si_echec As Boolean = False) As Boolean
        s = s.Replace(",", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        s = s.Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        If Not exception_si_echec Then
            Return Single.TryParse(s, resultat)
        Else
            If Single.TryParse(s, resultat) Then
                Return True
            Else
                Throw New Exception("Impossible de convertir '" & s & "' en nombre décimal single.")
            End If
        End If
    End Function
    '**
    '* Convertir un string en double
    '*/
    Public Shared Function StringToDouble(ByVal s As String, Optional ByRef resultat As Double = 0.0, Optional ByVal exception_si_echec As Boolean = False) As Boolean
        s = s.Replace(",", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        s = s.Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        If Not exception_si_echec Then
            Return Double.TryParse(s, resultat)
        Else
            If Double.TryParse(s, resultat) Then
                Return True
            Else
                Throw New Exception("Impossible de convertir '" & s & "' en nombre décimal double.")
            End If
        End If
    End Function
    '**
    '* Convertir un string en entier 
    '*/
    Public Shared Function StringToInteger(ByVal s As String, Optional ByRef resultat As Integer = 0, Optional ByVal exception_si_echec As Boolean = False) As Boolean
        If Not exception_si_echec Then
            ' Empty text returns False without calling TryParse, so resultat keeps the caller's
            ' value; other failures reset it to 0.
            If s.Length > 0 Then
                Return Integer.TryParse(s, resultat)
            Else
                Return False
            End If
        Else
            If s.Length > 0 AndAlso Integer.TryParse(s, resultat) Then
                Return True
            Else
                Throw New Exception("Impossible de convertir '" & s & "' en nombre entier.")
            End If
        End If
    End Function

    '**
    '* Convertir un string en entier long
    '*/
    Public Shared Function StringToLong(ByVal s As String, Optional ByRef resultat As Long = 0, Optional ByVal exception_si_echec As Boolean = False) As Boolean
        If Not exception_si_echec Then
            If s.Length > 0 Then
                Return Long.TryParse(s, resultat)
            Else
                Return False
            End If
        Else
            If s.Length > 0 AndAlso Long.TryParse(s, resultat) Then
                Return True
            Else
                Throw New Exception("Impossible de convertir '" & s & "' en nombre entier long.")
            End If
        End If
    End Function

    '**
    '* Convertir un string en True ou False
    '*/
    Public Shared Function StringToBoolean(ByVal s As String, Optional ByRef resultat As Boolean = False, Optional ByVal exception_si_echec As Boolean = False) As Boolean
        If Not exception_si_echec Then
            ' "1", "-1", "True" and "O" map to True; "O" and "N" are what BooleanToString sends.
            If s = "1" OrElse s = "-1" OrElse s = "True" OrElse s = "O" Then
                resultat = True
                Return True
            ElseIf s = "0" OrElse s = "False" OrElse s = "N" Then
                resultat = False
                Return True
            Else
                Return False
            End If
        Else
            If s = "1" OrElse s = "-1" OrElse s = "True" OrElse s = "O" Then
                resultat = True
                Return True
            ElseIf s = "0" OrElse s = "False" OrElse s = "N" Then
                resultat = False
                Return True
            Else
                Throw New Exception("Impossible de convertir '" & s & "' en booleen.")
            End If
        End If
    End Function

    '**
    '* Convertir un string en objet Date
    '*/
    Public Shared Function StringToDate(ByVal s As String, Optional ByRef resultat As Date = Nothing, Optional ByRef exception_si_echec As Boolean = False) As Boolean
        Dim lesSousChaines() As String
        Dim jour As Integer = 1
        Dim mois As Integer = 1
        Dim annee As Integer = 0
        If s.Length > 0 Then
            ' MySQL writes a null date as zeros, which Date cannot hold (year 0), so both zero
            ' forms map to Date.MinValue before any parsing.
            If s = "0000-00-00" Then
                ' Format mysql pour date nulle
                resultat = Date.MinValue
                Return True
            ElseIf s = "0000-00-00 00:00:00" Then
                ' Format mysql pour date-heure nulle
                resultat = Date.MinValue
                Return True
            Else
                If Not exception_si_echec Then
                    Try
                        ' Date.Parse follows the current culture, so the same text can parse to
                        ' different dates on machines with other regional settings.
                        resultat = Date.Parse(s)
                        Return True
                    Catch ex As Exception
                        Return False
                    End Try
                Else
                    Try
                        ' The throwing path reads only "year-month-day" split on '-'; a time part
                        ' stays in the day piece, fails to parse, sets the day to 0, and New Date
                        ' then throws.
                        lesSousChaines = s.Split("-"c)
                        If lesSousChaines.Length > 0 Then
                            ' A missing piece keeps its start value, a piece that fails to parse
                            ' becomes 0: "12-3" gives year 12, month 3, day 1.
                            StringToInteger(lesSousChaines(0), annee)
                            If lesSousChaines.Length > 1 Then
                                StringToInteger(lesSousChaines(1), mois)
                                If lesSousChaines.Length > 2 Then
                                    StringToInteger(lesSousChaines(2), jour)
                                End If
                            End If
                        End If
                        ' A year, month or day of 0 makes this constructor throw, and the catch
                        ' replaces that with the generic message.
                        resultat = New Date(annee, mois, jour)
                        Return True
                    Catch ex As Exception
                        Throw New Exception("Impossible de convertir '" & s & "' en date.")
                    End Try
                End If
            End If
        Else
            ' Empty text returns False and leaves resultat untouched, even when exception_si_echec
            ' is set.
            Return False
        End If
    End Function

    '**
    '* Convertir un boolean en string pour l'envoyer au serveur XMLD
    '*/
    Public Shared Function BooleanToString(ByVal b As Boolean) As String
        ' IIf returns Object; the result is converted to String on return.
        Return IIf(b, "O", "N")
    End Function

    '**
    '* Convertir une date en string pour l'envoyer au serveur XMLD
    '*/
    Public Shared Function DateToString(ByVal d As Date) As String
        Dim s As String = ""
        s = d.ToString("yyyy-MM-dd")
        ' A value at exactly midnight is sent as the date alone; otherwise the 24-hour time
        ' follows, for example "yyyy-MM-dd 14:05:00".
        If d.TimeOfDay <> TimeSpan.Zero Then
            s = s & " " & d.ToString("HH:mm:ss")
        End If
        Return s

    End Function


    '**
    '* Convertir une liste d'entiers en string pour l'envoyer au serveur XMLD
    '*/
    Public Shared Function ListIntegerToString(ByVal l As List(Of Integer)) As String
        Try
            Dim s As String = ""
            Dim cmp As Integer = 0
            ' Values are joined with ';' and no trailing separator: {3, 7} gives "3;7", an empty
            ' list gives "".
            For Each val As Integer In l
                If cmp > 0 Then
                    s = s & ";"
                End If
                s = s & val.ToString
                cmp = cmp + 1

            Next
            Return s
        Catch ex As Exception
            ' The original exception is not attached as the inner exception.
            Throw New Exception("Impossible de convertir le tableau d'integer en string.")
        End Try


    End Function


End Class

#Region "Erreur"
'**
'* But de la class :
'* Propriétés d'une erreur du serveur XMLD
'*/
Public MustInherit Class XMLDException
    Inherits Exception
    Private mCode As String = ""
    Public Property Code As String
        Set(ByVal value As String)
            mCode = value
        End Set
        Get
            Return mCode
        End Get
    End Property

    Private mMessage As String = ""
    Public Property MessageXMLD As String
        Set(ByVal value As String)
            mMessage = value
        End Set
        Get
            Return mMessage
        End Get
    End Property

    Private mFichier As String = ""
    Public Property Fichier As String
        Set(ByVal value As String)
            mFichier = value
        End Set
        Get
            Return mFichier
        End Get
    End Property

    Private mLigne As String = ""
    Public Property Ligne As String
        Set(ByVal value As String)
            mLigne = value
        End Set
        Get
            Return mLigne
        End Get
    End Property

    Private mTrace As String = ""
    Public Property Trace As String
        Set(ByVal value As String)
            mTrace = value
        End Set
        Get
            Return mTrace
        End Get
    End Property

    Protected Sub New(ByVal raison As String, ByVal code As String, ByVal message As String, ByVal fichier As String, ByVal ligne As String, ByVal trace As String)
        ' raison becomes Exception.Message; the server's own text is kept separately in
        ' MessageXMLD.
        MyBase.New(raison)
        mCode = code
        mMessage = message
        mFichier = fichier
        mLigne = ligne
        mTrace = trace
    End Sub

End Class

'**
'* But de la class :
'* Utilisateur non identifié
'*/
Public Class XMLDUtilisateurNonIdentifie
    Inherits XMLDException

    Public Sub New(ByVal code As String, ByVal message As String, ByVal fichier As String, ByVal ligne As String, ByVal trace As String)
        MyBase.New("Utilisateur non authentifié.", code, message, fichier, ligne, trace)
    End Sub

End Class

'**
'* But de la class :
'* Action refusée
'*/
Public Class XMLDActionRefusee
    Inherits XMLDException

    Public Sub New(ByVal code As String, ByVal message As String, ByVal fichier As String, ByVal ligne As String, ByVal trace As String)
        MyBase.New("Action refusée.", code, message, fichier, ligne, trace)
    End Sub

End Class

'**
'* But de la class :
'* Gestion de l'envoi d'information de version
'*/
Public Class XMLDInformationVersion
    Inherits XMLDException

    Public Sub New(ByVal code As String, ByVal message As String, ByVal fichier As String, ByVal ligne As String, ByVal trace As String)
        MyBase.New("Information de version.", code, message, fichier, ligne, trace)
    End Sub

End Class


#End Region

#Region "Structure de la réponse"

'**
'* But de la class :
'* Propriétés d'une réponse du serveur XMLD
'*/
Public Class XMLDReponse
    '**
    '* ensemble des lignes du résultat
    '*/
    Public LesLignes As New List(Of XMLDLigne)

    '**
    '* Retourner la première valeur
    '*/
    Public Function getPremiereValeur() As String
        Dim s As String = ""
        ' An empty response and a first row with no fields both give "", the same as a field whose
        ' value is empty.
        If LesLignes.Count > 0 AndAlso LesLignes(0).LesChamps.Count > 0 Then
            s = LesLignes(0).LesChamps(0).Valeur
        End If
        Return s
    End Function
End Class


'**
'* But de la class :
'* Propriétés d'un enregistrement
'* Un enregistrement est un ensemble de champs
'*/
Public Class XMLDLigne
    '**
    '* Tableau des champs de la ligne.
    '*/
    Public LesChamps As New List(Of XMLDChamp)

End Class

'**
'* But de la class :
'* Propriétés d'un champs de la base de données
'* Un champs est caractérisé par un nom et une valeur
'*/

Public Class XMLDChamp
    '**
    '* Nom du champs
    '*/
    Public Nom As String = ""

    '**
    '* Valeur du champs
    '*/
    Public Valeur As String = ""


    '**
    '* Retourner la valeur du champ sous forme d'un objet date
    '*/
    Public Function ValeurDate() As Date
        Dim resultat As Date = Nothing
        ' Zero dates, empty text and text Date.Parse rejects all come back as Date.MinValue, so
        ' callers cannot tell them apart.
        XMLDConversion.StringToDate(Valeur, resultat)
        Return resultat
    End Function
    '**
    '* Retourner la valeur du champ sous forme d'un single
    '*/
    Public Function ValeurSingle() As Single
        Dim resultat As Single = Single.NaN
        XMLDConversion.StringToSingle(Valeur, resultat)
        Return resultat
    End Function
    '**
    '* Retourner la valeur du champ sous forme d'un double
    '*/
    Public Function ValeurDouble() As Double
        ' Unparsable text returns 0, not NaN, because TryParse resets its output to 0 on failure.
        Dim resultat As Double = Double.NaN
        XMLDConversion.StringToDouble(Valeur, resultat)
        Return resultat
    End Function

    '**
    '* Retourner la valeur du champ sous forme d'un boolean
    '*/
    Public Function ValeurBoolean() As Boolean
        Dim resultat As Boolean
        ' Any text outside the accepted set leaves resultat at False.
        XMLDConversion.StringToBoolean(Valeur, resultat)
        Return resultat
    End Function

    '**
    '* Retourner la valeur du champ sous forme d'un entier integer
    '*/
    Public Function ValeurInteger() As Integer
        Dim resultat As Integer = 0
        ' Empty and unparsable text both give 0.
        XMLDConversion.StringToInteger(Valeur, resultat)
        Return resultat
    End Function
    '**
    '* Retourner la valeur du champ sous forme d'un entier long
    '*/
    Public Function ValeurLong() As Long
        Dim resultat As Long = 0
        XMLDConversion.StringToLong(Valeur, resultat)
        Return resultat
    End Function
    '**
    '* Retourner la valeur du champ sous forme d'un decimal
    '*/
    Public Function ValeurDecimal(Optional ByVal defaut As Decimal = 0.0) As Decimal
        Dim resultat As Decimal = 0.0
        ' defaut is returned only when parsing fails; the text "0" still returns 0.
        If XMLDConversion.StringToDecimal(Valeur, resultat) Then
            Return resultat
        Else
            Return defaut
        End If
    End Function
End Class


#End Region
