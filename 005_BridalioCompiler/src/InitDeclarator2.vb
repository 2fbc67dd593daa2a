Imports Bridalio.Compiler.Parser

Public Class InitDeclarator2
    Inherits BxReduction

    ''' <summary>
    ''' Throws unless the reduced rule is Rule_Initdeclarator; otherwise does nothing.
    ''' </summary>
    Public Overrides Sub Reduce(ByVal value As CalleVioReduction)
        CheckRule(value, RuleConstants.Rule_Initdeclarator)
        Me.ApplyDefaultReduction(value)
    End Sub

End Class
