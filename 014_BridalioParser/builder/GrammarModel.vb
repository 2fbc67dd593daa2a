''' <summary>
''' The grammar as read from a source file: parameters, character sets, symbols and rules.
''' </summary>
Friend Class Grammar

    Public ReadOnly Parameters As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Sets As New Dictionary(Of String, CharClass)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Symbols As New List(Of GSymbol)
    Public ReadOnly Rules As New List(Of GRule)
    Public StartSymbol As GSymbol

    Public ReadOnly Property CaseSensitive() As Boolean
        Get
            Dim value As String = Nothing
            Return Parameters.TryGetValue("Case Sensitive", value) AndAlso value.Equals("True", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    Public Function FindSymbol(ByVal name As String, ByVal kind As SymbolKind) As GSymbol
        For Each s As GSymbol In Symbols
            If s.Name = name AndAlso (s.Kind = SymbolKind.Nonterminal) = (kind = SymbolKind.Nonterminal) Then
                Return s
            End If
        Next
        Return Nothing
    End Function

    Public Function GetOrAddSymbol(ByVal name As String, ByVal kind As SymbolKind) As GSymbol
        Dim s As GSymbol = FindSymbol(name, kind)
        If s Is Nothing Then
            s = New GSymbol(name, kind)
            Symbols.Add(s)
        End If
        Return s
    End Function

End Class

''' <summary>
''' Symbol kinds with the numbers the table file uses.
''' </summary>
Friend Enum SymbolKind
    Nonterminal = 0
    Terminal = 1
    Whitespace = 2
    [End] = 3
    CommentStart = 4
    CommentEnd = 5
    CommentLine = 6
    [Error] = 7
End Enum

Friend Class GSymbol

    Public ReadOnly Name As String
    Public Kind As SymbolKind
    Public Index As Integer = -1
    ''' <summary>The terminal's pattern, Nothing for a nonterminal or a virtual terminal.</summary>
    Public Pattern As RegexNode
    ''' <summary>Defined by one literal string; such a terminal wins over a pattern that matches the same text.</summary>
    Public IsLiteral As Boolean
    Public IsVirtual As Boolean

    Public Sub New(ByVal name As String, ByVal kind As SymbolKind)
        Me.Name = name
        Me.Kind = kind
    End Sub

    Public ReadOnly Property IsTerminal() As Boolean
        Get
            Return Kind <> SymbolKind.Nonterminal
        End Get
    End Property

    Public Overrides Function ToString() As String
        If Kind = SymbolKind.Nonterminal Then
            Return "<" & Name & ">"
        End If
        Return Name
    End Function

End Class

Friend Class GRule

    Public ReadOnly Head As GSymbol
    Public ReadOnly Rhs As New List(Of GSymbol)
    Public Index As Integer

    Public Sub New(ByVal head As GSymbol)
        Me.Head = head
    End Sub

    Public Overrides Function ToString() As String
        Dim parts As New List(Of String)
        For Each s As GSymbol In Rhs
            parts.Add(s.ToString())
        Next
        Return Head.ToString() & " ::= " & String.Join(" ", parts.ToArray())
    End Function

End Class

''' <summary>
''' A set of characters from #0 to #255.
''' </summary>
Friend Class CharClass

    Public Const Size As Integer = 256
    Public ReadOnly Bits(Size - 1) As Boolean

    Public Shared Function FromString(ByVal chars As String) As CharClass
        Dim c As New CharClass
        For Each ch As Char In chars
            c.Add(AscW(ch))
        Next
        Return c
    End Function

    Public Shared Function FromRange(ByVal first As Integer, ByVal last As Integer) As CharClass
        Dim c As New CharClass
        For i As Integer = first To last
            c.Add(i)
        Next
        Return c
    End Function

    Public Sub Add(ByVal code As Integer)
        If code < 0 OrElse code >= Size Then
            Throw New GrammarException("Character #" & code & " is outside #0..#255")
        End If
        Bits(code) = True
    End Sub

    Public Function Union(ByVal other As CharClass) As CharClass
        Dim c As New CharClass
        For i As Integer = 0 To Size - 1
            c.Bits(i) = Bits(i) OrElse other.Bits(i)
        Next
        Return c
    End Function

    Public Function Minus(ByVal other As CharClass) As CharClass
        Dim c As New CharClass
        For i As Integer = 0 To Size - 1
            c.Bits(i) = Bits(i) AndAlso Not other.Bits(i)
        Next
        Return c
    End Function

    ''' <summary>
    ''' The set with the other case of every letter added.
    ''' </summary>
    Public Function CaseFolded() As CharClass
        Dim c As New CharClass
        For i As Integer = 0 To Size - 1
            If Bits(i) Then
                c.Bits(i) = True
                Dim ch As Char = ChrW(i)
                Dim lower As Integer = AscW(Char.ToLowerInvariant(ch))
                Dim upper As Integer = AscW(Char.ToUpperInvariant(ch))
                If lower < Size Then c.Bits(lower) = True
                If upper < Size Then c.Bits(upper) = True
            End If
        Next
        Return c
    End Function

End Class

Friend Class GrammarException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
