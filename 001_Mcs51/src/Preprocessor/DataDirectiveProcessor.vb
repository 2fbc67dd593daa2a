Imports System.Text.RegularExpressions
Imports Bridalio.MCS51.Assembler

Namespace DataDirectiveProcessing
''' <summary>
''' DB, DW and DS lines are assembled by the parser; the preprocessor passes them on unchanged.
''' </summary>
Friend Class DataDirectiveProcessor
    Inherits BxRegexLineProcessorBase

    Private mPP As BxPreprocessor

    Public Sub New(ByVal pp As BxPreprocessor)
        MyBase.New("^\s*([A-Za-z_]\w*:\s*)?D[BWS]\b", RegexOptions.IgnoreCase)
        If pp Is Nothing Then Throw New ArgumentNullException(NameOf(pp))
        mPP = pp
    End Sub

    Public Overrides Function HandleMatchingLine(ByVal m As Match, ByVal aLineContent As String) As Boolean
        Return False
    End Function
End Class
End Namespace
