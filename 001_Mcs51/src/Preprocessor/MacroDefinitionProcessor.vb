Imports System.Text.RegularExpressions
Imports Bridalio.MCS51.Assembler

Namespace MacroDefinitionProcessing
''' <summary>
''' Macro definitions:
'''     name MACRO [param [, param]...]
'''         body lines
'''     ENDM
''' The header and ENDM lines are written as empty lines, and the body lines are recorded by the
''' macro substitutor. Inside a suppressed conditional block no definition is opened.
''' </summary>
Friend Class MacroDefinitionProcessor
    Inherits BxLineProcesssorBase

    Private Shared ReadOnly HeaderPattern As New Regex("^\s*(?<Name>[A-Za-z_]\w*)\s+MACRO\b(?<Parameters>[^;]*)", RegexOptions.IgnoreCase)
    Private Shared ReadOnly EndPattern As New Regex("^\s*ENDM\b", RegexOptions.IgnoreCase)

    Private mPP As BxPreprocessor

    Public Sub New(ByVal pp As BxPreprocessor)
        If pp Is Nothing Then Throw New ArgumentNullException(NameOf(pp))
        mPP = pp
    End Sub

    Public Overrides Function ProcessLine(ByVal line As BxAssemblerLine) As Boolean
        Dim macros As MacroSubstitution.MacroSubstitutor = mPP.GetMacroSubstitutor()
        If macros.IsRecording Then
            If EndPattern.IsMatch(line.Content) Then
                macros.EndDefinition()
                mPP.GetOutput().WriteEmptyLine()
                Return True
            End If
            Return macros.Substitute(line.Content)
        End If

        If mPP.GetConditionals().IsSuppressed() Then Return False
        Dim m As Match = HeaderPattern.Match(line.Content)
        If Not m.Success Then Return False

        Dim parameters As New List(Of String)
        For Each parameter As String In m.Groups("Parameters").Value.Split(","c)
            If parameter.Trim().Length > 0 Then parameters.Add(parameter.Trim())
        Next
        macros.BeginDefinition(m.Groups("Name").Value.ToUpper(), parameters.ToArray())
        mPP.GetOutput().WriteEmptyLine()
        Return True
    End Function
End Class
End Namespace
