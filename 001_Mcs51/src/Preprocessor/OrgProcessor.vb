Imports System.Text.RegularExpressions
Imports Bridalio.MCS51.Assembler

Namespace OrgProcessing
''' <summary>
''' ORG lines are assembled by the parser; the preprocessor passes them on unchanged.
''' </summary>
Friend Class OrgProcessor
    Inherits BxRegexLineProcessorBase

    Private mPP As BxPreprocessor

    Public Sub New(ByVal pp As BxPreprocessor)
        MyBase.New("^\s*ORG\b", RegexOptions.IgnoreCase)
        If pp Is Nothing Then Throw New ArgumentNullException(NameOf(pp))
        mPP = pp
    End Sub

    Public Overrides Function HandleMatchingLine(ByVal m As Match, ByVal aLineContent As String) As Boolean
        Return False
    End Function
End Class
End Namespace
