Imports Bridalio.Compiler.Parser

''' <summary>
''' Base for per-rule reduction handlers; Reduce defaults to doing nothing.
''' </summary>
Public MustInherit Class BxReduction

    Public Overridable Sub Reduce(ByVal value As CalleVioReduction)
        ApplyDefaultReduction(value)
    End Sub

    ' parameter check routine
    Protected Shared Sub CheckRule(ByVal reduction As CalleVioReduction, ByVal rule As RuleConstants)
        If (reduction Is Nothing) Then Throw New ArgumentNullException("Rule")
        If (reduction.ReducedRule Is Nothing) Then Throw New ArgumentNullException("Reduction.ReducedRule")
        ' Rejects a reduction whose rule index differs from the handler's expected rule constant.
        If (reduction.ReducedRule.TableIndex <> CInt(rule)) Then Throw New ArgumentException(String.Format("exception_duringreduce_{0}", rule.ToString()))
    End Sub

    Friend Shared Sub ApplyDefaultReduction(ByVal value As CalleVioReduction)
        ' do nothing
    End Sub

End Class
