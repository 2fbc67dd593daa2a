Imports System.IO
Imports Bridalio.Localizer

Namespace Bridalio.MCS51.Assembler
''' <summary>
''' The assembler preprocessor. It reads the main file and every file it includes line by line,
''' runs each line through the chain of line processors (includes, macros, conditionals, symbol
''' definitions, listing controls) and collects the text the parser reads. Each stretch of output
''' that continues another file or line than the one before starts with a line marker
''' "$line n "file"", so every output line maps back to its file and line.
''' </summary>
Public Class BxPreprocessor

    ''' <summary>
    ''' Raised before a file is read. A handler may supply the text (e.g. from an open editor) by
    ''' setting Content and Handled; otherwise the file is read from disk.
    ''' </summary>
    <CLSCompliant(False)>
    Public Event RequestOfFile As EventHandler(Of BxPreprocessorRequestOfFileEventArgs)

    Private _chain As ILineProcessor
    Private _output As OutputBuffering.OutputBuffer
    Private _context As PreprocessorContext.AssemblerContext
    Private _conditionals As ConditionalProcessing.ConditionalStack
    Private _macros As MacroSubstitution.MacroSubstitutor
    Private _openFiles As List(Of String)
    Private _processedLines As Integer

    Public Sub New()
        Symbols = New BxPreprocessorSymbols()
        Errors = New BxAssemblerErrorList()
        IncludeList = New List(Of BxIncludeFileInfo)()
    End Sub

    ''' <summary>Preprocessor symbols by upper-case name (#define, $SET).</summary>
    Public ReadOnly Property Symbols As BxPreprocessorSymbols

    ''' <summary>Errors found while preprocessing.</summary>
    <CLSCompliant(False)>
    Public ReadOnly Property Errors As BxAssemblerErrorList

    ''' <summary>Every file included, with the file and line that included it.</summary>
    Public ReadOnly Property IncludeList As List(Of BxIncludeFileInfo)

    ''' <summary>
    ''' Preprocesses mainFile and the files it includes. With createPreprocessorOutputFile the
    ''' result is also written next to mainFile with the extension ".pre".
    ''' </summary>
    Public Function Start(ByVal mainFile As String, ByVal createPreprocessorOutputFile As Boolean) As PreprocessorOutput
        Symbols.Clear()
        Errors.Clear()
        IncludeList.Clear()
        _context = New PreprocessorContext.AssemblerContext()
        _output = New OutputBuffering.OutputBuffer(_context)
        _conditionals = New ConditionalProcessing.ConditionalStack()
        _macros = New MacroSubstitution.MacroSubstitutor(Me)
        _openFiles = New List(Of String)()
        _processedLines = 0
        _chain = BxLineProcessorFactory.CreateChain(Me)

        Dim mainPath As String = Path.GetFullPath(mainFile)
        Dim content As String = ReadFile(mainPath)
        If content Is Nothing Then
            Errors.Add(mainPath, 0, 0, StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError017)
        Else
            ProcessFile(mainPath, content)
        End If

        ' Blocks still open at the end of the main file.
        For Each openBlock As PreprocessorContext.SourcePosition In _conditionals.OpenBlocks()
            Errors.Add(openBlock.GetFile(), openBlock.GetLine(), 0, StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError000)
        Next
        If _macros.IsRecording Then
            Dim definition As PreprocessorContext.SourcePosition = _macros.RecordingPosition()
            Errors.Add(definition.GetFile(), definition.GetLine(), 0, StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError000)
        End If

        Dim source As String = _output.GetText()
        If createPreprocessorOutputFile Then
            File.WriteAllText(Path.ChangeExtension(mainPath, ".pre"), source)
        End If
        Return New PreprocessorOutput(mainPath, source, Errors, _processedLines)
    End Function

    ''' <summary>
    ''' The text of a file: what a RequestOfFile handler supplies, else the file on disk; Nothing
    ''' when neither has it.
    ''' </summary>
    Friend Function ReadFile(ByVal filePath As String) As String
        Dim e As New BxPreprocessorRequestOfFileEventArgs(filePath)
        RaiseEvent RequestOfFile(Me, e)
        If e.Handled Then
            Return e.Content
        End If
        If File.Exists(filePath) Then
            Return File.ReadAllText(filePath)
        End If
        Return Nothing
    End Function

    ''' <summary>True while filePath is being processed (it includes itself, directly or not).</summary>
    Friend Function IsOpen(ByVal filePath As String) As Boolean
        Return _openFiles.Contains(filePath, StringComparer.OrdinalIgnoreCase)
    End Function

    ''' <summary>Runs every line of a file through the line processors.</summary>
    Friend Sub ProcessFile(ByVal filePath As String, ByVal content As String)
        _openFiles.Add(filePath)
        Dim lines As String() = content.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ControlChars.Lf)
        Dim count As Integer = lines.Length
        ' A final line break ends the last line; it does not start another.
        If count > 0 AndAlso lines(count - 1).Length = 0 Then count -= 1
        For i As Integer = 0 To count - 1
            ProcessLine(New BxAssemblerLine(filePath, i + 1, lines(i)))
            _processedLines += 1
        Next
        _openFiles.RemoveAt(_openFiles.Count - 1)
    End Sub

    ''' <summary>Runs one line through the line processors, with the context at its file and line.</summary>
    Friend Sub ProcessLine(ByVal line As BxAssemblerLine)
        _context.SetPosition(line.FilePath, line.LineNumber)
        _chain.ProcessLine(line)
    End Sub

    Friend Function GetOutput() As OutputBuffering.OutputBuffer
        Return _output
    End Function

    Friend Function GetContext() As PreprocessorContext.AssemblerContext
        Return _context
    End Function

    Friend Function GetConditionals() As ConditionalProcessing.ConditionalStack
        Return _conditionals
    End Function

    Friend Function GetMacroSubstitutor() As MacroSubstitution.MacroSubstitutor
        Return _macros
    End Function

End Class
End Namespace
