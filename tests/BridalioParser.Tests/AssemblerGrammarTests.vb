Imports System.IO
Imports Bridalio.Parser
Imports Xunit

' The assembler grammar table (001's Grammatik_v1.3a) driven by the LALR engine the way
' BxMCS51Parser drives it: CGTReader.CreateNewParser, then the parser's events.
Public Class AssemblerGrammarTests

    Private Shared Function CreateParser() As LALRParser
        Using s As New FileStream(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Grammars", "Grammatik_v1.3a.cgt"), FileMode.Open, FileAccess.Read)
            Dim parser As LALRParser = New CGTReader(s).CreateNewParser(Nothing)
            parser.TrimReductions = False
            parser.StoreTokens = LALRParser.StoreTokensMode.NoUserObject
            Return parser
        End Using
    End Function

    <Fact>
    Public Sub AnInstructionLineReducesThroughTheInstructionRule()
        Dim parser As LALRParser = CreateParser()
        Dim reduced As New List(Of Integer)
        Dim instruction As NonterminalToken = Nothing
        AddHandler parser.OnReduce, Sub(sender As LALRParser, args As ReduceEventArgs)
                                        reduced.Add(args.Token.Rule.Id)
                                        If args.Token.Rule.Id = 66 Then instruction = args.Token
                                    End Sub

        Dim root As NonterminalToken = parser.Parse("main.a51", "MOV A,#12h" & vbLf)

        ' A: Value_A (184) up to Expression (149); #12h: Number_Hexnumber (23), Value (181) up
        ' to Expression_Num (148); the line end: Nl (13); then Mov_Comma (66), Nonblockstm
        ' (122), Statement2 (116); at the end the empty Program3 (10), Program (7) and Start (0).
        Dim chain As Integer() = {179, 177, 175, 172, 169, 165, 163, 161, 158, 156, 153}
        Dim expected As New List(Of Integer) From {184}
        expected.AddRange(chain)
        expected.AddRange({149, 23, 181})
        expected.AddRange(chain)
        expected.AddRange({148, 13, 66, 122, 116, 10, 7, 0})
        Assert.Equal(expected, reduced)
        Assert.NotNull(root)
        Assert.Equal(0, root.Rule.Id)

        ' MOV <Expression> ',' <Expression> <Nl>, as the MOV encoder reads it
        Assert.Equal(5, instruction.Tokens.Length)
        Assert.Equal("MOV", DirectCast(instruction.Tokens(0), TerminalToken).Text)
        Assert.Equal(10, DirectCast(DirectCast(instruction.Tokens(4), NonterminalToken).Tokens(0), TerminalToken).Location.ColumnNr)
    End Sub

    <Fact>
    Public Sub ASyntaxErrorIsReportedAtItsLineAndColumn()
        Dim parser As LALRParser = CreateParser()
        Dim unexpected As TerminalToken = Nothing
        AddHandler parser.OnParseError, Sub(sender As LALRParser, args As ParseErrorEventArgs) unexpected = args.UnexpectedToken

        Dim root As NonterminalToken = parser.Parse("main.a51", "NOP" & vbCrLf & "MOV A,,1" & vbCrLf)

        Assert.Null(root)
        Assert.Equal(",", unexpected.Text)
        Assert.Equal(1, unexpected.Location.LineNr)
        Assert.Equal(6, unexpected.Location.ColumnNr)
    End Sub

    <Fact>
    Public Sub ALineDirectiveMovesLaterTokensToTheOriginalFileAndLine()
        Dim parser As LALRParser = CreateParser()
        Dim instruction As NonterminalToken = Nothing
        AddHandler parser.OnReduce, Sub(sender As LALRParser, args As ReduceEventArgs)
                                        Select Case args.Token.Rule.Id
                                            Case 147, 148, 149
                                                ' as BxMCS51Parser: an expression carries its value
                                                args.Token.UserObject = "value"
                                            Case 112
                                                ' '$line' <OptFix> <Expression> StringLiteral <Nl>, as BxMCS51Parser handles it
                                                Dim name As String = DirectCast(args.Token.Tokens(3), TerminalToken).Text.Trim(""""c)
                                                sender.SetOriginalLocation(name, 41, sender.InputLocation.ColumnNr)
                                            Case 66
                                                instruction = args.Token
                                        End Select
                                    End Sub

        Assert.NotNull(parser.Parse("out.pre", "NOP" & vbLf & "$line 41 ""lib.a51""" & vbLf & "  MOV A,#1" & vbLf))

        ' The operand's children are released (it has a value), its first terminal stays known.
        Dim operand As NonterminalToken = DirectCast(instruction.Tokens(3), NonterminalToken)
        Assert.Empty(operand.Tokens)
        Dim hash As TerminalToken = operand.GetFirstTerminalToken()
        Assert.Equal("#", hash.Text)
        Assert.Equal("lib.a51", hash.Location.OriginalFilePath)
        Assert.Equal(41, hash.Location.OriginalLineNumber)
        Assert.Equal(2, hash.Location.LineNr)
        ' MOV was read as lookahead before the directive was reduced, and moved along too.
        Assert.Equal(41, DirectCast(instruction.Tokens(0), TerminalToken).Location.OriginalLineNumber)
    End Sub

End Class
