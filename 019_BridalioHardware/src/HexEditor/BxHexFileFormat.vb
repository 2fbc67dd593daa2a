Imports Bridalio.Shared

''' <summary>A file format offered in the file panel's format list.</summary>
Public Class BxHexFileFormat
    Public Sub New(format As HexFileFormat)
        Me.Format = format
    End Sub
    Public ReadOnly Property Format As HexFileFormat
    Public Overrides Function ToString() As String
        Return Format.ToString()
    End Function
End Class
