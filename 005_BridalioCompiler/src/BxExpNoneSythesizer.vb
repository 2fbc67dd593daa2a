''' <summary>
''' The None operator produces no code at all.
''' </summary>
Public Class BxExpNoneSythesizer
    Implements IBxExpressionSynthesizer

    Public Sub Synthesize(expression As ExpressionInfo) Implements IBxExpressionSynthesizer.Synthesize

    End Sub
End Class
