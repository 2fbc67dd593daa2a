Imports System.Text.RegularExpressions
Imports Bridalio.MCS51.Assembler

Namespace EquateProcessing
''' <summary>
''' #define symbol [value] and #undef symbol set and remove preprocessor symbols, which #ifdef,
''' #ifndef and #if expressions read. A symbol defined without a value has the value -1 (true).
''' </summary>
Friend Class EquateProcessor
    Inherits BxRegexLineProcessorBase

    Private mPP As BxPreprocessor

    Public Sub New(ByVal pp As BxPreprocessor)
        MyBase.New("^\s*#\s*(?<Directive>define|undef)\s+(?<Name>[A-Za-z_]\w*)(?<Value>[^;]*)", RegexOptions.IgnoreCase)
        If pp Is Nothing Then Throw New ArgumentNullException(NameOf(pp))
        mPP = pp
    End Sub

    Public Overrides Function HandleMatchingLine(ByVal m As Match, ByVal aLineContent As String) As Boolean
        If Not mPP.GetConditionals().IsSuppressed() Then
            Dim name As String = m.Groups("Name").Value.ToUpper()
            If m.Groups("Directive").Value.Equals("undef", StringComparison.OrdinalIgnoreCase) Then
                mPP.Symbols.Remove(name)
            Else
                Dim value As String = m.Groups("Value").Value.Trim()
                If value.Length = 0 Then
                    mPP.Symbols(name) = -1
                Else
                    mPP.Symbols(name) = value
                End If
            End If
        End If
        mPP.GetOutput().WriteEmptyLine()
        Return True
    End Function
End Class
End Namespace
