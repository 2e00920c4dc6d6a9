Option Explicit On
Option Strict On

''' <summary>
''' Définie une voie d'un iMinilide
''' </summary>
Public Class Voie
    ''' <summary>
    ''' Implicit values are Inconnu = 0, Temperature = 1, Contact = 2, TEMPERATURE_CONDUIT = 3. This differs from the integer
    ''' codes of IntegerToeType, where 0 means Temperature and 1 means Contact. Convert with
    ''' IntegerToeType and eTypeToInteger, never by casting.
    ''' </summary>
    Enum eType
        ''' <summary>
        ''' Le type de la voie est inconnu (type de capteur non reconnu)
        ''' </summary>
        Inconnu
        ''' <summary>
        ''' La voie est de type température
        ''' </summary>
        Temperature
        ''' <summary>
        ''' La voie est de type contact, donc sa valeur peut être 0 (fermé) ou 1 (ouvert)
        ''' </summary>
        Contact
        ''' <summary>
        ''' La voie est une température de conduit, tracée en escalier
        ''' </summary>
        TEMPERATURE_CONDUIT
    End Enum
    Protected mNumero As Integer = -1
    Protected mNumeroSerieIminilide As Long = -1L
    Protected mAffichee As Boolean = True
    Protected mNom As String = ""
    ''' <summary>
    ''' A new channel counts as Temperature, not Inconnu, until its type is set.
    ''' </summary>
    Protected mType As eType = eType.Temperature
    Protected mEtatFermer As String = My.Resources.FERME
    Protected mEtatOuvert As String = My.Resources.OUVERT
    Protected mControleAlarme As Boolean = False
    Protected mAlarmeSeuilHaut As Single = 0.0F
    Protected mAlarmeSeuilBas As Single = 0.0F
    Protected mAlarmeDelai As Integer = 0
    Protected mEtatAlarme As iMinilide.eEtat = iMinilide.eEtat.Normal
    ''' <summary>
    ''' NaN means no reading. The contact checks below treat it as neither 0 nor 1.
    ''' </summary>
    Protected mValeurEnCours As Single = Single.NaN
    Protected mLibelleUnite As String = ""
    Protected mSigleUnite As String = ""
    Protected mCycleEnCours As Cycle = Nothing

    ''' <summary>
    ''' Numéro de la voie sur l'Iminilide
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Numero() As Integer
        Get
            Return mNumero
        End Get
    End Property

    ''' <summary>
    ''' Numéro de série de l'iMinilide sur lequel est connecté cette voie
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property NumeroSerieiMinilide() As Long
        Get
            Return mNumeroSerieIminilide
        End Get
    End Property
    ''' <summary>
    ''' Si la voie ne doit pas être affichée
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Affichee() As Boolean
        Get
            Return mAffichee
        End Get
    End Property
    ''' <summary>
    ''' Nom de la voie
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Nom() As String
        Get
            Return mNom
        End Get
    End Property
    ''' <summary>
    ''' Nom de la voie sans les sauts de lignes
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property NomSansSautsDeLigne() As String
        Get
            ' CrLf is replaced first so a Windows line break becomes one space: "A"+CrLf+"B" gives
            ' "A B", not "A  B".
            Return mNom.Replace(ControlChars.CrLf, " ").Replace(ControlChars.Cr, " ").Replace(ControlChars.Lf, " ")
        End Get
    End Property
    ''' <summary>
    ''' Type de la voie, température ou contact
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Type() As eType
        Get
            Return mType
        End Get
    End Property
    Public ReadOnly Property TypeToString() As String
        Get
            ' For an unknown type, the unit label stands in for the type name.
            If mType = eType.Inconnu Then
                Return mLibelleUnite
            Else
                Return eTypeToString(mType)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Libellé de l'état "FERME" pour les voies de type contact
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property EtatFerme() As String
        Get
            Return mEtatFermer
        End Get
    End Property
    ''' <summary>
    ''' Libellé de l'état "OUVERT" pour les voies de type contact
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property EtatOuvert() As String
        Get
            Return mEtatOuvert
        End Get
    End Property
    Public ReadOnly Property ControleAlarme() As Boolean
        Get
            Return mControleAlarme
        End Get
    End Property
    ''' <summary>
    ''' Seuil + de déclenchement d'alarme
    ''' </summary>
    Public ReadOnly Property AlarmeSeuilHaut() As Single
        Get
            Return mAlarmeSeuilHaut
        End Get
    End Property
    ''' <summary>
    ''' Seuil - de déclenchement d'alarme
    ''' </summary>
    Public ReadOnly Property AlarmeSeuilBas() As Single
        Get
            Return mAlarmeSeuilBas
        End Get
    End Property
    Public ReadOnly Property AlarmeDelai() As Integer
        Get
            Return mAlarmeDelai
        End Get
    End Property
    ''' <summary>
    ''' État d'alarme de la voie
    ''' </summary>
    Public ReadOnly Property EtatAlarme() As iMinilide.eEtat
        Get
            Return mEtatAlarme
        End Get
    End Property
    Public ReadOnly Property EtatToString() As String
        Get
            Return iMinilide.eEtatToString(mEtatAlarme)
        End Get
    End Property
    Public ReadOnly Property ValeurEnCours() As Double
        Get
            Return mValeurEnCours
        End Get
    End Property
    Public ReadOnly Property ValeurEnCoursToString() As String
        Get
            Dim ret As String = ""
            Select Case mType
                Case eType.Temperature
                    ' There is no NaN check here, unlike the unknown-type branch. The unit is
                    ' always " °C", whatever mSigleUnite holds.
                    ret = mValeurEnCours.ToString & " °C"
                Case eType.Contact
                    ' Only exactly 1 reads as open and exactly 0 as closed. 0.5 or NaN gives
                    ' INCONNU.
                    If mValeurEnCours = 1 Then
                        ret = mEtatOuvert
                    Else
                        If mValeurEnCours = 0 Then
                            ret = mEtatFermer
                        Else
                            ret = My.Resources.INCONNU
                        End If
                    End If
                ' Reached for Inconnu and TEMPERATURE_CONDUIT.
                Case Else
                    ' le type est inconnu, on regarde si c'est un contact
                    If mLibelleUnite.ToUpper.Contains("CONTACT") Then
                        ' c'est un contact
                        If mValeurEnCours = 1 Then
                            ret = mEtatOuvert
                        Else
                            If mValeurEnCours = 0 Then
                                ret = mEtatFermer
                            Else
                                ret = My.Resources.INCONNU
                            End If
                        End If
                    Else
                        ' ce n'est pas un contact
                        If Not Double.IsNaN(mValeurEnCours) Then
                            ret = mValeurEnCours.ToString
                            ' A reading of 21.5 with sign "%" gives "21.5 %". With no sign, no
                            ' trailing space is added.
                            If mSigleUnite.Length > 0 Then
                                ret &= (" " + mSigleUnite)
                            End If
                        Else
                            ret = My.Resources.INCONNU
                        End If
                    End If
            End Select
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Libellé de l'unité
    ''' </summary>
    Public ReadOnly Property LibelleUnite() As String
        Get
            Return mLibelleUnite
        End Get
    End Property
    ''' <summary>
    ''' Sigle de l'unité
    ''' </summary>
    Public ReadOnly Property SigleUnite() As String
        Get
            ' The °C fallback applies only to Temperature. A contact or unknown channel with no
            ' sign returns "".
            If mSigleUnite.Length > 0 Then
                Return mSigleUnite
            Else
                Select Case mType
                    Case eType.Temperature
                        Return "°C"
                    Case Else
                        Return ""
                End Select
            End If
        End Get
    End Property
    ''' <summary>
    ''' Cycle terminé en cours
    ''' </summary>
    Public ReadOnly Property CycleEnCours() As Cycle
        Get
            Return mCycleEnCours
        End Get
    End Property
    ''' <summary>
    ''' Codes 0, 1 and 2 map to Temperature, Contact and TEMPERATURE_CONDUIT. Any other code, negative ones included, gives
    ''' Inconnu, which eTypeToInteger turns into -1, so 5 comes back as -1.
    ''' </summary>
    Public Shared Function IntegerToeType(ByVal type As Integer) As eType
        ' conversion du paramètre type reçu au type correspondant
        Select Case type
            Case 0
                ' TEMPERATURE?
                Return eType.Temperature
            Case 1
                ' CONTACT?
                Return eType.Contact
            Case 2
                Return eType.TEMPERATURE_CONDUIT
            Case Else
                ' TYPE INCONNU
                Return eType.Inconnu
        End Select
    End Function
    Public Shared Function eTypeToInteger(ByVal type As eType) As Integer
        Select Case type
            Case eType.Temperature
                Return 0
            Case eType.Contact
                Return 1
            Case eType.TEMPERATURE_CONDUIT
                Return 2
            Case Else
                Return -1
        End Select
    End Function
    Public Shared Function eTypeToString(ByVal t As eType) As String
        ' retourne la chaine de caractère correspondante à un type de capteur donné
        Select Case t
            Case eType.Temperature
                Return My.Resources.TEMPERATURE
            Case eType.Contact
                Return My.Resources.CONTACT
            Case Else
                Return My.Resources.INCONNU
        End Select
    End Function
    ''' <summary>
    ''' Copie les données de la voie passée en paramètre dans la voie actuelle
    ''' </summary>
    ''' <param name="v">Infos de la voie à recopier</param>
    ''' <remarks></remarks>
    Public Sub CopieDepuis(ByVal v As Voie)
        ' The serial number is not copied, so after copying between channels of different devices,
        ' = still returns False.
        mNumero = v.mNumero
        mNom = v.mNom
        mType = v.mType
        mEtatFermer = v.mEtatFermer
        mEtatOuvert = v.mEtatOuvert
        mControleAlarme = v.mControleAlarme
        mAlarmeSeuilBas = v.mAlarmeSeuilBas
        mAlarmeSeuilHaut = v.mAlarmeSeuilHaut
        mAlarmeDelai = v.mAlarmeDelai
        mEtatAlarme = v.mEtatAlarme
        mValeurEnCours = v.mValeurEnCours
        mLibelleUnite = v.mLibelleUnite
        mSigleUnite = v.mSigleUnite
        mCycleEnCours = v.mCycleEnCours
        mAffichee = v.mAffichee
    End Sub
    Public Overrides Function ToString() As String
        ' Line breaks are flattened the same way as in NomSansSautsDeLigne. Channel 3 named
        ' "A"+CrLf+"B" gives "3 A B".
        Return mNumero.ToString + " " + mNom.Replace(ControlChars.CrLf, " ").Replace(ControlChars.Cr, " ").Replace(ControlChars.Lf, " ")
    End Function
    ''' <summary>
    ''' Equality is by device serial and channel number only; name, type and reading are ignored.
    ''' Both operands are dereferenced, so comparing with Nothing throws. Use Is Nothing instead.
    ''' </summary>
    Public Shared Operator =(ByVal v1 As Voie, ByVal v2 As Voie) As Boolean
        Return v1.mNumeroSerieIminilide = v2.mNumeroSerieIminilide AndAlso v1.mNumero = v2.mNumero
    End Operator
    Public Shared Operator <>(ByVal v1 As Voie, ByVal v2 As Voie) As Boolean
        Return Not (v1 = v2)
    End Operator
    ''' <summary>
    ''' Permet de ranger les voies par numéro de série (iminilide) public
    ''' </summary>
    Public Class TrierPariMinilide
        Implements Collections.Generic.IComparer(Of Voie)
        ''' <summary>
        ''' Orders by serial then channel number, both ascending, so it returns 0 exactly when =
        ''' returns True.
        ''' </summary>
        Public Function Compare(ByVal x As Voie, ByVal y As Voie) As Integer Implements System.Collections.Generic.IComparer(Of Voie).Compare
            If x.mNumeroSerieIminilide < y.mNumeroSerieIminilide Then
                Return -1
            ElseIf x.mNumeroSerieIminilide > y.mNumeroSerieIminilide Then
                Return 1
            Else
                If x.mNumero < y.mNumero Then
                    Return -1
                ElseIf x.mNumero > y.mNumero Then
                    Return 1
                Else
                    Return 0
                End If
            End If
        End Function
    End Class
End Class
