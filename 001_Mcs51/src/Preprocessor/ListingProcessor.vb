Imports System.Text.RegularExpressions
Imports Bridalio.MCS51.Assembler

Namespace ListingProcessing
''' <summary>
''' Listing and assembler control lines starting with '$' ($NOLIST, $TITLE(...), $MOD51 ...)
''' control no code; they are written as empty lines.
''' </summary>
Friend Class ListingProcessor
    Inherits BxRegexLineProcessorBase

    Private mPP As BxPreprocessor

    Public Sub New(ByVal pp As BxPreprocessor)
        MyBase.New("^\s*\$(?!line\b)[A-Za-z]", RegexOptions.IgnoreCase)
        If pp Is Nothing Then Throw New ArgumentNullException(NameOf(pp))
        mPP = pp
    End Sub

    Public Overrides Function HandleMatchingLine(ByVal m As Match, ByVal aLineContent As String) As Boolean
        mPP.GetOutput().WriteEmptyLine()
        Return True
    End Function
End Class
End Namespace
