Imports Bridalio.Compiler.Parser

Public Class InitDeclarator1
    Inherits BxReduction

    ''' <summary>
    ''' Throws unless the reduced rule is Rule_Initdeclarator_Eq; otherwise does nothing.
    ''' </summary>
    Public Overrides Sub Reduce(ByVal value As CalleVioReduction)
        CheckRule(value, RuleConstants.Rule_Initdeclarator_Eq)
        Me.ApplyDefaultReduction(value)
    End Sub

End Class
