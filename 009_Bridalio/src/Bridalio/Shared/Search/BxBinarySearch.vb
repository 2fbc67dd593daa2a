Namespace Bridalio.[Shared].Search
''' <summary>
''' Finds a byte pattern in a range of a byte array.
''' </summary>
Public Class BxBinarySearch

    ''' <summary>
    ''' The index of the first place from start on where pattern lies wholly inside the length
    ''' bytes from start, or -1.
    ''' </summary>
    Public Function FindNextMatch(ByVal data() As Byte, ByVal start As Integer, ByVal length As Integer, ByVal pattern() As Byte) As Integer
        If data Is Nothing Then Throw New ArgumentNullException("data")
        If pattern Is Nothing Then Throw New ArgumentNullException("pattern")
        If pattern.Length = 0 Then Return -1
        Dim last As Integer = Math.Min(start + length, data.Length) - pattern.Length
        For i As Integer = Math.Max(start, 0) To last
            If IsMatchAt(data, i, pattern) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Searching backwards from the index start (the last byte of the range, which holds length
    ''' bytes), the index of the last place where pattern lies wholly inside the range, or -1.
    ''' </summary>
    Public Function FindPreviousMatch(ByVal data() As Byte, ByVal start As Integer, ByVal length As Integer, ByVal pattern() As Byte) As Integer
        If data Is Nothing Then Throw New ArgumentNullException("data")
        If pattern Is Nothing Then Throw New ArgumentNullException("pattern")
        If pattern.Length = 0 Then Return -1
        Dim first As Integer = Math.Max(start - length + 1, 0)
        For i As Integer = Math.Min(start, data.Length - 1) - pattern.Length + 1 To first Step -1
            If IsMatchAt(data, i, pattern) Then Return i
        Next
        Return -1
    End Function

    Private Shared Function IsMatchAt(ByVal data() As Byte, ByVal index As Integer, ByVal pattern() As Byte) As Boolean
        For j As Integer = 0 To pattern.Length - 1
            If data(index + j) <> pattern(j) Then Return False
        Next
        Return True
    End Function

End Class
End Namespace
