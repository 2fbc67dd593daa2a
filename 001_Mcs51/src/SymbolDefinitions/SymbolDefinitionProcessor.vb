Imports System.Text.RegularExpressions
Imports Bridalio.Localizer
Imports Bridalio.MCS51.Assembler

Namespace SymbolDefinitions
Partial Friend Class SymbolDefinitionProcessor
    Inherits BxRegexLineProcessorBase

    ''' <summary>
    ''' Preprocessor that owns the symbol table, the current position, the error list and the output
    ''' written to by this processor.
    ''' </summary>
    Dim mPP As BxPreprocessor

    Public Overrides Function HandleMatchingLine(ByVal m As Match, ByVal aLineContent As String) As Boolean
        Dim symbolList As String = m.Groups("").Value
        Dim rx As New Regex("", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
        Dim matches As MatchCollection = rx.Matches(symbolList)
        Dim symbolMatch As Match
        Dim symbolName As String
        Dim symbolValue As Integer
        Dim context As PreprocessorContext.AssemblerContext
        Dim isValid As Boolean
        Dim valueText As String
        Dim message As String

        For Each symbolMatch In matches
            ' Names are upper-cased, so differently cased spellings of a name update the same
            ' table entry.
            symbolName = symbolMatch.Groups("").Value.ToUpper
            ' Every listed symbol is first reset to -1. A symbol whose value is missing or invalid
            ' therefore stays -1.
            If Not mPP.Symbols.ContainsKey(symbolName) Then
                mPP.Symbols.Add(symbolName, -1)
            Else
                mPP.Symbols(symbolName) = -1
            End If
            ' Only a match with non-empty value text gets a value assigned; a match without one
            ' keeps the -1 reset above.
            If symbolMatch.Groups("").Value.Length > 0 Then
                valueText = symbolMatch.Groups("").Value.ToUpper
                symbolValue = 0
                isValid = True
                context = mPP.GetContext()
                If valueText.Equals("") Then
                    symbolValue = -1
                ElseIf valueText.Equals("") Then
                    symbolValue = 0
                ElseIf mPP.Symbols.ContainsKey(valueText) Then
                    symbolValue = CInt(mPP.Symbols(valueText))
                ElseIf Not Integer.TryParse(valueText, symbolValue) Then
                    message = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001
                    mPP.Errors.Add(context.GetPosition().GetFile(), context.GetPosition().GetLine(), 0, message)
                    isValid = False
                End If
                If isValid Then
                    mPP.Symbols(symbolName) = symbolValue
                End If
            End If
        Next

        ' The definition line is always written as an empty line.
        mPP.GetOutput().WriteEmptyLine()
        ' Reports the line as handled.
        Return True
    End Function
End Class
End Namespace
