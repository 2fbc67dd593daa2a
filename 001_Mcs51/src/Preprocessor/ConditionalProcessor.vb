Imports System.Text.RegularExpressions
Imports Bridalio.Localizer
Imports Bridalio.MCS51.Assembler

Namespace ConditionalProcessing
''' <summary>
''' Conditional assembly:
'''     #if expression / #ifdef symbol / #ifndef symbol
'''     #elif expression
'''     #else
'''     #endif
''' The lines of a branch not taken are written as empty lines. #if and #elif expressions are
''' evaluated by the preprocessor expression evaluator over the preprocessor symbols.
''' </summary>
Friend Class ConditionalProcessor
    Inherits BxRegexLineProcessorBase

    Private mPP As BxPreprocessor

    Public Sub New(ByVal pp As BxPreprocessor)
        MyBase.New("^\s*#\s*(?<Directive>ifdef|ifndef|if|elif|else|endif)\b(?<Argument>[^;]*)", RegexOptions.IgnoreCase)
        If pp Is Nothing Then Throw New ArgumentNullException(NameOf(pp))
        mPP = pp
    End Sub

    Public Overrides Function HandleMatchingLine(ByVal m As Match, ByVal aLineContent As String) As Boolean
        Dim conditionals As ConditionalStack = mPP.GetConditionals()
        Dim argument As String = m.Groups("Argument").Value.Trim()
        Dim position As PreprocessorContext.SourcePosition = mPP.GetContext().GetPosition()
        Dim valid As Boolean = True

        Select Case m.Groups("Directive").Value.ToLowerInvariant()
            Case "if"
                conditionals.Open(position, Not conditionals.IsSuppressed() AndAlso Evaluate(argument))
            Case "ifdef"
                conditionals.Open(position, mPP.Symbols.ContainsKey(argument.ToUpper()))
            Case "ifndef"
                conditionals.Open(position, Not mPP.Symbols.ContainsKey(argument.ToUpper()))
            Case "elif"
                ' The expression is only evaluated when no earlier branch was taken.
                valid = conditionals.NextBranch(conditionals.NextBranchPending() AndAlso Evaluate(argument), False)
            Case "else"
                valid = conditionals.NextBranch(True, True)
            Case "endif"
                valid = conditionals.Close()
        End Select

        If Not valid Then
            mPP.Errors.Add(position.GetFile(), position.GetLine(), 0, StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError000)
        End If
        mPP.GetOutput().WriteEmptyLine()
        Return True
    End Function

    ''' <summary>The value of an #if expression; an expression that cannot be evaluated is reported and counts as false.</summary>
    Private Function Evaluate(ByVal expression As String) As Boolean
        Using evaluator As New PreprocessorExpressions.ExpressionEvaluator(mPP)
            Try
                Return evaluator.Evaluate(expression)
            Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is NotSupportedException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is NullReferenceException OrElse TypeOf ex Is OverflowException
                Dim position As PreprocessorContext.SourcePosition = mPP.GetContext().GetPosition()
                mPP.Errors.Add(position.GetFile(), position.GetLine(), 0, StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError000)
                Return False
            End Try
        End Using
    End Function
End Class
End Namespace
