' Shared helpers and data types for the application: text for dates and durations built from
' localized resource strings, the product version of the running assembly, a registry check of the
' installed .NET Framework version, event-argument classes that carry requests to open a web page
' or a graph, and saved user settings. The Parametres class stores sensor display presets as one
' comma-separated line per preset inside an XML-serialized list of strings, so its getter and
' setter must agree on field order. Preferences are read and written through GetPreferenceXmlType,
' SetPreference and GetPreferenceInteger. Only the last of these is wrapped so that a failure
' falls back to a default.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Xml.Serialization
Imports Ralsaro
Imports Ralsaro.iMinilog
Imports Ralsaro.Conversion
Imports Ralsaro.Sys
Imports Ralsaro.Time
Imports Ralsaro.Log
Imports Ralsaro.IO

Public Module Constantes
    Public Const CODE_LOGICIEL As String = "iMinilog"
    Friend Const GRAPH_TEMPS_REEL_NB_SECONDES_CHARGEMENT As Integer = 10
    Friend Const GRAPH_MOUVEMENT_AUTOMATIQUE_PCT_MARGE_ECHELLE_X As Integer = 10
    Friend Const GRAPH_AFFICHER_ALARMES_PAR_DEFAUT As Boolean = True

#Region "Fonctions de conversion"
    ''' <summary>
    ''' Uses Now, the local clock, so the text follows the machine's time zone.
    ''' </summary>
    Public Function DateHeureActuelleToString() As String
        Return DateHeureToString(Now)
    End Function
    Public Function DateHeureToString(ByVal dh As DateTime) As String
        ' Date and time are formatted separately with the two resource format strings and joined
        ' by one space, so changing either resource changes every displayed timestamp.
        Return dh.ToString(My.Resources.FORMAT_DATE) & " " & dh.ToString(My.Resources.FORMAT_HEURE)
    End Function
    Public Function TimeSpanToString(ByVal ts As TimeSpan) As String
        Dim ret As String = ""

        ' Total minutes are rounded to a whole number first, so 89.6 minutes counts as 90;
        ' Math.Round with no mode rounds halves to even, so 2.5 becomes 2.
        Dim nbMinutes As Long = CInt(Math.Round(ts.TotalMinutes, 0))
        ' Hours appear only strictly above 60 minutes: 60 gives "60" with the plural minute word,
        ' while 61 gives 1 hour and 1 minute.
        If nbMinutes > 60 Then
            ' Example: 135 minutes gives 2 hours and leaves 15, so the text is "2", the plural
            ' hour word, the "and" word, "15" and the plural minute word.
            Dim nbHeures As Long = CLng(Math.Floor(nbMinutes / 60))
            nbMinutes -= nbHeures * 60

            ret = nbHeures.ToString & " "
            If nbHeures <= 1 Then
                ret &= My.Resources.HEURE
            Else
                ret &= My.Resources.HEURES
            End If

            ' A whole number of hours, such as 120 minutes, leaves out the minute part entirely.
            If nbMinutes > 0 Then
                ret &= " " & My.Resources.ET & " " & CStr(nbMinutes) & " "
                If nbMinutes <= 1 Then
                    ret &= My.Resources.MINUTE
                Else
                    ret &= My.Resources.MINUTES
                End If
            End If
        Else
            ret = nbMinutes & " "
            ' Zero and negative counts also take the singular word, because the test is <= 1.
            If nbMinutes <= 1 Then
                ret &= My.Resources.MINUTE
            Else
                ret &= My.Resources.MINUTES
            End If
        End If

        Return ret
    End Function
#End Region

#Region "Données relatives au logiciel"
    Public ReadOnly Property VersionProduit() As String
        Get
            ' ProductVersion is read from the version resource of the file the executing assembly
            ' was loaded from.
            Dim assembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
            Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(assembly.Location)
            Return fvi.ProductVersion
        End Get
    End Property
#End Region

#Region "Données Framework"
    ''' <summary>
    ''' Returns True when the requested version is found. Any exception ends the check silently, and
    ''' the function returns whatever result it had reached by then.
    ''' </summary>
    Public Function VersionFrameWorkInstalle(ByVal version As String) As Boolean
        Dim ret As Boolean = False
        Try
            Dim cleRegistre As Microsoft.Win32.RegistryKey
            ' If this key is absent, OpenSubKey returns Nothing and GetSubKeyNames throws; the
            ' outer Catch then leaves the result False.
            cleRegistre = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP")
            Dim f() As String = Nothing
            Try
                f = cleRegistre.GetSubKeyNames
            Finally
                If cleRegistre IsNot Nothing Then cleRegistre.Close()
            End Try
            ' First pass: each subkey name, minus its first character, is compared exactly with
            ' the requested version.
            For Each os As String In f
                Try
                    ' An empty subkey name makes Remove throw; the inner Catch skips that name and
                    ' the loop goes on.
                    If os.Remove(0, 1) = version Then
                        ret = True
                        Exit For
                    End If
                Catch ex1 As Exception

                End Try
            Next

            ' Second pass, only for versions starting with "4.": the text after "4." selects a
            ' minimum value for the Release entry of the v4\Full key.
            If version.StartsWith("4.") Then
                Dim maxValue As Integer = Integer.MaxValue
                ' A suffix that is not listed, such as "8", keeps Integer.MaxValue, so this pass
                ' succeeds only if Release equals that value; any True from the first pass still
                ' stands.
                Select Case version.Substring(2)
                    Case "5"
                        maxValue = 378389
                    Case "5.1"
                        maxValue = 378675
                    Case "5.2"
                        maxValue = 379893
                    Case "6"
                        maxValue = 393295
                    Case "6.1"
                        maxValue = 394254
                    Case "6.2"
                        maxValue = 394802
                    Case "7"
                        maxValue = 460798
                    Case "7.1"
                        maxValue = 461308
                End Select
                Try
                    ' The same variable is reused for the second key; the Finally below closes it,
                    ' including on the early Return.
                    cleRegistre = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full")
                    Dim names() As String = cleRegistre.GetValueNames()
                    Try
                        Dim o As Object = cleRegistre.GetValue("Release")
                        ' The version counts as installed when Release is at least the threshold:
                        ' for "4.6", a Release of 393295 or more gives True.
                        If maxValue <= StringToInteger(CType(o, String)) Then
                            ret = True
                            Return ret
                        End If
                    Catch ex1 As Exception

                    End Try
                Catch ex1 As Exception

                Finally
                    If cleRegistre IsNot Nothing Then cleRegistre.Close()
                End Try
            End If

        Catch ex As Exception

        End Try
        Return ret
    End Function
    Public Function VersionFrameworkNecessaire() As String
        ' Written in the form VersionFrameWorkInstalle accepts; "4.5" selects the first threshold
        ' in its table.
        Return "4.5"
    End Function
#End Region

    ''' <summary>
    ''' Carries a request to show a page for an iMinilide; without the optional arguments it
    ''' requests the Principal page and Voie stays Nothing.
    ''' </summary>
    Public Class DemandeChargementPageWebEventArgs
        Inherits EventArgs

        Public Minilide As iMinilide
        Public Page As FRMPageWeb.ePage
        Public Voie As Voie

        Public Sub New(ByVal im As iMinilide, Optional ByVal p As FRMPageWeb.ePage = FRMPageWeb.ePage.Principal, Optional ByVal v As Voie = Nothing)
            Minilide = im
            Page = p
            Voie = v
        End Sub
    End Class
    Public Class DemandeChargementGraphEventArgs
        Inherits EventArgs

        Public LesVoies As New List(Of Voie)
        ''' <summary>
        ''' The default window covers the whole previous day, from midnight yesterday to midnight
        ''' today, local time.
        ''' </summary>
        Public DateDebut As DateTime = Now.Date.AddDays(-1)
        Public DateFin As DateTime = Now.Date
        Public AfficherSeuilsAlarmes As Boolean = True
        Public AfficherAlarmes As Boolean = False
        Public ModeSuperposition As FrmChoixCapteur.e_Mode_Superposition_Courbes = FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle
        Public TempsReel As Boolean = False
        Public MouvementAutomatique As Boolean = False
        Public AfficherCouleurAlarme As Boolean = True
        ''' <summary>
        ''' No constructor fills this list; it starts empty unless callers add time markers after
        ''' construction.
        ''' </summary>
        Public LesMarqueursDeTemps As New List(Of Periode)

        Public Sub New()

        End Sub
        Public Sub New(ByVal les_voies As List(Of Voie), ByVal date_debut As DateTime, ByVal date_fin As DateTime, ByVal afficher_seuils_alarmes As Boolean, ByVal afficher_alarmes As Boolean, ByVal mode_superposition As FrmChoixCapteur.e_Mode_Superposition_Courbes, ByVal temps_reel As Boolean, ByVal mouvements_automatiques As Boolean, Optional ByVal afficher_couleur_alarme As Boolean = True)

            ' The caller's list object itself is kept, so later changes to it also show up here.
            LesVoies = les_voies
            DateDebut = date_debut
            DateFin = date_fin
            AfficherSeuilsAlarmes = afficher_seuils_alarmes
            AfficherAlarmes = afficher_alarmes
            ModeSuperposition = mode_superposition
            TempsReel = temps_reel
            MouvementAutomatique = mouvements_automatiques
            AfficherCouleurAlarme = afficher_couleur_alarme
        End Sub
    End Class
    Public Class DemandeChargementGraphAvecAlarmeEventArgs
        Inherits DemandeChargementGraphEventArgs

        ''' <summary>
        ''' -1 is the value kept when no alarm number is passed.
        ''' </summary>
        Public NumeroAlarmeSelectionnee As Integer = -1

        Public Sub New()

        End Sub
        Public Sub New(ByVal les_voies As List(Of Voie), ByVal date_debut As DateTime, ByVal date_fin As DateTime, ByVal afficher_seuils_alarmes As Boolean, ByVal afficher_alarmes As Boolean, ByVal mode_superposition As FrmChoixCapteur.e_Mode_Superposition_Courbes, ByVal temps_reel As Boolean, ByVal mouvements_automatiques As Boolean, Optional ByVal numero_alarme_selectionnee As Integer = -1)
            ' The alarm colour is always set to True, since this constructor has no parameter for
            ' it.
            MyBase.New(les_voies, date_debut, date_fin, afficher_seuils_alarmes, afficher_alarmes, mode_superposition, temps_reel, mouvements_automatiques, True)
            NumeroAlarmeSelectionnee = numero_alarme_selectionnee
        End Sub
    End Class
    Public Class DemandeChargementGraphAvecCycleEventArgs
        Inherits DemandeChargementGraphEventArgs

        Public NumeroCycleSelectionne As Long = -1

        Public Sub New()

        End Sub
        Public Sub New(ByVal les_voies As List(Of Voie), ByVal date_debut As DateTime, ByVal date_fin As DateTime, ByVal afficher_seuils_alarmes As Boolean, ByVal afficher_alarmes As Boolean, ByVal mode_superposition As FrmChoixCapteur.e_Mode_Superposition_Courbes, ByVal temps_reel As Boolean, ByVal mouvements_automatiques As Boolean, Optional ByVal numero_cycle_selectionne As Long = -1)
            ' As in the alarm variant, the alarm colour is fixed to True and -1 stays when no
            ' cycle number is passed.
            MyBase.New(les_voies, date_debut, date_fin, afficher_seuils_alarmes, afficher_alarmes, mode_superposition, temps_reel, mouvements_automatiques, True)
            NumeroCycleSelectionne = numero_cycle_selectionne
        End Sub
    End Class

    Public Class Parametres

