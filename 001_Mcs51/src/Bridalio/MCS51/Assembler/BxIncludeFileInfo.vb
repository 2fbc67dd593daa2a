#Region "Imports"

Imports Bridalio.MCS51.Assembler

#End Region

Namespace Bridalio.MCS51.Assembler
''' <summary>
''' This class holds information on a referenced include file
''' </summary>
''' <remarks></remarks>
Public Class BxIncludeFileInfo

    ''' <summary>
    ''' Complete path of including file
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property FromPath() As String

    ''' <summary>
    ''' Line number in file "fromPath" which includes "includepath" file
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LineNumber() As Integer

    ''' <summary>
    ''' Path of file to be included
    ''' </summary>
    ''' <remarks></remarks>
    Public Property IncludePath() As String

    ''' <summary>
    ''' Create new info object
    ''' </summary>
    ''' <param name="theFromPath">Complete path of including file</param>
    ''' <param name="theLineNumber">Line number in file "fromPath" which includes "includepath" file</param>
    ''' <param name="theIncludePath">Path of file to be included</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal theFromPath As String, ByVal theLineNumber As Integer, ByVal theIncludePath As String)
        ' No validation is done, so empty or Nothing values are stored as given.
        FromPath = theFromPath
        LineNumber = theLineNumber
        ' IncludePath is the only writable property. FromPath and LineNumber are fixed at
        ' construction, so the include site stays the same even if the path to include is changed
        ' later.
        IncludePath = theIncludePath
    End Sub

End Class
End Namespace
