Imports Bridalio.Parser.dfa

''' <summary>
''' Splits a string into terminal tokens with the grammar's DFA, taking the longest match at each
''' position. Lines and columns are counted from zero; a line ends at LF, CR LF or a lone CR.
''' </summary>
Public Class StringTokenizer
    Implements IStringTokenizer

    Private ReadOnly _dfa As IDFA
    Private ReadOnly _endSymbol As SymbolEnd
    Private ReadOnly _errorSymbol As SymbolError

    Private _path As String = String.Empty
    Private _input As String = String.Empty
    Private _position As Integer
    Private _lineNr As Integer
    Private _columnNr As Integer

    ' Original coordinates: the input line _baseLine, column _baseColumn corresponds to
    ' _originalLine, _originalColumn of _originalPath; later lines follow on from there.
    Private _originalPath As String = String.Empty
    Private _originalLine As Integer
    Private _originalColumn As Integer
    Private _baseLine As Integer
    Private _baseColumn As Integer

    Public Sub New(ByVal dfa As IDFA, ByVal endSymbol As SymbolEnd, ByVal errorSymbol As SymbolError)
        _dfa = dfa
        _endSymbol = endSymbol
        _errorSymbol = errorSymbol
    End Sub

    ''' <summary>
    ''' Starts over at the beginning of the input. Until SetOriginalLocation is called the original
    ''' coordinates are the input's own.
    ''' </summary>
    Public Sub SetInput(ByVal aPath As String, ByVal input As String) Implements IStringTokenizer.SetInput
        _path = aPath
        _input = If(input, String.Empty)
        _position = 0
        _lineNr = 0
        _columnNr = 0
        _originalPath = aPath
        _originalLine = 0
        _originalColumn = 0
        _baseLine = 0
        _baseColumn = 0
    End Sub

    ''' <summary>
    ''' From here on, the current input position counts as the given original path, line and
    ''' column. Following lines count on from aOriginalLineNumber; on the current line columns
    ''' shift by the same amount as the current column.
    ''' </summary>
    Public Sub SetOriginalLocation(ByVal aOriginalPath As String, ByVal aOriginalLineNumber As Integer, ByVal aOriginalColumnNumber As Integer) Implements IStringTokenizer.SetOriginalLocation
        _originalPath = aOriginalPath
        _originalLine = aOriginalLineNumber
        _originalColumn = aOriginalColumnNumber
        _baseLine = _lineNr
        _baseColumn = _columnNr
    End Sub

    Public Function GetCurrentLocation() As Location Implements IStringTokenizer.GetCurrentLocation
        Return MakeLocation(_position, _lineNr, _columnNr)
    End Function

    ''' <summary>
    ''' The location again, with the original coordinates as they stand now.
    ''' </summary>
    Friend Function MapLocation(ByVal location As Location) As Location
        Return MakeLocation(location.Position, location.LineNr, location.ColumnNr)
    End Function

    Private Function MakeLocation(ByVal position As Integer, ByVal lineNr As Integer, ByVal columnNr As Integer) As Location
        Dim originalLine As Integer = _originalLine + (lineNr - _baseLine)
        Dim originalColumn As Integer = columnNr
        If lineNr = _baseLine Then
            originalColumn = _originalColumn + (columnNr - _baseColumn)
        End If
        Return New Location(_path, position, lineNr, columnNr, _originalPath, originalLine, originalColumn)
    End Function

    ''' <summary>
    ''' The longest token at the current position. At the end of the input this is the end
    ''' symbol, every time; where no terminal matches it is one character of the error symbol.
    ''' </summary>
    Public Function RetrieveToken() As TerminalToken Implements IStringTokenizer.RetrieveToken
        Dim location As Location = GetCurrentLocation()
        If _position >= _input.Length Then
            Return New TerminalToken(_endSymbol, String.Empty, location)
        End If

        _dfa.Reset()
        Dim acceptSymbol As SymbolTerminal = Nothing
        Dim acceptEnd As Integer = -1
        Dim i As Integer = _position
        While i < _input.Length
            Dim state As State = _dfa.GotoNext(_input(i))
            If state Is Nothing Then
                Exit While
            End If
            i += 1
            Dim endState As EndState = TryCast(state, EndState)
            If endState IsNot Nothing Then
                acceptSymbol = endState.AcceptSymbol
                acceptEnd = i
            End If
        End While

        Dim token As TerminalToken
        If acceptSymbol Is Nothing Then
            token = New TerminalToken(_errorSymbol, _input.Substring(_position, 1), location)
            Advance(_position + 1)
        Else
            token = New TerminalToken(acceptSymbol, _input.Substring(_position, acceptEnd - _position), location)
            Advance(acceptEnd)
        End If
        Return token
    End Function

    ''' <summary>
    ''' Moves up to the next occurrence of ch, which is left unread. Returns False when the input
    ''' ends first.
    ''' </summary>
    Public Function SkipToChar(ByVal ch As Char) As Boolean Implements IStringTokenizer.SkipToChar
        Dim index As Integer = _input.IndexOf(ch, _position)
        If index < 0 Then
            Advance(_input.Length)
            Return False
        End If
        Advance(index)
        Return True
    End Function

    Private Sub Advance(ByVal newPosition As Integer)
        While _position < newPosition
            Dim c As Char = _input(_position)
            If c = ControlChars.Lf OrElse (c = ControlChars.Cr AndAlso (_position + 1 >= _input.Length OrElse _input(_position + 1) <> ControlChars.Lf)) Then
                _lineNr += 1
                _columnNr = 0
            Else
                _columnNr += 1
            End If
            _position += 1
        End While
    End Sub

End Class
