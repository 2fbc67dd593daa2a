Imports Bridalio.Compiler


Namespace Bridalio.Progstudio

''' <summary>
''' Links object files into an executable. The constructor sets owner, project manager, output list
''' and linker; Link sets system on each call.
''' </summary>
Public Class BxC51LinkExecuteableStrategy
    Implements IBxLinkStrategy
    Private owner As BxProgStudio
    Private projectmanager As BxProjectmanager
    Private Outputlist As OutputList
    Private linker As BxLinker
    Private system As Systemnode

    Private Sub OutputLogFile(ByVal e As IO.FileInfo)
        Outputlist.AddLine(e.FullName)
    End Sub 'OutputLogFile()

    Private Sub SetupLinker(ByVal objectFiles() As IO.FileInfo)
        Dim outputFilename As String
        outputFilename = IO.Path.Combine(Me.system.Out.FileSystemPath, Me.system.Name + ".a51")
        Dim cfg As New BxLinkerConfig(New IO.FileInfo(outputFilename))
        cfg.CreateCallGraphLog = system.Config.CreateCallGraphLogFile
        cfg.InputFiles.AddRange(objectFiles)
        linker.Config = cfg
    End Sub

    Public Sub Link(ByVal inSystem As Systemnode, ByVal inObjectFiles() As System.IO.FileInfo) Implements IBxLinkStrategy.Link
        ' Must be set before SetupLinker, which reads Me.system.
        Me.system = inSystem

        Dim sw As New Bridalio.Shared.BxStopWatch
        Dim CallGraphHeadingFilename As String

        sw.Start()

        'Link
        Me.SetupLinker(inObjectFiles)

        Outputlist.AddLine()
        Outputlist.AddFormat("Linking... [{0}]", inSystem.Name)
        Outputlist.AddFormat("Verwendete Linker-Parameter:")

        Outputlist.AddLine()
        Outputlist.AddLine("Input Dateien:")
        Array.ForEach(inObjectFiles, AddressOf OutputLogFile)

        ' The output folder is cleared after the config is built and before the linker runs.
        inSystem.ClearOutputDir()

        Dim m As Bridalio.Compiler.Omf51.Nodes.Omf51Module

        m = linker.Link()

        Me.projectmanager.AddExistingFile(inSystem.Out, linker.Config.OutputFileInfo.FullName)
        If linker.Config.CreateCallGraphLog Then
            CallGraphHeadingFilename = linker.Config.CallGraphLogFileInfo.FullName
            Me.projectmanager.AddExistingFile(inSystem.Out, CallGraphHeadingFilename)
            Dim callGraphDocument As BxPsEditorContainer = Me.owner.GetTabbedDocumentByPath(CallGraphHeadingFilename)
            If callGraphDocument IsNot Nothing Then callGraphDocument.Reload()
        End If

        'Übergabe der Errors an den Main
        Outputlist.AddFormat("Linkvorgang beendet: [{0}]", linker.Config.OutputFileInfo.Name, "")
        ' Linker errors are added to the same list that Compile fills, grouped by system.
        Me.owner.WindowErrors.List.AddRange(linker.Errors, inSystem)

        sw.Stop()
        Outputlist.AddLine()
        Outputlist.AddLine("Benötigte Zeit: " + sw.ElapsedTime.ToString)
        Outputlist.AddLine(String.Format("Es traten während des Linkens, {0} Fehler, {1} Warnungen und {2} Mitteilungen auf.", linker.Errors.ErrorCount, linker.Errors.WarningsCount, linker.Errors.MessageCount))

        ' Counts every error in the window, compile errors included, not only linker.Errors. Any
        ' error gives an empty build output without the module.
        If Me.owner.WindowErrors.List.Errorcount = 0 Then
            Me.owner.LastBuildOutput = New BuildOutputWrapperForC(m)
        Else
            Me.owner.LastBuildOutput = New BuildOutputWrapperForC()
        End If
    End Sub

    Public Sub New(ByVal owner As BxProgStudio)
        MyBase.New()
        Me.owner = owner
        Me.projectmanager = owner.Projectmanager1
        Me.Outputlist = owner.OutputList
        ' Shared linker instance; its Config is replaced on every Link.
        Me.linker = BxLinker.Instance
    End Sub

End Class

''' <summary>
''' Builds a library named after the system from all object files. No linker runs.
''' </summary>
Public Class BxC51LinkLibraryStrategy
    Implements IBxLinkStrategy

    Public Sub Link(ByVal sys As Systemnode, ByVal objectFiles() As System.IO.FileInfo) Implements IBxLinkStrategy.Link
        Dim owner As BxProgStudio
        Dim Outputlist As OutputList
        Dim projectmanager As BxProjectmanager
        Dim libName As String
        Dim timeDiff As TimeSpan
        Dim stopTime As DateTime
        Dim startTime As DateTime

        owner = TryCast(sys.Treeview.TopLevelControl, BxProgStudio)
        Outputlist = owner.OutputList
        projectmanager = owner.Projectmanager1

        startTime = Now
        Outputlist.AddLine()
        Outputlist.AddLine("Linking... " + sys.Name + " (Startzeit: ")
        Outputlist.AddLine("" + startTime.ToLongDateString + " - " + startTime.ToLongTimeString + "")
        Outputlist.AddLine()

        sys.ClearOutputDir()
        ' For example, Out "C:\p\out" and Name "app" give "C:\p\out\app.l51".
        libName = IO.Path.Combine(sys.Out.FileSystemPath, sys.Name & ".l51")
        Bridalio.Compiler.BxLib51.CreateNewLib(libName)

        Outputlist.AddLine("Fügen der Dateien in die Library:")
        For Each file As IO.FileInfo In objectFiles
            Outputlist.AddLine("  - " + file.FullName + "")
        Next
        BxLib51.Add(libName, objectFiles)


        sys.Out.AddFileNode(libName, projectmanager.GetImageIndex(libName))
        Outputlist.AddLine()
        stopTime = Now
        timeDiff = stopTime.Subtract(startTime)
        Outputlist.AddLine("Prozessdauer: " + timeDiff.ToString)
        Outputlist.AddLine("Linking abgeschlossen")
    End Sub

End Class 'BxC51LinkLibraryStrategy
End Namespace
