''' <summary>
''' Raised for input that no terminal of the grammar matches. The token holds the one character
''' that could not be read.
''' </summary>
Public Class TokenErrorEventArgs
    Inherits EventArgs

    Private ReadOnly _token As TerminalToken
    Private _continue As Boolean

    Public Sub New(ByVal token As TerminalToken)
        _token = token
        _continue = False
    End Sub

    Public ReadOnly Property Token() As TerminalToken
        Get
            Return _token
        End Get
    End Property

    ''' <summary>
    ''' Starts as False, which stops the parse. A handler sets it to True to skip the character
    ''' and read on.
    ''' </summary>
    Public Property [Continue]() As Boolean
        Get
            Return _continue
        End Get
        Set(ByVal value As Boolean)
            _continue = value
        End Set
    End Property

End Class
