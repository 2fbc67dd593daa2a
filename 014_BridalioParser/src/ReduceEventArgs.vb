Imports Bridalio.Parser.lalr

Public Class ReduceEventArgs
    Inherits EventArgs

    Private ReadOnly _rule As Rule
    Private ReadOnly _token As NonterminalToken
    Private ReadOnly _newState As State
    Private _continue As Boolean

    ''' <summary>
    ''' NewState is the state uncovered by the reduction, before the goto on the rule's head.
    ''' </summary>
    Public Sub New(ByVal rule As Rule, ByVal token As NonterminalToken, ByVal newState As State)
        _rule = rule
        _token = token
        _newState = newState
        _continue = True
    End Sub

    Public ReadOnly Property Rule() As Rule
        Get
            Return _rule
        End Get
    End Property

    Public ReadOnly Property Token() As NonterminalToken
        Get
            Return _token
        End Get
    End Property

    Public ReadOnly Property NewState() As State
        Get
            Return _newState
        End Get
    End Property

    ''' <summary>
    ''' Starts as True; a handler sets it to False to stop the parse.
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
