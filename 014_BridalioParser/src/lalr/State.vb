Namespace lalr

    ''' <summary>
    ''' An LALR state: its actions keyed by symbol id. Terminals map to shift, reduce or accept,
    ''' nonterminals to goto.
    ''' </summary>
    Public Class State

        Private ReadOnly _id As Integer
        Private ReadOnly _actions As New Dictionary(Of Integer, Action)

        Public Sub New(ByVal id As Integer)
            _id = id
        End Sub

        Public ReadOnly Property Id() As Integer
            Get
                Return _id
            End Get
        End Property

        Public ReadOnly Property Actions() As ICollection(Of Action)
            Get
                Return _actions.Values
            End Get
        End Property

        Public Sub AddAction(ByVal action As Action)
            _actions(action.Symbol.Id) = action
        End Sub

        ''' <summary>
        ''' The action on the symbol, or Nothing when the state has none (a parse error).
        ''' </summary>
        Public Function GetAction(ByVal symbol As Symbol) As Action
            Dim action As Action = Nothing
            If _actions.TryGetValue(symbol.Id, action) Then
                Return action
            End If
            Return Nothing
        End Function

        Public Overrides Function ToString() As String
            Return "LALR state " & _id
        End Function

    End Class

    Public MustInherit Class Action

        Private ReadOnly _symbol As Symbol

        Protected Sub New(ByVal symbol As Symbol)
            _symbol = symbol
        End Sub

        Public ReadOnly Property Symbol() As Symbol
            Get
                Return _symbol
            End Get
        End Property

    End Class

    Public Class ShiftAction
        Inherits Action

        Private ReadOnly _state As State

        Public Sub New(ByVal symbol As SymbolTerminal, ByVal state As State)
            MyBase.New(symbol)
            _state = state
        End Sub

        Public ReadOnly Property State() As State
            Get
                Return _state
            End Get
        End Property

    End Class

    Public Class ReduceAction
        Inherits Action

        Private ReadOnly _rule As Rule

        Public Sub New(ByVal symbol As SymbolTerminal, ByVal rule As Rule)
            MyBase.New(symbol)
            _rule = rule
        End Sub

        Public ReadOnly Property Rule() As Rule
            Get
                Return _rule
            End Get
        End Property

    End Class

    Public Class GotoAction
        Inherits Action

        Private ReadOnly _state As State

        Public Sub New(ByVal symbol As SymbolNonterminal, ByVal state As State)
            MyBase.New(symbol)
            _state = state
        End Sub

        Public ReadOnly Property State() As State
            Get
                Return _state
            End Get
        End Property

    End Class

    Public Class AcceptAction
        Inherits Action

        Public Sub New(ByVal symbol As SymbolTerminal)
            MyBase.New(symbol)
        End Sub

    End Class

End Namespace
