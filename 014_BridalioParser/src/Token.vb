''' <summary>
''' A node of the parse tree: a terminal read from the input or a nonterminal made by a reduction.
''' UserObject is free for the caller; the parser never reads it, except that StoreTokens decides
''' from it whether a reduction keeps its children.
''' </summary>
Public MustInherit Class Token

    Private _userObject As Object

    Public Property UserObject() As Object
        Get
            Return _userObject
        End Get
        Set(ByVal value As Object)
            _userObject = value
        End Set
    End Property

    ''' <summary>
    ''' The leftmost terminal under this token, or Nothing for a reduction of an empty rule.
    ''' </summary>
    Public MustOverride Function GetFirstTerminalToken() As TerminalToken

    ''' <summary>
    ''' The location of the leftmost terminal, or Nothing when there is none.
    ''' </summary>
    Public Function GetFirstLocation() As Location
        Dim first As TerminalToken = GetFirstTerminalToken()
        If first Is Nothing Then
            Return Nothing
        End If
        Return first.Location
    End Function

End Class

Public Class TerminalToken
    Inherits Token

    Private ReadOnly _symbol As SymbolTerminal
    Private ReadOnly _text As String
    Private _location As Location

    Public Sub New(ByVal symbol As SymbolTerminal, ByVal text As String, ByVal location As Location)
        _symbol = symbol
        _text = text
        _location = location
    End Sub

    Public ReadOnly Property Symbol() As SymbolTerminal
        Get
            Return _symbol
        End Get
    End Property

    Public ReadOnly Property Text() As String
        Get
            Return _text
        End Get
    End Property

    Public ReadOnly Property Location() As Location
        Get
            Return _location
        End Get
    End Property

    ''' <summary>
    ''' The parser moves a token it has already read when the original location is changed while
    ''' the token waits as lookahead.
    ''' </summary>
    Friend Sub Relocate(ByVal location As Location)
        _location = location
    End Sub

    Public Overrides Function GetFirstTerminalToken() As TerminalToken
        Return Me
    End Function

    Public Overrides Function ToString() As String
        Return _text
    End Function

End Class

Public Class NonterminalToken
    Inherits Token

    Private ReadOnly _rule As Rule
    Private _tokens As Token()
    Private _firstTerminal As TerminalToken

    Public Sub New(ByVal rule As Rule, ByVal tokens As Token())
        _rule = rule
        _tokens = tokens
    End Sub

    Public ReadOnly Property Rule() As Rule
        Get
            Return _rule
        End Get
    End Property

    Public ReadOnly Property Symbol() As SymbolNonterminal
        Get
            Return _rule.Lhs
        End Get
    End Property

    ''' <summary>
    ''' The children in rule order. This is the token's own array, so an element set here changes
    ''' the tree.
    ''' </summary>
    Public ReadOnly Property Tokens() As Token()
        Get
            Return _tokens
        End Get
    End Property

    ''' <summary>
    ''' Drops the children. The leftmost terminal is remembered first, so GetFirstTerminalToken and
    ''' GetFirstLocation still answer afterwards.
    ''' </summary>
    Public Sub ClearTokens()
        _firstTerminal = GetFirstTerminalToken()
        _tokens = New Token() {}
    End Sub

    Public Overrides Function GetFirstTerminalToken() As TerminalToken
        For Each t As Token In _tokens
            If t IsNot Nothing Then
                Dim first As TerminalToken = t.GetFirstTerminalToken()
                If first IsNot Nothing Then
                    Return first
                End If
            End If
        Next
        Return _firstTerminal
    End Function

    Public Overrides Function ToString() As String
        Return _rule.ToString()
    End Function

End Class
