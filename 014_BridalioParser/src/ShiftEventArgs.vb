Imports Bridalio.Parser.lalr
Public Class ShiftEventArgs
    Inherits EventArgs


    Private _token As TerminalToken

    Private _newState As State


    ''' <summary>
    ''' Both values are stored unchecked, and nothing can replace them after construction.
    ''' </summary>
    Public Sub New(ByVal token As TerminalToken, ByVal newState As State)
        _token = token
        _newState = newState
    End Sub


    Public ReadOnly Property Token() As TerminalToken
        Get
            Return _token
        End Get
    End Property


    Public ReadOnly Property NewState() As State
        Get
            Return _newState
        End Get
    End Property

End Class