#Region "Configuration des capteurs en visualisation"
        Private Const NOM_PARAM_CONFIGURATION_CAPTEUR As String = "ConfigurationCapteur"
        ''' <summary>
        ''' The getter builds a new list on every call, so edits to the returned list are lost
        ''' unless the whole list is assigned back through the setter.
        ''' </summary>
        Public Shared Property LesConfigurationCapteurs() As List(Of ConfigurationCapteur)
            Get
                Dim les_cc_string As List(Of String) = CType(GetPreferenceXmlType(NOM_PARAM_CONFIGURATION_CAPTEUR, GetType(List(Of String))), List(Of String))
                Dim ret As New List(Of ConfigurationCapteur)
                ' Nothing stored yet: no preset.
                If les_cc_string Is Nothing Then Return ret

                For Each s As String In les_cc_string
                    ' Field order: name, real-time flag, automatic-movement flag, superposition
                    ' mode as an integer, same-window flag, then any number of channel ids.
                    ' Missing trailing fields keep the ConfigurationCapteur defaults; for example,
                    ' a line with 7 fields yields two ids, from fields 5 and 6.
                    Dim f() As String = s.Split(","c)
                    Dim co As New ConfigurationCapteur
                    If f.Length > 0 Then
                        ' The character with code 3 in a stored name is turned back into a space.
                        co.Nom = f(0).Replace(ChrW(3), " ")
                    End If
                    If f.Length > 1 Then
                        co.VisualisationTempsReel = StringToBool(f(1))
                    End If
                    If f.Length > 2 Then
                        co.MouvementAutomatiqueGraphique = StringToBool(f(2))
                    End If
                    If f.Length > 3 Then
                        co.TypeSuperposition = CType(StringToInteger(f(3)), FrmChoixCapteur.e_Mode_Superposition_Courbes)
                    End If
                    If f.Length > 4 Then
                        co.AfficherGraphiqueMemeFenetre = StringToBool(f(4))
                    End If
                    If f.Length > 5 Then
                        For i As Integer = 5 To f.Length - 1
                            co.LesIdsVoies.Add(StringToInteger(f(i)))
                        Next
                    End If

                    ret.Add(co)
                Next

                Return ret
            End Get
            Set(ByVal value As List(Of ConfigurationCapteur))
                ' Each preset becomes one line through ToStringForSerialization, and the list of
                ' lines is XML-serialized as a whole; this format must stay in step with the
                ' parsing in the getter.
                Dim serializer As XmlSerializer = New XmlSerializer(GetType(List(Of String)))
                Dim writer As StringWriter = New StringWriter()

                Dim ret As New List(Of String)
                For Each co As ConfigurationCapteur In value
                    ret.Add(co.ToStringForSerialization)
                Next

                serializer.Serialize(writer, ret)
                SetPreference(NOM_PARAM_CONFIGURATION_CAPTEUR, writer.ToString)
            End Set
        End Property
        Public Class ConfigurationCapteur
            Public Nom As String = ""
            Public VisualisationTempsReel As Boolean = False
            Public MouvementAutomatiqueGraphique As Boolean = False
            Public TypeSuperposition As FrmChoixCapteur.e_Mode_Superposition_Courbes = FrmChoixCapteur.e_Mode_Superposition_Courbes.Par_Salle
            Public AfficherGraphiqueMemeFenetre As Boolean = False
            Public LesIdsVoies As New List(Of Integer)

            Public Overrides Function ToString() As String
                ' Returns only the name; the full stored form comes from ToStringForSerialization.
                Return Nom
            End Function
            Public Function ToStringForSerialization() As String
                Dim ret As String = ""

                ' Commas in the name become spaces so the name cannot shift the other fields when
                ' the line is split; those commas are therefore not restored on reload. The enum
                ' is concatenated as its integer value, which the getter converts back.
                ret = Nom.Replace(",", " ") & "," & BoolToString(VisualisationTempsReel) & "," & BoolToString(MouvementAutomatiqueGraphique) & "," & TypeSuperposition & "," & BoolToString(AfficherGraphiqueMemeFenetre)
                For Each s As Integer In LesIdsVoies
                    ret &= "," & s
                Next

                Return ret
            End Function
        End Class
        Public Class ListeConfigurationCapteur
            Public LesConfigurationsCapteurs As New List(Of ConfigurationCapteur)
        End Class
#End Region

#Region "Mesure valide"
        Private Const NOM_PARAM_MINUTES_MESURE_VALIDE As String = "MinutesMesureValide"
        Private Const DEFAULT_MINUTES_MESURE_VALIDE As Integer = 10
        ''' <summary>
        ''' Any exception from the preference read, whatever its cause, yields the default of 10
        ''' minutes.
        ''' </summary>
        Public Shared Function GetMinutesMesureValide() As Integer
            Try
                Return GetPreferenceInteger(NOM_PARAM_MINUTES_MESURE_VALIDE)
            Catch ex As Exception
                Return DEFAULT_MINUTES_MESURE_VALIDE
            End Try
        End Function


#End Region

    End Class
End Module
