Imports System.IO
Imports Bridalio.Parser
Imports Xunit

' 005's C table (Compiled.egt). 005 tokenizes C itself, so the table defines no whitespace; here
' the blanks come through OnTokenError and are skipped.
Public Class CGrammarTests

    <Fact>
    Public Sub AFunctionDefinitionReducesThroughTheRulesTheCompilerReads()
        Dim parser As LALRParser
        Using s As New FileStream(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Grammars", "Compiled.egt"), FileMode.Open, FileAccess.Read)
            parser = New CGTReader(s).CreateNewParser(Nothing)
        End Using
        parser.TrimReductions = True
        Dim reduced As New List(Of Integer)
        Dim definition As NonterminalToken = Nothing
        AddHandler parser.OnTokenError, Sub(sender As LALRParser, args As TokenErrorEventArgs) args.Continue = args.Token.Text.Trim().Length = 0
        AddHandler parser.OnReduce, Sub(sender As LALRParser, args As ReduceEventArgs)
                                        reduced.Add(args.Token.Rule.Id)
                                        If args.Token.Rule.Id = 243 Then definition = args.Token
                                    End Sub

        Assert.NotNull(parser.Parse("f.c", "int f(int a) { return a + 1; }"))

        ' int (121) with empty further specifiers (95, 97), no pointer (182), f (167); the
        ' parameter the same way, declarator (166), parameter-declaration (198), f(...) (173);
        ' empty declaration list (245); a (87) + 1 (88) is Additiveexpression_Plus (54); return
        ' (238); { ... } (221); the function definition (243). Rules with one nonterminal on the
        ' right are trimmed.
        Assert.Equal(New Integer() {121, 95, 97, 182, 167, 121, 95, 97, 182, 167, 166, 198, 173, 166, 245, 87, 88, 54, 238, 221, 243}, reduced.ToArray())
        ' declaration-specifiers, declarator, declaration-list opt, compound-statement, as
        ' BxAstFunctionDefinition reads them
        Assert.Equal(97, DirectCast(definition.Tokens(0), NonterminalToken).Rule.Id)
        Assert.Equal(166, DirectCast(definition.Tokens(1), NonterminalToken).Rule.Id)
        Assert.Equal(221, DirectCast(definition.Tokens(3), NonterminalToken).Rule.Id)
    End Sub

End Class
