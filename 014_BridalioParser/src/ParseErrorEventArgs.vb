''' <summary>
''' What the parser does after a parse error: stop, read NextToken before the unexpected token,
''' or drop the unexpected token.
''' </summary>
Public Enum ContinueMode
    [Stop]
    Insert
    Skip
End Enum

''' <summary>
''' Raised when a token arrives that the grammar does not allow at this point.
''' </summary>
Public Class ParseErrorEventArgs
    Inherits EventArgs

    Private ReadOnly _unexpectedToken As TerminalToken
    Private ReadOnly _expectedTokens As SymbolCollection
    Private _continue As ContinueMode
    Private _nextToken As TerminalToken

    Public Sub New(ByVal unexpectedToken As TerminalToken, ByVal expectedTokens As SymbolCollection)
        _unexpectedToken = unexpectedToken
        _expectedTokens = expectedTokens
        _continue = ContinueMode.Stop
    End Sub

    Public ReadOnly Property UnexpectedToken() As TerminalToken
        Get
            Return _unexpectedToken
        End Get
    End Property

    ''' <summary>
    ''' The terminals the current state has an action for.
    ''' </summary>
    Public ReadOnly Property ExpectedTokens() As SymbolCollection
        Get
            Return _expectedTokens
        End Get
    End Property

    Public Property [Continue]() As ContinueMode
        Get
            Return _continue
        End Get
        Set(ByVal value As ContinueMode)
            _continue = value
        End Set
    End Property

    ''' <summary>
    ''' The token read next when Continue is Insert.
    ''' </summary>
    Public Property NextToken() As TerminalToken
        Get
            Return _nextToken
        End Get
        Set(ByVal value As TerminalToken)
            _nextToken = value
        End Set
    End Property

End Class
