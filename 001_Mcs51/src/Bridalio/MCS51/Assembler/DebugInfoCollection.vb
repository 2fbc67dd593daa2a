Imports System.Collections.ObjectModel
Imports System.IO

Namespace Bridalio.MCS51.Assembler

    <CLSCompliant(True)>
    Public Class DebugInfoCollection
        Inherits Collection(Of DebugInfoEntry)

        ''' <summary>
        ''' Holds normalized paths, and an entry's position is its file index. Nothing is ever
        ''' removed, so handed-out indexes stay valid.
        ''' </summary>
        Private _files As List(Of String)

        Public Sub New()
            _files = New List(Of String)
        End Sub

        Public Sub AddRange(ByVal list As DebugInfoEntry())
            If list Is Nothing Then
                Return
            End If
            ' Entries are appended in order, and duplicates are not filtered.
            For i As Integer = 0 To list.GetUpperBound(0)
                Add(list(i))
            Next
        End Sub

        Public Function GetFileIndex(ByVal aPath As String) As Integer
            ' Relative and absolute spellings of the same file, or different letter case, share
            ' one index. A Nothing or invalid path throws from GetFullPath.
            aPath = Path.GetFullPath(aPath).ToLower()
            Dim index As Integer = _files.IndexOf(aPath)
            If index = -1 Then
                _files.Add(aPath)
                index = _files.Count - 1
            End If
            Return index
        End Function

        Public Function GetGilePath(ByVal index As Integer) As String
            If index < 0 OrElse index >= _files.Count Then
                Return Nothing
            End If
            Return _files(index)
        End Function

        Default Public ReadOnly Property DebugInfoOf(ByVal filePath As String, ByVal line As Integer, ByVal column As Integer) As DebugInfoEntry
            Get
                If String.IsNullOrEmpty(filePath) Then
                    Return Nothing
                End If
                If line < 0 Then
                    Return Nothing
                End If
                If column < 0 Then
                    Return Nothing
                End If
                For i As Integer = 0 To Count - 1
                    ' Both column bounds are inclusive, so column 4 with span 3 matches columns 4
                    ' to 7. The scan is linear and the first matching entry wins.
                    If filePath.Equals(Me.Item(i).FilePath, StringComparison.OrdinalIgnoreCase) AndAlso line = Me.Item(i).LineNumber AndAlso column >= Me.Item(i).ColumnNumber AndAlso column <= Me.Item(i).ColumnNumber + Me.Item(i).SpanLength Then
                        Return Me.Item(i)
                    End If
                Next
                Return Nothing
            End Get
        End Property

    End Class

End Namespace
