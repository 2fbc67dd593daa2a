Imports System.Text

Namespace OutputBuffering
''' <summary>
''' The preprocessor's output text. Every line written belongs to the line the context is at;
''' when that is not the line after the previous one (another file, an include, a macro body),
''' a marker line "$line n "file"" is written first, which PreprocessorOutput and the parser read
''' as "the next line is line n of file".
''' </summary>
Friend Class OutputBuffer
    Private _context As PreprocessorContext.AssemblerContext
    Private _text As New StringBuilder()
    Private _file As String
    Private _nextLine As Integer

    Friend Sub New(ByVal context As PreprocessorContext.AssemblerContext)
        _context = context
    End Sub

    Public Sub WriteLine(ByVal text As String)
        Dim position As PreprocessorContext.SourcePosition = _context.GetPosition()
        If Not String.Equals(position.GetFile(), _file, StringComparison.Ordinal) OrElse position.GetLine() <> _nextLine Then
            _text.Append("$line ").Append(position.GetLine()).Append(" """).Append(position.GetFile()).Append(""""c).Append(vbLf)
            _file = position.GetFile()
        End If
        _text.Append(text).Append(vbLf)
        _nextLine = position.GetLine() + 1
    End Sub

    ''' <summary>Keeps the line without content, so the following lines keep their numbers.</summary>
    Public Sub WriteEmptyLine()
        WriteLine(String.Empty)
    End Sub

    Public Function GetText() As String
        Return _text.ToString()
    End Function
End Class
End Namespace
