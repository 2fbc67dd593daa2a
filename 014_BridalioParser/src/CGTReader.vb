Imports System.IO
Imports System.Text

''' <summary>
''' Reads a compiled grammar table (GOLD "CGT" layout, version 1) and makes parsers from it.
''' </summary>
''' <remarks>
''' The file starts with the UTF-16 string "GOLD Parser Tables/v1.0" and then holds records. A
''' record is the byte 'M', a 16-bit entry count and the entries; each entry is a type byte and a
''' value: 'E' empty, 'b' byte, 'B' boolean, 'I' 16-bit integer, 'S' zero-terminated UTF-16
''' string. The first entry is a byte naming the record: 'P' parameters, 'T' table counts, 'I'
''' initial states, 'S' symbol, 'C' character set, 'R' rule, 'D' DFA state, 'L' LALR state.
''' </remarks>
Public Class CGTReader

    Public Const Header As String = "GOLD Parser Tables/v1.0"

    Private Const KindNonterminal As Integer = 0
    Private Const KindTerminal As Integer = 1
    Private Const KindWhitespace As Integer = 2
    Private Const KindEnd As Integer = 3
    Private Const KindCommentStart As Integer = 4
    Private Const KindCommentEnd As Integer = 5
    Private Const KindCommentLine As Integer = 6
    Private Const KindError As Integer = 7

    Private Const ActionShift As Integer = 1
    Private Const ActionReduce As Integer = 2
    Private Const ActionGoto As Integer = 3
    Private Const ActionAccept As Integer = 4

    Private ReadOnly _parameters As New Dictionary(Of String, Object)
    Private _symbols As Symbol()
    Private _charsets As dfa.CharacterSet()
    Private _rules As Rule()
    Private _dfaRecords As Object()()
    Private _lalrRecords As Object()()
    Private _dfaInitial As Integer
    Private _lalrInitial As Integer

    ''' <summary>
    ''' Reads the whole table from the stream; the stream may be closed afterwards.
    ''' </summary>
    Public Sub New(ByVal stream As Stream)
        Dim reader As New BinaryReader(stream, Encoding.Unicode)
        Dim fileHeader As String = ReadString(reader)
        If fileHeader <> Header Then
            Throw New ParserException("Not a compiled grammar table (version 1): " & fileHeader)
        End If

        Dim ruleRecords As New List(Of Object())
        Dim symbolRecords As New List(Of Object())
        Dim charsetRecords As New List(Of Object())
        Dim dfaRecords As New List(Of Object())
        Dim lalrRecords As New List(Of Object())

        While stream.Position < stream.Length
            Dim record As Object() = ReadRecord(reader)
            Select Case Convert.ToChar(CByte(record(0)))
                Case "P"c
                    _parameters("Name") = record(1)
                    _parameters("Version") = record(2)
                    _parameters("Author") = record(3)
                    _parameters("About") = record(4)
                    _parameters("Case Sensitive") = record(5)
                    _parameters("Start Symbol") = record(6)
                Case "T"c
                    ' counts only; the lists below grow as the records come
                Case "I"c
                    _dfaInitial = CInt(record(1))
                    _lalrInitial = CInt(record(2))
                Case "S"c
                    symbolRecords.Add(record)
                Case "C"c
                    charsetRecords.Add(record)
                Case "R"c
                    ruleRecords.Add(record)
                Case "D"c
                    dfaRecords.Add(record)
                Case "L"c
                    lalrRecords.Add(record)
                Case "!"c
                    ' comment
                Case Else
                    Throw New ParserException("Unknown record in grammar table: " & record(0).ToString())
            End Select
        End While

        ReDim _symbols(symbolRecords.Count - 1)
        For Each r As Object() In symbolRecords
            Dim index As Integer = CInt(r(1))
            Dim name As String = CStr(r(2))
            Select Case CInt(r(3))
                Case KindNonterminal
                    _symbols(index) = New SymbolNonterminal(index, name)
                Case KindWhitespace
                    _symbols(index) = New SymbolWhiteSpace(index, name)
                Case KindEnd
                    _symbols(index) = New SymbolEnd(index, name)
                Case KindCommentStart
                    _symbols(index) = New SymbolCommentStart(index, name)
                Case KindCommentEnd
                    _symbols(index) = New SymbolCommentEnd(index, name)
                Case KindCommentLine
                    _symbols(index) = New SymbolCommentLine(index, name)
                Case KindError
                    _symbols(index) = New SymbolError(index, name)
                Case Else
                    _symbols(index) = New SymbolTerminal(index, name)
            End Select
        Next

        ReDim _charsets(charsetRecords.Count - 1)
        For Each r As Object() In charsetRecords
            _charsets(CInt(r(1))) = New dfa.CharacterSet(CStr(r(2)))
        Next

        ReDim _rules(ruleRecords.Count - 1)
        For Each r As Object() In ruleRecords
            ' index, head, reserved, then the right side
            Dim rhs As New List(Of Symbol)
            For i As Integer = 4 To r.Length - 1
                rhs.Add(_symbols(CInt(r(i))))
            Next
            _rules(CInt(r(1))) = New Rule(CInt(r(1)), DirectCast(_symbols(CInt(r(2))), SymbolNonterminal), rhs.ToArray())
        Next

        _dfaRecords = dfaRecords.ToArray()
        _lalrRecords = lalrRecords.ToArray()
    End Sub

    Public ReadOnly Property Parameters() As IDictionary(Of String, Object)
        Get
            Return _parameters
        End Get
    End Property

    ''' <summary>
    ''' A new parser over fresh DFA and LALR states, so parsers made from one reader share no
    ''' parse state. The text writer is kept by the parser (LALRParser.TextWriter).
    ''' </summary>
    Public Function CreateNewParser(ByVal aTextWriter As IBxTextWriter) As LALRParser
        Dim symbols As New SymbolCollection
        Dim endSymbol As SymbolEnd = Nothing
        Dim errorSymbol As SymbolError = Nothing
        For Each s As Symbol In _symbols
            symbols.Add(s)
            If TypeOf s Is SymbolEnd Then endSymbol = DirectCast(s, SymbolEnd)
            If TypeOf s Is SymbolError Then errorSymbol = DirectCast(s, SymbolError)
        Next

        Dim dfaStates(_dfaRecords.Length - 1) As dfa.State
        For Each r As Object() In _dfaRecords
            ' index, accepts, accept symbol, reserved, then (charset, target, reserved) per edge
            Dim index As Integer = CInt(r(1))
            If CBool(r(2)) Then
                dfaStates(index) = New dfa.EndState(index, DirectCast(_symbols(CInt(r(3))), SymbolTerminal))
            Else
                dfaStates(index) = New dfa.State(index)
            End If
        Next
        For Each r As Object() In _dfaRecords
            Dim state As dfa.State = dfaStates(CInt(r(1)))
            For i As Integer = 5 To r.Length - 3 Step 3
                state.Transitions.Add(New dfa.Transition(_charsets(CInt(r(i))), dfaStates(CInt(r(i + 1)))))
            Next
        Next

        Dim lalrStates(_lalrRecords.Length - 1) As lalr.State
        For Each r As Object() In _lalrRecords
            lalrStates(CInt(r(1))) = New lalr.State(CInt(r(1)))
        Next
        For Each r As Object() In _lalrRecords
            ' index, reserved, then (symbol, action, target, reserved) per action
            Dim state As lalr.State = lalrStates(CInt(r(1)))
            For i As Integer = 3 To r.Length - 4 Step 4
                Dim symbol As Symbol = _symbols(CInt(r(i)))
                Dim target As Integer = CInt(r(i + 2))
                Select Case CInt(r(i + 1))
                    Case ActionShift
                        state.AddAction(New lalr.ShiftAction(DirectCast(symbol, SymbolTerminal), lalrStates(target)))
                    Case ActionReduce
                        state.AddAction(New lalr.ReduceAction(DirectCast(symbol, SymbolTerminal), _rules(target)))
                    Case ActionGoto
                        state.AddAction(New lalr.GotoAction(DirectCast(symbol, SymbolNonterminal), lalrStates(target)))
                    Case ActionAccept
                        state.AddAction(New lalr.AcceptAction(DirectCast(symbol, SymbolTerminal)))
                    Case Else
                        Throw New ParserException("Unknown LALR action " & r(i + 1).ToString())
                End Select
            Next
        Next

        Dim tokenizer As New StringTokenizer(New dfa.DFA(dfaStates(_dfaInitial)), endSymbol, errorSymbol)
        Return New LALRParser(tokenizer, lalrStates(_lalrInitial), symbols, Array.AsReadOnly(_rules), aTextWriter)
    End Function

    Private Shared Function ReadRecord(ByVal reader As BinaryReader) As Object()
        Dim kind As Byte = reader.ReadByte()
        If kind <> AscW("M"c) Then
            Throw New ParserException("Invalid record in grammar table")
        End If
        Dim count As Integer = reader.ReadUInt16()
        Dim entries(count - 1) As Object
        For i As Integer = 0 To count - 1
            Dim entryType As Char = Convert.ToChar(reader.ReadByte())
            Select Case entryType
                Case "E"c
                    entries(i) = Nothing
                Case "b"c
                    entries(i) = reader.ReadByte()
                Case "B"c
                    entries(i) = reader.ReadByte() <> 0
                Case "I"c
                    entries(i) = CInt(reader.ReadInt16())
                Case "S"c
                    entries(i) = ReadString(reader)
                Case Else
                    Throw New ParserException("Invalid entry type in grammar table: " & entryType)
            End Select
        Next
        Return entries
    End Function

    Private Shared Function ReadString(ByVal reader As BinaryReader) As String
        Dim sb As New StringBuilder
        Do
            Dim c As Integer = reader.ReadUInt16()
            If c = 0 Then
                Exit Do
            End If
            sb.Append(ChrW(c))
        Loop
        Return sb.ToString()
    End Function

End Class
