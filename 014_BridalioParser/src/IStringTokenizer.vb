Public Interface IStringTokenizer

    Sub SetInput(ByVal aPath As String, ByVal input As String)

    ''' <summary>
    ''' Takes an original path, line and column, kept apart from the path given to SetInput.
    ''' </summary>
    Sub SetOriginalLocation(ByVal aOriginalPath As String, ByVal aOriginalLineNumber As Integer, ByVal aOriginalColumnNumber As Integer)

    Function GetCurrentLocation() As Location

    Function RetrieveToken() As TerminalToken

    Function SkipToChar(ByVal ch As Char) As Boolean

End Interface
