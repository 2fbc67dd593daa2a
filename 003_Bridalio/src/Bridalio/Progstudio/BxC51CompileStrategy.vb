Imports Bridalio.Compiler
Imports System.IO
Imports Bridalio.Parser.SourceNodes
Imports Bridalio.Software


Namespace Bridalio.Progstudio


Public Class BxC51CompileStrategy

    Implements IBxCompileStrategy

    ''' <summary>
    ''' Returns True only when an .omf beside the source exists and was written strictly later than
    ''' the source. A missing object file gives False.
    ''' </summary>
    Private Function CompilationNeccessary(ByVal e As String) As Boolean
        Dim OutputDatei As FileInfo
        Dim Ergebnis As Boolean

        Dim Quelle As New FileInfo(e)
        OutputDatei = New FileInfo(Path.ChangeExtension(e, "omf"))
        If OutputDatei.Exists Then
            ' UTC times are compared so daylight-saving shifts do not reorder them. Equal
            ' timestamps give False, so the file is compiled again.
            Ergebnis = OutputDatei.LastWriteTimeUtc > Quelle.LastWriteTimeUtc
        End If
        Return Ergebnis
    End Function 'CompilationNeccessary()


    Public Function Compile(ByVal fileToCompile As FileNode) As String Implements IBxCompileStrategy.Compile
        Dim owner As BxProgStudio
        Dim outputlist As OutputList
        Dim dateiname As String
        Dim projectdir As String
        Dim compiler As BxCompiler
        Dim ObjectFilePath As String
        Dim ParentFolder As Foldernode
        Dim DefineDump As String
        Dim ExpandedDefineDump As String
        Dim GoldParserDump As String
        Dim ObjectFile As String


        owner = TryCast(fileToCompile.Treeview.TopLevelControl, BxProgStudio)
        outputlist = owner.OutputList

        Dim systemNode As Systemnode

        systemNode = fileToCompile.GetSystemNode
        projectdir = systemNode.Src.FileSystemPath

        Dim CompileNeccessary As Boolean
        CompileNeccessary = False
        compiler = BxCompiler.Singleton

        ParentFolder = fileToCompile.ParentFolderNode

        DefineDump = Path.ChangeExtension(fileToCompile.FileSystemPath, "def")
        ExpandedDefineDump = Path.ChangeExtension(fileToCompile.FileSystemPath, "exp")
        GoldParserDump = Path.ChangeExtension(fileToCompile.FileSystemPath, "gpd")
        ObjectFile = Path.ChangeExtension(fileToCompile.FileSystemPath, "omf")


        ' Non-.c files return Nothing before the removals below, so a header never deletes the
        ' outputs of the .c file that shares its name.
        If Not fileToCompile.FileSystemPath.EndsWith(".c", StringComparison.InvariantCultureIgnoreCase) Then
            Return Nothing
        End If

        ' Old dumps and the old object file are removed from the tree and the disk before
        ' compiling. Only files that this run writes are added back below.
        If compiler.DefineDump AndAlso File.Exists(DefineDump) Then
            fileToCompile.ParentFolderNode.RemoveFile(DefineDump)
            File.Delete(DefineDump)
        End If

        If compiler.PreprocessorOutput AndAlso File.Exists(ExpandedDefineDump) Then
            fileToCompile.ParentFolderNode.RemoveFile(ExpandedDefineDump)
            File.Delete(ExpandedDefineDump)
        End If


        If compiler.GoldparserDump AndAlso File.Exists(GoldParserDump) Then
            fileToCompile.ParentFolderNode.RemoveFile(GoldParserDump)
            File.Delete(GoldParserDump)
        End If


        If compiler.ObjectFile AndAlso File.Exists(ObjectFile) Then
            fileToCompile.ParentFolderNode.RemoveFile(ObjectFile)
            File.Delete(ObjectFile)
        End If

        If Not File.Exists(fileToCompile.FileSystemPath) Then
            Throw New FileNotFoundException("Datei nicht vorhanden", fileToCompile.FileSystemPath)
        End If

        ObjectFilePath = Path.ChangeExtension(fileToCompile.FileSystemPath, "omf")

        ' A True result means the object file is newer than the source. The existing .omf path is
        ' returned and the compiler does not run.
        If Not CompileNeccessary AndAlso CompilationNeccessary(fileToCompile.FileSystemPath) Then
            outputlist.AddLine(fileToCompile.FileSystemPath + " already up to date")
            Return ObjectFilePath
        End If

        dateiname = fileToCompile.FileSystemPath
        ' Builds a shorter name for display. For example, projectdir "C:\p" and "C:\p\src\a.c"
        ' give "src\a.c". The +1 drops the separator, so projectdir must not end with one.
        If dateiname.StartsWith(projectdir, StringComparison.CurrentCultureIgnoreCase) Then
            dateiname = dateiname.Substring(projectdir.Length + 1)
        End If

        Dim Text As String
        Text = "compiling: " + dateiname
        If Settings.ProgStudio.Compiler.ShowProfilingInfo Then
            ' These times are read before compiler.Run, so they show the previous file's compile.
            Text += String.Format("[Profiling: PreInterpreter={0}ms ParserTime={1}ms AstTime={2}ms OutputTime={3}ms]", compiler.LastPreprocessorTime.TotalMilliseconds, compiler.LastParseTime.TotalMilliseconds, compiler.LastAstCreationTime.TotalMilliseconds, compiler.LastOutputTime.TotalMilliseconds)
        End If
        outputlist.AddLine(Text)
        ' Lets the output window show the line before the blocking compile starts.
        Application.DoEvents()


        compiler.Run(fileToCompile.FileSystemPath)

        ObjectFilePath = compiler.ObjectFilePath

        ' A dump is added back only when the config asks for it and the compiler actually wrote
        ' it.
        If systemNode.Config.CreatePreprozessorOutput AndAlso File.Exists(ExpandedDefineDump) Then
            ParentFolder.AddFileNode(ExpandedDefineDump)
        End If

        If systemNode.Config.CreateDumpOfAllPreprocessorMacros AndAlso File.Exists(DefineDump) Then
            ParentFolder.AddFileNode(DefineDump)
        End If

        If systemNode.Config.CreateGoldparserDump AndAlso File.Exists(GoldParserDump) Then
            ParentFolder.AddFileNode(GoldParserDump)
        End If

        If compiler.ObjectFile AndAlso File.Exists(ObjectFile) Then
            ParentFolder.AddFileNode(ObjectFile)
        End If

        Application.DoEvents()

        If compiler.ErrorList.Count > 0 Then
            owner.WindowErrors.List.AddRange(compiler.ErrorList, systemNode)
        End If

        Return compiler.ObjectFilePath

    End Function 'Compile()

End Class 'BxC51CompileStrategy

End Namespace
