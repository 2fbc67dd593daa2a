''' <summary>
''' A grammar rule: Lhs ::= Rhs. Id is the rule's index in the grammar table, the number the
''' generated RuleConstants name.
''' </summary>
Public Class Rule

    Private ReadOnly _id As Integer
    Private ReadOnly _lhs As SymbolNonterminal
    Private ReadOnly _rhs As Symbol()

    Public Sub New(ByVal id As Integer, ByVal lhs As SymbolNonterminal, ByVal rhs As Symbol())
        _id = id
        _lhs = lhs
        _rhs = rhs
    End Sub

    Public ReadOnly Property Id() As Integer
        Get
            Return _id
        End Get
    End Property

    Public ReadOnly Property Lhs() As SymbolNonterminal
        Get
            Return _lhs
        End Get
    End Property

    Public ReadOnly Property Rhs() As Symbol()
        Get
            Return _rhs
        End Get
    End Property

    ''' <summary>
    ''' The rule as the grammar writes it, e.g. "&lt;Label&gt; ::= LabelDef".
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim parts As New List(Of String)
        For Each s As Symbol In _rhs
            parts.Add(s.ToString())
        Next
        Return _lhs.ToString() & " ::= " & String.Join(" ", parts.ToArray())
    End Function

End Class
