Imports System.IO
Imports System.Text

''' <summary>
''' Writes the tables in the GOLD "CGT" layout, version 1: the header string, then records
''' P (parameters), T (table counts), I (initial states), S (symbols), C (character sets),
''' R (rules), D (DFA states) and L (LALR states). See CGTReader in Bridalio.Parser.
''' </summary>
Friend Class CgtWriter

    Private ReadOnly _out As BinaryWriter
    Private ReadOnly _entries As New List(Of Object)

    Private Sub New(ByVal stream As Stream)
        _out = New BinaryWriter(stream, Encoding.Unicode)
    End Sub

    Public Shared Function Write(ByVal grammar As Grammar, ByVal dfa As DfaBuilder, ByVal lalr As LalrBuilder) As Byte()
        Using ms As New MemoryStream
            Dim w As New CgtWriter(ms)
            w.WriteString("GOLD Parser Tables/v1.0")

            w.Record("P"c, Param(grammar, "Name"), Param(grammar, "Version"), Param(grammar, "Author"), Param(grammar, "About"), grammar.CaseSensitive, CShort(grammar.StartSymbol.Index))
            w.Record("T"c, CShort(grammar.Symbols.Count), CShort(dfa.CharSets.Count), CShort(grammar.Rules.Count), CShort(dfa.States.Count), CShort(lalr.States.Count))
            w.Record("I"c, CShort(0), CShort(0))
            For Each s As GSymbol In grammar.Symbols
                w.Record("S"c, CShort(s.Index), s.Name, CShort(s.Kind))
            Next
            For i As Integer = 0 To dfa.CharSets.Count - 1
                w.Record("C"c, CShort(i), dfa.CharSets(i))
            Next
            For Each r As GRule In grammar.Rules
                Dim entries As New List(Of Object) From {CShort(r.Index), CShort(r.Head.Index), Nothing}
                For Each s As GSymbol In r.Rhs
                    entries.Add(CShort(s.Index))
                Next
                w.Record("R"c, entries.ToArray())
            Next
            For Each d As DfaBuilder.DfaState In dfa.States
                Dim entries As New List(Of Object) From {CShort(d.Index), d.Accept IsNot Nothing, CShort(If(d.Accept Is Nothing, 0, d.Accept.Index)), Nothing}
                For Each edge As KeyValuePair(Of Integer, Integer) In d.Edges
                    entries.Add(CShort(edge.Key))
                    entries.Add(CShort(edge.Value))
                    entries.Add(Nothing)
                Next
                w.Record("D"c, entries.ToArray())
            Next
            For i As Integer = 0 To lalr.States.Count - 1
                Dim entries As New List(Of Object) From {CShort(i), Nothing}
                For Each a As LalrBuilder.LalrAction In lalr.States(i)
                    entries.Add(CShort(a.Symbol))
                    entries.Add(CShort(a.Action))
                    entries.Add(CShort(a.Target))
                    entries.Add(Nothing)
                Next
                w.Record("L"c, entries.ToArray())
            Next
            w._out.Flush()
            Return ms.ToArray()
        End Using
    End Function

    Private Shared Function Param(ByVal grammar As Grammar, ByVal name As String) As String
        Dim value As String = Nothing
        If grammar.Parameters.TryGetValue(name, value) Then Return value
        Return String.Empty
    End Function

    Private Sub Record(ByVal kind As Char, ByVal ParamArray entries As Object())
        _out.Write(CByte(AscW("M"c)))
        _out.Write(CUShort(entries.Length + 1))
        _out.Write(CByte(AscW("b"c)))
        _out.Write(CByte(AscW(kind)))
        For Each e As Object In entries
            If e Is Nothing Then
                _out.Write(CByte(AscW("E"c)))
            ElseIf TypeOf e Is Boolean Then
                _out.Write(CByte(AscW("B"c)))
                _out.Write(CByte(If(CBool(e), 1, 0)))
            ElseIf TypeOf e Is Short Then
                _out.Write(CByte(AscW("I"c)))
                _out.Write(CShort(e))
            Else
                _out.Write(CByte(AscW("S"c)))
                WriteString(CStr(e))
            End If
        Next
    End Sub

    Private Sub WriteString(ByVal s As String)
        For Each c As Char In s
            _out.Write(CUShort(AscW(c)))
        Next
        _out.Write(CUShort(0))
    End Sub

End Class
