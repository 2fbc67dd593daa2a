Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser

Imports System
Imports System.Text.RegularExpressions

Namespace Bridalio.MCS51.Assembler
''' <summary>
''' Helperclass for building line processors which use regexes.
''' Handles all regex preprocessing and offers an abstract interface to handle match
''' </summary>
''' <remarks></remarks>
Public MustInherit Class BxRegexLineProcessorBase
    Inherits BxLineProcesssorBase

    ''' <summary>
    ''' Built once in the constructor and reused for every line.
    ''' </summary>
    Dim rxCompiled As Regex

    ''' <summary>
    ''' Method has to be implemented to handle a successful regex match
    ''' </summary>
    ''' <param name="m">Success match instance</param>
    ''' <param name="aLineContent">Complete line content as string</param>
    ''' <returns>Return true if the line was handled and line processing should stop, false to pass it on.</returns>
    ''' <remarks></remarks>
    Public MustOverride Function HandleMatchingLine(ByVal m As Match, ByVal aLineContent As String) As Boolean

    Dim mLine As BxAssemblerLine

    ''' <summary>
    ''' Current Line being processed
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Line() As BxAssemblerLine
        Get
            Return mLine
        End Get
    End Property


#Region "Überladen, keine Dokumentation benötigt"
    Public Sub New(ByVal regPattern As String)
        rxCompiled = New Regex(regPattern)
    End Sub

    Public Sub New(ByVal regPattern As String, ByVal options As RegexOptions)
        rxCompiled = New Regex(regPattern, options)
    End Sub

    Public Overrides Function ProcessLine(ByVal line As BxAssemblerLine) As Boolean
        ' Stored before matching, so Line refers to the current line even when it does not match.
        mLine = line

        ' Match searches the whole content, so an unanchored pattern can match anywhere in the
        ' line.
        Dim m As Match = rxCompiled.Match(line.Content)
        Dim ret = False
        ' A line that does not match returns False, so the chain passes it on to the next
        ' processor.
        If (m.Success) Then
            ret = HandleMatchingLine(m, line.Content)
        End If
        Return ret
    End Function
#End Region
End Class
End Namespace
