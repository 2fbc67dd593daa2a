Imports System.IO
Imports Bridalio.Compiler
Imports Bridalio.Compiler.Omf51
Imports Bridalio.Compiler.Omf51.Nodes
Imports Xunit

' The compiler and the linker are singletons: the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Writes C sources into a folder beside the test assembly (c51work) and compiles them with the compiler singleton, which
''' finds its grammar table (Compiled.egt, copied beside the test assembly) in the working folder.
''' </summary>
Friend Module CompilerFixture

    Private ReadOnly s_folder As String = CreateFolder()

    Private Function CreateFolder() As String
        Environment.CurrentDirectory = Path.GetDirectoryName(GetType(CompilerFixture).Assembly.Location)
        Dim folder As String = Path.Combine(Environment.CurrentDirectory, "c51work")
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Friend Function SourcePath(ByVal fileName As String) As String
        Return Path.Combine(s_folder, fileName)
    End Function

    Friend Sub WriteSource(ByVal fileName As String, ByVal text As String)
        File.WriteAllText(SourcePath(fileName), text.Replace(vbCrLf, vbLf))
    End Sub

    ''' <summary>
    ''' Compiles the file and returns the path of the object file the compiler wrote.
    ''' </summary>
    Friend Function Compile(ByVal fileName As String, ByVal text As String) As String
        WriteSource(fileName, text)
        BxCompiler.Singleton.Run(SourcePath(fileName))
        Return BxCompiler.Singleton.ObjectFilePath
    End Function

    Friend Function Errors() As List(Of BxCompilerErrorItem)
        Return New List(Of BxCompilerErrorItem)(BxCompiler.Singleton.ErrorList)
    End Function

    ''' <summary>
    ''' The text the error list holds for an error id.
    ''' </summary>
    Friend Function MessageOf(ByVal id As BxErrorID) As String
        Dim messages As New BxCompilerErrorMessages()
        Return messages(CInt(id))
    End Function

    Friend Function LoadModule(ByVal objectPath As String) As Omf51Module
        Return Omf51Reader.LoadOmf51(objectPath).GetAllModules()(0)
    End Function

    Friend Function Segment(ByVal m As Omf51Module, ByVal name As String, ByVal typ As Omf51SegmentTyp) As Omf51SegmentItem
        For Each s As Omf51SegmentItem In m.Segments
            If s.Name = name AndAlso s.SegmentTyp = typ Then Return s
        Next
        Throw New Xunit.Sdk.XunitException("no " & typ.ToString() & " segment " & name)
    End Function

    Friend Function Code(ByVal m As Omf51Module, ByVal functionName As String) As Byte()
        Return Segment(m, functionName, Omf51SegmentTyp.Code).GetContent().ToArray()
    End Function

    Friend Function Link(ByVal outputName As String, ByVal ParamArray inputs() As String) As Omf51Module
        Dim cfg As New BxLinkerConfig(New FileInfo(SourcePath(outputName)))
        For Each i As String In inputs
            cfg.InputFiles.Add(New FileInfo(i))
        Next
        BxLinker.Instance.Config = cfg
        Return BxLinker.Instance.Link()
    End Function

End Module
