Imports System.IO
Imports Xunit

' 001's post-expression table read by the GoldParser engine, stepped the way ExpressionParser
' steps it: a value per token, the reduction handlers combine their children's values.
Public Class PostExpressionGrammarTests

    <Fact>
    Public Sub AnExpressionReducesOperatorsFirstAndEvaluatesInPrecedence()
        Dim grammar As GoldParser.Grammar
        Using reader As New BinaryReader(File.OpenRead(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Grammars", "PostExpressionGrammatik_v1.3.cgt")))
            grammar = New GoldParser.Grammar(reader)
        End Using
        Dim parser As New GoldParser.Parser(New StringReader("1 + 2*3"), grammar, "main.a51", 4)
        parser.TrimReductions = True

        Dim reductions As New List(Of Integer)
        Dim message As GoldParser.ParseMessage
        Do
            message = parser.Parse()
            Select Case message
                Case GoldParser.ParseMessage.TokenRead
                    parser.TokenSyntaxNode = parser.TokenText
                Case GoldParser.ParseMessage.Reduction
                    reductions.Add(parser.ReductionRule.Index)
                    If parser.ReductionCount = 3 Then
                        Dim left As Integer = CInt(parser.GetReductionSyntaxNode(0))
                        Dim right As Integer = CInt(parser.GetReductionSyntaxNode(2))
                        parser.TokenSyntaxNode = If(CStr(parser.GetReductionSyntaxNode(1)) = "*", left * right, left + right)
                    Else
                        parser.TokenSyntaxNode = parser.GetReductionSyntaxNode(0)
                    End If
            End Select
        Loop Until message <> GoldParser.ParseMessage.TokenRead AndAlso message <> GoldParser.ParseMessage.Reduction

        Assert.Equal(GoldParser.ParseMessage.Accept, message)
        ' Value ::= Number (40), Add Op ::= '+' (5), Mult Op ::= '*' (3), Mult Exp (31), Add Exp (27)
        Assert.Equal(New Integer() {40, 5, 40, 3, 40, 31, 27}, reductions.ToArray())
        Assert.Equal(7, CInt(parser.TokenSyntaxNode))
    End Sub

End Class
