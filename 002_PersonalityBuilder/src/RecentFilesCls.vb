' Keeps a list of existing files, ordered oldest first and capped at Length entries. After each
' Add or Remove it raises Refresh so listeners can rebuild their view. Adding a path that is
' already listed moves it to the end, and the oldest entries are dropped from the front once the
' list is over the cap. Clear raises no event.
Imports System.IO

Public Class RecentFilesCls
    Implements ICollection

    Private _Recent As New ArrayList
    Private _Length As Integer = 5

#Region " Events "

    Public Event Refresh()

#End Region

    Public Sub Clear()

        _Recent.Clear()

    End Sub

    Public Property Length() As Integer
        Get
            Return _Length
        End Get
        Set(ByVal Value As Integer)
            ' Lowering the limit does not trim the list now; trimming happens on the next Add.
            _Length = Value
        End Set
    End Property

    Default Public ReadOnly Property Items(ByVal Index As Integer) As FileInfo
        Get
            ' Indexes at or past Count give Nothing, not an exception.
            If Index >= 0 And Index < _Recent.Count Then
                Return _Recent(Index)
            Else : Return Nothing
            End If
        End Get
    End Property

    Public Sub Remove(ByVal Index As Integer)

        ' Unlike the indexer, an index out of range throws here.
        _Recent.RemoveAt(Index)
        RaiseEvent Refresh()

    End Sub

    Public Sub Add(ByVal File As FileInfo)

        ' Files that do not exist are ignored and raise no event.
        If File.Exists Then

            'Search for duplicate
            Dim DuplicateIndex As Integer = -1
            Dim I As Integer
            For I = 0 To _Recent.Count - 1
                ' Duplicates are matched by full path, so a re-added file moves to the end instead
                ' of appearing twice.
                If File.FullName = _Recent(I).FullName Then
                    DuplicateIndex = I
                    Exit For
                End If
            Next

            If DuplicateIndex <> -1 Then _Recent.RemoveAt(DuplicateIndex)
            _Recent.Add(File)

            ' E.g. with Length 5, adding a sixth file removes index 0, the oldest entry.
            Do While _Recent.Count > _Length
                _Recent.RemoveAt(0)
            Loop

            RaiseEvent Refresh()

        End If

    End Sub

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        _Recent.CopyTo(array, index)
    End Sub

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return _Recent.Count
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Nothing
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return _Recent.GetEnumerator
    End Function

End Class
