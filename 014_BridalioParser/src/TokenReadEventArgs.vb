Public Class TokenReadEventArgs
    Inherits EventArgs

    Private _token As TerminalToken
    Private _continue As Boolean


    ''' <summary>
    ''' The token is kept as given, even when it is Nothing.
    ''' </summary>
    Public Sub New(ByVal token As TerminalToken)
        _token = token
        _continue = True
    End Sub


    Public ReadOnly Property Token() As TerminalToken
        Get
            Return _token
        End Get
    End Property


    ''' <summary>
    ''' This starts as True. A handler sets it to False to ask that reading stop.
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
