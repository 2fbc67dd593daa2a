Imports System.IO
Imports System.Text

Namespace GoldParser

    ''' <summary>
    ''' The kinds of symbol, numbered as in the table file.
    ''' </summary>
    Public Enum SymbolType
        NonTerminal = 0
        Terminal = 1
        WhiteSpace = 2
        [End] = 3
        CommentStart = 4
        CommentEnd = 5
        CommentLine = 6
        [Error] = 7
    End Enum

    Public Class Symbol

        Private ReadOnly _index As Integer
        Private ReadOnly _name As String
        Private ReadOnly _symbolType As SymbolType

        Friend Sub New(ByVal index As Integer, ByVal name As String, ByVal symbolType As SymbolType)
            _index = index
            _name = name
            _symbolType = symbolType
        End Sub

        Public ReadOnly Property Index() As Integer
            Get
                Return _index
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property SymbolType() As SymbolType
            Get
                Return _symbolType
            End Get
        End Property

        ''' <summary>
        ''' A nonterminal in angle brackets, a terminal by its name.
        ''' </summary>
        Public Overrides Function ToString() As String
            If _symbolType = SymbolType.NonTerminal Then
                Return "<" & _name & ">"
            End If
            Return _name
        End Function

    End Class

    Public Class Rule

        Private ReadOnly _index As Integer
        Private ReadOnly _lhs As Symbol
        Private ReadOnly _rhs As Symbol()

        Friend Sub New(ByVal index As Integer, ByVal lhs As Symbol, ByVal rhs As Symbol())
            _index = index
            _lhs = lhs
            _rhs = rhs
        End Sub

        Public ReadOnly Property Index() As Integer
            Get
                Return _index
            End Get
        End Property

        Public ReadOnly Property Lhs() As Symbol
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
        ''' The head as written in the grammar, e.g. "&lt;Add Exp&gt;".
        ''' </summary>
        Public ReadOnly Property Name() As String
            Get
                Return _lhs.ToString()
            End Get
        End Property

        ''' <summary>
        ''' The right-hand side, its symbols separated by blanks, e.g. "&lt;Add Exp&gt; &lt;Add Op&gt; &lt;Modulus Exp&gt;".
        ''' </summary>
        Public ReadOnly Property Definition() As String
            Get
                Dim parts(_rhs.Length - 1) As String
                For i As Integer = 0 To _rhs.Length - 1
                    parts(i) = _rhs(i).ToString()
                Next
                Return String.Join(" ", parts)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Name & " ::= " & Definition
        End Function

    End Class

    ''' <summary>
    ''' The tables of a compiled grammar (GOLD "CGT" layout, version 1), read once and shared by
    ''' every Parser made with them.
    ''' </summary>
    Public Class Grammar

        Friend Const ActionShift As Integer = 1
        Friend Const ActionReduce As Integer = 2
        Friend Const ActionGoto As Integer = 3
        Friend Const ActionAccept As Integer = 4

        Private _name As String
        Private _caseSensitive As Boolean
        Private _startSymbol As Integer
        Friend Symbols As Symbol()
        Friend Rules As Rule()
        Friend CharSets As String()
        ' DFA: accepted symbol (-1 for none) and edges (charset, target) per state
        Friend DfaAccept As Integer()
        Friend DfaEdges As List(Of Integer())()
        ' LALR: per state, symbol index -> (action, target)
        Friend LalrActions As Dictionary(Of Integer, Integer())()
        Friend DfaInitialState As Integer
        Friend LalrInitialState As Integer

        ''' <summary>
        ''' Reads the whole table from the reader; the reader may be closed afterwards.
        ''' </summary>
        Public Sub New(ByVal reader As BinaryReader)
            If ReadString(reader) <> "GOLD Parser Tables/v1.0" Then
                Throw New InvalidDataException("Not a compiled grammar table (version 1)")
            End If

            Dim symbolRecords As New List(Of Object())
            Dim ruleRecords As New List(Of Object())
            Dim charsetRecords As New List(Of Object())
            Dim dfaRecords As New List(Of Object())
            Dim lalrRecords As New List(Of Object())
            While reader.BaseStream.Position < reader.BaseStream.Length
                Dim record As Object() = ReadRecord(reader)
                Select Case Convert.ToChar(CByte(record(0)))
                    Case "P"c
                        _name = CStr(record(1))
                        _caseSensitive = CBool(record(5))
                        _startSymbol = CInt(record(6))
                    Case "I"c
                        DfaInitialState = CInt(record(1))
                        LalrInitialState = CInt(record(2))
                    Case "S"c : symbolRecords.Add(record)
                    Case "C"c : charsetRecords.Add(record)
                    Case "R"c : ruleRecords.Add(record)
                    Case "D"c : dfaRecords.Add(record)
                    Case "L"c : lalrRecords.Add(record)
                End Select
            End While

            ReDim Symbols(symbolRecords.Count - 1)
            For Each r As Object() In symbolRecords
                Symbols(CInt(r(1))) = New Symbol(CInt(r(1)), CStr(r(2)), CType(CInt(r(3)), SymbolType))
            Next
            ReDim CharSets(charsetRecords.Count - 1)
            For Each r As Object() In charsetRecords
                CharSets(CInt(r(1))) = CStr(r(2))
            Next
            ReDim Rules(ruleRecords.Count - 1)
            For Each r As Object() In ruleRecords
                Dim rhs(r.Length - 5) As Symbol
                For i As Integer = 4 To r.Length - 1
                    rhs(i - 4) = Symbols(CInt(r(i)))
                Next
                Rules(CInt(r(1))) = New Rule(CInt(r(1)), Symbols(CInt(r(2))), rhs)
            Next
            ReDim DfaAccept(dfaRecords.Count - 1)
            ReDim DfaEdges(dfaRecords.Count - 1)
            For Each r As Object() In dfaRecords
                Dim index As Integer = CInt(r(1))
                DfaAccept(index) = If(CBool(r(2)), CInt(r(3)), -1)
                DfaEdges(index) = New List(Of Integer())
                For i As Integer = 5 To r.Length - 3 Step 3
                    DfaEdges(index).Add(New Integer() {CInt(r(i)), CInt(r(i + 1))})
                Next
            Next
            ReDim LalrActions(lalrRecords.Count - 1)
            For Each r As Object() In lalrRecords
                Dim actions As New Dictionary(Of Integer, Integer())
                For i As Integer = 3 To r.Length - 4 Step 4
                    actions(CInt(r(i))) = New Integer() {CInt(r(i + 1)), CInt(r(i + 2))}
                Next
                LalrActions(CInt(r(1))) = actions
            Next
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property CaseSensitive() As Boolean
            Get
                Return _caseSensitive
            End Get
        End Property

        Public ReadOnly Property StartSymbol() As Symbol
            Get
                Return Symbols(_startSymbol)
            End Get
        End Property

        Public ReadOnly Property SymbolCount() As Integer
            Get
                Return Symbols.Length
            End Get
        End Property

        Public ReadOnly Property RuleCount() As Integer
            Get
                Return Rules.Length
            End Get
        End Property

        Public Function GetSymbol(ByVal index As Integer) As Symbol
            Return Symbols(index)
        End Function

        Public Function GetRule(ByVal index As Integer) As Rule
            Return Rules(index)
        End Function

        Friend Function SymbolOfType(ByVal symbolType As SymbolType) As Symbol
            For Each s As Symbol In Symbols
                If s.SymbolType = symbolType Then Return s
            Next
            Return Nothing
        End Function

        Private Shared Function ReadRecord(ByVal reader As BinaryReader) As Object()
            If reader.ReadByte() <> AscW("M"c) Then
                Throw New InvalidDataException("Invalid record in grammar table")
            End If
            Dim count As Integer = reader.ReadUInt16()
            Dim entries(count - 1) As Object
            For i As Integer = 0 To count - 1
                Select Case Convert.ToChar(reader.ReadByte())
                    Case "E"c : entries(i) = Nothing
                    Case "b"c : entries(i) = reader.ReadByte()
                    Case "B"c : entries(i) = reader.ReadByte() <> 0
                    Case "I"c : entries(i) = CInt(reader.ReadInt16())
                    Case "S"c : entries(i) = ReadString(reader)
                    Case Else : Throw New InvalidDataException("Invalid entry in grammar table")
                End Select
            Next
            Return entries
        End Function

        Private Shared Function ReadString(ByVal reader As BinaryReader) As String
            Dim sb As New StringBuilder
            Do
                Dim c As Integer = reader.ReadUInt16()
                If c = 0 Then Exit Do
                sb.Append(ChrW(c))
            Loop
            Return sb.ToString()
        End Function

    End Class

End Namespace
