Imports Bridalio.Compiler.AST

''' <summary>
''' The evaluator that GetSuitableEvaluator returns for function-call operators.
''' </summary>
Friend Class BxExpressionFunctionCall
    Inherits BxExpressionEvaluator

    Public Overrides Function Evaluate(scope As BxAstNode, owner As ExpressionInfo, code As Mcs51.µ51CodeWriter) As ExpressionResult


        Return Nothing
    End Function
End Class
