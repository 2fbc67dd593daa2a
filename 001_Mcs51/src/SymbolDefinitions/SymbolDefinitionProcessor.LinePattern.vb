Imports System.Text.RegularExpressions
Imports Bridalio.MCS51.Assembler

Namespace SymbolDefinitions
''' <summary>
''' $SET (symbol [= value], ...) control lines.
''' </summary>
Partial Friend Class SymbolDefinitionProcessor

    Public Sub New(ByVal pp As BxPreprocessor)
        MyBase.New("^\s*\$SET\s*\(.*\)", RegexOptions.IgnoreCase)
        If pp Is Nothing Then Throw New ArgumentNullException(NameOf(pp))
        mPP = pp
    End Sub
End Class
End Namespace
