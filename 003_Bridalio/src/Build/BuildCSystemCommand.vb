Imports System.IO
Imports Bridalio.Compiler

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Builds a C system with the Bridalio C51 compiler: every C file of its Source folder is
    ''' compiled by the compile strategy, then the object files are linked by the link strategy (a
    ''' library when the system creates one, else a program whose code becomes the build output).
    ''' </summary>
    Public Class BuildCSystemCommand
        Inherits BxAbstractProgStudioCommand

        Private ReadOnly _system As Systemnode
        Private ReadOnly _forceBuild As Boolean

        ''' <summary>
        ''' forceBuild compiles every file again, also those whose object file is newer.
        ''' </summary>
        Public Sub New(ByVal ide As BxProgStudio, ByVal system As Systemnode, ByVal forceBuild As Boolean)
            MyBase.New(ide)
            If system Is Nothing Then Throw New ArgumentNullException("system")
            _system = system
            _forceBuild = forceBuild
        End Sub

        Public Overrides Sub Execute()
            Dim output As OutputList = ProgStudio.OutputList
            Dim compiler As BxCompiler = BxCompiler.Singleton
            Dim config As Confignode = _system.Config

            ProgStudio.WindowErrors.List.ClearAllEntrys()
            output.AddLine()
            output.AddLine("Building System: " & _system.Name & " ...")

            compiler.ObjectFile = True
            compiler.PreprocessorOutput = config.CreatePreprozessorOutput
            compiler.DefineDump = config.CreateDumpOfAllPreprocessorMacros
            compiler.GoldparserDump = config.CreateGoldparserDump
            compiler.Debug = config.C51DebugFlag

            Dim sources As New List(Of FileNode)
            CollectSources(_system.Src, sources)

            Dim strategy As IBxCompileStrategy = New BxC51CompileStrategy()
            Dim objectFiles As New List(Of FileInfo)
            For Each source As FileNode In sources
                If _forceBuild Then
                    ' Without its object file a source counts as changed and is compiled again.
                    Dim objectFile As String = Path.ChangeExtension(source.FileSystemPath, "omf")
                    If File.Exists(objectFile) Then
                        If source.ParentFolderNode IsNot Nothing Then source.ParentFolderNode.RemoveFile(objectFile)
                        File.Delete(objectFile)
                    End If
                End If
                Dim result As String = strategy.Compile(source)
                If Not String.IsNullOrEmpty(result) AndAlso File.Exists(result) Then objectFiles.Add(New FileInfo(result))
            Next

            If ProgStudio.WindowErrors.List.Errorcount > 0 OrElse objectFiles.Count = 0 Then
                output.AddLine(String.Format("Building System: {0} finished : with errors", _system.Name))
                ProgStudio.LastBuildOutput = New BuildOutputWrapperForC()
                ProgStudio.PendingAfterBuildAction = AfterBuildAction.ShowErrors
                ProgStudio.WindowErrors.Open()
                Return
            End If

            Dim linker As IBxLinkStrategy
            If config.CreateLibrary Then
                linker = New BxC51LinkLibraryStrategy()
                ' A library holds no code image to write or debug.
                ProgStudio.LastBuildOutput = New BuildOutputWrapperForC()
            Else
                linker = New BxC51LinkExecuteableStrategy(ProgStudio)
            End If
            linker.Link(_system, objectFiles.ToArray())

            If ProgStudio.WindowErrors.List.Errorcount > 0 Then
                ProgStudio.PendingAfterBuildAction = AfterBuildAction.ShowErrors
                ProgStudio.WindowErrors.Open()
            End If
        End Sub

        ''' <summary>The C files of the folder and its subfolders, in tree order.</summary>
        Private Shared Sub CollectSources(ByVal folder As Foldernode, ByVal sources As List(Of FileNode))
            If folder Is Nothing Then Return
            For Each node As TreeNode In folder.Nodes
                Dim file As FileNode = TryCast(node, FileNode)
                If file IsNot Nothing Then
                    If Not file.IsNonProjectFile AndAlso file.Extention.Equals(".c", StringComparison.OrdinalIgnoreCase) Then sources.Add(file)
                Else
                    Dim subFolder As Foldernode = TryCast(node, Foldernode)
                    If subFolder IsNot Nothing AndAlso Not subFolder.IsNonProjectFile Then CollectSources(subFolder, sources)
                End If
            Next
        End Sub

    End Class

End Namespace
