Imports System.Collections.Generic
Imports System.IO

Imports Bridalio.Parser

Namespace Bridalio.MCS51.Assembler
''' <summary>
''' This class holds information on a line in the preprocessed outputfile
''' </summary>
''' <remarks></remarks>
Public Class LineFileInfo

    ''' <summary>
    ''' Line in outputfile
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LineNumber() As Integer

    ''' <summary>
    ''' Path to inputfile
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property FilePath() As String

    ''' <summary>
    ''' Linenumber in inputfile
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property FileLineNumber() As Integer

    ''' <summary>
    ''' Create new linefileinfo object
    ''' </summary>
    ''' <param name="theLineNumber">Line in outputfile</param>
    ''' <param name="theFilePath">Path to inputfile</param>
    ''' <param name="theFileLineNumber">Linenumber in inputfile</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal theLineNumber As Integer, ByVal theFilePath As String, ByVal theFileLineNumber As Integer)
        LineNumber = theLineNumber
        FilePath = theFilePath
        FileLineNumber = theFileLineNumber
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("LineNumber: {0} FilePath: {1} FileLineNumber: {2}", LineNumber, FilePath, FileLineNumber)
    End Function

End Class

''' <summary>
''' Parses the preprocessed text so that each zero-based output line maps back to a source file and
''' a line in that file.
''' </summary>
Public Class PreprocessorOutput
    Implements IBxTextWriter

    Dim spFiles As List(Of LineFileInfo) = New List(Of LineFileInfo)
    Dim spLines As Dictionary(Of Integer, LineFileInfo) = New Dictionary(Of Integer, LineFileInfo)

    ''' <summary>
    ''' Full Path to mainsource
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property MainFilePath() As String

    ''' <summary>
    ''' Full text of preprocessor output
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Source() As String

    ''' <summary>
    ''' All errors collected in Preprocessing step
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Errorlist() As BxAssemblerErrorList

    ''' <summary>
    ''' Number of lines processed
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ProcessedLines() As Integer


    ''' <summary>
    ''' For a line with no entry, returns the info from the most recent successful lookup, or
    ''' Nothing if there has been none.
    ''' </summary>
    Public Function GetFileInfo(ByVal aLineNumber As Integer) As LineFileInfo
        If spLines.ContainsKey(aLineNumber) Then
            LastInfo = spLines.Item(aLineNumber)
            Return LastInfo
        Else
            If LastInfo IsNot Nothing Then
                Return LastInfo
            End If
            If Debugger.IsAttached Then Debugger.Break()
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Shared, so the fallback is common to all instances and keeps the last lookup from any
    ''' earlier output.
    ''' </summary>
    Private Shared LastInfo As LineFileInfo

    Public Sub New(ByVal aMainFilePath As String, ByVal aSource As String, ByVal aErrorList As BxAssemblerErrorList, ByVal theProcessedLinesCount As Integer)
        MainFilePath = aMainFilePath
        Source = aSource
        Errorlist = aErrorList
        ProcessedLines = theProcessedLinesCount

        Dim ndx As Integer = 0
        Dim reader As StringReader = New StringReader(aSource)
        Dim s As String = reader.ReadLine

        Dim info As LineFileInfo = Nothing

        While s IsNot Nothing
            If s.StartsWith("$line") Then
                Dim pp() As String = s.Split(New Char() {" "c})

                ' The marker line gets the second space-separated field minus one, so the next
                ' line maps to that field's value. For example, a field of 12 maps the marker to
                ' 11 and the following line to 12.
                Dim lineNo As Integer = Integer.Parse(pp(1) - 1)
                Dim idx1 As Integer = s.IndexOf(""""c)
                Dim idx2 As Integer = s.LastIndexOf(""""c)
                ' The file name is the text between the first and the last double quote on the
                ' line.
                Dim fileName As String = s.Substring(idx1 + 1, idx2 - idx1 - 1)

                info = New LineFileInfo(ndx, fileName, lineNo)
                spFiles.Add(info)
                spLines.Add(ndx, info)
            Else
                ' Lines before the first marker get no entry and rely on the GetFileInfo fallback.
                If info IsNot Nothing Then
                    ' Each following line continues in the same file, one line further on.
                    info = New LineFileInfo(ndx, info.FilePath, info.FileLineNumber + 1)
                    spLines.Add(ndx, info)
                End If
            End If

            ndx += 1
            s = reader.ReadLine
        End While
    End Sub
End Class
End Namespace
