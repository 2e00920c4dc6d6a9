Option Explicit On
Option Strict On
Imports System.Collections.Generic
''' <summary>
''' Représente un produit/article de l'application
''' </summary>
''' <remarks></remarks>
Public Class Produits
    Implements IComparable(Of Produits)

    ''' <summary>
    ''' Stays -1 unless a derived class sets it: there is no setter, and CopierDepuis leaves it
    ''' untouched.
    ''' </summary>
    Protected mNumeroSerieIminilide As Long = -1L

    Protected mCode As String = ""
    Protected mNom As String = ""
    ''' <summary>
    ''' Numéro de série de l'iMinilide sur lequel est connecté le produit
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property NumeroSerieIminilide() As Long
        Get
            Return mNumeroSerieIminilide
        End Get
    End Property
    ''' <summary>
    ''' Code auquel est associé le produit
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Code() As String
        Get
            Return mCode
        End Get
        Set(ByVal value As String)
            mCode = value
        End Set
    End Property
    ''' <summary>
    ''' Nom du produit
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Nom() As String
        Get
            Return mNom
        End Get
        Set(ByVal value As String)
            mNom = value
        End Set
    End Property
    ''' <summary>
    ''' Copie les données d'un produit dans un autre
    ''' </summary>
    ''' <param name="p">Produit source</param>
    ''' <remarks></remarks>
    Public Sub CopierDepuis(ByVal p As Produits)
        ' Only code and name are copied. The target keeps its own serial number.
        mCode = p.mCode
        mNom = p.mNom
    End Sub
    ''' <summary>
    ''' Compare un produit avec un autre
    ''' </summary>
    ''' <param name="other">Produit à comparer</param>
    ''' <returns>0 si les produits sont identiques, un nombre négatif si le produit en cours est considéré inférieur à "other"(ordre alphabétique) ou positif si le produit en cours est considéré supérieur à "other"</returns>
    ''' <remarks></remarks>
    Public Function CompareTo(ByVal other As Produits) As Integer Implements System.IComparable(Of Produits).CompareTo
        ' Sorts by code ignoring case, so codes "ab1" and "AB1" compare as 0. other must not be
        ' Nothing.
        Return String.Compare(mCode, other.mCode, True)
    End Function
    ''' <summary>
    ''' Comparateur permettant de trier par ordre alphabétique
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OrdonnerParNom : Implements IComparer(Of Produits)

        Public Function Compare(ByVal x As Produits, ByVal y As Produits) As Integer Implements System.Collections.Generic.IComparer(Of Produits).Compare
            Dim r As Integer = String.Compare(x.mNom, y.mNom, True)
            ' When names are equal ignoring case, the code decides, compared with case. So codes
            ' "ab1" and "AB1" are not equal here, although CompareTo treats them as equal.
            If r = 0 Then
                r = String.Compare(x.Code, y.Code)
            End If
            Return r
        End Function

    End Class

End Class
