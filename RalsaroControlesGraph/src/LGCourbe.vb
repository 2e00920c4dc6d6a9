' Keeps a curve's points in a list that every member locks on, so additions, removals and sorting
' are serialized. Readers take either a live read-only view or a snapshot copied under the lock,
' and the calculations in LGMarqueur use both.
Imports System.Drawing
Imports System.Collections.ObjectModel

Public Class LGCourbe

    Private m_Les_Points As New List(Of LGPoint)
    ''' <summary>
    ''' A read-only view over the live list, so later additions show through it. Removals made
    ''' by SupprimerLGPoint(List) also show through it.
    ''' </summary>
    Public ReadOnly Property Les_Points() As ReadOnlyCollection(Of LGPoint)
        Get
            SyncLock m_Les_Points
                Return m_Les_Points.AsReadOnly
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Copies the references into a new list while holding the lock, so the caller can iterate the
    ''' copy while the curve keeps changing.
    ''' </summary>
    Public ReadOnly Property Les_Points_Clone() As List(Of LGPoint)
        Get
            Dim les_points As New List(Of LGPoint)

            SyncLock m_Les_Points
                For Each lgp As LGPoint In m_Les_Points
                    les_points.Add(lgp)
                Next
            End SyncLock

            Return les_points
        End Get
    End Property

#Region "Méthodes publiques"

    ''' <summary>
    ''' Points whose Valeur is NaN are dropped without notice.
    ''' </summary>
    Public Sub AjouterLGPoint(ByVal lgp As LGPoint)
        If Not Single.IsNaN(lgp.Valeur) Then
            SyncLock m_Les_Points
                m_Les_Points.Add(lgp)
            End SyncLock
        End If
    End Sub

    Public Sub SupprimerLGPoint(ByVal lgp As LGPoint)
        SyncLock m_Les_Points
            ' List.Remove takes out only the first matching occurrence.
            m_Les_Points.Remove(lgp)
        End SyncLock
    End Sub

    Public Sub SupprimerLGPoint(ByVal les_lgp As List(Of LGPoint))
        SyncLock m_Les_Points
            ' Except yields distinct items, so duplicates that stay also collapse: removing [b]
            ' from [a, b, a, c] leaves [a, c].
            Dim reste As List(Of LGPoint) = m_Les_Points.Except(les_lgp).ToList
            m_Les_Points.Clear()
            m_Les_Points.AddRange(reste)
        End SyncLock
    End Sub

    Public Sub Trier()
        Try
            ' Any exception raised by the sort is caught and discarded, so callers get no error.
            SyncLock m_Les_Points
                m_Les_Points.Sort()
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
