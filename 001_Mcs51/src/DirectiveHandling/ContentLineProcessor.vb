Imports Bridalio.MCS51.Assembler

Namespace DirectiveHandling
Friend Class ContentLineProcessor
    Inherits BxLineProcesssorBase

    Dim mPP As BxPreprocessor

    Public Sub New(ByVal pp As BxPreprocessor)
        If pp Is Nothing Then
            Throw New ArgumentNullException("")
        End If
        mPP = pp
    End Sub

    ''' <summary>
    ''' Always returns True, so this ends the chain for every line that reaches it.
    ''' </summary>
    Public Overrides Function ProcessLine(ByVal line As BxAssemblerLine) As Boolean
        Dim output As OutputBuffering.OutputBuffer = mPP.GetOutput()
        Dim macros As MacroSubstitution.MacroSubstitutor = mPP.GetMacroSubstitutor()
        Dim handled As Boolean = macros.Substitute(line.Content)
        If Not handled Then
            ' Inside a suppressed block the line becomes empty rather than being dropped.
            If mPP.GetConditionals().IsSuppressed() Then
                output.WriteEmptyLine()
            Else
                output.WriteLine(line.Content)
            End If
        End If
        Return True
    End Function
End Class
End Namespace
