Namespace PreprocessorContext
''' <summary>
''' Where the preprocessor is: the file and line of the line being processed.
''' </summary>
Friend Class AssemblerContext
    Private _position As New SourcePosition(String.Empty, 0)

    Public Function GetPosition() As SourcePosition
        Return _position
    End Function

    Friend Sub SetPosition(ByVal file As String, ByVal line As Integer)
        _position = New SourcePosition(file, line)
    End Sub
End Class

''' <summary>
''' A file and a line number in it (the first line is 1).
''' </summary>
Friend Class SourcePosition
    Private _file As String
    Private _line As Integer

    Public Sub New(ByVal file As String, ByVal line As Integer)
        _file = file
        _line = line
    End Sub

    Public Function GetFile() As String
        Return _file
    End Function

    Public Function GetLine() As Integer
        Return _line
    End Function
End Class
End Namespace
