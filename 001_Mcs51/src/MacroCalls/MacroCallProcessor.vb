Imports Bridalio.MCS51.Assembler

Namespace MacroCalls
Partial Friend Class MacroCallProcessor
    Inherits BxRegexLineProcessorBase

    Dim mPP As BxPreprocessor

    Public Overrides Function HandleMatchingLine(ByVal m As Text.RegularExpressions.Match, ByVal aLineContent As String) As Boolean
        ' Returning False passes the line on to later processors instead of consuming it.
        If mPP.GetConditionals().IsSuppressed() Then
            'we are currently not processing (currently outside of ifdef block or ifdef block evaluated to false)
            Return False
        End If

        Dim label As String = m.Groups("MacroLabel").Value
        Dim sParams As String = m.Groups("Parameters").Value
        ' Removes every whitespace character, including any inside a parameter.
        sParams = Text.RegularExpressions.Regex.Replace(sParams, "\s*", "")
        Dim params() As String
        If sParams IsNot Nothing AndAlso sParams.Length > 0 Then
            params = Split(sParams, ",")
        Else
            ' With no parameters the array is empty, so the loop below runs zero times.
            params = New String() {}
        End If
        For i As Integer = 0 To params.GetUpperBound(0)
            params(i) = params(i).ToUpper
        Next

        Dim lineInfo As PreprocessorContext.AssemblerContext = mPP.GetContext()
        ' The label and parameters are uppercased, so macro names are matched without regard to
        ' case.
        Dim macro As New WrittenMacroCalls.MacroCall(label.ToUpper, params)
        Dim ev As New MacroInvocations.MacroInvocation(lineInfo.GetPosition().GetFile(), lineInfo.GetPosition().GetLine(), macro)
        ' The call line is written as an empty line, and the expansion is left to the macro
        ' substitutor.
        mPP.GetOutput().WriteEmptyLine()
        mPP.GetMacroSubstitutor().AddInvocation(ev)

        Return True
    End Function
End Class
End Namespace
