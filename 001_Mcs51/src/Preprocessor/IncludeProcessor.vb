Imports System.IO
Imports System.Text.RegularExpressions
Imports Bridalio.Localizer
Imports Bridalio.MCS51.Assembler

Namespace IncludeProcessing
''' <summary>
''' #include "file" and #include &lt;file&gt;: the lines of the file are processed in place of
''' the include line. A relative name is looked for next to the including file, then in the
''' assembler search folders. A file that cannot be read, or that would include itself, is
''' reported at the include line.
''' </summary>
Friend Class IncludeProcessor
    Inherits BxRegexLineProcessorBase

    Private mPP As BxPreprocessor

    Public Sub New(ByVal pp As BxPreprocessor)
        MyBase.New("^\s*#\s*include\s*(""(?<File>[^""]+)""|<(?<File>[^>]+)>)", RegexOptions.IgnoreCase)
        If pp Is Nothing Then Throw New ArgumentNullException(NameOf(pp))
        mPP = pp
    End Sub

    Public Overrides Function HandleMatchingLine(ByVal m As Match, ByVal aLineContent As String) As Boolean
        ' In a suppressed block the line is left to the content processor, which blanks it.
        If mPP.GetConditionals().IsSuppressed() Then Return False

        Dim name As String = m.Groups("File").Value.Trim()
        Dim includingFile As String = Line.FilePath
        Dim includingLine As Integer = Line.LineNumber
        mPP.GetOutput().WriteEmptyLine()

        Dim fullPath As String = Path.Combine(Path.GetDirectoryName(includingFile), name)
        If Not File.Exists(fullPath) Then
            fullPath = BxAssemblerSearchDirs.GetInstance().GetAbsolutPath(name)
        End If
        fullPath = Path.GetFullPath(fullPath)

        Dim content As String = Nothing
        If Not mPP.IsOpen(fullPath) Then
            content = mPP.ReadFile(fullPath)
        End If
        If content Is Nothing Then
            mPP.Errors.Add(includingFile, includingLine, m.Groups("File").Index, StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError017 & " """ & name & """.")
            Return True
        End If

        mPP.IncludeList.Add(New BxIncludeFileInfo(includingFile, includingLine, fullPath))
        mPP.ProcessFile(fullPath, content)
        Return True
    End Function
End Class
End Namespace
