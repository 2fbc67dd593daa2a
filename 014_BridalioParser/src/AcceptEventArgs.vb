Public Class AcceptEventArgs
    Inherits EventArgs

    Private ReadOnly _token As NonterminalToken

    ''' <summary>
    ''' The token is the root of the parse tree, the reduction of the start symbol.
    ''' </summary>
    Public Sub New(ByVal token As NonterminalToken)
        _token = token
    End Sub

    Public ReadOnly Property Token() As NonterminalToken
        Get
            Return _token
        End Get
    End Property

End Class
