' Stores and reloads a list of XMLD server entries in a general preference of this machine. The
' setter flattens each ServeurXMLD into a "site,url,timeout" string and XML-serializes the
' resulting List(Of String). The getter deserializes that list and splits each string back into a
' ServeurXMLD. Each ServeurXMLD also builds the xmld/ and aides/ addresses from its base URL.
Imports System.Xml.Serialization

Public Class Parametres


    Private Const NOM_PARAM_LES_SERVEURS_XMLD As String = "Les Serveurs XMLD"

    Private Sub New()

    End Sub

    ''' <summary>
    ''' Un get qui récupère tous les serveurs XMLD standard préférenciels,
    ''' un Set sauvegarde une liste dans les préferences de ce poste
    ''' </summary>
    Public Shared Property LesServeursXMLD() As List(Of ServeurXMLD)
        Get
            Dim l_serveurs As New List(Of ServeurXMLD)
            Try
                Dim strReader As System.IO.StringReader = New System.IO.StringReader(Ralsaro.Sys.Preference.GetPreferenceGenerale(NOM_PARAM_LES_SERVEURS_XMLD))
                Dim s As XmlSerializer = New XmlSerializer(GetType(List(Of String)))
                Dim l_deserialisation As List(Of String) = s.Deserialize(strReader)

                ' Each stored string splits on commas into site, URL and timeout; fields that are
                ' missing keep the ServeurXMLD defaults, and any Chr(3) becomes a space.
                For Each sl As String In l_deserialisation
                    'Site,url,timeout
                    Dim l As String() = sl.Split(",")
                    Dim serv As New ServeurXMLD
                    If l.Length > 0 Then serv.NomSite = l(0).Replace(Chr(3), " ")
                    If l.Length > 1 Then serv.URL = l(1).Replace(Chr(3), " ")
                    If l.Length > 2 Then serv.TimeoutS = Ralsaro.Conversion.Conversion.StringToInteger(l(2), 0, False)
                    l_serveurs.Add(serv)
                Next
            Catch ex As Exception

            End Try
            Return l_serveurs
        End Get
        Set(ByVal value As List(Of ServeurXMLD))
            Dim s As XmlSerializer = New XmlSerializer(GetType(List(Of String)))
            Dim sw As System.IO.StringWriter = New System.IO.StringWriter()
            Dim l_serie As New List(Of String)
            ' Version is not part of the stored string, so it always reads back as 0.
            For Each serv As ServeurXMLD In value
                l_serie.Add(serv.ToStringForSerialization)
            Next
            s.Serialize(sw, l_serie)
            Ralsaro.Sys.Preference.SetPreferenceGenerale(NOM_PARAM_LES_SERVEURS_XMLD, sw.ToString)
        End Set
    End Property


End Class

Public Class ServeurXMLD

    Public NomSite As String = ""
    Public URL As String = ""
    Public Version As Integer = 0
    Public TimeoutS As Integer = 10

    Public ReadOnly Property URLXMLD() As String
        Get
            Dim s As String = URL
            If s Is Nothing Then s = "http://127.0.0.1:16055/"
            If Not s.EndsWith("/") Then
                s = s & "/"
            End If
            s = s & "xmld/"
            Return s
        End Get
    End Property

    Public ReadOnly Property URLAIDES() As String
        Get
            Dim s As String = URL
            If Not s.EndsWith("/") Then
                s = s & "/"
            End If
            s = s & "aides/"
            Return s
        End Get
    End Property

    Public Function ToStringForSerialization() As String
        Return NomSite.Replace(",", " ") & "," & URL.Replace(",", " ") & "," & TimeoutS.ToString
    End Function

    Public Overrides Function ToString() As String
        Return NomSite
    End Function

End Class
