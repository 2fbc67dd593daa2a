''' <summary>
''' A symbol of a compiled grammar. Id is the symbol's index in the grammar table, the number the
''' generated SymbolConstants name; Name is the name the grammar gives it.
''' </summary>
Public MustInherit Class Symbol

    Private ReadOnly _id As Integer
    Private ReadOnly _name As String

    Protected Sub New(ByVal id As Integer, ByVal name As String)
        _id = id
        _name = name
    End Sub

    Public ReadOnly Property Id() As Integer
        Get
            Return _id
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

End Class

''' <summary>
''' A symbol the tokenizer produces. The special kinds below (end, error, whitespace and the
''' comment markers) are terminals too.
''' </summary>
Public Class SymbolTerminal
    Inherits Symbol

    Public Sub New(ByVal id As Integer, ByVal name As String)
        MyBase.New(id, name)
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class

''' <summary>
''' A symbol that rules reduce to. It is shown in angle brackets, as the grammar writes it.
''' </summary>
Public Class SymbolNonterminal
    Inherits Symbol

    Public Sub New(ByVal id As Integer, ByVal name As String)
        MyBase.New(id, name)
    End Sub

    Public Overrides Function ToString() As String
        Return "<" & Name & ">"
    End Function

End Class

''' <summary>
''' End of input. The tokenizer returns it once the input is used up, on every further call.
''' </summary>
Public Class SymbolEnd
    Inherits SymbolTerminal

    Public Sub New(ByVal id As Integer, ByVal name As String)
        MyBase.New(id, name)
    End Sub

End Class

''' <summary>
''' Text that no terminal matches; the tokenizer returns it one character at a time.
''' </summary>
Public Class SymbolError
    Inherits SymbolTerminal

    Public Sub New(ByVal id As Integer, ByVal name As String)
        MyBase.New(id, name)
    End Sub

End Class

''' <summary>
''' Read and dropped by the parser.
''' </summary>
Public Class SymbolWhiteSpace
    Inherits SymbolTerminal

    Public Sub New(ByVal id As Integer, ByVal name As String)
        MyBase.New(id, name)
    End Sub

End Class

''' <summary>
''' Starts a comment that runs to the end of the line; the line end itself is not part of it.
''' </summary>
Public Class SymbolCommentLine
    Inherits SymbolTerminal

    Public Sub New(ByVal id As Integer, ByVal name As String)
        MyBase.New(id, name)
    End Sub

End Class

''' <summary>
''' Starts a block comment that runs to the next comment end symbol.
''' </summary>
Public Class SymbolCommentStart
    Inherits SymbolTerminal

    Public Sub New(ByVal id As Integer, ByVal name As String)
        MyBase.New(id, name)
    End Sub

End Class

Public Class SymbolCommentEnd
    Inherits SymbolTerminal

    Public Sub New(ByVal id As Integer, ByVal name As String)
        MyBase.New(id, name)
    End Sub

End Class

''' <summary>
''' The symbols of a grammar, or the expected symbols of a parse error, in table order.
''' </summary>
Public Class SymbolCollection
    Inherits System.Collections.ObjectModel.Collection(Of Symbol)

    Public Overrides Function ToString() As String
        Dim parts As New List(Of String)
        For Each s As Symbol In Me
            parts.Add(s.ToString())
        Next
        Return String.Join(" ", parts.ToArray())
    End Function

End Class
